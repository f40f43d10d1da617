<%@ Page Language="C#" MasterPageFile="~/Intro.master" AutoEventWireup="false" CodeBehind="Intelligence_Bodily.aspx.vb" Inherits="knowYourSpacialty.Intelligence_Bodily" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>الذكاء الجسمى الحركى</h2>
    <p>القدرة على استخدام الجسم للتعبير عن الأفكار والمشاعر، والمهارة فى الرياضة والأعمال اليدوية.</p>
</asp:Content>

<%@ Page Language="C#" MasterPageFile="~/Intro.master" AutoEventWireup="false" CodeBehind="Intelligence_Lingu.aspx.vb" Inherits="knowYourSpacialty.Intelligence_Lingu" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>الذكاء اللغوى</h2>
    <p>القدرة على استخدام الكلمات بفاعلية شفهيا وكتابيا، وحب القراءة والكتابة ورواية القصص وتعلم اللغات.</p>
</asp:Content>

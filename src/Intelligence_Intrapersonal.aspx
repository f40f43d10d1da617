<%@ Page Language="C#" MasterPageFile="~/Intro.master" AutoEventWireup="false" CodeBehind="Intelligence_Intrapersonal.aspx.vb" Inherits="knowYourSpacialty.Intelligence_Intrapersonal" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>الذكاء الذاتى</h2>
    <p>القدرة على فهم الذات ومعرفة نقاط القوة والضعف وتنظيم المشاعر ووضع الأهداف.</p>
</asp:Content>

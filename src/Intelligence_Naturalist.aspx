<%@ Page Language="C#" MasterPageFile="~/Intro.master" AutoEventWireup="false" CodeBehind="Intelligence_Naturalist.aspx.vb" Inherits="knowYourSpacialty.Intelligence_Naturalist" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>الذكاء الطبيعى</h2>
    <p>القدرة على ملاحظة الطبيعة وتصنيف النباتات والحيوانات والاهتمام بالبيئة.</p>
</asp:Content>

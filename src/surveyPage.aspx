<%@ Page Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="surveyPage.aspx.vb" Inherits="knowYourSpacialty.WebForm1" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>مقياس الذكاءات المتعددة</h2>
    <p>ستظهر لك عبارات، عبارة فى كل صفحة: اختر لكل عبارة مدى انطباقها عليك، وفى النهاية تظهر لك نتيجتك.</p>
    <asp:Button ID="BtnStart" runat="server" Text="ابدأ المقياس" />
    <ajaxToolkit:DropShadowExtender ID="BtnStart_DropShadowExtender" runat="server" TargetControlID="BtnStart" />
</asp:Content>

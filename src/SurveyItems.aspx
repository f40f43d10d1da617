<%@ Page Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" CodeBehind="SurveyItems.aspx.vb" Inherits="knowYourSpacialty.SurveyItems" %>
<%@ MasterType VirtualPath="~/Site.Master" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>مقياس الذكاءات المتعددة</h2>
    <p style="font-size:18px;"><asp:Label ID="LblItemText" runat="server" /></p>
    <asp:Button ID="BtnStart" runat="server" Text="تنطبق علىّ دائما" />
    <ajaxToolkit:DropShadowExtender ID="BtnStart_DropShadowExtender" runat="server" TargetControlID="BtnStart" />
    <asp:Button ID="BtnStart0" runat="server" Text="تنطبق علىّ أحيانا" />
    <ajaxToolkit:DropShadowExtender ID="BtnStart0_DropShadowExtender" runat="server" TargetControlID="BtnStart0" />
    <asp:Button ID="BtnStart1" runat="server" Text="لا تنطبق علىّ" />
    <ajaxToolkit:DropShadowExtender ID="BtnStart1_DropShadowExtender" runat="server" TargetControlID="BtnStart1" />
</asp:Content>

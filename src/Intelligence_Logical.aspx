<%@ Page Language="C#" MasterPageFile="~/Intro.master" AutoEventWireup="false" CodeBehind="Intelligence_Logical.aspx.vb" Inherits="knowYourSpacialty.Intelligence_Logical" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>الذكاء المنطقى الرياضى</h2>
    <p>القدرة على استخدام الأرقام والاستدلال المنطقى وحل المشكلات وإدراك العلاقات والأنماط.</p>
</asp:Content>

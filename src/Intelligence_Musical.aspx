<%@ Page Language="C#" MasterPageFile="~/Intro.master" AutoEventWireup="false" CodeBehind="Intelligence_Musical.aspx.vb" Inherits="knowYourSpacialty.Intelligence_Musical" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>الذكاء الموسيقى</h2>
    <p>القدرة على إدراك الإيقاع واللحن والنغمة والتعبير بالأشكال الموسيقية.</p>
</asp:Content>

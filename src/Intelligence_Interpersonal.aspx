<%@ Page Language="C#" MasterPageFile="~/Intro.master" AutoEventWireup="false" CodeBehind="Intelligence_Interpersonal.aspx.vb" Inherits="knowYourSpacialty.Intelligence_Interpersonal" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>الذكاء الاجتماعى</h2>
    <p>القدرة على فهم الآخرين والتواصل معهم والعمل فى فريق وإدراك مشاعرهم ودوافعهم.</p>
</asp:Content>

<%@ Page Language="C#" MasterPageFile="~/Intro.master" AutoEventWireup="false" CodeBehind="mainpage.aspx.vb" Inherits="knowYourSpacialty._Default1" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>مرحبا <%= Session["StudentName"] %></h2>
    <p>اعرف ذكاءك الأقوى والتخصص الذى يناسبه من خلال مقياس الذكاءات المتعددة.</p>
    <ul>
        <li><a href="about.aspx">التسجيل</a></li>
        <li><a href="Default.aspx">تسجيل طالب</a></li>
        <li><a href="Register.aspx">إنشاء حساب</a></li>
        <li><a href="surveyPage.aspx">ابدأ المقياس</a></li>
        <li><a href="Fourms.aspx">المنتدى</a></li>
        <li><a href="Intelligence_Lingu.aspx">الذكاء اللغوى</a></li>
        <li><a href="Intelligence_Logical.aspx">الذكاء المنطقى الرياضى</a></li>
        <li><a href="Intelligence_Bodily.aspx">الذكاء الجسمى الحركى</a></li>
        <li><a href="Intelligence_Musical.aspx">الذكاء الموسيقى</a></li>
        <li><a href="Intelligence_Interpersonal.aspx">الذكاء الاجتماعى</a></li>
        <li><a href="Intelligence_Intrapersonal.aspx">الذكاء الذاتى</a></li>
        <li><a href="Intelligence_Naturalist.aspx">الذكاء الطبيعى</a></li>
    </ul>
</asp:Content>

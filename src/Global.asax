<%@ Application Language="C#" CodeBehind="Global.asax.vb" Inherits="knowYourSpacialty.Global_asax" %>

<%@ Page Language="C#" AutoEventWireup="false" CodeBehind="SaveData.aspx.vb" Inherits="knowYourSpacialty.SaveData" %>

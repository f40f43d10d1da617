<%@ Page Language="C#" MasterPageFile="~/Site.Master" AutoEventWireup="false" ValidateRequest="false" CodeBehind="Fourms.aspx.vb" Inherits="knowYourSpacialty.Fourms" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>منتدى الطلاب</h2>
    <asp:Table ID="Table1" runat="server" Width="650px">
        <asp:TableRow>
            <asp:TableCell><asp:Label ID="LBlStudentName" runat="server" Font-Bold="true" /></asp:TableCell>
            <asp:TableCell><asp:Label ID="LblCommentWriteDate" runat="server" /></asp:TableCell>
        </asp:TableRow>
        <asp:TableRow>
            <asp:TableCell ColumnSpan="2">
                <asp:TextBox ID="TxtComment" runat="server" TextMode="MultiLine" Rows="4" Width="640px" />
                <ajaxToolkit:TextBoxWatermarkExtender ID="TxtComment_TextBoxWatermarkExtender" runat="server" TargetControlID="TxtComment" WatermarkText="اكتب تعليقك هنا" />
                <ajaxToolkit:DropShadowExtender ID="TxtComment_DropShadowExtender" runat="server" TargetControlID="TxtComment" />
            </asp:TableCell>
        </asp:TableRow>
        <asp:TableRow>
            <asp:TableCell ColumnSpan="2">
                <asp:Button ID="BtnSave" runat="server" Text="حفظ" />
                <asp:Label ID="Label1" runat="server" />
                <asp:Button ID="BtnCancel" runat="server" Text="إلغاء" />
            </asp:TableCell>
        </asp:TableRow>
    </asp:Table>
    <%= Session["Fourms"] %>
</asp:Content>

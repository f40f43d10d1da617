<%@ Page Language="C#" MasterPageFile="~/Intro.master" AutoEventWireup="false" CodeBehind="about.aspx.vb" Inherits="knowYourSpacialty.About" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>تسجيل طالب جديد</h2>
    <table>
        <tr><td>الاسم</td><td>
            <asp:TextBox ID="TxtName" runat="server" />
            <ajaxToolkit:DropShadowExtender ID="TxtName_DropShadowExtender" runat="server" TargetControlID="TxtName" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator_Name" runat="server" ControlToValidate="TxtName" ErrorMessage="أدخل الاسم" ForeColor="Red" />
        </td></tr>
        <tr><td>المحافظة</td><td>
            <asp:DropDownList ID="CobMudCode" runat="server" AutoPostBack="true" />
            <ajaxToolkit:DropShadowExtender ID="CobMudCode_DropShadowExtender" runat="server" TargetControlID="CobMudCode" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator_Mud" runat="server" ControlToValidate="CobMudCode" InitialValue="0" ErrorMessage="أختر المحافظة" ForeColor="Red" />
        </td></tr>
        <tr><td>الإدارة</td><td>
            <asp:DropDownList ID="CobIdaraCode" runat="server" AutoPostBack="true" />
            <ajaxToolkit:DropShadowExtender ID="CobIdaraCode_DropShadowExtender" runat="server" TargetControlID="CobIdaraCode" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidatorIdara" runat="server" ControlToValidate="CobIdaraCode" InitialValue="0" ErrorMessage="أختر الإدارة" ForeColor="Red" />
        </td></tr>
        <tr><td>المدرسة</td><td>
            <asp:DropDownList ID="CobSchoolCode" runat="server" />
            <ajaxToolkit:DropShadowExtender ID="CobSchoolCode_DropShadowExtender" runat="server" TargetControlID="CobSchoolCode" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator_School" runat="server" ControlToValidate="CobSchoolCode" InitialValue="0" ErrorMessage="أختر المدرسة" ForeColor="Red" />
        </td></tr>
        <tr><td>البريد الإلكترونى</td><td>
            <asp:TextBox ID="TxtEMail" runat="server" />
            <ajaxToolkit:DropShadowExtender ID="TxtEMail_DropShadowExtender" runat="server" TargetControlID="TxtEMail" />
            <asp:RegularExpressionValidator ID="RegularExpressionValidator_Email" runat="server" ControlToValidate="TxtEMail" ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*" ErrorMessage="البريد الإلكترونى غير صحيح" ForeColor="Red" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator_Email" runat="server" ControlToValidate="TxtEMail" ErrorMessage="أدخل البريد الإلكترونى" ForeColor="Red" />
        </td></tr>
        <tr><td>التخصص</td><td>
            <asp:RadioButtonList ID="RbtSpecialEdu" runat="server" RepeatDirection="Horizontal">
                <asp:ListItem Value="1" Text="أدبى" />
                <asp:ListItem Value="2" Text="علمى رياضة" />
                <asp:ListItem Value="3" Text="علمى علوم" />
            </asp:RadioButtonList>
            <ajaxToolkit:DropShadowExtender ID="RbtSpecialEdu_DropShadowExtender" runat="server" TargetControlID="RbtSpecialEdu" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="RbtSpecialEdu" ErrorMessage="أختر التخصص" ForeColor="Red" />
        </td></tr>
        <tr><td>اسم المستخدم</td><td>
            <asp:TextBox ID="TxtUserName" runat="server" />
            <ajaxToolkit:DropShadowExtender ID="TxtUserName_DropShadowExtender" runat="server" TargetControlID="TxtUserName" />
            <asp:Label ID="LblUser" runat="server" ForeColor="Red" Visible="false" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator_UserName" runat="server" ControlToValidate="TxtUserName" ErrorMessage="أدخل اسم المستخدم" ForeColor="Red" />
        </td></tr>
        <tr><td>كلمة السر</td><td>
            <asp:TextBox ID="TxtPassword" runat="server" TextMode="Password" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator_Password" runat="server" ControlToValidate="TxtPassword" ErrorMessage="أدخل كلمة السر" ForeColor="Red" />
        </td></tr>
        <tr><td>تأكيد كلمة السر</td><td>
            <asp:TextBox ID="TxtRe_EnterPassword" runat="server" TextMode="Password" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator_RePassword" runat="server" ControlToValidate="TxtRe_EnterPassword" ErrorMessage="أعد كتابة كلمة السر" ForeColor="Red" />
            <asp:CompareValidator ID="CompareValidator1" runat="server" ControlToValidate="TxtRe_EnterPassword" ControlToCompare="TxtPassword" ErrorMessage="كلمتا السر غير متطابقتين" ForeColor="Red" />
        </td></tr>
        <tr><td></td><td><asp:Button ID="Submit2" runat="server" Text="تسجيل" /></td></tr>
    </table>
    <asp:SqlDataSource ID="SqlDataSourceMud" runat="server" ConnectionString="<%$ ConnectionStrings:MasterConnectionString %>" SelectCommand="SELECT MUD_ID, MUD_NAME FROM Governorate" />
    <asp:SqlDataSource ID="SqlDataIdara" runat="server" ConnectionString="<%$ ConnectionStrings:MasterConnectionString %>" SelectCommand="SELECT IDARA_ID, IDARA_NAME FROM Edara" />
    <asp:SqlDataSource ID="SqlDataSchool" runat="server" ConnectionString="<%$ ConnectionStrings:MasterConnectionString %>" SelectCommand="SELECT BCH_CODE, BCH_DESC FROM schools WHERE STAGE_ID = 20" />
</asp:Content>

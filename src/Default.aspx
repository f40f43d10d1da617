<%@ Page Language="C#" MasterPageFile="~/Intro.master" AutoEventWireup="false" EnableEventValidation="false" CodeBehind="Default.aspx.vb" Inherits="knowYourSpacialty._Default" %>
<asp:Content ID="Content1" ContentPlaceHolderID="MainContent" runat="server">
    <h2>تسجيل طالب</h2>
    <table>
        <tr><td>الاسم</td><td>
            <asp:TextBox ID="TxtName" runat="server" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator1" runat="server" ControlToValidate="TxtName" ErrorMessage="أدخل الاسم" ForeColor="Red" />
        </td></tr>
        <tr><td>المحافظة</td><td><asp:DropDownList ID="CobMudCode" runat="server" AutoPostBack="true" DataSourceID="SqlDataSourceMud" DataTextField="MUD_NAME" DataValueField="MUD_ID" /></td></tr>
        <tr><td>الإدارة</td><td><asp:DropDownList ID="CobIdaraCode" runat="server" AutoPostBack="true" DataSourceID="SqlDataIdara" DataTextField="IDARA_NAME" DataValueField="IDARA_ID" /></td></tr>
        <tr><td>المدرسة</td><td><asp:DropDownList ID="CobSchoolCode" runat="server" DataSourceID="SqlDataSchool" DataTextField="BCH_DESC" DataValueField="BCH_CODE" /></td></tr>
        <tr><td>البريد الإلكترونى</td><td>
            <asp:TextBox ID="TxtEMail" runat="server" />
            <asp:RegularExpressionValidator ID="RegularExpressionValidator1" runat="server" ControlToValidate="TxtEMail" ValidationExpression="\w+([-+.']\w+)*@\w+([-.]\w+)*\.\w+([-.]\w+)*" ErrorMessage="البريد الإلكترونى غير صحيح" ForeColor="Red" />
        </td></tr>
        <tr><td>التخصص</td><td>
            <asp:RadioButton ID="RbtSpecialEdu1" runat="server" GroupName="SpecialEdu" Text="أدبى" />
            <asp:RadioButton ID="RbtSpecialEdu2" runat="server" GroupName="SpecialEdu" Text="علمى رياضة" />
            <asp:RadioButton ID="RbtSpecialEdu3" runat="server" GroupName="SpecialEdu" Text="علمى علوم" />
        </td></tr>
        <tr><td>درجات: العربى / الإنجليزى / الرياضيات / العلوم</td><td>
            <asp:TextBox ID="TxtArabicDegree" runat="server" Width="50" />
            <asp:TextBox ID="TxtEngDegree" runat="server" Width="50" />
            <asp:TextBox ID="TxtMathDegree" runat="server" Width="50" />
            <asp:TextBox ID="TxtSciDegree" runat="server" Width="50" />
        </td></tr>
        <tr><td>صعوبة: الرياضيات / العلوم / العربى</td><td>
            <asp:TextBox ID="TxtDiffMath" runat="server" Width="50" />
            <asp:TextBox ID="TxtDiffSci" runat="server" Width="50" />
            <asp:TextBox ID="TxtDiffArabic" runat="server" Width="50" />
        </td></tr>
        <tr><td>فائدة فى الحياة: الرياضيات / العلوم / العربى</td><td>
            <asp:TextBox ID="TxtWorkLifeMath" runat="server" Width="50" />
            <asp:TextBox ID="TxtWorkLifeSci" runat="server" Width="50" />
            <asp:TextBox ID="TxtWorkLifeArabic" runat="server" Width="50" />
        </td></tr>
        <tr><td>اسم المستخدم</td><td>
            <asp:TextBox ID="TxtUserName" runat="server" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator2" runat="server" ControlToValidate="TxtUserName" ErrorMessage="أدخل اسم المستخدم" ForeColor="Red" />
        </td></tr>
        <tr><td>كلمة السر</td><td>
            <asp:TextBox ID="TxtPassword" runat="server" TextMode="Password" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator3" runat="server" ControlToValidate="TxtPassword" ErrorMessage="أدخل كلمة السر" ForeColor="Red" />
        </td></tr>
        <tr><td>تأكيد كلمة السر</td><td>
            <asp:TextBox ID="TxtRe_EnterPassword" runat="server" TextMode="Password" />
            <asp:RequiredFieldValidator ID="RequiredFieldValidator4" runat="server" ControlToValidate="TxtRe_EnterPassword" ErrorMessage="أعد كتابة كلمة السر" ForeColor="Red" />
            <asp:CompareValidator ID="CompareValidator1" runat="server" ControlToValidate="TxtRe_EnterPassword" ControlToCompare="TxtPassword" ErrorMessage="كلمتا السر غير متطابقتين" ForeColor="Red" />
        </td></tr>
        <tr><td></td><td>
            <asp:ImageButton ID="ImageButton1" runat="server" ImageUrl="~/blank.gif" OnClientClick="return Page_ClientValidate('');" AlternateText="تسجيل" BorderStyle="Solid" Width="80" Height="24" />
            <asp:ImageButton ID="ImageButton2" runat="server" ImageUrl="~/blank.gif" AlternateText="إلغاء" BorderStyle="Solid" Width="80" Height="24" CausesValidation="false" />
        </td></tr>
    </table>
    <asp:SqlDataSource ID="SqlDataSourceMud" runat="server" ConnectionString="<%$ ConnectionStrings:MasterConnectionString %>" SelectCommand="SELECT MUD_ID, MUD_NAME FROM Governorate ORDER BY MUD_NAME" />
    <asp:SqlDataSource ID="SqlDataIdara" runat="server" ConnectionString="<%$ ConnectionStrings:MasterConnectionString %>" SelectCommand="SELECT IDARA_ID, IDARA_NAME FROM Edara WHERE (MUD_ID = @MUD_ID)">
        <SelectParameters><asp:ControlParameter Name="MUD_ID" ControlID="CobMudCode" PropertyName="SelectedValue" /></SelectParameters>
    </asp:SqlDataSource>
    <asp:SqlDataSource ID="SqlDataSchool" runat="server" ConnectionString="<%$ ConnectionStrings:MasterConnectionString %>" SelectCommand="SELECT BCH_CODE, BCH_DESC FROM schools WHERE (MUD_ID = @MUD_ID) AND (IDARA_ID = @IDARA_ID) AND (STAGE_ID = 20)">
        <SelectParameters>
            <asp:ControlParameter Name="MUD_ID" ControlID="CobMudCode" PropertyName="SelectedValue" />
            <asp:ControlParameter Name="IDARA_ID" ControlID="CobIdaraCode" PropertyName="SelectedValue" />
        </SelectParameters>
    </asp:SqlDataSource>
</asp:Content>

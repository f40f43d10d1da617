Option Strict On
Option Explicit On


Partial Public Class Register

    '''<summary>
    '''TxtName control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TxtName As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''RequiredFieldValidator1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RequiredFieldValidator1 As Global.System.Web.UI.WebControls.RequiredFieldValidator

    '''<summary>
    '''CobMudCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents CobMudCode As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''CobIdaraCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents CobIdaraCode As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''CobSchoolCode control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents CobSchoolCode As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''RbtSpecialEdu1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RbtSpecialEdu1 As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''RbtSpecialEdu2 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RbtSpecialEdu2 As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''RbtSpecialEdu3 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RbtSpecialEdu3 As Global.System.Web.UI.WebControls.RadioButton

    '''<summary>
    '''TxtArabicDegree control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TxtArabicDegree As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtEngDegree control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TxtEngDegree As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtMathDegree control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TxtMathDegree As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtSciDegree control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TxtSciDegree As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtDiffMath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TxtDiffMath As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtDiffSci control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TxtDiffSci As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtDiffArabic control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TxtDiffArabic As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtWorkLifeMath control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TxtWorkLifeMath As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtWorkLifeSci control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TxtWorkLifeSci As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''TxtWorkLifeArabic control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents TxtWorkLifeArabic As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''RegisterUser control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RegisterUser As Global.System.Web.UI.WebControls.CreateUserWizard

    '''<summary>
    '''RegisterUserWizardStep control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents RegisterUserWizardStep As Global.System.Web.UI.WebControls.CreateUserWizardStep

    '''<summary>
    '''SqlDataSourceMud control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SqlDataSourceMud As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''SqlDataIdara control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SqlDataIdara As Global.System.Web.UI.WebControls.SqlDataSource

    '''<summary>
    '''SqlDataSchool control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents SqlDataSchool As Global.System.Web.UI.WebControls.SqlDataSource
End Class

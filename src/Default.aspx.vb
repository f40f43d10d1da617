''' <summary>
''' Collects a registration form's list selections, student details, grades and login fields into
''' session entries on the image button click, then redirects to SaveData.aspx, handing the data
''' over through session state; Page_Load does nothing.
''' </summary>
Public Class _Default
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Sub ImageButton1_Click(ByVal sender As Object, ByVal e As System.Web.UI.ImageClickEventArgs) Handles ImageButton1.Click
        Session("PageName") = "Registeration"
        ' If a list has no items, SelectedItem is Nothing and these reads throw.
        Session("MudCode") = CobMudCode.SelectedItem.Value
        Session("MudName") = CobMudCode.SelectedItem.Text
        Session("IdaraCode") = CobIdaraCode.SelectedItem.Value
        Session("IdaraName") = CobIdaraCode.SelectedItem.Text
        Session("SchoolCode") = CobSchoolCode.SelectedItem.Value
        Session("SchoolName") = CobSchoolCode.SelectedItem.Text


        Session("StudentName") = TxtName.Text
        ' When no button is checked, SpecialEdu keeps any value an earlier submission in this
        ' session left.
        If RbtSpecialEdu1.Checked = True Then
            Session("SpecialEdu") = 1
        End If
        If RbtSpecialEdu2.Checked = True Then
            Session("SpecialEdu") = 2
        End If
        If RbtSpecialEdu3.Checked = True Then
            Session("SpecialEdu") = 3
        End If

        ' Grades are stored as raw text, so blank or non-numeric input passes through unchanged.
        Session("ArabicDegree") = TxtArabicDegree.Text
        Session("MathDegree") = TxtMathDegree.Text
        Session("SciDegree") = TxtSciDegree.Text
        Session("EngDegree") = TxtEngDegree.Text
        ' The form has no social studies grade box.
        Session("SocialDegree") = DBNull.Value

        Session("DiffMath") = TxtDiffMath.Text
        Session("DiffSci") = TxtDiffSci.Text
        Session("DiffArabic") = TxtDiffArabic.Text

        Session("WorkLifeMath") = TxtWorkLifeMath.Text
        Session("WorkLifeSci") = TxtWorkLifeSci.Text
        Session("WorkLifeArabic") = TxtWorkLifeArabic.Text

        Session("UserName") = TxtUserName.Text
        ' Only HashPassword's result is kept, not the typed text.
        Session("Password") = HashPassword(TxtPassword.Text)
        Session("Email") = TxtEMail.Text

        ' Redirect ends the response here by default.
        Response.Redirect("SaveData.aspx")
    End Sub
End Class

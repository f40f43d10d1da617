''' <summary>
''' Sets Session("StudentName") to Guest on load when the session has no user name and no password.
''' </summary>
Public Class Intelligence_Bodily
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Session("UserName") = "" And Session("password") = "" Then
            Session("StudentName") = "Guest"
        End If
    End Sub
End Class

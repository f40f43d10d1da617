''' <summary>
''' On load, marks the visitor as Guest in Session("StudentName") when both user name and password
''' session values are empty.
''' </summary>
Public Class Intelligence_Interpersonal
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        If Session("UserName") = "" And Session("password") = "" Then
            Session("StudentName") = "Guest"

        End If
    End Sub

End Class

Imports System.Data.SqlClient
Public Class _Default1
    Inherits System.Web.UI.Page

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Session keys ignore case, so "password" reads the value stored as "Password" at login.
        If Session("UserName") = "" And Session("password") = "" Then
            Session("StudentName") = "Guest"
        End If

    End Sub

End Class

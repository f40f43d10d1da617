' Starts a survey: clicking the start button counts the SurveyItem rows, keeps that count and a
' first item number in session, then redirects to SurveyItems.aspx.
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Data.SqlClient

Public Class WebForm1
    Inherits System.Web.UI.Page


    Dim StrWelcome As String

    'Database connector
    Dim SqlConn As SqlConnection
    Dim SqlCommand As SqlCommand
    Dim SqlDataReader As SqlDataReader
    Dim SqlQuery As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

    End Sub

    Protected Sub BtnStart_Click(sender As Object, e As EventArgs) Handles BtnStart.Click

        ' The connection string is read from session state, so it must be stored before the button
        ' is clicked.
        SqlConn = New SqlConnection(CStr(Session("Connection")))
        SqlConn.Open()
        SqlQuery = "SELECT count(*) As RCount FROM SurveyItem "
        SqlCommand = New SqlCommand
        SqlCommand.Connection = SqlConn
        SqlCommand.CommandText = SqlQuery

        SqlDataReader = SqlCommand.ExecuteReader
        If SqlDataReader.HasRows Then
            SqlDataReader.Read()
            Session("ItemCount") = SqlDataReader("RCount")
        End If
        ' Numbering restarts at 1 on every click, even if a survey was under way.
        Session("ItemNo") = 1
        SqlDataReader.Close()
        SqlDataReader.Dispose()
        SqlCommand.Cancel()
        SqlCommand.Dispose()
        SqlConn.Close()

        ' Redirect ends the response, so the reader and connection are closed before it.
        Response.Redirect("SurveyItems.aspx")


    End Sub
End Class

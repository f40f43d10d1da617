Imports System.Data.SqlClient

''' <summary>
''' Saves the student that Default.aspx put into the session as a new StudentID row, then logs the
''' student in and goes to the home page.
''' </summary>
Public Class SaveData
    Inherits System.Web.UI.Page
    Dim SqlConn As SqlConnection
    Dim SqlCommand As SqlCommand
    Dim SqlDataReader As SqlDataReader
    Dim SqlQuery As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim Columns As String() = {"StudentName", "MudName", "SchoolName", "IdaraName", "SpecialEdu", "ArabicDegree", "MathDegree", "SciDegree", "EngDegree", "SocialDegree", "DiffArabic", "DiffMath", "DiffSci", "WorkLifeArabic", "WorkLifeMath", "WorkLifeSci", "UserName", "Password", "Email"}
        SqlConn = New SqlConnection(Session("Connection"))
        SqlConn.Open()
        SqlQuery = "INSERT INTO [StudentID] ([" & String.Join("],[", Columns) & "]) VALUES (@" & String.Join(",@", Columns) & ")"
        SqlCommand = New SqlCommand(SqlQuery, SqlConn)
        For Each Column As String In Columns
            SqlCommand.Parameters.AddWithValue("@" & Column, If(Session(Column), DBNull.Value))
        Next
        SqlCommand.ExecuteNonQuery()

        ' Log in as about.aspx does after its insert; the newest row is the one just saved.
        SqlQuery = "SELECT UserName, Password, StudentName, StudentCode FROM StudentID WHERE (UserName = @UserName and Password = @Password) ORDER BY StudentCode DESC"
        SqlCommand = New SqlCommand(SqlQuery, SqlConn)
        SqlCommand.Parameters.AddWithValue("@UserName", Session("UserName"))
        SqlCommand.Parameters.AddWithValue("@Password", Session("Password"))
        SqlDataReader = SqlCommand.ExecuteReader
        SqlDataReader.Read()
        Session("StudentName") = SqlDataReader.Item("StudentName")
        Session("UserName") = SqlDataReader.Item("UserName")
        Session("Password") = SqlDataReader.Item("Password")
        Session("StudentCode") = SqlDataReader.Item("StudentCode")
        SqlDataReader.Close()
        SqlConn.Close()
        Response.Redirect("mainpage.aspx")
    End Sub

End Class

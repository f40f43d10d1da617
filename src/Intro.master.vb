Imports System.Web.UI.WebControls
Imports System.Data.SqlClient
Imports System.Net.Mail ' libarary to use mail address
Imports System.Web


Partial Public Class intro

    Inherits System.Web.UI.MasterPage
    ''' <summary>
    ''' Fields shared by the login handler; each login attempt creates a new connection, command and
    ''' reader in them and closes them before leaving.
    ''' </summary>
    Dim SqlConn As SqlConnection
    Dim SqlCommand As SqlCommand
    Dim SqlDataReader As SqlDataReader
    Dim SqlQuery As String

    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'This to prevent cache
        Response.Cache.SetExpires(DateTime.UtcNow.AddMinutes(-1))
        Response.Cache.SetCacheability(HttpCacheability.NoCache)
        Response.Cache.SetNoStore()


        Panel1.Visible = True
        ' The login popup is shown on every load, postbacks included, so the panel stays open
        ' after a failed attempt.
        ModalPopupExtender1.Show()

    End Sub
    ''' <summary>
    ''' The checks run in order: both fields empty, then user name only, then password only, so
    ''' exactly one message is shown.
    ''' </summary>
    Protected Sub BtnLogin_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnLogin.Click
        'Login into the website
        If TxtUserName.Text = "" And TxtPassword.Text = "" Then
            LblLoginError.Text = "أدخل اسم المستخدم و كلمة السر"
            LblLoginError.Visible = True
        ElseIf (TxtUserName.Text = "") Then
            LblLoginError.Text = "أدخل اسم المستخدم"
            LblLoginError.Visible = True
        ElseIf (TxtPassword.Text = "") Then
            LblLoginError.Text = "أدخل كلمة السر"
            LblLoginError.Visible = True
        Else
            LblLoginError.Text = Nothing
            LblLoginError.Visible = False

            ' The connection string comes from session state, so it must already be stored there
            ' before a login is tried.
            SqlConn = New SqlConnection(Session("Connection"))
            SqlConn.Open()
            ' Passwords are stored as salted hashes: the row is the one of this user name whose hash the
            ' typed password matches.
            SqlQuery = "SELECT UserName, Password, StudentName, StudentCode FROM StudentID WHERE (UserName = @UserName)"

            SqlCommand = New SqlCommand()
            SqlCommand.Connection = SqlConn
            SqlCommand.CommandText = SqlQuery
            SqlCommand.Parameters.AddWithValue("@UserName", TxtUserName.Text)
            SqlDataReader = SqlCommand.ExecuteReader()
            Dim Matched As Boolean = False
            ' The loop stops at the first row whose stored hash matches, so the reader stays on
            ' that row and the session values below are read from it.
            While Not Matched AndAlso SqlDataReader.Read()
                Matched = PasswordMatches(TxtPassword.Text, SqlDataReader("Password").ToString)
            End While

            If (Matched) Then

                'declare the sessions
                Session("StudentName") = SqlDataReader("StudentName")
                Session("UserName") = SqlDataReader("UserName")
                Session("Password") = SqlDataReader("Password")
                Session("StudentCode") = SqlDataReader("StudentCode")


            Else
                LblLoginError.Text = " اسم المستخدم أو كلمة السر خطأ، أعد المحاوله"
                TxtUserName.Text = ""
                TxtPassword.Text = ""
                LblLoginError.Visible = True
                ' The failure path releases the reader, command and connection itself because Exit
                ' Sub skips the shared cleanup below.
                SqlDataReader.Close()
                SqlCommand.Dispose()
                SqlConn.Close()
                Exit Sub
            End If

            ' Cleanup has to come before Response.Redirect, because the redirect ends the response
            ' and code after it does not run.
            SqlDataReader.Close()
            SqlDataReader = Nothing
            SqlCommand.Cancel()
            SqlCommand.Dispose()
            SqlConn.Close()
            ' done login

            'go to home page
            Response.Redirect("mainpage.aspx")
        End If

    End Sub

    Private Sub TxtUserName_Init(ByVal sender As Object, ByVal e As EventArgs) Handles TxtUserName.Init

        If TxtUserName.Text <> "" Then
            LblLoginError.Text = Nothing
            LblLoginError.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The error message is hidden as soon as a non-empty user name is posted back.
    ''' </summary>
    Private Sub TxtUserName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtUserName.TextChanged

        If TxtUserName.Text <> "" Then
            LblLoginError.Text = Nothing
            LblLoginError.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The password field clears the error the same way once it holds text.
    ''' </summary>
    Private Sub TxtPassword_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtPassword.TextChanged

        If TxtPassword.Text <> "" Then
            LblLoginError.Text = Nothing
            LblLoginError.Visible = False
        End If
    End Sub

End Class

' Runs the registration page around a CreateUserWizard. On load, a ReturnUrl from the query string
' is kept only if it is a local path. After the wizard creates a membership user, the user is
' signed in, SaveUserData runs, and the browser is redirected. SaveUserData copies the dropdowns,
' radio buttons and text boxes into session keys. It then binds those same session values into a
' parameterized INSERT on StudentID and reads back the new row's StudentCode, so each key must be
' set before its parameter is bound.
Imports System.Data.SqlClient
Imports System.Web.Security

Public Class Register
    Inherits System.Web.UI.Page
    ''' <summary>
    ''' SqlConn, SqlCommand and SqlQuery are page fields, but only SaveUserData uses them, within a
    ''' single request.
    ''' </summary>
    Dim SqlConn As SqlConnection
    Dim SqlCommand As SqlCommand
    Dim SqlQuery As String
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'Put user code to initialize the page here
        Dim returnUrl As String = Request.QueryString("ReturnUrl")
        ' Storing the checked URL on the wizard carries it to the CreatedUser handler. A rejected
        ' or absent URL becomes Nothing, which that handler replaces with the survey page.
        RegisterUser.ContinueDestinationPageUrl =
            If(IsLocalUrl(returnUrl), returnUrl, Nothing)
    End Sub
    Private Shared Function IsLocalUrl(ByVal url As String) As Boolean
        If String.IsNullOrEmpty(url) Then Return False
        If url.StartsWith("~/", StringComparison.Ordinal) Then Return True
        Return url.StartsWith("/", StringComparison.Ordinal) AndAlso
            Not url.StartsWith("//", StringComparison.Ordinal) AndAlso
            Not url.StartsWith("/\", StringComparison.Ordinal)
    End Function
    Protected Sub RegisterUser_CreatedUser(sender As Object, e As EventArgs) _
    Handles RegisterUser.CreatedUser
        ' Passing False gives a non-persistent cookie, which lasts only for the browser session.
        FormsAuthentication.SetAuthCookie(RegisterUser.UserName, False)

        ' The student row is always saved; a user who arrived with a local ReturnUrl then goes
        ' there, any other to the survey's start page.
        SaveUserData()
        Dim continueUrl As String = RegisterUser.ContinueDestinationPageUrl
        If String.IsNullOrEmpty(continueUrl) Then
            continueUrl = "~/surveyPage.aspx"
        End If
        ' The single-argument Redirect also ends the response, so nothing after this line runs for
        ' the request.
        Response.Redirect(continueUrl)
    End Sub
    Protected Sub SaveUserData()

        ' These session keys are both the record of the answers and the source of the INSERT
        ' parameters further down.
        Session("PageName") = "Registeration"
        Session("MudCode") = CobMudCode.SelectedItem.Value
        Session("MudName") = CobMudCode.SelectedItem.Text
        Session("IdaraCode") = CobIdaraCode.SelectedItem.Value
        Session("IdaraName") = CobIdaraCode.SelectedItem.Text
        Session("SchoolCode") = CobSchoolCode.SelectedItem.Value
        Session("SchoolName") = CobSchoolCode.SelectedItem.Text
        Session("StudentName") = TxtName.Text
        ' The three checks run in order, so the last checked button wins. If none is checked,
        ' SpecialEdu keeps whatever the session already held; if the key is absent, it is bound as
        ' DBNull.
        If RbtSpecialEdu1.Checked = True Then
            Session("SpecialEdu") = 1
        End If
        If RbtSpecialEdu2.Checked = True Then
            Session("SpecialEdu") = 2
        End If
        If RbtSpecialEdu3.Checked = True Then
            Session("SpecialEdu") = 3
        End If
        ' Grades and answers are stored as raw text with no parsing, so the StudentID column types
        ' decide whether odd input is accepted.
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
        Session("UserName") = RegisterUser.UserName
        ' The session and the row receive only the HashPassword result, never the wizard's plain
        ' password.
        Session("Password") = HashPassword(RegisterUser.Password)
        Session("Email") = RegisterUser.Email
        If Membership.GetUser(RegisterUser.UserName).ProviderUserKey.ToString IsNot Nothing Then
            ' The provider key's string form becomes UserID, which links the StudentID row to the
            ' membership user and is used again for the lookup below.
            Session("UserID") = Membership.GetUser(RegisterUser.UserName).ProviderUserKey.ToString
            ' The connection string is read from the session key "Connection", so that key must
            ' already be set when registration happens.
            SqlConn = New SqlClient.SqlConnection(Session("Connection"))
            SqlConn.Open()
            SqlQuery = "INSERT INTO [StudentID]"
            SqlQuery = SqlQuery & "([UserID]"
            SqlQuery = SqlQuery & ",[StudentName]"
            SqlQuery = SqlQuery & ",[MudName]"
            SqlQuery = SqlQuery & ",[SchoolName]"
            SqlQuery = SqlQuery & ",[IdaraName]"
            SqlQuery = SqlQuery & ",[SpecialEdu]"
            SqlQuery = SqlQuery & ",[ArabicDegree]"
            SqlQuery = SqlQuery & ",[MathDegree]"
            SqlQuery = SqlQuery & ",[SciDegree]"
            SqlQuery = SqlQuery & ",[EngDegree]"
            SqlQuery = SqlQuery & ",[SocialDegree]"
            SqlQuery = SqlQuery & ",[DiffArabic]"
            SqlQuery = SqlQuery & ",[DiffMath]"
            SqlQuery = SqlQuery & ",[DiffSci]"
            SqlQuery = SqlQuery & ",[WorkLifeArabic]"
            SqlQuery = SqlQuery & ",[WorkLifeMath]"
            SqlQuery = SqlQuery & ",[WorkLifeSci]"
            SqlQuery = SqlQuery & ",[UserName]"
            SqlQuery = SqlQuery & ",[Password]"
            SqlQuery = SqlQuery & ",[Email])"
            SqlQuery = SqlQuery & " VALUES ("
            SqlQuery = SqlQuery & "@UserID,"
            SqlQuery = SqlQuery & "@StudentName,"
            SqlQuery = SqlQuery & "@MudName,"
            SqlQuery = SqlQuery & "@SchoolName,"
            SqlQuery = SqlQuery & "@IdaraName,"
            SqlQuery = SqlQuery & "@SpecialEdu,"
            SqlQuery = SqlQuery & "@ArabicDegree,"
            SqlQuery = SqlQuery & "@MathDegree,"
            SqlQuery = SqlQuery & "@SciDegree,"
            SqlQuery = SqlQuery & "@EngDegree,"
            SqlQuery = SqlQuery & "@SocialDegree,"
            SqlQuery = SqlQuery & "@DiffArabic,"
            SqlQuery = SqlQuery & "@DiffMath,"
            SqlQuery = SqlQuery & "@DiffSci,"
            SqlQuery = SqlQuery & "@WorkLifeArabic,"
            SqlQuery = SqlQuery & "@WorkLifeMath,"
            SqlQuery = SqlQuery & "@WorkLifeSci,"
            SqlQuery = SqlQuery & "@UserName,"
            SqlQuery = SqlQuery & "@Password,"
            SqlQuery = SqlQuery & "@Email)"
            ' The query text is also kept in session under "SqlQuery".
            Session("SqlQuery") = SqlQuery
            SqlCommand = New SqlClient.SqlCommand
            SqlCommand.Connection = SqlConn
            SqlCommand.CommandText = SqlQuery
            ' Each If(value, fallback) uses "" for the identity fields and DBNull for the answer
            ' fields when a session key is missing. AddWithValue infers the SQL type from the
            ' value, so a missing grade goes as a NULL, not as an empty string.
            SqlCommand.Parameters.AddWithValue("@UserID", If(Session("UserID"), ""))
            SqlCommand.Parameters.AddWithValue("@StudentName", If(Session("StudentName"), ""))
            SqlCommand.Parameters.AddWithValue("@MudName", If(Session("MudName"), ""))
            SqlCommand.Parameters.AddWithValue("@SchoolName", If(Session("SchoolName"), ""))
            SqlCommand.Parameters.AddWithValue("@IdaraName", If(Session("IdaraName"), ""))
            SqlCommand.Parameters.AddWithValue("@SpecialEdu", If(Session("SpecialEdu"), DBNull.Value))
            SqlCommand.Parameters.AddWithValue("@ArabicDegree", If(Session("ArabicDegree"), DBNull.Value))
            SqlCommand.Parameters.AddWithValue("@MathDegree", If(Session("MathDegree"), DBNull.Value))
            SqlCommand.Parameters.AddWithValue("@SciDegree", If(Session("SciDegree"), DBNull.Value))
            SqlCommand.Parameters.AddWithValue("@EngDegree", If(Session("EngDegree"), DBNull.Value))
            SqlCommand.Parameters.AddWithValue("@SocialDegree", If(Session("SocialDegree"), DBNull.Value))
            SqlCommand.Parameters.AddWithValue("@DiffArabic", If(Session("DiffArabic"), DBNull.Value))
            SqlCommand.Parameters.AddWithValue("@DiffMath", If(Session("DiffMath"), DBNull.Value))
            SqlCommand.Parameters.AddWithValue("@DiffSci", If(Session("DiffSci"), DBNull.Value))
            SqlCommand.Parameters.AddWithValue("@WorkLifeArabic", If(Session("WorkLifeArabic"), DBNull.Value))
            SqlCommand.Parameters.AddWithValue("@WorkLifeMath", If(Session("WorkLifeMath"), DBNull.Value))
            SqlCommand.Parameters.AddWithValue("@WorkLifeSci", If(Session("WorkLifeSci"), DBNull.Value))
            ' These three keys come from the wizard, set above.
            SqlCommand.Parameters.AddWithValue("@UserName", If(Session("UserName"), ""))
            SqlCommand.Parameters.AddWithValue("@Password", If(Session("Password"), ""))
            SqlCommand.Parameters.AddWithValue("@Email", If(Session("Email"), ""))
            SqlCommand.ExecuteNonQuery()
            ' Logs the new student in, as about.aspx does: the row just saved is the one with this
            ' membership key, still bound as @UserID.
            SqlQuery = "SELECT StudentCode FROM StudentID WHERE (UserID = @UserID)"
            SqlCommand.CommandText = SqlQuery
            ' ExecuteScalar returns the first column of the first row, or Nothing when no row
            ' matches, so StudentCode may end up unset in the session.
            Session("StudentCode") = SqlCommand.ExecuteScalar
            SqlCommand.Cancel()
            ' Disposing the command and closing the connection release them before the handler
            ' redirects.
            SqlCommand.Dispose()
            SqlConn.Close()

        End If

    End Sub

End Class

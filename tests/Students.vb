''' <summary>
''' The steps several tests share: a new user name, registering on about.aspx, logging in with the
''' master page's box and taking the survey.
''' </summary>
Public Module Students
    Public Function NewUserName() As String
        Return "u" & Guid.NewGuid().ToString("N").Substring(0, 12)
    End Function

    ''' <summary>Registers on about.aspx in governorate 1, directorate 11, school 1101.</summary>
    Public Function RegisterOnAbout(ByVal b As Browser, ByVal name As String, ByVal user As String, ByVal password As String, ByVal specialEdu As Integer) As String
        Const C As String = Browser.Content
        b.Open("about.aspx")
        b.Post("__EVENTTARGET", C & "CobMudCode", C & "CobMudCode", "1")
        b.Post("__EVENTTARGET", C & "CobIdaraCode", C & "CobMudCode", "1", C & "CobIdaraCode", "11")
        Return b.Post(C & "CobMudCode", "1", C & "CobIdaraCode", "11", C & "CobSchoolCode", "1101", C & "TxtName", name,
                      C & "TxtEMail", user & "@example.com", C & "RbtSpecialEdu", specialEdu.ToString(), C & "TxtUserName", user,
                      C & "TxtPassword", password, C & "TxtRe_EnterPassword", password, C & "Submit2", "تسجيل")
    End Function

    ''' <summary>A column of the newest StudentID row of a user name, read from the site's SQLite file.</summary>
    Public Function Stored(ByVal user As String, ByVal column As String) As Object
        Dim file As String = IO.Path.Combine(AppContext.BaseDirectory, "../../../../src/App_Data/StudentMultipleIntellegance.db")
        Using db As New Microsoft.Data.Sqlite.SqliteConnection("Data Source=" & file & ";Mode=ReadOnly")
            db.Open()
            Dim command As New Microsoft.Data.Sqlite.SqliteCommand("SELECT " & column & " FROM StudentID WHERE UserName = $user ORDER BY StudentCode DESC", db)
            command.Parameters.AddWithValue("$user", user)
            Return command.ExecuteScalar()
        End Using
    End Function

    Public Function LogIn(ByVal b As Browser, ByVal user As String, ByVal password As String) As String
        b.Open("mainpage.aspx")
        Return b.Post("ctl00$TxtUserName", user, "ctl00$TxtPassword", password, "ctl00$BtnLogin", "دخول")
    End Function

    ''' <summary>A new student registered with the given specialty and logged in.</summary>
    Public Function NewStudent(ByVal specialEdu As Integer) As Browser
        Dim b As New Browser()
        Dim user As String = NewUserName()
        RegisterOnAbout(b, "طالب " & user, user, "pw" & user, specialEdu)
        Return b
    End Function

    ''' <summary>
    ''' Starts the survey and answers item n (from 1) with the button answer(n) names (BtnStart 3
    ''' points, BtnStart0 2, BtnStart1 1) until the result shows; returns the result's text.
    ''' </summary>
    Public Function TakeSurvey(ByVal b As Browser, ByVal answer As Func(Of Integer, String)) As String
        b.Open("surveyPage.aspx")
        b.Post(Browser.Content & "BtnStart", "x")
        For item As Integer = 1 To 50
            b.Post(Browser.Content & answer(item), "x")
            Dim result As String = b.Popup("PnlResult")
            If result IsNot Nothing Then Return result
        Next
        Throw New Xunit.Sdk.XunitException("the survey showed no result")
    End Function
End Module

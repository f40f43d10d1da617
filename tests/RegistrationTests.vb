Imports Xunit

''' <summary>The three registration forms.</summary>
Public Class RegistrationTests
    Private Const C As String = Browser.Content
    Private Const Wizard As String = C & "RegisterUser$ctl02$"

    <Fact>
    Public Sub AboutSavesTheStudentAndLogsThemIn()
        Dim b As New Browser()
        Dim user As String = NewUserName()
        RegisterOnAbout(b, "سارة " & user, user, "pw1", 2)
        Assert.Equal("/mainpage.aspx", b.Url)
        Assert.Contains("مرحبا سارة " & user, b.Page)
        Assert.NotEqual("pw1", Stored(user, "Password"))
        Assert.NotEqual("pw1", Stored(user, "RePassword"))
    End Sub

    <Fact>
    Public Sub AboutListsOnlyTheChosenGovernoratesDirectoratesAndItsStage20Schools()
        Dim b As New Browser()
        b.Open("about.aspx")
        b.Post("__EVENTTARGET", C & "CobMudCode", C & "CobMudCode", "1")
        Assert.Equal({"0=أختر الاداره", "11=مصر الجديدة", "12=مدينة نصر"}, b.Options("CobIdaraCode"))
        b.Post("__EVENTTARGET", C & "CobIdaraCode", C & "CobMudCode", "1", C & "CobIdaraCode", "11")
        Assert.Equal({"0=أختر المدرسة", "1101=مدرسة النقراشى الثانوية", "1102=مدرسة مصر الجديدة الثانوية بنات"}, b.Options("CobSchoolCode"))
    End Sub

    <Fact>
    Public Sub AboutRefusesATakenUserNameAndSavesNothing()
        Dim user As String = NewUserName()
        RegisterOnAbout(New Browser(), "سارة", user, "first1", 2)
        Dim b As New Browser()
        RegisterOnAbout(b, "سارة", user, "second2", 2)
        Assert.Equal("/about.aspx", b.Url)
        Assert.Contains("تم تسجيل اسم المستخدم هذا من قبل", b.Page)
        Assert.Contains("اسم المستخدم أو كلمة السر خطأ", LogIn(New Browser(), user, "second2"))
    End Sub

    <Fact>
    Public Sub DefaultSavesThroughSaveDataAndTheStudentCanLogIn()
        Dim b As New Browser()
        Dim user As String = NewUserName()
        b.Open("Default.aspx")
        b.Post("__EVENTTARGET", C & "CobMudCode", C & "CobMudCode", "2")
        b.Post(C & "CobMudCode", "2", C & "CobIdaraCode", "21", C & "CobSchoolCode", "2101", C & "TxtName", "منى " & user,
               C & "TxtEMail", "m@example.com", C & "SpecialEdu", "RbtSpecialEdu3", C & "TxtArabicDegree", "90", C & "TxtSciDegree", "80",
               C & "TxtUserName", user, C & "TxtPassword", "pw2", C & "TxtRe_EnterPassword", "pw2",
               C & "ImageButton1.x", "5", C & "ImageButton1.y", "5")
        Assert.Equal("/mainpage.aspx", b.Url)
        Assert.Contains("مرحبا منى " & user, b.Page)
        Assert.Contains("مرحبا منى " & user, LogIn(New Browser(), user, "pw2"))
        Assert.NotEqual("pw2", Stored(user, "Password"))
        Assert.Equal("80", CStr(Stored(user, "SciDegree")))
        Assert.Equal(DBNull.Value, Stored(user, "SocialDegree"))
    End Sub

    Private Function RegisterWithWizard(ByVal b As Browser, ByVal path As String, ByVal user As String, ByVal password As String) As String
        b.Open(path)
        Return b.Post(C & "CobMudCode", "2", C & "CobIdaraCode", "21", C & "CobSchoolCode", "2101", C & "TxtName", "على " & user,
                      C & "SpecialEdu", "RbtSpecialEdu2", C & "TxtSciDegree", "70", Wizard & "UserName", user, Wizard & "Password", password,
                      Wizard & "ConfirmPassword", password, Wizard & "Email", user & "@example.com",
                      C & "RegisterUser$CustomNavigationTemplateContainerID0$StepNextButtonButton", "x")
    End Function

    <Fact>
    Public Sub WizardSavesAndLogsInTheStudentAndTheSurveyWorksAtOnce()
        Dim b As New Browser()
        Dim user As String = NewUserName()
        RegisterWithWizard(b, "Register.aspx", user, "pass123")
        Assert.Equal("/surveyPage.aspx", b.Url)
        Dim result As String = TakeSurvey(b, Function(item) If(item >= 4 AndAlso item <= 6, "BtnStart", "BtnStart1"))
        Assert.Contains("عزيزى على " & user & " ", result)
        Assert.Contains("هو الذكاء المنطقى الرياضى والتخصص الذى يتناسب معه هو علمى رياضة بنسبة 50%", result)
        Assert.Contains("وهذا يتفق مع التخصص الذى تريد أن تلتحق به وهو علمى رياضة", result)
        Assert.Contains("مرحبا على " & user, LogIn(New Browser(), user, "pass123"))
        Assert.NotEqual("pass123", Stored(user, "Password"))
        Assert.Equal(DBNull.Value, Stored(user, "SocialDegree"))
    End Sub

    <Fact>
    Public Sub WizardSavesTheStudentBeforeGoingToALocalReturnUrl()
        Dim b As New Browser()
        Dim user As String = NewUserName()
        RegisterWithWizard(b, "Register.aspx?ReturnUrl=%2FFourms.aspx", user, "pass123")
        Assert.Equal("/Fourms.aspx", b.Url)
        Assert.Contains("مرحبا على " & user, LogIn(New Browser(), user, "pass123"))
    End Sub

    <Fact>
    Public Sub WizardRefusesATakenUserNameAndSavesNoStudent()
        Dim user As String = NewUserName()
        RegisterWithWizard(New Browser(), "Register.aspx", user, "pass123")
        Dim b As New Browser()
        RegisterWithWizard(b, "Register.aspx", user, "other456")
        Assert.Equal("/Register.aspx", b.Url)
        Assert.Contains("Please enter a different user name.", b.Page)
        Assert.Contains("اسم المستخدم أو كلمة السر خطأ", LogIn(New Browser(), user, "other456"))
    End Sub
End Class

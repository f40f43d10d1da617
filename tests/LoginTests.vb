Imports Xunit

''' <summary>The log-in box on Intro.master.</summary>
Public Class LoginTests
    <Fact>
    Public Sub RightPairShowsTheStudentOnMainpage()
        Dim user As String = NewUserName()
        RegisterOnAbout(New Browser(), "هدى " & user, user, "secret1", 1)
        Dim b As New Browser()
        LogIn(b, user, "secret1")
        Assert.Equal("/mainpage.aspx", b.Url)
        Assert.Contains("مرحبا هدى " & user, b.Page)
    End Sub

    <Fact>
    Public Sub EachEmptyBoxGivesItsOwnMessage()
        Dim b As New Browser()
        Assert.Contains(">أدخل اسم المستخدم و كلمة السر<", LogIn(b, "", ""))
        Assert.Contains(">أدخل اسم المستخدم<", LogIn(b, "", "secret1"))
        Assert.Contains(">أدخل كلمة السر<", LogIn(b, "someone", ""))
    End Sub

    <Fact>
    Public Sub WrongPairGivesItsMessageAndEmptiesTheBoxes()
        Dim user As String = NewUserName()
        RegisterOnAbout(New Browser(), "هدى", user, "secret1", 1)
        Dim page As String = LogIn(New Browser(), user, "wrong")
        Assert.Contains("اسم المستخدم أو كلمة السر خطأ، أعد المحاوله", page)
        Assert.Matches("<input type=""text"" name=""ctl00\$TxtUserName"" id=""ctl00_TxtUserName"" placeholder", page)
    End Sub
End Class

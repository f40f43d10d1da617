Imports Xunit

''' <summary>Starting and taking the survey; 12 items, 3 a domain (SurveyItem's seed rows).</summary>
Public Class SurveyTests
    <Fact>
    Public Sub StartOpensTheFirstItem()
        Dim b As Browser = NewStudent(1)
        b.Open("surveyPage.aspx")
        b.Post(Browser.Content & "BtnStart", "ابدأ المقياس")
        Assert.Equal("/SurveyItems.aspx", b.Url)
        Assert.Contains(">أحب قراءة الكتب والقصص<", b.Page)
    End Sub

    <Fact>
    Public Sub GuestsFirstAnswerShowsTheErrorPopupAndTheFirstItemStays()
        Dim b As New Browser()
        b.Open("surveyPage.aspx")
        b.Post(Browser.Content & "BtnStart", "ابدأ المقياس")
        b.Post(Browser.Content & "BtnStart", "x")
        Assert.Contains("حدث خطأ، أعد المحاولة", b.Popup("Panel5"))
        Assert.Contains(">أحب قراءة الكتب والقصص<", b.Page)
    End Sub

    <Fact>
    Public Sub ResultNamesTheStrongestIntelligenceItsShareAndTraitsThenTheOthers()
        ' Items 1 to 3 score 3 points and the other nine score 1, so the total is 9 + 9 = 18. The
        ' first domain gets 9/18 = 50%, and each other domain gets 3/18, shown as 17%.
        Dim result As String = TakeSurvey(NewStudent(2), Function(item) If(item <= 3, "BtnStart", "BtnStart1"))
        Assert.Contains("أعلى الذكاءات لديك هو الذكاء اللغوى والتخصص الذى يتناسب معه هو أدبى بنسبة 50%", result)
        Assert.Contains("حب القراءة", result)
        Assert.Contains("القدرة على التعبير الكتابى", result)
        ' Specialty 2 is expected as علمى رياضة. That differs from أدبى, the specialty matched to
        ' the winning domain, so the result reports a mismatch.
        Assert.Contains("وهذا لايتفق مع التخصص الذى تريد أن تلتحق به وهو علمى رياضة", result)
        Assert.Contains("ثم يليه الذكاء المنطقى الرياضى والتخصص الذى يتناسب معه هو علمى رياضة بنسبة 17%", result)
        Assert.Contains("ثم يليه الذكاء الطبيعى", result)
    End Sub

    <Fact>
    Public Sub TheLastAnswerCounts()
        ' Only item 12 scores 3, so the last domain gets 1+1+3 = 5 of 11+3 = 14 points. That is
        ' 35.7%, shown as 36%.
        Dim result As String = TakeSurvey(NewStudent(1), Function(item) If(item = 12, "BtnStart", "BtnStart1"))
        Assert.Contains("هو الذكاء الطبيعى والتخصص الذى يتناسب معه هو زراعى بنسبة 36%", result)
    End Sub

    <Fact>
    Public Sub VisualCanWinAndARetakeReplacesTheEarlierResult()
        Dim b As Browser = NewStudent(3)
        TakeSurvey(b, Function(item) If(item <= 3, "BtnStart", "BtnStart1"))
        ' The second survey on the same browser gives items 7 to 9 the top answer. The 50% must
        ' therefore come from this retake, not from the earlier linguistic-heavy run.
        Dim result As String = TakeSurvey(b, Function(item) If(item >= 7 AndAlso item <= 9, "BtnStart", "BtnStart1"))
        Assert.Contains("هو الذكاء البصرى المكانى والتخصص الذى يتناسب معه هو علمى علوم بنسبة 50%", result)
        ' Specialty 3 equals علمى علوم, the visual domain's match, so the agreement sentence
        ' appears.
        Assert.Contains("وهذا يتفق مع التخصص الذى تريد أن تلتحق به وهو علمى علوم", result)
        Assert.Contains("ثم يليه الذكاء اللغوى والتخصص الذى يتناسب معه هو أدبى بنسبة 17%", result)
    End Sub
End Class

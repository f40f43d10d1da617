Imports System.Text.RegularExpressions
Imports Xunit

''' <summary>The forum on Fourms.aspx.</summary>
Public Class ForumTests
    Private Function Save(ByVal b As Browser, ByVal comment As String) As String
        b.Open("Fourms.aspx")
        Return b.Post(Browser.Content & "TxtComment", comment, Browser.Content & "BtnSave", "حفظ")
    End Function

    Private Function LastComment(ByVal page As String) As String
        Dim comments As MatchCollection = Regex.Matches(page, "<table style='width:650px.*?</table>", RegexOptions.Singleline)
        Return comments(comments.Count - 1).Value
    End Function

    <Fact>
    Public Sub SavedCommentIsListedLastWithTheWriterAndDate()
        Dim b As Browser = NewStudent(1)
        Dim comment As String = "تعليق " & NewUserName()
        Save(b, comment)
        Dim last As String = LastComment(b.Page)
        Assert.Contains("<p>" & comment & "</p>", last)
        Assert.Contains("<p>طالب ", last)
        Assert.Contains(Date.UtcNow.Date.ToString(Globalization.CultureInfo.InvariantCulture), last)
    End Sub

    <Fact>
    Public Sub MarkupInACommentShowsAsText()
        Dim b As Browser = NewStudent(1)
        Save(b, "<b>bold</b> " & NewUserName())
        Assert.Contains("<p>&lt;b&gt;bold&lt;/b&gt; ", LastComment(b.Page))
    End Sub

    <Fact>
    Public Sub EmptyCommentShowsTheMessagePopup()
        Dim b As Browser = NewStudent(1)
        Save(b, "")
        Assert.Contains("لم يتم أدخال تعليقك لعدم كتابة أى تعليق", b.Popup("Panel8"))
        Assert.Null(b.Popup("Panel5"))
    End Sub

    <Fact>
    Public Sub GuestsCommentShowsTheErrorPopupAndIsNotListed()
        Dim b As New Browser()
        Dim comment As String = "تعليق " & NewUserName()
        Save(b, comment)
        Assert.Contains("حدث خطأ، أعد المحاولة", b.Popup("Panel5"))
        Assert.DoesNotContain(comment, b.Open("Fourms.aspx"))
    End Sub
End Class

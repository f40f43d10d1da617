Imports Xunit

''' <summary>The home page and the intelligence pages as a new visitor sees them.</summary>
Public Class HomeTests
    <Fact>
    Public Sub NewVisitorIsCalledGuest()
        Assert.Contains("مرحبا Guest", New Browser().Open("mainpage.aspx"))
    End Sub

    <Fact>
    Public Sub EachIntelligencePageShowsItsTitle()
        Dim titles As New Dictionary(Of String, String) From {
            {"Lingu", "الذكاء اللغوى"}, {"Logical", "الذكاء المنطقى الرياضى"}, {"Bodily", "الذكاء الجسمى الحركى"},
            {"Musical", "الذكاء الموسيقى"}, {"Interpersonal", "الذكاء الاجتماعى"}, {"Intrapersonal", "الذكاء الذاتى"},
            {"Naturalist", "الذكاء الطبيعى"}}
        For Each page As KeyValuePair(Of String, String) In titles
            Assert.Contains("<h2>" & page.Value & "</h2>", New Browser().Open("Intelligence_" & page.Key & ".aspx"))
        Next
    End Sub
End Class

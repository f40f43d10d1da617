Imports System.Net
Imports System.Net.Http
Imports System.Text.RegularExpressions
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Drives the running site (start.sh) over HTTP as a browser does: cookies kept, and a postback
''' sends the shown page's hidden fields with the fields and button it names.
''' </summary>
Public Class Browser
    Public Const Content As String = "ctl00$MainContent$"
    Private ReadOnly Client As HttpClient
    Public Property Page As String
    Public Property Url As String

    Public Sub New()
        Client = New HttpClient(New HttpClientHandler With {.CookieContainer = New CookieContainer()}) With {
            .BaseAddress = New Uri("http://127.0.0.1:8080/")}
    End Sub

    Public Function Open(ByVal path As String) As String
        Return Finish(Client.GetAsync(path).Result)
    End Function

    ''' <summary>Posts the shown page back to itself; fields are name, value pairs.</summary>
    Public Function Post(ByVal ParamArray fields As String()) As String
        Dim form As New Dictionary(Of String, String)
        For Each hidden As Match In Regex.Matches(Page, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            form(hidden.Groups(1).Value) = WebUtility.HtmlDecode(hidden.Groups(2).Value)
        Next
        For i As Integer = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Return Finish(Client.PostAsync(Url, New FormUrlEncodedContent(form)).Result)
    End Function

    Private Function Finish(ByVal response As HttpResponseMessage) As String
        Url = response.RequestMessage.RequestUri.PathAndQuery
        Page = response.Content.ReadAsStringAsync().Result
        Assert.True(response.IsSuccessStatusCode, Page)
        Return Page
    End Function

    ''' <summary>The options of a drop-down list, as value=text.</summary>
    Public Function Options(ByVal id As String) As String()
        Dim list As String = Regex.Match(Page, "<select name=""[^""]*\$" & id & """.*?</select>", RegexOptions.Singleline).Value
        Return Regex.Matches(list, "value=""([^""]*)"">([^<]*)<").Select(Function(m) m.Groups(1).Value & "=" & m.Groups(2).Value).ToArray()
    End Function

    ''' <summary>The text of a popup panel when it is shown, Nothing while it is hidden.</summary>
    Public Function Popup(ByVal id As String) As String
        Dim panel As Match = Regex.Match(Page, "id=""ctl00_" & id & """ style=""([^""]*)""[^>]*>(.*?)</div>", RegexOptions.Singleline)
        Assert.True(panel.Success, "no panel " & id)
        If Not panel.Groups(1).Value.Contains("display:block") Then Return Nothing
        Return WebUtility.HtmlDecode(Regex.Replace(Regex.Replace(panel.Groups(2).Value, "<[^>]+>", " "), "\s+", " "))
    End Function
End Class

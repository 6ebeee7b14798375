''' <summary>
''' Drives Sample.aspx through one ServedPage shared by the whole class. The first test checks that
''' the chart drop-down offers the nine values in order and that the picture named by Image1 is an
''' 800 by 400 GIF. The second posts each value back, carrying the latest hidden form fields
''' forward, and requires nine different pictures. It then has a second client open the page and
''' checks that this client gets another address while the first picture stays the same.
''' </summary>
Public Class SamplePageTests
    Implements IClassFixture(Of ServedPage)

    Private Shared ReadOnly ItemValues() As String = {"0", "3", "6", "21", "27", "39", "40", "41", "-1"}
    Private ReadOnly Page As ServedPage

    Public Sub New(page As ServedPage)
        Me.Page = page
    End Sub

    Private Shared Function Field(html As String, name As String) As String
        ' Needs id directly before value in the tag; with no match it gives an empty string.
        Return Regex.Match(html, "id=""" & name & """ value=""([^""]*)""").Groups(1).Value
    End Function

    ''' <summary>The picture's address in the page: a file name of the session's own, beside the page.</summary>
    Private Shared Function PictureAddress(html As String) As String
        Return Regex.Match(html, "<img id=""Image1"" src=""(\w+Sample\.gif)""").Groups(1).Value
    End Function

    <Fact>
    Public Async Function OpeningThePageShowsTheListAndAnEightHundredByFourHundredChart() As Task
        Dim response = Await Page.Client.GetAsync("Sample.aspx")
        Assert.Equal(HttpStatusCode.OK, response.StatusCode)
        Dim html = Await response.Content.ReadAsStringAsync()
        Assert.Contains("<select name=""cboCharts""", html)
        Assert.Equal(ItemValues, Regex.Matches(html, "<option[^>]* value=""([^""]*)""").Select(Function(m) m.Groups(1).Value))
        Assert.NotEqual("", PictureAddress(html))
        Dim picture = Await Page.Client.GetByteArrayAsync(PictureAddress(html))
        Assert.Equal("GIF", Text.Encoding.ASCII.GetString(picture, 0, 3))
        ' Bytes 6–7 and 8–9 of a GIF hold the width and height, low byte first, so 800 is stored
        ' as 20 03 in hex.
        Assert.Equal(800, BitConverter.ToUInt16(picture, 6))
        Assert.Equal(400, BitConverter.ToUInt16(picture, 8))
    End Function

    ''' <summary>Each item takes its own branch (Scatter, Polar, Bubble, Stock, Combo, or another type), so each picture differs.</summary>
    <Fact>
    Public Async Function ChoosingEachChartTypePostsBackAndDrawsItsOwnPicture() As Task
        Dim html = Await Page.Client.GetStringAsync("Sample.aspx")
        Dim pictures As New HashSet(Of String)
        For Each value In ItemValues
            ' The event target names the drop-down, so the post reads as that control's change
            ' event.
            Dim form As New FormUrlEncodedContent(New Dictionary(Of String, String) From {
                {"__VIEWSTATE", Field(html, "__VIEWSTATE")}, {"__EVENTVALIDATION", Field(html, "__EVENTVALIDATION")},
                {"__EVENTTARGET", "cboCharts"}, {"__EVENTARGUMENT", ""}, {"cboCharts", value}})
            Dim response = Await Page.Client.PostAsync("Sample.aspx", form)
            Assert.Equal(HttpStatusCode.OK, response.StatusCode)
            html = Await response.Content.ReadAsStringAsync()
            Assert.Contains("selected=""selected"" value=""" & value & """", html)
            ' Byte arrays compare by reference, so each picture goes in as Base64 text to let the
            ' set spot equal contents.
            pictures.Add(Convert.ToBase64String(Await Page.Client.GetByteArrayAsync(PictureAddress(html))))
        Next
        Assert.Equal(ItemValues.Length, pictures.Count)
        ' Another visitor opening the page meanwhile draws a picture of its own and leaves this one as it was.
        Dim mine = Await Page.Client.GetByteArrayAsync(PictureAddress(html))
        Using other As New HttpClient With {.BaseAddress = Page.Client.BaseAddress}
            Assert.NotEqual(PictureAddress(html), PictureAddress(Await other.GetStringAsync("Sample.aspx")))
        End Using
        Assert.Equal(mine, Await Page.Client.GetByteArrayAsync(PictureAddress(html)))
    End Function
End Class

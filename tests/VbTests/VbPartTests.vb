''' <summary>
''' Drives a running site over HTTP, with each path resolved under vb/ of the base URL from SITE_URL
''' or the local default. One test checks that WebForm1 renders its controls and that Global.asax is
''' refused with 403. The other posts a file to WebForm2 and then finds it through WebForm3 to check
''' how it is served. Every call blocks on Result, so steps run in order.
''' </summary>
Public Class VbPartTests
    Shared ReadOnly Site As String = If(Environment.GetEnvironmentVariable("SITE_URL"), "http://127.0.0.1:8080/") & "vb/"
    ReadOnly Http As New HttpClient()

    Function Fetch(ByVal path As String) As HttpResponseMessage
        Return Http.GetAsync(Site & path).Result
    End Function

    <Fact>
    Sub WebForm1ShowsItsControlsUnderTheVbApplication()
        Dim html As String = Fetch("WebForm1.aspx").Content.ReadAsStringAsync().Result
        For Each id As String In New String() {"Text1", "Button1", "LinkButton1", "CheckBox1", "HyperLink1", "ListBox1"}
            Assert.Contains("id=""" & id & """", html)
        Next
        Assert.Equal(Net.HttpStatusCode.Forbidden, Fetch("Global.asax").StatusCode)
    End Sub

    <Fact>
    Sub UploadedFileComesBackWithItsContentTypeAndSafeHeaders()
        Dim page As String = Fetch("WebForm2.aspx").Content.ReadAsStringAsync().Result
        Dim form As New MultipartFormDataContent()
        ' Each hidden field is sent back HTML-decoded, so the post carries the page's own hidden
        ' state; the pattern needs type before name and value after it.
        For Each m As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(page, "<input type=""hidden"" name=""([^""]+)""[^>]*?value=""([^""]*)""")
            form.Add(New StringContent(Net.WebUtility.HtmlDecode(m.Groups(2).Value)), m.Groups(1).Value)
        Next
        ' Sixteen random bytes make this upload's body unique, so the scan below cannot match an
        ' earlier one.
        Dim bytes As Byte() = Guid.NewGuid().ToByteArray()
        Dim file As New ByteArrayContent(bytes)
        file.Headers.TryAddWithoutValidation("Content-Type", "text/html")
        form.Add(file, "uploadfile", "C:\docs\a.html")
        form.Add(New StringContent("简介"), "intro")
        form.Add(New StringContent("上传"), "enter")
        Dim posted As HttpResponseMessage = Http.PostAsync(Site & "WebForm2.aspx", form).Result
        Assert.EndsWith("index.aspx", posted.RequestMessage.RequestUri.ToString())
        ' The stored row's id is not returned, so ids 1 to 50 are tried, skipping failed responses
        ' and other bodies.
        For id As Integer = 1 To 50
            Dim stored As HttpResponseMessage = Fetch("WebForm3.aspx?id=" & id)
            If stored.IsSuccessStatusCode AndAlso Convert.ToBase64String(stored.Content.ReadAsByteArrayAsync().Result) = Convert.ToBase64String(bytes) Then
                Assert.Equal("text/html", stored.Content.Headers.ContentType.MediaType)
                Assert.Contains("nosniff", stored.Headers.GetValues("X-Content-Type-Options"))
                Assert.Contains("sandbox", stored.Headers.GetValues("Content-Security-Policy"))
                Return
            End If
        Next
        Assert.True(False, "the uploaded file was not found")
    End Sub
End Class

' Uses WebForm1.aspx over HTTP as a browser would: a GET, then postbacks that carry the page's
' hidden fields. The page is served as the README says, at VB_PAGE_URL.
Public Class WebForm1Tests
    Private ReadOnly PageUrl As String = If(Environment.GetEnvironmentVariable("VB_PAGE_URL"), "http://127.0.0.1:8081/WebForm1.aspx")

    ''' <summary>
    ''' Fields alternate name and value, as in "txtTo", "+31633333333". They are applied after the
    ''' hidden fields, so a field of the same name overrides the page's value.
    ''' </summary>
    Private Function Post(ByVal page As String, ByVal url As String, ByVal ParamArray fields() As String) As String
        Dim form As New Specialized.NameValueCollection
        ' The pattern needs the attributes in the order type, name, id, value. Values are
        ' HTML-decoded because the page encodes them and the server expects the raw text back.
        For Each hidden As Match In Regex.Matches(page, "<input type=""hidden"" name=""([^""]+)"" id=""[^""]*"" value=""([^""]*)""")
            form(hidden.Groups(1).Value) = Net.WebUtility.HtmlDecode(hidden.Groups(2).Value)
        Next
        For i = 0 To fields.Length - 1 Step 2
            form(fields(i)) = fields(i + 1)
        Next
        Using client As New Net.WebClient
            ' UploadValues posts the collection form-encoded, and the reply is read as UTF-8.
            Return Text.Encoding.UTF8.GetString(client.UploadValues(url, form))
        End Using
    End Function

    Private Function Options(ByVal page As String, ByVal list As String) As String()
        ' Singleline lets the lazy .*? span lines, so the match stops at the first </select> after
        ' this list.
        Dim html = Regex.Match(page, "<select name=""" & list & """.*?</select>", RegexOptions.Singleline).Value
        Return Regex.Matches(html, "<option[^>]*>([^<]*)</option>").Cast(Of Match)().Select(Function(m) m.Groups(1).Value).ToArray()
    End Function

    Private Function Result(ByVal page As String) As String
        ' An empty text box is rendered without a value attribute. The group is then unmatched and
        ' its Value is "", which is what the last test expects.
        Return Regex.Match(page, "<input type=""text"" (?:value=""([^""]*)"" )?readonly=""ReadOnly"" name=""txtResults""").Groups(1).Value
    End Function

    ' Chooses the Netherlands, then sends with its provider TulpTel on the second device;
    ' returns the page and the subject.
    Private Function Send(ByVal url As String, ByVal recipient As String) As Tuple(Of String, String)
        Dim subject = Guid.NewGuid().ToString()
        ' Posting with __EVENTTARGET cbCountries acts like the country list's automatic postback.
        ' The returned page lists the Netherlands' providers and carries the hidden fields that
        ' the send post needs.
        Dim page = Post(New Net.WebClient().DownloadString(PageUrl), PageUrl, "__EVENTTARGET", "cbCountries", "cbCountries", "Netherlands")
        ' The url may differ from PageUrl, for example by a query string, while the form fields
        ' stay the same. cbImage 2 shows up in the outbox as img2.gif.
        page = Post(page, url, "cbCountries", "Netherlands", "cbProviders", "TulpTel", "cbDevices", "MM1 Stand-in Phone",
                    "cbImage", "2", "txtTo", recipient, "txtFrom", "+31622222222", "txtSubject", subject,
                    "txtMessage", "Hello from the VB page", "txtPin", "1234", "btnSend", "Send")
        Return Tuple.Create(page, subject)
    End Function

    ''' <summary>
    ''' Returns Nothing when there is no outbox folder or no message with this subject.
    ''' SingleOrDefault throws if two messages match.
    ''' </summary>
    Private Function Outbox(ByVal subject As String) As String
        Dim folder = Path.Combine(Path.GetTempPath(), "MMSOutbox")
        If Not Directory.Exists(folder) Then Return Nothing
        Return Directory.GetFiles(folder).Select(Function(f) File.ReadAllText(f)).SingleOrDefault(Function(m) m.Contains("Subject: " & subject))
    End Function

    <Fact>
    Public Sub Lists_ShowTheDevice_TheCountries_AndThePostedCountrysProviders()
        Dim page = New Net.WebClient().DownloadString(PageUrl)
        Assert.Equal({"MM1 Stand-in Modem", "MM1 Stand-in Phone"}, Options(page, "cbDevices"))
        ' The countries are sorted so the check does not depend on the order the page lists them
        ' in.
        Assert.Equal({"Belgium", "Netherlands"}, Options(page, "cbCountries").OrderBy(Function(c) c))
        ' The provider list stays empty until a country has been posted.
        Assert.Empty(Options(page, "cbProviders"))

        page = Post(page, PageUrl, "__EVENTTARGET", "cbCountries", "cbCountries", "Netherlands")
        Assert.Contains("<option selected=""selected"" value=""Netherlands"">", page)
        Assert.Equal({"PolderMobiel", "TulpTel"}, Options(page, "cbProviders").OrderBy(Function(p) p))
    End Sub

    <Fact>
    Public Sub Send_GoesOutThroughTheDevice_WithTheChosenProvidersConfig()
        Dim sent = Send(PageUrl, "+31633333333")
        Assert.Equal("Success", Result(sent.Item1))
        Assert.Contains("<option selected=""selected"" value=""TulpTel"">", sent.Item1)
        Dim message = Outbox(sent.Item2)
        Assert.Contains("Device: MM1 Stand-in Phone", message)
        Assert.Contains("MMSC: http://mmsc.tulptel.example/mms", message)
        Assert.Contains("To: +31633333333", message)
        Assert.Contains("From: +31622222222", message)
        Assert.Contains("Text: Hello from the VB page", message)
        Assert.Contains("Attachment: img2.gif", message)
    End Sub

    <Fact>
    Public Sub Send_WithoutTo_ShowsTheFailure()
        Dim sent = Send(PageUrl, "")
        Assert.Contains("recipient", Result(sent.Item1))
        Assert.Null(Outbox(sent.Item2))
    End Sub

    <Fact>
    Public Sub Send_WithAProviderOutsideTheInstallRoot_SendsNothing()
        ' The query string carries a cbProviders value that leaves the provider folder with ..\,
        ' while the form still posts TulpTel. The page must leave the result empty and write no
        ' outbox message.
        Dim sent = Send(PageUrl & "?cbProviders=..\..\Mm1x\TulpTel", "+31633333333")
        Assert.Equal("", Result(sent.Item1))
        Assert.Null(Outbox(sent.Item2))
    End Sub
End Class

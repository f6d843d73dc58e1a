' Drives Form1 as a user would. Send needs the MM4 provider that .ci/run starts: an SMTP server on
' 127.0.0.1, port MM4_PORT, keeping what arrives in the maildir MM4_MAILDIR.
Public Class Form1Tests
    ''' <summary>
    ''' Each setting falls back to a fixed value when its environment variable is unset: port 2525
    ''' and maildir /tmp/mm4-maildir. A provider started by hand with those defaults then serves the
    ''' tests.
    ''' </summary>
    Private ReadOnly Port As String = If(Environment.GetEnvironmentVariable("MM4_PORT"), "2525")
    Private ReadOnly Maildir As String = If(Environment.GetEnvironmentVariable("MM4_MAILDIR"), "/tmp/mm4-maildir")

    Private Function OpenForm() As Demo.Form1
        Dim form As New Demo.Form1
        ' Showing the form raises its Load event. Every field the form fills on start is therefore
        ' set by the time the caller gets the form.
        form.Show()
        Return form
    End Function

    ' Answers the next file dialog with path, as a user typing it into "File name" would.
    Private Sub AnswerFileDialog(ByVal path As String)
        ' The click that opens a file dialog blocks until the dialog closes, so this must be
        ' called before that click. The WinForms timer ticks on the UI thread's message loop,
        ' which the modal dialog keeps running, so the handler gets to run while the dialog is
        ' open.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' Any open form other than Form1 is taken to be the dialog. ToList takes a
                ' snapshot first, because accepting closes the dialog and changes
                ' Application.OpenForms during the loop.
                For Each dialog In Application.OpenForms.OfType(Of Form)().Where(Function(f) TypeOf f IsNot Demo.Form1).ToList()
                    ' Stopping first means the dialog is answered once, even though the timer
                    ' would tick again every 100 ms.
                    timer.Stop()
                    ' The file name box is taken to be the ComboBox with TabIndex 1. First throws
                    ' if the dialog has no such box, which fails the test.
                    dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.TabIndex = 1).Text = path
                    ' Clicking the dialog's accept button closes it, so the blocked PerformClick
                    ' in the test can return.
                    dialog.AcceptButton.PerformClick()
                Next
            End Sub
        timer.Start()
    End Sub

    Private Function TempFile(ByVal extension As String) As String
        ' Format "N" gives 32 hex digits without hyphens, so each call names a new file. With an
        ' empty extension, the name also serves as a directory name.
        Return Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & extension)
    End Function

    Private Sub FillMessage(ByVal form As Demo.Form1, ByVal port As String)
        form.TextHost.Text = "127.0.0.1"
        form.TextPort.Text = port
        form.TextSender.Text = "+31611111111"
        ' A GUID subject lets the delivered mail be picked out from others in the maildir.
        form.TextSubject.Text = Guid.NewGuid().ToString()
        form.TextBody.Text = "Body of the test"
        ' A fresh log file means the Send test reads only this run's SMTP exchange.
        form.TextLogfile.Text = TempFile(".txt")
    End Sub

    <Fact>
    Public Sub Start_SetsLogfile_AndTicksAuthenticationOnlyWithAnAccount()
        Using form = OpenForm()
            Assert.Equal(Path.GetTempPath() & "MMSLog.txt", form.TextLogfile.Text)
            Assert.True(form.CheckAuthentication.Checked)
            Assert.True(form.TextPassword.Enabled)
        End Using
        ' Built without OpenForm so the account can be emptied before Show. Load then sees no
        ' account and leaves authentication unticked and the account box disabled.
        Using form As New Demo.Form1
            form.TextAccount.Text = ""
            form.Show()
            Assert.False(form.CheckAuthentication.Checked)
            Assert.False(form.TextAccount.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub UseAuthentication_EnablesAndDisablesAccountAndPassword()
        Using form = OpenForm()
            form.CheckAuthentication.Checked = False
            ' Or is False only when both boxes are disabled. And, below, is True only when both
            ' are enabled.
            Assert.False(form.TextAccount.Enabled Or form.TextPassword.Enabled)
            form.CheckAuthentication.Checked = True
            Assert.True(form.TextAccount.Enabled And form.TextPassword.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub SaveConfig_ThenLoadConfig_BringsBackTheSettings()
        Dim file = TempFile(".mm4")
        Using form = OpenForm()
            form.TextHost.Text = "mm4.example"
            form.TextPort.Text = "2526"
            form.TextAccount.Text = "user"
            form.TextPassword.Text = "pass"
            AnswerFileDialog(file)
            form.ButtonSaveCfg.PerformClick()
        End Using
        ' A second form is opened so that the values checked come back from the saved file rather
        ' than from the first form.
        Using form = OpenForm()
            AnswerFileDialog(file)
            form.ButtonLoadCfg.PerformClick()
            Assert.Equal("SUCCESS", form.TextResult.Text)
            Assert.Equal({"mm4.example", "2526", "user", "pass"},
                         {form.TextHost.Text, form.TextPort.Text, form.TextAccount.Text, form.TextPassword.Text})
        End Using
    End Sub

    <Fact>
    Public Sub LoadConfig_OfAFileThatIsNoConfig_ShowsAnErrorAndKeepsTheFields()
        Dim file = TempFile(".mm4")
        IO.File.WriteAllText(file, "not a configuration")
        Using form = OpenForm()
            AnswerFileDialog(file)
            form.ButtonLoadCfg.PerformClick()
            ' An error is shown as "ERROR #code (description)", for example "ERROR #2 (...)".
            Assert.Matches("^ERROR #\d+ \(.+\)$", form.TextResult.Text)
            ' The host and port the form starts with must still be there after the failed load.
            Assert.Equal("mmsc.mms-provider.example", form.TextHost.Text)
            Assert.Equal("25", form.TextPort.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Browse_PutsTheChosenFileIntoImage()
        Dim file = TempFile(".gif")
        ' The file only has to exist; the test checks just the path that lands in the attachment
        ' box.
        IO.File.WriteAllText(file, "GIF89a")
        Using form = OpenForm()
            AnswerFileDialog(file)
            form.ButtonBrowse.PerformClick()
            Assert.Equal(file, form.TextAttachment.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Send_DeliversTheMessageToTheProvider_AndView_OpensTheLog()
        Dim image = TempFile(".gif")
        IO.File.WriteAllText(image, "GIF89a")
        Using form = OpenForm()
            FillMessage(form, Port)
            form.TextAttachment.Text = image
            form.ButtonSend.PerformClick()

            Assert.Equal("SUCCESS", form.TextResult.Text)
            Assert.StartsWith("250 ", form.TextResponse.Text)
            ' Delivered mail lands in the maildir's new folder. Single picks the message with this
            ' run's subject and fails if there is none or more than one.
            Dim delivered = Directory.GetFiles(Path.Combine(Maildir, "new")).Select(Function(f) IO.File.ReadAllText(f)).
                Single(Function(m) m.Contains(form.TextSubject.Text))
            Assert.Contains("To: +31600000000/TYPE=PLMN@127.0.0.1", delivered)
            Assert.Contains("From: +31611111111/TYPE=PLMN@127.0.0.1", delivered)
            Assert.Contains("Body of the test", delivered)
            Assert.Contains("filename=" & Path.GetFileName(image), delivered)
            ' The log file holds the SMTP commands sent, so the RCPT TO line shows the converted
            ' address went over the wire.
            Assert.Contains("RCPT TO:<+31600000000/TYPE=PLMN@127.0.0.1>", IO.File.ReadAllText(form.TextLogfile.Text))

            ' View hands the log to the desktop's opener, xdg-open; here a script stands in for it.
            Dim bin = Directory.CreateDirectory(TempFile("")).FullName
            Dim opened = Path.Combine(bin, "opened")
            ' The script writes its first argument, the path it was asked to open, into the file
            ' "opened".
            IO.File.WriteAllText(Path.Combine(bin, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" > " & opened & vbLf)
            Process.Start("chmod", "+x " & Path.Combine(bin, "xdg-open")).WaitForExit()
            ' Putting bin first makes this script the xdg-open that is found. The change lasts for
            ' the rest of the test process.
            Environment.SetEnvironmentVariable("PATH", bin & ":" & Environment.GetEnvironmentVariable("PATH"))
            form.ButtonView.PerformClick()
            Dim waited = 0
            ' The opener runs as a separate process, so the test polls. waited counts 0 to 50,
            ' which gives at most 51 sleeps of 100 ms, about 5 seconds.
            Do Until IO.File.Exists(opened) OrElse waited > 50
                Threading.Thread.Sleep(100)
                waited += 1
            Loop
            ' Trim drops the newline that echo adds.
            Assert.Equal(form.TextLogfile.Text, IO.File.ReadAllText(opened).Trim())
        End Using
    End Sub

    <Fact>
    Public Sub Send_ToAPortWhereNothingListens_ShowsTheError()
        ' Port 0 lets the system choose a free port. Stopping the listener releases that port, so
        ' connecting to it is refused.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        listener.Start()
        Dim freePort = CType(listener.LocalEndpoint, Net.IPEndPoint).Port.ToString()
        listener.Stop()
        Using form = OpenForm()
            FillMessage(form, freePort)
            form.ButtonSend.PerformClick()
            Assert.Matches("^ERROR #\d+ \(.+\)$", form.TextResult.Text)
        End Using
    End Sub
End Class

''' <summary>
''' Sends a single MMS through the AMmsCtrl library and saves or loads connection settings as .mm4
''' files. Form1_Load creates one connection object and one message object, which every later
''' handler shares and refills from the text boxes. Sending copies host, account, password, port and
''' log path into the connection, rebuilds the message with one slide holding the body text and an
''' attachment, and sends it. GetResult then shows the outcome. EnableControls keeps the account and
''' password boxes in step with the authentication check box.
''' </summary>
Public Class Form1

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Created once in Form1_Load, and the button handlers use it without checking, so they rely on
    ''' the form having loaded first.
    ''' </summary>
    Public objMMSConnection As AMmsCtrl.MM4Connection
    Public objMMSMessage As AMmsCtrl.MMSMessage

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setup API 
        objMMSConnection = New AMmsCtrl.MM4Connection
        objMMSMessage = New AMmsCtrl.MMSMessage

        ' Is a username entered ? If so, enable account authentication
        If (TextAccount.TextLength <> 0) Then CheckAuthentication.Checked = True
        ' Called even when the box stays unchecked and no CheckedChanged event fires, so the
        ' account and password boxes start in step with it.
        EnableControls()

        ' Initialize the logfile in temporary directory
        TextLogfile.Text = System.IO.Path.GetTempPath() + "MMSLog.txt"
    End Sub

    Sub ButtonSaveCfg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSaveCfg.Click
        SaveFileDialog1.DefaultExt = "mm4"
        SaveFileDialog1.Filter = "MMS Connection Files|*.mm4"

        If (SaveFileDialog1.ShowDialog() = DialogResult.OK) Then
            With objMMSConnection
                .LogFile = TextLogfile.Text
                .ProviderHost = TextHost.Text
                .ProviderAccount = TextAccount.Text
                .ProviderPassword = TextPassword.Text
                ' Int32.Parse throws a FormatException for empty or non-numeric text such as
                ' "25a", and nothing here catches it, so ProviderSaveConfig is then never reached.
                .ProviderPort = Int32.Parse(TextPort.Text)

                .ProviderSaveConfig(SaveFileDialog1.FileName)
            End With
        End If
    End Sub


    Sub ButtonLoadCfg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonLoadCfg.Click
        OpenFileDialog1.DefaultExt = ".mm4"
        OpenFileDialog1.Filter = "MMS Connection Files|*.mm4"

        If (OpenFileDialog1.ShowDialog() = DialogResult.OK) Then
            objMMSConnection.LogFile = TextLogfile.Text
            objMMSConnection.ProviderLoadConfig(OpenFileDialog1.FileName)

            ' Fields are copied back only when LastError is 0. On any other value the form keeps
            ' its current entries, and TextResult shows the error number and description.
            If GetResult() = 0 Then
                TextHost.Text = objMMSConnection.ProviderHost
                TextAccount.Text = objMMSConnection.ProviderAccount
                TextPassword.Text = objMMSConnection.ProviderPassword
                TextPort.Text = objMMSConnection.ProviderPort.ToString

                ' Is a username entered ? If so, enable account authentication
                If (TextAccount.TextLength <> 0) Then CheckAuthentication.Checked = True
                EnableControls()
            End If

        End If
    End Sub

    ''' <summary>
    ''' It has no declared return type, so it returns Object. Every call overwrites TextResult and
    ''' TextResponse from the connection's last operation, for example "SUCCESS" when LastError is
    ''' 0.
    ''' </summary>
    Private Function GetResult()
        If (objMMSConnection.LastError = 0) Then
            TextResult.Text = "SUCCESS"
        Else
            TextResult.Text = "ERROR #" + objMMSConnection.LastError.ToString + " (" + objMMSConnection.GetErrorDescription(objMMSConnection.LastError) + ")"
        End If

        TextResponse.Text = objMMSConnection.ProviderResponse
        GetResult = objMMSConnection.LastError
    End Function


    Sub ButtonSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonSend.Click

        ' ////////////////////////////////////////////////
        ' Define Connection
        ' ////////////////////////////////////////////////
        With objMMSConnection
            ' Settings are reapplied on every send, so edits take effect without saving a config.
            ' Account and password go out even when authentication is unchecked, because that box
            ' only toggles Enabled.
            .ProviderHost = TextHost.Text
            .ProviderAccount = TextAccount.Text
            .ProviderPassword = TextPassword.Text
            .ProviderPort = Int32.Parse(TextPort.Text)
            .LogFile = TextLogfile.Text
        End With

        With objMMSMessage
            ' The same message object is reused across sends, and Clear empties it before it is
            ' refilled.
            .Clear()
            .AddTo(TextRecipient.Text)
            .From = TextSender.Text
            .Subject = TextSubject.Text
        End With

        ' ////////////////////////////////////////////////
        ' Add a Slide for the text
        ' ////////////////////////////////////////////////
        Dim objSlide As AMmsCtrl.MMSSlide
        ' A new slide is built on each send from the body text and the path chosen with Browse.
        objSlide = New AMmsCtrl.MMSSlide
        objSlide.AddText(TextBody.Text)

        ' ////////////////////////////////////////////////
        ' Add the image to the slide
        ' ////////////////////////////////////////////////
        objSlide.AddAttachment(TextAttachment.Text, "")

        ' ////////////////////////////////////////////////
        ' Add the slide to the MMS object
        ' ////////////////////////////////////////////////
        objMMSMessage.AddSlide(objSlide)

        ' Now SEND the MMS
        System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
        ' The wait cursor stays until Send returns and GetResult has shown the outcome.
        objMMSConnection.Send(objMMSMessage)
        GetResult()
        System.Windows.Forms.Cursor.Current = Cursors.Default

    End Sub

    Sub ButtonView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonView.Click
        ' Nothing happens when no file exists at the shown path.
        If System.IO.File.Exists(TextLogfile.Text) Then
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                ' Mono's shell execute never hands a document on to its opener, so it is called here.
                System.Diagnostics.Process.Start("xdg-open", """" & TextLogfile.Text & """")
            Else
                System.Diagnostics.Process.Start(TextLogfile.Text)
            End If
        End If
    End Sub

    Sub ButtonBrowse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonBrowse.Click
        ' The filter matches every file, so any type can be picked as the attachment.
        OpenFileDialog1.Filter = "All Multimedia Files|*"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            TextAttachment.Text = OpenFileDialog1.FileName
        End If
    End Sub

    Private Sub CheckAuthentication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckAuthentication.CheckedChanged
        EnableControls()
    End Sub

    Private Sub EnableControls()
        ' Only Enabled changes, and the text stays in the boxes for save and send to use.
        TextAccount.Enabled = CheckAuthentication.Checked
        TextPassword.Enabled = CheckAuthentication.Checked
    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub
End Class

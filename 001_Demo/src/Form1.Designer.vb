Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonLoadCfg As System.Windows.Forms.Button
    Friend WithEvents ButtonSaveCfg As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents TextRecipient As System.Windows.Forms.TextBox
    Friend WithEvents TextSender As System.Windows.Forms.TextBox
    Friend WithEvents TextSubject As System.Windows.Forms.TextBox
    Friend WithEvents TextBody As System.Windows.Forms.TextBox
    Friend WithEvents TextAttachment As System.Windows.Forms.TextBox
    Friend WithEvents TextResult As System.Windows.Forms.TextBox
    Friend WithEvents TextResponse As System.Windows.Forms.TextBox
    Friend WithEvents TextLogfile As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSend As System.Windows.Forms.Button
    Friend WithEvents ButtonBrowse As System.Windows.Forms.Button
    Friend WithEvents ButtonView As System.Windows.Forms.Button
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckAuthentication As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextAccount As System.Windows.Forms.TextBox
    Friend WithEvents TextPassword As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TextHost As System.Windows.Forms.TextBox
    Friend WithEvents LabelPort As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextPort As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.GroupBox2 = New System.Windows.Forms.GroupBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.TextPort = New System.Windows.Forms.TextBox()
		Me.LabelPort = New System.Windows.Forms.Label()
		Me.GroupBox5 = New System.Windows.Forms.GroupBox()
		Me.TextPassword = New System.Windows.Forms.TextBox()
		Me.TextAccount = New System.Windows.Forms.TextBox()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.CheckAuthentication = New System.Windows.Forms.CheckBox()
		Me.TextHost = New System.Windows.Forms.TextBox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.ButtonSaveCfg = New System.Windows.Forms.Button()
		Me.ButtonLoadCfg = New System.Windows.Forms.Button()
		Me.GroupBox3 = New System.Windows.Forms.GroupBox()
		Me.ButtonSend = New System.Windows.Forms.Button()
		Me.ButtonBrowse = New System.Windows.Forms.Button()
		Me.TextAttachment = New System.Windows.Forms.TextBox()
		Me.TextBody = New System.Windows.Forms.TextBox()
		Me.TextSubject = New System.Windows.Forms.TextBox()
		Me.TextSender = New System.Windows.Forms.TextBox()
		Me.TextRecipient = New System.Windows.Forms.TextBox()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.Label12 = New System.Windows.Forms.Label()
		Me.Label11 = New System.Windows.Forms.Label()
		Me.Label10 = New System.Windows.Forms.Label()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.GroupBox4 = New System.Windows.Forms.GroupBox()
		Me.ButtonView = New System.Windows.Forms.Button()
		Me.TextLogfile = New System.Windows.Forms.TextBox()
		Me.TextResponse = New System.Windows.Forms.TextBox()
		Me.TextResult = New System.Windows.Forms.TextBox()
		Me.Label16 = New System.Windows.Forms.Label()
		Me.Label15 = New System.Windows.Forms.Label()
		Me.Label14 = New System.Windows.Forms.Label()
		Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
		Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
		Me.GroupBox2.SuspendLayout()
		Me.GroupBox3.SuspendLayout()
		Me.GroupBox4.SuspendLayout()
		Me.SuspendLayout()
		'
		'GroupBox2
		'
		Me.GroupBox2.Controls.Add(Me.Label4)
		Me.GroupBox2.Controls.Add(Me.TextPort)
		Me.GroupBox2.Controls.Add(Me.LabelPort)
		Me.GroupBox2.Controls.Add(Me.GroupBox5)
		Me.GroupBox2.Controls.Add(Me.TextPassword)
		Me.GroupBox2.Controls.Add(Me.TextAccount)
		Me.GroupBox2.Controls.Add(Me.Label3)
		Me.GroupBox2.Controls.Add(Me.Label2)
		Me.GroupBox2.Controls.Add(Me.CheckAuthentication)
		Me.GroupBox2.Controls.Add(Me.TextHost)
		Me.GroupBox2.Controls.Add(Me.Label1)
		Me.GroupBox2.Controls.Add(Me.ButtonSaveCfg)
		Me.GroupBox2.Controls.Add(Me.ButtonLoadCfg)
		Me.GroupBox2.Location = New System.Drawing.Point(8, 0)
		Me.GroupBox2.Name = "GroupBox2"
		Me.GroupBox2.Size = New System.Drawing.Size(536, 184)
		Me.GroupBox2.TabIndex = 1
		Me.GroupBox2.TabStop = False
		Me.GroupBox2.Text = "MMS Server Settings"
		'
		'Label4
		'
		Me.Label4.Location = New System.Drawing.Point(64, 128)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(464, 16)
		Me.Label4.TabIndex = 9
		Me.Label4.Text = "NOTE: You need a subscription with an MM4 MMS provider in order to run this demo."
		'
		'TextPort
		'
		Me.TextPort.Location = New System.Drawing.Point(440, 24)
		Me.TextPort.Name = "TextPort"
		Me.TextPort.Size = New System.Drawing.Size(80, 20)
		Me.TextPort.TabIndex = 3
		Me.TextPort.Text = "25"
		'
		'LabelPort
		'
		Me.LabelPort.Location = New System.Drawing.Point(400, 27)
		Me.LabelPort.Name = "LabelPort"
		Me.LabelPort.Size = New System.Drawing.Size(48, 16)
		Me.LabelPort.TabIndex = 2
		Me.LabelPort.Text = "&Port:"
		'
		'GroupBox5
		'
		Me.GroupBox5.Location = New System.Drawing.Point(8, 144)
		Me.GroupBox5.Name = "GroupBox5"
		Me.GroupBox5.Size = New System.Drawing.Size(520, 2)
		Me.GroupBox5.TabIndex = 10
		Me.GroupBox5.TabStop = False
		'
		'TextPassword
		'
		Me.TextPassword.Location = New System.Drawing.Point(144, 96)
		Me.TextPassword.Name = "TextPassword"
		Me.TextPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
		Me.TextPassword.Size = New System.Drawing.Size(168, 20)
		Me.TextPassword.TabIndex = 8
		Me.TextPassword.Text = "secret"
		'
		'TextAccount
		'
		Me.TextAccount.Location = New System.Drawing.Point(144, 72)
		Me.TextAccount.Name = "TextAccount"
		Me.TextAccount.Size = New System.Drawing.Size(168, 20)
		Me.TextAccount.TabIndex = 6
		Me.TextAccount.Text = "mm4"
		'
		'Label3
		'
		Me.Label3.Location = New System.Drawing.Point(80, 96)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(112, 16)
		Me.Label3.TabIndex = 7
		Me.Label3.Text = "&Password:"
		'
		'Label2
		'
		Me.Label2.Location = New System.Drawing.Point(80, 72)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(104, 16)
		Me.Label2.TabIndex = 5
		Me.Label2.Text = "A&ccount:"
		'
		'CheckAuthentication
		'
		Me.CheckAuthentication.Location = New System.Drawing.Point(64, 48)
		Me.CheckAuthentication.Name = "CheckAuthentication"
		Me.CheckAuthentication.Size = New System.Drawing.Size(136, 16)
		Me.CheckAuthentication.TabIndex = 4
		Me.CheckAuthentication.Text = "Use &Authentication"
		'
		'TextHost
		'
		Me.TextHost.Location = New System.Drawing.Point(64, 24)
		Me.TextHost.Name = "TextHost"
		Me.TextHost.Size = New System.Drawing.Size(312, 20)
		Me.TextHost.TabIndex = 1
		Me.TextHost.Text = "mmsc.mms-provider.example"
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(8, 27)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(64, 16)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "&Host:"
		'
		'ButtonSaveCfg
		'
		Me.ButtonSaveCfg.Location = New System.Drawing.Point(165, 152)
		Me.ButtonSaveCfg.Name = "ButtonSaveCfg"
		Me.ButtonSaveCfg.Size = New System.Drawing.Size(91, 20)
		Me.ButtonSaveCfg.TabIndex = 12
		Me.ButtonSaveCfg.Text = "&Save Config"
		'
		'ButtonLoadCfg
		'
		Me.ButtonLoadCfg.Location = New System.Drawing.Point(64, 152)
		Me.ButtonLoadCfg.Name = "ButtonLoadCfg"
		Me.ButtonLoadCfg.Size = New System.Drawing.Size(91, 20)
		Me.ButtonLoadCfg.TabIndex = 11
		Me.ButtonLoadCfg.Text = "&Load Config"
		'
		'GroupBox3
		'
		Me.GroupBox3.Controls.Add(Me.ButtonSend)
		Me.GroupBox3.Controls.Add(Me.ButtonBrowse)
		Me.GroupBox3.Controls.Add(Me.TextAttachment)
		Me.GroupBox3.Controls.Add(Me.TextBody)
		Me.GroupBox3.Controls.Add(Me.TextSubject)
		Me.GroupBox3.Controls.Add(Me.TextSender)
		Me.GroupBox3.Controls.Add(Me.TextRecipient)
		Me.GroupBox3.Controls.Add(Me.Label13)
		Me.GroupBox3.Controls.Add(Me.Label12)
		Me.GroupBox3.Controls.Add(Me.Label11)
		Me.GroupBox3.Controls.Add(Me.Label10)
		Me.GroupBox3.Controls.Add(Me.Label9)
		Me.GroupBox3.Location = New System.Drawing.Point(8, 192)
		Me.GroupBox3.Name = "GroupBox3"
		Me.GroupBox3.Size = New System.Drawing.Size(536, 192)
		Me.GroupBox3.TabIndex = 2
		Me.GroupBox3.TabStop = False
		Me.GroupBox3.Text = "MMS Message"
		'
		'ButtonSend
		'
		Me.ButtonSend.Location = New System.Drawing.Point(64, 160)
		Me.ButtonSend.Name = "ButtonSend"
		Me.ButtonSend.Size = New System.Drawing.Size(152, 20)
		Me.ButtonSend.TabIndex = 11
		Me.ButtonSend.Text = "&Send Message"
		'
		'ButtonBrowse
		'
		Me.ButtonBrowse.Location = New System.Drawing.Point(464, 136)
		Me.ButtonBrowse.Name = "ButtonBrowse"
		Me.ButtonBrowse.Size = New System.Drawing.Size(64, 20)
		Me.ButtonBrowse.TabIndex = 10
		Me.ButtonBrowse.Text = "&Browse..."
		'
		'TextAttachment
		'
		Me.TextAttachment.Location = New System.Drawing.Point(64, 136)
		Me.TextAttachment.Name = "TextAttachment"
		Me.TextAttachment.Size = New System.Drawing.Size(392, 20)
		Me.TextAttachment.TabIndex = 9
		Me.TextAttachment.Text = ""
		'
		'TextBody
		'
		Me.TextBody.Location = New System.Drawing.Point(64, 72)
		Me.TextBody.Multiline = True
		Me.TextBody.Name = "TextBody"
		Me.TextBody.Size = New System.Drawing.Size(464, 60)
		Me.TextBody.TabIndex = 7
		Me.TextBody.Text = "Hello World !!!"
		'
		'TextSubject
		'
		Me.TextSubject.Location = New System.Drawing.Point(64, 48)
		Me.TextSubject.Name = "TextSubject"
		Me.TextSubject.Size = New System.Drawing.Size(464, 20)
		Me.TextSubject.TabIndex = 5
		Me.TextSubject.Text = "MMS Message"
		'
		'TextSender
		'
		Me.TextSender.Location = New System.Drawing.Point(304, 24)
		Me.TextSender.Name = "TextSender"
		Me.TextSender.Size = New System.Drawing.Size(224, 20)
		Me.TextSender.TabIndex = 3
		Me.TextSender.Text = ""
		'
		'TextRecipient
		'
		Me.TextRecipient.Location = New System.Drawing.Point(64, 24)
		Me.TextRecipient.Name = "TextRecipient"
		Me.TextRecipient.Size = New System.Drawing.Size(200, 20)
		Me.TextRecipient.TabIndex = 1
		Me.TextRecipient.Text = "+31600000000"
		'
		'Label13
		'
		Me.Label13.Location = New System.Drawing.Point(272, 24)
		Me.Label13.Name = "Label13"
		Me.Label13.Size = New System.Drawing.Size(40, 16)
		Me.Label13.TabIndex = 2
		Me.Label13.Text = "From:"
		'
		'Label12
		'
		Me.Label12.Location = New System.Drawing.Point(8, 136)
		Me.Label12.Name = "Label12"
		Me.Label12.Size = New System.Drawing.Size(48, 16)
		Me.Label12.TabIndex = 8
		Me.Label12.Text = "&Image:"
		'
		'Label11
		'
		Me.Label11.Location = New System.Drawing.Point(8, 72)
		Me.Label11.Name = "Label11"
		Me.Label11.Size = New System.Drawing.Size(48, 16)
		Me.Label11.TabIndex = 6
		Me.Label11.Text = "Bod&y:"
		'
		'Label10
		'
		Me.Label10.Location = New System.Drawing.Point(8, 48)
		Me.Label10.Name = "Label10"
		Me.Label10.Size = New System.Drawing.Size(48, 16)
		Me.Label10.TabIndex = 4
		Me.Label10.Text = "S&ubject:"
		'
		'Label9
		'
		Me.Label9.Location = New System.Drawing.Point(8, 24)
		Me.Label9.Name = "Label9"
		Me.Label9.Size = New System.Drawing.Size(40, 16)
		Me.Label9.TabIndex = 0
		Me.Label9.Text = "&To:"
		'
		'GroupBox4
		'
		Me.GroupBox4.Controls.Add(Me.ButtonView)
		Me.GroupBox4.Controls.Add(Me.TextLogfile)
		Me.GroupBox4.Controls.Add(Me.TextResponse)
		Me.GroupBox4.Controls.Add(Me.TextResult)
		Me.GroupBox4.Controls.Add(Me.Label16)
		Me.GroupBox4.Controls.Add(Me.Label15)
		Me.GroupBox4.Controls.Add(Me.Label14)
		Me.GroupBox4.Location = New System.Drawing.Point(8, 384)
		Me.GroupBox4.Name = "GroupBox4"
		Me.GroupBox4.Size = New System.Drawing.Size(536, 104)
		Me.GroupBox4.TabIndex = 3
		Me.GroupBox4.TabStop = False
		Me.GroupBox4.Text = "Result && Logging"
		'
		'ButtonView
		'
		Me.ButtonView.Location = New System.Drawing.Point(464, 72)
		Me.ButtonView.Name = "ButtonView"
		Me.ButtonView.Size = New System.Drawing.Size(64, 20)
		Me.ButtonView.TabIndex = 6
		Me.ButtonView.Text = "&View..."
		'
		'TextLogfile
		'
		Me.TextLogfile.Location = New System.Drawing.Point(64, 72)
		Me.TextLogfile.Name = "TextLogfile"
		Me.TextLogfile.Size = New System.Drawing.Size(392, 20)
		Me.TextLogfile.TabIndex = 5
		Me.TextLogfile.Text = ""
		'
		'TextResponse
		'
		Me.TextResponse.Location = New System.Drawing.Point(64, 48)
		Me.TextResponse.Name = "TextResponse"
		Me.TextResponse.ReadOnly = True
		Me.TextResponse.Size = New System.Drawing.Size(464, 20)
		Me.TextResponse.TabIndex = 3
		Me.TextResponse.Text = "N/A"
		'
		'TextResult
		'
		Me.TextResult.Location = New System.Drawing.Point(64, 24)
		Me.TextResult.Name = "TextResult"
		Me.TextResult.ReadOnly = True
		Me.TextResult.Size = New System.Drawing.Size(464, 20)
		Me.TextResult.TabIndex = 1
		Me.TextResult.Text = "N/A"
		'
		'Label16
		'
		Me.Label16.Location = New System.Drawing.Point(8, 72)
		Me.Label16.Name = "Label16"
		Me.Label16.TabIndex = 4
		Me.Label16.Text = "&Logfile:"
		'
		'Label15
		'
		Me.Label15.Location = New System.Drawing.Point(8, 48)
		Me.Label15.Name = "Label15"
		Me.Label15.Size = New System.Drawing.Size(64, 16)
		Me.Label15.TabIndex = 2
		Me.Label15.Text = "Response:"
		'
		'Label14
		'
		Me.Label14.Location = New System.Drawing.Point(8, 24)
		Me.Label14.Name = "Label14"
		Me.Label14.Size = New System.Drawing.Size(64, 16)
		Me.Label14.TabIndex = 0
		Me.Label14.Text = "Result:"
		'
		'SaveFileDialog1
		'
		Me.SaveFileDialog1.FileName = "doc1"
		'
		'Form1
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
		Me.ClientSize = New System.Drawing.Size(554, 496)
		Me.Controls.Add(Me.GroupBox4)
		Me.Controls.Add(Me.GroupBox3)
		Me.Controls.Add(Me.GroupBox2)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "Form1"
		Me.Text = "MMS MM4 Demo - Built with ActiveXperts MMS Toolkit"
		Me.GroupBox2.ResumeLayout(False)
		Me.GroupBox3.ResumeLayout(False)
		Me.GroupBox4.ResumeLayout(False)
		Me.ResumeLayout(False)

	End Sub

End Class

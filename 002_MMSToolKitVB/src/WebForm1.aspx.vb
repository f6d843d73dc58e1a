Imports System.io
Imports Microsoft.Win32

Public Class WebForm1
    Inherits System.Web.UI.Page

#Region " Web Form Designer Generated Code "

    '''This call is required by the ASP.NET Web Form Designer.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

    End Sub
    Protected WithEvents cbProviders As System.Web.UI.WebControls.DropDownList
    Protected WithEvents cbImage As System.Web.UI.WebControls.DropDownList
    Protected WithEvents btnSend As System.Web.UI.WebControls.Button
    Protected WithEvents cbDevices As System.Web.UI.WebControls.DropDownList
    Protected WithEvents txtMessage As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtPin As System.Web.UI.WebControls.TextBox
    Protected WithEvents txtResults As System.Web.UI.WebControls.TextBox
    Protected WithEvents cbCountries As System.Web.UI.WebControls.DropDownList
    Protected WithEvents Table1 As System.Web.UI.WebControls.Table
    Protected WithEvents Form2 As System.Web.UI.HtmlControls.HtmlForm
    Protected WithEvents Form1 As System.Web.UI.HtmlControls.HtmlForm

    Private Sub Page_Init(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Init
        'CODEGEN: This method call is required by the Web Form Designer
        'Do not modify it using the code editor.
        InitializeComponent()
    End Sub

#End Region

    Public objConnection As AMmsCtrl.MM1Connection
    Public objSlide As AMmsCtrl.MMSSlide
    Public objMessage As AMmsCtrl.MMSMessage

    ''' <summary>
    ''' This runs on every request, postbacks included, and before btnSend_Click. The toolkit
    ''' objects are therefore new on each request, and the country and provider lists are rebuilt
    ''' before the send handler reads them. The device list is built on the first request only.
    ''' </summary>
    Private Sub Page_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim intDeviceCount As Integer
        Dim i As Integer

        'Create objects
        objConnection = New AMmsCtrl.MM1Connection
        objSlide = New AMmsCtrl.MMSSlide
        objMessage = New AMmsCtrl.MMSMessage

        'List answering machines in cbDevices
        ' On a postback the list comes back from view state, with the posted device selected.
        If Not IsPostBack Then
            intDeviceCount = objConnection.GetDeviceCount
            cbDevices.Items.Clear()
            For i = 0 To intDeviceCount - 1

                cbDevices.Items.Insert(i, objConnection.GetDevice(i))

            Next
        End If

        ' ListCountries must run first because ListProviders reads cbCountries.SelectedItem, which
        ' ListCountries selects from the posted value.
        ListCountries()
        ListProviders()

    End Sub

    Function GetInstallDir()

        Dim objWShell As IWshRuntimeLibrary.WshShell
        Dim strInstallDir As Object
        objWShell = New IWshRuntimeLibrary.WshShell
        strInstallDir = objWShell.RegRead("HKEY_LOCAL_MACHINE\SOFTWARE\ActiveXperts\MMS Toolkit\InstallRoot")
        ' The Mm1 folder holds one subfolder per country, and each subfolder holds one .mm1 file
        ' per provider.
        strInstallDir = strInstallDir & "\Mmsc\Mm1"
        GetInstallDir = strInstallDir

    End Function

    'List all countries with provider configurations stored in the installation directory
    Private Sub ListCountries()

        Dim i As Integer
        Dim strCountry As String
        Dim strSelectedCountry As String
        Dim strInstallDir As String
        Dim arrCountryDirs As System.Array
        Dim intCountryCount As Integer

        strInstallDir = GetInstallDir()
        arrCountryDirs = Directory.GetDirectories(strInstallDir)
        intCountryCount = Directory.GetDirectories(strInstallDir).Length

        cbCountries.Items.Clear()
        Do While i < intCountryCount
            strCountry = arrCountryDirs(i)
            ' Strip the base path and the separator so only the folder name remains, e.g.
            ' "<root>\Mmsc\Mm1\X" becomes "X".
            strCountry = Replace(strCountry, strInstallDir, "")
            strCountry = Replace(strCountry, "\", "")
            strCountry = Replace(strCountry, "/", "")

            cbCountries.Items.Insert(i, strCountry)
            i = i + 1
        Loop

        strSelectedCountry = Request("cbCountries")
        If strSelectedCountry <> "" Then
            cbCountries.Items.FindByValue(strSelectedCountry).Selected = True
        End If

    End Sub

    'List all providers for a given country
    Private Sub ListProviders()
        Dim i As Integer
        Dim strProvider
        Dim strSelectedProvider As String
        Dim strInstallDir As String
        Dim arrConfigs As System.Array
        Dim intConfigCount As Integer
        Dim strTemp

        'Only list providers if a country has been selected


        If Request("cbCountries") <> "" Then

            strInstallDir = GetInstallDir() & "\" & Request("cbCountries")
            ' The country comes from the request, so the resolved folder must stay under the
            ' install folder. If it does not, the provider list is left as it is.
            If Not IsInsideFolder(GetInstallDir(), strInstallDir) Then
                Exit Sub
            End If
            arrConfigs = Directory.GetFiles(strInstallDir)
            intConfigCount = Directory.GetFiles(strInstallDir).Length

            cbProviders.Items.Clear()
            For i = 0 To intConfigCount - 1
                strProvider = arrConfigs(i)

                'Filter country code and .mm1
                strProvider = Replace(strProvider, GetInstallDir(), "")
                strProvider = Replace(strProvider, "/", "\")
                ' Removing "\country\" and ".mm1" leaves the bare provider name, which is also
                ' posted back as its value.
                strProvider = Replace(strProvider, "\" & cbCountries.SelectedItem.Value & "\", "")
                strProvider = Replace(strProvider, ".mm1", "")

                cbProviders.Items.Insert(i, strProvider)
            Next

            strSelectedProvider = Request("cbProviders")
            If strSelectedProvider <> "" Then
                ' FindByValue returns Nothing when the posted provider is not in this country's
                ' list, e.g. after the country was changed. Reading .Value then raises an error,
                ' and the selection is skipped.
                On Error Resume Next
                strTemp = cbProviders.Items.FindByValue(strSelectedProvider).Value
                If Err.Number = 0 Then
                    cbProviders.Items.FindByValue(strSelectedProvider).Selected = True
                End If
                On Error GoTo 0
            End If

        End If


    End Sub

    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click

        Dim strImage As String
        Dim strConfigFile As String

        'Put form data in message/slide
        objMessage.Clear()
        objMessage.Subject = Request("txtSubject")
        objMessage.From = Request("txtFrom")
        objMessage.AddTo(Request("txtTo"))


        'If no error has been initiated, add a slide to the message
        If objConnection.LastError = 0 Then

            ' A dropdown value of "3" gives "img3.gif", resolved relative to this page by MapPath.
            strImage = "img" & cbImage.SelectedItem.Value & ".gif"

            'NOTE: Replace IIS-specific root path with relative path
            strImage = Server.MapPath(strImage)

            'Put form data in message/slide
            objSlide.Clear()
            objSlide.Duration = 10
            objSlide.AddText(txtMessage.Text)

            'One media item
            objSlide.AddAttachment(strImage)
        End If

        'If no error has been initiated, add the slide to the message
        If objConnection.LastError = 0 Then
            objMessage.AddSlide(objSlide)
        End If

        'Enter PIN if required
        If objConnection.LastError = 0 Then
            ' The device is set first so the PIN is entered on the chosen device.
            objConnection.Device = cbDevices.SelectedItem.Value
            objConnection.EnterPIN(txtPin.Text)
        End If

        'If no error has been initiated, send message
        If objConnection.LastError = 0 Then


            'Config file: config.mm1 or config.xml
            strConfigFile = GetInstallDir() & "\" & Request("cbCountries") & "\" & Request("cbProviders") & ".mm1"
            ' If the posted country or provider resolves outside the install folder, nothing is
            ' sent and txtResults is not updated.
            If Not IsInsideFolder(GetInstallDir(), strConfigFile) Then
                Exit Sub
            End If
            objConnection.LoadConfig(strConfigFile)

            objConnection.Connect()

        End If

        'Send
        If objConnection.LastError = 0 Then
            objConnection.Send(objMessage)

            'Disconnect
            objConnection.Disconnect()

        End If

        'Print errordescription
        txtResults.Text = (objConnection.GetErrorDescription(objConnection.LastError))

    End Sub

    'Returns True if strPath resolves to a location below the folder strBase
    Private Function IsInsideFolder(ByVal strBase As String, ByVal strPath As String) As Boolean
        ' The trailing separator stops a sibling such as "Mm1x" from matching base "Mm1".
        ' GetFullPath resolves ".." first, so "Mm1\..\Mm1x" is rejected.
        Dim strFullBase As String = Path.GetFullPath(strBase).TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar
        Dim strFullPath As String = Path.GetFullPath(strPath)
        ' The comparison ignores case, as Windows paths do.
        Return strFullPath.ToLower().StartsWith(strFullBase.ToLower())
    End Function


End Class

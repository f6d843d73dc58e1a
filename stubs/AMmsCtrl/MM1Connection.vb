' Stand-in for the MMS toolkit's COM library (AMmsCtrl): MM1 goes through a device (a modem) to an
' operator's MMSC, and neither can be had here. This connection lists two stand-in devices, checks
' what it is handed, and writes each message that it "sends" to a new file in the outbox folder
' MMSOutbox under the temp directory.
Public Class MM1Connection
    Private Shared ReadOnly Devices() As String = {"MM1 Stand-in Modem", "MM1 Stand-in Phone"}
    Private mmsc As String
    Private connected As Boolean

    Public Property Device As String = ""
    Public Property LastError As Integer

    Public Function GetErrorDescription(ByVal code As Integer) As String
        Return Describe(code)
    End Function

    Public Function GetDeviceCount() As Integer
        Return Devices.Length
    End Function

    Public Function GetDevice(ByVal index As Integer) As String
        Return Devices(index)
    End Function

    Public Sub EnterPIN(ByVal pin As String)
        LastError = If(Array.IndexOf(Devices, Device) < 0, UnknownDevice, 0)
    End Sub

    ' Reads a provider's .mm1 file, whose MMSC line gives the operator's MMSC address.
    Public Sub LoadConfig(ByVal file As String)
        Dim settings = ReadSettings(file)
        mmsc = Nothing
        If settings IsNot Nothing AndAlso settings.ContainsKey("MMSC") Then mmsc = settings("MMSC")
        LastError = If(mmsc Is Nothing, BadConfig, 0)
    End Sub

    Public Sub Connect()
        If Array.IndexOf(Devices, Device) < 0 Then
            LastError = UnknownDevice
        ElseIf mmsc Is Nothing Then
            LastError = NoConfig
        Else
            connected = True
            LastError = 0
        End If
    End Sub

    Public Sub Send(ByRef message As Object)
        Dim msg As MMSMessage = message
        If Not connected Then
            LastError = NotConnected
            Return
        ElseIf msg.Recipients.Count = 0 Then
            LastError = NoRecipient
            Return
        End If

        Dim lines As New List(Of String) From {"Device: " & Device, "MMSC: " & mmsc}
        lines.AddRange(msg.Recipients.Select(Function(r) "To: " & r))
        lines.Add("From: " & msg.From)
        lines.Add("Subject: " & msg.Subject)
        For Each slide In msg.Slides
            lines.AddRange(slide.Texts.Select(Function(t) "Text: " & t))
            lines.AddRange(slide.Attachments.Select(Function(a) "Attachment: " & Path.GetFileName(a)))
        Next
        Dim outbox = Path.Combine(Path.GetTempPath(), "MMSOutbox")
        Directory.CreateDirectory(outbox)
        File.WriteAllLines(Path.Combine(outbox, Guid.NewGuid().ToString("N") & ".txt"), lines)
        LastError = 0
    End Sub

    Public Sub Disconnect()
        connected = False
    End Sub

    Public Sub Clear()
        Disconnect()
        Device = ""
        mmsc = Nothing
    End Sub
End Class

Public Class MM1ConnectionClass
    Inherits MM1Connection
End Class

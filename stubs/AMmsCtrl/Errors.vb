' Stand-in for the MMS toolkit's COM library (AMmsCtrl): the error codes that both connections
' report through LastError, and the settings files that they read.
Friend Module Errors
    Public Const NoRecipient As Integer = 1
    Public Const BadConfig As Integer = 2
    Public Const ConnectFailed As Integer = 3
    Public Const ProviderRefused As Integer = 4
    Public Const UnknownDevice As Integer = 5
    Public Const NoConfig As Integer = 6
    Public Const NotConnected As Integer = 7
    Public Const BadAddress As Integer = 8

    Public Function Describe(ByVal code As Integer) As String
        Select Case code
            Case 0 : Return "Success"
            Case NoRecipient : Return "The message has no recipient"
            Case BadConfig : Return "The configuration file is missing or is not a configuration file"
            Case ConnectFailed : Return "Cannot connect to the provider: host unknown or connection refused"
            Case ProviderRefused : Return "The provider refused the request"
            Case UnknownDevice : Return "The device is not installed"
            Case NoConfig : Return "No provider configuration is loaded"
            Case NotConnected : Return "Not connected"
            Case BadAddress : Return "The sender or a recipient is not a valid address"
            Case Else : Return "Unknown error"
        End Select
    End Function

    ' Reads Name=Value lines; Nothing when the file can't be read.
    Public Function ReadSettings(ByVal file As String) As Dictionary(Of String, String)
        If Not IO.File.Exists(file) Then Return Nothing
        Dim settings As New Dictionary(Of String, String)
        For Each line In IO.File.ReadAllLines(file)
            Dim pos = line.IndexOf("="c)
            If pos > 0 Then settings(line.Substring(0, pos)) = line.Substring(pos + 1)
        Next
        Return settings
    End Function
End Module

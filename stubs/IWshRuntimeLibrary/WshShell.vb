' Stand-in for Windows Script Host's WshShell (IWshRuntimeLibrary): RegRead reads the registry
' through Microsoft.Win32.Registry, which Mono keeps in files.
Public Class WshShell
    ' Takes "ROOT\Key\...\Value"; a missing value fails as a registry read does.
    Public Function RegRead(ByVal name As String) As Object
        Dim pos = name.LastIndexOf("\"c)
        Dim value = Microsoft.Win32.Registry.GetValue(name.Substring(0, pos), name.Substring(pos + 1), Nothing)
        If value Is Nothing Then Throw New IO.FileNotFoundException("Unable to open registry key for reading: " & name)
        Return value
    End Function
End Class

Public Class WshShellClass
    Inherits WshShell
End Class

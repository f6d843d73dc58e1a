' Stand-in for the MMS toolkit's COM library (AMmsCtrl): a message, its slides, and the constants
' object. Each *Class is the creatable form of its type, as a COM interop assembly offers it.
Public Class MMSMessage
    Public Property Subject As String = ""
    Public Property From As String = ""
    Friend ReadOnly Recipients As New List(Of String)
    Friend ReadOnly Slides As New List(Of MMSSlide)

    Public Sub Clear()
        Subject = ""
        From = ""
        Recipients.Clear()
        Slides.Clear()
    End Sub

    Public Sub AddTo(ByVal recipient As String)
        If recipient <> "" Then Recipients.Add(recipient)
    End Sub

    Public Sub AddSlide(ByRef slide As Object)
        Slides.Add(slide)
    End Sub
End Class

Public Class MMSMessageClass
    Inherits MMSMessage
End Class

Public Class MMSSlide
    Public Property Duration As Integer
    Friend ReadOnly Texts As New List(Of String)
    Friend ReadOnly Attachments As New List(Of String)

    Public Sub Clear()
        Duration = 0
        Texts.Clear()
        Attachments.Clear()
    End Sub

    Public Sub AddText(ByVal text As String)
        Texts.Add(text)
    End Sub

    ' A file that does not exist is not attached.
    Public Sub AddAttachment(ByVal file As String, Optional ByRef attachmentType As Object = Nothing)
        If IO.File.Exists(file) Then Attachments.Add(file)
    End Sub
End Class

Public Class MMSSlideClass
    Inherits MMSSlide
End Class

Public Class MMSConstants
End Class

Public Class MMSConstantsClass
    Inherits MMSConstants
End Class

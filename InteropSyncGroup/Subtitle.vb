''' <summary>
''' One imported subtitle, as SubHolder hands it to the host: the same text, cues, alignment and
''' row that SubtitleText, SubtitleTimeIn, SubtitleTimeOut, SubtitleAlignment and SubtitleRow
''' give for its index.
''' </summary>
Public Class Subtitle

    Public Property Text As String

    Public Property TimeIn As String

    Public Property TimeOut As String

    Public Property Alignment As Integer

    Public Property Row As Integer

End Class

''' <summary>
''' The subtitles of the last import, shared by every instance of the control. The imports fill
''' the arrays; index i is the same subtitle in each of them. SubtitleText, SubtitleTimeIn,
''' SubtitleTimeOut, SubtitleAlignment, SubtitleRow and SubHolder read them back.
''' </summary>
Friend NotInheritable Class files

    ''' <summary>Text, lines joined with CRLF, italics between "&lt;" and "&gt;".</summary>
    Public Shared m_SubtitleText() As String

    ''' <summary>In cue as hhmmssff.</summary>
    Public Shared m_SubtitleTimeIn() As String

    ''' <summary>Out cue as hhmmssff.</summary>
    Public Shared m_SubtitleTimeOut() As String

    ''' <summary>Justification: 0 left, 1 centre (what the SRT import stores), 2 right.</summary>
    Public Shared m_SubtitleAlignment() As Integer

    ''' <summary>Vertical position: the screen row the subtitle starts on.</summary>
    Public Shared m_SubtitleRow() As Integer

    ''' <summary>The subtitle at index, from the five arrays.</summary>
    Public Shared Function SubtitleAt(ByVal index As Integer) As Subtitle
        Return New Subtitle With {.Text = m_SubtitleText(index), .TimeIn = m_SubtitleTimeIn(index), .TimeOut = m_SubtitleTimeOut(index), .Alignment = m_SubtitleAlignment(index), .Row = m_SubtitleRow(index)}
    End Function

End Class

Imports System.IO
Imports System.Text

''' <summary>
''' Reads a Screen Subtitling .pac file into files, in the form the SRT import stores.
''' 
''' The file starts with a 20-byte header (01h and nineteen zero bytes). A block for each
''' subtitle follows: 00h, the subtitle number (a little-endian word), one more byte, the in and
''' the out cue (each two little-endian words, hh * 100 + mm and ss * 100 + ff), the length of the
''' content (a little-endian word) and the content. The content is the vertical position (the
''' row), three more bytes unless a line follows at once, and the lines, each FEh, its
''' justification (bits 0-1: 0 right, 1 left, 2 centre; bit 2: the line is italic), one more byte
''' and the text. A block that starts with FFh ends the file.
''' 
''' Text is one byte a character in the code page of the file's language, with "&lt;" and "&gt;"
''' around italics. 1Fh EFh BBh BFh starts UTF-8 text, which runs to the next "." (a dot inside it
''' is FFh); 1Fh "W16." starts UTF-16 text, which runs to the end of the line. 1Fh "C" and a digit,
''' and 1Fh "R." and a digit, are colour and position codes.
''' </summary>
Friend NotInheritable Class clsPACReader

    ''' <summary>The code page of each language of the PAC import menu, by its caption.</summary>
    Private Shared s_codePages As Dictionary(Of String, Integer)

    ''' <summary>From a line's justification bits (right, left, centre) to 0 left, 1 centre, 2 right.</summary>
    Private Shared ReadOnly s_alignments() As Integer = {2, 0, 1, 1}

    ''' <summary>
    ''' Makes the reader ready: the code page of each language a file can be read in.
    ''' </summary>
    Public Shared Sub OpenUniPAC()
        If s_codePages IsNot Nothing Then Return
        Dim codePages As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        codePages.Add("Arabic", 1256)
        codePages.Add("Chinese Simplified", 936)
        codePages.Add("Chinese Traditional", 950)
        codePages.Add("Cyrillic", 1251)
        codePages.Add("Greek", 1253)
        codePages.Add("Hebrew", 1255)
        codePages.Add("Japanese", 932)
        codePages.Add("Korean", 949)
        codePages.Add("Latin", 1252)
        codePages.Add("Thai", 874)
        s_codePages = codePages
    End Sub

    ''' <summary>
    ''' Reads the file in the language of charsetCaption (charsetCaption2 when the first is not a
    ''' language of the menu, Latin when neither is), fills files and returns the last index.
    ''' </summary>
    Public Shared Function ReadPACFile(ByVal fileName As String, ByVal charsetCaption As String, ByVal charsetCaption2 As String) As Integer
        OpenUniPAC()
        Dim codePage As Integer = CodePageOf(charsetCaption)
        If codePage = 0 Then codePage = CodePageOf(charsetCaption2)
        If codePage = 0 Then codePage = 1252
        Dim textEncoding As Encoding = Encoding.GetEncoding(codePage)

        Dim data() As Byte = File.ReadAllBytes(fileName)
        If data.Length < 20 OrElse data(0) <> 1 Then
            Throw New InvalidDataException(fileName & " is not a PAC file.")
        End If

        Dim subtitles As New List(Of Subtitle)
        Dim pos As Integer = 20
        Do While pos + 14 <= data.Length AndAlso data(pos) = 0
            Dim contentEnd As Integer = Math.Min(pos + 14 + Word(data, pos + 12), data.Length)
            Dim item As Subtitle = ReadContent(data, pos + 14, contentEnd, textEncoding)
            item.TimeIn = Cue(data, pos + 4)
            item.TimeOut = Cue(data, pos + 8)
            subtitles.Add(item)
            pos = contentEnd
        Loop

        Dim last As Integer = subtitles.Count - 1
        files.m_Subtitle = subtitles.ToArray()
        ReDim files.m_SubtitleText(last)
        ReDim files.m_SubtitleTimeIn(last)
        ReDim files.m_SubtitleTimeOut(last)
        ReDim files.m_SubtitleAlignment(last)
        ReDim files.m_SubtitleRow(last)
        For i As Integer = 0 To last
            files.m_SubtitleText(i) = subtitles(i).Text
            files.m_SubtitleTimeIn(i) = subtitles(i).TimeIn
            files.m_SubtitleTimeOut(i) = subtitles(i).TimeOut
            files.m_SubtitleAlignment(i) = subtitles(i).Alignment
            files.m_SubtitleRow(i) = subtitles(i).Row
        Next
        Return last
    End Function

    Private Shared Function CodePageOf(ByVal caption As String) As Integer
        Dim codePage As Integer
        If caption IsNot Nothing Then s_codePages.TryGetValue(caption, codePage)
        Return codePage
    End Function

    Private Shared Function Word(ByVal data() As Byte, ByVal index As Integer) As Integer
        Return data(index) + data(index + 1) * 256
    End Function

    ''' <summary>A cue as hhmmssff, as UnformatCues leaves the SRT import's.</summary>
    Private Shared Function Cue(ByVal data() As Byte, ByVal index As Integer) As String
        Dim hhmm As Integer = Word(data, index)
        Dim ssff As Integer = Word(data, index + 2)
        Return Format(hhmm \ 100, "00") & Format(hhmm Mod 100, "00") & Format(ssff \ 100, "00") & Format(ssff Mod 100, "00")
    End Function

    Private Shared Function StartsWith(ByVal data() As Byte, ByVal index As Integer, ByVal limit As Integer, ByVal marker As String) As Boolean
        If index + marker.Length > limit Then Return False
        For i As Integer = 0 To marker.Length - 1
            If data(index + i) <> AscW(marker(i)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>One subtitle's row, justification and text: its lines joined with CRLF.</summary>
    Private Shared Function ReadContent(ByVal data() As Byte, ByVal pos As Integer, ByVal limit As Integer, ByVal textEncoding As Encoding) As Subtitle
        Dim result As New Subtitle With {.Alignment = 1}
        Dim lines As New List(Of String)
        Dim line As New StringBuilder
        Dim bytes As New List(Of Byte)
        Dim italic As Boolean = False
        ' Ends the line read so far; a line marked italic is put between "<" and ">".
        Dim endLine = Sub()
                          line.Append(textEncoding.GetString(bytes.ToArray()))
                          bytes.Clear()
                          If lines.Count > 0 OrElse line.Length > 0 Then
                              lines.Add(If(italic AndAlso Not line.ToString().StartsWith("<"), "<" & line.ToString() & ">", line.ToString()))
                          End If
                          line.Clear()
                      End Sub
        If pos < limit Then
            result.Row = data(pos)
            pos += 1
            If pos < limit AndAlso data(pos) <> &HFE Then pos += 3
        End If
        Do While pos < limit
            Dim b As Byte = data(pos)
            If b = &H1F Then
                line.Append(textEncoding.GetString(bytes.ToArray()))
                bytes.Clear()
            End If
            If b = &HFE Then
                endLine()
                If pos + 1 < limit Then
                    If lines.Count = 0 Then result.Alignment = s_alignments(data(pos + 1) And 3)
                    italic = (data(pos + 1) And 4) <> 0
                End If
                pos += 3
            ElseIf b = &H1F AndAlso StartsWith(data, pos + 1, limit, ChrW(&HEF) & ChrW(&HBB) & ChrW(&HBF)) Then
                pos += 4
                Do While pos < limit AndAlso data(pos) <> &H2E
                    bytes.Add(If(data(pos) = &HFF, CByte(&H2E), data(pos)))
                    pos += 1
                Loop
                line.Append(Encoding.UTF8.GetString(bytes.ToArray()))
                bytes.Clear()
                pos += 1
            ElseIf b = &H1F AndAlso StartsWith(data, pos + 1, limit, "W16.") Then
                pos += 5
                Do While pos + 1 < limit AndAlso data(pos) <> &HFE
                    line.Append(ChrW(Word(data, pos)))
                    pos += 2
                Loop
            ElseIf b = &H1F AndAlso StartsWith(data, pos + 1, limit, "C") Then
                pos += 3
            ElseIf b = &H1F AndAlso StartsWith(data, pos + 1, limit, "R.") Then
                pos += 4
            Else
                bytes.Add(b)
                pos += 1
            End If
        Loop
        endLine()
        result.Text = String.Join(vbCrLf, lines)
        Return result
    End Function

End Class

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
''' Text has "&lt;" and "&gt;" around italics. A file in Latin, Cyrillic, Greek, Hebrew or Arabic
''' (the language chosen from the menu) is in PAC's own character page of that language, one byte a
''' character, where a byte from E0h on is a diacritic that goes on the letter after it (E2h 65h is
''' é); a Thai, Chinese, Japanese or Korean file is in that language's Windows code page. 1Fh EFh BBh
''' BFh starts UTF-8 text, which runs to the next "." (a dot inside it is FFh); 1Fh "W16." starts
''' UTF-16 text, which runs to the end of the line. 1Fh "C" and a digit, and 1Fh "R." and a digit,
''' are colour and position codes.
''' </summary>
Friend NotInheritable Class clsPACReader

    ''' <summary>The Windows code page of the languages of the PAC import menu that use one, by caption.</summary>
    Private Shared s_codePages As Dictionary(Of String, Integer)

    ''' <summary>PAC's own character page of each other language: the character of each byte.</summary>
    Private Shared s_pages As Dictionary(Of String, String())

    ''' <summary>
    ''' PAC's own pages, as public descriptions of the format give them. A byte from 20h to 7Eh is
    ''' its ASCII character unless a run puts another there: a run is its first byte, then the
    ''' characters of that byte and the bytes after it, one a byte (a string each where one byte is
    ''' two characters). A byte no run gives is no character; FEh, the start of a line, never is
    ''' one. The diacritics from E0h on are combining marks.
    ''' </summary>
    Private Shared ReadOnly s_pageRuns As New Dictionary(Of String, Object())(StringComparer.OrdinalIgnoreCase) From {
        {"Latin", New Object() {&H13, "–—", &H18, "‘’", &H1C, "“”", &H23, "£", &H5B, "¤ÆØ÷–", &H7B, "ıæø§",
                                &H80, "#ß²³", &H85, "ŧŦþÞð«»ĐŋŊ", &H95, "Ħħ", &H9A, "Œ¢Ł¥€", &HA6, "ªº¿°¾½¼¡đ",
                                &HB1, "±", &HB3, "³", &HB5, "µ", &HBA, "œ»ł", &HBF, "ǧ[]", &HD2, "®", &HD4, "©",
                                &HE0, Marks(&H303, &H30A, &H301, &H300, &H302, &H308, &H327, &H30C, &H307, &H304, &H306, &H328, &H30B)}},
        {"Cyrillic", New Object() {&H22, "Э/?:.э", &H2A, ";", &H2C, "б", &H2E, "ю", &H3A, "Жж",
                                   &H41, "ФИСВУАПРШОЛДЬТЩЗ", &H52, "КЫЕГМЦЧНЯх", &H5D, "ъ,-",
                                   &H61, "фисвуапршолдьтщз", &H72, "кыегмцчняХ", &H7D, "Ъ",
                                   &H80, "БЮЂ", &H84, "ЄЅІ", &H88, "ЈЉЊЋҐґ", &H8F, "Џ№", &H92, "ђ", &H94, "єѕі",
                                   &H98, "јљњћ", &H9D, "§", &H9F, "џ", &HA2, "%", &HA4, "&",
                                   &HAC, "CDEFGH'""IJKLMNPQRSTUV*WXYZbcdefghijk—lmnopqrstuvwэюz",
                                   &HE0, Marks(&H306), &HE2, Marks(&H301, &H300), &HE5, Marks(&H308)}},
        {"Greek", New Object() {&H23, "£", &H41, "ΑΒΓΔΕΖΗΘΙΚΛΜΝΞΟΠΡ", &H53, "ΣΤΥΦΧΨΩ", &H5F, "-",
                                &H61, "αβγδεζηθικλμνξοπρςστυφχψω", &H7E, "§", &H80, "#ß²³«»±þÞð",
                                &H8C, "ABCDEFGHIJKLMNOPQRSTUVWXYZ", &HA9, "°", &HAB, "½abcdefghijklmnopqrstuvwxyz",
                                &HE2, Marks(&H301, &H300), &HE5, Marks(&H308)}},
        {"Hebrew", New Object() {&HA0, "אבגדהוזחטיךכלםמןנסעףפץצקרשתװױײ"}},
        {"Arabic", New Object() {&H25, "٪", &H2C, "،", &H3B, "؛", &H3F, "؟",
                                 &H80, "ـابتثجحخدذرزسشصضظطعغفقكلمنهوىة", &H9E, New String() {"لا", "ي", "ء"}, &HAD, "ڪﺭ", &HB0, "ﺩﯼ", &HB3, "۔",
                                 &HE0, Marks(&H654, &H655, &H653, &H651, &H64F, &H64E, &H650, &H64B, &H64D, &H652, &H64C)}}}

    ''' <summary>From a line's justification bits (right, left, centre) to 0 left, 1 centre, 2 right.</summary>
    Private Shared ReadOnly s_alignments() As Integer = {2, 0, 1, 1}

    ''' <summary>
    ''' Makes the reader ready: the page or code page of each language a file can be read in.
    ''' </summary>
    Public Shared Sub OpenUniPAC()
        If s_codePages IsNot Nothing Then Return
        Dim codePages As New Dictionary(Of String, Integer)(StringComparer.OrdinalIgnoreCase)
        codePages.Add("Chinese Simplified", 936)
        codePages.Add("Chinese Traditional", 950)
        codePages.Add("Japanese", 932)
        codePages.Add("Korean", 949)
        codePages.Add("Thai", 874)
        s_pages = s_pageRuns.ToDictionary(Function(language) language.Key, Function(language) PageOf(language.Value), StringComparer.OrdinalIgnoreCase)
        s_codePages = codePages
    End Sub

    ''' <summary>Combining marks, the diacritics of a page.</summary>
    Private Shared Function Marks(ByVal ParamArray codePoints() As Integer) As String
        Return String.Concat(codePoints.Select(Function(c) ChrW(c)))
    End Function

    ''' <summary>A page's character of each byte, from its runs.</summary>
    Private Shared Function PageOf(ByVal runs() As Object) As String()
        Dim page(255) As String
        For b As Integer = &H20 To &H7E
            page(b) = ChrW(b)
        Next
        For i As Integer = 0 To runs.Length - 1 Step 2
            Dim b As Integer = runs(i)
            For Each c As Object In runs(i + 1)
                page(b) = c.ToString()
                b += 1
            Next
        Next
        Return page
    End Function

    ''' <summary>
    ''' Text in one of PAC's own pages: a diacritic (a byte from E0h on) goes on the letter after
    ''' it, and a byte the page gives no character is left out.
    ''' </summary>
    Private Shared Function PageText(ByVal bytes() As Byte, ByVal page() As String) As String
        Dim text As New StringBuilder
        Dim marks As String = ""
        For Each b As Byte In bytes
            If b >= &HE0 AndAlso page(b) IsNot Nothing Then
                marks &= page(b)
            Else
                text.Append(page(b)).Append(marks)
                marks = ""
            End If
        Next
        Return text.Append(marks).ToString().Normalize(NormalizationForm.FormC)
    End Function

    ''' <summary>
    ''' Reads the file in the language of charsetCaption (charsetCaption2 when the first is not a
    ''' language of the menu, Latin when neither is), fills files and returns the last index. A file
    ''' that is not a PAC file is told in a message box and gives -1, and files keeps what it held.
    ''' </summary>
    Public Shared Function ReadPACFile(ByVal fileName As String, ByVal charsetCaption As String, ByVal charsetCaption2 As String) As Integer
        OpenUniPAC()
        Dim decode As Func(Of Byte(), String) = DecoderOf(charsetCaption)
        If decode Is Nothing Then decode = DecoderOf(charsetCaption2)
        If decode Is Nothing Then decode = DecoderOf("Latin")

        Dim data() As Byte = File.ReadAllBytes(fileName)
        If data.Length < 20 OrElse data(0) <> 1 Then
            MsgBox(fileName & " is not a PAC file.")
            Return -1
        End If

        Dim subtitles As New List(Of Subtitle)
        Dim pos As Integer = 20
        Do While pos + 14 <= data.Length AndAlso data(pos) = 0
            Dim contentEnd As Integer = Math.Min(pos + 14 + Word(data, pos + 12), data.Length)
            Dim item As Subtitle = ReadContent(data, pos + 14, contentEnd, decode)
            item.TimeIn = Cue(data, pos + 4)
            item.TimeOut = Cue(data, pos + 8)
            subtitles.Add(item)
            pos = contentEnd
        Loop

        Dim last As Integer = subtitles.Count - 1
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

    ''' <summary>Reads a line's bytes in the page or the code page of a language, Nothing for no language.</summary>
    Private Shared Function DecoderOf(ByVal caption As String) As Func(Of Byte(), String)
        Dim page() As String = Nothing
        Dim codePage As Integer
        If caption Is Nothing Then Return Nothing
        If s_pages.TryGetValue(caption, page) Then Return Function(bytes) PageText(bytes, page)
        If s_codePages.TryGetValue(caption, codePage) Then Return AddressOf Encoding.GetEncoding(codePage).GetString
        Return Nothing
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
    Private Shared Function ReadContent(ByVal data() As Byte, ByVal pos As Integer, ByVal limit As Integer, ByVal decode As Func(Of Byte(), String)) As Subtitle
        Dim result As New Subtitle With {.Alignment = 1}
        Dim lines As New List(Of String)
        Dim line As New StringBuilder
        Dim bytes As New List(Of Byte)
        Dim italic As Boolean = False
        ' Ends the line read so far; a line marked italic is put between "<" and ">".
        Dim endLine = Sub()
                          line.Append(decode(bytes.ToArray()))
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
                line.Append(decode(bytes.ToArray()))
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

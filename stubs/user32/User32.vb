Imports System.Runtime.InteropServices
Imports System.Text

''' <summary>
''' Stand-in for user32.dll, its managed half: libuser32.so (user32.c) hands each call here. It
''' answers the edit-control line messages from the text box behind the window handle, and the
''' keyboard calls for a plain US layout with no dead keys, in the live Windows Forms key state.
''' </summary>
Public NotInheritable Class User32

    Private Const EM_GETLINECOUNT As Integer = &HBA
    Private Const EM_LINEINDEX As Integer = &HBB
    Private Const EM_LINELENGTH As Integer = &HC1
    Private Const EM_GETLINE As Integer = &HC4

    Private Const MAPVK_VK_TO_VSC As UInteger = 0
    Private Const MAPVK_VK_TO_CHAR As UInteger = 2

    ''' <summary>The input locale id of US English: language 0409, keyboard 0409.</summary>
    Private Const US_LAYOUT As Integer = &H4090409

    Private Const VK_SHIFT As Integer = &H10
    Private Const VK_CONTROL As Integer = &H11
    Private Const VK_MENU As Integer = &H12
    Private Const VK_CAPITAL As Integer = &H14

#Region "Edit-control messages"

    ''' <summary>
    ''' SendMessage and SendMessageW. wide tells whether a string buffer in lParam holds UTF-16
    ''' characters or one byte a character.
    ''' </summary>
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr, ByVal wide As Boolean) As IntPtr
        Dim box As TextBoxBase = TryCast(Control.FromHandle(hWnd), TextBoxBase)
        If box Is Nothing Then Return IntPtr.Zero
        Select Case msg
            Case EM_GETLINECOUNT
                ' At least 1, and wrapped lines count, as the box shows them.
                Return New IntPtr(LineOf(box, box.TextLength) + 1)
            Case EM_LINEINDEX
                ' The first character of the line, -1 past the last line; -1 asks for the caret's.
                Dim line As Integer = wParam.ToInt32()
                If line = -1 Then line = LineOf(box, box.SelectionStart)
                Return New IntPtr(box.GetFirstCharIndexFromLine(line))
            Case EM_LINELENGTH
                ' The length of the line holding that character, without its line break. -1 asks
                ' for the unselected characters on the lines the selection touches.
                Dim index As Integer = wParam.ToInt32()
                If index <> -1 Then Return New IntPtr(LineText(box, LineOf(box, index)).Length)
                Dim selEnd As Integer = box.SelectionStart + box.SelectionLength
                Dim lastLine As Integer = LineOf(box, selEnd)
                Return New IntPtr(box.SelectionStart - box.GetFirstCharIndexFromLine(LineOf(box, box.SelectionStart)) + _
                                  box.GetFirstCharIndexFromLine(lastLine) + LineText(box, lastLine).Length - selEnd)
            Case EM_GETLINE
                ' The buffer's first character holds its size. The line is copied up to that size
                ' with no terminator, and the result is the number of characters copied.
                Dim text As String = LineText(box, wParam.ToInt32())
                Dim count As Integer
                If wide Then
                    count = Math.Min(CInt(CUShort(Marshal.ReadInt16(lParam))), text.Length)
                    Marshal.Copy(text.ToCharArray(), 0, lParam, count)
                Else
                    ' Mono hands a VB string over as UTF-8, in a buffer just as long: whole
                    ' characters are copied while they fit, and a character partly overwritten
                    ' is padded out with spaces, so that the buffer still reads back.
                    Dim room As Integer = 0
                    While Marshal.ReadByte(lParam, room) <> 0
                        room += 1
                    End While
                    If room = 0 Then Return IntPtr.Zero
                    Dim buffer(room - 1) As Byte
                    Marshal.Copy(lParam, buffer, 0, room)
                    Dim size As Integer = AscW(Encoding.UTF8.GetString(buffer)(0))
                    Dim used As Integer = 0
                    While count < Math.Min(size, text.Length) AndAlso used + Encoding.UTF8.GetByteCount(text(count)) <= room
                        used += Encoding.UTF8.GetBytes(text, count, 1, buffer, used)
                        count += 1
                    End While
                    While used < room AndAlso (buffer(used) And &HC0) = &H80
                        buffer(used) = 32
                        used += 1
                    End While
                    Marshal.Copy(buffer, 0, lParam, room)
                End If
                Return New IntPtr(count)
        End Select
        Return IntPtr.Zero
    End Function

    ''' <summary>The line, as the box shows it, that holds the character at index.</summary>
    Private Shared Function LineOf(ByVal box As TextBoxBase, ByVal index As Integer) As Integer
        Dim line As Integer = 0
        Do
            Dim nextStart As Integer = box.GetFirstCharIndexFromLine(line + 1)
            If nextStart = -1 OrElse nextStart > index Then Return line
            line += 1
        Loop
    End Function

    ''' <summary>The text of a line without its line break; empty past the last line.</summary>
    Private Shared Function LineText(ByVal box As TextBoxBase, ByVal line As Integer) As String
        Dim start As Integer = box.GetFirstCharIndexFromLine(line)
        If start = -1 Then Return ""
        Dim finish As Integer = box.GetFirstCharIndexFromLine(line + 1)
        If finish = -1 Then finish = box.TextLength
        Return box.Text.Substring(start, finish - start).TrimEnd(ControlChars.Cr, ControlChars.Lf)
    End Function

#End Region

#Region "Keyboard"

    ''' <summary>A key of the layout: its scan code, its character, and its character with Shift.</summary>
    Private Structure LayoutKey
        Public Scan As Integer
        Public Plain As Char
        Public Shifted As Char
    End Structure

    ''' <summary>The keys of a plain US layout that give characters, by virtual key.</summary>
    Private Shared ReadOnly s_layout As Dictionary(Of Integer, LayoutKey) = BuildLayout()

    Private Shared Function BuildLayout() As Dictionary(Of Integer, LayoutKey)
        Dim layout As New Dictionary(Of Integer, LayoutKey)
        ' Keys given as their virtual keys, first scan code (the scan codes of a row follow one
        ' another unless listed), characters, and characters with Shift.
        Dim add = Sub(vks As Integer(), scans As Integer(), plain As String, shifted As String)
                      For i As Integer = 0 To vks.Length - 1
                          Dim scan As Integer = If(scans.Length = 1, scans(0) + i, scans(i))
                          layout(vks(i)) = New LayoutKey With {.Scan = scan, .Plain = plain(i), .Shifted = shifted(i)}
                      Next
                  End Sub
        ' Letters and digits are their own virtual keys.
        Dim row = Function(chars As String) chars.Select(Function(c) AscW(c)).ToArray()
        add(row("1234567890"), {&H2}, "1234567890", "!@#$%^&*()")
        add(row("QWERTYUIOP"), {&H10}, "qwertyuiop", "QWERTYUIOP")
        add(row("ASDFGHJKL"), {&H1E}, "asdfghjkl", "ASDFGHJKL")
        add(row("ZXCVBNM"), {&H2C}, "zxcvbnm", "ZXCVBNM")
        add({&HBD, &HBB, &HDB, &HDD, &HBA, &HDE, &HC0, &HDC, &HBC, &HBE, &HBF, &HE2},
            {&HC, &HD, &H1A, &H1B, &H27, &H28, &H29, &H2B, &H33, &H34, &H35, &H56},
            "-=[];'`\,./\", "_+{}:""~|<>?|")
        add({Keys.Back, Keys.Tab, Keys.Enter, Keys.Escape, Keys.Space}, {&HE, &HF, &H1C, &H1, &H39},
            vbBack & vbTab & vbCr & ChrW(27) & " ", vbBack & vbTab & vbCr & ChrW(27) & " ")
        ' The number pad, with Num Lock on.
        add({Keys.NumPad0, Keys.NumPad1, Keys.NumPad2, Keys.NumPad3, Keys.NumPad4, Keys.NumPad5, Keys.NumPad6, Keys.NumPad7, Keys.NumPad8, Keys.NumPad9,
             Keys.Multiply, Keys.Add, Keys.Subtract, Keys.Decimal, Keys.Divide},
            {&H52, &H4F, &H50, &H51, &H4B, &H4C, &H4D, &H47, &H48, &H49, &H37, &H4E, &H4A, &H53, &H35},
            "0123456789*+-./", "0123456789*+-./")
        Return layout
    End Function

    ''' <summary>
    ''' MAPVK_VK_TO_VSC gives the key's scan code, MAPVK_VK_TO_CHAR its character without Shift
    ''' (letters in upper case). This layout has no dead keys, so the top bit is never set. 0 for
    ''' a key without one.
    ''' </summary>
    Public Shared Function MapVirtualKey(ByVal code As UInteger, ByVal mapType As UInteger) As UInteger
        Dim key As LayoutKey
        If Not s_layout.TryGetValue(CInt(code), key) Then Return 0
        Select Case mapType
            Case MAPVK_VK_TO_VSC
                Return CUInt(key.Scan)
            Case MAPVK_VK_TO_CHAR
                Return CUInt(AscW(If(Char.IsLetter(key.Plain), key.Shifted, key.Plain)))
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' Fills the 256 key bytes: the top bit for Shift, Control and Alt held down, read from the
    ''' live Windows Forms state, and the low bit for Caps Lock on.
    ''' </summary>
    Public Shared Function GetKeyboardState(ByVal state As IntPtr) As Boolean
        Marshal.Copy(New Byte(255) {}, 0, state, 256)
        Dim modifiers As Keys = Control.ModifierKeys
        If (modifiers And Keys.Shift) = Keys.Shift Then Marshal.WriteByte(state, VK_SHIFT, &H80)
        If (modifiers And Keys.Control) = Keys.Control Then Marshal.WriteByte(state, VK_CONTROL, &H80)
        If (modifiers And Keys.Alt) = Keys.Alt Then Marshal.WriteByte(state, VK_MENU, &H80)
        If CapsLockOn() Then Marshal.WriteByte(state, VK_CAPITAL, 1)
        Return True
    End Function

    <DllImport("libX11.so.6")>
    Private Shared Function XOpenDisplay(ByVal name As IntPtr) As IntPtr
    End Function

    <DllImport("libX11.so.6")>
    Private Shared Function XDefaultRootWindow(ByVal display As IntPtr) As IntPtr
    End Function

    <DllImport("libX11.so.6")>
    Private Shared Function XQueryPointer(ByVal display As IntPtr, ByVal window As IntPtr, ByRef root As IntPtr, ByRef child As IntPtr, ByRef rootX As Integer, ByRef rootY As Integer, ByRef x As Integer, ByRef y As Integer, ByRef mask As UInteger) As Integer
    End Function

    Private Shared s_display As IntPtr

    ''' <summary>
    ''' Mono's Control.IsKeyLocked always answers False under X, so Caps Lock is read from the
    ''' X server that Mono's Windows Forms takes its keys from: the Lock bit of its modifiers.
    ''' </summary>
    Private Shared Function CapsLockOn() As Boolean
        Const LockMask As UInteger = 2
        If s_display = IntPtr.Zero Then s_display = XOpenDisplay(IntPtr.Zero)
        If s_display = IntPtr.Zero Then Return False
        Dim root, child As IntPtr
        Dim rootX, rootY, x, y As Integer
        Dim mask As UInteger
        XQueryPointer(s_display, XDefaultRootWindow(s_display), root, child, rootX, rootY, x, y, mask)
        Return (mask And LockMask) = LockMask
    End Function

    Public Shared Function GetKeyboardLayout(ByVal thread As UInteger) As IntPtr
        Return New IntPtr(US_LAYOUT)
    End Function

    ''' <summary>
    ''' ToUnicode and ToUnicodeEx: writes the character the key gives in the key state into
    ''' buffer, with a terminator when there is room, and returns how many characters it wrote.
    ''' Caps Lock turns letters only. With Control, letters and [ \ ] give control characters,
    ''' Enter and Backspace their control forms, other keys nothing; with Control and Alt
    ''' together this layout gives nothing.
    ''' </summary>
    Public Shared Function ToUnicode(ByVal vk As UInteger, ByVal scan As UInteger, ByVal state As IntPtr, ByVal buffer As IntPtr, ByVal size As Integer) As Integer
        Dim key As LayoutKey
        If size < 1 OrElse Not s_layout.TryGetValue(CInt(vk), key) Then Return 0
        Dim down = Function(virtualKey As Integer) (Marshal.ReadByte(state, virtualKey) And &H80) <> 0
        Dim shifted As Boolean = down(VK_SHIFT)
        If Char.IsLetter(key.Plain) AndAlso (Marshal.ReadByte(state, VK_CAPITAL) And 1) = 1 Then shifted = Not shifted
        Dim ch As Char = If(shifted, key.Shifted, key.Plain)
        If down(VK_CONTROL) Then
            If down(VK_MENU) Then Return 0
            Select Case key.Plain
                Case "a"c To "z"c, "["c, "\"c, "]"c
                    ch = ChrW(AscW(key.Plain) And &H1F)
                Case ControlChars.Cr
                    ch = ControlChars.Lf
                Case ControlChars.Back
                    ch = ChrW(&H7F)
                Case " "c, ChrW(27)
                Case Else
                    Return 0
            End Select
        End If
        Marshal.WriteInt16(buffer, AscW(ch))
        If size > 1 Then Marshal.WriteInt16(buffer, 2, 0)
        Return 1
    End Function

#End Region

End Class

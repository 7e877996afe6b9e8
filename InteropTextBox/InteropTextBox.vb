' Wraps an inner text box, TextBox1, in a user control that COM clients can host, and presents it
' in a classic style: key and mouse events carry Int16 codes and a Shift mask, colors are OLE
' integers, and the selection is read and written through SelStart, SelLength and SelText.
' Keystrokes pass through TextBox1_KeyDown, which handles shortcuts, the Enter limit and a dash
' template, and can translate a key itself with KeyCodeToUnicode and insert the result. Line
' queries send edit-control messages straight to TextBox1's window handle. State shared between
' calls includes m_autoCompleteActive, which makes KeyDown return at once; deadKeyPending, which
' carries over from one KeyDown to the next; and m_MaxLines, which caps the Enter key.
Imports System.ComponentModel
Imports System.Globalization
Imports System.Runtime.InteropServices
Imports System.Text

<ComClass(InteropTextBox.ClassId, InteropTextBox.InterfaceId, InteropTextBox.EventsId)> _
Public Class InteropTextBox

    Public Const ClassId As String = "2055c75c-96ca-4e76-971b-493be4f07553"
    Public Const InterfaceId As String = "6c932da9-2f53-4693-b618-420db3cb3f8a"
    Public Const EventsId As String = "8fcbbd6b-bc51-4645-9122-ad42341552fe"

    ''' <summary>
    ''' Shadows the inherited Click so COM clients get a parameterless event, raised from
    ''' InteropUserControl_Click.
    ''' </summary>
    Public Shadows Event Click()
    Public Event DblClick()
    ''' <summary>
    ''' Only stored and returned by the Charset property; nothing else in the class reads it.
    ''' </summary>
    Private m_Charset As Integer
    ''' <summary>
    ''' Placed before and after the selection by Bold; if left unset, the &amp; operator treats
    ''' Nothing as an empty string.
    ''' </summary>
    Private m_boldCharLeft As String
    Private m_boldCharRight As String

    ''' <summary>
    ''' When True, KeyDown translates plain keys itself through KeyCodeToUnicode and inserts the
    ''' result.
    ''' </summary>
    Private m_enableKeycodeToUnicode As Boolean = True
    ''' <summary>
    ''' When True, pressing the minus key in an empty box inserts a two-line dash template.
    ''' </summary>
    Private m_enableDualSpeakerMode As Boolean = True
    Private m_enableDrag As Boolean = False
    Private m_isIME As Boolean = False
    ''' <summary>
    ''' Filled by SetAutoCompleteSource; no other member of this class reads it.
    ''' </summary>
    Private m_autoCompleteSource As System.Windows.Forms.AutoCompleteStringCollection
    ''' <summary>
    ''' While True, TextBox1_KeyDown returns at once, so the suggestion list gets keys without the
    ''' custom handling.
    ''' </summary>
    Private m_autoCompleteActive As Boolean = False
    ''' <summary>
    ''' Enter is blocked once GetLineCount reaches this value; with the default 11, an eleventh line
    ''' can't be followed by a twelfth.
    ''' </summary>
    Private m_MaxLines As Integer = 11


    ''' <summary>
    ''' This overload passes lParam as a by-reference VB string, while the overload below passes a
    ''' raw IntPtr, which is used for EM_LINEINDEX, EM_LINELENGTH and EM_GETLINECOUNT.
    ''' </summary>
    Private Declare Auto Function SendMessage Lib "user32.dll" Alias "SendMessageW" ( _
    ByVal hwnd As IntPtr, _
    ByVal wMsg As Integer, _
    ByVal wParam As IntPtr, _
    <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lParam As String) As IntPtr

    Private Declare Auto Function SendMessage Lib "user32.dll" Alias "SendMessageW" ( _
    ByVal hwnd As IntPtr, _
    ByVal wMsg As Integer, _
    ByVal wParam As IntPtr, _
    ByVal lParam As IntPtr) As IntPtr

    ''' <summary>
    ''' Used by GetLine for EM_GETLINE; the string it sends is the buffer whose first character
    ''' holds its own length.
    ''' </summary>
    <DllImport("user32.dll")> _
    Private Shared Function SendMessageW(ByVal hWnd As IntPtr, _
           ByVal Msg As UInteger, ByVal wParam As IntPtr, _
           <MarshalAs(UnmanagedType.LPWStr)> _
           ByVal lParam As String) As IntPtr
    End Function

    ''' <summary>
    ''' Used by KeyCodeToUnicode with the current thread's layout; it returns a character count, or
    ''' -1 for a dead key.
    ''' </summary>
    <DllImport("user32.dll")> _
    Private Shared Function ToUnicodeEx(
    ByVal wVirtKey As UInteger, _
    ByVal wScanCode As UInteger, _
    ByVal lpKeyState As Byte(), _
    <Out(), MarshalAs(UnmanagedType.LPWStr)> ByVal pwszBuff As StringBuilder, _
    ByVal cchBuff As Integer, _
    ByVal wFlags As UInteger, _
    ByVal dwhkl As IntPtr
    ) As Integer
    End Function

    ''' <summary>
    ''' For EM_GETLINE, wParam is the line number and the first word of the buffer must hold its
    ''' capacity; it returns the number of characters copied.
    ''' </summary>
    Private Const EM_GETLINE As Integer = &HC4
    ''' <summary>
    ''' EM_GETLINECOUNT returns 1 even when the control is empty, so callers always get at least one
    ''' line.
    ''' </summary>
    Private Const EM_GETLINECOUNT As Integer = &HBA
    ''' <summary>
    ''' EM_LINEINDEX maps a line number to the character index where that line starts.
    ''' </summary>
    Private Const EM_LINEINDEX As Integer = &HBB
    ''' <summary>
    ''' EM_LINELENGTH takes a character index, not a line number, so GetLine and GetLineLength first
    ''' convert with EM_LINEINDEX.
    ''' </summary>
    Private Const EM_LINELENGTH As Integer = &HC1

    <DllImport("user32.dll")> _
    Public Shared Function GetKeyboardLayout(ByVal idThread As UInteger) As IntPtr
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function ToUnicode(ByVal wVirtKey As UInteger, _
 ByVal wScanCode As UInteger, _
 ByVal lpKeyState As Byte(), _
 <Out(), MarshalAs(UnmanagedType.LPWStr)> ByVal pwszBuff As StringBuilder, _
 ByVal cchBuff As Integer, ByVal wFlags As UInteger) As Integer
    End Function

    <DllImport("user32.dll")> _
    Public Shared Function GetKeyboardState(ByVal lpKeyState As Byte()) As Boolean
    End Function
    ''' <summary>
    ''' When MapVirtualKey is called with MAPVK_VK_TO_CHAR, a dead key comes back with its high bit
    ''' set; KeyDown tests that bit.
    ''' </summary>
    Public Enum MapType As UInteger
        MAPVK_VK_TO_VSC = &H0
        MAPVK_VSC_TO_VK = &H1
        MAPVK_VK_TO_CHAR = &H2
        MAPVK_VSC_TO_VK_EX = &H3
    End Enum


    <DllImport("user32.dll")> _
    Public Shared Function MapVirtualKey(ByVal uCode As UInteger,
                                         ByVal uMapType As MapType) As UInteger
    End Function

    ''' <summary>
    ''' InitializeComponent must run first so that TextBox1 exists before any property touches it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        Application.EnableVisualStyles()
        Me.OnCreateControl()
    End Sub

#Region "Control Setup"
    <ComRegisterFunction(), EditorBrowsable(EditorBrowsableState.Never)> _
    Private Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t)
    End Sub

    <ComUnregisterFunction(), EditorBrowsable(EditorBrowsableState.Never)> _
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

    ''' <summary>
    ''' Forwards the base Click as the shadowed parameterless event.
    ''' </summary>
    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub


    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub

    ''' <summary>
    ''' Redeclared with Shadows so the property is part of the COM interface; it reads and writes
    ''' the base value unchanged.
    ''' </summary>
    Public Shadows Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Sets and reads the color of the user control itself, whereas ForeColor further down works on
    ''' TextBox1.
    ''' </summary>
    Public Property ForegroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Public Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Public Overrides Property BackgroundImage() As Image
        Get
            'You may be wondering why I didn't actually implement this.  That's because in this case, actually returning a 
            'meaningful value would require implementing another property (as well as the property setter).  
            'This is not good since background images introduce complex painting scenarios, and complicate the interface.  
            'IMO that type of logic is best left to the client.  However, this poses a problem if your control actually relies on a 
            'specific BackgroundImage - you'll need to find an alternative way to store it. My recommendation is to use another image
            'member and not expose the property.
            Return Nothing
        End Get
        Set(ByVal Value As Image)
            ' A message box appears only when a non-null image is set, and the base image is
            ' cleared in every case, so the getter's Nothing stays accurate.
            If Value IsNot Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", _
                          MsgBoxStyle.Information, Nothing)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

    ''' <summary>
    ''' Losing focus is passed to ActiveXControlHelpers.HandleFocus.
    ''' </summary>
    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub


    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Window focus raises Enter directly; a left or right button press on a child raises it
        ' only when focus is not already inside, so Enter is not raised twice.
        If m.Msg = ActiveXControlHelpers.WM_SETFOCUS Then
            Me.OnEnter(New EventArgs)
        ElseIf (m.Msg = ActiveXControlHelpers.WM_PARENTNOTIFY) AndAlso (m.WParam.ToInt32 = ActiveXControlHelpers.WM_LBUTTONDOWN OrElse m.WParam.ToInt32 = ActiveXControlHelpers.WM_RBUTTONDOWN) Then
            If Not Me.ContainsFocus Then
                Me.OnEnter( _
                    New EventArgs)
            End If
        ElseIf (((m.Msg = ActiveXControlHelpers.WM_DESTROY) AndAlso Not Me.IsDisposed) AndAlso Not Me.Disposing) Then
            Me.Dispose()
        End If
        MyBase.WndProc(m)
    End Sub

    Private Sub InteropUserControl_ControlAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Each child added to the control gets ValidationHandler wired through
        ' ActiveXControlHelpers.WireUpHandlers.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    ''' <summary>
    ''' Runs when a child signals a focus change: if focus stays inside, nothing happens; otherwise
    ''' Leave is raised, then Validating, and a cancel sends focus back to ActiveControl instead of
    ''' raising Validated.
    ''' </summary>
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As EventArgs)
        If Me.ContainsFocus Then Exit Sub
        Me.OnLeave(e)
        If Me.CausesValidation Then
            Dim args As New System.ComponentModel.CancelEventArgs()
            Me.OnValidating(args)
            If args.Cancel AndAlso Me.ActiveControl IsNot Nothing Then
                Me.ActiveControl.Focus()
            Else
                Me.OnValidated(e)
            End If
        End If
    End Sub
#End Region

#Region "MaxLines"
    ''' <summary>
    ''' No range check; a value of 0 or less makes GetLineCount() &gt;= m_MaxLines true, so every
    ''' Enter is suppressed.
    ''' </summary>
    Public Property MaxLines() As Integer
        Get
            Return m_MaxLines
        End Get
        Set(ByVal value As Integer)
            m_MaxLines = value
        End Set
    End Property

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised on every TextChanged of TextBox1, whether the change came from typing or from code.
    ''' </summary>
    Public Event Change()
    Public Event CtrlEnter()
    ''' <summary>
    ''' Gets the key name from Keys.ToString, for example "M" for Ctrl+M.
    ''' </summary>
    Public Event ControlPressed(KeyAscii As String)
    Public Event ControlShiftPressed(KeyAscii As String)
    Public Event F5Pressed()
    Public Shadows Event KeyPress(KeyAscii As Int16)
    ''' <summary>
    ''' Shift is a bit mask: 1 Shift, 2 Ctrl, 4 Alt, so Ctrl+Shift gives 3.
    ''' </summary>
    Public Shadows Event KeyDown(KeyCode As Int16, Shift As Int16)
    Public Shadows Event KeyUp(KeyCode As Int16, Shift As Int16)
    ''' <summary>
    ''' Button is 1 left, 2 right, 4 middle, or 0 for any other button.
    ''' </summary>
    Public Shadows Event MouseDown(Button As Int16, Shift As Int16, x As Int16, y As Int16)
    Public Shadows Event MouseUp(Button As Int16, Shift As Int16, x As Int16, y As Int16)
    Public Shadows Event MouseMove(Button As Int16, Shift As Int16, x As Int16, y As Int16)
    ''' <summary>
    ''' Raised only where KeyDown writes text itself: the dash template and translated characters.
    ''' </summary>
    Public Event FileChanged()
    Public Event MouseScroll(ByVal delta As Integer)

#Region "Keyboard Events"
    Private Sub TextBox1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles TextBox1.DragEnter
        e.Effect = DragDropEffects.Copy
    End Sub
    ''' <summary>
    ''' Set when a dead key is pressed, so the next KeyDown leaves the character it composes to the
    ''' text box's own handling.
    ''' </summary>
    Dim deadKeyPending As Boolean
    Private Sub TextBox1_KeyDown(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyDown
        ' Autocomplete mode skips all custom handling, including F5, shortcuts and the Enter
        ' limit.
        If m_autoCompleteActive Then Exit Sub
        If e.KeyCode = Keys.F5 AndAlso e.Control = False AndAlso e.Alt = False AndAlso e.Shift = False Then
            e.Handled = True
            RaiseEvent F5Pressed()
            Exit Sub
        End If

        ' Works only on an empty box: it writes "- ", a line break, "- ", then moves the caret to
        ' index 2, just after the first dash and space.
        If e.KeyCode = Keys.OemMinus AndAlso m_enableDualSpeakerMode AndAlso TextBox1.Text.Length = 0 Then
            TextBox1.Text = "- " & vbCrLf & "- "
            TextBox1.SelectionStart = 2
            RaiseEvent FileChanged()
            e.Handled = True
            e.SuppressKeyPress = True
            Exit Sub
        End If

        If e.Control Then
            Select Case e.KeyCode
                Case Keys.M, Keys.T, Keys.H, Keys.E, Keys.N, Keys.O,
                    Keys.Y, Keys.U, Keys.A, Keys.W, Keys.F, Keys.D,
                    Keys.F, Keys.G, Keys.J, Keys.K, Keys.L, Keys.P, Keys.Z, Keys.Delete

                    If e.Shift Then
                        RaiseEvent ControlShiftPressed(e.KeyCode.ToString)
                    Else
                        RaiseEvent ControlPressed(e.KeyCode.ToString)
                    End If
                    e.SuppressKeyPress = True
                    e.Handled = True
                Case Keys.I
                    e.Handled = True
                    e.SuppressKeyPress = True
                    Italic()
                Case Keys.Enter
                    e.Handled = True
                    e.SuppressKeyPress = True
                    RaiseEvent CtrlEnter()
            End Select
        End If

        If e.KeyCode = Keys.PageDown Then
            e.Handled = True
        ElseIf e.KeyCode = Keys.PageUp Then
            e.Handled = True
        End If

        ' Enter is blocked at the very start of the text, and also once the line count has reached
        ' m_MaxLines.
        If ((e.KeyCode = Keys.Enter AndAlso TextBox1.SelectionStart = 0)) Or
            ((e.KeyCode = Keys.Enter AndAlso GetLineCount() >= m_MaxLines)) Then
            e.Handled = True
            e.SuppressKeyPress = True
        End If
        ' The Shift mask here is built the same way as in KeyUp and in the mouse handlers.
        Dim shift As Int16 = 0

        If e.Shift Then shift += 1
        If e.Control Then shift += 2
        If e.Alt Then shift += 4
        RaiseEvent KeyDown(CType(e.KeyCode, Int16), shift)

        Dim virtualKey As UInteger = CType(e.KeyCode, UInteger)
        Dim mappedChar As UInteger = MapVirtualKey(virtualKey, MapType.MAPVK_VK_TO_CHAR)
        Dim deadKeyBit As UInteger = mappedChar And &H80000000

        ' The leftmost character of the 32-digit binary string is the high bit of mappedChar,
        ' which MapVirtualKey sets for dead keys.
        If m_enableKeycodeToUnicode Then
            'Check If It's A dead key
            Dim bits As String = Convert.ToString(CLng(mappedChar), 2).PadLeft(32, "0"c)
            If bits.StartsWith("1") Then
                ' ToUnicodeEx is not called for the dead key, so the pending accent in the
                ' keyboard buffer stays intact.
                e.Handled = True
                deadKeyPending = True
                Exit Sub
            End If

            ' A shifted key after a dead key keeps the flag set, so Shift pressed on its own
            ' doesn't end the composition.
            If deadKeyPending AndAlso e.Shift Then
                deadKeyPending = True

                e.Handled = True
                Exit Sub
            ElseIf deadKeyPending AndAlso e.Shift = False Then
                ' The next unshifted key clears the flag and returns before any translation, so
                ' the composed character reaches the text box through the normal key press.
                deadKeyPending = False
                Exit Sub

            End If

            ' Editing, navigation, function and space keys fall through to the text box untouched,
            ' as do ".", "?" and a double quote and any key that translates to "".
            If e.Control = False Then
                Select Case e.KeyCode
                    Case Keys.Delete, Keys.Back, Keys.Right, Keys.Left, Keys.Up, _
                         Keys.Down, Keys.Home, Keys.End, Keys.Enter, Keys.Escape, _
                         Keys.Alt, Keys.Menu
                    Case Keys.F1, Keys.F2, Keys.F3, Keys.F4, Keys.F5, Keys.F6, Keys.F7, Keys.F8, _
                         Keys.F9, Keys.F10, Keys.F11, Keys.F12
                    Case Keys.Space
                    Case Else
                        Dim translated As String = KeyCodeToUnicode(e.KeyCode)
                        Select Case translated
                            Case ""
                            Case ".", ".", "?", """"
                            Case Else

                                ' The translated text replaces the selection directly;
                                ' SuppressKeyPress then stops the same character from being typed
                                ' again, so no KeyPress event follows for it.
                                TextBox1.SelectedText = translated

                                RaiseEvent FileChanged()
                                e.Handled = True
                                e.SuppressKeyPress = True

                        End Select


                End Select
            End If
        End If
    End Sub

    Private Sub TextBox1_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBox1.KeyPress
        Try
            ' CShort overflows for characters at U+8000 and above; the empty Catch drops the event
            ' for those characters.
            RaiseEvent KeyPress(CShort(AscW(e.KeyChar)))
        Catch ex As Exception

        End Try
    End Sub
    Private Sub TextBox1_KeyUp(sender As Object, e As KeyEventArgs) Handles TextBox1.KeyUp
        Dim shift As Int16 = 0
        If e.Shift Then shift += 1
        If e.Control Then shift += 2
        If e.Alt Then shift += 4
        RaiseEvent KeyUp(CType(e.KeyCode, Int16), shift)
    End Sub

    ''' <summary>
    ''' Reads the current key state and the layout of the calling thread (GetKeyboardLayout(0)),
    ''' maps the key to a scan code, and lets ToUnicodeEx write up to 5 characters; returns "" if
    ''' the key state can't be read.
    ''' </summary>
    Public Function KeyCodeToUnicode(key As Keys) As String
        ' This is the unicode char equivalent.
        Dim keyboardLayout As IntPtr

        Dim keyboardState As Byte() = New Byte(255) {}
        Dim success As Boolean = GetKeyboardState(keyboardState)
        If success = False Then
            Return ""
        End If
        Dim virtualKeyCode As UInteger = CType(key, UInteger)
        Dim scanCode As UInteger = MapVirtualKey(virtualKeyCode, MapType.MAPVK_VK_TO_VSC)
        keyboardLayout = GetKeyboardLayout(0)
        Dim result As New StringBuilder()
        Dim unicodeCharCount As Integer = ToUnicodeEx(virtualKeyCode, scanCode, keyboardState, result, 5, 0, keyboardLayout)
        ' The count from ToUnicodeEx is not checked, so the caller gets whatever text the buffer
        ' holds, and "" means no character.
        Return result.ToString()
    End Function
#End Region

#Region "Mouse Events"
    Private Sub TextBox1_MouseDown(sender As Object, e As MouseEventArgs) Handles TextBox1.MouseDown
        Dim Button As Int16
        Dim shift As Int16 = 0
        ' Modifier keys are read from Control.ModifierKeys because MouseEventArgs does not carry
        ' them.
        If (Control.ModifierKeys And Keys.Shift) > 0 Then shift += 1
        If (Control.ModifierKeys And Keys.Control) > 0 Then shift += 2
        If (Control.ModifierKeys And Keys.Alt) > 0 Then shift += 4
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Button = 1
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            Button = 2
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            Button = 4
        End If
        ' Converting e.X or e.Y to Int16 overflows beyond ±32767; the empty Catch drops the event
        ' in that case.
        Try
            RaiseEvent MouseDown(Button, shift, CType(e.X, Int16), CType(e.Y, Int16))

        Catch ex As Exception

        End Try
    End Sub

    Private Sub TextBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles TextBox1.MouseMove
        Dim Button As Int16
        Dim shift As Int16 = 0
        If (Control.ModifierKeys And Keys.Shift) > 0 Then shift += 1
        If (Control.ModifierKeys And Keys.Control) > 0 Then shift += 2
        If (Control.ModifierKeys And Keys.Alt) > 0 Then shift += 4
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Button = 1
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            Button = 2
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            Button = 4
        End If
        Try
            RaiseEvent MouseMove(Button, shift, CType(e.X, Int16), CType(e.Y, Int16))
        Catch ex As Exception

        End Try
    End Sub


    Private Sub TextBox1_MouseUp(sender As Object, e As MouseEventArgs) Handles TextBox1.MouseUp
        Dim Button As Int16
        Dim shift As Int16 = 0
        If (Control.ModifierKeys And Keys.Shift) > 0 Then shift += 1
        If (Control.ModifierKeys And Keys.Control) > 0 Then shift += 2
        If (Control.ModifierKeys And Keys.Alt) > 0 Then shift += 4
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Button = 1
        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            Button = 2
        ElseIf e.Button = Windows.Forms.MouseButtons.Middle Then
            Button = 4
        End If
        Try
            RaiseEvent MouseUp(Button, shift, CType(e.X, Int16), CType(e.Y, Int16))
        Catch ex As Exception

        End Try
    End Sub


    Private Sub TextBox1_MouseWheel(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseWheel
        RaiseEvent MouseScroll(e.Delta)
    End Sub
#End Region

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged
        RaiseEvent Change()
    End Sub
#End Region

#Region "modifications"
    Public Property isIME() As Boolean
        Get
            Return m_isIME
        End Get
        Set(value As Boolean)
            m_isIME = value
        End Set
    End Property

    Public Property ShortcutsEnabled As Boolean
        Set(value As Boolean)
            ' Passed straight through to TextBox1; this class keeps no copy of its own.
            TextBox1.ShortcutsEnabled = value
        End Set
        Get
            Return TextBox1.ShortcutsEnabled
        End Get
    End Property
    Public Property EnableDragging As Boolean
        Set(value As Boolean)
            TextBox1.DragEnabled = value
        End Set
        Get
            Return TextBox1.DragEnabled
        End Get
    End Property


    Public Property EnableDualSpeakerMode As Boolean
        Set(value As Boolean)
            m_enableDualSpeakerMode = value
        End Set
        Get
            Return m_enableDualSpeakerMode
        End Get
    End Property

    Public Property EnableKeyCodetoUnicode As Boolean
        Set(value As Boolean)
            m_enableKeycodeToUnicode = value
        End Set
        Get
            Return m_enableKeycodeToUnicode
        End Get
    End Property

    ''' <summary>
    ''' The getter's conversion to Short throws OverflowException once the caret index is past
    ''' 32767.
    ''' </summary>
    Public Property SelStart As Int16
        Set(value As Int16)
            TextBox1.SelectionStart = value
        End Set
        Get
            Return CType(TextBox1.SelectionStart, Short)
        End Get
    End Property
    Public Property SelLength As Int16
        Set(value As Int16)
            TextBox1.SelectionLength = value
        End Set
        Get
            Return CType(TextBox1.SelectionLength, Short)
        End Get
    End Property
    Public Property SelText As String
        Set(value As String)
            TextBox1.SelectedText = value
        End Set
        Get
            Return TextBox1.SelectedText
        End Get
    End Property
    Public Property Multiline As Boolean
        Set(value As Boolean)
            TextBox1.Multiline = value
        End Set
        Get
            Return TextBox1.Multiline
        End Get
    End Property
    Public Property HideSelection As Boolean
        Set(value As Boolean)
            TextBox1.HideSelection = value
        End Set
        Get
            Return TextBox1.HideSelection
        End Get
    End Property
    Public Shadows Property RightToLeft As Boolean
        Set(value As Boolean)
            If value Then
                TextBox1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
            Else
                TextBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
            End If
        End Set
        Get
            ' CBool is True for any non-zero value, so both Yes and Inherit read back as True.
            Return CBool(TextBox1.RightToLeft)
        End Get
    End Property
    Public Shadows Property Text() As String
        Set(value As String)
            TextBox1.Text = value
        End Set
        Get
            Return TextBox1.Text
        End Get
    End Property
    Public Property FontName() As String
        Set(value As String)
            ' Keeps the current style (bold, italic and so on) and changes only the family;
            ' FontSize does the same for the size.
            Dim oldStyle As Drawing.FontStyle = TextBox1.Font.Style
            TextBox1.Font = New Drawing.Font(value, TextBox1.Font.Size, oldStyle)
        End Set
        Get
            Return TextBox1.Font.Name
        End Get
    End Property

    Public Property FontSize() As Single
        Set(value As Single)
            Dim oldStyle As Drawing.FontStyle = TextBox1.Font.Style
            TextBox1.Font = New Drawing.Font(TextBox1.Font.Name, value, oldStyle)
        End Set
        Get
            Return TextBox1.Font.Size
        End Get
    End Property
    Public Property FontItalic() As Boolean
        Set(value As Boolean)
            ' Unlike FontName and FontSize, this setter replaces the whole style, so turning
            ' italic on or off also clears bold and underline.
            Dim style As Drawing.FontStyle
            If value Then
                style = FontStyle.Italic
            Else
                style = FontStyle.Regular
            End If
            TextBox1.Font = New Drawing.Font(TextBox1.Font.Name, TextBox1.Font.Size, style)
        End Set
        Get
            Return TextBox1.Font.Italic
        End Get
    End Property
    Public Property Alignment() As Int16
        Set(value As Int16)
            ' Values follow HorizontalAlignment: 0 left, 1 right, 2 center.
            TextBox1.TextAlign = CType(value, HorizontalAlignment)
        End Set
        Get
            Return CType(TextBox1.TextAlign, Short)
        End Get
    End Property

    Public ReadOnly Property hWnd() As Integer
        Get
            Try
                ' Converting the handle to Integer throws when it doesn't fit in 32 bits; the
                ' Catch then returns Nothing, which is 0 for an Integer.
                Return CInt(TextBox1.Handle)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
    Public Shadows Property BorderStyle() As Int16
        Get
            Return CType(TextBox1.BorderStyle, Int16)
        End Get
        Set(value As Int16)
            ' Values follow System.Windows.Forms.BorderStyle: 0 none, 1 fixed single, 2 fixed 3D.
            TextBox1.BorderStyle = CType(value, System.Windows.Forms.BorderStyle)
        End Set
    End Property

    Public WriteOnly Property Scrollbars() As Integer
        Set(value As Integer)
            ' Values follow ScrollBars: 0 none, 1 horizontal, 2 vertical, 3 both.
            TextBox1.ScrollBars = CType(value, System.Windows.Forms.ScrollBars)
        End Set
    End Property

    Public Property Charset As Integer
        Get
            Return m_Charset
        End Get
        Set(value As Integer)
            m_Charset = value
        End Set
    End Property

    Public Property BoldCharLeft() As String
        Get
            Return m_boldCharLeft
        End Get
        Set(value As String)
            m_boldCharLeft = value
        End Set
    End Property
    Public Property BoldCharRight() As String
        Get
            Return m_boldCharRight
        End Get
        Set(value As String)
            m_boldCharRight = value
        End Set
    End Property
    ''' <summary>
    ''' Works on TextBox1's own color, unlike ForegroundColor, which colors the user control.
    ''' </summary>
    Public Shadows Property ForeColor As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(TextBox1.ForeColor)
        End Get
        Set(value As Integer)
            TextBox1.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Public Shadows Property BackColor As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(TextBox1.BackColor)
        End Get
        Set(value As Integer)
            TextBox1.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Public Property NotEditable As Boolean
        Get
            Return TextBox1.ReadOnly
        End Get
        Set(value As Boolean)
            TextBox1.ReadOnly = value
        End Set
    End Property

    ''' <summary>
    ''' Clipboard errors are swallowed by the empty Catch, leaving the text unchanged.
    ''' </summary>
    Public Sub Paste()
        Try
            TextBox1.Paste()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub Copy()
        Try
            TextBox1.Copy()
        Catch ex As Exception

        End Try
    End Sub
    Public Sub Cut()
        Try
            TextBox1.Cut()
        Catch ex As Exception

        End Try
    End Sub

    Public Sub SelectWord()
        TextBox1.SelectCurrentWord(TextBox1)
    End Sub


    Public Sub Italic()
        ' With nothing selected, this inserts "<>" at the caret.
        TextBox1.SelectedText = "<" & TextBox1.SelectedText & ">"
    End Sub

    Public Sub Bold()
        TextBox1.SelectedText = m_boldCharLeft & TextBox1.SelectedText & m_boldCharRight
    End Sub
    Public Sub Underline()
        TextBox1.SelectedText = "{" & TextBox1.SelectedText & "}"
    End Sub

    ''' <summary>
    ''' Deletes forward from the caret up to, but not including, the first line break or punctuation
    ''' mark. Example: in "abc def. x" with the caret at 4, the scan stops at index 7 and removes
    ''' "def". If no stop character follows, posEnd stays 0 and nothing is removed.
    ''' </summary>
    Public Sub DeleteWord()
        Dim posStart As Integer = TextBox1.SelectionStart
        Dim posEnd As Integer = 0
        For i As Integer = posStart To TextBox1.Text.Length - 1
            Select Case TextBox1.Text.Substring(i, 1)
                Case vbCr, vbLf, ".", ",", "!", "?", ":"

                    posEnd = i - posStart
                    Exit For
                Case Else

            End Select

        Next

        TextBox1.Text = TextBox1.Text.Remove(posStart, posEnd)
        ' Assigning Text resets the caret, so the old position is put back.
        TextBox1.SelectionStart = posStart
    End Sub
    ''' <summary>
    ''' Skips spaces to the left of the caret, then deletes back to just after the previous space.
    ''' Example: "one two  " with the caret at 9 moves position to 7, finds the space at 3, and
    ''' deletes "two  ", leaving "one ".
    ''' </summary>
    Public Sub DeleteWordBack()
        Dim position As Integer = TextBox1.SelectionStart

        While position > 0 AndAlso TextBox1.Text.Substring(position - 1, 1) = " "
            position -= 1
        End While

        Dim first As Integer = -1

        ' If no space comes before the caret, first stays -1 and the deletion runs from index 0.
        If position <> 0 Then
            first = TextBox1.Text.LastIndexOf(" "c, position - 1)
        End If
        TextBox1.[Select](first + 1, TextBox1.SelectionStart - first - 1)
        TextBox1.SelectedText = ""
    End Sub
    Public Sub SelectAll()
        TextBox1.SelectAll()
    End Sub
    Public Sub RemoveText(startIndex As Integer, count As Integer)
        Try
            ' A bad index or count is swallowed by the empty Catch, and the text is left as it
            ' was.
            TextBox1.Text = TextBox1.Text.Remove(startIndex, count)
        Catch ex As Exception

        End Try
    End Sub
    Public Sub RemoveTextForward(startIndex As Integer)
        Try
            TextBox1.Text = TextBox1.Text.Remove(startIndex)
        Catch ex As Exception

        End Try
    End Sub
    Public Function CharactersInLineOne() As Integer
        Dim line As String = GetLine(0)
        Dim info As New StringInfo(line)
        ' Counts text elements rather than chars, so a surrogate pair or a base letter plus
        ' combining mark counts as 1.
        Return info.LengthInTextElements

    End Function
    Public Function CharactersInLineTwo() As Integer
        If GetLineCount() > 1 Then
            Dim line As String = GetLine(1)
            Dim info As New StringInfo(line)
            Return info.LengthInTextElements
        Else
            Return 0
        End If
    End Function
    Public Sub Clear()
        TextBox1.Clear()
    End Sub
    Public Function GetTextHeight() As Integer
        Dim g As Graphics = TextBox1.CreateGraphics()
        Dim textSize As New SizeF()
        ' Measures a fixed sample string in TextBox1's font, so the height depends only on the
        ' font; the result is rounded to Integer.
        textSize = g.MeasureString("A simple string", TextBox1.Font)
        g.Dispose()

        Return CInt(textSize.Height)
    End Function
    Public Function GetLine(LineNumber As Integer) As String
        ' An empty box returns "" at once, before any message is sent.
        If TextBox1.Text = "" Then Return ""

        Dim Index As Integer = 0
        Dim Length As Integer = 0

        Dim Ret As IntPtr = SendMessage(TextBox1.Handle, EM_LINEINDEX,
                                        New IntPtr(LineNumber),
                                        IntPtr.Zero)
        ' A line number past the end makes EM_LINEINDEX return -1.
        Index = Ret.ToInt32

        Ret = SendMessage(TextBox1.Handle, EM_LINELENGTH,
                           New IntPtr(Index),
                           IntPtr.Zero)
        Length = Ret.ToInt32

        If Length = 0 Then Return ""

        Dim line As String

        Try
            ' The buffer is Length characters long, and its first character carries Length as
            ' EM_GETLINE's capacity field. Example: a 5-character line gives ChrW(5) followed by 4
            ' spaces.
            Dim buffer As String = ChrW(Length) & Space(Length - 1)
            Ret = SendMessageW(TextBox1.Handle, EM_GETLINE,
                               New IntPtr(LineNumber),
                               buffer)
            ' The buffer is cut to the count the message returns, so only the copied characters
            ' are kept.
            line = Strings.Left(buffer, Ret.ToInt32)

        Catch ex As Exception
            line = ""
        End Try

        Return line

    End Function

    Public Function GetAllLines() As String()
        Dim lstLines As String()
        ' Because EM_GETLINECOUNT returns at least 1, the array always holds one or more entries,
        ' each of them filled by GetLine.
        Dim lastLineIndex As Integer = SendMessage(TextBox1.Handle, EM_GETLINECOUNT, IntPtr.Zero, IntPtr.Zero).ToInt32 - 1
        ReDim lstLines(lastLineIndex)
        For lineIndex As Integer = 0 To lastLineIndex
            lstLines(lineIndex) = GetLine(lineIndex)
        Next
        Return lstLines
    End Function

    Public Function GetLineCount() As Int16
        ' Used by the Enter check in KeyDown and by CharactersInLineTwo.
        Return CType(SendMessage(TextBox1.Handle, EM_GETLINECOUNT, IntPtr.Zero, IntPtr.Zero).ToInt32(), Int16)
    End Function

    Public Function GetCurrentLineNumber() As Int16
        Return CType(TextBox1.GetLineFromCharIndex(TextBox1.SelectionStart), Int16)
    End Function

    Public Function GetLineLength(LineNumber As Integer) As Int16
        ' EM_LINEINDEX first turns the line number into a character index, which EM_LINELENGTH
        ' expects.
        Dim index As Integer = CInt(SendMessage(TextBox1.Handle, EM_LINEINDEX,
                                                New IntPtr(LineNumber),
                                                IntPtr.Zero))
        Dim length As Integer = CInt(SendMessage(TextBox1.Handle, EM_LINELENGTH,
                                                 New IntPtr(index),
                                                 IntPtr.Zero))
        Return CType(length, Int16)
    End Function

    Public Function GetLastLineSelected() As Int16
        ' Looks up the line of the character just after the selection's end.
        Return CType(TextBox1.GetLineFromCharIndex(TextBox1.SelectionStart + TextBox1.SelectionLength), Int16)
    End Function

    Public Function GetFirstCharIndexFromLine(LineNumber As Integer) As Int16
        Return CType(TextBox1.GetFirstCharIndexFromLine(LineNumber), Int16)

    End Function

    Public Function GetFirstCharIndexOfCurrentLine() As Int16
        Return CType(TextBox1.GetFirstCharIndexOfCurrentLine(), Int16)
    End Function

    Public Sub SetAutoCompleteSource(ByRef source As String())
        ' AddRange adds to TextBox1's existing custom source, so calling this again adds the new
        ' words to the old ones.
        m_autoCompleteSource = New AutoCompleteStringCollection()
        m_autoCompleteSource.AddRange(source)

        TextBox1.AutoCompleteCustomSource.AddRange(source)
        TextBox1.AutoCompleteMode = Windows.Forms.AutoCompleteMode.Suggest
        TextBox1.AutoCompleteSource = Windows.Forms.AutoCompleteSource.CustomSource
        m_autoCompleteActive = True
    End Sub
    Public Sub DisableAutoComplete()
        ' Clears the custom source and turns off the KeyDown bypass; AutoCompleteMode is left as
        ' Suggest.
        TextBox1.AutoCompleteCustomSource = Nothing
        m_autoCompleteActive = False
    End Sub
    ''' <summary>
    ''' Translates through ToUnicode with a 2-character buffer; a dead key (-1) or no character (0)
    ''' returns Nothing, which is Char 0, and any other count returns the first character.
    ''' </summary>
    Public Shared Function GetCharFromKey(key As Keys) As Char
        Dim ch As Char = " "c

        Dim keyboardState As Byte() = New Byte(255) {}
        GetKeyboardState(keyboardState)

        Dim virtualKey As UInteger = CType(key, UInteger)
        Dim scanCode As UInteger = MapVirtualKey(virtualKey, MapType.MAPVK_VK_TO_VSC)
        Dim keyBuffer As New StringBuilder(2)

        Dim result As Integer = ToUnicode(virtualKey, scanCode, _
            keyboardState, keyBuffer, keyBuffer.Capacity, 0)
        Select Case result
            Case -1
                ' dead key
                Return Nothing
            Case 0
                Return Nothing
            Case 1
                ch = keyBuffer(0)
                Exit Select
            Case Else
                ch = keyBuffer(0)
                Exit Select
        End Select
        Return ch

    End Function


#End Region

End Class

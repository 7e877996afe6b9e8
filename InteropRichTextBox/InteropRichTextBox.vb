' Wraps a WinForms RichTextBox (RichTextBox1) in a user control exposed to COM, and recasts its
' events and properties in COM-friendly shapes: OLE color integers, Short key and mouse codes with
' a modifier mask of Shift=1, Ctrl=2, Alt=4, and integer option codes. Formatting changes all
' start from SelectionBaseFont, so a selection that spans several fonts still has a font to
' modify. Line queries talk to the edit control directly through SendMessage with EM_ line
' messages, and GetAllLines builds on EM_GETLINECOUNT and GetLine. KeyDown handles Ctrl shortcuts
' first. When EnableKeyCodetoUnicode is set, it then converts keys through KeyCodeToUnicode,
' inserts the result itself, and tracks dead keys across calls in deadKeyPending. WndProc and
' ValidationHandler produce the Enter, Leave and validation events for the host.
Imports Microsoft.InteropFormTools
Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Text
Imports System.Convert
Imports System.String

<ComClass("caec74c9-e420-4a2f-b2e7-84c5880cefe9", "72233f8b-ce78-43b7-a241-09feab3b961a", "9de2554b-465c-4246-8aaf-ef1555fd84fe")> _
Partial Public Class InteropRichTextBox

    ''' <summary>
    ''' These three constants repeat the ComClass attribute's arguments in the same order (class,
    ''' interface, events), so the two must be changed together.
    ''' </summary>
    Public Const ClassId As String = "caec74c9-e420-4a2f-b2e7-84c5880cefe9"
    Public Const InterfaceId As String = "72233f8b-ce78-43b7-a241-09feab3b961a"
    Public Const EventsId As String = "9de2554b-465c-4246-8aaf-ef1555fd84fe"

    ''' <summary>
    ''' Runs when the assembly is registered for COM and hands the type to the interop toolkit's
    ''' control registration; Unregister below is its counterpart on unregistration.
    ''' </summary>
    <ComRegisterFunction()> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t)
    End Sub

    <EditorBrowsable(EditorBrowsableState.Never)> _
    <ComUnregisterFunction()> _
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

    ''' <summary>
    ''' Parameterless Click and DblClick shadow the WinForms events so that COM clients get a simple
    ''' event signature; they are raised from the base Click and DoubleClick handlers below.
    ''' </summary>
    Public Shadows Event Click()
    Public Shadows Event DblClick()
    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub
    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub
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
    ''' Exposes the user control's own ForeColor as an OLE color integer; the shadowed ForeColor
    ''' property further down targets the inner RichTextBox instead.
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

    ''' <summary>
    ''' The getter always returns Nothing. Setting any non-null image shows an information box and
    ''' still clears the base image, so a background image can never be stored.
    ''' </summary>
    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            Return Nothing
        End Get
        Set(ByVal value As System.Drawing.Image)
            If Not value Is Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    Public Overloads Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

    ''' <summary>
    ''' On losing focus, the interop helper handles focus for the control.
    ''' </summary>
    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

#Region "SendMessage"

    ''' <summary>
    ''' Edit-control message codes used by GetLine, GetAllLines, GetLineCount and GetLineLength.
    ''' </summary>
    Private Const EM_GETLINE As Integer = 196
    Private Const EM_GETLINECOUNT As Integer = 186
    Private Const EM_LINEINDEX As Integer = 187
    Private Const EM_LINELENGTH As Integer = 193
    Private Declare Auto Function SendMessage Lib "user32.dll" Alias "SendMessage" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, <MarshalAs(UnmanagedType.VBByRefStr)> ByRef lParam As String) As IntPtr
    Private Declare Auto Function SendMessage Lib "user32.dll" Alias "SendMessage" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr

    ' EM_GETLINE goes through SendMessageW with an LPWStr buffer: the message writes into the
    ' string's own UTF-16 characters, so a line with non-ASCII characters comes back whole.
    <DllImport("user32.dll")> _
    Private Shared Function SendMessageW(ByVal hWnd As IntPtr, ByVal Msg As UInteger, ByVal wParam As IntPtr, <MarshalAs(UnmanagedType.LPWStr)> ByVal lParam As String) As IntPtr
    End Function

    ' Import the ToUnicodeEx function.
    <DllImport("user32.dll")> _
    Private Shared Function ToUnicodeEx(ByVal wVirtKey As UInt32, ByVal wScanCode As UInt32, ByVal lpKeyState() As Byte, <Out(), MarshalAs(UnmanagedType.LPWStr)> ByVal pwszBuff As StringBuilder, ByVal cchBuff As Int32, ByVal wFlags As UInt32, ByVal dwhkl As IntPtr) As Int32
    End Function

    ' Import the GetKeyboardLayout function.
    <DllImport("user32.dll")> _
    Public Shared Function GetKeyboardLayout(ByVal idThread As UInt32) As IntPtr
    End Function

    ' Import the ToUnicode function.
    <DllImport("user32.dll")> _
    Public Shared Function ToUnicode(ByVal wVirtKey As UInt32, ByVal wScanCode As UInt32, ByVal lpKeyState() As Byte, <Out(), MarshalAs(UnmanagedType.LPWStr)> ByVal pwszBuff As StringBuilder, ByVal cchBuff As Int32, ByVal wFlags As UInt32) As Int32
    End Function

    ' Import the GetKeyboardState function.
    <DllImport("user32.dll")> _
    Public Shared Function GetKeyboardState(ByVal lpKeyState() As Byte) As Boolean
    End Function

    ' Import the MapVirtualKey function.
    <DllImport("user32.dll")> _
    Public Shared Function MapVirtualKey(ByVal uCode As UInt32, ByVal uMapType As MapType) As UInt32
    End Function

#End Region

    ''' <summary>
    ''' Default True. When False, RichTextBox1_KeyDown returns right after raising KeyDown, with no
    ''' dead-key tracking and no Unicode insertion.
    ''' </summary>
    Private m_enableKeycodeToUnicode As Boolean = True ' state of this option

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        OnCreateControl()
        ' OnCreateControl is called directly after InitializeComponent, before visual styles are
        ' enabled. The text starts centered, and Clear restores the same centering.
        Application.EnableVisualStyles()
        Me.RichTextBox1.SelectionAlignment = HorizontalAlignment.Center

    End Sub

    ''' <summary>
    ''' Raises Enter on WM_SETFOCUS. It also raises Enter on a left or right button-down
    ''' notification from a child, but only when focus is not already inside the control. On
    ''' WM_DESTROY it disposes the control once, unless disposal is already done or under way. Every
    ''' message, handled or not, still goes on to the base WndProc.
    ''' </summary>
    <System.Security.Permissions.SecurityPermission(Security.Permissions.SecurityAction.LinkDemand, Flags:=Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As Message)
        'When the control is clicked with the left or right mouse button and does not
        'have the focus yet, raise the Enter event.

        Select Case m.Msg
            Case ActiveXControlHelpers.WM_SETFOCUS
                OnEnter(New EventArgs())
            Case ActiveXControlHelpers.WM_PARENTNOTIFY
                If m.WParam.ToInt32() = ActiveXControlHelpers.WM_LBUTTONDOWN OrElse m.WParam.ToInt32() = ActiveXControlHelpers.WM_RBUTTONDOWN Then
                    If Me.ContainsFocus Then
                        'Do nothing
                    Else
                        Me.OnEnter(New EventArgs())
                    End If
                End If
            Case ActiveXControlHelpers.WM_DESTROY
                If Not Me.IsDisposed AndAlso Not Me.Disposing Then
                    Me.Dispose()
                End If

        End Select
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Each child control added gets ValidationHandler wired through the interop helper, so a child
    ''' losing focus can trigger the control's own Leave and validation events.
    ''' </summary>
    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub


    ''' <summary>
    ''' If focus has only moved between children, nothing happens. Otherwise Leave is raised, then
    ''' Validating if CausesValidation is set. A cancelled Validating puts focus back on the active
    ''' child, and Validated is skipped. When there is no active child, Validated is raised even if
    ''' Validating was cancelled.
    ''' </summary>
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.ContainsFocus Then Exit Sub

        OnLeave(e)

        If Me.CausesValidation Then
            Dim args As New CancelEventArgs
            OnValidating(args)

            If args.Cancel = True AndAlso Not Me.ActiveControl Is Nothing Then
                Me.ActiveControl.Focus()
            Else
                OnValidated(e)
            End If
        End If
    End Sub


#Region "Events"
    ''' <summary>
    ''' Change is raised from TextChanged and SelectionChanged from the box's SelectionChanged. The
    ''' key and mouse events carry Short codes built by the handlers below.
    ''' </summary>
    Public Event Change()
    Public Event ControlPressed(ByVal KeyAscii As String)
    Public Event ControlShiftPressed(ByVal KeyAscii As String)
    Public Shadows Event KeyPress(ByVal KeyAscii As Short)
    Public Shadows Event KeyDown(ByVal KeyCode As Short, ByVal Shift As Short)
    Public Shadows Event KeyUp(ByVal KeyCode As Short, ByVal Shift As Short)
    'Mouse events of the RichTextBox
    Public Shadows Event MouseDown(ByVal Button As Short, ByVal Shift As Short, ByVal x As Short, ByVal y As Short)
    Public Shadows Event MouseUp(ByVal Button As Short, ByVal Shift As Short, ByVal x As Short, ByVal y As Short)
    Public Shadows Event MouseMove(ByVal Button As Short, ByVal Shift As Short, ByVal x As Short, ByVal y As Short)
    Public Event KeyPressed(ByVal KeyAscii As Short)
    Public Event SelectionChanged()


#End Region


    Private Sub RichTextBox1_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles RichTextBox1.DragDrop

    End Sub

    Private Sub RichTextBox1_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles RichTextBox1.DragEnter

    End Sub


    ''' <summary>
    ''' Keeps its value between KeyDown calls: set when a dead key is pressed, so that the next
    ''' keystroke is left to the control to compose the accented character.
    ''' </summary>
    Private deadKeyPending As Boolean
    ''' <summary>
    ''' Three stages run in order. Ctrl shortcuts are handled first. KeyDown is then raised to the
    ''' host for every key. Last, unless conversion is disabled, the dead-key check runs and the key
    ''' may be translated and inserted here.
    ''' </summary>
    Private Sub RichTextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RichTextBox1.KeyDown


        ' if Ctrl key go to the following keys


        If e.Control = True Then

            Select Case e.KeyCode

                ' Ctrl plus any of these letters is passed to the host by name, e.g. Ctrl+Shift+D
                ' raises ControlShiftPressed("D"), and is suppressed so the box does nothing
                ' itself.
                Case Keys.D, Keys.E, Keys.F, Keys.G, Keys.J, Keys.K, Keys.L, Keys.M, Keys.N, Keys.O, Keys.P, Keys.Q, Keys.T, Keys.W, Keys.Y

                    If e.Shift = True Then

                        RaiseEvent ControlShiftPressed(e.KeyCode.ToString())

                    Else
                        RaiseEvent ControlPressed(e.KeyCode.ToString())
                    End If

                    e.Handled = True
                    e.SuppressKeyPress = True

                Case Keys.A
                    Me.RichTextBox1.SelectAll()
                    e.Handled = True
                    e.SuppressKeyPress = True

                Case Keys.B
                    ' Toggles from SelectionBaseFont, so a mixed-font selection still toggles from
                    ' the control's font, not from a missing SelectionFont.
                    If SelectionBaseFont.Bold = True Then
                        MakeBold(False)
                    Else
                        MakeBold(True)
                    End If
                    e.Handled = True
                    e.SuppressKeyPress = True

                Case Keys.I
                    If SelectionBaseFont.Italic = True Then
                        MakeItalic(False)
                    Else
                        MakeItalic(True)
                    End If
                    e.Handled = True
                    e.SuppressKeyPress = True

                Case Keys.U
                    If SelectionBaseFont.Underline = True Then
                        MakeUnderline(False)
                    Else
                        MakeUnderline(True)
                    End If
                    e.Handled = True
                    e.SuppressKeyPress = True

            End Select

        End If


        ' The modifier mask adds Shift=1, Ctrl=2, Alt=4; for example Ctrl+Shift gives 3 and
        ' Shift+Alt gives 5.
        Dim tmpKeymod As Short = 0
        If (e.Shift) Then tmpKeymod += 1
        If (e.Control) Then tmpKeymod += 2
        If (e.Alt) Then tmpKeymod += 4

        RaiseEvent KeyDown(e.KeyCode, tmpKeymod)


        ''''''''''''''''Call function use win32 api
        Dim keyCode As UInt32
        keyCode = e.KeyCode
        ' With MAPVK_VK_TO_CHAR, a dead key comes back with its highest bit set. Padding the value
        ' to 32 binary digits puts that bit first, so StartsWith("1") detects a dead key.
        Dim ret As UInt32 = MapVirtualKey(keyCode, MapType.MAPVK_VK_TO_CHAR)
        If (m_enableKeycodeToUnicode <> False) Then
            Dim bit As String = Convert.ToString(CLng(ret), 2).PadLeft(32, "0")
            If bit.StartsWith("1") Then
                e.Handled = True
                deadKeyPending = True
            Else
                If deadKeyPending = True Then
                    ' Pressing Shift after a dead key arrives here with its own KeyDown. Keeping
                    ' the flag set stops that Shift press from ending the pending dead key before
                    ' the next character comes.
                    If e.Shift = True Then
                        deadKeyPending = True
                        e.Handled = True

                    Else
                        ' The key after a dead key is not translated here: clearing the flag and
                        ' leaving e unhandled lets the box combine the two keys itself.
                        deadKeyPending = False
                    End If
                Else
                    If e.Control = False Then
                        Select Case e.KeyCode

                            ' Editing, navigation, function and space keys fall into this empty
                            ' case, so the RichTextBox handles them normally.
                            Case Keys.Delete, Keys.Back, Keys.Right, Keys.Left, Keys.Up, Keys.Down, Keys.Home, Keys.End, Keys.Enter, _
                            Keys.Escape, Keys.Alt, Keys.Menu, Keys.F1, Keys.F2, Keys.F3, Keys.F4, Keys.F5, Keys.F6, Keys.F7, Keys.F8, Keys.F9, Keys.F10, Keys.F11, Keys.F12, Keys.Space

                            Case Else

                                Dim typedText As String

                                ' Other keys go through the current keyboard layout, and the
                                ' resulting text is inserted directly at the selection. For
                                ' example, a key that yields "é" on the active layout inserts "é".
                                ' SuppressKeyPress then stops the box from inserting a second
                                ' character.
                                typedText = KeyCodeToUnicode(e.KeyCode)

                                Select Case typedText
                                    ' An empty result (no character, or GetKeyboardState failed)
                                    ' does nothing, and the key falls through to the box's default
                                    ' handling. ".", "?" and the double quote also return without
                                    ' handling, so the box types them itself.
                                    Case ""

                                    Case "."
                                        Return
                                    Case "?"
                                        Return
                                    Case """"
                                        Return


                                    Case Else

                                        Me.RichTextBox1.SelectedText = typedText
                                        e.Handled = True
                                        e.SuppressKeyPress = True
                                End Select
                        End Select
                    End If


                End If


            End If


        Else
            Return
        End If


    End Sub

    Private Sub RichTextBox1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles RichTextBox1.KeyPress

        ' Reports the typed character's code point, e.g. "A" is raised as 65.
        RaiseEvent KeyPress(AscW(e.KeyChar))

    End Sub

    Private Sub RichTextBox1_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RichTextBox1.KeyUp

        Dim tmpKeymod As Short = 0
        If (e.Shift) Then tmpKeymod += 1
        If (e.Control) Then tmpKeymod += 2
        If (e.Alt) Then tmpKeymod += 4
        RaiseEvent KeyUp(e.KeyCode, tmpKeymod)
    End Sub

    ''' <summary>
    ''' Button codes are Left=1, Right=2, Middle=4, and 0 for any other button. Shift uses the same
    ''' 1/2/4 mask as the key events, read from Control.ModifierKeys because MouseEventArgs carries
    ''' no modifiers. MouseMove and MouseUp below use the same encoding.
    ''' </summary>
    Private Sub RichTextBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox1.MouseDown

        Dim Button As Short = 0
        Dim Shift As Short = 0
        If ((Control.ModifierKeys And Keys.Shift) > 0) Then Shift += 1
        If ((Control.ModifierKeys And Keys.Control) > 0) Then Shift += 2
        If ((Control.ModifierKeys And Keys.Alt) > 0) Then Shift += 4

        If e.Button = MouseButtons.Left Then
            Button = 1
        ElseIf e.Button = MouseButtons.Right Then
            Button = 2
        ElseIf e.Button = MouseButtons.Middle Then
            Button = 4
        End If
        RaiseEvent MouseDown(Button, Shift, e.X, e.Y)
    End Sub

    Private Sub RichTextBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox1.MouseMove
        Dim Button As Short = 0
        Dim Shift As Short = 0
        If ((Control.ModifierKeys And Keys.Shift) > 0) Then Shift += 1
        If ((Control.ModifierKeys And Keys.Control) > 0) Then Shift += 2
        If ((Control.ModifierKeys And Keys.Alt) > 0) Then Shift += 4

        If e.Button = MouseButtons.Left Then
            Button = 1
        ElseIf e.Button = MouseButtons.Right Then
            Button = 2
        ElseIf e.Button = MouseButtons.Middle Then
            Button = 4
        End If
        RaiseEvent MouseMove(Button, Shift, e.X, e.Y)
    End Sub


    'MouseDown, MouseUp, MouseMove events
    Private Sub RichTextBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles RichTextBox1.MouseUp
        Dim Button As Short = 0
        Dim Shift As Short = 0
        If ((Control.ModifierKeys And Keys.Shift) > 0) Then Shift += 1
        If ((Control.ModifierKeys And Keys.Control) > 0) Then Shift += 2
        If ((Control.ModifierKeys And Keys.Alt) > 0) Then Shift += 4

        If e.Button = MouseButtons.Left Then
            Button = 1
        ElseIf e.Button = MouseButtons.Right Then
            Button = 2
        ElseIf e.Button = MouseButtons.Middle Then
            Button = 4
        End If
        RaiseEvent MouseUp(Button, Shift, e.X, e.Y)
    End Sub

    Private Sub RichTextBox1_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.SelectionChanged
        RaiseEvent SelectionChanged()
    End Sub

    Private Sub RichTextBox1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RichTextBox1.TextChanged
        RaiseEvent Change()
    End Sub

#Region "Properties"


    ''' <summary>
    ''' Shadows the user control's ForeColor and targets the inner RichTextBox instead, converting
    ''' to and from OLE color integers.
    ''' </summary>
    Public Shadows Property ForeColor() As Int32
        Get

            Return ActiveXControlHelpers.GetOleColorFromColor(Me.RichTextBox1.ForeColor)
        End Get
        Set(ByVal Value As Int32)

            Me.RichTextBox1.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property


    Public Property SelColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(Me.RichTextBox1.SelectionColor)
        End Get
        Set(ByVal Value As Integer)

            Me.RichTextBox1.SelectionColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    ''' <summary>
    ''' SelStart and SelLength narrow the box's Integer positions to Short. Positions above 32767
    ''' make the getter's conversion throw an OverflowException.
    ''' </summary>
    Public Property SelStart() As Short
        Get
            Return Me.RichTextBox1.SelectionStart
        End Get
        Set(ByVal Value As Short)
            Me.RichTextBox1.SelectionStart() = Value
        End Set
    End Property

    Public Property SelLength() As Short
        Get
            Return Me.RichTextBox1.SelectionLength
        End Get
        Set(ByVal Value As Short)
            Me.RichTextBox1.SelectionLength() = Value
        End Set
    End Property

    ''' <summary>
    ''' The font that formatting of the selection starts from: the selection's own, or the control's
    ''' font when the selection spans several fonts and so has none.
    ''' </summary>
    Private ReadOnly Property SelectionBaseFont() As Font
        Get
            Return If(Me.RichTextBox1.SelectionFont, Me.RichTextBox1.Font)
        End Get
    End Property

    Public Property SelFontSize() As Single
        Get
            ' CShort rounds the point size to a whole number, half to even: 10.5 reads back as 10
            ' and 11.5 as 12.
            Return CShort(Me.RichTextBox1.SelectionFont.Size)
        End Get
        Set(ByVal Value As Single)
            ' Keeps the family and style of the selection's base font and changes only the size.
            Me.RichTextBox1.SelectionFont = New Font(SelectionBaseFont.FontFamily, Value, SelectionBaseFont.Style)
        End Set
    End Property

    Public Property SelFontName() As String
        Get
            Return Me.RichTextBox1.SelectionFont.Name
        End Get
        Set(ByVal value As String)
            ' The family is taken from the font GDI+ resolved for the name, and size and style
            ' from the selection's base font.
            Using tempFont As New Font(value, SelectionBaseFont.Size, SelectionBaseFont.Style)
                Me.RichTextBox1.SelectionFont = New Font(tempFont.FontFamily, SelectionBaseFont.Size, SelectionBaseFont.Style)
            End Using
        End Set
    End Property

    Public Property SelText() As String
        Get
            Return Me.RichTextBox1.SelectedText
        End Get
        Set(ByVal value As String)
            Me.RichTextBox1.SelectedText = value
        End Set
    End Property

    ''' <summary>
    ''' The Short is the HorizontalAlignment value: Left=0, Right=1, Center=2. Unlike Alignment
    ''' below, it applies only to the current selection.
    ''' </summary>
    Public Property SelAlignment() As Short
        Get
            Return Me.RichTextBox1.SelectionAlignment
        End Get
        Set(ByVal value As Short)
            Me.RichTextBox1.SelectionAlignment = value
        End Set
    End Property

    Public Property SelBold() As Boolean
        Get
            Return Me.RichTextBox1.SelectionFont.Bold
        End Get
        Set(ByVal value As Boolean)
            ' Adds or masks out only the Bold bit of the base style: Bold|Italic with False gives
            ' Italic, and Regular with True gives Bold. SelItalic, SelUnderline and the Make*
            ' methods follow the same pattern.
            Dim fntstyle As FontStyle
            If value = True Then
                fntstyle = SelectionBaseFont.Style Or FontStyle.Bold
            Else
                fntstyle = SelectionBaseFont.Style And (Not FontStyle.Bold)
            End If

            Me.RichTextBox1.SelectionFont = New Font(SelectionBaseFont, fntstyle)
        End Set
    End Property

    Public Property SelItalic() As Boolean
        Get
            Return Me.RichTextBox1.SelectionFont.Italic
        End Get
        Set(ByVal value As Boolean)
            Dim fntstyle As FontStyle
            If value = True Then
                fntstyle = SelectionBaseFont.Style Or FontStyle.Italic
            Else
                fntstyle = SelectionBaseFont.Style And (Not FontStyle.Italic)
            End If

            Me.RichTextBox1.SelectionFont = New Font(SelectionBaseFont, fntstyle)
        End Set
    End Property

    Public Property SelUnderline() As Boolean
        Get
            Return Me.RichTextBox1.SelectionFont.Underline
        End Get
        Set(ByVal value As Boolean)
            Dim fntstyle As FontStyle
            If value = True Then
                fntstyle = SelectionBaseFont.Style Or FontStyle.Underline
            Else
                fntstyle = SelectionBaseFont.Style And (Not FontStyle.Underline)
            End If

            Me.RichTextBox1.SelectionFont = New Font(SelectionBaseFont, fntstyle)
        End Set
    End Property

    Public Property SelIndent() As Integer
        Get
            Return Me.RichTextBox1.SelectionIndent
        End Get
        Set(ByVal value As Integer)
            Me.RichTextBox1.SelectionIndent = value
        End Set
    End Property

    Public Property SelHangingIndent() As Integer
        Get
            Return Me.RichTextBox1.SelectionHangingIndent
        End Get
        Set(ByVal value As Integer)
            Me.RichTextBox1.SelectionHangingIndent = value
        End Set
    End Property

    Public Property SelBullet() As Boolean
        Get
            Return Me.RichTextBox1.SelectionBullet
        End Get
        Set(ByVal value As Boolean)
            Me.RichTextBox1.SelectionBullet = value
        End Set
    End Property

    Public Shadows Property Text() As String
        Get
            Return Me.RichTextBox1.Text
        End Get
        Set(ByVal value As String)
            Me.RichTextBox1.Text = value
        End Set
    End Property

    Public Property RTF() As String
        Get
            Return Me.RichTextBox1.Rtf
        End Get
        Set(ByVal value As String)
            Me.RichTextBox1.Rtf = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the whole control's font. Name and size come from the control font, but the style
    ''' comes from the selection's base font.
    ''' </summary>
    Public Property FontName() As String
        Get
            Return Me.RichTextBox1.Font.Name
        End Get
        Set(ByVal value As String)
            Dim fntstyle As FontStyle = SelectionBaseFont.Style
            Me.RichTextBox1.Font = New Font(value, Me.RichTextBox1.Font.Size, fntstyle)
        End Set
    End Property

    Public Property FontSize() As Single
        Get
            Return Me.RichTextBox1.Font.Size
        End Get
        Set(ByVal value As Single)
            Dim fntstyle As FontStyle = SelectionBaseFont.Style
            Me.RichTextBox1.Font = New Font(Me.RichTextBox1.Font.Name, value, fntstyle)
        End Set
    End Property

    Public Property FontItalic() As Boolean
        Get
            Return Me.RichTextBox1.Font.Italic
        End Get
        Set(ByVal value As Boolean)

            ' Sets the whole control's style to exactly Italic or Regular, so bold or underline on
            ' the control font are dropped: a Bold font set True becomes Italic alone.
            Dim fntstyle As FontStyle
            If value = True Then
                fntstyle = System.Drawing.FontStyle.Italic
            Else
                fntstyle = FontStyle.Regular

            End If

            Me.RichTextBox1.Font = New Font(Me.RichTextBox1.Font.Name, Me.RichTextBox1.Font.Size, fntstyle)
        End Set
    End Property

    ''' <summary>
    ''' Applies the alignment to all text, then puts the selection back. SelectionLength is set to 0
    ''' before SelectionStart, so the old selection is restored starting from a collapsed one; e.g.
    ''' start 4 and length 3 end up as characters 4 to 6 again.
    ''' </summary>
    Public Property Alignment() As Short
        Get
            Return Me.RichTextBox1.SelectionAlignment
        End Get
        Set(ByVal value As Short)
            Dim start As Integer = Me.RichTextBox1.SelectionStart
            Dim length As Integer = Me.RichTextBox1.SelectionLength

            Me.RichTextBox1.SelectAll()
            Me.RichTextBox1.SelectionAlignment = value
            Me.RichTextBox1.SelectionLength = 0
            Me.RichTextBox1.SelectionStart = start
            Me.RichTextBox1.SelectionLength = length
        End Set
    End Property

    ''' <summary>
    ''' The getter converts the RightToLeft enum to Boolean: No (0) reads as False, and any other
    ''' value reads as True.
    ''' </summary>
    Public Property RightToLeft() As Boolean
        Get
            Return Me.RichTextBox1.RightToLeft
        End Get
        Set(ByVal value As Boolean)
            If value = True Then
                Me.RichTextBox1.RightToLeft = System.Windows.Forms.RightToLeft.Yes
            Else
                Me.RichTextBox1.RightToLeft = System.Windows.Forms.RightToLeft.No
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Short is the BorderStyle enum value: None=0, FixedSingle=1, Fixed3D=2.
    ''' </summary>
    Public Property BorderStyle() As Short
        Get
            Return Me.RichTextBox1.BorderStyle
        End Get
        Set(ByVal value As Short)
            Me.RichTextBox1.BorderStyle = value
        End Set
    End Property


    ''' <summary>
    ''' Held and returned as set; nothing shown here applies it to the text box.
    ''' </summary>
    Private m_Charset As Integer = 0
    Public Property Charset() As Integer
        Get
            Return m_Charset
        End Get
        Set(ByVal Value As Integer)
            m_Charset = Value
        End Set
    End Property

    Public ReadOnly Property TextBoxWidth() As Integer
        Get
            Return Me.RichTextBox1.Width
        End Get
    End Property

    Public Property RightMargin() As Integer
        Get
            Return Me.RichTextBox1.RightMargin
        End Get
        Set(ByVal value As Integer)
            Me.RichTextBox1.RightMargin = value
        End Set
    End Property

    Public ReadOnly Property CanUndo() As Boolean
        Get
            Return Me.RichTextBox1.CanUndo
        End Get

    End Property

#End Region ' Properties

#Region "Methods"
    Public Sub MakeBold(ByVal value As Boolean)
        Dim fntstyle As FontStyle
        If value = True Then
            fntstyle = SelectionBaseFont.Style Or FontStyle.Bold
        Else
            fntstyle = SelectionBaseFont.Style And (Not FontStyle.Bold)
        End If

        Me.RichTextBox1.SelectionFont = New Font(SelectionBaseFont, fntstyle)
    End Sub

    Public Sub MakeItalic(ByVal value As Boolean)
        Dim fntstyle As FontStyle
        If value = True Then
            fntstyle = SelectionBaseFont.Style Or FontStyle.Italic
        Else
            fntstyle = SelectionBaseFont.Style And (Not FontStyle.Italic)
        End If

        Me.RichTextBox1.SelectionFont = New Font(SelectionBaseFont, fntstyle)
    End Sub

    Public Sub MakeUnderline(ByVal value As Boolean)
        Dim fntstyle As FontStyle
        If value = True Then
            fntstyle = SelectionBaseFont.Style Or FontStyle.Underline
        Else
            fntstyle = SelectionBaseFont.Style And (Not FontStyle.Underline)
        End If

        Me.RichTextBox1.SelectionFont = New Font(SelectionBaseFont, fntstyle)
    End Sub

    Public Sub LoadFile(ByVal fileName As String)
        Me.RichTextBox1.LoadFile(fileName)
    End Sub

    ''' <summary>
    ''' fileType is passed as a RichTextBoxStreamType value, e.g. 0 for RichText or 1 for PlainText.
    ''' </summary>
    Public Sub SaveFile(ByVal fileName As String, ByVal fileType As Integer)
        Me.RichTextBox1.SaveFile(fileName, fileType)
    End Sub

    Public Sub Cut()
        Me.RichTextBox1.Cut()
    End Sub

    Public Sub Copy()
        Me.RichTextBox1.Copy()
    End Sub

    Public Sub Paste()
        Me.RichTextBox1.Paste()
    End Sub

    ''' <summary>
    ''' Undo is only called when the box reports something to undo, so calling this with nothing to
    ''' undo does nothing.
    ''' </summary>
    Public Sub Undo()
        If Me.RichTextBox1.CanUndo = True Then
            Me.RichTextBox1.Undo()
        End If
    End Sub


    ''' <summary>
    ''' Maps option codes to find flags: 2 for WholeWord, 4 for MatchCase, 6 for both. 0 or any
    ''' other code leaves ops at its default, None. The result is the box's Find result, the index
    ''' of the match.
    ''' </summary>
    Public Function Find(ByVal text As String, ByVal startPos As Integer, ByVal options As Integer) As Integer
        Dim ops As RichTextBoxFinds

        Select Case options
            Case 0
                ops = RichTextBoxFinds.None
            Case 2
                ops = RichTextBoxFinds.WholeWord
            Case 4
                ops = RichTextBoxFinds.MatchCase
            Case 6
                ops = RichTextBoxFinds.WholeWord Or RichTextBoxFinds.MatchCase
        End Select

        Return Me.RichTextBox1.Find(text, startPos, ops)


    End Function

    ''' <summary>
    ''' Rebuilds Text without count characters from startIndex. Any exception, such as a range
    ''' outside the text, is swallowed and the text stays unchanged. RemoveTextForward below does
    ''' the same, cutting everything from startIndex to the end.
    ''' </summary>
    Public Sub RemoveText(ByVal startIndex As Integer, ByVal count As Integer)
        Try
            Me.RichTextBox1.Text = Me.RichTextBox1.Text.Remove(startIndex, count)
        Catch ex As Exception
        End Try

    End Sub

    Public Sub RemoveTextForward(ByVal startIndex As Integer)
        Try
            Me.RichTextBox1.Text = Me.RichTextBox1.Text.Remove(startIndex)
        Catch ex As Exception
        End Try

    End Sub

    Public Function CharactersInLineOne() As Integer
        Return Me.GetLineLength(0)
    End Function

    ''' <summary>
    ''' Returns 0 when the box has fewer than two lines, instead of asking for a line that does not
    ''' exist.
    ''' </summary>
    Public Function CharactersInLineTwo() As Integer
        If Me.GetLineCount() > 1 Then
            Return Me.GetLineLength(1)
        Else
            Return 0
        End If
    End Function

    Public Sub Clear()
        Me.RichTextBox1.Clear()
        Me.RichTextBox1.SelectionAlignment = HorizontalAlignment.Center
    End Sub

    Public Sub ShowText()
        MsgBox(Me.RichTextBox1.Text)
    End Sub

    ''' <summary>
    ''' Reads from the box's Lines array, so an index outside it throws, unlike GetLine, which uses
    ''' messages.
    ''' </summary>
    Public Function Lines(ByVal lineNumber As Integer) As String
        Return Me.RichTextBox1.Lines(lineNumber)
    End Function

    ''' <summary>
    ''' Finds the line's first character with EM_LINEINDEX and its length with EM_LINELENGTH, then
    ''' copies the line with EM_GETLINE. Empty text or a zero-length line returns "" with no copy.
    ''' </summary>
    Public Function GetLine(ByVal LineNumber As Integer) As String
        Dim len As Integer
        Dim ret As Integer
        Dim line As String

        Dim retval As String

        If Me.RichTextBox1.Text = "" Then
            retval = ""
        Else


            Dim r As IntPtr = SendMessage(Me.RichTextBox1.Handle, _
               EM_LINEINDEX, _
               New System.IntPtr(LineNumber), _
               System.IntPtr.Zero)

            Dim chr As Integer = r.ToInt32   ' find first char in line
            r = SendMessage(Me.RichTextBox1.Handle, _
               EM_LINELENGTH, _
               New System.IntPtr(chr), _
               System.IntPtr.Zero)

            len = r.ToInt32

            If len = 0 Then
                retval = ""
            Else

                Try
                    ' EM_GETLINE reads the buffer size from the buffer's first character. For a
                    ' 5-character line, the buffer is ChrW(5) plus 4 spaces, 5 characters in all.
                    line = ChrW(len) & Space(len - 1)

                    r = SendMessageW(Me.RichTextBox1.Handle, _
                    EM_GETLINE, _
                    New System.IntPtr(LineNumber), _
                    line)
                    ret = r.ToInt32

                    ' The message returns how many characters it copied, and Left keeps only
                    ' those; any failure in this step gives "".
                    retval = Strings.Left(line, ret)
                Catch ex As Exception
                    retval = ""
                End Try

            End If
        End If

        Return retval

    End Function

    Public Function GetAllLines() As String()
        Dim ret As String()
        ' EM_GETLINECOUNT gives the count, and one less is the top index for ReDim: 3 lines give
        ' lineCount 2 and an array of indices 0 to 2, each filled by GetLine.
        Dim r As IntPtr = SendMessage(Me.RichTextBox1.Handle, EM_GETLINECOUNT, System.IntPtr.Zero, System.IntPtr.Zero)
        Dim lineCount As Integer = r.ToInt32() - 1
        ReDim ret(lineCount)

        For iLine As Integer = 0 To lineCount
            ret(iLine) = GetLine(iLine)
        Next iLine
        Return ret
    End Function

    Public Function GetLineCount() As Short
        Dim r As IntPtr = SendMessage(Me.RichTextBox1.Handle, _
               EM_GETLINECOUNT, _
               System.IntPtr.Zero, _
               System.IntPtr.Zero)
        Return r.ToInt32
    End Function

    ''' <summary>
    ''' EM_LINEINDEX turns the line number into the index of its first character. EM_LINELENGTH,
    ''' given that index, returns the length of the line that holds it, so a line "cde" gives 3. The
    ''' count is returned as Short.
    ''' </summary>
    Public Function GetLineLength(ByVal LineNumber As Integer) As Short

        Dim len As Integer

        Dim r As IntPtr = SendMessage(Me.RichTextBox1.Handle, _
           EM_LINEINDEX, _
           New System.IntPtr(LineNumber), _
           System.IntPtr.Zero)

        Dim chr As Integer = r.ToInt32   ' find first char in line
        r = SendMessage(Me.RichTextBox1.Handle, _
           EM_LINELENGTH, _
           New System.IntPtr(chr), _
           System.IntPtr.Zero)

        len = r.ToInt32

        Return CShort(len)
    End Function

    Public Function GetCurrentLineNumber() As Short
        Return Me.RichTextBox1.GetLineFromCharIndex(Me.RichTextBox1.SelectionStart)
    End Function

    ''' <summary>
    ''' Uses the index just past the selection: start 2 and length 5 ask for the line of character
    ''' 7.
    ''' </summary>
    Public Function GetLastLineSelected() As Short
        Return Me.RichTextBox1.GetLineFromCharIndex(Me.RichTextBox1.SelectionStart + Me.RichTextBox1.SelectionLength)
    End Function

    Public Function GetFirstCharIndexFromLine(ByVal LineNumber As Integer) As Short
        Return Me.RichTextBox1.GetFirstCharIndexFromLine(LineNumber)
    End Function

    Public Function GetFirstCharIndexOfCurrentLine() As Short
        Return Me.RichTextBox1.GetFirstCharIndexOfCurrentLine
    End Function

#End Region


#Region "Input Handling: Unicode"
    ' Define the MapVirtualKey function enumeration.
    Enum MapType As UInteger
        ''' <summary>
        ''' Values passed as MapVirtualKey's map type: KeyDown uses MAPVK_VK_TO_CHAR for the
        ''' dead-key check, and KeyCodeToUnicode uses MAPVK_VK_TO_VSC to get a scan code.
        ''' </summary>
        MAPVK_VK_TO_VSC = &H0
        MAPVK_VSC_TO_VK = &H1
        MAPVK_VK_TO_CHAR = &H2
        MAPVK_VSC_TO_VK_EX = &H3
    End Enum

    Public Property EnableKeyCodetoUnicode As Boolean
        Get
            Return m_enableKeycodeToUnicode
        End Get
        Set(ByVal value As Boolean)
            m_enableKeycodeToUnicode = value
        End Set
    End Property

    ''' <summary>
    ''' Turns a virtual key into the text it would type under the current thread's keyboard layout,
    ''' using the live state of all 256 keys so Shift, AltGr and Caps Lock are taken into account.
    ''' The scan code comes from MapVirtualKey, and ToUnicodeEx writes at most 5 characters with
    ''' flags 0. Its return value is ignored, so a key that produces nothing gives an empty string.
    ''' </summary>
    Public Function KeyCodeToUnicode(ByVal key As Keys) As String

        Dim keyState = New Byte(255) {}
        Dim ret = GetKeyboardState(keyState)

        ' Check return value.
        If Not ret Then
            ' Value is 0, return an empty string. 
            Return ""
        End If

        Dim vkCode = CUInt(key)
        Dim scanCode = MapVirtualKey(vkCode, MapType.MAPVK_VK_TO_VSC)
        ' Thread id 0 selects the keyboard layout of the calling thread, the UI thread that runs
        ' KeyDown.
        Dim inputLocaleId = GetKeyboardLayout(0)

        Dim unicode = New StringBuilder()
        ToUnicodeEx(vkCode, scanCode, keyState, unicode, 5, 0, inputLocaleId)

        Return unicode.ToString()


    End Function


#End Region ' Input Handling: Unicode

End Class

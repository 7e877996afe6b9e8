' Hosts a Windows Forms user control that a COM host uses through the _InteropSubtitleHolder
' interface. It shows figures for a current, a last and a next subtitle in groups of labels, msk
' text boxes and duration shapes. The host reads and writes those figures only as strings,
' Booleans and Integer colors, so every Color that crosses the interface goes through the
' ActiveXControlHelpers conversions. Window messages, focus changes in child controls and clicks
' become the managed Enter, Leave and validation events, or events raised back to the host. The
' Last and Next groups are shown, hidden and cleared as units, and ClearSyncGroup resets all three
' groups at once.
Imports System.ComponentModel
Imports System.Security.Permissions

Partial Public Class InteropSubtitleHolder
    Inherits System.Windows.Forms.UserControl
    Implements _InteropSubtitleHolder

#Region "Implementation of the InteropUserControl and the _InteropUserControl"
    ''' <summary>
    ''' The runtime calls this when the assembly is registered for COM and passes the type being
    ''' registered. The registry work itself is done in ComRegistration.RegisterControl.
    ''' EditorBrowsable Never keeps the method out of IntelliSense.
    ''' </summary>
    <System.Runtime.InteropServices.ComRegisterFunction()> _
      <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
      Private Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t)
    End Sub
    ''' <summary>
    ''' Counterpart of Register, called when the assembly is unregistered from COM. Keep it paired
    ''' with Register so that whatever RegisterControl writes is removed again.
    ''' </summary>
    <System.Runtime.InteropServices.ComUnregisterFunction()> _
      <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
      Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub

    ''' <summary>
    ''' Shadows the inherited Click event so that the host sees a Click with no arguments, since
    ''' RaiseEvent passes none. The handler below raises it from the base-class click.
    ''' </summary>
    Public Shadows Event Click As ClickEventHandler


    ''' <summary>
    ''' Bound to MyBase.Click because inside this class the name Click now refers to the shadowing
    ''' event. The base Windows Forms event is the one that actually fires when the mouse is
    ''' clicked.
    ''' </summary>
    Private Sub InteropUserControl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub
    ''' <summary>
    ''' DoubleClick is not shadowed, so Me.DoubleClick is the base event. It is forwarded to the
    ''' host as DblClick with no sender or arguments.
    ''' </summary>
    Private Sub InteropUserControl_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub


    '' Properties

    Public Shadows Property Visible() As Boolean Implements _InteropSubtitleHolder.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Visible above and Enabled here are shadowed only so that they appear on the COM interface.
    ''' Both read and write the base property unchanged.
    ''' </summary>
    Public Shadows Property Enabled() As Boolean Implements _InteropSubtitleHolder.Enabled
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' The interface carries colors as Integer. The getter converts ForeColor out, and the setter
    ''' converts the Integer back to a Color before assigning it, so a value that is written and
    ''' then read passes through both conversions.
    ''' </summary>
    Public Property ForegroundColor() As Integer Implements _InteropSubtitleHolder.ForegroundColor
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' Same conversion pattern as ForegroundColor, applied to BackColor.
    ''' </summary>
    Public Property BackgroundColor() As Integer Implements _InteropSubtitleHolder.BackgroundColor
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' The getter always returns Nothing and the setter always clears the base image, so no
    ''' background image can be set through this property. A non-Nothing value only makes an
    ''' information box appear first.
    ''' </summary>
    Public Overrides Property BackgroundImage() As Image Implements _InteropSubtitleHolder.BackgroundImage
        Get
            Return Nothing
        End Get
        Set(ByVal value As Image)
            If Not value Is Nothing Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Overridden only so that Refresh is listed on the interface; it behaves exactly like the base
    ''' method.
    ''' </summary>
    Public Overrides Sub Refresh() Implements _InteropSubtitleHolder.Refresh
        MyBase.Refresh()
    End Sub

    ''' <summary>
    ''' Each time the control loses focus it is passed to ActiveXControlHelpers.HandleFocus, which
    ''' does the host-side focus handling.
    ''' </summary>
    Private Sub UserControl_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

    ''' <summary>
    ''' The LinkDemand limits callers of this override to code that holds the unmanaged-code
    ''' permission. The branches below only add work before default processing; every message,
    ''' handled or not, reaches MyBase.WndProc at the end.
    ''' </summary>
    <SecurityPermission(SecurityAction.LinkDemand, Flags:=SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' A focus message on the control's own window raises Enter directly, so Enter handlers run
        ' when the host gives the window focus.
        If m.Msg = ActiveXControlHelpers.WM_SETFOCUS Then
            Me.OnEnter(New System.EventArgs)

        ElseIf m.Msg = ActiveXControlHelpers.WM_PARENTNOTIFY AndAlso _
            (m.WParam.ToInt32 = ActiveXControlHelpers.WM_LBUTTONDOWN OrElse _
             m.WParam.ToInt32 = ActiveXControlHelpers.WM_RBUTTONDOWN) Then

            ' WM_PARENTNOTIFY with a left or right button-down in WParam means a child window was
            ' clicked. Enter is raised only when focus is not already inside the control, so
            ' clicking from one child to another while the control is active does not raise Enter
            ' again.
            If Not Me.ContainsFocus Then
                Me.OnEnter(New System.EventArgs)
            End If

        ElseIf m.Msg = ActiveXControlHelpers.WM_DESTROY AndAlso Not Me.IsDisposed AndAlso Not Me.Disposing Then
            ' On WM_DESTROY the control disposes itself. The IsDisposed and Disposing checks
            ' prevent a second Dispose if the message arrives while disposal is already under way.
            ' GC.Collect then forces a full collection straight away.
            Me.Dispose()
            GC.Collect()
        End If

        ' This runs for WM_DESTROY too, after Dispose, so the base class still performs its own
        ' destroy handling.
        MyBase.WndProc(m)
    End Sub

    ''' <summary>
    ''' Each child added to the control is passed to WireUpHandlers together with ValidationHandler.
    ''' Children added at any time, including by InitializeComponent, are therefore linked into the
    ''' control-level Leave and validation sequence.
    ''' </summary>
    Private Sub InteropUserControl_ControlAdded(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    ''' <summary>
    ''' Only acts once focus has left every child; while ContainsFocus is True it returns and does
    ''' nothing. It then raises Leave and, if CausesValidation is set, raises Validating and then
    ''' Validated. If a Validating handler sets Cancel and there is an ActiveControl, focus goes
    ''' back to that child and Validated is skipped. If Cancel is set but ActiveControl is Nothing,
    ''' Validated still runs.
    ''' </summary>
    Friend Sub ValidationHandler(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.ContainsFocus Then Return

        Me.OnLeave(e)

        If Me.CausesValidation Then
            Dim validationArgs As New System.ComponentModel.CancelEventArgs
            Me.OnValidating(validationArgs)

            If validationArgs.Cancel AndAlso Me.ActiveControl IsNot Nothing Then
                Me.ActiveControl.Focus()
            Else
                Me.OnValidated(e)
            End If
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The order of steps matters here: InitializeComponent creates the child controls, including
    ''' ToolStripMain, before any line below uses them.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        InitializeComponent()

        'this call is COM-interop friendly
        OnCreateControl()

        ' The renderer is replaced and then cast to ToolStripProfessionalRenderer so that rounded
        ' edges can be turned off. The cast succeeds only while clsMyToolStripRenderer derives
        ' from that class; otherwise an InvalidCastException is thrown from the constructor.
        ToolStripMain.Renderer = New clsMyToolStripRenderer
        CType(ToolStripMain.Renderer, ToolStripProfessionalRenderer).RoundedEdges = False

        ' EnableVisualStyles applies to the whole application, not just this control, and it runs
        ' on every construction.
        Application.EnableVisualStyles()

        ' Runs once for each control constructed, after the toolbar has been set up.
        clsPACReader.OpenUniPAC()

    End Sub

    ''' <summary>
    ''' Builds a Regular font, or an Italic one when isItalic is True. For example, (name, 12, True)
    ''' yields a 12-point italic font, because this Font constructor measures size in points.
    ''' </summary>
    Private Function CreateFont(ByVal fontName As String, ByVal fontSize As Single, ByVal isItalic As Boolean) As Font
        Dim fs As FontStyle
        fs = FontStyle.Regular
        If isItalic Then fs = fs Or FontStyle.Italic
        Return New Font(fontName, fontSize, fs)
    End Function

    '-------------------------------------------------------------------------------------
    'set/get properties of main UI controls
    '-------------------------------------------------------------------------------------

    Private selectedColor As Color = System.Drawing.Color.FromArgb(255, 192, 128)
    ''' <summary>
    ''' Fixed RGB colors: selectedColor above is (255,192,128), and this one is (240,240,240), a
    ''' very light gray.
    ''' </summary>
    Private nonSelectedColor As Color = System.Drawing.Color.FromArgb(240, 240, 240)

    ''' <summary>
    ''' Shows the seven figure labels of the Last group. Their text is not touched, so whatever was
    ''' last set appears again unless the host sets new values first.
    ''' </summary>
    Public Sub MakeVisibleLast() Implements _InteropSubtitleHolder.MakeVisibleLast
        labelCPSLast.Visible = True
        labelLineOneCharsLast.Visible = True
        labelLinesLast.Visible = True
        labelLineTwoCharsLast.Visible = True
        labelOLLast.Visible = True
        labelRowNumberLast.Visible = True
        labelSubNrLast.Visible = True
    End Sub

    ''' <summary>
    ''' Same as MakeVisibleLast, for the seven labels of the Next group.
    ''' </summary>
    Public Sub MakeVisibleNext() Implements _InteropSubtitleHolder.MakeVisibleNext
        labelCPSNext.Visible = True
        labelLineOneCharsNext.Visible = True
        labelLinesNext.Visible = True
        labelLineTwoCharsNext.Visible = True
        labelOLNext.Visible = True
        labelRowNumberNext.Visible = True
        labelSubNrNext.Visible = True
    End Sub

    ''' <summary>
    ''' Besides hiding the labels, this blanks the in, out and duration boxes of the Last group,
    ''' which are not themselves hidden. The labels keep their text while hidden.
    ''' </summary>
    Public Sub MakeInvisibleLast() Implements _InteropSubtitleHolder.MakeInvisibleLast
        labelCPSLast.Visible = False
        labelLineOneCharsLast.Visible = False
        labelLinesLast.Visible = False
        labelLineTwoCharsLast.Visible = False
        labelOLLast.Visible = False
        labelRowNumberLast.Visible = False
        labelSubNrLast.Visible = False

        mskInLast.Text = ""
        mskOutLast.Text = ""
        mskDurationLast.Text = ""

    End Sub

    ''' <summary>
    ''' Mirrors MakeInvisibleLast for the Next group: it hides the labels and blanks the three msk
    ''' boxes.
    ''' </summary>
    Public Sub MakeInvisibleNext() Implements _InteropSubtitleHolder.MakeInvisibleNext
        labelCPSNext.Visible = False
        labelLineOneCharsNext.Visible = False
        labelLinesNext.Visible = False
        labelLineTwoCharsNext.Visible = False
        labelOLNext.Visible = False
        labelRowNumberNext.Visible = False
        labelSubNrNext.Visible = False

        mskInNext.Text = ""
        mskOutNext.Text = ""
        mskDurationNext.Text = ""

    End Sub

    ''' <summary>
    ''' Hides Last and Next and empties their cue boxes, then blanks the text of the current group's
    ''' labels. Label colors, including labelOL's outline color, and the duration shape fills are
    ''' left as they were.
    ''' </summary>
    Public Sub ClearSyncGroup() Implements _InteropSubtitleHolder.ClearSyncGroup
        MakeInvisibleLast()
        MakeInvisibleNext()

        'clear labels
        labelCPS.Text = ""
        labelLineOneChars.Text = ""
        labelLines.Text = ""
        labelLineTwoChars.Text = ""
        labelOL.Text = ""
        labelRowNumber.Text = ""
        labelSubNr.Text = ""

    End Sub

    ''' <summary>
    ''' Disables every item except separators and the items named btnOpen and btnClose, which match
    ''' the empty Case by Name and so keep their state. Because itm is Object, Name and Enabled are
    ''' resolved by late binding. Only items whose type is exactly ToolStripSeparator count as
    ''' separators.
    ''' </summary>
    Public Sub DisableToolbarButtons() Implements _InteropSubtitleHolder.DisableToolbarButtons

        For Each itm As Object In ToolStripMain.Items
            If Not itm.GetType Is GetType(ToolStripSeparator) Then
                Select Case itm.Name
                    Case "btnOpen", "btnClose"
                    Case Else
                        itm.Enabled = False
                End Select
            End If
        Next

    End Sub

    ''' <summary>
    ''' Enables every non-separator item without exception, so an item that was disabled by any
    ''' other code is also re-enabled.
    ''' </summary>
    Public Sub EnableToolbarButtons() Implements _InteropSubtitleHolder.EnableToolbarButtons

        For Each itm As Object In ToolStripMain.Items
            If Not itm.GetType Is GetType(ToolStripSeparator) Then
                itm.Enabled = True
            End If
        Next

    End Sub

    ''' <summary>
    ''' The string properties of the current group pass text straight to and from the labels with no
    ''' parsing. The host supplies strings ready for display and gets back exactly what the label
    ''' holds.
    ''' </summary>
    Property NumberCurrent() As String Implements _InteropSubtitleHolder.NumberCurrent
        Get
            Return labelSubNr.Text
        End Get
        Set(ByVal value As String)
            labelSubNr.Text = value
        End Set
    End Property
    Property TotalLinesCurrent() As String Implements _InteropSubtitleHolder.TotalLinesCurrent
        Get
            Return labelLines.Text
        End Get
        Set(ByVal value As String)
            labelLines.Text = value
        End Set
    End Property
    Property CharsInLineOneCurrent() As String Implements _InteropSubtitleHolder.CharsInLineOneCurrent
        Get
            Return labelLineOneChars.Text
        End Get
        Set(ByVal value As String)
            labelLineOneChars.Text = value
        End Set
    End Property
    Property CharsInLineTwoCurrent() As String Implements _InteropSubtitleHolder.CharsInLineTwoCurrent
        Get
            Return labelLineTwoChars.Text
        End Get
        Set(ByVal value As String)
            labelLineTwoChars.Text = value
        End Set
    End Property
    Property ReadingSpeedCurrent() As String Implements _InteropSubtitleHolder.ReadingSpeedCurrent
        Get
            Return labelCPS.Text
        End Get
        Set(ByVal value As String)
            labelCPS.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Write-only: True shows labelOL in black and False shows it in silver. Since there is no
    ''' getter, the host has to track this state itself.
    ''' </summary>
    WriteOnly Property OutlineCurrent() As Boolean Implements _InteropSubtitleHolder.OutlineCurrent
        Set(ByVal value As Boolean)
            If value Then
                labelOL.ForeColor = System.Drawing.Color.Black
            Else
                labelOL.ForeColor = System.Drawing.Color.Silver
            End If
        End Set
    End Property
    Property RowCurrent() As String Implements _InteropSubtitleHolder.RowCurrent
        Get
            Return labelRowNumber.Text
        End Get
        Set(ByVal value As String)
            labelRowNumber.Text = value
        End Set
    End Property


    ''' <summary>
    ''' The current group's color properties use the same Integer-to-Color conversions as
    ''' ForegroundColor, applied to each label's ForeColor.
    ''' </summary>
    Property TotalLinesColor() As Integer Implements _InteropSubtitleHolder.TotalLinesColor
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(labelLines.ForeColor)
        End Get
        Set(ByVal value As Integer)
            labelLines.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Property CharsInLineOneColor() As Integer Implements _InteropSubtitleHolder.CharsInLineOneColor
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(labelLineOneChars.ForeColor)
        End Get
        Set(ByVal value As Integer)
            labelLineOneChars.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Property CharsInLineTwoColor() As Integer Implements _InteropSubtitleHolder.CharsInLineTwoColor
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(labelLineTwoChars.ForeColor)
        End Get
        Set(ByVal value As Integer)
            labelLineTwoChars.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Property ReadingSpeedColor() As Integer Implements _InteropSubtitleHolder.ReadingSpeedColor
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(labelCPS.ForeColor)
        End Get
        Set(ByVal value As Integer)
            labelCPS.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' Free text for labelInfo; ClearSyncGroup leaves it as it is.
    ''' </summary>
    Property InfoText() As String Implements _InteropSubtitleHolder.InfoText
        Get
            Return labelInfo.Text
        End Get
        Set(ByVal value As String)
            labelInfo.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The Last group's string properties mirror the current group's, on the labels that carry the
    ''' Last suffix.
    ''' </summary>
    Property NumberLast() As String Implements _InteropSubtitleHolder.NumberLast
        Get
            Return labelSubNrLast.Text
        End Get
        Set(ByVal value As String)
            labelSubNrLast.Text = value
        End Set
    End Property
    Property TotalLinesLast() As String Implements _InteropSubtitleHolder.TotalLinesLast
        Get
            Return labelLinesLast.Text
        End Get
        Set(ByVal value As String)
            labelLinesLast.Text = value
        End Set
    End Property
    Property CharsInLineOneLast() As String Implements _InteropSubtitleHolder.CharsInLineOneLast
        Get
            Return labelLineOneCharsLast.Text
        End Get
        Set(ByVal value As String)
            labelLineOneCharsLast.Text = value
        End Set
    End Property
    Property CharsInLineTwoLast() As String Implements _InteropSubtitleHolder.CharsInLineTwoLast
        Get
            Return labelLineTwoCharsLast.Text
        End Get
        Set(ByVal value As String)
            labelLineTwoCharsLast.Text = value
        End Set
    End Property
    Property ReadingSpeedLast() As String Implements _InteropSubtitleHolder.ReadingSpeedLast
        Get
            Return labelCPSLast.Text
        End Get
        Set(ByVal value As String)
            labelCPSLast.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Same black and silver rule as OutlineCurrent, applied to labelOLLast.
    ''' </summary>
    WriteOnly Property OutlineLast() As Boolean Implements _InteropSubtitleHolder.OutlineLast
        Set(ByVal value As Boolean)
            If value Then
                labelOLLast.ForeColor = System.Drawing.Color.Black
            Else
                labelOLLast.ForeColor = System.Drawing.Color.Silver
            End If
        End Set
    End Property
    Property RowLast() As String Implements _InteropSubtitleHolder.RowLast
        Get
            Return labelRowNumberLast.Text
        End Get
        Set(ByVal value As String)
            labelRowNumberLast.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Unlike the label properties, InCueLast, DurationLast and OutCueLast write to msk boxes,
    ''' which MakeInvisibleLast and ClearSyncGroup blank.
    ''' </summary>
    Property InCueLast() As String Implements _InteropSubtitleHolder.InCueLast
        Get
            Return mskInLast.Text
        End Get
        Set(ByVal value As String)
            mskInLast.Text = value
        End Set
    End Property
    Property DurationLast() As String Implements _InteropSubtitleHolder.DurationLast
        Get
            Return mskDurationLast.Text
        End Get
        Set(ByVal value As String)
            mskDurationLast.Text = value
        End Set
    End Property
    Property OutCueLast() As String Implements _InteropSubtitleHolder.OutCueLast
        Get
            Return mskOutLast.Text
        End Get
        Set(ByVal value As String)
            mskOutLast.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Color goes to the BackColor of shpDuration, a fill rather than a text color, and still
    ''' passes through the Integer conversion.
    ''' </summary>
    Property DurationColorCurrent() As Integer Implements _InteropSubtitleHolder.DurationColorCurrent
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(shpDuration.BackColor)
        End Get
        Set(ByVal value As Integer)
            shpDuration.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' Last-group counterpart of DurationColorCurrent, applied to the fill of shpDurationLast.
    ''' </summary>
    Property DurationColorLast() As Integer Implements _InteropSubtitleHolder.DurationColorLast
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(shpDurationLast.BackColor)
        End Get
        Set(ByVal value As Integer)
            shpDurationLast.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property


    ''' <summary>
    ''' Where Last sits in these names varies (TotalLinesColorLast but CharsInLineOneLastColor).
    ''' Each member must keep the exact name the interface declares.
    ''' </summary>
    Property TotalLinesColorLast() As Integer Implements _InteropSubtitleHolder.TotalLinesColorLast
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(labelLinesLast.ForeColor)
        End Get
        Set(ByVal value As Integer)
            labelLinesLast.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Property CharsInLineOneLastColor() As Integer Implements _InteropSubtitleHolder.CharsInLineOneLastColor
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(labelLineOneCharsLast.ForeColor)
        End Get
        Set(ByVal value As Integer)
            labelLineOneCharsLast.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Property CharsInLineTwoLastColor() As Integer Implements _InteropSubtitleHolder.CharsInLineTwoLastColor
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(labelLineTwoCharsLast.ForeColor)
        End Get
        Set(ByVal value As Integer)
            labelLineTwoCharsLast.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Property ReadingSpeedColorLast() As Integer Implements _InteropSubtitleHolder.ReadingSpeedColorLast
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(labelCPSLast.ForeColor)
        End Get
        Set(ByVal value As Integer)
            labelCPSLast.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' The Next group's string properties mirror the Last group's, on the labels that carry the
    ''' Next suffix.
    ''' </summary>
    Property NumberNext() As String Implements _InteropSubtitleHolder.NumberNext
        Get
            Return labelSubNrNext.Text
        End Get
        Set(ByVal value As String)
            labelSubNrNext.Text = value
        End Set
    End Property
    Property TotalLinesNext() As String Implements _InteropSubtitleHolder.TotalLinesNext
        Get
            Return labelLinesNext.Text
        End Get
        Set(ByVal value As String)
            labelLinesNext.Text = value
        End Set
    End Property
    Property CharsInLineOneNext() As String Implements _InteropSubtitleHolder.CharsInLineOneNext
        Get
            Return labelLineOneCharsNext.Text
        End Get
        Set(ByVal value As String)
            labelLineOneCharsNext.Text = value
        End Set
    End Property
    Property CharsInLineTwoNext() As String Implements _InteropSubtitleHolder.CharsInLineTwoNext
        Get
            Return labelLineTwoCharsNext.Text
        End Get
        Set(ByVal value As String)
            labelLineTwoCharsNext.Text = value
        End Set
    End Property
    Property ReadingSpeedNext() As String Implements _InteropSubtitleHolder.ReadingSpeedNext
        Get
            Return labelCPSNext.Text
        End Get
        Set(ByVal value As String)
            labelCPSNext.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Same black and silver rule as OutlineCurrent, applied to labelOLNext.
    ''' </summary>
    WriteOnly Property OutlineNext() As Boolean Implements _InteropSubtitleHolder.OutlineNext
        Set(ByVal value As Boolean)
            If value Then
                labelOLNext.ForeColor = System.Drawing.Color.Black
            Else
                labelOLNext.ForeColor = System.Drawing.Color.Silver
            End If
        End Set
    End Property
    Property RowNext() As String Implements _InteropSubtitleHolder.RowNext
        Get
            Return labelRowNumberNext.Text
        End Get
        Set(ByVal value As String)
            labelRowNumberNext.Text = value
        End Set
    End Property
    ''' <summary>
    ''' These three write to the Next group's msk boxes, which MakeInvisibleNext blanks.
    ''' </summary>
    Property InCueNext() As String Implements _InteropSubtitleHolder.InCueNext
        Get
            Return mskInNext.Text
        End Get
        Set(ByVal value As String)
            mskInNext.Text = value
        End Set
    End Property
    Property DurationNext() As String Implements _InteropSubtitleHolder.DurationNext
        Get
            Return mskDurationNext.Text
        End Get
        Set(ByVal value As String)
            mskDurationNext.Text = value
        End Set
    End Property
    Property OutCueNext() As String Implements _InteropSubtitleHolder.OutCueNext
        Get
            Return mskOutNext.Text
        End Get
        Set(ByVal value As String)
            mskOutNext.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Next-group duration fill, converted the same way as DurationColorCurrent.
    ''' </summary>
    Property DurationColorNext() As Integer Implements _InteropSubtitleHolder.DurationColorNext
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(shpDurationNext.BackColor)
        End Get
        Set(ByVal value As Integer)
            shpDurationNext.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property


    ''' <summary>
    ''' Next-group label colors, each converted between Integer and the label's ForeColor.
    ''' </summary>
    Property TotalLinesColorNext() As Integer Implements _InteropSubtitleHolder.TotalLinesColorNext
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(labelLinesNext.ForeColor)
        End Get
        Set(ByVal value As Integer)
            labelLinesNext.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Property CharsInLineOneNextColor() As Integer Implements _InteropSubtitleHolder.CharsInLineOneNextColor
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(labelLineOneCharsNext.ForeColor)
        End Get
        Set(ByVal value As Integer)
            labelLineOneCharsNext.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Property CharsInLineTwoNextColor() As Integer Implements _InteropSubtitleHolder.CharsInLineTwoNextColor
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(labelLineTwoCharsNext.ForeColor)
        End Get
        Set(ByVal value As Integer)
            labelLineTwoCharsNext.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    Property ReadingSpeedColorNext() As Integer Implements _InteropSubtitleHolder.ReadingSpeedColorNext
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(labelCPSNext.ForeColor)
        End Get
        Set(ByVal value As Integer)
            labelCPSNext.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' A click on the panel and a click on txtSyncLast both raise LastSubtitleClicked with no
    ''' arguments, so the host cannot tell which one was clicked.
    ''' </summary>
    Private Sub panelSubtitleLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles panelSubtitleLast.Click, txtSyncLast.Click

        RaiseEvent LastSubtitleClicked()

    End Sub

    ''' <summary>
    ''' Same as the Last handler: a click on the panel or on txtSyncNext raises NextSubtitleClicked.
    ''' </summary>
    Private Sub panelSubtitleNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles panelSubtitleNext.Click, txtSyncNext.Click

        RaiseEvent NextSubtitleClicked()

    End Sub

    '-------------------------------------------------------------------------------------
    'main toolstrip
    '-------------------------------------------------------------------------------------


    Private Sub ToolStripMain_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripMain.ItemClicked
        ' The type must match exactly, so only plain ToolStripButton items raise ButtonClicked.
        ' Separators, subclasses and items such as Italicise, whose ButtonClick is handled
        ' separately, are filtered out. The host identifies the button only by its Name string, so
        ' renaming an item changes the value the host receives.
        If e.ClickedItem.GetType Is GetType(ToolStripButton) Then
            RaiseEvent ButtonClicked(e.ClickedItem.Name)
        End If
    End Sub

    ''' <summary>
    ''' Handles only the button part of Italicise, and raises ItalicButtonClicked with no arguments.
    ''' </summary>
    Private Sub Italicise_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Italicise.ButtonClick
        RaiseEvent ItalicButtonClicked()
    End Sub

End Class

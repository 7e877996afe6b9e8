' A toolbar user control exposed to COM: it republishes a few base-control properties as simple
' types, forwards clicks and focus messages to COM-style events, and keeps three toolbar buttons
' acting as a mutually exclusive mode selector. Clicking a mode button checks it, its
' CheckedChanged handler unchecks the other two, records the mode and enables or disables btnSort.
' ItemClicked separately reports every plain ToolStripButton click by name through ButtonClicked.
' Focus and validation are emulated by WndProc and by ValidationHandler, which
' ActiveXControlHelpers attaches to each child control as it is added.
Imports System.ComponentModel

'/*************************************************************************************************
' *  COM visible toolbar control. The ComClass attribute generates the class interface
' *  and the events interface from the public members and events below.
'*************************************************************************************************/
<ComClass(InteropReportToolbar.ClassId, InteropReportToolbar.InterfaceId, InteropReportToolbar.EventsId)> _
Public Class InteropReportToolbar

#Region " COM GUIDs "
    ''' <summary>
    ''' These GUIDs give the class, its generated interface and its events interface their COM
    ''' identity, so changing any of them means registered clients no longer find the same
    ''' component.
    ''' </summary>
    Public Const ClassId As String = "21276ad3-a7fb-40bd-a9d6-fff3b1f093c6"
    Public Const InterfaceId As String = "4234a613-06e6-4a1e-9001-88c493dd3195"
    Public Const EventsId As String = "95f8aac2-31e4-46fa-8a09-32243f5b1a88"
#End Region

#Region " ComRegister Functions"
    '/*************************************************************************************************
    ' * COM registration functions, called when the control is registered or unregistered.
    ' *************************************************************************************************/
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Runtime.InteropServices.ComRegisterFunctionAttribute()> _
    Private Shared Sub Register(ByVal t As Type)
        ' Registration work is delegated entirely to ComRegistration, which receives the concrete
        ' type being registered.
        ComRegistration.RegisterControl(t)
    End Sub

    ''' <summary>
    ''' Hidden from IntelliSense and called by the registration tool when the assembly is
    ''' unregistered, mirroring Register.
    ''' </summary>
    <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Never), _
     Global.System.Runtime.InteropServices.ComUnregisterFunctionAttribute()> _
    Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub
#End Region

#Region " Events "
    '// ------------------------------------------------------------------------------------
    '// Begin : This section contains the events that are to be exposed by the
    '// : user control.
    ' // ------------------------------------------------------------------------------------

    Public Event Click()

    ''' <summary>
    ''' This handles clicks on the control's own surface only. panelBorder fills the control, and
    ''' clicks on child controls do not raise it.
    ''' </summary>
    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub

    '// ------------------------------------------------------------------------------------

    Public Event DblClick()

    ''' <summary>
    ''' Maps the WinForms DoubleClick event to the parameterless DblClick event that COM clients
    ''' receive.
    ''' </summary>
    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub

    '// ------------------------------------------------------------------------------------
    '// End : This section contains the events that are to be exposed by the
    '// : user control
    ' // ------------------------------------------------------------------------------------
#End Region

#Region " Required COM Interop members. Do not modify these "
    '// ------------------------------------------------------------------------------------
    '// These are the control properties that are exposed to COM clients.
    '// They intentionally do NOT expose the members of the base class directly,
    '// so that COM clients only see simple types.
    ' // ------------------------------------------------------------------------------------

    '==========================================================================================
    ' VISIBLE PROPERTY
    '==========================================================================================
    Public Shadows Property Visible() As Boolean
        Get
            ' Shadows replaces the inherited member so the COM interface shows a plain Boolean
            ' property backed by the base value.
            Return MyBase.Visible
        End Get
        Set(ByVal Value As Boolean)
            'Set the actual property, not self.
            MyBase.Visible = Value
        End Set
    End Property

    '==========================================================================================
    ' ENABLED PROPERTY
    '==========================================================================================
    Public Shadows Property Enabled() As Boolean
        Get
            ' Same pattern as Visible: the shadowing property reads and writes the base Enabled
            ' state.
            Return MyBase.Enabled
        End Get
        Set(ByVal Value As Boolean)
            'Set the actual property, not self.
            MyBase.Enabled = Value
        End Set
    End Property

    '==========================================================================================
    ' * FOREGROUND COLOR PROPERTY
    '==========================================================================================
    Public Shadows Property ForegroundColor() As Integer
        Get
            ' COM clients pass colours as OLE_COLOR integers, so both directions convert through
            ' ActiveXControlHelpers rather than exposing System.Drawing.Color.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal Value As Integer)
            'Set the actual property, not self.
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    '==========================================================================================
    ' BACKGROUND COLOR PROPERTY
    '==========================================================================================
    Public Shadows Property BackgroundColor() As Integer
        Get
            ' Same integer conversion as ForegroundColor, applied to BackColor.
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal Value As Integer)
            'Set the actual property, not self.
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(Value)
        End Set
    End Property

    '==========================================================================================
    ' BACKGROUNDIMAGE PROPERTY
    '==========================================================================================
    Public Overrides Property BackgroundImage() As Image
        Get
            ' The getter always returns Nothing, whatever was assigned.
            Return Nothing
        End Get
        Set(ByVal Value As Image)
            ' Only a non-null image shows the message, so assigning Nothing clears quietly.
            If Not (Value Is Nothing) Then
                MsgBox("Setting the background image of an Interop UserControl is not " & _
                       "supported, please use a PictureBox instead.", _
                       MsgBoxStyle.Information)
            End If
            ' The base image is cleared in every case, so no background image is ever stored.
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    '==========================================================================================
    ' REFRESH METHOD
    '==========================================================================================
    Public Overrides Sub Refresh()
        ' The override only calls the base method; declaring it here puts Refresh among the public
        ' members the class exposes.
        MyBase.Refresh()
    End Sub

    '==========================================================================================
    ' END REQUIRED PROPERTY IMPLEMENTATIONS
    '==========================================================================================

    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ' Focus loss is handed to the helper together with this control instance.
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

#End Region

#Region " Constructor "
    '// ------------------------------------------------------------------------------------
    '// Constructor
    '// ------------------------------------------------------------------------------------
    Sub New()
        ' The designer's InitializeComponent must run before ToolStripMain is touched below,
        ' because it creates that toolbar.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        OnCreateControl()
        Application.EnableVisualStyles()

        ' The custom renderer is assigned first and then cast back, so the cast succeeds only if
        ' clsMyToolStripRenderer derives from ToolStripProfessionalRenderer; otherwise it throws
        ' InvalidCastException.
        ToolStripMain.Renderer = New clsMyToolStripRenderer
        CType(ToolStripMain.Renderer, ToolStripProfessionalRenderer).RoundedEdges = False
    End Sub
#End Region

#Region " Windows Message Processing "

    ''' <summary>
    ''' Overriding WndProc needs the unmanaged-code permission, which LinkDemand checks against the
    ''' immediate caller.
    ''' </summary>
    <System.Security.Permissions.SecurityPermission( _
           System.Security.Permissions.SecurityAction.LinkDemand, _
           Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' A COM host does not raise the WinForms Enter event itself, so WM_SETFOCUS is turned into
        ' OnEnter here.
        If m.Msg = ActiveXControlHelpers.WM_SETFOCUS Then
            'WM_SETFOCUS
            Me.OnEnter(New EventArgs)

        ElseIf (m.Msg = ActiveXControlHelpers.WM_PARENTNOTIFY) AndAlso _
            ((m.WParam.ToInt32() = ActiveXControlHelpers.WM_LBUTTONDOWN) OrElse _
             (m.WParam.ToInt32() = ActiveXControlHelpers.WM_RBUTTONDOWN)) Then
            'WM_PARENTNOTIFY for a left or right mouse button press on a child control
            If Not (Me.ContainsFocus) Then
                ' A mouse press on a child reaches this control as WM_PARENTNOTIFY; Enter is
                ' raised only when focus was outside the control, so clicks between children do
                ' not raise it repeatedly.
                Me.OnEnter(New EventArgs)
            End If
        ElseIf (m.Msg = ActiveXControlHelpers.WM_DESTROY) AndAlso Not IsDisposed AndAlso Not Disposing Then
            'WM_DESTROY
            Dispose()
            ' The IsDisposed and Disposing checks keep a second WM_DESTROY from disposing the
            ' control again.
            GC.Collect()
        End If

        ' Every message, including the ones handled above, still goes on to the base procedure.
        MyBase.WndProc(m)
    End Sub

#End Region

#Region " Control Added Event "

    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) _
        Handles Me.ControlAdded
        ' Each child added to the control gets ValidationHandler attached by the helper, which is
        ' how Leave and validation reach the host.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    ''' <summary>
    ''' Raises Leave and then, if CausesValidation is set, Validating; Validated follows only when
    ''' validation was not cancelled or there is no active control to refocus.
    ''' </summary>
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        ' While focus is still somewhere inside this control, nothing is raised.
        If (Me.ContainsFocus) Then Return
        Me.OnLeave(e)

        If (Me.CausesValidation) Then
            Dim ev As CancelEventArgs = New System.ComponentModel.CancelEventArgs()
            Me.OnValidating(ev)

            ' A cancelled Validating pulls focus back to the active child instead of raising
            ' Validated.
            If (ev.Cancel = True) AndAlso (Not Me.ActiveControl Is Nothing) Then
                Me.ActiveControl.Focus()
            Else
                Me.OnValidated(e)
            End If
        End If
    End Sub

#End Region

#Region " User Control specific variables/methods "
    '// ------------------------------------------------------------------------------------
    '// Begin: User Control specific variables/methods
    '// ------------------------------------------------------------------------------------
    Public Event ButtonClicked(ByVal ButtonName As String)

    Public Event ReferenceKeyEnter(ByVal referenceText As String)

    ''' <summary>
    ''' m_ErrorMode is True only in mode 0; m_Mode holds 0 for errors, 1 for stats and 2 for
    ''' references. Both keep their defaults, False and 0, until a CheckedChanged handler below sets
    ''' them.
    ''' </summary>
    Private m_ErrorMode As Boolean
    Private m_Mode As Integer

    Public ReadOnly Property ErrorMode() As Boolean
        Get
            Return m_ErrorMode
        End Get
    End Property
    Public ReadOnly Property Mode() As Integer
        Get
            Return m_Mode
        End Get
    End Property


    Private Sub ToolStripMain_ItemClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripMain.ItemClicked
        ' The exact type comparison means subclasses of ToolStripButton and other item types never
        ' raise ButtonClicked.
        If e.ClickedItem.GetType Is GetType(ToolStripButton) Then
            RaiseEvent ButtonClicked(e.ClickedItem.Name)
        End If
    End Sub
    ''' <summary>
    ''' Looks up a toolbar item by Name with late binding; the getter returns the Checked state of
    ''' the first matching ToolStripButton, or False when none matches, and the setter updates every
    ''' match.
    ''' </summary>
    Public Property ButtonChecked(ByVal buttonName As String) As Boolean
        Get
            Dim i As Object
            For Each i In Me.ToolStripMain.Items
                If i.GetType Is GetType(ToolStripButton) AndAlso i.Name = buttonName Then
                    Return i.Checked
                End If
            Next
        End Get
        Set(ByVal value As Boolean)
            Dim i As Object
            For Each i In Me.ToolStripMain.Items
                If i.GetType Is GetType(ToolStripButton) AndAlso i.Name = buttonName Then
                    i.Checked = value
                End If
            Next
        End Set
    End Property


    ''' <summary>
    ''' Clicking always checks the button, so clicking a mode button that is already checked leaves
    ''' it checked.
    ''' </summary>
    Private Sub btnErrors_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnErrors.Click
        btnErrors.Checked = True
    End Sub

    Private Sub btnStats_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStats.Click
        btnStats.Checked = True
    End Sub

    Private Sub btnReferences_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReferences.Click
        btnReferences.Checked = True
    End Sub

    ''' <summary>
    ''' Unchecking the other two buttons raises their CheckedChanged too, but those handlers do
    ''' nothing when their button is false, so there is no loop. For example, clicking btnStats
    ''' while btnErrors is checked gives Mode 1, ErrorMode False and disables btnSort.
    ''' </summary>
    Private Sub btnErrors_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnErrors.CheckedChanged
        If btnErrors.Checked = True Then
            btnStats.Checked = False
            btnReferences.Checked = False
            btnSort.Enabled = True
            m_ErrorMode = True
            m_Mode = 0
        End If
    End Sub

    ''' <summary>
    ''' Stats mode is 1; sorting is turned off for it.
    ''' </summary>
    Private Sub btnStats_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStats.CheckedChanged
        If btnStats.Checked = True Then
            btnErrors.Checked = False
            btnReferences.Checked = False
            btnSort.Enabled = False
            m_ErrorMode = False
            m_Mode = 1
        End If
    End Sub

    ''' <summary>
    ''' References mode is 2; as with stats, btnSort is disabled and ErrorMode is False.
    ''' </summary>
    Private Sub btnReferences_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReferences.CheckedChanged
        If btnReferences.Checked = True Then
            btnErrors.Checked = False
            btnStats.Checked = False
            btnSort.Enabled = False
            m_ErrorMode = False
            m_Mode = 2
        End If
    End Sub
#End Region

End Class

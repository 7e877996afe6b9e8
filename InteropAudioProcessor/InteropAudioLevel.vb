' A COM-visible Windows Forms user control that runs an audio analysis on a background worker and
' reports the outcome through events. StartProcessing copies its arguments into fields and starts
' BackgroundWorker1. DoWork builds a clsAudioProcessor from those fields, starts it and blocks
' until it finishes. ProgressChanged sends percentages to UpdateDisplay. RunWorkerCompleted may
' run FindStartEndSpeech, then saves the data, raises FinishAsyncEvent and disposes the processor
' and the worker. The read-only get properties pass through to the current processor, and the
' other regions expose base members, forward events and handle focus and validation for ActiveX
' hosts.
Option Explicit On

Imports System.IO

''' <summary>
''' ComClass takes the class, interface and events identities from the three constants below, so the
''' public members and events declared in this class form the COM interface.
''' </summary>
<ComClass(InteropAudioLevel.ClassId, InteropAudioLevel.InterfaceId, InteropAudioLevel.EventsId)> _
Public Class InteropAudioLevel
#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = "6d2548ba-e7fc-4338-a815-90b50e1ab379"
    Public Const InterfaceId As String = "30e1e965-14a6-43f3-8d1d-71722efb4b51"
    Public Const EventsId As String = "2dc38766-2fca-4eb6-ba78-7e3a7bd990b8"
#End Region

#Region "COM Registration"
    ' These routines perform the additional COM registration needed by 
    ' the Visual Basic UserControl

    <System.Runtime.InteropServices.ComRegisterFunctionAttribute(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private Shared Sub Register(ByVal t As Type)
        ' Runs when the assembly is registered for COM because of ComRegisterFunctionAttribute;
        ' the work is left to ComRegistration.
        ComRegistration.RegisterControl(t)
    End Sub
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never), System.Runtime.InteropServices.ComUnregisterFunctionAttribute()> _
    Private Shared Sub Unregister(ByVal t As Type)
        ' The counterpart of Register, run when the assembly is unregistered.
        ComRegistration.UnregisterControl(t)
    End Sub
#End Region

#Region "Private Event Forwarding - Exposed as public"
    ' These private routines handle events defined on the base classes that
    ' would otherwise be hidden. 

#Region "Click Event"

    ''' <summary>
    ''' Re-declared without arguments so COM clients receive a parameterless event; it is raised
    ''' from the base Click.
    ''' </summary>
    Public Event Click()

    Private Sub InteropUserControl_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        RaiseEvent Click()
    End Sub
#End Region
#Region "DblClick Event"

    Public Event DblClick()
    ''' <summary>
    ''' Forwards the control's DoubleClick as the parameterless DblClick event.
    ''' </summary>
    Private Sub InteropUserControl_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DoubleClick
        RaiseEvent DblClick()
    End Sub
#End Region

#End Region

#Region "Exposing properties, methods from base classes"

#Region "Visible property"
    ''' <summary>
    ''' In both VB6 and VB.NET interop scenarios this property will be visible. 
    ''' </summary>
    Public Shadows Property Visible() As Boolean
        Get
            ' Shadows declares the member in this class so it appears on the COM interface; get
            ' and set go straight to the base property.
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property
#End Region
#Region "Enabled property"
    Public Shadows Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property
#End Region
#Region "ForegroundColor property"
    ''' <summary>
    ''' The COM side sees an Integer OLE color rather than a Color structure; ActiveXControlHelpers
    ''' converts in both directions.
    ''' </summary>
    Public Property ForegroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property
#End Region
#Region "BackgroundColor property"
    Public Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property
#End Region
#Region "BackgroundImage property"
    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get
            ' Always reports no image, matching the setter, which always clears it.
            Return Nothing
        End Get
        Set(ByVal value As System.Drawing.Image)
            ' Only a non-Nothing image brings up the message; setting Nothing clears the image
            ' silently.
            If (value Is Nothing) = False Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property
#End Region

    ''' <summary>
    ''' DoWork assigns audio; until it does, this and the other pass-through getters fall off their
    ''' end and return the type's default, 0 or False.
    ''' </summary>
    Public ReadOnly Property getProgress() As Integer
        Get
            If audio IsNot Nothing Then
                Return audio.GetProgress()
            End If
        End Get
    End Property

    Public ReadOnly Property canGetCurrentPosSeeking() As Boolean
        Get
            If audio IsNot Nothing Then
                Return audio.CanGetCurrentPosSeeking()
            End If
        End Get
    End Property

    Public ReadOnly Property canGetDurationSeeking() As Boolean
        Get
            If audio IsNot Nothing Then
                Return audio.CanGetDurationSeeking()
            End If
        End Get

    End Property

    Public ReadOnly Property getPosition() As Double
        Get
            If audio IsNot Nothing Then
                Return audio.GetPosition
            End If
        End Get
    End Property

    Public ReadOnly Property getDuration() As Double
        Get
            If audio IsNot Nothing Then
                Return audio.GetDuration()
            End If
        End Get
    End Property

    Public ReadOnly Property getPositionSeeking() As Double
        Get
            If audio IsNot Nothing Then
                Return audio.GetPositionSeeking()
            End If
        End Get
    End Property

    Public ReadOnly Property getPositionFromOnFrame() As Double
        Get
            If audio IsNot Nothing Then
                Return audio.GetPositionFromOnFrame()
            End If
        End Get
    End Property

    ''' <summary>
    ''' Queries the processor each time; the m_totalFrames copy taken in DoWork is not used here.
    ''' </summary>
    Public ReadOnly Property getTotalFrames() As Integer
        Get
            If audio IsNot Nothing Then
                Return audio.GetTotalFrames()
            End If
        End Get
    End Property

    Public ReadOnly Property getAvgTimePerFrame() As Double
        Get
            If audio IsNot Nothing Then
                Return audio.AverageTimePerFrame
            End If

        End Get
    End Property

    Public ReadOnly Property isBusy() As Boolean
        Get
            ' True from RunWorkerAsync until RunWorkerCompleted has run.
            Return BackgroundWorker1.IsBusy()
        End Get
    End Property

    Public ReadOnly Property DataFileName() As String
        Get
            ' Set by RunWorkerCompleted from audio.SaveData, so it stays Nothing until a run
            ' completes without cancellation.
            Return m_dataFileName
        End Get
    End Property

    Public Property AudioStream() As Short
        Get
            ' Read by DoWork when it chooses the processor constructor, so it must be set before
            ' StartProcessing to affect that run.
            Return m_audioStream
        End Get
        Set(ByVal value As Short)
            m_audioStream = value
        End Set
    End Property

    Public Property isEnhancedSpeech() As Boolean
        Get
            ' Also selects the status text and, together with findSpeech, whether the speech
            ' search runs on completion.
            Return m_isEnhancedSpeech
        End Get
        Set(ByVal value As Boolean)
            m_isEnhancedSpeech = value
        End Set
    End Property

    ''' <summary>
    ''' In both VB6 and VB.NET interop scenarios this subroutine will be visible. 
    ''' </summary>
    Public Overrides Sub Refresh()
        ' Overridden only so the method is declared in this class and reaches the COM interface.
        MyBase.Refresh()
    End Sub
#End Region

#Region "Focus handling"

    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

#End Region

#Region "Constructor"

    ' The Windows Forms Designer requires a default constructor so 
    ' we re-declare it here.
    Public Sub New()
        ' InitializeComponent must create StatusLabel before OnCreateControl runs.
        MyBase.new()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' For a UserControl, OnCreateControl raises Load, so the Load handler sets the status text
        ' during construction.
        Me.OnCreateControl()
    End Sub

#End Region

#Region "Message Processing"
    <Security.Permissions.SecurityPermission(Security.Permissions.SecurityAction.LinkDemand, Flags:=Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As Message)

        If m.Msg = ActiveXControlHelpers.WM_SETFOCUS Then
            Dim args As New EventArgs()
            MyBase.OnEnter(args)
        Else
            If m.Msg = ActiveXControlHelpers.WM_PARENTNOTIFY Then
                ' A left or right button press reported by a child raises Enter only when focus is
                ' not already inside the control, so clicks within the control do not repeat
                ' Enter.
                If m.WParam.ToInt32() = ActiveXControlHelpers.WM_LBUTTONDOWN OrElse m.WParam.ToInt32() = ActiveXControlHelpers.WM_RBUTTONDOWN Then
                    If Not Me.ContainsFocus Then
                        Dim args As New EventArgs()
                        MyBase.OnEnter(args)
                    End If
                End If
            Else
                If m.Msg = ActiveXControlHelpers.WM_DESTROY Then
                    ' The guard disposes at most once, even if WM_DESTROY arrives during or after
                    ' disposal.
                    If Not IsDisposed AndAlso Not Disposing Then
                        Me.Dispose()
                        GC.Collect()
                    End If
                End If
            End If
        End If
        ' Every message, including the handled ones, still reaches the base WndProc.
        MyBase.WndProc(m)
    End Sub
#End Region

#Region "Focus Processing"

    ' VB6 handles hooking the controls as an Ambient Property
    ' extender automatically, .NET does not because by the 
    ' framework limits the ones it will hook 
    ' (see System.Windows.Forms.Control.CanRaiseEvents)
    ' we will go ahead and setup the hooks here for VB.NET 

    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Each child added to the control gets ValidationHandler wired up, so leaving a child can
        ' run this control's Leave and validation sequence.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub

    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As EventArgs)
        ' Focus moving between children inside the control is not a leave, so nothing is raised.
        If Me.ContainsFocus Then
            Return
        End If

        Me.OnLeave(e)

        If Me.CausesValidation Then
            Dim args As New System.ComponentModel.CancelEventArgs()
            Me.OnValidating(args)

            ' A cancelled Validating puts focus back on the active child; with no active child,
            ' Validated is raised even though validation was cancelled.
            If args.Cancel AndAlso Not (Me.ActiveControl Is Nothing) Then
                Me.ActiveControl.Focus()
            Else
                Me.OnValidated(e)
            End If
        End If
    End Sub

#End Region
#Region "Custom events , properties and methods"
    Public Delegate Sub StartEventHandler(ByVal simpleEventText As String)
    ''' <summary>
    ''' The last argument is the speech-activity file name, which is Nothing unless the speech
    ''' search ran and wrote its file.
    ''' </summary>
    Public Delegate Sub FinishAsyncEventHandler(ByVal success As Boolean, ByVal numberOfFramesProcessed As Integer, ByVal audioDataFileName As String, ByVal speechDataFileName As String)
    Public Delegate Sub FailedEventHandler(ByVal failedEventText As String)
    Public Delegate Sub AudioDataReady(ByVal maxItems As Integer)

    Public Event StartEvent As StartEventHandler
    Public Event FinishAsyncEvent As FinishAsyncEventHandler
    Public Event FailedAsyncEvent As FailedEventHandler
    Public Event AudioDataReadyEvent As AudioDataReady
    ''' <summary>
    ''' Raised by StartProcessing instead of starting a second run while one is underway.
    ''' </summary>
    Public Event WorkerIsBusy()
    Public Event SavingFile()

    Public WithEvents audio As clsAudioProcessor

    Private m_fileName As String
    Private m_dataFileName As String
    Private m_speechDataFileName As String
    Private m_frameRate As Single
    Private m_audioOnly As Boolean
    ''' <summary>
    ''' -1 marks that no stream was chosen, which makes DoWork use the constructor that takes
    ''' isEnhancedSpeech.
    ''' </summary>
    Private m_audioStream As Short = -1
    Private m_totalFrames As Integer
    Private m_isEnhancedSpeech As Boolean
    Private m_findSpeech As Boolean
    Private m_minDuration As Integer
    Private m_maxDuration As Integer
    Private m_minInterval As Integer
    Private m_InvalidThreshold As Integer

    Private Sub InteropAudioLevel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        StatusLabel.Text = "Initialising audio..."

    End Sub

    Public Sub StartProcessing(ByVal fileName As String, ByVal frameRate As Single, ByVal audioOnly As Boolean, ByVal minDuration As Integer, ByVal maxDuration As Integer, ByVal minInterval As Integer, ByVal invalidThreshold As Integer, Optional ByVal findSpeech As Boolean = False)

        ' A busy worker rejects the call before any field changes, so the running job keeps
        ' reading its own settings.
        If BackgroundWorker1.IsBusy() Then
            RaiseEvent WorkerIsBusy()
            Exit Sub
        End If
        m_fileName = fileName
        m_frameRate = frameRate
        m_audioOnly = audioOnly
        m_findSpeech = findSpeech
        ' Cleared so a speech file name from an earlier run is not reported for this one.
        m_speechDataFileName = Nothing
        m_minDuration = minDuration
        m_maxDuration = maxDuration
        m_minInterval = minInterval
        m_InvalidThreshold = invalidThreshold

        ' These flags must be set before RunWorkerAsync; otherwise ReportProgress and CancelAsync
        ' on the worker throw InvalidOperationException.
        BackgroundWorker1.WorkerReportsProgress = True
        BackgroundWorker1.WorkerSupportsCancellation = True
        BackgroundWorker1.RunWorkerAsync()
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread, so StartEvent and FailedAsyncEvent reach their handlers on
    ''' that thread, not the UI thread.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try
            Dim errDescription As String = ""
            Dim userDescription As String = ""

            ' For example, stream 2 with audioOnly False passes stream 2; audioOnly True uses the
            ' isEnhancedSpeech overload whatever the stream.
            If m_audioStream = -1 Or m_audioOnly = True Then
                audio = New clsAudioProcessor(m_fileName, m_audioOnly, m_frameRate, Me.BackgroundWorker1, e, m_isEnhancedSpeech, errDescription, userDescription)
            Else
                audio = New clsAudioProcessor(m_fileName, m_audioOnly, m_frameRate, Me.BackgroundWorker1, e, m_audioStream, errDescription, userDescription)
            End If

            ' The two description strings are read only when the processor reports failure.
            If audio.failed = False Then
                m_totalFrames = audio.GetTotalFrames
                audio.Start()
                RaiseEvent StartEvent("Process starting")

                ' Blocks the worker thread until the processor is done, so RunWorkerCompleted does
                ' not fire while audio is still running.
                audio.WaitUntilDone()
            Else
                ' Setting Cancel makes RunWorkerCompleted see Cancelled, so FinishAsyncEvent
                ' reports False after FailedAsyncEvent has given the reason.
                e.Cancel = True
                RaiseEvent FailedAsyncEvent(errDescription + vbNewLine + userDescription)
            End If


            Exit Sub


        Catch ex As Exception
            ' An error during the run fails it, as a file that cannot be read does.
            e.Cancel = True
            RaiseEvent FailedAsyncEvent(ex.Message)
            Exit Sub
        End Try
    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        ' Updates are dropped while the control is hidden; otherwise UpdateDisplay is queued on
        ' StatusLabel's thread through BeginInvoke, without waiting.
        If Me.Visible = True Then
            Me.StatusLabel.BeginInvoke(DirectCast(Sub() UpdateDisplay(e.ProgressPercentage), MethodInvoker))
        End If
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        ' Cancelled is True when DoWork set e.Cancel, whether the processor failed or threw.
        If e.Cancelled = True Then
            RaiseEvent FinishAsyncEvent(False, 0, "", "")
        Else
            ' The speech search needs both isEnhancedSpeech and findSpeech.
            If m_isEnhancedSpeech = True Then
                If m_findSpeech = True Then
                    FindStartEndSpeech()
                End If
            End If
            ' SaveData's result doubles as the success flag: an empty name reports False.
            ' m_speechDataFileName is reset by each start, so without a speech search it is Nothing.
            m_dataFileName = audio.SaveData()
            RaiseEvent FinishAsyncEvent((m_dataFileName.Length > 0), audio.audioFrame.Length, m_dataFileName, m_speechDataFileName)

        End If
        ' Both outcomes clear the status and dispose the processor and the worker.
        StatusLabel.Text = ""
        audio.Dispose()
        BackgroundWorker1.Dispose()

    End Sub

    Private Sub FindStartEndSpeech()

        ' The four thresholds come from the last StartProcessing call and are applied to the
        ' processor's integer sample data.
        Dim activity As New ActivityDetector(m_minDuration, m_maxDuration, m_minInterval, m_InvalidThreshold)
        Dim activityArray() As Integer

        activityArray = activity.process(audio.audioIntegerData)

        ' GetTempFileName creates an empty file, which FileMode.Create then overwrites.
        m_speechDataFileName = My.Computer.FileSystem.GetTempFileName
        ' Each Integer goes out as 4 little-endian bytes with no header, so 250 values give a
        ' 1000-byte file. A write error leaves a short file, so its name is not reported.
        Using speechFile As New FileStream(m_speechDataFileName, FileMode.Create)
            Using myBinaryWriter As New BinaryWriter(speechFile)
                Try
                    For i As Integer = 0 To activityArray.Length - 1
                        myBinaryWriter.Write(activityArray(i))
                    Next
                Catch ex As Exception
                    m_speechDataFileName = Nothing
                End Try
            End Using
        End Using

        ' A second temp file receives the same values as decimal text, one per line; no field
        ' keeps its name, and a write error just stops the writing.
        Using writer As New StreamWriter(My.Computer.FileSystem.GetTempFileName, False)
            Try
                For i As Integer = 0 To activityArray.Length - 1
                    writer.WriteLine(activityArray(i).ToString())
                Next
            Catch ex As Exception
                Exit Sub
            End Try
        End Using

    End Sub

    Public Sub Cancel()
        ' CancelAsync only sets CancellationPending on the worker; the run stops only when the
        ' code holding the worker checks that flag.
        BackgroundWorker1.CancelAsync()
    End Sub

    Private Sub UpdateDisplay(ByVal progress As Integer)


        ' Any name ending in those letters, in any case, halves the figure, so a reported 70 shows
        ' as 35.
        If m_fileName.ToLower.EndsWith("wav") Then
            progress = CInt(progress / 2)
        End If

        If m_isEnhancedSpeech = False Then
            ' Only the non-enhanced text mentions Esc; this method shows nothing else about
            ' cancelling.
            StatusLabel.Text = "Processing audio " + CStr(progress) + "% (Esc to cancel)"
        Else
            StatusLabel.Text = "Getting frequency levels " + CStr(progress) + "%"
        End If

    End Sub

#Region "cleanup"
    Public Sub Terminate()
        ' Gives COM clients an explicit way to dispose the control and its components.
        Me.Dispose()
    End Sub


#End Region
#End Region

End Class

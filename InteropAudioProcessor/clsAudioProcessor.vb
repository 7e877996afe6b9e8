Imports System.Runtime.InteropServices
Imports System.ComponentModel
Imports System.Windows.Forms

Imports DirectShowLib
Imports DirectShowLib.Utils
Imports System.Threading

Public Class clsAudioProcessor : Implements IDisposable

    Public WithEvents AudioLevel As AudioLevelLib.AudioLevelFilter 'The filter metering the audio


    Private Graph As IFilterGraph2
    Private MediaControl As IMediaControl
    Private BasicVideo As IBasicVideo 'give the possibility to get size info
    Private MediaFilter As IMediaFilter
    Private MediaEvent As IMediaEventEx
    Private MediaSeeking As IMediaSeeking
    Public MediaPosition As IMediaPosition
    Private filterChain As IFilterChain
    Private frameRate As Single
    Private oneFrame As Double
    Private m_Duration As Double
    Private m_audioOnly As Boolean
    Private m_isExtractedAudio As Boolean
    Private nullR As NullRenderer

    Private m_Worker As BackgroundWorker
    Private m_WorkerArgs As DoWorkEventArgs

    Private hr As Int32
    Public failed As Boolean

    Event FramesProcessed(ByVal number As Integer)
    Private StartFrame As Integer
    Private currentOnFrameTime As Double
    Public AverageTimePerFrame As Double

    Public audioFrame() As audioFrameData 'holds the RMS and Peak data for the integer values that are asked for
    Public audioIntegerData() As Integer 'holds the integer values requested


    Structure audioFrameData
        Dim RMSLeft As Integer
        Dim RMSRight As Integer
    End Structure

    Public Sub New(ByVal fileName As String, ByVal audioOnly As Boolean, ByVal frameRate As Single, ByVal worker As BackgroundWorker, ByVal workerArgs As DoWorkEventArgs, ByVal isEnhancedSpeech As Boolean, ByRef errDescription As String, ByRef userDescription As String)
        'with enhanced speech the levels are extracted in the background and the RMS is kept for the speech search
        m_isExtractedAudio = isEnhancedSpeech
        BuildGraph(fileName, audioOnly, frameRate, worker, workerArgs, errDescription, userDescription)
    End Sub

    Public Sub New(ByVal fileName As String, ByVal audioOnly As Boolean, ByVal frameRate As Single, ByVal worker As BackgroundWorker, ByVal workerArgs As DoWorkEventArgs, ByVal audioStream As Short, ByRef errDescription As String, ByRef userDescription As String)
        m_isExtractedAudio = False
        BuildGraph(fileName, audioOnly, frameRate, worker, workerArgs, errDescription, userDescription)
    End Sub

    'builds the graph that plays the file through the AudioLevel filter; a failure sets failed and the two descriptions
    Private Sub BuildGraph(ByVal fileName As String, ByVal audioOnly As Boolean, ByVal frameRate As Single, ByVal worker As BackgroundWorker, ByVal workerArgs As DoWorkEventArgs, ByRef errDescription As String, ByRef userDescription As String)
        m_Worker = worker
        m_WorkerArgs = workerArgs
        Me.frameRate = frameRate
        oneFrame = 1 / frameRate
        m_audioOnly = audioOnly
        Try
            Graph = CType(New FilterGraph(), IFilterGraph2)
            MediaControl = CType(Graph, IMediaControl)
            MediaEvent = CType(Graph, IMediaEventEx)
            MediaSeeking = CType(Graph, IMediaSeeking)
            MediaPosition = CType(Graph, IMediaPosition)
            BasicVideo = CType(Graph, IBasicVideo)

            hr = Graph.RenderFile(fileName, Nothing)
            DsError.ThrowExceptionForHR(hr)
            If audioOnly Then
                'take the video branch out, if the file has one, so that only the audio runs
                Dim videoRenderer As IBaseFilter = Nothing
                If Graph.FindFilterByName("Video Renderer", videoRenderer) = 0 Then
                    filterChain = CType(Graph, IFilterChain)
                    hr = filterChain.RemoveChain(videoRenderer, videoRenderer)
                    DsError.ThrowExceptionForHR(hr)
                End If
            End If

            AudioLevel = CreateObject("AudioLevelLib.AudioLevelFilter")
            AudioLevel.InsertInGraph(Graph)

            AverageTimePerFrame = GetAvgTimePerFrame()
            ReDim audioFrame(GetTotalFrames() - 1)
            ReDim audioIntegerData(GetTotalFrames() - 1)
        Catch ex As Exception
            failed = True
            errDescription = ex.Message
            userDescription = "The audio of " + fileName + " could not be read."
        End Try
    End Sub

    Public Sub Start()
        m_Duration = GetDuration()
        If m_isExtractedAudio Then
            ' The halved duration becomes the denominator of the progress percentage in
            ' WaitUntilDone: 120 s becomes 60 s.
            m_Duration = m_Duration / 2
        End If
        hr = MediaControl.Run()
        DsError.ThrowExceptionForHR(hr)
    End Sub

    Public Sub WaitUntilDone()
        Dim ec As EventCode
        Dim hr As Integer
        'Loop until the video has finished running or the user has canceled
        Do
            If m_Worker.CancellationPending Then
                'User just canceled so set the cancel property of the event that was passed to this sub
                m_WorkerArgs.Cancel = True
                Exit Do
            Else
                'Don't want the GUI to become frozen completely while the video is running so we process all other events that may exist
                Try
                    ' Exceptions raised while pumping messages are ignored so that the wait loop
                    ' keeps going.
                    Application.DoEvents()
                Catch ex As Exception
                End Try
                'See if the video has completed running yet (WaitForCompletion will return E_ABORT because of the timeout)
                hr = Me.MediaEvent.WaitForCompletion(5, ec)

                'report progress back to the GUI using the background worker component
                m_Worker.ReportProgress((Me.GetPositionFromOnFrame() / m_Duration * 100))
            End If
            'Keep repeating
        Loop While ec = 0
    End Sub

    Public Function GetTotalFrames() As Integer
        If (CanGetDurationSeeking) Then
            If AverageTimePerFrame <> 0 Then
                ' Frame count is the duration divided by the time per frame: 10 s at 0.04 s per
                ' frame gives 250. It falls back to frameRate when AverageTimePerFrame is zero.
                Return 1 / AverageTimePerFrame * GetDurationSeeking()
            End If
            Return GetDurationSeeking() * frameRate
        Else
            If AverageTimePerFrame <> 0 Then
                Return 1 / AverageTimePerFrame * GetDuration()
            End If
            Return GetDuration() * frameRate
        End If
    End Function

    'a method to return the progress as a percent of the time of the media taken up at the present position
    Public Function GetProgress() As Integer
        Return GetPosition() / GetDuration() * 100
    End Function

    Public Sub StopProcessing()
        Dim hr As Integer
        'Stop the media
        hr = MediaControl.Stop()
        DsError.ThrowExceptionForHR(hr)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Console.WriteLine("---------------- DISPOSING AUDIO PROCESSOR ----------")
        ' The graph is stopped before its COM object is released below; a graph already released
        ' has nothing to stop.
        If Not Me.MediaControl Is Nothing Then
            Me.StopProcessing()
        End If
        ReleaseAllResources()
        Console.WriteLine("---------------- AUDIO PROCESSOR DISPOSED ----------")
    End Sub

    'a method to free all possible resources after the media processing is complete
    Public Sub ReleaseAllResources()
        Try
            If Not Me.MediaControl Is Nothing Then
                Me.MediaControl = Nothing
            End If
        Catch ex As Exception
            Console.WriteLine(ex)
        End Try


        If Not Me.AudioLevel Is Nothing Then
            Me.AudioLevel = Nothing
        End If

        If Not Me.MediaEvent Is Nothing Then
            Me.MediaEvent = Nothing
        End If

        If Not Me.Graph Is Nothing Then
            ' Graph is the only field passed to ReleaseComObject. The other interfaces are only
            ' set to Nothing. A graph that is no COM object (the stand-in under Mono) has nothing
            ' to release.
            If Marshal.IsComObject(Me.Graph) Then
                Marshal.ReleaseComObject(Me.Graph)
            End If
            Me.Graph = Nothing
        End If

        GC.Collect()  '  forces garbage collection
    End Sub

    Public Function GetTimeFormat() As Guid
        Dim pformat As Guid
        Dim hr As Integer
        Dim Guid() As Byte = New Byte(15) {}
        hr = Me.MediaSeeking.GetTimeFormat(pformat)
        Return pformat
    End Function

    Public Sub SetTimeFormat(ByVal timeFormat As Guid)
        Dim hr As Integer
        hr = Me.MediaSeeking.SetTimeFormat(timeFormat)
    End Sub

    Public Function GetAvgTimePerFrame() As Double
        Dim time As Double
        hr = BasicVideo.get_AvgTimePerFrame(time)
        ' A Double converts to True when it is nonzero. Zero falls back to the frame rate, so 25
        ' fps gives 0.04 s.
        If time Then
            Return time
        Else
            Return (1 / frameRate)
        End If
    End Function

    Public Function CanGetCurrentPosSeeking() As Boolean
        Dim caps As AMSeekingSeekingCapabilities
        caps = New AMSeekingSeekingCapabilities
        Dim hr As Integer
        hr = Me.MediaSeeking.GetCapabilities(caps)
        If ((caps And AMSeekingSeekingCapabilities.CanGetCurrentPos)) Then
            Return True
        Else : Return False
        End If
    End Function

    Public Function CanGetDurationSeeking() As Boolean
        Dim caps As AMSeekingSeekingCapabilities
        caps = New AMSeekingSeekingCapabilities
        Dim hr As Integer
        hr = Me.MediaSeeking.GetCapabilities(caps)
        If ((caps And AMSeekingSeekingCapabilities.CanGetDuration)) Then
            Return True
        Else : Return False
        End If
    End Function

    Public Function GetStopTime() As Double
        Dim Time As Double
        Try
            hr = Me.MediaPosition.get_StopTime(Time)
        Catch ex As Exception

        End Try
        Return Time
    End Function

    Public Function GetStopTimeSeeking() As Long
        Dim Time As Long
        Try
            hr = Me.MediaSeeking.GetStopPosition(Time)
        Catch ex As Exception

        End Try
        Return Time
    End Function

    Public Function GetPositionSeeking() As Double
        Dim Time As Double
        Try
            Dim hr As Integer
            Dim timeLong As Long
            hr = Me.MediaSeeking.GetCurrentPosition(timeLong)
            ' MediaSeeking reports positions in 100-nanosecond units under the default time
            ' format, so dividing by 10,000,000 gives seconds: 25,000,000 becomes 2.5 s.
            Time = timeLong / 10000000
        Catch ex As Exception

        End Try

        Return Time

    End Function

    Private Function GetDurationSeeking() As Double
        Dim time As Long
        Dim hr As Integer
        hr = Me.MediaSeeking.GetDuration(time)
        ' This uses the same 100-nanosecond to seconds conversion, which assumes SetTimeFormat has
        ' not changed the format.
        Return time / 10000000
    End Function

    Public Function GetPosition() As Double
        Dim Time As Double
        Try
            Dim hr As Integer
            hr = Me.MediaPosition.get_CurrentPosition(Time)
            ' Any failure is caught here, so the method returns 0 instead of throwing.
            DsError.ThrowExceptionForHR(hr)
        Catch ex As Exception

        End Try

        Return Time

    End Function

    Public Function GetDuration() As Double
        Dim Time As Double
        Try
            hr = Me.MediaPosition.get_Duration(Time)
        Catch ex As Exception

        End Try
        ' This check sits outside the Try, so a failing HRESULT still throws even though
        ' exceptions from the call itself are swallowed.
        DsError.ThrowExceptionForHR(hr)
        Return Time
    End Function


    Public Function GetPositionFromOnFrame() As Double
        Return currentOnFrameTime
    End Function

    'This method will be automatically called once for every frame if there is a video renderer in the filter graph
    Private Sub AudioLevel_OnFrame(ByVal RMSLeft As Integer, ByVal RMSRight As Integer, ByVal PeakLeft As Integer, ByVal PeakRight As Integer, ByVal tStart As Double, ByVal tStop As Double) Handles AudioLevel.OnFrame
        currentOnFrameTime = tStart
        ' Frame index comes from the frame's start time, rounded to the nearest whole frame:
        ' tStart 2.0 with oneFrame 0.04 gives frame 50.
        StartFrame = tStart / oneFrame

        'it will never go lower than the minRMS, PeakMin
        RMSLeft = RMSLeft + 91
        If RMSLeft < 0 Then
            RMSLeft = 0
        End If
        RMSRight = RMSRight + 91
        If RMSRight < 0 Then
            RMSRight = 0
        End If
        PeakLeft = PeakLeft + 91
        If PeakLeft < 0 Then
            PeakLeft = 0
        End If
        PeakRight = PeakRight + 91
        If PeakRight < 0 Then
            PeakRight = 0
        End If

        ' The arrays grow so that StartFrame is a valid index, and ReDim Preserve keeps the
        ' earlier values. Frames that never arrive stay at zero. Both arrays must already exist
        ' before the first frame, because Length is read on them.
        If StartFrame > audioFrame.Length() - 1 Then
            ReDim Preserve audioFrame(StartFrame)
        End If

        If StartFrame > audioIntegerData.Length() - 1 Then
            ReDim Preserve audioIntegerData(StartFrame)
        End If
        Try
            If Not m_isExtractedAudio Then 'if we did the waveform in the background, the RMS is asynchronous, so throw that number out
                audioFrame(StartFrame).RMSLeft = PeakLeft
                audioFrame(StartFrame).RMSRight = PeakRight
            Else 'otherwise it takes too long to do the full run
                audioFrame(StartFrame).RMSLeft = RMSLeft
                audioFrame(StartFrame).RMSRight = RMSRight

                ' audioIntegerData is written only in this branch. The Integer assignment rounds
                ' the average, so 60 and 63 give 61.5, which becomes 62.
                audioIntegerData(StartFrame) = ((RMSLeft + RMSRight) / 2)

            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Function SaveData() As String
        Dim temppath As String
        Dim saveException As Exception
        temppath = My.Computer.FileSystem.GetTempFileName
        Dim binwriter As System.IO.BinaryWriter
        Try
            binwriter = New IO.BinaryWriter(System.IO.File.Open(temppath, IO.FileMode.Create))
        Catch ex As Exception
            saveException = ex
            ' An empty string tells the caller that the temporary file could not be opened.
            Return ""
        End Try


        Try
            ' This writes StartFrame + 1 frames of two Int32 values each, 8 bytes per frame, so
            ' StartFrame 99 gives 800 bytes.
            For i = 0 To StartFrame
                binwriter.Write(audioFrame(i).RMSLeft)
                binwriter.Write(audioFrame(i).RMSRight)
            Next
        Catch ex As Exception
            ' A file cut short is no data: the empty string reports it as a failed save.
            temppath = ""
        End Try

        binwriter.Close()

        Return temppath

    End Function

End Class

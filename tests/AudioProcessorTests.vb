Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Threading
Imports InteropAudioProcessor
Imports NAudio.Wave
Imports Xunit

''' <summary>
''' A1 and A2: the audio levels of a media file and its speech segments, worked out in the
''' background by 003 through the DirectShow graph and the AudioLevel filter.
''' </summary>
Public Class AudioProcessorTests
    Implements IDisposable

    ' A stereo PCM file of 2.8 s, 70 frames at 25 fps: tones fill frames 10-29 and 40-59, left at
    ' half scale (peak -6 dBFS, RMS -9) and right at quarter scale (peak -12, RMS -15).
    Private Const FrameRate As Single = 25
    Private Shared ReadOnly Tones As Integer()() = {New Integer() {10, 29}, New Integer() {40, 59}}
    ''' <summary>
    ''' Each test instance writes its tone file to its own temporary path, which Dispose deletes.
    ''' </summary>
    Private ReadOnly wav As String = Path.GetTempFileName() & ".wav"
    ''' <summary>
    ''' The constructor replaces the thread's synchronization context, so the one found here is kept
    ''' for Dispose to put back.
    ''' </summary>
    Private ReadOnly previousContext As SynchronizationContext = SynchronizationContext.Current

    Private ReadOnly ctl As New InteropAudioLevel()
    Private ReadOnly host As Form
    Private started As Boolean
    Private failedText As String
    Private busyRaised As Boolean
    ''' <summary>
    ''' Holds the four FinishAsyncEvent arguments in order (success, frames, data file, speech
    ''' file); it stays Nothing until the run ends, which is what the tests poll for.
    ''' </summary>
    Private finish As Object()
    ''' <summary>
    ''' Every text the control's first child shows while the loop is pumped, so a test can check
    ''' that progress text appeared.
    ''' </summary>
    Private ReadOnly labels As New HashSet(Of String)

    Public Sub New()
        ' 8000 Hz, 16 bits, two channels: 320 samples a channel make one 25 fps frame, and 70
        ' frames make 22400 samples, or 2.8 s.
        Using writer As New WaveFileWriter(wav, New WaveFormat(8000, 16, 2))
            For frame As Integer = 0 To 69
                For i As Integer = 0 To 319
                    ' The sample index runs on across frames, so the 440 Hz sine keeps its phase
                    ' through a whole tone.
                    Dim wave As Double = If(InTone(frame), Math.Sin(2 * Math.PI * 440 * (frame * 320 + i) / 8000), 0)
                    ' Samples are written interleaved: left at half scale, then right at quarter
                    ' scale.
                    writer.WriteSample(CSng(wave / 2))
                    writer.WriteSample(CSng(wave / 4))
                Next
            Next
        End Using
        ' The host's UI thread, where the worker reports progress and completion.
        SynchronizationContext.SetSynchronizationContext(New WindowsFormsSynchronizationContext())
        AddHandler ctl.StartEvent, Sub(text As String) started = True
        AddHandler ctl.FailedAsyncEvent, Sub(text As String) failedText = text
        AddHandler ctl.WorkerIsBusy, Sub() busyRaised = True
        AddHandler ctl.FinishAsyncEvent, Sub(success As Boolean, frames As Integer, dataFile As String, speechFile As String) finish = {success, frames, dataFile, speechFile}
        host = Site(ctl)
    End Sub

    ''' <summary>
    ''' The host is disposed before the old context is restored and the file removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        SynchronizationContext.SetSynchronizationContext(previousContext)
        File.Delete(wav)
    End Sub

    Private Shared Function InTone(ByVal frame As Integer) As Boolean
        Return Tones.Any(Function(t) frame >= t(0) AndAlso frame <= t(1))
    End Function

    ''' <summary>
    ''' Running DoEvents lets callbacks posted to this thread's Windows Forms context run, since the
    ''' worker reports through it; after 20 s the final assert fails with "timed out".
    ''' </summary>
    Private Sub PumpUntil(ByVal condition As Func(Of Boolean))
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do Until condition() OrElse clock.ElapsedMilliseconds > 20000
            Application.DoEvents()
            labels.Add(ctl.Controls(0).Text)
            Thread.Sleep(10)
        Loop
        Assert.True(condition(), "timed out")
    End Sub

    Private Shared Function ReadIntegers(ByVal fileName As String) As Integer()
        Dim bytes As Byte() = File.ReadAllBytes(fileName)
        ' Reads the file as 32-bit integers in the machine's byte order; trailing bytes short of
        ' four are dropped.
        Return Enumerable.Range(0, bytes.Length \ 4).Select(Function(i) BitConverter.ToInt32(bytes, i * 4)).ToArray()
    End Function

    <Fact>
    Public Sub LevelsOfAFileArriveFrameByFrameWithTheProgressShown()
        ctl.StartProcessing(wav, FrameRate, True, 10, 250, 5, 3)
        PumpUntil(Function() started)
        ' 70 frames at 25 fps give 0.04 s a frame and 2.8 s in all, checked to six decimal places.
        Assert.Equal(70, ctl.getTotalFrames)
        Assert.Equal(0.04, ctl.getAvgTimePerFrame, 6)
        Assert.Equal(2.8, ctl.getDuration, 6)
        PumpUntil(Function() finish IsNot Nothing)

        Assert.Equal(True, finish(0))
        ' The last 10 ms buffer starts in the second half of frame 69, and its start time rounds to
        ' a frame 70 of its own.
        Assert.Equal(71, finish(1))
        Assert.True(labels.Where(Function(l) l.StartsWith("Processing audio")).Count() > 2, String.Join("|", labels))
        ' Peak levels, 91 above the -91 dBFS floor: high in the tones, 0 in the silences.
        Dim levels As Integer() = ReadIntegers(CStr(finish(2)))
        ' 71 frames, two channels each, interleaved left then right.
        Assert.Equal(142, levels.Length)
        For frame As Integer = 0 To 70
            ' The left peak of -6 dBFS gives 91 - 6 = 85, and the right peak of -12 dBFS gives 79.
            Assert.Equal(If(InTone(frame), 85, 0), levels(2 * frame))
            Assert.Equal(If(InTone(frame), 79, 0), levels(2 * frame + 1))
        Next
        Assert.Null(failedText)
    End Sub

    <Fact>
    Public Sub EveryFrameOfTheTonesGetsALevelAtNearlySixtyFramesASecond()
        Const fastRate As Single = 59.94
        ctl.StartProcessing(wav, fastRate, True, 10, 250, 5, 3)
        PumpUntil(Function() finish IsNot Nothing)

        Dim levels As Integer() = ReadIntegers(CStr(finish(2)))
        ' Each 59.94 fps frame is mapped back to a 25 fps frame: frame 24 gives floor(24 / 59.94 *
        ' 25) = 10, inside the tone, while frame 23 gives 9, outside it.
        For frame As Integer = 0 To CInt(finish(1)) - 1
            Assert.Equal(If(InTone(CInt(Math.Floor(frame / fastRate * FrameRate))), 85, 0), levels(2 * frame))
        Next
    End Sub

    <Fact>
    Public Sub EnhancedSpeechKeepsTheRmsAndFindsTheToneSegments()
        ctl.isEnhancedSpeech = True
        ctl.StartProcessing(wav, FrameRate, True, 10, 250, 5, 3, findSpeech:=True)
        PumpUntil(Function() finish IsNot Nothing)

        Assert.Equal(True, finish(0))
        ' Frame 20 lies in the first tone; with enhanced speech the levels are RMS: -9 + 91 = 82
        ' on the left and -15 + 91 = 76 on the right.
        Assert.Equal({82, 76}, ReadIntegers(CStr(finish(2))).Skip(2 * 20).Take(2))
        Dim segments As Integer() = ReadIntegers(CStr(finish(3)))
        ' Two segments, each a start and an end frame.
        Assert.Equal(4, segments.Length)
        For i As Integer = 0 To 1
            ' A segment may begin up to two frames before its tone and end up to two frames after
            ' it.
            Assert.InRange(segments(2 * i), Tones(i)(0) - 2, Tones(i)(0))
            Assert.InRange(segments(2 * i + 1), Tones(i)(1), Tones(i)(1) + 2)
        Next
    End Sub

    <Fact>
    Public Sub CancelStopsTheRunAndASecondStartWaitsItsTurn()
        ctl.StartProcessing(wav, FrameRate, True, 10, 250, 5, 3)
        PumpUntil(Function() started)
        Assert.True(ctl.isBusy)
        ' This start, made while the first run is busy, must only raise WorkerIsBusy; failedText
        ' staying Null at the end shows the missing file was never opened.
        ctl.StartProcessing(wav & ".missing", FrameRate, True, 10, 250, 5, 3)
        Assert.True(busyRaised)

        ctl.Cancel()
        PumpUntil(Function() finish IsNot Nothing)
        ' A cancelled run finishes with False, 0 frames and empty file names.
        Assert.Equal({False, 0, "", ""}, finish)
        Dim stoppedAt As Double = ctl.getPosition
        Assert.InRange(stoppedAt, 0, 2.0)
        Thread.Sleep(300)
        ' The position does not move during the 300 ms pause, so the run has stopped.
        Assert.Equal(stoppedAt, ctl.getPosition)
        Assert.Null(failedText)
    End Sub

    <Fact>
    Public Sub AFileThatCannotBeReadFailsTheRun()
        ' Overwriting the wave with text makes the run fail before StartEvent is raised.
        File.WriteAllText(wav, "not a wave file")
        ctl.StartProcessing(wav, FrameRate, True, 10, 250, 5, 3)
        PumpUntil(Function() finish IsNot Nothing)

        Assert.Contains(wav, failedText)
        Assert.False(started)
        Assert.Equal({False, 0, "", ""}, finish)
    End Sub

    <Fact>
    Public Sub AnErrorDuringTheRunFailsIt()
        ' A file without samples has no duration to measure the progress against.
        Using writer As New WaveFileWriter(wav, New WaveFormat(8000, 16, 2))
        End Using
        ctl.StartProcessing(wav, FrameRate, True, 10, 250, 5, 3)
        PumpUntil(Function() finish IsNot Nothing)

        Assert.NotNull(failedText)
        Assert.Equal({False, 0, "", ""}, finish)
    End Sub

    <Fact>
    Public Sub AProcessorDisposesTwiceWithoutError()
        Dim errDescription As String = "", userDescription As String = ""
        Dim audio As New clsAudioProcessor(wav, True, FrameRate, New BackgroundWorker(), Nothing, False, errDescription, userDescription)
        audio.Dispose()
        audio.Dispose()
    End Sub

    <Fact>
    Public Sub ASilentEnvelopeHasNoSpeech()
        ' Seventy zeros yield no segment.
        Assert.Empty(New ActivityDetector(10, 250, 5, 3).process(New Integer(69) {}))
    End Sub

    <Fact>
    Public Sub ALongZoneRunningToTheEndIsKept()
        ' Five zero frames followed by fifty frames at 60, indices 5 to 54; the expected segment
        ' runs from 4 to 55, one step outside that run on each side.
        Dim envelope As Integer() = New Integer(4) {}.Concat(Enumerable.Repeat(60, 50)).ToArray()
        Assert.Equal({4, 55}, New ActivityDetector(10, 20, 5, 3).process(envelope))
    End Sub

    <Fact>
    Public Sub ARegistrationErrorCrossesADomainBoundary()
        ' Between application domains an exception travels serialized, as the binary formatter does it.
        Dim registrationError As Type = GetType(InteropAudioLevel).Assembly.GetType("Microsoft.InteropFormTools.ComRegistrationException")
        Dim formatter As New BinaryFormatter()
        Using stream As New MemoryStream()
            ' The exception carries a message and an inner IOException, and the round trip must
            ' keep both its own type and the inner exception's type.
            formatter.Serialize(stream, Activator.CreateInstance(registrationError, "Could not register.", New IOException()))
            stream.Position = 0
            Dim caught As Exception = CType(formatter.Deserialize(stream), Exception)
            Assert.IsType(registrationError, caught)
            Assert.IsType(Of IOException)(caught.InnerException)
        End Using
    End Sub

End Class

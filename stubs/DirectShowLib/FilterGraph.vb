' Stand-in for DirectShow's filter graph manager (DirectShowLib's FilterGraph, quartz.dll). It
' renders a PCM WAV file, decoded by NAudio.Core's WaveFileReader, and runs it on its own thread
' in real time through the filters added to it, 10 ms a buffer. It reports position, duration,
' time format and seeking capabilities, signals EC_COMPLETE through WaitForCompletion at the end
' of the stream, and stops.
Imports System.Threading
Imports NAudio.Wave

Public Class FilterGraph
    Implements IFilterGraph2, IFilterChain, IMediaControl, IMediaEventEx, IMediaSeeking, IMediaPosition, IBasicVideo

    Private Const S_OK As Integer = 0
    Private Const E_ABORT As Integer = &H80004004
    Private Const E_NOINTERFACE As Integer = &H80004002
    Private Const E_INVALIDARG As Integer = &H80070057
    Private Const BuffersPerSecond As Integer = 100
    Private Const UnitsPerSecond As Long = 10000000   ' REFERENCE_TIME: 100 ns
    Private Shared ReadOnly TimeFormatMediaTime As New Guid("7b785574-8c82-11cf-bc0c-00aa00ac74f6")

    Private ReadOnly filters As New List(Of KeyValuePair(Of String, IBaseFilter))
    Private reader As WaveFileReader
    Private source As ISampleProvider
    Private duration As Long
    Private position As Long
    Private runner As Thread
    Private ReadOnly stopRequest As New ManualResetEvent(False)
    Private ReadOnly completed As New ManualResetEvent(False)
    Private completion As EventCode

    Public Function RenderFile(ByVal lpcwstrFile As String, ByVal lpcwstrPlayList As String) As Integer Implements IFilterGraph2.RenderFile
        Try
            ' This stub renders only WAV files that NAudio's WaveFileReader opens and converts to
            ' samples; anything else gives VFW_E_INVALID_FILE_FORMAT. DirectShow's RenderFile
            ' instead builds a decoding chain for any format whose filters are installed.
            reader = New WaveFileReader(lpcwstrFile)
            source = reader.ToSampleProvider()
        Catch ex As IO.IOException
            Return ex.HResult
        Catch ex As Exception
            Return DsError.VFW_E_INVALID_FILE_FORMAT
        End Try
        duration = reader.SampleCount * UnitsPerSecond \ reader.WaveFormat.SampleRate
        Return S_OK
    End Function

    Public Function AddFilter(ByVal pFilter As IBaseFilter, ByVal pName As String) As Integer Implements IFilterGraph2.AddFilter
        ' This stub adds duplicate names and Nothing as given. DirectShow's AddFilter makes a
        ' duplicate name unique and returns VFW_S_DUPLICATE_NAME.
        filters.Add(New KeyValuePair(Of String, IBaseFilter)(pName, pFilter))
        Return S_OK
    End Function

    Public Function FindFilterByName(ByVal pName As String, ByRef ppFilter As IBaseFilter) As Integer Implements IFilterGraph2.FindFilterByName
        Dim index As Integer = filters.FindIndex(Function(f) f.Key = pName)
        If index < 0 Then
            ppFilter = Nothing
            Return DsError.VFW_E_NOT_FOUND
        End If
        ppFilter = filters(index).Value
        Return S_OK
    End Function

    Public Function RemoveChain(ByVal pStartFilter As IBaseFilter, ByVal pEndFilter As IBaseFilter) As Integer Implements IFilterChain.RemoveChain
        ' This stub removes the filters between the two by their order of addition. DirectShow's
        ' RemoveChain follows the pin connections downstream from the start filter to the end
        ' filter.
        Dim first As Integer = filters.FindIndex(Function(f) f.Value Is pStartFilter)
        Dim last As Integer = filters.FindIndex(Function(f) f.Value Is pEndFilter)
        If first < 0 OrElse last < first Then
            Return DsError.VFW_E_NOT_FOUND
        End If
        filters.RemoveRange(first, last - first + 1)
        Return S_OK
    End Function

    Public Function Run() As Integer Implements IMediaControl.Run
        If runner Is Nothing Then
            stopRequest.Reset()
            completed.Reset()
            runner = New Thread(AddressOf Stream) With {.IsBackground = True, .Name = "FilterGraph"}
            runner.Start()
        End If
        Return S_OK
    End Function

    Public Function [Stop]() As Integer Implements IMediaControl.Stop
        If runner IsNot Nothing Then
            stopRequest.Set()
            runner.Join()
            runner = Nothing
        End If
        Return S_OK
    End Function

    ''' <summary>
    ''' Pushes the stream through the filters, each buffer at its own time on the clock that starts
    ''' with Run, until the stream ends (EC_COMPLETE), a read fails (EC_ERRORABORT) or Stop.
    ''' </summary>
    Private Sub Stream()
        Dim rate As Integer = source.WaveFormat.SampleRate
        Dim channels As Integer = source.WaveFormat.Channels
        Dim buffer(Math.Max(1, rate \ BuffersPerSecond) * channels - 1) As Single
        Dim origin As Long = position
        Dim played As Long = position * rate \ UnitsPerSecond
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Try
            Do
                Dim count As Integer = source.Read(buffer, 0, buffer.Length)
                If count = 0 Then
                    Exit Do
                End If
                Dim tStart As Long = played * UnitsPerSecond \ rate
                played += count \ channels
                Dim tStop As Long = played * UnitsPerSecond \ rate
                Dim wait As Long = (tStart - origin) \ 10000 - clock.ElapsedMilliseconds
                If stopRequest.WaitOne(CInt(Math.Max(0, wait))) Then
                    Exit Sub
                End If
                For Each f As KeyValuePair(Of String, IBaseFilter) In filters.ToArray()
                    f.Value.Transform(buffer, count, channels, tStart, tStop)
                Next
                position = tStop
            Loop
            completion = EventCode.Complete
        Catch ex As Exception
            completion = EventCode.ErrorAbort
        End Try
        completed.Set()
    End Sub

    Public Function WaitForCompletion(ByVal msTimeout As Integer, ByRef pEvCode As EventCode) As Integer Implements IMediaEventEx.WaitForCompletion
        If completed.WaitOne(msTimeout) Then
            pEvCode = completion
            Return S_OK
        End If
        pEvCode = 0
        Return E_ABORT
    End Function

    Public Function GetCapabilities(ByRef pCapabilities As AMSeekingSeekingCapabilities) As Integer Implements IMediaSeeking.GetCapabilities
        pCapabilities = AMSeekingSeekingCapabilities.CanGetCurrentPos Or AMSeekingSeekingCapabilities.CanGetStopPos Or AMSeekingSeekingCapabilities.CanGetDuration
        Return S_OK
    End Function

    Public Function GetTimeFormat(ByRef pFormat As Guid) As Integer Implements IMediaSeeking.GetTimeFormat
        pFormat = TimeFormatMediaTime
        Return S_OK
    End Function

    Public Function SetTimeFormat(ByVal pFormat As Guid) As Integer Implements IMediaSeeking.SetTimeFormat
        Return If(pFormat = TimeFormatMediaTime, S_OK, E_INVALIDARG)
    End Function

    Public Function GetDuration(ByRef pDuration As Long) As Integer Implements IMediaSeeking.GetDuration
        pDuration = duration
        Return S_OK
    End Function

    Public Function GetStopPosition(ByRef pStop As Long) As Integer Implements IMediaSeeking.GetStopPosition
        pStop = duration
        Return S_OK
    End Function

    Public Function GetCurrentPosition(ByRef pCurrent As Long) As Integer Implements IMediaSeeking.GetCurrentPosition
        pCurrent = position
        Return S_OK
    End Function

    Public Function get_Duration(ByRef plength As Double) As Integer Implements IMediaPosition.get_Duration
        plength = duration / UnitsPerSecond
        Return S_OK
    End Function

    Public Function get_CurrentPosition(ByRef pllTime As Double) As Integer Implements IMediaPosition.get_CurrentPosition
        pllTime = position / UnitsPerSecond
        Return S_OK
    End Function

    Public Function get_StopTime(ByRef pllTime As Double) As Integer Implements IMediaPosition.get_StopTime
        pllTime = duration / UnitsPerSecond
        Return S_OK
    End Function

    ''' <summary>A WAV file has no video stream, so no filter in this graph answers for video.</summary>
    Public Function get_AvgTimePerFrame(ByRef pAvgTimePerFrame As Double) As Integer Implements IBasicVideo.get_AvgTimePerFrame
        pAvgTimePerFrame = 0
        Return E_NOINTERFACE
    End Function

End Class

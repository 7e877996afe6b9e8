' Stand-in for the AudioLevel DirectShow filter, the registered COM class whose ProgId is
' "AudioLevelLib.AudioLevelFilter". CreateObject finds this class by that ProgId. InsertInGraph
' joins the filter graph stand-in; for each buffer that passes, the filter measures the RMS and
' peak level of the left and right channel in whole dBFS (floor -91) and raises OnFrame with the
' buffer's start and stop times in seconds.
Imports System.Runtime.InteropServices
Imports DirectShowLib

<ProgId("AudioLevelLib.AudioLevelFilter")> _
Public Class AudioLevelFilter
    Implements AudioLevelLib.AudioLevelFilter, IBaseFilter

    Private Const FloorDb As Integer = -91

    Public Event OnFrame As AudioLevelLib._IAudioEvents_OnFrameEventHandler Implements AudioLevelLib._IAudioEvents_Event.OnFrame

    Public Sub InsertInGraph(ByVal pGraph As Object) Implements AudioLevelLib.IAudioLevelInfo.InsertInGraph
        DsError.ThrowExceptionForHR(CType(pGraph, IFilterGraph2).AddFilter(Me, "AudioLevel"))
    End Sub

    Public Function Transform(ByVal samples As Single(), ByVal count As Integer, ByVal channels As Integer, ByVal tStart As Long, ByVal tStop As Long) As Integer Implements IBaseFilter.Transform
        Dim rms(1) As Integer
        Dim peak(1) As Integer
        For side As Integer = 0 To 1
            ' A mono stream feeds both sides.
            Dim channel As Integer = Math.Min(side, channels - 1)
            Dim sumOfSquares As Double = 0
            Dim top As Double = 0
            For i As Integer = channel To count - 1 Step channels
                sumOfSquares += samples(i) * samples(i)
                top = Math.Max(top, Math.Abs(samples(i)))
            Next
            rms(side) = Decibels(Math.Sqrt(sumOfSquares / (count \ channels)))
            peak(side) = Decibels(top)
        Next
        RaiseEvent OnFrame(rms(0), rms(1), peak(0), peak(1), tStart / 10000000.0, tStop / 10000000.0)
        Return 0
    End Function

    Private Shared Function Decibels(ByVal level As Double) As Integer
        If level <= 0 Then
            Return FloorDb
        End If
        Return Math.Max(FloorDb, CInt(Math.Round(20 * Math.Log10(level))))
    End Function

End Class

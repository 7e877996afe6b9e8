' Stand-in for the DirectShowLib .NET wrapper of DirectShow: the interfaces, enumerations and
' error helper that 003's clsAudioProcessor names, with only the members it calls, plus the one
' member (IBaseFilter.Transform) by which the filter graph stand-in (FilterGraph.vb) hands its
' buffers to the AudioLevel filter stand-in.
Imports System.Runtime.InteropServices

Public Enum EventCode
    Complete = &H1
    ErrorAbort = &H3
End Enum

<Flags()> _
Public Enum AMSeekingSeekingCapabilities
    None = 0
    CanGetCurrentPos = &H8
    CanGetStopPos = &H10
    CanGetDuration = &H20
End Enum

Public NotInheritable Class DsError
    Private Sub New()
    End Sub

    Friend Const VFW_E_NOT_FOUND As Integer = &H80040216
    Friend Const VFW_E_INVALID_FILE_FORMAT As Integer = &H8004022F

    ''' <summary>
    ''' A failure HRESULT (negative) becomes its exception, with DirectShow's text for its own codes;
    ''' success codes pass.
    ''' </summary>
    Public Shared Sub ThrowExceptionForHR(ByVal hr As Integer)
        Select Case hr
            Case VFW_E_NOT_FOUND
                Throw New COMException("An object or name was not found.", hr)
            Case VFW_E_INVALID_FILE_FORMAT
                Throw New COMException("The file format is invalid.", hr)
            Case Is < 0
                Throw Marshal.GetExceptionForHR(hr)
        End Select
    End Sub
End Class

''' <summary>
''' A filter in the graph. In this stand-in the running graph hands each buffer of decoded audio to
''' every filter it holds, as it passes a transform-in-place filter: samples interleaved by channel,
''' between -1 and 1, with the buffer's start and stop times in 100-nanosecond units.
''' </summary>
Public Interface IBaseFilter
    Function Transform(ByVal samples As Single(), ByVal count As Integer, ByVal channels As Integer, ByVal tStart As Long, ByVal tStop As Long) As Integer
End Interface

Public Interface IFilterGraph2
    Function AddFilter(ByVal pFilter As IBaseFilter, ByVal pName As String) As Integer
    Function FindFilterByName(ByVal pName As String, ByRef ppFilter As IBaseFilter) As Integer
    Function RenderFile(ByVal lpcwstrFile As String, ByVal lpcwstrPlayList As String) As Integer
End Interface

Public Interface IFilterChain
    Function RemoveChain(ByVal pStartFilter As IBaseFilter, ByVal pEndFilter As IBaseFilter) As Integer
End Interface

Public Interface IMediaControl
    Function Run() As Integer
    Function [Stop]() As Integer
End Interface

Public Interface IMediaEventEx
    Function WaitForCompletion(ByVal msTimeout As Integer, ByRef pEvCode As EventCode) As Integer
End Interface

Public Interface IMediaSeeking
    Function GetCapabilities(ByRef pCapabilities As AMSeekingSeekingCapabilities) As Integer
    Function GetTimeFormat(ByRef pFormat As Guid) As Integer
    Function SetTimeFormat(ByVal pFormat As Guid) As Integer
    Function GetDuration(ByRef pDuration As Long) As Integer
    Function GetStopPosition(ByRef pStop As Long) As Integer
    Function GetCurrentPosition(ByRef pCurrent As Long) As Integer
End Interface

Public Interface IMediaPosition
    Function get_Duration(ByRef plength As Double) As Integer
    Function get_CurrentPosition(ByRef pllTime As Double) As Integer
    Function get_StopTime(ByRef pllTime As Double) As Integer
End Interface

Public Interface IBasicVideo
    Function get_AvgTimePerFrame(ByRef pAvgTimePerFrame As Double) As Integer
End Interface

''' <summary>Named by 003 for a field only.</summary>
Public Interface IMediaFilter
End Interface

''' <summary>Named by 003 for a field only.</summary>
Public Class NullRenderer
End Class

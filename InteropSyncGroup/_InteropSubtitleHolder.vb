''' <summary>
''' The members InteropSubtitleHolder implements one by one for its COM clients: the base control
''' plumbing, the sync view's show/hide and toolbar calls, and the text and colour properties of
''' the last, current and next rows.
''' </summary>
Public Interface _InteropSubtitleHolder

    ''' <summary>
    ''' Visible, Enabled, the colours, BackgroundImage and Refresh carry the base control's members
    ''' over to clients; colours pass as Integer, not Color.
    ''' </summary>
    Property Visible() As Boolean
    Property Enabled() As Boolean
    Property ForegroundColor() As Integer
    Property BackgroundColor() As Integer
    Property BackgroundImage() As Image
    Sub Refresh()
    ''' <summary>
    ''' Only the last and next rows can be shown or hidden through this interface; the current row
    ''' has no such call.
    ''' </summary>
    Sub MakeVisibleLast()
    Sub MakeVisibleNext()
    Sub MakeInvisibleLast()
    Sub MakeInvisibleNext()
    Sub ClearSyncGroup()
    Sub DisableToolbarButtons()
    Sub EnableToolbarButtons()
    ''' <summary>
    ''' Counts, reading speed and row are String, so a client sets them as text ready to show.
    ''' </summary>
    Property NumberCurrent() As String
    Property TotalLinesCurrent() As String
    Property CharsInLineOneCurrent() As String
    Property CharsInLineTwoCurrent() As String
    Property ReadingSpeedCurrent() As String
    ''' <summary>
    ''' Outline properties are write-only: clients can set them but never read them back.
    ''' </summary>
    WriteOnly Property OutlineCurrent() As Boolean
    Property RowCurrent() As String
    Property TotalLinesColor() As Integer
    Property CharsInLineOneColor() As Integer
    Property CharsInLineTwoColor() As Integer
    Property ReadingSpeedColor() As Integer
    Property InfoText() As String
    Property NumberLast() As String
    Property TotalLinesLast() As String
    Property CharsInLineOneLast() As String
    Property CharsInLineTwoLast() As String
    Property ReadingSpeedLast() As String
    WriteOnly Property OutlineLast() As Boolean
    Property RowLast() As String
    Property InCueLast() As String
    Property DurationLast() As String
    Property OutCueLast() As String
    Property DurationColorCurrent() As Integer
    Property DurationColorLast() As Integer
    Property TotalLinesColorLast() As Integer
    ''' <summary>
    ''' These names put Color after Last, unlike TotalLinesColorLast; clients must use each name
    ''' exactly as written.
    ''' </summary>
    Property CharsInLineOneLastColor() As Integer
    Property CharsInLineTwoLastColor() As Integer
    Property ReadingSpeedColorLast() As Integer
    Property NumberNext() As String
    Property TotalLinesNext() As String
    Property CharsInLineOneNext() As String
    Property CharsInLineTwoNext() As String
    Property ReadingSpeedNext() As String
    WriteOnly Property OutlineNext() As Boolean
    Property RowNext() As String
    ''' <summary>
    ''' Only the last and next rows expose in cue, duration and out cue here.
    ''' </summary>
    Property InCueNext() As String
    Property DurationNext() As String
    Property OutCueNext() As String
    Property DurationColorNext() As Integer
    Property TotalLinesColorNext() As Integer
    Property CharsInLineOneNextColor() As Integer
    Property CharsInLineTwoNextColor() As Integer
    Property ReadingSpeedColorNext() As Integer

End Interface

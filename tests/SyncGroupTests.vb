Imports System.IO
Imports System.Reflection
Imports System.Text
Imports Xunit
Imports InteropSyncGroup

''' <summary>
''' S1–S4: the sync group's view, its toolbar and menus, and its imports. The control is sited
''' and driven as a host does; an import is started from its menu item, and the file is chosen in
''' the control's own open dialog as a user does: file type picked, name typed, Open pressed.
''' </summary>
Public Class SyncGroupTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own control, host form and temporary folder. The folder is named with
    ''' GetRandomFileName under the temp path and created at once.
    ''' </summary>
    Private ReadOnly ctl As New InteropSubtitleHolder()
    Private ReadOnly host As Form
    Private ReadOnly folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    ''' <summary>
    ''' Events are recorded in order as text, with the name first and then any argument. Tests
    ''' compare whole sequences, so an extra or missing event fails the test.
    ''' </summary>
    Private ReadOnly events As New List(Of String)

    Public Sub New()
        host = Site(ctl)
        ' The argument of each import event is the index of the last subtitle read. Two subtitles
        ' give 1, three give 2, a single one gives 0, and a failed import gives -1, as the tests
        ' below expect.
        AddHandler ctl.ImportTextOnlyFile, Sub(last As Integer) events.Add("ImportTextOnlyFile " & last)
        AddHandler ctl.ImportSRTFile, Sub(last As Integer) events.Add("ImportSRTFile " & last)
        AddHandler ctl.ImportCustomTextOneFile, Sub(last As Integer) events.Add("ImportCustomTextOneFile " & last)
        AddHandler ctl.ImportPACFile, Sub(last As Integer) events.Add("ImportPACFile " & last)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        ' The folder is deleted with everything in it, including files that tests marked
        ' read-only.
        Directory.Delete(folder, True)
    End Sub

    ''' <summary>A designer item of the control (WithEvents fields are properties).</summary>
    Private Function Item(Of T)(ByVal name As String) As T
        ' If the name is wrong, GetProperty returns Nothing and GetValue throws a
        ' NullReferenceException. A misspelt designer name therefore fails the test at once
        ' instead of returning a default.
        Return CType(ctl.GetType().GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(ctl), T)
    End Function

    Private Function File(ByVal name As String, ByVal bytes() As Byte) As String
        ' Names are relative to the test's folder. Writing the same name twice overwrites the
        ' file, and the full path is returned for the import calls.
        Dim fileName As String = Path.Combine(folder, name)
        IO.File.WriteAllBytes(fileName, bytes)
        Return fileName
    End Function

    Private Shared Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        ' The result is depth-first: each child, then all of that child's descendants. The parent
        ' itself is not included.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>
    ''' Clicks an import menu item; in the open dialog it shows, picks the file type, types the
    ''' file's name and presses Open. A message box that follows is noted in events ("MsgBox" and
    ''' what it says) and closed with OK.
    ''' </summary>
    Private Sub Import(ByVal menuItem As String, ByVal fileName As String, Optional ByVal fileType As Integer = 1)
        ' The menu click does not return while the modal open dialog is shown. A timer started
        ' beforehand therefore ticks every 50 ms inside the dialog's message loop and drives it
        ' from there.
        Dim chooser As New Timer With {.Interval = 50}
        Dim chosen As Boolean = False
        AddHandler chooser.Tick,
            Sub()
                ' The dialog is taken to be any visible open form other than the host. That covers
                ' both the file dialog and a message box that appears after it.
                Dim dialog As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot host AndAlso f.Visible)
                If dialog Is Nothing Then Return
                Dim fields As List(Of Control) = AllControls(dialog).ToList()
                Dim message As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                ' The message box is handled on every tick, before the chosen flag is checked.
                ' This lets a box that appears after Open, such as the one for a locked file,
                ' still be recorded and closed.
                If message IsNot Nothing Then   ' Mono's message box
                    events.Add("MsgBox " & CStr(message.GetValue(dialog)))
                    fields.OfType(Of Button)().Single().PerformClick()
                    Return
                End If
                ' The file is chosen only once. Later ticks only deal with message boxes until the
                ' click at 215 returns.
                If chosen Then Return
                chosen = True
                ' Only controls whose type is exactly ComboBox are kept, which excludes
                ' subclasses. The drop-down list is the file type list, so fileType is 1-based,
                ' and the editable drop-down is the file name box.
                Dim combos = fields.OfType(Of ComboBox)().Where(Function(c) c.GetType() Is GetType(ComboBox))
                combos.Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList).SelectedIndex = fileType - 1
                combos.Single(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                fields.OfType(Of Button)().Single(Function(b) b.Text = "Open").PerformClick()
            End Sub
        chooser.Start()
        Item(Of ToolStripMenuItem)(menuItem).PerformClick()
        ' The timer is disposed only after the click has returned, which means the dialog and any
        ' message box are already closed.
        chooser.Dispose()
    End Sub

    ''' <summary>
    ''' Points at an item of a tool strip or menu and clicks it, as the mouse does (on the
    ''' drop-down arrow of a split button with arrow), and checks the event it raises.
    ''' </summary>
    Private Sub Click(ByVal strip As ToolStrip, ByVal name As String, Optional ByVal expected As String = Nothing, Optional ByVal arrow As Boolean = False)
        Dim bounds As Rectangle = strip.Items(name).Bounds
        ' A plain click aims at the item's centre. With arrow set, it aims 3 pixels left of the
        ' right edge, where a split button draws its drop-down arrow. For example, bounds from 100
        ' to 130 give x = 127.
        Dim x As Integer = If(arrow, bounds.Right - 3, bounds.Left + bounds.Width \ 2)
        Dim y As Integer = bounds.Top + bounds.Height \ 2
        ' Events are cleared first, so the expected text can only come from this click.
        events.Clear()
        ' Move, down and up are sent in the order a real mouse produces them, all at the same
        ' point.
        Raise(strip, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, x, y, 0))
        Raise(strip, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        Raise(strip, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
        Pump()
        If expected IsNot Nothing Then Assert.Contains(expected, events)
    End Sub

    ''' <summary>Presses a toolbar button, which opens its menu, and clicks an item of the menu.</summary>
    Private Sub Choose(ByVal button As String, ByVal menu As String, ByVal name As String, ByVal expected As String, Optional ByVal arrow As Boolean = False)
        Click(Item(Of ToolStrip)("ToolStripMain"), button, arrow:=arrow)
        Dim strip As ContextMenuStrip = Item(Of ContextMenuStrip)(menu)
        ' The menu must already be open from the button press. If it is not, the test fails here
        ' with the menu's name, and no item click is attempted.
        Assert.True(strip.Visible, menu & " is open")
        Click(strip, name, expected)
    End Sub

    Private Sub AssertSubtitle(ByVal index As Integer, ByVal text As String, ByVal timeIn As String, ByVal timeOut As String, ByVal alignment As Integer, ByVal row As Integer)
        ' Each field is read in two ways: through the control's indexed accessors and through the
        ' Subtitle that SubHolder returns. Both must agree.
        Assert.Equal(text, ctl.SubtitleText(index))
        Assert.Equal(timeIn, ctl.SubtitleTimeIn(index))
        Assert.Equal(timeOut, ctl.SubtitleTimeOut(index))
        Assert.Equal(alignment, ctl.SubtitleAlignment(index))
        Assert.Equal(row, ctl.SubtitleRow(index))
        Dim held As Subtitle = ctl.SubHolder(index)
        Assert.Equal({text, timeIn, timeOut}, {held.Text, held.TimeIn, held.TimeOut})
        Assert.Equal({alignment, row}, {held.Alignment, held.Row})
    End Sub

    '---------------------------------------------------------------------------------------------
    ' S1 The sync view
    '---------------------------------------------------------------------------------------------

    <Fact>
    Public Sub TheSyncViewShowsWhatTheHostSetsAndConvertsTextThroughTheCodePage()
        ctl.NumberCurrent = "12"
        ctl.RowCurrent = "R10"
        ctl.NumberLast = "11"
        ctl.InCueLast = "10:00:01:00"
        ctl.OutCueNext = "10:00:09:12"
        ctl.ReadingSpeedColor = &HFF
        ctl.DurationColorNext = &HFF00
        ctl.OutlineCurrent = True
        ctl.InfoText = "3 subtitles"
        ctl.Charset = 1251
        ' Charset is set to 1251 before the ANSI text arrives. With UseUnicode on, the label shows
        ' the converted text.
        ctl.TextLast = "Ïðèâåò"            ' "Привет" as Windows-1251 bytes, passed as the host's ANSI text
        ctl.UseUnicode = True
        ctl.TextNext = "Hello"
        Pump()

        Assert.Equal("12", Item(Of Label)("labelSubNr").Text)
        Assert.Equal("R10", Item(Of Label)("labelRowNumber").Text)
        Assert.Equal("11", Item(Of Label)("labelSubNrLast").Text)
        Assert.Equal("10:00:01:00", Item(Of MaskedTextBox)("mskInLast").Text)
        Assert.Equal("10:00:09:12", Item(Of MaskedTextBox)("mskOutNext").Text)
        ' The colours are numbers with red in the low byte and green in the next byte: &HFF shows
        ' as Red and &HFF00 as Lime.
        Assert.Equal(Color.Red.ToArgb(), Item(Of Label)("labelCPS").ForeColor.ToArgb())
        Assert.Equal(Color.Lime.ToArgb(), Item(Of Panel)("shpDurationNext").BackColor.ToArgb())
        Assert.Equal(Color.Black, Item(Of Label)("labelOL").ForeColor)
        Assert.Equal("3 subtitles", Item(Of Label)("labelInfo").Text)
        ' TextLast was converted through code page 1251 once UseUnicode became True. TextNext, set
        ' afterwards, is shown as given.
        Assert.Equal("Привет", Item(Of Label)("txtSyncLast").Text)
        Assert.Equal("Hello", Item(Of Label)("txtSyncNext").Text)
        ctl.UseUnicode = False
        ' With UseUnicode off again, TextLast reads back in its ANSI form, as the host passed it.
        Assert.Equal("Ïðèâåò", ctl.TextLast)
    End Sub

    <Fact>
    Public Sub ClearingTheSyncGroupHidesLastAndNextAndEmptiesTheCurrentRow()
        ctl.InCueNext = "10:00:01:00"
        ctl.NumberCurrent = "12"
        ctl.ClearSyncGroup()
        Assert.False(Item(Of Label)("labelSubNrLast").Visible)
        Assert.False(Item(Of Label)("labelCPSNext").Visible)
        ' The masked box keeps its ":" literals and padding, so both are removed before the text
        ' is compared with empty.
        Assert.Equal("", Item(Of MaskedTextBox)("mskInNext").Text.Replace(":", "").Trim())
        Assert.Equal("", ctl.NumberCurrent)
        ' Only the Last and Next parts are hidden. The current subtitle's number label stays
        ' visible, with its text emptied.
        Assert.True(Item(Of Label)("labelSubNr").Visible)

        ctl.MakeVisibleNext()
        Assert.True(Item(Of Label)("labelCPSNext").Visible)
    End Sub

    '---------------------------------------------------------------------------------------------
    ' S2 Toolbar and menus
    '---------------------------------------------------------------------------------------------

    <Fact>
    Public Sub ToolbarButtonsAndMenuItemsRaiseTheirEvents()
        AddHandler ctl.ButtonClicked, Sub(name As String) events.Add("ButtonClicked " & name)
        AddHandler ctl.ItalicButtonClicked, Sub() events.Add("ItalicButtonClicked")
        AddHandler ctl.OutlineButtonClicked, Sub() events.Add("OutlineButtonClicked")
        AddHandler ctl.OpenButtonClicked, Sub() events.Add("OpenButtonClicked")
        AddHandler ctl.SaveButtonClicked, Sub() events.Add("SaveButtonClicked")
        AddHandler ctl.ToolsDropDownButtonClicked, Sub() events.Add("ToolsDropDownButtonClicked")
        AddHandler ctl.RowDropDownClicked, Sub(name As String) events.Add("RowDropDownClicked " & name)
        AddHandler ctl.ColorDropDownClicked, Sub(name As String) events.Add("ColorDropDownClicked " & name)
        AddHandler ctl.OutlineDropDownClicked, Sub(name As String) events.Add("OutlineDropDownClicked " & name)
        AddHandler ctl.OpenDropDownClicked, Sub(name As String) events.Add("OpenDropDownClicked " & name)
        AddHandler ctl.SaveDropDownClicked, Sub(name As String) events.Add("SaveDropDownClicked " & name)
        AddHandler ctl.ToolsDropDownClicked, Sub(name As String) events.Add("ToolsDropDownClicked " & name)
        AddHandler ctl.ItalicDropDownClicked, Sub(name As String) events.Add("ItalicDropDownClicked " & name)
        AddHandler ctl.FindReplaceClicked, Sub() events.Add("FindReplaceClicked")
        AddHandler ctl.FontSizeChanged, Sub(size As Integer) events.Add("FontSizeChanged " & size)
        AddHandler ctl.LastSubtitleClicked, Sub() events.Add("LastSubtitleClicked")
        AddHandler ctl.NextSubtitleClicked, Sub() events.Add("NextSubtitleClicked")
        AddHandler ctl.CurrentSubtitleClicked, Sub(shift As Boolean) events.Add("CurrentSubtitleClicked " & shift)

        Dim toolbar As ToolStrip = Item(Of ToolStrip)("ToolStripMain")
        ' Clicking a toolbar button on its body raises the button's own event. A split button
        ' opens its menu only when pressed on the arrow, as with Outline, Italicise and btnOpen
        ' below.
        Click(toolbar, "Merge", "ButtonClicked Merge")
        Click(toolbar, "Italicise", "ItalicButtonClicked")
        Click(toolbar, "Outline", "OutlineButtonClicked")
        Click(toolbar, "btnOpen", "OpenButtonClicked")
        Click(toolbar, "btnSave", "SaveButtonClicked")
        Click(toolbar, "btnTools", "ToolsDropDownButtonClicked")
        Choose("Row", "cmRow", "Row3", "RowDropDownClicked Row3")
        Choose("Color", "cmColor", "Red", "ColorDropDownClicked Red")
        Choose("Outline", "cmOutline", "GS82", "OutlineDropDownClicked GS82", arrow:=True)
        Choose("Italicise", "cmItalic", "BoldToolStripMenuItem", "ItalicDropDownClicked BoldToolStripMenuItem", arrow:=True)
        Choose("btnOpen", "cmOpen", "btnImportComments", "OpenDropDownClicked btnImportComments", arrow:=True)
        Choose("btnSave", "cmSave", "btnSaveSpotFile", "SaveDropDownClicked btnSaveSpotFile")
        Choose("btnTools", "cmTools", "btnSyncCues", "ToolsDropDownClicked btnSyncCues")
        Choose("btnTools", "cmTools", "btnFindReplace", "FindReplaceClicked")
        ' The font size menu is opened directly, so its items have bounds that Click can aim at.
        Item(Of ToolStripDropDownButton)("btnFontSize").ShowDropDown()
        Click(Item(Of ToolStripDropDownButton)("btnFontSize").DropDown, "FontSize14", "FontSizeChanged 14")
        events.Clear()
        ' The events are cleared first so the next three clicks can be compared as an exact
        ' sequence. The shift argument is False because no modifier was sent.
        Raise(Item(Of Panel)("panelSubtitleLast"), "OnClick", EventArgs.Empty)
        Raise(Item(Of Label)("txtSyncNext"), "OnClick", EventArgs.Empty)
        Raise(Item(Of Panel)("shpDuration"), "OnClick", EventArgs.Empty)
        Assert.Equal({"LastSubtitleClicked", "NextSubtitleClicked", "CurrentSubtitleClicked False"}, events)
        ' Choosing Row3 earlier leaves the row text as "R03", and FontSize14 leaves the sync
        ' labels at 14 points.
        Assert.Equal("R03", ctl.RowText)
        Assert.Equal(14.0F, Item(Of Label)("txtSyncLast").Font.Size)
        Assert.True(ctl.CurrentSubSelected)
    End Sub

    <Fact>
    Public Sub StateCallsSetWhatTheyNameAndDisablingKeepsOpenAndClose()
        ' DisableToolbarButtons turns off the editing buttons, such as Merge and Row, but leaves
        ' btnOpen and btnClose on.
        ctl.DisableToolbarButtons()
        Assert.False(ctl.ButtonEnabled("Merge"))
        Assert.False(ctl.ButtonEnabled("Row"))
        Assert.True(ctl.ButtonEnabled("btnOpen"))
        Assert.True(ctl.ButtonEnabled("btnClose"))
        ctl.EnableToolbarButtons()
        Assert.True(ctl.ButtonEnabled("Merge"))

        ctl.ButtonEnabled("Split") = False
        Assert.False(Item(Of ToolStripButton)("Split").Enabled)
        ctl.ButtonChecked("AlignLeft") = True
        ' AlignLeft and AlignRight are exclusive: checking AlignRight unchecks AlignLeft.
        ctl.ButtonChecked("AlignRight") = True
        Assert.False(ctl.ButtonChecked("AlignLeft"))
        Assert.True(ctl.ButtonChecked("AlignRight"))

        ctl.MenuItemEnabled("mnuSaveToMemory") = True
        Assert.True(Item(Of ToolStripMenuItem)("mnuSaveToMemory").Enabled)
        ctl.MenuItemChecked("btnSaveSpotFile") = True
        Assert.True(Item(Of ToolStripMenuItem)("btnSaveSpotFile").Checked)
        Assert.True(ctl.MenuItemChecked("btnSaveSpotFile"))
        ctl.MenuItemChecked("btnSaveSpotFile") = False
        ' Unchecking a menu item does not change whether it is enabled.
        Assert.True(Item(Of ToolStripMenuItem)("btnSaveSpotFile").Enabled)
    End Sub

    <Fact>
    Public Sub SelectingAllDisablesTheSingleSubtitleEditsUntilCleared()
        Dim selectAll As ToolStripButton = Item(Of ToolStripButton)("btnSelectAll")
        ' The first click selects all and turns off the single-subtitle edits, such as Merge and
        ' InsertBefore. A second click clears the selection and turns them on again.
        selectAll.PerformClick()
        Assert.False(ctl.ButtonEnabled("Merge"))
        Assert.False(ctl.ButtonEnabled("InsertBefore"))
        selectAll.PerformClick()
        Assert.True(ctl.ButtonEnabled("Merge"))
        Assert.True(ctl.ButtonEnabled("MergeLast"))
    End Sub

    '---------------------------------------------------------------------------------------------
    ' S3 Text, SRT and Custom One imports
    '---------------------------------------------------------------------------------------------

    <Theory>
    <InlineData(1, 1200)>
    <InlineData(2, 65001)>
    <InlineData(3, 1252)>
    Public Sub TextImportReadsTheEncodingChosenInTheDialog(ByVal fileType As Integer, ByVal codePage As Integer)
        ' The curly quotes and the curly apostrophe are expected back as straight ones. The empty
        ' line splits the text into two subtitles, indices 0 and 1. All of these characters exist
        ' in all three encodings, so each run differs only in the bytes read.
        Dim text As String = "Café " & ChrW(&H201C) & "déjà vu" & ChrW(&H201D) & vbCrLf & "it’s" & vbCrLf & vbCrLf & "Señor"
        ' The file type picked in the dialog has to match the code page the file was written in,
        ' with 1 for 1200, 2 for 65001 and 3 for 1252.
        Import("mnuImportTextFile", File("plain.txt", Encoding.GetEncoding(codePage).GetBytes(text)), fileType)
        Assert.Equal({"ImportTextOnlyFile 1"}, events)
        Assert.Equal("Café ""déjà vu""" & vbCrLf & "it's", ctl.SubtitleText(0))
        Assert.Equal("Señor", ctl.SubtitleText(1))
    End Sub

    ''' <summary>
    ''' There are two SRT blocks. The first has an italic first line and a second line, and the
    ''' second block has a cue past one hour.
    ''' </summary>
    Private Const Srt As String = "1" & vbCrLf & "00:00:01,999 --> 00:00:03,040" & vbCrLf & "<i>Señor</i>" & vbCrLf & "there" & vbCrLf & vbCrLf &
                                  "2" & vbCrLf & "01:02:03,500 --> 01:02:04,000" & vbCrLf & "Bye" & vbCrLf

    <Fact>
    Public Sub SrtImportStoresFrameCuesBracketItalicsAndCentredText()
        ' The encoding is passed directly here, so no dialog is involved.
        ctl.FileImportSRT(File("a.srt", Encoding.UTF8.GetBytes(Srt)), Encoding.UTF8)
        Assert.Equal({"ImportSRTFile 1"}, events)
        ' The expected cues match frames at 25 per second, rounded down. 999 ms gives 24.975, so
        ' "00000124". 40 ms gives 1, so "00000301". 500 ms gives 12.5, so "01020312". The italic
        ' tags become "<" and ">", and every subtitle gets alignment 1 and row 0.
        AssertSubtitle(0, "<Señor>" & vbCrLf & "there", "00000124", "00000301", 1, 0)
        AssertSubtitle(1, "Bye", "01020312", "01020400", 1, 0)
    End Sub

    <Fact>
    Public Sub SrtImportFromTheMenuReadsTheFileByItsByteOrderMark()
        ' The file type stays at its default of 1, yet the UTF-8 byte order mark decides how the
        ' file is read. The import then turns UseUnicode on.
        Import("mnuImportSRTFile", File("b.srt", Encoding.UTF8.GetPreamble().Concat(Encoding.UTF8.GetBytes(Srt)).ToArray()))
        Assert.Equal({"ImportSRTFile 1"}, events)
        AssertSubtitle(0, "<Señor>" & vbCrLf & "there", "00000124", "00000301", 1, 0)
        Assert.True(ctl.UseUnicode)
    End Sub

    <Runtime.InteropServices.DllImport("libc")>
    Private Shared Function setfsuid(ByVal fsuid As Integer) As Integer
    End Function

    <Fact>
    Public Sub SrtImportFromTheMenuReadsAReadOnlyFile()
        Dim fileName As String = File("readonly.srt", Encoding.UTF8.GetBytes(Srt))
        ' The read-only attribute means the import succeeds only if it opens the file for reading
        ' alone.
        IO.File.SetAttributes(fileName, FileAttributes.ReadOnly)
        ' Root may write to any file: for root, the import runs as user nobody on the file system,
        ' to whom the file is read-only too.
        setfsuid(65534)
        Try
            Import("mnuImportSRTFile", fileName)
        Finally
            ' The Finally block restores file-system uid 0 even if the import throws, so later
            ' tests run with their normal file access.
            setfsuid(0)
        End Try
        Assert.Equal({"ImportSRTFile 1"}, events)
        Assert.Equal("Bye", ctl.SubtitleText(1))
    End Sub

    ''' <summary>
    ''' The block numbers are in brackets, followed by the in cue, the out cue and the text lines.
    ''' Block 2 has only one cue line before the next bracket.
    ''' </summary>
    Private Const CustomOne As String = "[1]" & vbCrLf & "10:00:01:00" & vbCrLf & "10:00:02:12" & vbCrLf & "Señor ‘one’" & vbCrLf & "two" & vbCrLf &
                                        "[2]" & vbCrLf & "10:00:03:00" & vbCrLf &
                                        "[3]" & vbCrLf & "10:00:04:00" & vbCrLf & "10:00:05:00" & vbCrLf & "Bye" & vbCrLf

    <Theory>
    <InlineData(1, 1200)>
    <InlineData(2, 65001)>
    <InlineData(3, 1252)>
    Public Sub CustomOneImportReadsEachBlockInTheEncodingChosen(ByVal fileType As Integer, ByVal codePage As Integer)
        Import("mnuImportCustomOneTextFile", File("custom.txt", Encoding.GetEncoding(codePage).GetBytes(CustomOne)), fileType)
        ' The second block holds a number and one cue only: it is left empty, and the import goes
        ' on to the third.
        Assert.Equal({"ImportCustomTextOneFile 2"}, events)
        Assert.Equal("Señor 'one'" & vbCrLf & "two", ctl.SubtitleText(0))
        ' The cue is stored as its digits with the colons removed: "10:00:01:00" becomes
        ' "10000100".
        Assert.Equal("10000100", ctl.SubtitleTimeIn(0))
        Assert.Equal("10000212", ctl.SubtitleTimeOut(0))
        ' Block 2 is given no text and no in cue, so both read as Nothing.
        Assert.Null(ctl.SubtitleTimeIn(1))
        Assert.Null(ctl.SubtitleText(1))
        Assert.Equal("Bye", ctl.SubtitleText(2))
        Assert.Equal("10000500", ctl.SubtitleTimeOut(2))
    End Sub

    <Fact>
    Public Sub CustomOneImportOfAFileInUseSaysSoAndKeepsTheSubtitles()
        ' A successful import first gives the subtitles that the failed one below must leave in
        ' place.
        Import("mnuImportCustomOneTextFile", File("custom.txt", Encoding.Unicode.GetBytes(CustomOne)))
        Dim fileName As String = File("busy.txt", Encoding.Unicode.GetBytes(CustomOne))
        Using busy As New FileStream(fileName, FileMode.Open, FileAccess.ReadWrite, FileShare.None)  ' held by another program
            ' The stream holds the file with FileShare.None while the import runs, so the import
            ' cannot open it.
            Import("mnuImportCustomOneTextFile", fileName)
        End Using
        ' The three events are the first import, the message box naming the locked file, and -1
        ' for the failed import.
        Assert.Equal(3, events.Count)
        Assert.Contains(fileName, events(1))
        Assert.Equal({"ImportCustomTextOneFile 2", "ImportCustomTextOneFile -1"}, {events(0), events(2)})
        Assert.Equal("Bye", ctl.SubtitleText(2))
    End Sub

    '---------------------------------------------------------------------------------------------
    ' S4 PAC import
    '---------------------------------------------------------------------------------------------

    ''' <summary>A PAC file: the 20-byte header, the subtitle blocks and the closing block.</summary>
    Private Shared Function Pac(ByVal ParamArray blocks()() As Byte) As Byte()
        ' The header is the byte 1 followed by 19 zeros, 20 bytes in all, and FFh 00 00 00 closes
        ' the file.
        Dim bytes As New List(Of Byte)({1})
        bytes.AddRange(New Byte(18) {})
        For Each block As Byte() In blocks
            bytes.AddRange(block)
        Next
        bytes.AddRange({&HFF, 0, 0, 0})
        Return bytes.ToArray()
    End Function

    Private Shared Function Words(ByVal ParamArray values() As Integer) As Byte()
        ' Each value becomes two bytes, low byte first: 1000 is 03E8h, so it is written as E8h
        ' then 03h. A value of 65536 or more makes CByte throw an OverflowException.
        Return values.SelectMany(Function(v) New Byte() {CByte(v And &HFF), CByte(v >> 8)}).ToArray()
    End Function

    ''' <summary>
    ''' One subtitle block: 00, number, 60h, in and out cue (hh * 100 + mm, ss * 100 + ff), the
    ''' content's length and the content: the row, then for each line FEh, its justification, 03h
    ''' and its text.
    ''' </summary>
    Private Shared Function Block(ByVal number As Integer, ByVal cueIn() As Integer, ByVal cueOut() As Integer, ByVal row As Byte, ByVal ParamArray lines()() As Byte) As Byte()
        Dim content As New List(Of Byte)({row})
        For Each line As Byte() In lines
            content.AddRange(line)
        Next
        ' The length word counts the row byte plus every line's bytes, FEh, justification and 03h
        ' included.
        Return {CByte(0)}.Concat(Words(number)).Concat({CByte(&H60)}).Concat(Words(cueIn)).Concat(Words(cueOut)).Concat(Words(content.Count)).Concat(content).ToArray()
    End Function

    Private Shared Function Line(ByVal justification As Byte, ByVal text() As Byte) As Byte()
        Return New Byte() {&HFE, justification, 3}.Concat(text).ToArray()
    End Function

    ''' <summary>Text in a PAC character page: a string as its ASCII bytes, a number as one byte.</summary>
    Private Shared Function PacText(ByVal ParamArray parts() As Object) As Byte()
        ' A number part is converted with CByte, so it must be from 0 to 255.
        Return parts.SelectMany(Function(part) If(TypeOf part Is String, Encoding.ASCII.GetBytes(CStr(part)), {CByte(part)})).ToArray()
    End Function

    <Fact>
    Public Sub PacImportReadsTextWithItsDiacriticsCuesJustificationAndRow()
        ' In the Latin page a diacritic byte comes before its letter: E3h grave, E2h acute, E0h tilde.
        Dim fileName As String = File("latin.pac", Pac(
            Block(1, {1000, 112}, {1000, 312}, 10, Line(2, PacText("Voil", &HE3, "a l'", &HE2, "et", &HE2, "e")), Line(2, PacText("Se", &HE0, "nor <is>"))),
            Block(2, {1000, 420}, {1000, 601}, 1, Line(1 Or 4, PacText("Left in italics"))),
            Block(3, {1234, 5624}, {1234, 5824}, 11, Line(0, PacText("Right")))))
        ' Cue {1000, 112} is read as 10:00 and 01:12, which gives "10000112". {1234, 5624} gives
        ' "12345624".
        Import("mnuImportPACFileLatin", fileName)

        Assert.Equal({"ImportPACFile 2"}, events)
        ' The justification bytes map as the expected values show: 2 is centred (alignment 1), 1
        ' is left (0), and 0 is right (2). Adding 4 to 1 wraps the text in "<" and ">".
        AssertSubtitle(0, "Voilà l'été" & vbCrLf & "Señor <is>", "10000112", "10000312", 1, 10)
        AssertSubtitle(1, "<Left in italics>", "10000420", "10000601", 0, 1)
        AssertSubtitle(2, "Right", "12345624", "12345824", 2, 11)
    End Sub

    <Fact>
    Public Sub PacImportReadsTheLanguageChosenInTheMenu()
        ' In the Cyrillic page a letter sits on the key that types it on a Russian keyboard.
        Dim fileName As String = File("cyrillic.pac", Pac(Block(1, {1000, 0}, {1000, 200}, 11, Line(1, PacText("Ghbdtn")), Line(1, PacText("K.,k. nt,z")))))
        Import("mnuImportPACFileCyrillic", fileName)
        AssertSubtitle(0, "Привет" & vbCrLf & "Люблю тебя", "10000000", "10000200", 0, 11)
        ' The same file imported with the Latin page keeps the ASCII letters as they are. Events
        ' are not cleared between the imports, so both single-block imports report index 0.
        Import("mnuImportPACFileLatin", fileName)
        Assert.Equal("Ghbdtn" & vbCrLf & "K.,k. nt,z", ctl.SubtitleText(0))
        Assert.Equal({"ImportPACFile 0", "ImportPACFile 0"}, events)
    End Sub

    <Fact>
    Public Sub PacImportOfAFileThatIsNotPacSaysSoAndKeepsTheSubtitles()
        ' The SRT import first gives subtitles, and the rejected PAC file must leave them in
        ' place.
        ctl.FileImportSRT(File("a.srt", Encoding.UTF8.GetBytes(Srt)), Encoding.UTF8)
        Dim fileName As String = File("notes.pac", Encoding.ASCII.GetBytes("Some notes, renamed" & vbCrLf))
        Import("mnuImportPACFileLatin", fileName)
        ' The message box is closed with OK, and only after that does the import report -1.
        Assert.Equal({"ImportSRTFile 1", "MsgBox " & fileName & " is not a PAC file.", "ImportPACFile -1"}, events)
        Assert.Equal("Bye", ctl.SubtitleText(1))
    End Sub

    <Fact>
    Public Sub SubHolderGivesAnSrtImportThatFollowsAPacImport()
        Import("mnuImportPACFileLatin", File("one.pac", Pac(Block(1, {1000, 0}, {1000, 200}, 10, Line(2, PacText("PAC"))))))
        ctl.FileImportSRT(File("a.srt", Encoding.UTF8.GetBytes(Srt)), Encoding.UTF8)
        ' After a PAC import, a later SRT import must also update the Subtitle objects that
        ' SubHolder returns, and not only the indexed text.
        Assert.Equal(ctl.SubtitleText(0), ctl.SubHolder(0).Text)
    End Sub

    <Fact>
    Public Sub PacImportReadsUnicodeTextInAnyLanguage()
        ' The first line mixes page text "Hi " with a run that starts with 1Fh and the UTF-8 byte
        ' order mark. The second line is a run that starts with 1Fh and "W16.", followed by UTF-16
        ' little-endian bytes.
        Dim utf8 As Byte() = New Byte() {&H1F, &HEF, &HBB, &HBF}.Concat(Encoding.UTF8.GetBytes("Ελλάδα")).Concat(New Byte() {&HFF, &H2E}).ToArray()
        Dim utf16 As Byte() = New Byte() {&H1F, AscW("W"c), AscW("1"c), AscW("6"c), AscW("."c)}.Concat(Encoding.Unicode.GetBytes("日本")).ToArray()
        Import("mnuImportPACFileLatin", File("unicode.pac", Pac(Block(1, {1000, 0}, {1000, 200}, 10, Line(2, PacText("Hi ").Concat(utf8).ToArray()), Line(2, utf16)))))
        Assert.Equal("Hi Ελλάδα." & vbCrLf & "日本", ctl.SubtitleText(0))
    End Sub

End Class

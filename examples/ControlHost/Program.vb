''' <summary>
''' The example host. It does a host form's part and no more: it creates each control, sites it
''' on its own tab and writes the control's main events to standard output.
''' </summary>
Module Program

    Private Sub Say(ByVal text As String)
        Console.WriteLine(text)
    End Sub

    ''' <summary>
    ''' Each control gets its own page, in the order Site is called, which is the order of the tabs.
    ''' Setting Dock to Fill makes the control take the whole page and resize with the form.
    ''' </summary>
    Private Sub Site(ByVal tabs As TabControl, ByVal ctl As Control, ByVal title As String)
        Dim page As New TabPage(title)
        ctl.Dock = DockStyle.Fill
        page.Controls.Add(ctl)
        tabs.TabPages.Add(page)
    End Sub

    ''' <summary>
    ''' Windows Forms needs the main thread in a single-threaded apartment for the clipboard, drag
    ''' and drop and the COM components it hosts.
    ''' </summary>
    <STAThread()> _
    Sub Main()
        Dim form As New Form With {.Text = "Control host", .Width = 900, .Height = 600}
        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        form.Controls.Add(tabs)
        ' GetCommandLineArgs puts the program path at index 0. A length of 2 means one user
        ' argument, used below as the audio file. A length of 3 means two, used as the two numbers
        ' for the update check. So the two uses never run in the same session.
        Dim args As String() = Environment.GetCommandLineArgs()

        Dim rich As New InteropRichTextBox.InteropRichTextBox()
        ' The handler reads rich.Text when the event fires, not when it is wired, so each line
        ' shows the text after that change.
        AddHandler rich.Change, Sub() Say("001 Change: " & rich.Text)
        AddHandler rich.SelectionChanged, Sub() Say("001 SelectionChanged: " & rich.SelStart)
        ' Key and mouse arguments arrive as Short values and are printed raw, without translation
        ' to the Keys enumeration.
        AddHandler rich.KeyDown, Sub(code As Short, shift As Short) Say("001 KeyDown: " & code & " " & shift)
        AddHandler rich.KeyUp, Sub(code As Short, shift As Short) Say("001 KeyUp: " & code & " " & shift)
        AddHandler rich.KeyPress, Sub(ascii As Short) Say("001 KeyPress: " & ascii)
        AddHandler rich.ControlPressed, Sub(key As String) Say("001 ControlPressed: " & key)
        AddHandler rich.ControlShiftPressed, Sub(key As String) Say("001 ControlShiftPressed: " & key)
        AddHandler rich.MouseDown, Sub(button As Short, shift As Short, x As Short, y As Short) Say("001 MouseDown: " & button & " " & shift & " " & x & " " & y)
        AddHandler rich.MouseUp, Sub(button As Short, shift As Short, x As Short, y As Short) Say("001 MouseUp: " & button & " " & shift & " " & x & " " & y)
        Site(tabs, rich, "001 Rich text")

        ' The toolbar keeps its layout between runs, lists the host's files under Open and switches
        ' backups on and off. Given "minor revision" arguments, the host asks its update server
        ' whether a newer version exists.
        Dim tool As New InteropToolStripControl.InteropToolStripControl()
        For Each name As String In {"first.srt", "second.srt", "third.srt"}
            tool.AddMenuItem(name)
        Next
        tool.LoadLayout()
        tool.SwitchImages(True)
        ' Starts False and lives only for this run. The EnableBackups handler captures it, flips
        ' it and pushes the new state to the toolbar, so the backup status shown is whatever this
        ' variable holds.
        Dim backups As Boolean
        ' Pairs with LoadLayout above: the layout is read once at start-up and written while the
        ' form is closing, when the toolbar still exists.
        AddHandler form.FormClosing, Sub() tool.SaveLayout()
        AddHandler tool.ButtonClicked, Sub(name As String) Say("002 ButtonClicked: " & name)
        AddHandler tool.OpenButtonClicked, Sub() Say("002 OpenButtonClicked")
        AddHandler tool.OpenDropDownClicked, Sub(name As String, index As Integer) Say("002 OpenDropDownClicked: " & name & " " & index)
        AddHandler tool.FileCleanClicked, Sub() Say("002 FileCleanClicked")
        AddHandler tool.FileCleanSettingsClicked, Sub() Say("002 FileCleanSettingsClicked")
        AddHandler tool.BackupButtonClicked, Sub() Say("002 BackupButtonClicked")
        AddHandler tool.BackupDropDownClicked,
            Sub(name As String)
                Say("002 BackupDropDownClicked: " & name)
                ' On a single-line If, every statement after Then belongs to it, so
                ' SetBackupStatus runs only for EnableBackups. Example: starting from False, the
                ' first EnableBackups sends True and the second sends False.
                If name = "EnableBackups" Then backups = Not backups : tool.SetBackupStatus(backups)
            End Sub
        AddHandler tool.ExportButtonClicked, Sub() Say("002 ExportButtonClicked")
        AddHandler tool.ExportDropDownClicked, Sub(name As String) Say("002 ExportDropDownClicked: " & name)
        AddHandler tool.ImportButtonClicked, Sub() Say("002 ImportButtonClicked")
        AddHandler tool.ImportDropDownClicked, Sub(name As String) Say("002 ImportDropDownClicked: " & name)
        AddHandler tool.AspectDropDownClicked, Sub(name As String) Say("002 AspectDropDownClicked: " & name)
        AddHandler tool.ProfileDropDownClicked, Sub(name As String) Say("002 ProfileDropDownClicked: " & name)
        AddHandler tool.DisplaySettingsClicked, Sub() Say("002 DisplaySettingsClicked")
        AddHandler tool.VideoFormatDropDownClicked, Sub(text As String) Say("002 VideoFormatDropDownClicked: " & text)
        AddHandler tool.ChecksButtonClicked, Sub() Say("002 ChecksButtonClicked")
        AddHandler tool.ChecksDropDownClicked, Sub() Say("002 ChecksDropDownClicked")
        AddHandler tool.PunctuationSettingsClicked, Sub() Say("002 PunctuationSettingsClicked")
        AddHandler tool.CheckPunctuationButtonClicked, Sub() Say("002 CheckPunctuationButtonClicked")
        AddHandler tool.AddOrRemoveButtonsClicked, Sub() Say("002 AddOrRemoveButtonsClicked")
        AddHandler tool.DefaultLayoutButtonClicked, Sub() Say("002 DefaultLayoutButtonClicked")
        AddHandler tool.UpdateButtonClicked, Sub() Say("002 UpdateButtonClicked")
        AddHandler tool.DisplaySettingsDropDownClicked,
            Sub(name As String)
                Say("002 DisplaySettingsDropDownClicked: " & name)
                ' The values are passed to GetDisplayFont, and nothing is printed unless it
                ' returns True.
                Dim fontName As String = "Sans", fontSize As Single = 12, fontBold As Boolean
                ' AndAlso short-circuits, so GetDisplayFont is called only for the DisplayFont
                ' item and not for other display-settings items.
                If name = "DisplayFont" AndAlso tool.GetDisplayFont(fontName, fontSize, fontBold) Then Say("002 GetDisplayFont: " & fontName & " " & fontSize & " " & fontBold)
            End Sub
        If args.Length = 3 Then
            ' Shown fires once, after the form first appears. CInt throws if either argument is
            ' not a number. Example: arguments "4" and "12" call CheckForUpdates(4, 12) and print
            ' its result.
            AddHandler form.Shown, Sub() Say("002 CheckForUpdates: " & tool.CheckForUpdates(CInt(args(1)), CInt(args(2))))
        End If
        Site(tabs, tool, "002 Toolbar")

        ' A file named on the command line gets its audio levels and speech segments at 25 fps;
        ' Esc cancels the run, as the control's progress label says.
        Dim audio As New InteropAudioProcessor.InteropAudioLevel() With {.isEnhancedSpeech = True}
        AddHandler audio.StartEvent, Sub(text As String) Say("003 StartEvent: " & text)
        AddHandler audio.FailedAsyncEvent, Sub(text As String) Say("003 FailedAsyncEvent: " & text)
        AddHandler audio.FinishAsyncEvent, Sub(success As Boolean, frames As Integer, dataFile As String, speechFile As String) Say("003 FinishAsyncEvent: " & success & " " & frames & " " & dataFile & " " & speechFile)
        Site(tabs, audio, "003 Audio levels")
        If args.Length = 2 Then
            ' Starting from Shown lets the form and its tabs appear before processing begins. Only
            ' the file path, the frame rate and Esc are explained by the code here, so the other
            ' numbers are passed as given.
            AddHandler form.Shown, Sub() audio.StartProcessing(args(1), 25, True, 10, 250, 5, 3, True)
        End If
        ' With KeyPreview the form sees every key before the focused control, so Escape reaches
        ' the handler below from any tab, including the two text tabs.
        form.KeyPreview = True
        ' Cancel is called on every Escape, whether or not a run was started.
        AddHandler form.KeyDown, Sub(sender As Object, e As KeyEventArgs) If e.KeyCode = Keys.Escape Then audio.Cancel()

        Dim list As New InteropListViewControl.InteropListViewControl()
        ' The column captions are set before any row is added.
        list.ColumnHeaderZeroText = "No."
        list.ColumnHeaderOneText = "Text"
        ' Each array gives the text for column 0 and column 1. Rows keep this insertion order, so
        ' indexes 0, 1 and 2 are Pear, Apple and Cherry.
        For Each row As String() In {New String() {"1", "Pear"}, New String() {"2", "Apple"}, New String() {"3", "Cherry"}}
            list.AddItem(row)
        Next
        ' Check boxes are switched on after the rows exist. Ticking a row raises ItemChecked with
        ' that row's index.
        list.CheckBoxes = True
        AddHandler list.Click, Sub() Say("005 Click")
        AddHandler list.DblClick, Sub(index As Integer) Say("005 DblClick: " & index)
        AddHandler list.ItemChecked, Sub(index As Integer) Say("005 ItemChecked: " & index)
        AddHandler list.SelectedIndexChanged, Sub() Say("005 SelectedIndexChanged: " & list.SelectedIndex)
        AddHandler list.EnterPressed, Sub(index As Integer) Say("005 EnterPressed: " & index)
        AddHandler list.EscPressed, Sub() Say("005 EscPressed")
        AddHandler list.KeyUp, Sub(code As Short, shift As Short) Say("005 KeyUp: " & code & " " & shift)
        AddHandler list.MouseDown, Sub() Say("005 MouseDown")
        Site(tabs, list, "005 List view")

        Dim render As New InteropBitmapRender.InteropBitmapRender()
        render.ImageWidth = 720
        render.ImageHeight = 400
        ' The bold markers are set before SubtitleText and DrawBitmap. The sample text uses them
        ' around "frame" and also holds angle brackets, a CR LF break and the control character
        ' ChrW(3), so one frame meets each case.
        render.BoldCharLeft = "{"
        render.BoldCharRight = "}"
        render.SubtitleText = "A <sample> {frame}" & vbCrLf & "in " & ChrW(3) & "two rows"
        ' Only ColorString is passed by name; every other parameter of DrawBitmap keeps its
        ' default.
        render.DrawBitmap(ColorString:="60")
        render.PreviewBitmap()
        AddHandler render.Click, Sub() Say("006 Click")
        AddHandler render.DblClick, Sub() Say("006 DblClick")
        Site(tabs, render, "006 Bitmap render")

        Dim report As New InteropReportToolbar.InteropReportToolbar()
        AddHandler report.ButtonClicked, Sub(name As String) Say("007 ButtonClicked: " & name)
        Site(tabs, report, "007 Report toolbar")

        Dim sync As New InteropSyncGroup.InteropSubtitleHolder()
        sync.NumberLast = "1" : sync.NumberCurrent = "2" : sync.NumberNext = "3"
        sync.InCueLast = "10:00:01:00" : sync.OutCueLast = "10:00:03:12" : sync.ReadingSpeedColor = &HFF
        ' The code page is set before the texts that carry bytes in it.
        sync.Charset = 1251
        sync.TextLast = "Ïðèâåò"     ' "Привет" and "Далее" as Windows-1251 bytes, passed as ANSI text
        sync.TextNext = "Äàëåå"
        AddHandler sync.ButtonClicked, Sub(name As String)
                                           Say("008 ButtonClicked: " & name)
                                           ' Both calls follow Then on one line, so both run only
                                           ' for btnClose. OpenButtonClicked turns the toolbar
                                           ' buttons back on, so closing and opening alternate the
                                           ' toolbar state.
                                           If name = "btnClose" Then sync.ClearSyncGroup() : sync.DisableToolbarButtons()
                                       End Sub
        AddHandler sync.ItalicButtonClicked, Sub() Say("008 ItalicButtonClicked")
        AddHandler sync.OutlineButtonClicked, Sub() Say("008 OutlineButtonClicked")
        AddHandler sync.OpenButtonClicked, Sub()
                                               Say("008 OpenButtonClicked")
                                               sync.EnableToolbarButtons()
                                           End Sub
        AddHandler sync.ToolsDropDownButtonClicked, Sub() Say("008 ToolsDropDownButtonClicked")
        AddHandler sync.RowDropDownClicked, Sub(name As String) Say("008 RowDropDownClicked: " & name)
        AddHandler sync.ColorDropDownClicked, Sub(name As String) Say("008 ColorDropDownClicked: " & name)
        AddHandler sync.OutlineDropDownClicked, Sub(name As String) Say("008 OutlineDropDownClicked: " & name)
        AddHandler sync.OpenDropDownClicked, Sub(name As String) Say("008 OpenDropDownClicked: " & name)
        AddHandler sync.SaveDropDownClicked, Sub(name As String) Say("008 SaveDropDownClicked: " & name)
        AddHandler sync.ToolsDropDownClicked, Sub(name As String) Say("008 ToolsDropDownClicked: " & name)
        AddHandler sync.ItalicDropDownClicked, Sub(name As String) Say("008 ItalicDropDownClicked: " & name)
        AddHandler sync.FindReplaceClicked, Sub() Say("008 FindReplaceClicked")
        AddHandler sync.FontSizeChanged, Sub(size As Integer) Say("008 FontSizeChanged: " & size)
        AddHandler sync.CurrentSubtitleClicked, Sub(shift As Boolean) Say("008 CurrentSubtitleClicked: " & shift)
        AddHandler sync.LastSubtitleClicked, Sub() Say("008 LastSubtitleClicked")
        AddHandler sync.NextSubtitleClicked, Sub() Say("008 NextSubtitleClicked")
        ' One routine serves all four import events. The loop runs from 0 to last inclusive: last
        ' = 2 prints three subtitles, and last = -1 prints none. Text-only imports skip the time,
        ' alignment and row reads. CR LF inside a subtitle becomes " | " so each subtitle stays on
        ' one console line.
        Dim imported = Sub(kind As String, last As Integer, textOnly As Boolean)
                           Say("008 " & kind & ": " & last)
                           For i As Integer = 0 To last
                               Say("    " & i & If(textOnly, "", " " & sync.SubtitleTimeIn(i) & " " & sync.SubtitleTimeOut(i) & " align " & sync.SubtitleAlignment(i) & " row " & sync.SubtitleRow(i)) & " " & Replace(sync.SubtitleText(i), vbCrLf, " | "))
                           Next
                       End Sub
        ' Only the text-only import passes True, so only its listing leaves out times, alignment
        ' and row.
        AddHandler sync.ImportTextOnlyFile, Sub(last As Integer) imported("ImportTextOnlyFile", last, True)
        AddHandler sync.ImportSRTFile, Sub(last As Integer) imported("ImportSRTFile", last, False)
        AddHandler sync.ImportCustomTextOneFile, Sub(last As Integer) imported("ImportCustomTextOneFile", last, False)
        AddHandler sync.ImportPACFile, Sub(last As Integer) imported("ImportPACFile", last, False)
        Site(tabs, sync, "008 Sync group")

        Dim box As New InteropTextBox.InteropTextBox()
        AddHandler box.Change, Sub() Say("009 Change: " & box.Text)
        AddHandler box.FileChanged, Sub() Say("009 FileChanged")
        AddHandler box.KeyDown, Sub(code As Short, shift As Short) Say("009 KeyDown: " & code & " " & shift)
        AddHandler box.KeyUp, Sub(code As Short, shift As Short) Say("009 KeyUp: " & code & " " & shift)
        AddHandler box.KeyPress, Sub(ascii As Short) Say("009 KeyPress: " & ascii)
        AddHandler box.ControlPressed, Sub(key As String) Say("009 ControlPressed: " & key)
        AddHandler box.ControlShiftPressed, Sub(key As String) Say("009 ControlShiftPressed: " & key)
        AddHandler box.CtrlEnter, Sub() Say("009 CtrlEnter")
        AddHandler box.F5Pressed, Sub() Say("009 F5Pressed")
        AddHandler box.MouseDown, Sub(button As Short, shift As Short, x As Short, y As Short) Say("009 MouseDown: " & button & " " & shift & " " & x & " " & y)
        AddHandler box.MouseScroll, Sub(delta As Integer) Say("009 MouseScroll: " & delta)
        Site(tabs, box, "009 Text box")

        ' Run blocks until the form closes, so every handler is wired before any event can fire.
        ' Closing the form raises FormClosing, which saves the toolbar layout.
        Application.Run(form)
    End Sub

End Module

''' <summary>
''' The example host. It does a host form's part and no more: it creates each control, sites it
''' on its own tab and writes the control's main events to standard output.
''' </summary>
Module Program

    Private Sub Say(ByVal text As String)
        Console.WriteLine(text)
    End Sub

    Private Sub Site(ByVal tabs As TabControl, ByVal ctl As Control, ByVal title As String)
        Dim page As New TabPage(title)
        ctl.Dock = DockStyle.Fill
        page.Controls.Add(ctl)
        tabs.TabPages.Add(page)
    End Sub

    <STAThread()> _
    Sub Main()
        Dim form As New Form With {.Text = "Control host", .Width = 900, .Height = 600}
        Dim tabs As New TabControl With {.Dock = DockStyle.Fill}
        form.Controls.Add(tabs)

        Dim rich As New InteropRichTextBox.InteropRichTextBox()
        AddHandler rich.Change, Sub() Say("001 Change: " & rich.Text)
        AddHandler rich.SelectionChanged, Sub() Say("001 SelectionChanged: " & rich.SelStart)
        AddHandler rich.KeyDown, Sub(code As Short, shift As Short) Say("001 KeyDown: " & code & " " & shift)
        AddHandler rich.KeyUp, Sub(code As Short, shift As Short) Say("001 KeyUp: " & code & " " & shift)
        AddHandler rich.KeyPress, Sub(ascii As Short) Say("001 KeyPress: " & ascii)
        AddHandler rich.ControlPressed, Sub(key As String) Say("001 ControlPressed: " & key)
        AddHandler rich.ControlShiftPressed, Sub(key As String) Say("001 ControlShiftPressed: " & key)
        AddHandler rich.MouseDown, Sub(button As Short, shift As Short, x As Short, y As Short) Say("001 MouseDown: " & button & " " & shift & " " & x & " " & y)
        AddHandler rich.MouseUp, Sub(button As Short, shift As Short, x As Short, y As Short) Say("001 MouseUp: " & button & " " & shift & " " & x & " " & y)
        Site(tabs, rich, "001 Rich text")

        Dim list As New InteropListViewControl.InteropListViewControl()
        list.ColumnHeaderZeroText = "No."
        list.ColumnHeaderOneText = "Text"
        For Each row As String() In {New String() {"1", "Pear"}, New String() {"2", "Apple"}, New String() {"3", "Cherry"}}
            list.AddItem(row)
        Next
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

        Dim report As New InteropReportToolbar.InteropReportToolbar()
        AddHandler report.ButtonClicked, Sub(name As String) Say("007 ButtonClicked: " & name)
        Site(tabs, report, "007 Report toolbar")

        Dim sync As New InteropSyncGroup.InteropSubtitleHolder()
        sync.NumberLast = "1" : sync.NumberCurrent = "2" : sync.NumberNext = "3"
        sync.InCueLast = "10:00:01:00" : sync.OutCueLast = "10:00:03:12" : sync.ReadingSpeedColor = &HFF
        sync.Charset = 1251
        sync.TextLast = "Ïðèâåò"     ' "Привет" and "Далее" as Windows-1251 bytes, passed as ANSI text
        sync.TextNext = "Äàëåå"
        AddHandler sync.ButtonClicked, Sub(name As String)
                                           Say("008 ButtonClicked: " & name)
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
        Dim imported = Sub(kind As String, last As Integer, textOnly As Boolean)
                           Say("008 " & kind & ": " & last)
                           For i As Integer = 0 To last
                               Say("    " & i & If(textOnly, "", " " & sync.SubtitleTimeIn(i) & " " & sync.SubtitleTimeOut(i) & " align " & sync.SubtitleAlignment(i) & " row " & sync.SubtitleRow(i)) & " " & Replace(sync.SubtitleText(i), vbCrLf, " | "))
                           Next
                       End Sub
        AddHandler sync.ImportTextOnlyFile, Sub(last As Integer) imported("ImportTextOnlyFile", last, True)
        AddHandler sync.ImportSRTFile, Sub(last As Integer) imported("ImportSRTFile", last, False)
        AddHandler sync.ImportCustomTextOneFile, Sub(last As Integer) imported("ImportCustomTextOneFile", last, False)
        AddHandler sync.ImportPACFile, Sub(last As Integer) imported("ImportPACFile", last, False)
        Site(tabs, sync, "008 Sync group")

        Application.Run(form)
    End Sub

End Module

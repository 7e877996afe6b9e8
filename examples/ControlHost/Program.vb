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

        Application.Run(form)
    End Sub

End Module

Imports Xunit

''' <summary>005: rows and columns (L1), sorting, selection and checks (L2), charsets (L3), events (L4).</summary>
Public Class ListViewTests
    Implements IDisposable

    ''' <summary>
    ''' Fields initialise in declaration order: the control is built, then sited, then its designer
    ''' ListView "lv" is read. Moving the lines around would site or read a control that does not
    ''' exist yet.
    ''' </summary>
    Private ReadOnly list As New InteropListViewControl.InteropListViewControl()
    Private ReadOnly host As Form = Site(list)
    Private ReadOnly lv As ListView = Child(Of ListView)(list, "lv")

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    Private Sub Fill(ParamArray rows As String())
        For Each row As String In rows
            ' Each "|" starts a new column of the row.
            list.AddItem(row.Split("|"c))
        Next
    End Sub

    Private Function Column(ByVal index As Integer) As String
        ' The chosen column's text is read from every row in display order, so sorting shows up
        ' directly in the joined string.
        Return String.Join(",", lv.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(index).Text))
    End Function

    <Fact>
    Public Sub RowsAndColumnsAreAddedChangedAndRemoved()
        list.AddColumn("Third", 50)
        ' Three columns after one AddColumn means the designer provides two.
        Assert.Equal(3, lv.Columns.Count)
        Fill("1|Pear|x", "2|Apple|y")
        ' Inserting at 0 gives Fig, Pear, Apple; row 1 is then Pear, which becomes Plum, and
        ' removing row 0 leaves rows "1" and "2".
        list.InsertItem(New String() {"0", "Fig"}, 0)
        list.SetItemText(1, 1, "Plum")
        Assert.Equal("Plum", list.GetItemText(1, 1))
        Assert.Equal(3, list.ListCount)
        list.RemoveItem(0)
        Assert.Equal("1,2", Column(0))

        list.BeginUpdate()
        ' 3 To 60 adds 58 rows, enough to push row "45" out of view.
        For i As Integer = 3 To 60
            list.AddItem(New String() {CStr(i), "Row " & i})
        Next
        list.EndUpdate()
        list.FindItem("45")
        Dim found As ListViewItem = lv.FindItemWithText("45")
        ' FindItem must have scrolled: the top row has moved past 1 but not beyond the found row,
        ' and the found row lies wholly inside the client area.
        Assert.InRange(lv.TopItem.Index, 1, found.Index)
        Assert.True(lv.ClientRectangle.Contains(found.Bounds))
        list.EnsureVisible(1)

        list.Clear()
        Assert.Equal(0, list.ListCount)
    End Sub

    <Fact>
    Public Sub ColumnClicksSortAscendingThenDescendingAsText()
        Fill("1|Pear", "2|apple", "10|Cherry")
        ' Designer columns start at Ascending, so the first click sorts descending.
        Raise(lv, "OnColumnClick", New ColumnClickEventArgs(1))
        Assert.Equal("Pear,Cherry,apple", Column(1))
        Raise(lv, "OnColumnClick", New ColumnClickEventArgs(1))
        Assert.Equal("apple,Cherry,Pear", Column(1))
        ' Numbers sort as text.
        Raise(lv, "OnColumnClick", New ColumnClickEventArgs(0))
        ' Sorted descending as text, "2" comes before "10" and "10" before "1"; as numbers the
        ' order would be 10, 2, 1.
        Assert.Equal("2,10,1", Column(0))
    End Sub

    <Fact>
    Public Sub AddingAColumnKeepsTheOthersSortStates()
        Fill("b|2|y", "a|3|x", "c|1|z")
        Raise(lv, "OnColumnClick", New ColumnClickEventArgs(0))
        Assert.Equal("c,b,a", Column(0))
        ' Column 0 is now at Descending; adding a column must not reset it, and the new column
        ' starts at Ascending like the designer ones.
        list.AddColumn("Third", 50)
        Raise(lv, "OnColumnClick", New ColumnClickEventArgs(2))
        ' The new column's first click sorts descending, as a designer column's does.
        Assert.Equal("z,y,x", Column(2))
        Raise(lv, "OnColumnClick", New ColumnClickEventArgs(0))
        ' Column 0 kept its state, so its second click sorts ascending.
        Assert.Equal("a,b,c", Column(0))
    End Sub

    <Fact>
    Public Sub SelectionAndChecksAreReportedAndCopied()
        Fill("1|Pear", "2|Apple", "3|Cherry")
        ' With nothing selected the control reports -1 and an empty list.
        Assert.Equal(-1, list.SelectedIndex)
        Assert.Empty(list.SelectedIndexes)
        list.MultiSelect = True
        list.Selected(0) = True
        list.Selected(2) = True
        ' With rows 0 and 2 selected, SelectedIndex gives the first of them.
        Assert.Equal(0, list.SelectedIndex)
        Assert.Equal({0, 2}, list.SelectedIndexes)
        Assert.Equal(2, list.SelectedIndexCount)

        list.CopySelectedItem()
        ' Each selected row is copied as its first column, a period, two spaces and its second
        ' column, with rows joined by CRLF.
        Assert.Equal("1.  Pear" & vbCrLf & "3.  Cherry", Clipboard.GetText())

        list.CheckBoxes = True
        Assert.Empty(list.Checked)
        ' The check is made on the inner ListView, so the control must read check state from it
        ' rather than keep its own copy.
        lv.Items(1).Checked = True
        Assert.Equal({1}, list.Checked)
        Assert.Equal(1, list.CheckedCount)
        Assert.True(list.isChecked(1))
    End Sub

    <Fact>
    Public Sub ARowWithOneColumnLeavesTheClipboardAlone()
        Clipboard.SetText("before")
        list.AddItem(New String() {"1"})
        list.Selected(0) = True
        list.CopySelectedItem()
        ' A row with no second column produces nothing to copy, so the earlier clipboard text
        ' stays.
        Assert.Equal("before", Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub CharsetsConvertTheAnsiBytesOfTheText()
        ' "Ïðèâåò" is the Windows-1252 reading of the Windows-1251 bytes of "Привет".
        Dim row As String() = {"1", "Ïðèâåò"}
        list.AddItem(row, 204)
        Assert.Equal("Привет", list.GetItemText(0, 1))
        ' The converted text is also written back into the array the caller passed.
        Assert.Equal("Привет", row(1))
        ' ConvertToUnicode takes the same kind of charset number that AddItem does.
        Assert.Equal("שלום", list.ConvertToUnicode("ùìåí", 177))
        ' Without an encoding the text stays as it is.
        list.AddItem(New String() {"2", "Ïðèâåò"})
        Assert.Equal("Ïðèâåò", list.GetItemText(1, 1))
    End Sub

    <Fact>
    Public Sub ListEventsReachTheHost()
        Fill("1|Pear", "5|Apple")
        list.CheckBoxes = True
        Dim events As New List(Of String)
        AddHandler list.Click, Sub() events.Add("Click")
        AddHandler list.DblClick, Sub(i As Integer) events.Add("DblClick " & i)
        AddHandler list.ItemChecked, Sub(i As Integer) events.Add("ItemChecked " & i)
        AddHandler list.SelectedIndexChanged, Sub() events.Add("SelectedIndexChanged")
        AddHandler list.EnterPressed, Sub(i As Integer) events.Add("EnterPressed " & i)
        AddHandler list.EscPressed, Sub() events.Add("EscPressed")
        AddHandler list.KeyUp, Sub(code As Short, shift As Short) events.Add("KeyUp " & code & " " & shift)
        AddHandler list.MouseDown, Sub() events.Add("MouseDown")

        ' Enter with no row selected reports nothing.
        Raise(lv, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        ' Selecting row 1 raises SelectedIndexChanged, the first event in the list.
        list.Selected(1) = True
        Raise(lv, "OnClick", EventArgs.Empty)
        ' DblClick reports the selected row's index, here 1.
        Raise(lv, "OnDoubleClick", EventArgs.Empty)
        lv.Items(0).Checked = True
        ' Enter reports the first column's row number less one.
        Raise(lv, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Raise(lv, "OnKeyPress", New KeyPressEventArgs(ChrW(27)))
        Raise(lv, "OnKeyUp", New KeyEventArgs(Keys.A Or Keys.Shift))
        ' Of these two mouse presses, the expected list holds only one MouseDown.
        Raise(lv, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Raise(lv, "OnMouseDown", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))

        ' "EnterPressed 4" is row 1's first column, "5", less one.
        Assert.Equal({"SelectedIndexChanged", "Click", "DblClick 1", "ItemChecked 0", "EnterPressed 4",
                      "EscPressed", "KeyUp 65 -1", "MouseDown"}, events)

        ' Nor does Enter on a row whose first column holds no row number.
        list.SetItemText(1, 0, "Five")
        Raise(lv, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        ' The count stays at 8, so this last Enter added nothing.
        Assert.Equal(8, events.Count)
    End Sub

End Class

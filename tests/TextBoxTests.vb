Imports Xunit

''' <summary>X1–X4 of 009: subtitle typing, markup and word editing, line queries, autocomplete and dragging.</summary>
Public Class TextBoxTests

    Private Shared Function Box(ByVal text As InteropTextBox.InteropTextBox) As TextBox
        ' The inner TextBox is taken to be the control's first child. If it is not, CType throws
        ' an InvalidCastException.
        Return CType(text.Controls(0), TextBox)
    End Function

    <Fact>
    Public Sub TypedSubtitleWithDashShiftAndEnterLandsAsTypedAndItsLinesReadBack()
        Dim text As New InteropTextBox.InteropTextBox()
        Dim typedByTheBox As New List(Of Short)
        Dim fileChanged As Integer = 0
        AddHandler text.KeyPress, Sub(ascii As Short) typedByTheBox.Add(ascii)
        AddHandler text.FileChanged, Sub() fileChanged += 1
        Using host As Form = Site(text)
            ' TypeKeys runs until the condition holds, here when the last typed text has arrived.
            ' Down End moves the caret to the end of the second speaker line.
            TypeKeys(Box(text), Function() text.Text.EndsWith("Go."), "key minus", "type 'Hi Bob!'", "key Down End", "type 'Yes? Al.'", "key Return", "type 'Go.'")
            ' The dash start wrote CrLf, while Return added a bare LF. GetAllLines still splits
            ' the text at both.
            Assert.Equal("- Hi Bob!" & vbCrLf & "- Yes? Al." & vbLf & "Go.", text.Text)
            ' The dash start and each translated character (letters, "!") changed the file; the
            ' rest reached the box as characters.
            Assert.Equal(1 + 13, fileChanged)
            ' These are the characters that reached KeyPress: space (32), ? (63), space (32), .
            ' (46), Return (13) and . (46).
            Assert.Equal(New Short() {32, 63, 32, 46, 13, 46}, typedByTheBox)
            Assert.Equal(3, text.GetLineCount())
            Assert.Equal({"- Hi Bob!", "- Yes? Al.", "Go."}, text.GetAllLines())
            ' Line one, "- Hi Bob!", has 9 characters, and line two, "- Yes? Al.", has 10.
            Assert.Equal(9, text.CharactersInLineOne())
            Assert.Equal(10, text.CharactersInLineTwo())
            Assert.Equal(3, text.GetLineLength(2))
        End Using
    End Sub

    <Fact>
    Public Sub MinusStartsTwoSpeakerLinesOnlyInAnEmptyBox()
        Dim text As New InteropTextBox.InteropTextBox()
        Dim fileChanged As Integer = 0
        AddHandler text.FileChanged, Sub() fileChanged += 1
        Using host As Form = Site(text)
            Assert.True(Press(text, Keys.OemMinus).SuppressKeyPress)
            Assert.Equal("- " & vbCrLf & "- ", text.Text)
            ' The caret ends at 2, just after the first "- ", ready for the first speaker.
            Assert.Equal(2, text.SelStart)
            Assert.Equal(1, fileChanged)
            ' Anywhere else the minus is just typed.
            Press(text, Keys.OemMinus)
            ' With the caret at 2, the second minus is inserted there as a plain character.
            Assert.Equal("- -" & vbCrLf & "- ", text.Text)
            text.Text = ""
            text.EnableDualSpeakerMode = False
            Press(text, Keys.OemMinus)
            ' With dual speaker mode off, even an empty box gets a single "-".
            Assert.Equal("-", text.Text)
        End Using
    End Sub

    <Fact>
    Public Sub EnterIsRefusedAtMaxLinesAndAtTheStart()
        Dim text As New InteropTextBox.InteropTextBox()
        Using host As Form = Site(text)
            text.Text = "one" & vbCrLf & "two"
            ' Index 8 is the end of "one" & vbCrLf & "two". Enter is refused while the box already
            ' holds MaxLines lines, and it is also refused at position 0.
            text.SelStart = 8
            text.MaxLines = 2
            Assert.True(Press(text, Keys.Enter).SuppressKeyPress)
            text.MaxLines = 3
            Assert.False(Press(text, Keys.Enter).SuppressKeyPress)
            text.SelStart = 0
            Assert.True(Press(text, Keys.Enter).SuppressKeyPress)
        End Using
    End Sub

    <Fact>
    Public Sub FunctionAndCtrlKeysGoToTheHost()
        Dim text As New InteropTextBox.InteropTextBox()
        Dim events As New List(Of String)
        AddHandler text.F5Pressed, Sub() events.Add("F5")
        AddHandler text.CtrlEnter, Sub() events.Add("CtrlEnter")
        AddHandler text.ControlPressed, Sub(key As String) events.Add("Ctrl " & key)
        AddHandler text.ControlShiftPressed, Sub(key As String) events.Add("Ctrl+Shift " & key)
        AddHandler text.KeyDown, Sub(code As Short, shift As Short) events.Add(code & "/" & shift)
        Using host As Form = Site(text)
            text.Text = "one"
            text.SelStart = 3
            Press(text, Keys.F5)
            Press(text, Keys.F5 Or Keys.Control)
            Assert.True(Press(text, Keys.Enter Or Keys.Control).SuppressKeyPress)
            Press(text, Keys.M Or Keys.Control)
            Press(text, Keys.Delete Or Keys.Control Or Keys.Shift)
            ' Plain F5 raises only F5Pressed. Each Ctrl key instead raises KeyDown with the key
            ' code (F5 116, Enter 13, M 77, Delete 46) and a shift value of 2. Adding Shift makes
            ' that value 3. Ctrl+Enter, Ctrl+M and Ctrl+Shift+Delete also raise their named events
            ' before KeyDown.
            Assert.Equal({"F5", "116/2", "CtrlEnter", "13/2", "Ctrl M", "77/2", "Ctrl+Shift Delete", "46/3"}, events)
            ' Ctrl+I marks the selection italic.
            text.SelStart = 0
            text.SelLength = 3
            Press(text, Keys.I Or Keys.Control)
            Assert.Equal("<one>", text.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CharacterKeysAreTranslatedAndTheRestLeftToTheBox()
        Dim text As New InteropTextBox.InteropTextBox()
        Using host As Form = Site(text)
            ' A translated key is inserted by the handler itself, and the key press is then
            ' suppressed so the box does not insert it a second time.
            Assert.True(Press(text, Keys.Q).SuppressKeyPress)
            Assert.Equal("q", text.Text)
            For Each key As Keys In {Keys.Enter, Keys.Back, Keys.Space, Keys.OemPeriod, Keys.F2}
                Assert.False(Press(text, key).SuppressKeyPress, key.ToString())
            Next
            Assert.Equal("q", text.Text)
            text.EnableKeyCodetoUnicode = False
            ' With translation off, W goes through unsuppressed and the handler inserts nothing.
            Assert.False(Press(text, Keys.W).SuppressKeyPress)
            Assert.Equal("q", text.Text)
            Assert.Equal("w"c, InteropTextBox.InteropTextBox.GetCharFromKey(Keys.W))
            ' A key with no character, such as F2, gives ChrW(0).
            Assert.Equal(ChrW(0), InteropTextBox.InteropTextBox.GetCharFromKey(Keys.F2))
        End Using
    End Sub

    <Fact>
    Public Sub MarkupWrapsTheSelection()
        Dim text As New InteropTextBox.InteropTextBox()
        Using host As Form = Site(text)
            text.Text = "one two three"
            text.SelStart = 4
            text.SelLength = 3
            text.Italic()
            Assert.Equal("one <two> three", text.Text)
            ' The italic markers moved "three" from 8 to 10. Before BoldCharLeft and BoldCharRight
            ' are set, Bold leaves the text unchanged.
            text.SelStart = 10
            text.SelLength = 5
            text.Bold()
            Assert.Equal("one <two> three", text.Text)
            text.BoldCharLeft = "["
            text.BoldCharRight = "]"
            text.SelStart = 10
            text.SelLength = 5
            text.Bold()
            Assert.Equal("one <two> [three]", text.Text)
            text.SelStart = 0
            text.SelLength = 3
            ' Underline wraps the selection in "{" and "}" without any marker being set.
            text.Underline()
            Assert.Equal("{one} <two> [three]", text.Text)
        End Using
    End Sub

    <Fact>
    Public Sub WordCallsFindTheirWordAroundTheCaret()
        Dim text As New InteropTextBox.InteropTextBox()
        Using host As Form = Site(text)
            text.Text = "one two, three"
            ' Position 5 is inside "two", and SelectWord selects the whole word.
            text.SelStart = 5
            text.SelectWord()
            Assert.Equal("two", text.SelText)
            text.SelStart = 0
            text.DeleteWord()
            Assert.Equal(", three", text.Text)
            text.Text = "one two  "
            text.SelStart = 9
            ' With the caret after two spaces, DeleteWordBack removes the spaces together with
            ' "two" before them.
            text.DeleteWordBack()
            Assert.Equal("one ", text.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AutocompleteTakesTheKeysUntilItIsDisabled()
        Dim text As New InteropTextBox.InteropTextBox()
        Dim keyDowns As Integer = 0
        AddHandler text.KeyDown, Sub() keyDowns += 1
        Using host As Form = Site(text)
            text.SetAutoCompleteSource({"Hello", "Help"})
            Assert.Equal(AutoCompleteSource.CustomSource, Box(text).AutoCompleteSource)
            Assert.True(Box(text).AutoCompleteCustomSource.Contains("Help"))
            ' While a custom source is set, a key press is neither translated nor suppressed, and
            ' KeyDown is not raised. The key is left to the box's autocomplete.
            Assert.False(Press(text, Keys.Q).SuppressKeyPress)
            Assert.Equal(0, keyDowns)
            text.DisableAutoComplete()
            Press(text, Keys.Q)
            Assert.Equal("q", text.Text)
            Assert.Equal(1, keyDowns)
        End Using
    End Sub

    <Fact>
    Public Sub LineQueriesCountTheLinesAsTheBoxShowsThem()
        Dim text As New InteropTextBox.InteropTextBox()
        Using host As Form = Site(text)
            text.Text = ""
            ' An empty box still counts one empty line.
            Assert.Equal(1, text.GetLineCount())
            Assert.Equal("", text.GetLine(0))
            ' "é" written as "e" and a combining accent: two characters, one text element.
            Dim etude As String = "e" & ChrW(&H301) & "tude"
            ' The trailing CrLf adds an empty third line.
            text.Text = etude & vbCrLf & "two words" & vbCrLf
            Assert.Equal(3, text.GetLineCount())
            Assert.Equal({etude, "two words", ""}, text.GetAllLines())
            ' GetLineLength counts characters, 6 for the first line, while CharactersInLineOne
            ' counts text elements, 5 for the same line.
            Assert.Equal(6, text.GetLineLength(0))
            Assert.Equal(5, text.CharactersInLineOne())
            Assert.Equal(9, text.CharactersInLineTwo())
            ' A line wider than the box wraps, and the wrapped parts count as lines.
            text.Text = String.Join(" ", Enumerable.Repeat("word", 80))
            Assert.True(text.GetLineCount() > 1)
            ' Joining the wrapped lines gives back the whole text, so no characters are lost or
            ' added at the wrap points.
            Assert.Equal(text.Text, String.Concat(text.GetAllLines()))
            text.Text = "solo"
            ' With no second line, CharactersInLineTwo gives 0.
            Assert.Equal(0, text.CharactersInLineTwo())
            text.Text = "one" & vbCrLf & "two" & vbCrLf & "three"
            text.SelStart = 0
            Assert.Equal(0, text.GetCurrentLineNumber())
            text.SelStart = 5
            Assert.Equal(1, text.GetCurrentLineNumber())
            text.SelLength = 6
            Assert.Equal(2, text.GetLastLineSelected())
        End Using
    End Sub

    <Fact>
    Public Sub TextDraggedFromOneBoxGoesInWhereItIsDroppedOnlyWhenDraggingIsOn()
        Dim source As New InteropTextBox.InteropTextBox() With {.Dock = DockStyle.Top}
        Dim target As New InteropTextBox.InteropTextBox()
        Using host As Form = Site(target)
            host.Controls.Add(source)
            source.Text = "hello world"
            target.Text = "Say: !"
            Pump()
            ' The drag starts at character 8, inside the selected "world", and ends at character 2
            ' of the target. The y + 4 offset keeps each point inside the text line.
            Dim from As Point = Box(source).PointToScreen(Box(source).GetPositionFromCharIndex(8))
            Dim at As Point = Box(target).PointToScreen(Box(target).GetPositionFromCharIndex(2))
            ' The move 20 pixels away after mousedown starts the drag. The pauses give the drop
            ' target time to respond before the mouse is released.
            Dim drag As String = String.Format("mousemove {0} {1} mousedown 1 mousemove {2} {3} sleep 0.3 mousemove {4} {5} sleep 0.3 mouseup 1", from.X, from.Y + 4, from.X + 20, from.Y + 20, at.X, at.Y + 4)
            source.EnableDragging = True
            target.EnableDragging = False
            source.SelStart = 6
            source.SelLength = 5
            TypeKeys(Box(source), Function() False, drag)
            ' With dragging off on the target, the drop changes nothing.
            Assert.Equal("Say: !", target.Text)
            target.EnableDragging = True
            source.SelStart = 6
            source.SelLength = 5
            TypeKeys(Box(source), Function() target.Text <> "Say: !", drag)
            Assert.Equal("Saworldy: !", target.Text)
            ' "world" went in at index 2 of the target, and the source keeps its text, so the text
            ' was copied, not moved.
            Assert.Equal("hello world", source.Text)
        End Using
    End Sub

End Class

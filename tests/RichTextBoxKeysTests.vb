Imports Xunit

''' <summary>R2 and R6 of 001: keys to the host, typing through KeyCodeToUnicode, line queries.</summary>
Public Class RichTextBoxKeysTests

    Private Shared Function Box(ByVal rich As InteropRichTextBox.InteropRichTextBox) As RichTextBox
        ' The control's first child is the RichTextBox that keys and typing actually go to.
        Return CType(rich.Controls(0), RichTextBox)
    End Function

    <Fact>
    Public Sub TypedTextWithShiftAndEnterLandsAsTypedAndItsLinesReadBack()
        Dim rich As New InteropRichTextBox.InteropRichTextBox()
        Dim keys As New List(Of String)
        Dim typedByTheBox As New List(Of Short)
        AddHandler rich.KeyDown, Sub(code As Short, shift As Short) keys.Add(code & "/" & shift)
        AddHandler rich.KeyPress, Sub(ascii As Short) typedByTheBox.Add(ascii)
        Using host As Form = Site(rich)
            ' Typing stops once the text ends with the final ".", the last character typed.
            TypeKeys(Box(rich), Function() rich.Text.EndsWith("."), "type 'Hi ""Bob""!'", "key Return", "type 'Yes? Al.'")
            ' Return is stored as a bare vbLf in the text.
            Assert.Equal("Hi ""Bob""!" & vbLf & "Yes? Al.", rich.Text)
            Assert.Contains("66/1", keys)   ' Shift+B
            Assert.Contains("13/0", keys)
            ' Letters and "!" were translated and put in by the control: only the rest reached
            ' the box as characters.
            Assert.Equal(New Short() {32, 34, 34, 13, 63, 32, 46}, typedByTheBox)
            Assert.Equal(2, rich.GetLineCount())
            Assert.Equal({"Hi ""Bob""!", "Yes? Al."}, rich.GetAllLines())
            ' Line two is "Yes? Al.", eight characters.
            Assert.Equal(8, rich.CharactersInLineTwo())
        End Using
    End Sub

    <Fact>
    Public Sub CharacterKeysAreTranslatedAndTheRestLeftToTheBox()
        Dim rich As New InteropRichTextBox.InteropRichTextBox()
        Using host As Form = Site(rich)
            Dim e As KeyEventArgs = Press(rich, Keys.Q)
            ' Q without Shift is put in as lowercase "q". The key press is suppressed so the box
            ' does not type it a second time.
            Assert.Equal("q", rich.Text)
            Assert.True(e.SuppressKeyPress)
            ' Keys the box types or acts on itself: editing keys, and "." (like "?" and the quote).
            For Each key As Keys In {Keys.Enter, Keys.Back, Keys.Space, Keys.OemPeriod}
                ' Press raises OnKeyDown only, so these unsuppressed keys never reach the box and
                ' the text stays "q".
                Assert.False(Press(rich, key).SuppressKeyPress, key.ToString())
            Next
            Assert.Equal("q", rich.Text)
            rich.EnableKeyCodetoUnicode = False
            ' With translation off, W is neither inserted by the control nor suppressed.
            Assert.False(Press(rich, Keys.W).SuppressKeyPress)
            Assert.Equal("q", rich.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CtrlCombinationsGoToTheHostByKeyName()
        Dim rich As New InteropRichTextBox.InteropRichTextBox()
        Dim events As New List(Of String)
        AddHandler rich.ControlPressed, Sub(key As String) events.Add("Ctrl " & key)
        AddHandler rich.ControlShiftPressed, Sub(key As String) events.Add("Ctrl+Shift " & key)
        AddHandler rich.KeyDown, Sub(code As Short, shift As Short) events.Add(code & "/" & shift)
        Using host As Form = Site(rich)
            Assert.True(Press(rich, Keys.D Or Keys.Control).SuppressKeyPress)
            Press(rich, Keys.T Or Keys.Control Or Keys.Shift)
            Press(rich, Keys.V Or Keys.Control)
            ' The shift value is 2 for Ctrl and 3 for Ctrl with Shift. D and T are also reported
            ' by name before their KeyDown, while Ctrl+V gives only its KeyDown, and nothing was
            ' pasted.
            Assert.Equal({"Ctrl D", "68/2", "Ctrl+Shift T", "84/3", "86/2"}, events)
            Assert.Equal("", rich.Text)
        End Using
    End Sub

    <Fact>
    Public Sub CtrlBIAndUToggleTheSelectionsStyle()
        Dim rich As New InteropRichTextBox.InteropRichTextBox()
        Using host As Form = Site(rich)
            rich.Text = "plain word"
            rich.SelStart = 6
            ' Start 6 with length 4 selects "word".
            rich.SelLength = 4
            Press(rich, Keys.B Or Keys.Control)
            Press(rich, Keys.I Or Keys.Control)
            Press(rich, Keys.U Or Keys.Control)
            Assert.True(rich.SelBold AndAlso rich.SelItalic AndAlso rich.SelUnderline)
            Press(rich, Keys.B Or Keys.Control)
            Assert.False(rich.SelBold)
            Assert.True(rich.SelItalic)
            rich.SelStart = 0
            rich.SelLength = 5
            ' Selecting "plain" shows that the styles applied only to "word".
            Assert.False(rich.SelItalic)
            Assert.Equal("plain word", rich.Text)

            ' A selection in two fonts has no single font: Ctrl+B still makes all of it bold.
            rich.SelLength = 10
            Press(rich, Keys.B Or Keys.Control)
            Assert.True(rich.SelBold)
        End Using
    End Sub

    <Fact>
    Public Sub LineQueriesCountTheLinesAsTheBoxShowsThem()
        Dim rich As New InteropRichTextBox.InteropRichTextBox()
        Using host As Form = Site(rich)
            rich.Text = "one" & vbLf & "two three" & vbLf & vbLf & "four"
            ' The empty line between "two three" and "four" counts as a line of its own.
            Assert.Equal(4, rich.GetLineCount())
            Assert.Equal({"one", "two three", "", "four"}, rich.GetAllLines())
            Assert.Equal(9, rich.GetLineLength(1))
            Assert.Equal(3, rich.CharactersInLineOne())
            Assert.Equal(9, rich.CharactersInLineTwo())
            ' Asking for a line past the last one gives "" rather than throwing.
            Assert.Equal("", rich.GetLine(7))
            rich.Text = "caf" & ChrW(&HE9) & " au lait" & vbLf & "na" & ChrW(&HEF) & "ve"
            Assert.Equal({"caf" & ChrW(&HE9) & " au lait", "na" & ChrW(&HEF) & "ve"}, rich.GetAllLines())
            ' A line wider than the box wraps, and the wrapped parts count as lines.
            rich.Text = String.Join(" ", Enumerable.Repeat("word", 80))
            Assert.True(rich.GetLineCount() > 1)
            ' Joining the wrapped lines gives back the exact text, so each wrapped line keeps its
            ' trailing space.
            Assert.Equal(rich.Text, String.Concat(rich.GetAllLines()))
            rich.Text = "solo"
            Assert.Equal(0, rich.CharactersInLineTwo())
            rich.Text = ""
            Assert.Equal(1, rich.GetLineCount())
            Assert.Equal("", rich.GetLine(0))
        End Using
    End Sub

End Class

Imports System.IO
Imports Xunit

''' <summary>001: formatting (R1), files (R3), Find (R4) and the editing calls (R5; Undo is left out: Mono's RichTextBox undoes wrongly).</summary>
Public Class RichTextBoxTests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new class instance for each test, so every test gets a fresh control and host
    ''' form, and no text or formatting carries over from another test.
    ''' </summary>
    Private ReadOnly box As New InteropRichTextBox.InteropRichTextBox()
    Private ReadOnly host As Form = Site(box)

    ''' <summary>
    ''' Disposing the form that Site returned is the only cleanup here, and it runs after every
    ''' test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    ''' <summary>The text without the paragraph mark Mono's RichTextBox adds after RTF input.</summary>
    Private Function Shown() As String
        Return box.Text.TrimEnd(ChrW(10))
    End Function

    ''' <summary>
    ''' SelStart is set before SelLength, so the length counts from the new start.
    ''' </summary>
    Private Sub SelectRange(ByVal start As Short, ByVal length As Short)
        box.SelStart = start
        box.SelLength = length
    End Sub

    <Fact>
    Public Sub FormattingCallsChangeOnlyTheSelection()
        box.Text = "Hello world"
        SelectRange(0, 5)
        box.MakeBold(True)
        box.MakeItalic(True)
        box.MakeUnderline(True)
        ' The colour goes in as the number &HFF, and the test checks that SelColor returns that
        ' same number.
        box.SelColor = &HFF
        Assert.True(box.SelBold AndAlso box.SelItalic AndAlso box.SelUnderline)
        Assert.Equal(&HFF, box.SelColor)

        box.MakeBold(False)
        Assert.False(box.SelBold)
        Assert.True(box.SelItalic)

        ' Characters 6 to 10 are "world", which is outside the formatted run, so SelItalic reads
        ' False there. The RTF must still hold the \i code that marks "Hello".
        SelectRange(6, 5)
        Assert.False(box.SelItalic)
        Assert.Contains("\i", box.RTF)
    End Sub

    <Fact>
    Public Sub FontsAndAlignmentReachTheText()
        box.Text = "one" & vbLf & "two"
        SelectRange(4, 1)
        box.SelFontName = "Courier New"
        box.SelFontSize = 20.6!
        ' The expected name comes from a Font built on the same family, so the check holds even
        ' where the platform puts another family in place of Courier New.
        Assert.Equal(New Font("Courier New", 10).Name, box.SelFontName)
        ' A size of 20.6 reads back as 21, so the size is rounded to a whole point.
        Assert.Equal(21.0!, box.SelFontSize)

        ' Alignment goes to every paragraph and the selection comes back as it was.
        box.Alignment = HorizontalAlignment.Right
        Assert.Equal(4, box.SelStart)
        Assert.Equal(1, box.SelLength)
        ' Selection 4,1 is the "t" of "two", on the second paragraph. Moving the caret to 0 checks
        ' that the first paragraph was right-aligned as well.
        SelectRange(0, 0)
        Assert.Equal(CShort(HorizontalAlignment.Right), box.SelAlignment)

        ' A new control, and Clear, start with centred paragraphs.
        box.Clear()
        Assert.Equal("", box.Text)
        Assert.Equal(CShort(HorizontalAlignment.Center), box.SelAlignment)

        ' A selection in several fonts takes the new size and name all the same.
        box.Text = "one two"
        ' Characters 0 to 2 take size 20 and characters 3 to 4 keep the default, so the 0 to 5
        ' selection spans two sizes when 12 is set over it.
        SelectRange(0, 3)
        box.SelFontSize = 20
        SelectRange(0, 5)
        box.SelFontSize = 12
        Assert.Equal(12.0!, box.SelFontSize)
        SelectRange(0, 7)
        box.SelFontName = "Courier New"
        Assert.Equal(New Font("Courier New", 10).Name, box.SelFontName)
    End Sub

    <Fact>
    Public Sub SaveFileThenLoadFileKeepsTextAndFormatting()
        ' GetTempFileName creates an empty file. The Finally block deletes it even when an assert
        ' fails.
        Dim path As String = IO.Path.GetTempFileName()
        Try
            box.Text = "Saved text"
            SelectRange(0, 5)
            box.MakeBold(True)
            box.SaveFile(path, RichTextBoxStreamType.RichText)
            box.Clear()

            ' LoadFile with only a path reads back the RTF written above. The text is compared
            ' through Shown, because the load adds a trailing paragraph mark.
            box.LoadFile(path)
            Assert.Equal("Saved text", Shown())
            SelectRange(0, 5)
            Assert.True(box.SelBold)

            box.SaveFile(path, RichTextBoxStreamType.PlainText)
            ' After a plain-text save the file holds only the words. TrimEnd drops any line break
            ' written after them.
            Assert.Equal("Saved text", File.ReadAllText(path).TrimEnd())
        Finally
            File.Delete(path)
        End Try
    End Sub

    <Fact>
    Public Sub FindOptionCodesSelectWholeWordAndMatchCase()
        box.Text = "Swords and a sword Sword"
        ' The second argument is the start index and the third is an option code. Code 0 finds
        ' "word" inside "Swords" at 1. Code 4 matches case, so from 1 it skips "sword" at 13 and
        ' returns 19. Code 2 finds whole words only, so it skips "Swords" at 0 and returns 13.
        ' Code 6 is both, so "Sword" gives 19 and "SWORD" gives -1.
        Assert.Equal(1, box.Find("word", 0, 0))
        Assert.Equal(19, box.Find("Sword", 1, 4))
        Assert.Equal(13, box.Find("sword", 0, 2))
        Assert.Equal(19, box.Find("Sword", 0, 6))
        Assert.Equal(-1, box.Find("SWORD", 0, 6))
        ' An unknown code searches with no options.
        Assert.Equal(0, box.Find("swords", 0, 1))
    End Sub

    <Fact>
    Public Sub EditingCallsCutCopyPasteAndRemove()
        ' Trace: copying "abc" and pasting at 7 gives "abc defabc". Cutting 3,4 removes " def",
        ' which leaves "abcabc" with " def" on the clipboard. Pasting that at 6 gives "abcabc
        ' def".
        box.Text = "abc def"
        SelectRange(0, 3)
        box.Copy()
        SelectRange(7, 0)
        box.Paste()
        Assert.Equal("abc defabc", Shown())
        SelectRange(3, 4)
        box.Cut()
        Assert.Equal("abcabc", Shown())
        SelectRange(6, 0)
        box.Paste()
        Assert.Equal("abcabc def", Shown())

        box.Text = "abc defabc"
        ' RemoveText(3, 4) drops the four characters from index 3 (" def"). RemoveTextForward(4)
        ' keeps the first four characters and drops the rest, so "abcabc" becomes "abca".
        box.RemoveText(3, 4)
        Assert.Equal("abcabc", box.Text)
        box.RemoveTextForward(4)
        Assert.Equal("abca", box.Text)
        ' Out of range is ignored.
        box.RemoveText(3, 10)
        box.RemoveTextForward(9)
        Assert.Equal("abca", box.Text)
    End Sub

End Class

' Imports a bracket-delimited subtitle text file into the parallel subtitle arrays held by files,
' and reports the result to the host through the ImportCustomTextOneFile event. Import reads the
' whole file in the encoding chosen by the dialog's filter, splits it into one block per "[", and
' fills cue times and text for each block by index. The remaining handlers act on toolbar and menu
' clicks by raising events, and the font size handler also resizes the two sync text boxes.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

#Region "VBFiles"
Partial Public Class InteropSubtitleHolder
    Inherits System.Windows.Forms.UserControl

    Private Sub mnuImportCustomOneTextFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportCustomOneTextFile.Click

        Dim dlgOpen As New OpenFileDialog

        dlgOpen.Filter = "Custom One Unicode Text File|*.txt|" & _
                         "Custom One UTF-8 Text File|*.txt|" & _
                         "Custom One ANSI Text File|*.txt"


        Dim fFileEncoding As Encoding

        If dlgOpen.ShowDialog() = Windows.Forms.DialogResult.OK Then

            Dim szFile As String

            Try

                ' FilterIndex is 1-based and follows the order of the three filter entries, so
                ' each entry picks its own encoding even though all three match *.txt.
                Select Case dlgOpen.FilterIndex
                    Case 1
                        fFileEncoding = Encoding.Unicode
                    Case 2
                        fFileEncoding = Encoding.UTF8
                    Case 3 'ansi
                        fFileEncoding = Encoding.Default
                End Select

                Using fStream As New StreamReader(dlgOpen.FileName, fFileEncoding)
                    szFile = fStream.ReadToEnd
                End Using

                Dim fileBlocks() As String
                Dim blockLines() As String
                Dim i, j As Integer


                ' Any "[" starts a new block, so a "[" inside subtitle text would also split that
                ' subtitle in two. RemoveEmptyEntries drops the empty piece before the first
                ' bracket.
                fileBlocks = szFile.Split(New String() {"["}, StringSplitOptions.RemoveEmptyEntries)

                ' All five arrays are resized to the block count, so index i refers to the same
                ' subtitle in each of them. An empty file gives zero blocks and arrays of length
                ' 0, and the event then reports -1.
                ReDim files.m_SubtitleText(fileBlocks.Length - 1)
                ReDim files.m_SubtitleTimeIn(fileBlocks.Length - 1)
                ReDim files.m_SubtitleTimeOut(fileBlocks.Length - 1)
                ReDim files.m_SubtitleAlignment(fileBlocks.Length - 1)
                ReDim files.m_SubtitleRow(fileBlocks.Length - 1)

                For i = 0 To fileBlocks.Length - 1

                    blockLines = fileBlocks(i).Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

                    ' Blocks with three or fewer lines leave their time and text entries at their
                    ' default values.
                    If blockLines.Length > 2 Then

                        files.m_SubtitleTimeIn(i) = UnformatCues(blockLines(1))
                        files.m_SubtitleTimeOut(i) = UnformatCues(blockLines(2))

                    End If

                    If blockLines.Length > 3 Then
                        For j = 3 To blockLines.Length - 1

                            blockLines(j) = ReplaceSmartQuotes(blockLines(j))
                            ' The text entry starts as Nothing, which concatenates as an empty
                            ' string. A line break is added after every line except the last.
                            files.m_SubtitleText(i) &= blockLines(j) & IIf(j <> blockLines.Length - 1, vbCrLf, "")

                        Next
                    End If

                Next

                ' The event is raised with the highest index, which is one less than the number of
                ' subtitles.
                RaiseEvent ImportCustomTextOneFile((files.m_SubtitleText.Length - 1))

            Catch ex As Exception
                ' A failure is reported in a message box, and -1 tells the host nothing was imported.
                MsgBox(ex.Message)
                RaiseEvent ImportCustomTextOneFile(-1)
            End Try

        End If

    End Sub

    Private Function GetFileEncoding(ByVal srcFile As String) As System.Text.Encoding
        ' *** Use Default of Encoding.Default (Ansi CodePage)
        Dim enc As System.Text.Encoding = System.Text.Encoding.Default
        ' *** Detect byte order mark if any - otherwise assume default
        Dim buffer(4) As Byte
        Dim file As New IO.FileStream(srcFile, IO.FileMode.Open, IO.FileAccess.Read)
        file.Read(buffer, 0, 5)
        file.Close()
        ' If the file is shorter than five bytes, the unread bytes stay 0, so none of the marks
        ' match and the ANSI default is kept.
        If buffer(0) = &HEF AndAlso buffer(1) = &HBB AndAlso buffer(2) = &HBF Then
            enc = System.Text.Encoding.UTF8
        ElseIf buffer(0) = &HFE AndAlso buffer(1) = &HFF Then
            enc = System.Text.Encoding.BigEndianUnicode
        ElseIf buffer(0) = 0 AndAlso buffer(1) = 0 AndAlso buffer(2) = &HFE AndAlso buffer(3) = &HFF Then
            enc = New System.Text.UTF32Encoding(True, True)
        ElseIf buffer(0) = &H2B AndAlso buffer(1) = &H2F AndAlso buffer(2) = &H76 Then
            enc = System.Text.Encoding.UTF7
        ElseIf buffer(0) = &HFE AndAlso buffer(1) = &HFF Then
            enc = System.Text.Encoding.GetEncoding(1201)
        ElseIf buffer(0) = &HFF AndAlso buffer(1) = &HFE Then
            enc = System.Text.Encoding.GetEncoding(1200)
        End If
        Return enc
    End Function

    ''' <summary>
    ''' Curly single quotes become apostrophes, and characters 147 and 148 become a straight double
    ''' quote (Chr(34)).
    ''' </summary>
    Private Function ReplaceSmartQuotes(ByVal szIn As String) As String

        szIn = szIn.Replace("‘", "'")
        szIn = szIn.Replace("’", "'")
        szIn = szIn.Replace(Chr(147), Chr(34))
        szIn = szIn.Replace(Chr(148), Chr(34))
        Return szIn

    End Function


    Public Delegate Sub FontSizeChangedEventHandler(ByVal newSize As Integer)

    Public Event FontSizeChanged As FontSizeChangedEventHandler

    Private Sub btnFontSize_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles btnFontSize.DropDownItemClicked

        Dim buttonName As String = e.ClickedItem.Name
        Dim newSize As Integer
        ' Each menu item is matched by its Name. An item whose name matches none of these cases
        ' leaves newSize at 0, and that value is still raised and applied.
        Select Case buttonName

            Case "FontSize8"
                newSize = 8
            Case "FontSize10"
                newSize = 10
            Case "FontSize12"
                newSize = 12
            Case "FontSize14"
                newSize = 14
            Case "FontSize16"
                newSize = 16
            Case "FontSize18"
                newSize = 18

        End Select

        RaiseEvent FontSizeChanged(newSize)
        ' Each text box keeps its own font name and italic setting, and only the size changes.
        txtSyncLast.Font = CreateFont(txtSyncLast.Font.Name, newSize, txtSyncLast.Font.Italic)

        txtSyncNext.Font = CreateFont(txtSyncNext.Font.Name, newSize, txtSyncNext.Font.Italic)

    End Sub


    Private Sub btnFindReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindReplace.Click
        RaiseEvent FindReplaceClicked()
    End Sub

    Private Sub StopSyncingWithMainFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StopSyncingWithMainFileToolStripMenuItem.Click
        ' The Checked state is sent as read when the click handler runs.
        RaiseEvent SyncingChanged(StopSyncingWithMainFileToolStripMenuItem.Checked)
    End Sub

End Class
#End Region

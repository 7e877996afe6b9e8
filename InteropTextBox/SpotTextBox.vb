''' <summary>
''' The text box inside InteropTextBox. With DragEnabled, the selected text can be dragged out of
''' the box, and text dropped on the box is inserted where it is dropped.
''' </summary>
Public Class SpotTextBox
    Inherits TextBox

    Private m_dragEnabled As Boolean = False

    Public Property DragEnabled() As Boolean
        Get
            Return m_dragEnabled
        End Get
        Set(ByVal value As Boolean)
            m_dragEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Selects the word the caret of box is in or touches: the run of letters and digits around
    ''' it. Between two spaces nothing is selected.
    ''' </summary>
    Public Sub SelectCurrentWord(ByVal box As TextBox)
        Dim text As String = box.Text
        Dim first As Integer = box.SelectionStart
        Dim last As Integer = first
        While first > 0 AndAlso Char.IsLetterOrDigit(text(first - 1))
            first -= 1
        End While
        While last < text.Length AndAlso Char.IsLetterOrDigit(text(last))
            last += 1
        End While
        box.Select(first, last - first)
    End Sub

    ''' <summary>
    ''' A left press inside the selection drags the selected text out as a copy. The press is
    ''' still reported, and the selection it would clear is kept for the drag.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        Dim start As Integer = SelectionStart
        Dim length As Integer = SelectionLength
        Dim index As Integer = GetCharIndexFromPosition(e.Location)
        MyBase.OnMouseDown(e)
        If m_dragEnabled AndAlso e.Button = MouseButtons.Left AndAlso length > 0 AndAlso index >= start AndAlso index < start + length Then
            Me.Select(start, length)
            If DoDragDrop(SelectedText, DragDropEffects.Copy) = DragDropEffects.None Then
                Me.Select(index, 0)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The zero-based line, wrapped lines included, of the character at index. Mono's TextBox
    ''' counts these lines from 1, so the line is found from the first character of each line.
    ''' </summary>
    Public Overrides Function GetLineFromCharIndex(ByVal index As Integer) As Integer
        Dim line As Integer = 0
        While GetFirstCharIndexFromLine(line + 1) >= 0 AndAlso GetFirstCharIndexFromLine(line + 1) <= index
            line += 1
        End While
        Return line
    End Function

    Protected Overrides Sub OnDragDrop(ByVal e As DragEventArgs)
        MyBase.OnDragDrop(e)
        If m_dragEnabled AndAlso e.Data.GetDataPresent(DataFormats.UnicodeText) Then
            ' The caret goes to the character under the drop point, which comes in screen
            ' coordinates.
            Me.Select(GetCharIndexFromPosition(PointToClient(New Point(e.X, e.Y))), 0)
            SelectedText = CStr(e.Data.GetData(DataFormats.UnicodeText))
        End If
    End Sub

End Class

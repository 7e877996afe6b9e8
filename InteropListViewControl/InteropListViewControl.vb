Imports System.ComponentModel
Imports System.Runtime.InteropServices
Imports System.Text

<Microsoft.VisualBasic.ComClass(InteropListViewControl.ClassId, InteropListViewControl.InterfaceId, InteropListViewControl.EventsId)> _
Partial Public Class InteropListViewControl
    Inherits System.Windows.Forms.UserControl

#Region "Component wire-up interop members"

    ''' <summary>
    ''' These GUIDs identify the class, interface and event interface to COM hosts. Changing one
    ''' after registration breaks existing hosts that look up the old value.
    ''' </summary>
    Public Const ClassId As String = "723207e5-0a01-403e-bedb-5d3aafb1f978"
    Public Const InterfaceId As String = "61a6dde5-0ccc-4494-9918-92ff9210ce2e"
    Public Const EventsId As String = "88c6827b-9f73-40bf-b880-febe39a8fad3"

#End Region

#Region "COM Registration"
    ''' <summary>
    ''' Called when the assembly is registered for COM, and the unregister function when it is
    ''' removed.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never), ComRegisterFunction()> Private Shared Sub Register(ByVal t As Type)
        ComRegistration.RegisterControl(t)
    End Sub
    <EditorBrowsable(EditorBrowsableState.Never), ComUnregisterFunction()> Private Shared Sub Unregister(ByVal t As Type)
        ComRegistration.UnregisterControl(t)
    End Sub
#End Region

#Region "UserControl wire-up and overrides"

    ''' <summary>
    ''' The visibility of the Interop UserControl.
    ''' </summary>
    ''' <value>True to set the UserControl to visible; otherwise, False to set the UserControl to invisible.</value>
    Overloads Property Visible() As Boolean
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            MyBase.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' The Enable state of the Interop UserControl.
    ''' </summary>
    ''' <value>Enable state of the UserControl; True indicates that control is enabled; otherwise False.</value>
    ''' <remarks>When this property is set to False, ie the control is Disabled, the UserControl therefore all of it's child controls are also disabled from user interaction.</remarks>
    Overloads Property Enabled() As Boolean
        Get
            Return MyBase.Enabled
        End Get
        Set(ByVal value As Boolean)
            MyBase.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Foreground color used to display the UserControl.
    ''' </summary>
    ''' <value>COLOR</value>
    ''' <returns>COLOR</returns>
    ''' <remarks>This property represents a VB6 OLE color</remarks>
    Property ForegroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.ForeColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.ForeColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' Background color used to display the UserControl.
    ''' </summary>
    ''' <value>COLOR</value>
    ''' <returns>COLOR</returns>
    ''' <remarks>This property represents a VB6 OLE color</remarks>
    Property BackgroundColor() As Integer
        Get
            Return ActiveXControlHelpers.GetOleColorFromColor(MyBase.BackColor)
        End Get
        Set(ByVal value As Integer)
            MyBase.BackColor = ActiveXControlHelpers.GetColorFromOleColor(value)
        End Set
    End Property

    ''' <summary>
    ''' Sets or retrieves the background picture of the control. 
    ''' </summary>
    ''' <returns>Color of the background picture of the control.</returns>
    ''' <remarks>Should only be set to Nothing since VB6 dosn't support the image type of the .net framework.</remarks>
    Public Overrides Property BackgroundImage() As System.Drawing.Image
        Get

        End Get
        Set(ByVal value As System.Drawing.Image)
            ' Any image passed in is discarded. The getter returns Nothing, so the stored value is
            ' always Nothing.
            If (value IsNot Nothing) Then
                MsgBox("Setting the background image of an Interop UserControl is not supported, please use a PictureBox instead.", MsgBoxStyle.Information)
            End If
            MyBase.BackgroundImage = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Forces the UserControl to invalidate its client area and immediately redraw itself and any child controls.
    ''' </summary>
    Public Overrides Sub Refresh()
        MyBase.Refresh()
    End Sub

    Private Sub UserControl_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        ActiveXControlHelpers.HandleFocus(Me)
    End Sub

#End Region

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' This must run before any window handle is created to affect the control's drawing.
        Application.EnableVisualStyles()

        Dim i As Integer
        ' Gives each designer column a sort state that starts at Ascending, keeping the array the
        ' same length as lv.Columns.
        ReDim ColumnSortOrder(lv.Columns.Count - 1)
        For i = 0 To lv.Columns.Count - 1
            ColumnSortOrder(i) = SortOrder.Ascending
        Next


        OnCreateControl()
    End Sub

#End Region


    <System.Security.Permissions.SecurityPermission(System.Security.Permissions.SecurityAction.LinkDemand, Flags:=System.Security.Permissions.SecurityPermissionFlag.UnmanagedCode)> _
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Listen for operating system messages

        Select Case m.Msg
            Case ActiveXControlHelpers.WM_SETFOCUS
                MyBase.OnEnter(New System.EventArgs)
            Case ActiveXControlHelpers.WM_PARENTNOTIFY
                ' WParam is compared against the button-down values. Enter is raised only when
                ' focus is not already inside, so clicks among its own children don't raise it
                ' again.
                If m.WParam.ToInt32 = ActiveXControlHelpers.WM_LBUTTONDOWN OrElse m.WParam.ToInt32 = ActiveXControlHelpers.WM_RBUTTONDOWN Then
                    If Me.ContainsFocus Then
                    Else
                        MyBase.OnEnter(New System.EventArgs)
                    End If

                End If
            Case ActiveXControlHelpers.WM_DESTROY
                ' This guard keeps Dispose to a single call. The base WndProc still runs after
                ' every case, so no message is swallowed here.
                If Not IsDisposed AndAlso Not Disposing Then
                    Dispose()
                End If
        End Select

        MyBase.WndProc(m)
    End Sub


    Private Sub InteropUserControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Every child control added gets ValidationHandler, so leaving any child can drive the
        ' control's Leave and validation sequence.
        ActiveXControlHelpers.WireUpHandlers(e.Control, AddressOf ValidationHandler)
    End Sub


    ''' <summary>
    ''' Handle user interaction with the UserControl or with it's confined controls.
    ''' </summary>
    ''' <param name="sender">Sending object</param>
    ''' <param name="e">Event parameters</param>
    ''' <remarks></remarks>
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As EventArgs)
        ' Focus moving between child controls is not leaving the control, so nothing is raised.
        If Me.ContainsFocus Then Exit Sub

        ' The order is Leave, then Validating, then Validated. When CausesValidation is False,
        ' only Leave is raised.
        OnLeave(e)

        If Not CausesValidation Then Return

        Dim cancelArgs As New System.ComponentModel.CancelEventArgs

        Me.OnValidating(cancelArgs)

        ' A cancelled validation puts focus back on the active child and skips Validated.
        If cancelArgs.Cancel AndAlso Not ActiveControl Is Nothing Then
            ActiveControl.Focus()
            Exit Sub
        End If

        Me.OnValidated(e)

    End Sub

#Region "Custom Component Properties and Methods"

    ''' <summary>Index of the selected item</summary>
    ReadOnly Property SelectedIndex() As Integer
        Get
            ' Returns the first entry of SelectedIndices, or -1 when nothing is selected.
            Try
                If (lv.SelectedIndices.Count > 0) Then
                    SelectedIndex = lv.SelectedIndices.Item(0)
                Else
                    SelectedIndex = -1
                End If

            Catch ex As Exception
            End Try
        End Get
    End Property

    ''' <summary>Array containing selected indexes</summary>
    Public ReadOnly Property SelectedIndexes() As Integer()
        Get
            Try
                Dim selectedIndices As ListView.SelectedIndexCollection = lv.SelectedIndices
                Dim index As Integer
                Dim i As Integer = 0
                ' With no selection Count - 1 is -1, which declares a zero-length array, so
                ' callers get an empty array rather than Nothing.
                Dim indexes(selectedIndices.Count - 1) As Integer
                For Each index In selectedIndices
                    indexes(i) = index
                    i = i + 1
                Next
                SelectedIndexes = indexes
            Catch ex As Exception
            End Try
        End Get
    End Property

    ''' <summary>Number of selected items</summary>
    Public ReadOnly Property SelectedIndexCount() As Integer
        Get
            SelectedIndexCount = lv.SelectedIndices.Count
        End Get
    End Property

    ''' <summary>Set item as selected</summary>
    ''' <param name="index">Index of the item</param>
    ''' <value>True or False</value>
    Public WriteOnly Property Selected(ByVal index As Integer) As Boolean
        Set(ByVal Value As Boolean)
            ' While MultiSelect is False, selecting one item clears the others.
            lv.Items.Item(index).Selected = Value
        End Set
    End Property

    ''' <summary>Determine if item is marked as checked</summary>
    ''' <param name="index">Index of the item</param>
    Public ReadOnly Property isChecked(ByVal index As Integer) As Boolean
        Get
            isChecked = lv.Items.Item(index).Checked
        End Get
    End Property

    ''' <summary>Specifies the width of a column</summary>
    ''' <param name="columnIndex">Index of the column</param>
    ''' <returns>Width of the column</returns>
    ''' <remarks></remarks>
    Public Property ColumnWidth(ByVal columnIndex As Integer) As Integer
        Get
            ' An out-of-range index is swallowed, and the getter returns 0.
            Try
                ColumnWidth = lv.Columns.Item(columnIndex).Width
            Catch ex As Exception
            End Try
        End Get
        Set(ByVal Value As Integer)
            Try
                lv.Columns.Item(columnIndex).Width = Value
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>Specifies whether column headers are shown</summary>
    ''' <value>0 - No headers; 1 - Show headers</value>
    ''' <returns>Number representing whether column headers are shown</returns>
    ''' <remarks>
    ''' Possible values:
    ''' 0 No headers
    ''' 1 Show headers
    ''' </remarks>
    Public Property ColumnHeadersVisible() As Integer
        Get
            Try
                ColumnHeadersVisible = lv.HeaderStyle
            Catch ex As Exception
            End Try
        End Get
        Set(ByVal Value As Integer)
            Try
                lv.HeaderStyle = Value
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>Gets the text of a column's header</summary>
    ''' <param name="index">Index of the column</param>
    ''' <returns>Column header text</returns>
    Public Property ColumnHeaderText(ByVal index As Integer) As String
        Get
            ' An out-of-range index makes the getter return Nothing and the setter do nothing.
            Try
                ColumnHeaderText = lv.Columns.Item(index).Text
            Catch ex As Exception
            End Try
        End Get
        Set(ByVal Value As String)
            Try
                lv.Columns.Item(index).Text = Value
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public Property ColumnHeaderZeroText() As String
        Get
            Try
                ColumnHeaderZeroText = lv.Columns.Item(0).Text
            Catch ex As Exception
            End Try
        End Get
        Set(ByVal Value As String)
            Try
                lv.Columns.Item(0).Text = Value
            Catch ex As Exception
            End Try
        End Set
    End Property

    Public Property ColumnHeaderOneText() As String
        Get
            Try
                ColumnHeaderOneText = lv.Columns.Item(1).Text
            Catch ex As Exception
            End Try
        End Get
        Set(ByVal Value As String)
            Try
                lv.Columns.Item(1).Text = Value
            Catch ex As Exception
            End Try
        End Set
    End Property


    ''' <summary>Sets sorting mode of the list</summary>
    ''' <value>0 - No sort; 1 - Ascending; 2 - Descending</value>
    ''' <returns>Number representing the sort order</returns>
    ''' <remarks>
    ''' Possible values:
    '''  0 - None, The items are displayed in the order in which they were added.
    '''  1 - Ascending, The items are displayed in ascending order.
    '''  2 - Descending
    ''' </remarks>
    Public Property Sorting() As Integer
        Get
            Try
                Sorting = lv.Sorting
            Catch ex As Exception
            End Try
        End Get
        Set(ByVal Value As Integer)
            Try
                lv.Sorting = Value
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>Number of added items currently in the list</summary>
    ReadOnly Property ListCount() As Integer
        Get
            Try
                ListCount = lv.Items.Count
            Catch ex As Exception
            End Try
        End Get
    End Property

    ''' <summary>Specifies if a border should be shown around the list or not</summary>
    ''' <value>0 - no border; 1 - flat border</value>
    ''' <returns>A number representing if a border is shown</returns>
    ''' <remarks>
    ''' Possible values:
    ''' 0 No border
    ''' 1 Single Border
    ''' </remarks>
    Public Property Border() As Integer
        Get
            Try
                Border = lv.BorderStyle
            Catch ex As Exception
            End Try
        End Get
        Set(ByVal Value As Integer)
            Try
                lv.BorderStyle = Value
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>Displays the list with gridlines</summary>
    ''' <value>True or False</value>
    ''' <returns>True if gridlines are shown, False if not</returns>
    Public Property Gridlines() As Boolean
        Get
            Try
                Gridlines = lv.GridLines
            Catch ex As Exception
            End Try
        End Get
        Set(ByVal Value As Boolean)
            Try
                lv.GridLines = Value
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>Show checkboxes next to the items</summary>
    ''' <value>True or False</value>
    ''' <returns>True if checkboxes are shown, False if not</returns>
    Public Property CheckBoxes() As Boolean
        Get
            Try
                CheckBoxes = lv.CheckBoxes
            Catch ex As Exception
            End Try
        End Get
        Set(ByVal Value As Boolean)
            Try
                lv.CheckBoxes = Value
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>Gets the indexes of checked items</summary>
    ''' <returns>Array containing the indexes of checked items</returns>
    Public ReadOnly Property Checked() As Integer()
        Get
            Try
                Dim checkedIndices As ListView.CheckedIndexCollection = lv.CheckedIndices
                Dim index As Integer
                Dim i As Integer = 0
                ' An empty check set gives a zero-length array, the same as SelectedIndexes.
                Dim indexes(checkedIndices.Count - 1) As Integer
                For Each index In checkedIndices
                    indexes(i) = index
                    i = i + 1
                Next
                Checked = indexes
            Catch ex As Exception
            End Try
        End Get
    End Property

    ''' <summary>Number of checked items</summary>
    ReadOnly Property CheckedCount() As Integer
        Get
            Try
                CheckedCount = lv.CheckedIndices.Count
            Catch ex As Exception
            End Try
        End Get
    End Property

    ''' <summary>Specifies whether more than one item can be selected at a time</summary>
    ''' <value>True or false</value>
    ''' <returns>True if multiselect is on, False if not</returns>
    Public Property MultiSelect() As Boolean
        Get
            Try
                MultiSelect = lv.MultiSelect
            Catch ex As Exception
            End Try
        End Get
        Set(ByVal Value As Boolean)
            Try
                lv.MultiSelect = Value
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>Displays ScrollBars</summary>
    ''' <value>True or False</value>
    ''' <returns>True if ScrolllBars are shown, False if not</returns>
    Public Property ScrollBars() As Boolean
        Get
            Try
                ScrollBars = lv.Scrollable
            Catch ex As Exception
            End Try
        End Get
        Set(ByVal Value As Boolean)
            Try
                lv.Scrollable = Value
            Catch ex As Exception
            End Try
        End Set
    End Property

    ''' <summary>Specifies whether text is displayed from right to left</summary>
    ''' <value>True or False</value>
    Public Property RTL() As Boolean
        Get
            ' Any nonzero RightToLeft value, including Inherit, reads as True.
            If lv.RightToLeft Then Return True Else Return False
        End Get
        Set(ByVal Value As Boolean)
            lv.RightToLeft = If(Value, System.Windows.Forms.RightToLeft.Yes, System.Windows.Forms.RightToLeft.No)
        End Set
    End Property

    ''' <summary>Specifies whether the layout of ScrollBar and UpDown arror should be opposite their current alignment</summary>
    ''' <value>True or False</value>
    Public Property RTLLayout() As Boolean
        Get
            Return lv.RightToLeftLayout
        End Get
        Set(ByVal Value As Boolean)
            ' Takes effect only while RightToLeft is Yes.
            lv.RightToLeftLayout = Value
        End Set
    End Property


    ''' <summary>Adds a new row to the list</summary>
    ''' <param name="items">Array of String objects containing values to be added to a list.</param>
    ''' <param name="encoding">Specifies encoding to be used</param>
    ''' <remarks>
    ''' Valid values for encoding: 
    ''' 0 (western), 128 (japanese), 129 (korean), 130 (johab), 134 (chinese simplified), 136 (chinese traditional),
    ''' 161 (greek), 162 (turkish), 163 (vietnamese), 177 (hebrew), 178 (arabic), 186 (baltic), 204 (cyrillic),
    ''' 222 (thai), 238 (central european)
    ''' </remarks>
    Public Sub AddItem(ByRef items() As String, Optional ByVal encoding As Integer = -1)
        ' With the default -1 no conversion happens. Because items is ByRef and Convert writes
        ' into it, the caller's array holds the converted strings afterwards.
        If encoding <> -1 Then
            items = Convert(items, encoding)
        End If

        Dim item As ListViewItem

        item = New ListViewItem(items)

        lv.Items.Add(item)
    End Sub

    ''' <summary>Inserts a new row to the list</summary>
    ''' <param name="items">Array of String objects containing values to be added to a list.</param>
    ''' <param name="index">Position of the row</param>
    Public Sub InsertItem(ByRef items() As String, ByVal index As Integer)
        ' No charset conversion happens here, unlike AddItem. An out-of-range index throws to the
        ' caller.
        Dim item As ListViewItem

        item = New ListViewItem(items)

        lv.Items.Insert(index, item)
    End Sub

    ''' <summary>Removes a row from the list</summary>
    ''' <param name="index">Position of the row</param>
    Public Sub RemoveItem(ByVal index As Integer)
        lv.Items.RemoveAt(index)
    End Sub

    ''' <summary>Add a new column to the list</summary>
    ''' <param name="text">Text which will be the column header</param>
    ''' <param name="width">Initial column width </param>
    Public Sub AddColumn(ByVal text As String, ByVal width As Integer)
        lv.Columns.Add(text, width)
        ' Earlier columns keep their sort state; the new column starts at Ascending.
        ReDim Preserve ColumnSortOrder(lv.Columns.Count - 1)
        ColumnSortOrder(lv.Columns.Count - 1) = SortOrder.Ascending
    End Sub

    ''' <summary>Copy the first two values of each selected item to the clipboard</summary>
    Public Sub CopySelectedItem()
        Dim sel As String = ""

        If lv.SelectedItems.Count = 0 Then Exit Sub

        Try
            Dim i As Integer

            For i = 0 To lv.SelectedItems.Count - 1
                ' Each line is the first column, a dot and two spaces, then the second column.
                ' Example: "1.  Apple" CRLF "2.  Pear", with no trailing newline. The dot means
                ' the string is never empty. A selected row with only one column throws, and the
                ' clipboard is left unchanged.
                sel = sel & lv.SelectedItems.Item(i).Text & ".  " & lv.SelectedItems.Item(i).SubItems(1).Text
                If i <> lv.SelectedItems.Count - 1 Then
                    sel = sel & vbCrLf
                End If
            Next

            Clipboard.SetText(sel)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Remove all rows from the List</summary>
    Public Sub Clear()
        lv.Items.Clear()
    End Sub

    ''' <summary>Begin update </summary>
    Public Sub BeginUpdate()
        ' Calls nest; redraw resumes only after a matching EndUpdate for every BeginUpdate.
        lv.BeginUpdate()
    End Sub

    ''' <summary>End update</summary>
    Public Sub EndUpdate()
        lv.EndUpdate()
    End Sub

    ''' <summary>Changes the text of a SubItem</summary>
    ''' <param name="itemIndex">The index of the item whose subitem you want to change</param>
    ''' <param name="subItemIndex">The index of the subitem you want to change</param>
    ''' <param name="text">The text to be displayed on the subitem</param>
    Public Sub SetItemText(ByVal itemIndex As Integer, ByVal subItemIndex As Integer, ByVal text As String)
        lv.Items.Item(itemIndex).SubItems.Item(subItemIndex).Text = text
    End Sub

    ''' <summary>Get the text of a ListIndex</summary>
    ''' <param name="itemIndex">The ListIndex of the Item whose SubItem you want to retrieve</param>
    ''' <param name="subItemIndex">The index of the SubItem whose text you want to retrieve</param>
    ''' <returns>The text in the specified subitem</returns>
    Public Function GetItemText(ByVal itemIndex As Integer, ByVal subItemIndex As Integer) As String
        GetItemText = lv.Items.Item(itemIndex).SubItems.Item(subItemIndex).Text
    End Function

    ''' <summary>Ensures that the specified item is visible within the control, 
    ''' scrolling the contents of the control if necessary.</summary>
    ''' <param name="index">The List Index of the item to scroll into view</param>
    Public Sub EnsureVisible(ByVal index As Integer)
        lv.EnsureVisible(index)
    End Sub
    ''' <summary>Scrolls to the first item whose text begins with the given text</summary>
    ''' <param name="txt">Text to search for</param>
    Public Sub FindItem(ByVal txt As String)


        ' This is a prefix match returning the first hit. When nothing matches, the scroll
        ' position is left alone.
        Dim lvItem As ListViewItem = lv.FindItemWithText(txt)

        If lvItem Is Nothing Then
            Exit Sub
        End If

        ' found it! now what?
        lv.TopItem = lvItem
        lvItem.EnsureVisible()

    End Sub

#End Region

#Region "ListViewItemComparer Class"

    Public Class ListViewItemComparer
        Implements IComparer
        Private col As Integer
        Private sortDirection As System.Windows.Forms.SortOrder

        Public Sub New(ByVal column As Integer, ByVal order As SortOrder)
            col = column
            sortDirection = order
        End Sub

        ''' <summary>
        ''' Compares as culture-aware strings even when the cells hold numbers, so "10" sorts before
        ''' "9". Descending swaps the arguments instead of negating the result. If a row lacks the
        ''' column, the exception is swallowed and the function returns its default 0, so the pair
        ''' counts as equal.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            Try
                If (sortDirection = SortOrder.Ascending) Then
                    Compare = String.Compare(CType(x, ListViewItem).SubItems(col).Text, _
                                    CType(y, ListViewItem).SubItems(col).Text)
                Else
                    Compare = String.Compare(CType(y, ListViewItem).SubItems(col).Text, _
                                    CType(x, ListViewItem).SubItems(col).Text)
                End If
            Catch ex As Exception
            End Try
        End Function

    End Class

#End Region

#Region "ListView Events ..."

    ''' <summary>Item has been single clicked (Interop only).</summary>
    Public Event Click()

    ''' <summary>Item has been double clicked (Interop only).</summary>
    Public Event DblClick(ByVal clickedItem As Integer)

    ''' <summary>Item has been single clicked</summary>
    Event ItemClick(ByVal index As Integer)

    '''<summary>Item has been checked</summary>
    Public Event ItemChecked(ByVal index As Integer)

    ''' <summary>Occurs when a drag-and-drop operation is completed</summary>
    ''' <param name="targetIndex">Index of the item where the operation was completed</param>
    Public Event DragDropEvent(ByVal targetIndex As Integer)

    ''' <summary>Item has been selected or deselected</summary>
    Public Event SelectedIndexChanged()

    ''' <summary>Key is pressed down and up</summary>
    ''' <param name="KeyAscii">A key pressed by the user</param>
    Public Event KeyPress(ByVal KeyAscii As Short)

    ''' <summary>Occurs when a key is pressed while the control has focus.</summary>
    ''' <param name="KeyCode">Key code</param>
    ''' <param name="Shift">Shift state</param>
    Public Event KeyDown(ByVal KeyCode As Short, ByVal Shift As Short)

    ''' <summary>Occurs when a key is released while the control has focus.</summary>
    ''' <param name="KeyCode">Key code</param>
    ''' <param name="Shift">Shift state</param>
    Public Shadows Event KeyUp(ByVal KeyCode As Short, ByVal Shift As Short)

    ''' <summary>Occurs when a mouse button is pressed while the pointer is over the ListView control</summary>
    Event MouseDown()

    ''' <summary>Escape pressed by user</summary>
    Event EscPressed()

    ''' <summary>Enter key pressed by user (Interop only).</summary>
    Public Event EnterPressed(ByVal index As Integer)

    Private ColumnSortOrder() As SortOrder

    Private Sub lv_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lv.ColumnClick
        ' SortOrder is None=0, Ascending=1, Descending=2. A column that starts at Ascending goes
        ' to Descending on its first click and then to 3, which wraps back to Ascending. A column
        ' at None sorts Ascending on its first click. ColumnSortOrder must stay as long as the
        ' column count, or e.Column is out of range.
        ColumnSortOrder(e.Column) += 1
        If ColumnSortOrder(e.Column) > SortOrder.Descending Then ColumnSortOrder(e.Column) = SortOrder.Ascending

        ' Assigning a comparer makes the list reorder by that column and direction.
        lv.ListViewItemSorter = New ListViewItemComparer(e.Column, ColumnSortOrder(e.Column))
    End Sub

    Private Sub lv_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lv.KeyDown

        Dim rowNumber As Integer
        ' The first column's text is a 1-based integer row number; "5" is reported as index 4.
        ' With no row selected, or no row number in the first column, Enter reports nothing.
        If e.KeyCode = Keys.Enter AndAlso lv.SelectedItems.Count > 0 AndAlso Integer.TryParse(lv.SelectedItems(0).Text, rowNumber) Then
            RaiseEvent EnterPressed(rowNumber - 1)
        End If


    End Sub

    Private Sub lv_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles lv.KeyPress
        ' Keys.Escape is 27, the same value as the Esc character code, so comparing the KeyChar
        ' code works.
        If Asc(e.KeyChar) = Keys.Escape Then
            RaiseEvent EscPressed()
        End If


    End Sub

    Private Sub lv_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lv.KeyUp
        ' KeyCode carries no modifier bits, so it fits in a Short. The Boolean e.Shift converts to
        ' -1 for True and 0 for False.
        RaiseEvent KeyUp(e.KeyCode, e.Shift)
    End Sub

    Private Sub lv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.Click
        RaiseEvent Click()
    End Sub

    Private Sub lv_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.DoubleClick
        ' The first selected index stands for the double-clicked row, so a selection must exist
        ' when this runs.
        Dim clickedItem As Integer = lv.SelectedIndices(0)
        RaiseEvent DblClick(clickedItem)
    End Sub

    Private Sub lv_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lv.MouseDown
        ' Only the right button raises MouseDown; other buttons are ignored.
        If e.Button = MouseButtons.Right Then RaiseEvent MouseDown()
    End Sub

    Private Sub lv_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lv.SelectedIndexChanged
        RaiseEvent SelectedIndexChanged()
    End Sub

    Private Sub lv_ItemChecked(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckedEventArgs) Handles lv.ItemChecked
        RaiseEvent ItemChecked(e.Item.Index)
    End Sub

#End Region

    ' unicode support
    Private Function Convert(ByVal text() As String, ByVal encoding As Integer, Optional ByVal DoNotConvertLastItem As Boolean = True) As String()
        Dim i As Integer

        For i = 0 To text.Length - 1
            If Not text(i) Is Nothing Then
                text(i) = GetTextFromCharset(text(i), encoding)
            End If
        Next

        Return text

    End Function

    ''' <summary>
    ''' These are Windows charset ids, the values AddItem and ConvertToUnicode accept as encoding.
    ''' </summary>
    Const CHARSET_WESTERN = 0
    Const CHARSET_JAPANESE = 128
    Const CHARSET_KOREAN = 129
    Const CHARSET_JOHAB = 130
    Const CHARSET_CHINESE_SIMPLIFIED = 134
    Const CHARSET_CHINESE_TRADITIONAL = 136
    Const CHARSET_GREEK = 161
    Const CHARSET_TURKISH = 162
    Const CHARSET_VIETNAMESE = 163
    Const CHARSET_HEBREW = 177
    Const CHARSET_ARABIC = 178
    Const CHARSET_BALTIC = 186
    Const CHARSET_CYRILLIC = 204
    Const CHARSET_THAI = 222
    Const CHARSET_CENTRAL_EUROPEAN = 238

    ''' <summary>
    ''' Turns the text into bytes with Encoding.GetEncoding(0), which the framework maps to the
    ''' system ANSI code page, then reads those same bytes in the code page for encodingId. Example:
    ''' charset 128 picks code page 932, so a byte pair that arrived as two single-byte characters
    ''' comes back as one Japanese character. Characters the ANSI page cannot hold are lost at the
    ''' GetBytes step.
    ''' </summary>
    Private Function GetTextFromCharset(ByVal text As String, ByVal encodingId As Integer) As String
        encodingId = CharsetToCodepage(encodingId)
        Dim defaultEncoding As Encoding = Encoding.GetEncoding(CHARSET_WESTERN)
        Dim desiredEncoding As Encoding
        Dim defaultBytes() As Byte
        defaultBytes = defaultEncoding.GetBytes(text)
        desiredEncoding = Encoding.GetEncoding(encodingId)
        GetTextFromCharset = desiredEncoding.GetString(defaultBytes)
    End Function

    Public Function ConvertToUnicode(ByVal text As String, ByVal encoding As Integer) As String
        Return GetTextFromCharset(text, encoding)
    End Function

    ''' <summary>
    ''' Maps a Windows charset id to a code page, e.g. 0 to 1252, 177 to 1255, 238 to 1250. An
    ''' unlisted charset falls out of the Select and returns 0, so both steps of GetTextFromCharset
    ''' use the ANSI code page.
    ''' </summary>
    Private Function CharsetToCodepage(ByVal charset As Integer) As Integer
        Select Case charset
            Case CHARSET_WESTERN : Return 1252
            Case CHARSET_JAPANESE : Return 932
            Case CHARSET_KOREAN : Return 949
            Case CHARSET_JOHAB : Return 1361
            Case CHARSET_CHINESE_SIMPLIFIED : Return 936
            Case CHARSET_CHINESE_TRADITIONAL : Return 950
            Case CHARSET_GREEK : Return 1253
            Case CHARSET_TURKISH : Return 1254
            Case CHARSET_VIETNAMESE : Return 1258
            Case CHARSET_HEBREW : Return 1255
            Case CHARSET_ARABIC : Return 1256
            Case CHARSET_BALTIC : Return 1257
            Case CHARSET_CYRILLIC : Return 1251
            Case CHARSET_THAI : Return 874
            Case CHARSET_CENTRAL_EUROPEAN : Return 1250
        End Select
    End Function


End Class

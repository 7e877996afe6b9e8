' Implements the toolbar, selection and text-box side of a subtitle editing control. Toolbar
' buttons and their drop-down menus are relayed to the host as events that carry the clicked
' item's Name, and properties let the host enable, check and read those items. Two text boxes,
' txtSyncLast and txtSyncNext, are exposed through position, font, alignment and text properties;
' while UseUnicode is False their text is re-decoded at byte level between the default code page
' and the code page in Charset. The text and SubRip imports fill the parallel arrays held by
' files, raise an event with the last filled index, and the read-only Subtitle properties later
' read those arrays back.
#Region "Imports"

Imports System
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports System.Text

Imports System.IO

#End Region 'Imports

Partial Public Class InteropSubtitleHolder
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Only the clicked item's Name is passed on, so any host handler must compare it against the
    ''' designer names of the cmItalic items; the other drop-down relays below follow the same rule.
    ''' </summary>
    Private sub Italicise_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) handles cmItalic.ItemClicked
        RaiseEvent ItalicDropDownClicked(e.ClickedItem.Name)
    End sub

    ''' <summary>
    ''' A click on the button half of the Outline split button raises a parameterless event, while
    ''' its menu items go through Outline_DropDownItemClicked with their Name.
    ''' </summary>
    Private Sub Outline_ButtonClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Outline.ButtonClick
        RaiseEvent OutlineButtonClicked()
    End Sub

    Private Sub Outline_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) handles cmOutline.ItemClicked
        RaiseEvent OutlineDropDownClicked(e.ClickedItem.Name)
    End sub

    Private Sub Row_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) handles cmRow.ItemClicked
        RaiseEvent RowDropDownClicked(e.ClickedItem.Name)
    End sub

    Private Sub Color_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) handles cmColor.ItemClicked
        RaiseEvent ColorDropDownClicked(e.ClickedItem.Name)
    End sub

    Private Sub btnOpen_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) handles btnOpen.ButtonClick
        RaiseEvent OpenButtonClicked()
    End Sub

    Private Sub btnOpen_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) handles cmOpen.ItemClicked
        RaiseEvent OpenDropDownClicked(e.ClickedItem.Name)
    End Sub

    Private Sub btnSave_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.ButtonClick
        RaiseEvent SaveButtonClicked()
    End Sub

    Private Sub btnSave_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) handles cmSave.ItemClicked
        RaiseEvent SaveDropDownClicked(e.ClickedItem.Name)
    End Sub

    ''' <summary>
    ''' The Tools button raises its own event on a plain click, separately from the menu that
    ''' btnTools_MouseDown opens.
    ''' </summary>
    Private Sub btnTools_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) handles btnTools.Click
        RaiseEvent ToolsDropDownButtonClicked()
    End Sub

    Private Sub btnTools_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) handles cmTools.ItemClicked
        RaiseEvent ToolsDropDownClicked(e.ClickedItem.Name)
    End Sub

    Private Sub btnCopySelected_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        RaiseEvent CopyDropDownClicked(e.ClickedItem.Name)
    End Sub

    Private Sub btnEncoding_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        RaiseEvent EncodingDropDownClicked(e.ClickedItem.Name)
    End Sub

    ''' <summary>
    ''' Bounds is relative to ToolStripMain, so the point is mapped through the tool strip to screen
    ''' coordinates, and the menu opens one pixel above the button's bottom edge so it overlaps the
    ''' button. Example: a button at (40,0) with height 25 on a strip whose origin is at screen
    ''' (100,200) opens cmOpen at (140,224).
    ''' </summary>
    Private Sub btnOpen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnOpen.MouseDown
        Dim dMenuLocate As New Point(btnOpen.Bounds.X, btnOpen.Bounds.Y)
        dMenuLocate = ToolStripMain.PointToScreen(dMenuLocate)
        cmOpen.Show(dMenuLocate.X, dMenuLocate.Y + btnOpen.Bounds.Height - 1)
    End Sub

    ''' <summary>
    ''' Same placement as btnOpen_MouseDown, for cmSave under btnSave.
    ''' </summary>
    Private Sub btnSave_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnSave.MouseDown
        Dim dMenuLocate As New Point(btnSave.Bounds.X, btnSave.Bounds.Y)
        dMenuLocate = ToolStripMain.PointToScreen(dMenuLocate)
        cmSave.Show(dMenuLocate.X, dMenuLocate.Y + btnSave.Bounds.Height - 1)
    End Sub

    ''' <summary>
    ''' Same placement as btnOpen_MouseDown, for cmTools under btnTools.
    ''' </summary>
    Private Sub btnTools_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnTools.MouseDown
        Dim dMenuLocate As New Point(btnTools.Bounds.X, btnTools.Bounds.Y)
        dMenuLocate = ToolStripMain.PointToScreen(dMenuLocate)
        cmTools.Show(dMenuLocate.X, dMenuLocate.Y + btnTools.Bounds.Height - 1)
    End Sub

    ''' <summary>
    ''' Same placement as btnOpen_MouseDown, for cmRow under Row; the menu's items go through
    ''' Row_DropDownItemClicked and the Row1 to Row11 click handlers.
    ''' </summary>
    Private Sub Row_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Row.MouseDown
        Dim dMenuLocate As New Point(Row.Bounds.X, Row.Bounds.Y)
        dMenuLocate = ToolStripMain.PointToScreen(dMenuLocate)
        cmRow.Show(dMenuLocate.X, dMenuLocate.Y + Row.Bounds.Height - 1)
    End Sub


    ''' <summary>
    ''' Same placement as btnOpen_MouseDown, for cmColor under Color.
    ''' </summary>
    Private Sub Color_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Color.MouseDown
        Dim dMenuLocate As New Point(Color.Bounds.X, Color.Bounds.Y)
        dMenuLocate = ToolStripMain.PointToScreen(dMenuLocate)
        cmColor.Show(dMenuLocate.X, dMenuLocate.Y + Color.Bounds.Height - 1)
    End Sub
    ''' <summary>
    ''' Same placement as btnOpen_MouseDown, for cmOutline under Outline.
    ''' </summary>
    Private Sub Outline_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Outline.MouseDown
        Dim dMenuLocate As New Point(Outline.Bounds.X, Outline.Bounds.Y)
        dMenuLocate = ToolStripMain.PointToScreen(dMenuLocate)
        cmOutline.Show(dMenuLocate.X, dMenuLocate.Y + Outline.Bounds.Height - 1)
    End Sub
    Private Sub Italicise_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Italicise.MouseDown
        ' e.X is measured from the item's left edge, so the menu opens only when the press falls
        ' to the right of the button part, on the drop-down arrow; a press on the button part does
        ' nothing here. Example: with ButtonBounds.Width 23, a press at X 26 opens cmItalic and a
        ' press at X 10 does not.
        if e.X > Italicise.ButtonBounds.Width then
            Dim dMenuLocate As New Point(Italicise.Bounds.X, Italicise.Bounds.Y)
            dMenuLocate = ToolStripMain.PointToScreen(dMenuLocate)
            cmItalic.Show(dMenuLocate.X, dMenuLocate.Y + Italicise.Bounds.Height - 1)
        End if
            
            
    End Sub

    ''' <summary>
    ''' Looks the item up by its Name in ToolStripMain.Items, so buttonName must be the Name of an
    ''' item on the main tool strip, not an item inside one of the context menus.
    ''' </summary>
    Public Property ButtonEnabled(ByVal buttonName As String) As Boolean
        Get
            Return ToolStripMain.Items.Item(buttonName).Enabled
        End Get
        Set(ByVal value As Boolean)
            ToolStripMain.Items.Item(buttonName).Enabled = value
        End Set
    End Property

    Public Property ButtonChecked(ByVal buttonName As String) As Boolean
        Get  
            ' thisItem is untyped, so Checked and Name are late-bound. The test uses the exact
            ' type, so items derived from ToolStripButton never match. The getter returns the
            ' first match, or False when nothing matches.
            Dim thisItem 
            For Each thisItem In ToolStripMain.Items
                If thisItem.GetType Is GetType(ToolStripButton) AndAlso thisItem.Name = buttonName Then
                    ButtonChecked = thisItem.Checked
                    Exit For
                End If
            Next
        End Get
        Set(ByVal value As Boolean)
            
            Dim thisItem 
            ' Unlike the getter, every matching button is set, with no early exit.
            For Each thisItem In ToolStripMain.Items
                If thisItem.GetType Is GetType(ToolStripButton) AndAlso thisItem.Name = buttonName Then
                    thisItem.Checked=value
                End If
            Next
            
        End Set
    End Property


    ''' <summary>
    ''' Both MenuItemEnabled and MenuItemChecked look only in cmSave, so menuName must be the Name
    ''' of an item in the Save menu.
    ''' </summary>
    Public Property MenuItemEnabled(ByVal menuName As String) As Boolean
        Get
            Return cmSave.Items.Item(menuName).Enabled
        End Get
        Set(ByVal value As Boolean)
            cmSave.Items.Item(menuName).Enabled = value
        End Set
    End Property

    Public Property MenuItemChecked(ByVal menuName As String) As Boolean
        Get
            ' The cast expects a ToolStripMenuItem, so naming a separator or another kind of item
            ' throws InvalidCastException.
            Return CType(cmSave.Items.Item(menuName), ToolStripMenuItem).Checked
        End Get
        Set(ByVal value As Boolean)
            CType(cmSave.Items.Item(menuName), ToolStripMenuItem).Checked = value
        End Set
    End Property


    ''' <summary>
    ''' Holds the row code shown on the Row button, such as "R03" after Row3 is clicked; the host
    ''' can read or overwrite it.
    ''' </summary>
    Public Property RowText() As String
        Get
            Return Row.Text
        End Get
        Set(ByVal value As String)
            Row.Text = value
        End Set
    End Property


#Region "Control Events"

    ''' <summary>
    ''' The three alignment buttons are kept mutually exclusive. Each handler acts only when its own
    ''' button becomes checked, so clearing the other two fires their handlers without any further
    ''' change. Unchecking the active button leaves none of the three checked.
    ''' </summary>
    Private Sub AlignLeft_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlignLeft.CheckedChanged
        If AlignLeft.Checked Then
            AlignCentre.Checked = false
            AlignRight.Checked = false
        End If
    End Sub

    Private Sub AlignRight_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlignRight.CheckedChanged
        If AlignRight.Checked Then
            AlignCentre.Checked = false
            AlignLeft.Checked = false
        End If
    End Sub

    Private Sub AlignCentre_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles AlignCentre.CheckedChanged
        If AlignCentre.Checked Then
            AlignLeft.Checked = false
            AlignRight.Checked = false
        End If
    End Sub
    ''' <summary>
    ''' Enables or disables the copy-all, insert-all and clear-selected items together as one group.
    ''' </summary>
    Public Sub SetCopyMenuState (ByVal enabled As Boolean)
        btnCopySelectedAll.Enabled = enabled
        btnInsertSelectedAll.Enabled = enabled
        btnClearSelected.Enabled = enabled
    End Sub

    ''' <summary>
    ''' Row1 to Row11 each write a fixed two-digit code into Row.Text, from "R01" up to "R11".
    ''' </summary>
    Private Sub Row1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Row1.Click
        Row.Text = "R01"
    End Sub

    Private Sub Row2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Row2.Click
        Row.Text = "R02"
    End Sub

    Private Sub Row3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Row3.Click
        Row.Text = "R03"
    End Sub

    Private Sub Row4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Row4.Click
        Row.Text = "R04"
    End Sub

    Private Sub Row5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Row5.Click
        Row.Text = "R05"
    End Sub

    Private Sub Row6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Row6.Click
        Row.Text = "R06"
    End Sub

    Private Sub Row7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Row7.Click
        Row.Text = "R07"
    End Sub

    Private Sub Row8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Row8.Click
        Row.Text = "R08"
    End Sub

    Private Sub Row9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Row9.Click
        Row.Text = "R09"
    End Sub

    Private Sub Row10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Row10.Click
        Row.Text = "R10"
    End Sub

    Private Sub Row11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Row11.Click
        Row.Text = "R11"
    End Sub

    ''' <summary>
    ''' Reads Checked as it stands when the click handler runs. While it is True, the six editing
    ''' items that work on single subtitles are disabled, and they are re-enabled when it is False.
    ''' </summary>
    Private Sub btnSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelectAll.Click
        If btnSelectAll.Checked Then
            InsertBefore.Enabled = False
            InsertAfter.Enabled = False
            Merge.Enabled = False
            Delete.Enabled = False
            Split.Enabled = False
            MergeLast.Enabled = False
        Else
            InsertBefore.Enabled = True
            InsertAfter.Enabled = True
            Merge.Enabled = True
            Delete.Enabled = True
            Split.Enabled = True
            MergeLast.Enabled = True
        End If
    End Sub

    Private Sub shpDuration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles shpDuration.Click
        ' Toggles between the two selection colors and keeps m_Selected in step with the color. If
        ' BackColor is neither color, nothing changes, yet the event below is still raised.
        If shpDuration.BackColor = nonSelectedColor Then
            shpDuration.BackColor = selectedColor
            m_Selected = True
        ElseIf shpDuration.BackColor = selectedColor Then
            shpDuration.BackColor = nonSelectedColor
            m_Selected = False
        End If
        ' The argument is True only when Shift alone is held, because ModifierKeys is compared for
        ' equality; Shift with Ctrl gives False.
        RaiseEvent CurrentSubtitleClicked(ModifierKeys = Keys.Shift)
    End Sub

    ''' <summary>
    ''' LastSubSelected and NextSubSelected only recolor their shapes and keep no flag, so they are
    ''' write-only; only the current subtitle's state can be read back.
    ''' </summary>
    Public WriteOnly property LastSubSelected As boolean
        Set(value As boolean)
          if value then
            shpDurationLast.BackColor = selectedColor
          else
            shpDurationLast.BackColor = nonSelectedColor
          end if
        End set
    End Property

    Public Property CurrentSubSelected As boolean
    Get
        Return m_Selected
    End Get
    Set(value As boolean)
        ' Sets the color and m_Selected together, so the value read later agrees with what
        ' shpDuration_Click toggles.
        if value then
            shpDuration.BackColor = selectedColor
            m_Selected = true
        else
            shpDuration.BackColor = nonSelectedColor
            m_Selected = false
        end if
    End Set
    End Property

    Public WriteOnly property NextSubSelected As boolean
        Set(value As boolean)
          if value then
            shpDurationNext.BackColor = selectedColor
          else
            shpDurationNext.BackColor = nonSelectedColor
          end if
        End set
    End Property

    Private Sub labelInfo_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labelInfo.MouseEnter
        labelInfo.ForeColor = System.Drawing.Color.Black
    End Sub

    Private Sub labelInfo_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles labelInfo.MouseLeave
        labelInfo.ForeColor = System.Drawing.Color.Silver
    End Sub

#End Region 'Control Events

    ''' <summary>
    ''' Governs TextLast and TextNext: while True, text passes through unchanged; while False, it is
    ''' converted with the charset helpers. The SRT menu import sets the backing field to True
    ''' directly.
    ''' </summary>
    Public property UseUnicode As Boolean
    Get
        Return m_UseUnicode
    End Get
    Set(value As Boolean)
        m_UseUnicode = value
    End Set
    End Property

    ''' <summary>
    ''' The value goes straight into Encoding.GetEncoding inside the conversion helpers, so it must
    ''' be a code page number the platform recognises, or those helpers throw.
    ''' </summary>
    Public Property Charset As Integer
    Get 
        Return m_encoding
    End Get
    Set(ByVal value As Integer)
        m_encoding = value
    End Set
    End Property

    ''' <summary>
    ''' When UseUnicode is False, the getter turns the box's Unicode text back into charset form and
    ''' the setter does the reverse. A value set and read back under the same Charset round-trips
    ''' only for characters both encodings can represent.
    ''' </summary>
    Public Property TextLast As String 
        Get
            if m_UseUnicode = true then
                Return txtSyncLast.Text
            else
                Return GetCharsetTextFromUnicode(txtSyncLast.Text)
            end if
        End Get
        Set(ByVal value As String)
        if m_UseUnicode = true then
            txtSyncLast.Text = value
        else
            txtSyncLast.Text = GetUnicodeTextFromCharset(value)
        end if
        End Set
    End Property

    Public Property TextNext As String
        Get
            if m_UseUnicode = true then
                Return txtSyncNext.Text
            else
                Return GetCharsetTextFromUnicode(txtSyncNext.Text)
            end if    
        End Get

        Set(ByVal value As String)
            if m_UseUnicode = true then
                txtSyncNext.Text = value
            else
                txtSyncNext.Text = GetUnicodeTextFromCharset(value)
            end if    

        End Set
    End Property

    ''' <summary>
    ''' The geometry properties below pass straight through to the Left, Top, Width and Height of
    ''' txtSyncLast and txtSyncNext.
    ''' </summary>
    Public Property TextLastLeft As Integer
        Get
            Return txtSyncLast.Left
        End Get
        Set(ByVal value As Integer)
            txtSyncLast.Left = value
        End Set
    End Property

    Public Property TextLastTop As Integer
        Get
            Return txtSyncLast.Top
        End Get
        Set(ByVal value As Integer)
            txtSyncLast.Top = value
        End Set
    End Property

    Public Property TextLastWidth As Integer
        Get
            Return txtSyncLast.Width
        End Get
        Set(ByVal value As Integer)
            txtSyncLast.Width = value
        End Set
    End Property

    Public Property TextLastHeight As Integer
        Get
            Return txtSyncLast.Height
        End Get
        Set(ByVal value As Integer)
            txtSyncLast.Height = value
        End Set
    End Property

    Public Property TextNextLeft As Integer
        Get
            Return txtSyncNext.Left
        End Get
        Set(ByVal value As Integer)
            txtSyncNext.Left = value
        End Set
    End Property

    Public Property TextNextTop As Integer
        Get
            Return txtSyncNext.Top
        End Get
        Set(ByVal value As Integer)
            txtSyncNext.Top = value
        End Set
    End Property

    Public Property TextNextWidth As Integer
        Get
            Return txtSyncNext.Width
        End Get
        Set(ByVal value As Integer)
            txtSyncNext.Width = value
        End Set
    End Property

    Public Property TextNextHeight As Integer
        Get
            Return txtSyncNext.Height
        End Get
        Set(ByVal value As Integer)
            txtSyncNext.Height = value
        End Set
    End Property

    ''' <summary>
    ''' A new Font is built from the old name and size, with the style replaced wholesale, so any
    ''' Bold, Underline or Strikeout on the box is lost whichever value is set.
    ''' </summary>
    Public Property TextLastItalic As Boolean
        Get
            Return txtSyncLast.Font.Italic
        End Get
        Set(ByVal value As Boolean)
            Dim italicFontStyle As FontStyle
            if value =true then 
                italicFontStyle = FontStyle.Italic
            else
                italicFontStyle = FontStyle.Regular
            end if

            txtSyncLast.Font = New System.Drawing.Font(txtSyncLast.Font.Name, txtSyncLast.Font.Size, italicFontStyle)
        End Set
    End Property

    Public Property SaveEnabled As Boolean
        Get
            Return btnSave.Enabled
        End Get
        Set(ByVal value As Boolean)
            btnSave.Enabled = value
        End Set
    End Property

    ''' <summary>
    ''' Same rebuild as TextLastItalic, for txtSyncNext.
    ''' </summary>
    Public Property TextNextItalic As Boolean
        Get
            Return txtSyncNext.Font.Italic
        End Get
        Set(ByVal value As Boolean)
            Dim italicFontStyle As FontStyle
            if value =true then 
                italicFontStyle = FontStyle.Italic
            else
                italicFontStyle = FontStyle.Regular
            end if

            txtSyncNext.Font = New System.Drawing.Font(txtSyncNext.Font.Name, txtSyncNext.Font.Size, italicFontStyle)
        End Set
    End Property

    ''' <summary>
    ''' The getter reads only txtSyncLast while the setter writes both boxes, so the two stay equal
    ''' only if they are changed through this property. The Integer converts implicitly to and from
    ''' the RightToLeft enum.
    ''' </summary>
    Public Property RightToLeft As Integer
        Get
            return txtSyncLast.RightToLeft
        End Get
        Set(ByVal value As Integer)
            txtSyncLast.RightToLeft = value
            txtSyncNext.RightToLeft = value
        End Set
    End Property

    ''' <summary>
    ''' TextAlign is a HorizontalAlignment held here as an Integer: 0 is Left, 1 is Right and 2 is
    ''' Center.
    ''' </summary>
    Public Property TextLastAlignment As Integer 'alignment
        Get
            Return txtSyncLast.TextAlign
        End Get
        Set(ByVal Alignment As Integer)
            txtSyncLast.TextAlign = Alignment
        End Set
    End Property

    Public Property TextNextAlignment As Integer 'alignment
        Get
            Return txtSyncNext.TextAlign
        End Get
        Set(ByVal Alignment As Integer)
            txtSyncNext.TextAlign = Alignment
        End Set
    End Property

    ''' <summary>
    ''' Division with / yields a Double that is rounded to even when assigned to Left. Example: a
    ''' panel 300 wide and a box 251 wide give 24.5, so Left becomes 24; a box wider than its panel
    ''' gives a negative Left.
    ''' </summary>
    Public Sub CenterLastText()
        txtSyncLast.Left = (panelSubtitleLast.Width - txtSyncLast.Width) / 2
    End Sub

    Public Sub CenterNextText()
        txtSyncNext.Left = (panelSubtitleNext.Width - txtSyncNext.Width) / 2
    End Sub

    ''' <summary>
    ''' Encodes the string to bytes with code page 0, the default ANSI encoding, and decodes those
    ''' bytes with the code page in Charset. A character that arrived as one byte per char can
    ''' therefore merge with its neighbours into one multi-byte character of the target charset.
    ''' </summary>
    Private Function GetUnicodeTextFromCharset(ByVal text As String) As String
        'Content strings have traditionally been passed in the encoding of the source PAC file (typically Spanish or Latin [Windows-1252])
        Dim encRead As Encoding = Encoding.GetEncoding(0)
        Dim encWrite As Encoding
        Dim ansiBytes As Byte() = encRead.GetBytes(text)
        encWrite = Encoding.GetEncoding(m_encoding)
        Return encWrite.GetString(ansiBytes)
    End Function

    ''' <summary>
    ''' The exact inverse of GetUnicodeTextFromCharset: it encodes with Charset's code page and
    ''' decodes with the default code page. Characters the target code page cannot encode are
    ''' replaced during encoding, so they do not come back.
    ''' </summary>
    Private Function GetCharsetTextFromUnicode(ByVal text As String) As String
        'Content strings have traditionally been passed in the encoding of the source PAC file (typically Spanish or Latin [Windows-1252])
        Dim encRead As Encoding = Encoding.GetEncoding(m_encoding)
        Dim encWrite As Encoding
        Dim charsetBytes As Byte() = encRead.GetBytes(text)
        encWrite = Encoding.GetEncoding(0)
        Return encWrite.GetString(charsetBytes)
    End Function
    
    ''' <summary>
    ''' Maps each CHARSET_ constant to a Windows code page number. An unmatched value leaves the
    ''' Select without a Return, so the function yields the Integer default, 0.
    ''' </summary>
    Private Function CharsetToCodepage(ByVal charset As Integer) As Integer
        Select Case charset
            Case CHARSET_WESTERN
                return 1252
            Case CHARSET_JAPANESE
                return 932
            Case CHARSET_KOREAN
                return 949
            Case CHARSET_JOHAB
                return 1361
            Case CHARSET_CHINESE_SIMPLIFIED
                return 936
            Case CHARSET_CHINESE_TRADITIONAL
                return 950
            Case CHARSET_GREEK
                return 1253
            Case CHARSET_TURKISH
                return 1254
            Case CHARSET_VIETNAMESE
                return 1258
            Case CHARSET_HEBREW
                return 1255
            Case CHARSET_ARABIC
                return 1256
            Case CHARSET_BALTIC
                return 1257
            Case CHARSET_CYRILLIC
                return 1251
            Case CHARSET_THAI
                return 874
            Case CHARSET_CENTRAL_EUROPEAN
                return 1250
        End Select
    End Function
    
    ''' <summary>
    ''' These read-only properties index the parallel arrays on files, so index must lie between 0
    ''' and the last index reported by an import event. Entries an import skipped hold Nothing or 0.
    ''' </summary>
    ReadOnly Property SubtitleText( ByVal index As Integer) As String
        Get
            Return files.m_SubtitleText(index)
        End Get
    End Property

    ReadOnly Property SubtitleTimeIn( ByVal index As Integer) As String
        Get
            Return files.m_SubtitleTimeIn(index)
        End Get
    End Property

    ReadOnly Property SubtitleTimeOut( ByVal index As Integer) As String
        Get
            Return files.m_SubtitleTimeOut(index)
        End Get
    End Property

    ReadOnly Property SubtitleAlignment( ByVal index As Integer) As Integer
        Get
            Return files.m_SubtitleAlignment(index)
        End Get
    End Property

    ReadOnly Property SubtitleRow( ByVal index As Integer) As Integer
        Get
            Return files.m_SubtitleRow(index)
        End Get
    End Property

    ''' <summary>
    ''' Goes through files.SubtitleAt rather than one of the arrays.
    ''' </summary>
    ReadOnly Property SubHolder( ByVal index As Integer) As Subtitle
        Get
            Return files.SubtitleAt(Index)
        End Get
    End Property

    ''' <summary>
    ''' Stores a value for the host to read back; the PAC menu import takes its charset from the
    ''' clicked menu item instead.
    ''' </summary>
    Public Property PACCharset As Integer
        Get
            Return m_PACCharset
        End Get
        Set(ByVal value As Integer)
            m_PACCharset = value
        End Set
    End Property

    ''' <summary>
    ''' A single handler serves all ten PAC import items. The clicked item's Text is passed as both
    ''' charset arguments to the reader, and the reader's result is forwarded as it is in
    ''' ImportPACFile.
    ''' </summary>
    Private Sub mnuImportPACFileArabic_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportPACFileArabic.Click, mnuImportPACFileChineseSimplified.Click, mnuImportPACFileChineseTraditional.Click, mnuImportPACFileCyrillic.Click, mnuImportPACFileGreek.Click, mnuImportPACFileHebrew.Click, mnuImportPACFileLatin.Click, mnuImportPACFileJapanese.Click, mnuImportPACFileKorean.Click, mnuImportPACFileThai.Click
        
        Dim ofdPacFile As New OpenFileDialog

        ofdPacFile.Filter = "Screen Subtitling PAC file|*.pac"
        ' The file name box is pre-filled with the pattern so the dialog opens showing only .pac
        ' files.
        ofdPacFile.FileName = "*.pac"
        
        
        If ofdPacFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            Dim pacCharset As String = DirectCast (sender,System.Windows.Forms.ToolStripMenuItem).Text
            RaiseEvent ImportPACFile(clsPACReader.ReadPACFile (ofdPacFile.FileName, pacCharset, pacCharset))
             
        End If
    End Sub

    Private Sub mnuImportTextFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportTextFile.Click
        Dim ofdTextFile As New OpenFileDialog
        ofdTextFile.Filter = "Unicode Text Files|*.txt|UTF-8 Text Files|*.txt|ANSI Text Files|*.txt"

        If ofdTextFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            
            Dim txtFileContent As String 
            Dim fileEncoding As System.Text.Encoding

            ' All three filters match *.txt, so the filter the user picks (FilterIndex counts from
            ' 1) only decides the encoding used to read the file.
            Select Case ofdTextFile.FilterIndex()
                Case 1
                    fileEncoding = System.Text.Encoding.Unicode
                Case 2
                    fileEncoding = System.Text.Encoding.UTF8
                Case 3
                    fileEncoding = System.Text.Encoding.Default
            End Select

            Using streamReader As New IO.StreamReader(ofdTextFile.FileName, fileEncoding)
                txtFileContent = streamReader.ReadToEnd
            End Using
            txtFileContent = ReplaceSmartQuotes(txtFileContent)

            ' Each block separated by a blank CRLF line becomes one subtitle text, and empty
            ' blocks are dropped. Only the text array is replaced; the time, alignment and row
            ' arrays keep their earlier contents.
            files.m_SubtitleText = txtFileContent.Split(New String() {vbCrLf + vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

            ' Passes the last index, so an empty file gives -1 and a file with three blocks gives
            ' 2.
            RaiseEvent ImportTextOnlyFile(files.m_SubtitleText.Length -1)
        End If      

    End Sub

    Private Sub mnuImportSRTFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuImportSRTFile.Click

        Dim ofdSRTFile As New OpenFileDialog

        ofdSRTFile.Filter = "Unicode SRT Files|*.srt"
        ofdSRTFile.FileName = "*.srt"
        If ofdSRTFile.ShowDialog = Windows.Forms.DialogResult.OK Then
            ' UseUnicode is forced on before loading, so TextLast and TextNext skip charset
            ' conversion for SubRip content.
            m_UseUnicode = true
            FileImportSRT(ofdSRTFile.FileName, GetFileEncoding(ofdSRTFile.FileName))
        End If
    End Sub

    Public Sub FileImportSRT (FileName As String, Encoding As System.Text.Encoding)
        Dim strSub As String = ""
        Dim index As Integer
        Try
            Dim txtFileContent = System.IO.File.ReadAllText(FileName, Encoding)

            ' Cues must be separated by a blank CRLF line, the same rule the text import uses.
            Dim txtSRTSubtitles = txtFileContent.Split(New String() {vbCrLf + vbCrLf}, StringSplitOptions.RemoveEmptyEntries)

            ' All five arrays are sized to the block count before the loop, so an array index
            ' always equals the block's position in the file; the number on each cue's first line
            ' is ignored.
            ReDim files.m_SubtitleText(txtSRTSubtitles.Length - 1)
            ReDim files.m_SubtitleTimeIn(txtSRTSubtitles.Length - 1)
            ReDim files.m_SubtitleTimeOut(txtSRTSubtitles.Length - 1)
            ReDim files.m_SubtitleAlignment(txtSRTSubtitles.Length - 1)
            ReDim files.m_SubtitleRow(txtSRTSubtitles.Length - 1)

            Dim aSubtitle As String
            Dim lines() As String
            Dim cues() As String
            Dim j As Integer

            ' A block needs at least three lines (number, timing and text) to be taken; a shorter
            ' block leaves its slot as Nothing and 0. The row array is never written here, so
            ' every row stays 0.
            For i As Integer = 0 To txtSRTSubtitles.Length - 1
                aSubtitle = txtSRTSubtitles(i)
                lines = aSubtitle.Split(New String() {vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
                'Split - returns an array with the first item starting with 0, so first line will be 0, second line will be 1 (SRT files start at 1) 
                If lines.GetUpperBound(0) > 1 Then
                    ' cues(0) is the start time and cues(1) the end time; an arrow without the
                    ' surrounding spaces does not split, and cues(1) is then missing.
                    cues = lines(1).Split(New String() {" --> "}, StringSplitOptions.RemoveEmptyEntries)
                    index = lines.GetUpperBound(0)
                    For j = 2 To index
                        ' Text lines from the third line onward are joined with CRLF between them
                        ' and no trailing break.
                        strSub = strSub + lines(j) + IIf(j < index, vbCrLf, "")
                    Next
                    'Replace Smart Quotes (Single ' character and double "" character) with standard counterparts
                    strSub = ReplaceSmartQuotes(strSub)
                    'Replace <i>italic</i> tag
                    strSub = strSub.Replace("<i>", "<")
                    ' Italic markup is reduced to single angle brackets. Example: "<i>Hello</i>"
                    ' becomes "<Hello>".
                    strSub = strSub.Replace("</i>", ">")
                    'Strip colons
                    files.m_SubtitleTimeIn(i) = UnformatCues(SubripMSToFrames(cues(0)))
                    files.m_SubtitleTimeOut(i) = UnformatCues(SubripMSToFrames(cues(1)))
                    files.m_SubtitleText(i) = strSub 
                    ' The alignment is always 1 for SubRip cues, since the format carries no
                    ' alignment here.
                    files.m_SubtitleAlignment(i) = 1 
                    ' strSub is cleared after each cue so the next cue's lines do not collect onto
                    ' this one.
                    strSub = ""
                End If
            Next
        Catch ex As Exception
            ' Errors are reported in a message box rather than passed to the caller, and the
            ' arrays keep whatever was filled before the failure.
            MsgBox (ex.Message)
        End Try

        ' Raised after the Try block, so it runs even after an error was shown, with the last
        ' index of the text array.
        RaiseEvent ImportSRTFile(files.m_SubtitleText.Length - 1)

    End Sub

    ''' <summary>
    ''' Val returns 0 for a non-numeric tail, so a cue without milliseconds yields frame "00".
    ''' </summary>
    Private Function SubripMSToFrames(ByVal Cue As String) As String
        ' Takes the first eight characters as hh:mm:ss and divides the last three by 40, the length
        ' in ms of one frame at 25 frames a second, keeping the whole frames, formatted to two
        ' digits. Example: "00:01:02,500" gives "00:01:02" plus ":" plus 500\40 = 12, so
        ' "00:01:02:12". The comma and anything between the eighth and the last three characters
        ' is dropped.
        SubripMSToFrames = Strings.Left(Cue, 8) + ":" + Format(Val(Strings.Right(Cue, 3)) \ 40, "00")
    End Function
    
    ''' <summary>
    ''' Nothing or any string shorter than eight characters gives an empty string; otherwise every
    ''' colon is removed, so "00:01:02:12" becomes "00010212".
    ''' </summary>
    Private Function UnformatCues(ByVal szTime As String) As String
        If Not szTime Is Nothing Then
            If szTime.Length < 8 Then
                Return ("")
            Else
                szTime = Replace(szTime, ":", "")
                Return (szTime)
            End If
        End If
        Return ("")
    End Function
    
End Class

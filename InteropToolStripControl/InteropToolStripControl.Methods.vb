' Wraps a main tool strip so the hosting application gets a simple event for each button,
' split-button part or drop-down item, usually carrying the clicked item's Name. Clicks on the
' arrow part of each split button open a matching context menu placed just below it. Toolbar order
' is kept in My.Settings.ToolbarItems: SaveLayout writes the item names, LoadLayout rebuilds the
' strip from them, and DefaultLayout restores a fixed order and saves it at once. Update checks
' download version.txt and changes.txt from My.Settings.UpdateServer into the temp folder.
' CheckForUpdates decides whether the Update button is enabled, and clicking that button shows the
' change text before the host is asked to update.
Partial Public Class InteropToolStripControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Makes focus leaving the whole composite act like focus leaving one control, raising Leave,
    ''' then Validating, then Validated on this control itself. If a Validating handler sets Cancel,
    ''' Validated is skipped and the last active subcontrol gets focus back.
    ''' </summary>
    Friend Sub ValidationHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        'only run this if the control itself is losing focus
        ' Don't bother validating if we're merely shifting focus between subcontrols of this one

        If Me.ContainsFocus Then Return
        'if we lose focus, leave the control
        Me.OnLeave(e)
        'and then validate it if required
        If Me.CausesValidation Then
            ' A new CancelEventArgs starts with Cancel False, so validation passes unless some
            ' Validating handler sets it.
            Dim valArgs As New System.ComponentModel.CancelEventArgs()
            Me.OnValidating(valArgs)
            ' When validation is cancelled but there is no active subcontrol, nothing gets focus
            ' back and Validated is still not raised.
            If valArgs.Cancel AndAlso Not Me.ActiveControl Is Nothing Then
                'Still raising events, but refocus the control if required
                Me.ActiveControl.Focus()
            ElseIf Not valArgs.Cancel Then
                ' Validated receives the original EventArgs, not the CancelEventArgs used for
                ' Validating.
                Me.OnValidated(e)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The item's text and Name are the same string, which is how RemoveMenuItem finds it and what
    ''' OpenDropDownClicked reports. Adding the same name twice gives two separate entries.
    ''' </summary>
    Public Sub AddMenuItem(ByVal menuItemName As String)
        Dim item As New System.Windows.Forms.ToolStripMenuItem(menuItemName)
        cmFiles.Items.Add(item)
        item.Name = menuItemName
    End Sub

    Public Sub RemoveMenuItem(ByVal menuItemName As String)
        Try

            ' Loops over a copy of the collection because removing from cmFiles.Items while
            ' enumerating it directly would break the enumerator. Every entry with a matching name
            ' is removed, not only the first.
            For Each item As ToolStripItem In New ArrayList(cmFiles.Items)
                If item.Name = menuItemName Then
                    cmFiles.Items.Remove(item)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Removes every entry, so the indices later passed to OpenDropDownClicked start again from 0.
    ''' </summary>
    Public Sub ClearOpenDropDownItems()
        cmFiles.Items.Clear()
    End Sub

    ''' <summary>
    ''' Closes the menu only if it is showing. The next four Close methods do the same for their own
    ''' menus.
    ''' </summary>
    Public Sub CloseFileOpenDropDown()
        cmFiles.Close()
    End Sub


    Public Sub CloseDisplaySettingsDropDown()
        cmDisplay.Close()
    End Sub

    Public Sub CloseFileExportDropDown()
        cmExport.Close()
    End Sub

    Public Sub CloseFileImportDropDown()
        cmImport.Close()
    End Sub

    Public Sub CloseProfileButtonDropDown()
        cmProfile.Close()
    End Sub

    ''' <summary>
    ''' Chooses between the modern and the older icon pair using m_modernIcons at call time and
    ''' records the state in m_backUpsEnabled. The menu text names the opposite action, so passing
    ''' True shows "Disable Backups".
    ''' </summary>
    Public Sub SetBackupStatus(ByVal value As Boolean)
        If value = True Then
            If m_modernIcons = True Then
                FileBackups.Image = My.Resources.backups_on_new
            Else
                FileBackups.Image = My.Resources.backuparrow_on_10
            End If

            EnableBackups.Text = "Disable Backups"
            m_backUpsEnabled = True
        Else
            If m_modernIcons = True Then
                FileBackups.Image = My.Resources.backups_off_new
            Else
                FileBackups.Image = My.Resources.backuparrow_off_10
            End If

            EnableBackups.Text = "Enable Backups"
            m_backUpsEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' Because the type check is exact, only plain ToolStripButton items raise ButtonClicked. Split
    ''' buttons, drop-down buttons and separators are skipped here and have their own handlers
    ''' below.
    ''' </summary>
    Private Sub ToolStripMain_ItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles ToolStripMain.ItemClicked
        If Not e.ClickedItem.GetType() Is GetType(ToolStripButton) Then
            Return
        End If

        ' Releases the strip's mouse capture before the host's handler runs, as most handlers
        ' below also do.
        ToolStripMain.Capture = False
        RaiseEvent ButtonClicked(e.ClickedItem.Name)
    End Sub

    Private Sub FileOpen_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileOpen.ButtonClick
        RaiseEvent OpenButtonClicked()
    End Sub

    Private Sub FileOpen_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmFiles.ItemClicked
        Dim index As Integer

        ' The index is the item's position among everything in cmFiles, in the order added. With
        ' three AddMenuItem calls, clicking the second entry reports 1.
        index = cmFiles.Items.IndexOf(e.ClickedItem)

        ToolStripMain.Capture = False
        RaiseEvent OpenDropDownClicked(e.ClickedItem.Name, index)
    End Sub

    Private Sub FileImport_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileImport.ButtonClick
        ToolStripMain.Capture = False
        RaiseEvent ImportButtonClicked()
    End Sub

    ''' <summary>
    ''' One handler serves both the separate cmImport menu and the button's own drop-down, so both
    ''' raise the same event with the item's Name.
    ''' </summary>
    Private Sub FileImport_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmImport.ItemClicked, FileImport.DropDownItemClicked

        RaiseEvent ImportDropDownClicked(e.ClickedItem.Name)
    End Sub

    Private Sub FileExport_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileExport.ButtonClick
        ' RaiseEvent runs the host's handlers synchronously, so any exception they throw ends up
        ' in this Try and is discarded.
        Try
            ToolStripMain.Capture = False
            RaiseEvent ExportButtonClicked()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub FileExport_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmExport.ItemClicked, FileExport.DropDownItemClicked
        RaiseEvent ExportDropDownClicked(e.ClickedItem.Name)
    End Sub

    Private Sub FileBackups_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileBackups.ButtonClick
        ToolStripMain.Capture = False
        RaiseEvent BackupButtonClicked()
    End Sub

    ''' <summary>
    ''' Items on the backup menu report their Name. The backup button click itself goes through
    ''' BackupButtonClicked.
    ''' </summary>
    Private Sub FileBackups_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmBackups.ItemClicked
        RaiseEvent BackupDropDownClicked(e.ClickedItem.Name)
    End Sub

    Private Sub ProfileButton_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProfileButton.ButtonClick
        ToolStripMain.Capture = False
        ' Raises the general ButtonClicked with a fixed name, because ToolStripMain_ItemClicked
        ' ignores split buttons such as this one.
        RaiseEvent ButtonClicked("ProfileButton")
    End Sub

    Private Sub ProfileButton_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmProfile.ItemClicked, ProfileButton.DropDownItemClicked
        RaiseEvent ProfileDropDownClicked(e.ClickedItem.Name)
    End Sub

    Private Sub DisplaySettings_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmDisplay.ItemClicked, DisplaySettings.DropDownItemClicked
        ToolStripMain.Capture = False
        RaiseEvent DisplaySettingsDropDownClicked(e.ClickedItem.Name)
    End Sub

    ''' <summary>
    ''' One handler serves every target video format item. The tooltip is built from the clicked
    ''' item's Text, so an item captioned "X" gives "Display settings - X". No event is raised here.
    ''' </summary>
    Private Sub TargetVideoFormatItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        ULTECH720X512ToolStripMenuItem.Click, _
       HD1280X720ToolStripMenuItem.Click, _
       HD1920X1080ToolStripMenuItem.Click, _
       NTSC720X48043ToolStripMenuItem.Click, _
       NTSC720X48064ToolStripMenuItem.Click, _
       PAL720X57643ToolStripMenuItem.Click, _
       PAL720X57654ToolStripMenuItem.Click, _
       KFlat1998X1080ToolStripMenuItem.Click, _
       KScope2048X858ToolStripMenuItem.Click, _
       KFlat3996X2160ToolStripMenuItem.Click, _
       KScope1714X4096ToolStripMenuItem.Click
        ToolStripMain.Capture = False
        DisplaySettings.ToolTipText = "Display settings - " & CType(sender, ToolStripMenuItem).Text
    End Sub

    Private Sub FileClean_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileClean.ButtonClick
        RaiseEvent FileCleanSettingsClicked()
    End Sub

    Private Sub CleanFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CleanFileToolStripMenuItem.Click
        RaiseEvent FileCleanClicked()
    End Sub

    Private Sub VideoAspectRatio_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles VideoAspectRatio.DropDownItemClicked
        RaiseEvent AspectDropDownClicked(e.ClickedItem.Name)
    End Sub

    ''' <summary>
    ''' Unlike the other drop-down handlers, this passes the item's Text, so subscribers receive the
    ''' visible caption and not the Name.
    ''' </summary>
    Private Sub VideoFormat_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles VideoFormat.DropDownItemClicked
        ToolStripMain.Capture = False
        RaiseEvent VideoFormatDropDownClicked(e.ClickedItem.Text)
    End Sub

    ''' <summary>
    ''' Runs when the Update button is clicked. The download blocks until done, and
    ''' UpdateButtonClicked is raised only when the user presses OK.
    ''' </summary>
    Private Sub Update_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Update.Click
        Dim strChanges As String

        ToolStripMain.Capture = False
        ' GetWebChangesFile returns Nothing only after it has already shown an error, so this
        ' returns without a further message. An empty change text still reaches the prompt.
        strChanges = GetWebChangesFile()
        If strChanges Is Nothing Then Return
        ' Only OK raises UpdateButtonClicked. Cancel or closing the box does nothing.
        If MsgBox(strChanges & vbCrLf & vbCrLf & "Do you want to update now?", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel, "Update Spot") = MsgBoxResult.Ok Then
            RaiseEvent UpdateButtonClicked()
        End If
    End Sub

    Private Sub DisplaySettings_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DisplaySettings.ButtonClick
        RaiseEvent DisplaySettingsClicked()
    End Sub

    Private Sub Checks_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Checks.ButtonClick
        ToolStripMain.Capture = False
        RaiseEvent ChecksButtonClicked()
    End Sub

    ''' <summary>
    ''' The event carries no item name, so subscribers cannot tell which menu entry was chosen. The
    ''' punctuation handler below works the same way.
    ''' </summary>
    Private Sub Checks_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmChecks.ItemClicked, Checks.DropDownItemClicked
        ToolStripMain.Capture = False
        RaiseEvent ChecksDropDownClicked()
    End Sub

    Private Sub CheckPunctuation_ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckPunctuation.ButtonClick
        ToolStripMain.Capture = False
        RaiseEvent PunctuationSettingsClicked()
    End Sub

    Private Sub CheckPunctuation_DropDownItemClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs) Handles cmPunctuation.ItemClicked, CheckPunctuation.DropDownItemClicked
        ToolStripMain.Capture = False
        RaiseEvent CheckPunctuationButtonClicked()
    End Sub


    ''' <summary>
    ''' Opens a font dialog seeded with the caller's name and size in regular style, since the bold
    ''' flag is not read in. Only on OK are the three ByRef arguments overwritten and True returned.
    ''' On cancel they keep the caller's values and the result is False.
    ''' </summary>
    Public Function GetDisplayFont(ByRef fName As String, ByRef fSize As Single, ByRef fBold As Boolean) As Boolean
        Dim fDialog As New FontDialog
        Dim dialogFont As System.Drawing.Font

        dialogFont = New Font(fName, fSize, FontStyle.Regular)
        fDialog.AllowScriptChange = True
        fDialog.ShowEffects = False
        fDialog.Font = dialogFont
        If (fDialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
            fName = fDialog.Font.Name
            fSize = fDialog.Font.Size
            fBold = fDialog.Font.Bold
            GetDisplayFont = True
        Else
            GetDisplayFont = False
        End If
        ' Only the name, size and bold values leave this method, so disposing the seed font and
        ' the dialog here leaves the caller holding no font object.
        dialogFont.Dispose()
        fDialog.Dispose()
    End Function

    Private Sub ToolStripMain_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ToolStripMain.MouseDown

    End Sub

    Private Sub AddOrRemoveButtonsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddOrRemoveButtonsToolStripMenuItem.Click
        RaiseEvent AddOrRemoveButtonsClicked()
    End Sub

    ''' <summary>
    ''' Stores the Name of each item now on the strip, in collection order, as the replacement for
    ''' the saved list, and writes settings to disk at once. An item with a blank Name is stored as
    ''' an empty string, which LoadLayout skips.
    ''' </summary>
    Public Sub SaveLayout()
        Dim indexCount As Integer
        Dim itemNames As System.Collections.Specialized.StringCollection
        Dim item As ToolStripItem

        itemNames = New System.Collections.Specialized.StringCollection

        Try
            ' If the setting is Nothing, ToString throws and the exception is ignored. The loop
            ' below builds a new collection anyway.
            If My.Settings.ToolbarItems.ToString() = String.Empty Then My.Settings.ToolbarItems.Clear()
        Catch ex As Exception
        End Try

        ' Gotta store the arrangement, and I don't want to do this in the form.
        For indexCount = 0 To Me.ToolStripMain.Items.Count - 1
            item = ToolStripMain.Items.Item(indexCount)
            itemNames.Add(item.Name)
        Next

        ' Assigning a new collection rather than adding to the old one means items removed from
        ' the strip leave no stale names behind.
        My.Settings.ToolbarItems = itemNames
        My.Settings.Save()
    End Sub

    ''' <summary>
    ''' Reorders and filters the current strip items to match the saved name list. When nothing is
    ''' saved, the designer layout is left as it is. For example, saved names FileOpen and Find on a
    ''' strip holding FileNew, FileOpen and Find leave only FileOpen then Find.
    ''' </summary>
    Public Sub LoadLayout()
        Dim table As Dictionary(Of String, ToolStripItem)
        Dim item As ToolStripItem
        Dim key As String

        ' Returning here when no names are saved keeps the designer layout instead of clearing the
        ' strip.
        If My.Settings.ToolbarItems Is Nothing OrElse My.Settings.ToolbarItems.Count = 0 Then Return

        table = New Dictionary(Of String, ToolStripItem)
        For Each item In ToolStripMain.Items
            ' Item names on the strip must be unique. A duplicate, such as two blank names, makes
            ' Dictionary.Add throw before the strip is cleared.
            table.Add(item.Name, item)
        Next

        ' Clear only detaches the items. The table still holds them, so they can be added back in
        ' saved order.
        ToolStripMain.Items.Clear()
        For Each key In My.Settings.ToolbarItems
            ' A saved name with no matching item is skipped. Items whose names are not in the saved
            ' list stay off the strip.
            If key <> String.Empty AndAlso table.ContainsKey(key) Then ToolStripMain.Items.Add(table.Item(key))
        Next
    End Sub

    ''' <summary>
    ''' Puts the fixed default set of items back in a fixed order and saves that order. It then
    ''' makes every item visible and right-aligns the item named Update.
    ''' </summary>
    Public Sub DefaultLayout()
        Dim item As ToolStripItem

        ToolStripMain.Items.Clear()


        ToolStripMain.Items.AddRange(New ToolStripItem() {Me.FileNew, Me.FileOpen, Me.FileSave, Me.FileSaveAs, Me.FileSaveAll, Me.FileClean, Me.FileBackups, Me.ToolStripSeparator1, Me.FileImport, Me.FileExport, Me.ToolStripSeparator5, Me.Find, Me.GoToSubtitle, Me.QuickView, Me.ToolStripSeparator4, Me.ProfileButton, Me.ToolStripSeparator6, Me.Notebook, Me.Converter, Me.Proof, Me.CheckPunctuation, Me.Checks, Me.ToolStripSeparator2, Me.videoconverter, Me.DisplaySettings, Me.Waveform, Me.ToolStripSeparator13, Me.syncvideotosubs, Me.ToolStripSeparator3, Me.Options, Me.Update})


        ' Set alignment on at least one item, store.
        SaveLayout()
        For Each item In ToolStripMain.Items
            item.Visible = True

            If item.Name = "Update" Then item.Alignment = ToolStripItemAlignment.Right
        Next

    End Sub

    ''' <summary>
    ''' The layout is reset and saved before the host is told, so a subscriber sees the default
    ''' strip already in place.
    ''' </summary>
    Private Sub DefaultLayoutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DefaultLayoutToolStripMenuItem.Click
        DefaultLayout()
        RaiseEvent DefaultLayoutButtonClicked()
    End Sub

    ''' <summary>
    ''' e.X is measured from the item's left edge, so a press beyond the button part's width is on
    ''' the arrow. The menu is shown at the item's left edge, one pixel above the button's bottom.
    ''' For example, with the item at strip (100, 2), button height 22 and the strip at screen (300,
    ''' 50), it opens at (400, 73).
    ''' </summary>
    Private Sub FileClean_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FileClean.MouseDown
        Dim point As Point
        Dim screenPoint As Point

        If e.X > FileClean.ButtonBounds.Width Then

            'Do Drop down button here
            point = New Point(FileClean.Bounds.X, FileClean.Bounds.Y)
            screenPoint = ToolStripMain.PointToScreen(point)
            cmClean.Show(screenPoint.X, screenPoint.Y + FileClean.ButtonBounds.Height - 1)

        End If
    End Sub

    ''' <summary>
    ''' Same arrow test and placement as FileClean_MouseDown, opening cmBackups.
    ''' </summary>
    Private Sub FileBackups_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FileBackups.MouseDown
        Dim point As Point
        Dim screenPoint As Point

        If e.X > FileBackups.ButtonBounds.Width Then

            'Do Drop down button here
            point = New Point(FileBackups.Bounds.X, FileBackups.Bounds.Y)
            screenPoint = ToolStripMain.PointToScreen(point)
            cmBackups.Show(screenPoint.X, screenPoint.Y + FileBackups.ButtonBounds.Height - 1)

        End If
    End Sub

    ''' <summary>
    ''' Same arrow test and placement, opening cmImport, whose clicks go to
    ''' FileImport_DropDownItemClicked.
    ''' </summary>
    Private Sub FileImport_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FileImport.MouseDown
        Dim point As Point
        Dim screenPoint As Point

        If e.X > FileImport.ButtonBounds.Width Then

            'Do Drop down button here
            point = New Point(FileImport.Bounds.X, FileImport.Bounds.Y)
            screenPoint = ToolStripMain.PointToScreen(point)
            cmImport.Show(screenPoint.X, screenPoint.Y + FileImport.ButtonBounds.Height - 1)

        End If
    End Sub

    ''' <summary>
    ''' Same arrow test and placement, opening cmExport.
    ''' </summary>
    Private Sub FileExport_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FileExport.MouseDown
        Dim point As Point
        Dim screenPoint As Point

        If e.X > FileExport.ButtonBounds.Width Then

            'Do Drop down button here
            point = New Point(FileExport.Bounds.X, FileExport.Bounds.Y)
            screenPoint = ToolStripMain.PointToScreen(point)
            cmExport.Show(screenPoint.X, screenPoint.Y + FileExport.ButtonBounds.Height - 1)

        End If
    End Sub


    ''' <summary>
    ''' Same arrow test and placement, opening cmProfile.
    ''' </summary>
    Private Sub ProfileButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ProfileButton.MouseDown
        Dim point As Point
        Dim screenPoint As Point

        If e.X > ProfileButton.ButtonBounds.Width Then

            'Do Drop down button here
            point = New Point(ProfileButton.Bounds.X, ProfileButton.Bounds.Y)
            screenPoint = ToolStripMain.PointToScreen(point)
            cmProfile.Show(screenPoint.X, screenPoint.Y + ProfileButton.ButtonBounds.Height - 1)

        End If
    End Sub

    ''' <summary>
    ''' Same arrow test and placement, opening cmChecks.
    ''' </summary>
    Private Sub Checks_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Checks.MouseDown
        Dim point As Point
        Dim screenPoint As Point

        If e.X > Checks.ButtonBounds.Width Then

            'Do Drop down button here
            point = New Point(Checks.Bounds.X, Checks.Bounds.Y)
            screenPoint = ToolStripMain.PointToScreen(point)
            cmChecks.Show(screenPoint.X, screenPoint.Y + Checks.ButtonBounds.Height - 1)

        End If
    End Sub

    ''' <summary>
    ''' Same arrow test and placement, opening cmPunctuation.
    ''' </summary>
    Private Sub CheckPunctuation_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckPunctuation.MouseDown
        Dim point As Point
        Dim screenPoint As Point

        If e.X > CheckPunctuation.ButtonBounds.Width Then

            'Do Drop down button here
            point = New Point(CheckPunctuation.Bounds.X, CheckPunctuation.Bounds.Y)
            screenPoint = ToolStripMain.PointToScreen(point)
            cmPunctuation.Show(screenPoint.X, screenPoint.Y + CheckPunctuation.ButtonBounds.Height - 1)

        End If
    End Sub

    ''' <summary>
    ''' Same arrow test and placement, opening cmDisplay.
    ''' </summary>
    Private Sub DisplaySettings_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DisplaySettings.MouseDown
        Dim point As Point
        Dim screenPoint As Point

        If e.X > DisplaySettings.ButtonBounds.Width Then

            'Do Drop down button here
            point = New Point(DisplaySettings.Bounds.X, DisplaySettings.Bounds.Y)
            screenPoint = ToolStripMain.PointToScreen(point)
            cmDisplay.Show(screenPoint.X, screenPoint.Y + DisplaySettings.ButtonBounds.Height - 1)

        End If
    End Sub


    ''' <summary>
    ''' Same arrow test and placement, opening cmFiles, the list filled by AddMenuItem.
    ''' </summary>
    Private Sub FileOpen_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles FileOpen.MouseDown
        Dim point As Point
        Dim screenPoint As Point

        If e.X > FileOpen.ButtonBounds.Width Then

            'Do Drop down button here
            point = New Point(FileOpen.Bounds.X, FileOpen.Bounds.Y)
            screenPoint = ToolStripMain.PointToScreen(point)
            cmFiles.Show(screenPoint.X, screenPoint.Y + FileOpen.ButtonBounds.Height - 1)

        End If
    End Sub

    Public Function CheckForUpdates(ByVal currentMinorVersion As Int32, ByVal currentRevisionNumber As Int32) As Boolean
        ' The Update button is enabled only when a newer version is found. Any download or save
        ' failure inside GetWebVersionFile returns False and disables it.
        Update.Enabled = GetWebVersionFile(currentMinorVersion, currentRevisionNumber)
        If Update.Enabled = True Then
            Update.ToolTipText = "Updates are available. Click to download"
        Else
            Update.ToolTipText = "No updates are currently available"
        End If
        Return Update.Enabled
    End Function


    ''' <summary>
    ''' Downloads version.txt, stores it in the temp folder, then compares its two numbers with the
    ''' running version. UpdateServer is joined directly to the file name, so the setting has to
    ''' supply its own trailing separator.
    ''' </summary>
    Private Function GetWebVersionFile(ByVal currentMinorVersion As Int32, ByVal currentRevisionNumber As Int32) As Boolean
        Dim onlineMinorVersion As Int32 = 0
        Dim onlineRevisionNumber As Int32 = 0
        Dim strNewFileName As String
        Dim dataLength As Integer
        Dim bytesRead As Integer
        Dim fileAddress As String = My.Settings.UpdateServer & "version.txt"
        Dim s As IO.Stream
        Dim FileSize As Long
        Dim data() As Byte
        Dim writeStream As IO.FileStream = Nothing

        ' ServicePointManager settings apply to the whole process, so this also forces TLS 1.2 for
        ' every later request the application makes.
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        Try
            Dim req As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(fileAddress)
            Dim response As System.Net.HttpWebResponse = req.GetResponse()
            s = response.GetResponseStream()
            FileSize = response.ContentLength
        Catch ex As Exception
            ' GetResponse throws for connection failures and for HTTP error statuses alike. Both
            ' end here, and the box uses the exception message as its title.
            MsgBox("Cannot connect to server", MsgBoxStyle.Critical, ex.Message)
            Return False
        End Try

        ' Reads 8 KB chunks into memory until Read returns 0. DoEvents lets the window process
        ' messages between chunks, so other handlers can run before this method returns.
        Dim buffer(8191) As Byte
        Dim received As New IO.MemoryStream()
        Try
            Do
                bytesRead = s.Read(buffer, 0, buffer.Length)
                If (bytesRead = 0) Then Exit Do

                received.Write(buffer, 0, bytesRead)
                System.Windows.Forms.Application.DoEvents()
            Loop
        Catch ex As Exception
            s.Close()
            MsgBox("Cannot read from server: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try
        data = received.ToArray()
        dataLength = data.Length

        Try
            strNewFileName = System.IO.Path.GetTempPath & "\" & "version.txt"

            ' FileMode.Create overwrites any earlier copy, so the file always holds the latest
            ' download.
            writeStream = New IO.FileStream(strNewFileName, IO.FileMode.Create, IO.FileAccess.Write)
            writeStream.Write(data, 0, dataLength)
            s.Close()
            writeStream.Close()
        Catch ex As Exception
            s.Close()
            If writeStream IsNot Nothing Then writeStream.Close()
            MsgBox("Cannot save temporary version file to disk: " & ex.Message, MsgBoxStyle.Critical)
            Return False
        End Try

        ' The file must hold the minor version on its first line and the revision on its second.
        ' Text that CInt cannot convert throws here, outside any Try in this method.
        Using sr As System.IO.StreamReader = New System.IO.StreamReader(strNewFileName)
            onlineMinorVersion = CInt(sr.ReadLine())
            onlineRevisionNumber = CInt(sr.ReadLine())
        End Using

        ' The revision counts only when the minor version is not lower. Against current 5.3:
        ' online 6.0 and 5.4 return True, while 5.3 and 4.9 return False.
        If (onlineMinorVersion > currentMinorVersion) Or (onlineRevisionNumber > currentRevisionNumber And onlineMinorVersion >= currentMinorVersion) Then
            Return True
        End If

        Return False

    End Function


    ''' <summary>
    ''' Uses the same download, save and error pattern as GetWebVersionFile, but for changes.txt,
    ''' and returns the file's full text.
    ''' </summary>
    Public Function GetWebChangesFile() As String

        Dim strNewFileName As String
        Dim dataLength As Integer
        Dim bytesRead As Integer
        Dim fileAddress As String = My.Settings.UpdateServer & "changes.txt"
        Dim s As IO.Stream
        Dim FileSize As Long
        Dim data() As Byte
        Dim writeStream As IO.FileStream = Nothing
        Dim strResultString As String

        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
        Try
            Dim req As System.Net.HttpWebRequest = System.Net.HttpWebRequest.Create(fileAddress)
            Dim response As System.Net.HttpWebResponse = req.GetResponse()
            s = response.GetResponseStream()
            FileSize = response.ContentLength
        Catch ex As Exception
            MsgBox("Cannot connect to server", MsgBoxStyle.Critical, ex.Message)
            ' Every failure path shows an error box and returns Nothing, so the caller can tell it
            ' from an empty change list.
            Return Nothing
        End Try

        Dim buffer(8191) As Byte
        Dim received As New IO.MemoryStream()
        Try
            Do
                bytesRead = s.Read(buffer, 0, buffer.Length)
                If (bytesRead = 0) Then Exit Do

                received.Write(buffer, 0, bytesRead)
                System.Windows.Forms.Application.DoEvents()
            Loop
        Catch ex As Exception
            s.Close()
            MsgBox("Cannot read from server: " & ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try
        data = received.ToArray()
        dataLength = data.Length

        Try
            strNewFileName = System.IO.Path.GetTempPath & "\" & "changes.txt"

            writeStream = New IO.FileStream(strNewFileName, IO.FileMode.Create, IO.FileAccess.Write)
            writeStream.Write(data, 0, dataLength)
            s.Close()
            writeStream.Close()
        Catch ex As Exception
            s.Close()
            If writeStream IsNot Nothing Then writeStream.Close()
            MsgBox("Cannot save temporary version file to disk: " & ex.Message, MsgBoxStyle.Critical)
            Return Nothing
        End Try


        ' ReadToEnd on an empty file gives an empty string rather than Nothing, so Update_Click
        ' still shows its prompt.
        strResultString = ""
        Using sr As System.IO.StreamReader = New System.IO.StreamReader(strNewFileName)
            strResultString = sr.ReadToEnd()
        End Using

        Return strResultString

    End Function

End Class

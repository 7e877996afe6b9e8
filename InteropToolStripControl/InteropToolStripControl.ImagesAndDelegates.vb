' Swaps every toolbar button between two image sets and raises scaling events for the video menu
' items, alongside the delegate types the control's events use. SwitchImages is the one entry
' point for the icon style. It records the chosen style in m_modernIcons and then assigns a
' resource image to each named button. The backup button's image also depends on m_backUpsEnabled
' at the moment of the call. The VideoScaling click handlers carry no logic beyond passing a fixed
' percentage to VideoScalingChanged listeners.
Imports System.Windows.Forms
Imports System.Drawing

Partial Public Class InteropToolStripControl
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The new scale is an integer percentage: the handlers below send 100, 125, 150 or 200, so
    ''' choosing the 150 item reaches listeners as 150.
    ''' </summary>
    Public Delegate Sub VideoScalingChangedEventHandler(ByVal newScale As Integer)

    ''' <summary>
    ''' Passing True picks the "_new" resource images and False picks the "_10" ones. Either way the
    ''' flag is kept in m_modernIcons first. Both branches set the same buttons, so calling it twice
    ''' in a row with different values fully replaces the earlier set.
    ''' </summary>
    Public Sub SwitchImages(ByVal modern As Boolean)
        m_modernIcons = modern
        If modern Then

            FileNew.Image = My.Resources.filenew_new
            FileOpen.Image = My.Resources.fileopen_new
            FileSave.Image = My.Resources.save_new
            FileSaveAs.Image = My.Resources.saveas_new
            FileSaveAll.Image = My.Resources.saveall_new
            FileClean.Image = My.Resources.fileclean_new
            ' The backup icon has on and off variants chosen from m_backUpsEnabled as it stands
            ' now. If that flag changes later, the icon keeps the old state until SwitchImages
            ' runs again.
            If m_backUpsEnabled = True Then
                FileBackups.Image = My.Resources.backups_on_new
            Else
                FileBackups.Image = My.Resources.backups_off_new
            End If

            FileImport.Image = My.Resources.import_new
            FileExport.Image = My.Resources.export_new

            Find.Image = My.Resources.find_new
            GoToSubtitle.Image = My.Resources._goto_new
            QuickView.Image = My.Resources.quickview_new
            Notebook.Image = My.Resources.noteboook_new
            Converter.Image = My.Resources.measure_new
            Proof.Image = My.Resources.spell_new
            CheckPunctuation.Image = My.Resources.punctuation_new
            Checks.Image = My.Resources.checks_new
            ' The video converter image is converter_new in both branches. Options and Update
            ' below also get the same image whichever style is chosen, so only the other buttons
            ' visibly change.
            videoconverter.Image = My.Resources.converter_new

            DisplaySettings.Image = My.Resources.displaysettings_new
            Waveform.Image = My.Resources.waveform_new
            syncvideotosubs.Image = My.Resources.sync_new
            Options.Image = My.Resources.settings
            Update.Image = My.Resources.info_10


        Else
            FileNew.Image = My.Resources.filenew_10
            FileOpen.Image = My.Resources.fileopen_10
            FileSave.Image = My.Resources.save_10
            FileSaveAs.Image = My.Resources.saveas_10
            FileSaveAll.Image = My.Resources.saveall_10
            FileClean.Image = My.Resources.fileclean_10
            ' Same on/off choice as the modern branch, using the arrow-style backup images
            ' instead.
            If m_backUpsEnabled = True Then
                FileBackups.Image = My.Resources.backuparrow_on_10
            Else
                FileBackups.Image = My.Resources.backuparrow_off_10
            End If

            FileImport.Image = My.Resources.import_10
            FileExport.Image = My.Resources.export_10

            Find.Image = My.Resources.find_10
            GoToSubtitle.Image = My.Resources._goto_10
            QuickView.Image = My.Resources.qv_10
            Notebook.Image = My.Resources.notebook_10
            Converter.Image = My.Resources.measure_10
            Proof.Image = My.Resources.spell_10
            CheckPunctuation.Image = My.Resources.punctuation_10
            Checks.Image = My.Resources.checks_10
            videoconverter.Image = My.Resources.converter_new

            ' In this set the display settings button gets letterbox_10 rather than a
            ' displaysettings image.
            DisplaySettings.Image = My.Resources.letterbox_10
            Waveform.Image = My.Resources.waveform_10
            syncvideotosubs.Image = My.Resources.sync_10
            Options.Image = My.Resources.settings
            Update.Image = My.Resources.info_10
        End If
    End Sub

    ''' <summary>
    ''' Each scaling handler ignores sender and e and raises VideoScalingChanged with its own
    ''' constant. Adding a new scale means a new handler with its own number.
    ''' </summary>
    Private Sub VideoScaling100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent VideoScalingChanged(100)

    End Sub

    Private Sub VideoScaling125_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent VideoScalingChanged(125)

    End Sub

    Private Sub VideoScaling150_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent VideoScalingChanged(150)

    End Sub


    Private Sub VideoScaling200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent VideoScalingChanged(200)

    End Sub

    ''' <summary>
    ''' Parameterless delegates only signal that something was clicked. The String-taking ones hand
    ''' the listener a name chosen by whoever raises the event.
    ''' </summary>
    Public Delegate Sub AddOrRemoveButtonsClickedEventHandler()
    Public Delegate Sub AspectButtonClickedEventHandler()
    Public Delegate Sub AspectDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub BackupButtonClickedEventHandler()
    Public Delegate Sub BackupDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub ButtonClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub CheckPunctuationButtonClickedEventHandler()
    Public Delegate Sub ChecksButtonClickedEventHandler()
    Public Delegate Sub ChecksDropDownClickedEventHandler()
    Public Delegate Sub ClickEventHandler()
    Public Delegate Sub DblClickEventHandler()
    Public Delegate Sub DefaultLayoutButtonClickedEventHandler()
    Public Delegate Sub DisplaySettingsClickedEventHandler()
    Public Delegate Sub DisplaySettingsDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub ExportButtonClickedEventHandler()
    Public Delegate Sub ExportDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub FileCleanClickedEventHandler()
    Public Delegate Sub FileCleanSettingsClickedEventHandler()
    Public Delegate Sub ImportButtonClickedEventHandler()
    Public Delegate Sub ImportDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub OpenButtonClickedEventHandler()
    ''' <summary>
    ''' This is the only delegate that passes an Integer index along with the name.
    ''' </summary>
    Public Delegate Sub OpenDropDownClickedEventHandler(ByVal ButtonName As String, ByVal index As Integer)
    Public Delegate Sub ProfileDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub PunctuationSettingsClickedEventHandler()
    Public Delegate Sub TargetVideoFormatDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub UpdateButtonClickedEventHandler()
    Public Delegate Sub UpdateChangesButtonClickedEventHandler()
    ''' <summary>
    ''' Unlike the other drop-down delegates, this one's string parameter is named ItemText rather
    ''' than ButtonName.
    ''' </summary>
    Public Delegate Sub VideoFormatDropDownClickedEventHandler(ByVal ItemText As String)

End Class

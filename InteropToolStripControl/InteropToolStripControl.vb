' Exposes a Windows Forms user control to COM hosts. The ComClass attribute takes the class,
' interface and events GUIDs in that order, and they match the constants below, so COM clients see
' a fixed identity and can sink the control's events. The WithEvents fields hold the toolstrip and
' its buttons. Each public event reports one toolbar action through its own delegate type. Two
' private Boolean flags keep per-instance state.
<ComClass("7ffba7d5-bb44-4f23-92df-0de53657ba75", "b36e37d9-e9b1-4cb7-9555-389fa1b30d30", "6077914f-5d34-4f50-9b68-2f5e7afc96b2")> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class InteropToolStripControl
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' ToolStripMain hosts the toolbar items; declaring the items WithEvents lets Handles clauses
    ''' attach directly to their events.
    ''' </summary>
    Friend WithEvents ToolStripMain As System.Windows.Forms.ToolStrip
    Friend WithEvents Update As System.Windows.Forms.ToolStripButton
    Friend WithEvents Options As System.Windows.Forms.ToolStripButton
    Friend WithEvents videoconverter As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator

#Region "COM GUIDs"
    ''' <summary>
    ''' These values must stay identical to the ComClass arguments; changing any GUID gives the
    ''' control a new COM identity, so hosts registered against the old one no longer find it.
    ''' </summary>
    Public Const ClassId As String = "7ffba7d5-bb44-4f23-92df-0de53657ba75"
    Public Const InterfaceId As String = "b36e37d9-e9b1-4cb7-9555-389fa1b30d30"
    Public Const EventsId As String = "6077914f-5d34-4f50-9b68-2f5e7afc96b2"
#End Region

    ' Click a toolbar icon.
    Public Shadows Event Click As ClickEventHandler
    ''' <summary>
    ''' DblClick and the events after it become members of the COM source interface named by
    ''' EventsId, each with its own delegate signature.
    ''' </summary>
    Public Event DblClick As DblClickEventHandler
    Public Event ButtonClicked As ButtonClickedEventHandler
    Public Event OpenButtonClicked As OpenButtonClickedEventHandler
    Public Event OpenDropDownClicked As OpenDropDownClickedEventHandler
    Public Event FileCleanClicked As FileCleanClickedEventHandler
    Public Event FileCleanSettingsClicked As FileCleanSettingsClickedEventHandler
    Public Event BackupButtonClicked As BackupButtonClickedEventHandler
    Public Event BackupDropDownClicked As BackupDropDownClickedEventHandler
    Public Event ExportButtonClicked As ExportButtonClickedEventHandler
    Public Event ExportDropDownClicked As ExportDropDownClickedEventHandler
    Public Event ImportButtonClicked As ImportButtonClickedEventHandler
    Public Event ImportDropDownClicked As ImportDropDownClickedEventHandler
    Public Event AspectButtonClicked As AspectButtonClickedEventHandler
    Public Event AspectDropDownClicked As AspectDropDownClickedEventHandler
    Public Event ProfileDropDownClicked As ProfileDropDownClickedEventHandler
    Public Event DisplaySettingsClicked As DisplaySettingsClickedEventHandler
    Public Event DisplaySettingsDropDownClicked As DisplaySettingsDropDownClickedEventHandler
    Public Event TargetVideoFormatDropDownClicked As TargetVideoFormatDropDownClickedEventHandler
    Public Event VideoFormatDropDownClicked As VideoFormatDropDownClickedEventHandler
    Public Event ChecksButtonClicked As ChecksButtonClickedEventHandler
    Public Event CheckPunctuationButtonClicked As CheckPunctuationButtonClickedEventHandler
    Public Event ChecksDropDownClicked As ChecksDropDownClickedEventHandler
    Public Event PunctuationSettingsClicked As PunctuationSettingsClickedEventHandler
    Public Event AddOrRemoveButtonsClicked As AddOrRemoveButtonsClickedEventHandler
    Public Event DefaultLayoutButtonClicked As DefaultLayoutButtonClickedEventHandler
    Public Event UpdateButtonClicked As UpdateButtonClickedEventHandler
    Public Event UpdateChangesButtonClicked As UpdateChangesButtonClickedEventHandler
    Public Event VideoScalingChanged As VideoScalingChangedEventHandler

    ''' <summary>
    ''' As fields, both flags start as False until assigned.
    ''' </summary>
    Private m_backUpsEnabled As Boolean
    Private m_modernIcons As Boolean
End Class

Partial Public Class InteropToolStripControl
    Inherits System.Windows.Forms.UserControl

    'Do NOT remove or alter the following procedure
    'It can be modified using the Visual Basic Form Designer
    'DO NOT attempt to modify using the code editor
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InteropToolStripControl))
        Me.cmToolbar = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AddOrRemoveButtonsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator()
        Me.DefaultLayoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmClean = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CleanFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmBackups = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.EnableBackups = New System.Windows.Forms.ToolStripMenuItem()
        Me.SetBackupOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenBackupFolderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmImport = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SpruceMaestroToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubRipToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.WebVTTToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.YouTubeToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.AllImportFormatsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmExport = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.AdobeEncoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AppleITunesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AvidNitrisToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DigitalCinemaToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DVDAndBlurayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FinalCutProToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FlashXMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NetflixToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SCCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SpruceMaestroToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SubRipToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WebVTTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowsMediaPlayerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.YouTubeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.AllExportFormatsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BatchExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmProfile = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ProfileSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProfileDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProfileProperties = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProfileImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProfileExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmChecks = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ChooseChecksToRunToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmPunctuation = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.PunctuationRulesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmDisplay = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.VideoAspectRatio = New System.Windows.Forms.ToolStripMenuItem()
        Me.aspect43 = New System.Windows.Forms.ToolStripMenuItem()
        Me.aspect169 = New System.Windows.Forms.ToolStripMenuItem()
        Me.aspect185 = New System.Windows.Forms.ToolStripMenuItem()
        Me.aspect239 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.VideoFormat = New System.Windows.Forms.ToolStripMenuItem()
        Me.PAL720X57643ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NTSC720X48043ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.ULTECH720X512ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.HD1280X720ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HD1920X1080ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.KFlat1998X1080ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KScope2048X858ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.PAL720X57654ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NTSC720X48064ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripSeparator()
        Me.KFlat3996X2160ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KScope1714X4096ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisplayFont = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.LoadPresets = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmFiles = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMain = New System.Windows.Forms.ToolStrip()
        Me.FileNew = New System.Windows.Forms.ToolStripButton()
        Me.FileOpen = New System.Windows.Forms.ToolStripSplitButton()
        Me.FileSave = New System.Windows.Forms.ToolStripButton()
        Me.FileSaveAs = New System.Windows.Forms.ToolStripButton()
        Me.FileSaveAll = New System.Windows.Forms.ToolStripButton()
        Me.FileClean = New System.Windows.Forms.ToolStripSplitButton()
        Me.FileBackups = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.FileImport = New System.Windows.Forms.ToolStripSplitButton()
        Me.FileExport = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.Find = New System.Windows.Forms.ToolStripButton()
        Me.GoToSubtitle = New System.Windows.Forms.ToolStripButton()
        Me.QuickView = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ProfileButton = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.Notebook = New System.Windows.Forms.ToolStripButton()
        Me.Converter = New System.Windows.Forms.ToolStripButton()
        Me.videoconverter = New System.Windows.Forms.ToolStripButton()
        Me.Proof = New System.Windows.Forms.ToolStripButton()
        Me.CheckPunctuation = New System.Windows.Forms.ToolStripSplitButton()
        Me.Checks = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.DisplaySettings = New System.Windows.Forms.ToolStripSplitButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.Waveform = New System.Windows.Forms.ToolStripButton()
        Me.syncvideotosubs = New System.Windows.Forms.ToolStripButton()
        Me.Update = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.Options = New System.Windows.Forms.ToolStripButton()
        Me.aspectNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmToolbar.SuspendLayout()
        Me.cmClean.SuspendLayout()
        Me.cmBackups.SuspendLayout()
        Me.cmImport.SuspendLayout()
        Me.cmExport.SuspendLayout()
        Me.cmProfile.SuspendLayout()
        Me.cmChecks.SuspendLayout()
        Me.cmPunctuation.SuspendLayout()
        Me.cmDisplay.SuspendLayout()
        Me.ToolStripMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmToolbar
        '
        Me.cmToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddOrRemoveButtonsToolStripMenuItem, Me.ToolStripMenuItem4, Me.DefaultLayoutToolStripMenuItem})
        Me.cmToolbar.Name = "cmToolbar"
        Me.cmToolbar.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.cmToolbar.Size = New System.Drawing.Size(147, 54)
        '
        'AddOrRemoveButtonsToolStripMenuItem
        '
        Me.AddOrRemoveButtonsToolStripMenuItem.Name = "AddOrRemoveButtonsToolStripMenuItem"
        Me.AddOrRemoveButtonsToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.AddOrRemoveButtonsToolStripMenuItem.Text = "Customise..."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(143, 6)
        '
        'DefaultLayoutToolStripMenuItem
        '
        Me.DefaultLayoutToolStripMenuItem.Name = "DefaultLayoutToolStripMenuItem"
        Me.DefaultLayoutToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.DefaultLayoutToolStripMenuItem.Text = "Reset Toolbar"
        '
        'cmClean
        '
        Me.cmClean.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CleanFileToolStripMenuItem})
        Me.cmClean.Name = "cmClean"
        Me.cmClean.ShowItemToolTips = False
        Me.cmClean.Size = New System.Drawing.Size(126, 26)
        '
        'CleanFileToolStripMenuItem
        '
        Me.CleanFileToolStripMenuItem.Name = "CleanFileToolStripMenuItem"
        Me.CleanFileToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.CleanFileToolStripMenuItem.Text = "Clean File"
        '
        'cmBackups
        '
        Me.cmBackups.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EnableBackups, Me.SetBackupOptions, Me.OpenBackupFolderToolStripMenuItem})
        Me.cmBackups.Name = "cmBackups"
        Me.cmBackups.ShowItemToolTips = False
        Me.cmBackups.Size = New System.Drawing.Size(224, 70)
        '
        'EnableBackups
        '
        Me.EnableBackups.Name = "EnableBackups"
        Me.EnableBackups.Size = New System.Drawing.Size(223, 22)
        Me.EnableBackups.Text = "Enable Backups"
        '
        'SetBackupOptions
        '
        Me.SetBackupOptions.Name = "SetBackupOptions"
        Me.SetBackupOptions.Size = New System.Drawing.Size(223, 22)
        Me.SetBackupOptions.Text = "Configure Backup Options..."
        '
        'OpenBackupFolderToolStripMenuItem
        '
        Me.OpenBackupFolderToolStripMenuItem.Name = "OpenBackupFolderToolStripMenuItem"
        Me.OpenBackupFolderToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.OpenBackupFolderToolStripMenuItem.Text = "Open Backup Folder..."
        '
        'cmImport
        '
        Me.cmImport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SpruceMaestroToolStripMenuItem1, Me.SubRipToolStripMenuItem1, Me.WebVTTToolStripMenuItem1, Me.YouTubeToolStripMenuItem1, Me.ToolStripSeparator9, Me.AllImportFormatsToolStripMenuItem})
        Me.cmImport.Name = "cmImport"
        Me.cmImport.ShowItemToolTips = False
        Me.cmImport.Size = New System.Drawing.Size(183, 120)
        '
        'SpruceMaestroToolStripMenuItem1
        '
        Me.SpruceMaestroToolStripMenuItem1.Name = "SpruceMaestroToolStripMenuItem1"
        Me.SpruceMaestroToolStripMenuItem1.Size = New System.Drawing.Size(182, 22)
        Me.SpruceMaestroToolStripMenuItem1.Text = "Spruce Maestro"
        '
        'SubRipToolStripMenuItem1
        '
        Me.SubRipToolStripMenuItem1.Name = "SubRipToolStripMenuItem1"
        Me.SubRipToolStripMenuItem1.Size = New System.Drawing.Size(182, 22)
        Me.SubRipToolStripMenuItem1.Text = "SubRip"
        '
        'WebVTTToolStripMenuItem1
        '
        Me.WebVTTToolStripMenuItem1.Name = "WebVTTToolStripMenuItem1"
        Me.WebVTTToolStripMenuItem1.Size = New System.Drawing.Size(182, 22)
        Me.WebVTTToolStripMenuItem1.Text = "WebVTT"
        '
        'YouTubeToolStripMenuItem1
        '
        Me.YouTubeToolStripMenuItem1.Name = "YouTubeToolStripMenuItem1"
        Me.YouTubeToolStripMenuItem1.Size = New System.Drawing.Size(182, 22)
        Me.YouTubeToolStripMenuItem1.Text = "YouTube"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(179, 6)
        '
        'AllImportFormatsToolStripMenuItem
        '
        Me.AllImportFormatsToolStripMenuItem.Name = "AllImportFormatsToolStripMenuItem"
        Me.AllImportFormatsToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.AllImportFormatsToolStripMenuItem.Text = "All Import Formats..."
        '
        'cmExport
        '
        Me.cmExport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AdobeEncoreToolStripMenuItem, Me.AppleITunesToolStripMenuItem, Me.AvidNitrisToolStripMenuItem, Me.DigitalCinemaToolStripMenuItem, Me.DVDAndBlurayToolStripMenuItem, Me.FinalCutProToolStripMenuItem, Me.FlashXMLToolStripMenuItem, Me.NetflixToolStripMenuItem, Me.SCCToolStripMenuItem, Me.SpruceMaestroToolStripMenuItem, Me.SubRipToolStripMenuItem, Me.WebVTTToolStripMenuItem, Me.WindowsMediaPlayerToolStripMenuItem, Me.YouTubeToolStripMenuItem, Me.ToolStripSeparator8, Me.AllExportFormatsToolStripMenuItem, Me.BatchExportToolStripMenuItem})
        Me.cmExport.Name = "cmExport"
        Me.cmExport.ShowItemToolTips = False
        Me.cmExport.Size = New System.Drawing.Size(277, 362)
        '
        'AdobeEncoreToolStripMenuItem
        '
        Me.AdobeEncoreToolStripMenuItem.Name = "AdobeEncoreToolStripMenuItem"
        Me.AdobeEncoreToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.AdobeEncoreToolStripMenuItem.Text = "Adobe Encore"
        '
        'AppleITunesToolStripMenuItem
        '
        Me.AppleITunesToolStripMenuItem.Name = "AppleITunesToolStripMenuItem"
        Me.AppleITunesToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.AppleITunesToolStripMenuItem.Text = "Apple iTunes"
        '
        'AvidNitrisToolStripMenuItem
        '
        Me.AvidNitrisToolStripMenuItem.Name = "AvidNitrisToolStripMenuItem"
        Me.AvidNitrisToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.AvidNitrisToolStripMenuItem.Text = "Avid Nitris"
        '
        'DigitalCinemaToolStripMenuItem
        '
        Me.DigitalCinemaToolStripMenuItem.Name = "DigitalCinemaToolStripMenuItem"
        Me.DigitalCinemaToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.DigitalCinemaToolStripMenuItem.Text = "Digital Cinema"
        '
        'DVDAndBlurayToolStripMenuItem
        '
        Me.DVDAndBlurayToolStripMenuItem.Name = "DVDAndBlurayToolStripMenuItem"
        Me.DVDAndBlurayToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.DVDAndBlurayToolStripMenuItem.Text = "DVD, Blu-ray and DCP Bitmap Streams"
        '
        'FinalCutProToolStripMenuItem
        '
        Me.FinalCutProToolStripMenuItem.Name = "FinalCutProToolStripMenuItem"
        Me.FinalCutProToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.FinalCutProToolStripMenuItem.Text = "Final Cut Pro"
        '
        'FlashXMLToolStripMenuItem
        '
        Me.FlashXMLToolStripMenuItem.Name = "FlashXMLToolStripMenuItem"
        Me.FlashXMLToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.FlashXMLToolStripMenuItem.Text = "Flash XML"
        '
        'NetflixToolStripMenuItem
        '
        Me.NetflixToolStripMenuItem.Name = "NetflixToolStripMenuItem"
        Me.NetflixToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.NetflixToolStripMenuItem.Text = "Netflix DFXP"
        '
        'SCCToolStripMenuItem
        '
        Me.SCCToolStripMenuItem.Name = "SCCToolStripMenuItem"
        Me.SCCToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.SCCToolStripMenuItem.Text = "Scenarist Closed Caption"
        '
        'SpruceMaestroToolStripMenuItem
        '
        Me.SpruceMaestroToolStripMenuItem.Name = "SpruceMaestroToolStripMenuItem"
        Me.SpruceMaestroToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.SpruceMaestroToolStripMenuItem.Text = "Spruce Maestro"
        '
        'SubRipToolStripMenuItem
        '
        Me.SubRipToolStripMenuItem.Name = "SubRipToolStripMenuItem"
        Me.SubRipToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.SubRipToolStripMenuItem.Text = "SubRip"
        '
        'WebVTTToolStripMenuItem
        '
        Me.WebVTTToolStripMenuItem.Name = "WebVTTToolStripMenuItem"
        Me.WebVTTToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.WebVTTToolStripMenuItem.Text = "WebVTT"
        '
        'WindowsMediaPlayerToolStripMenuItem
        '
        Me.WindowsMediaPlayerToolStripMenuItem.Name = "WindowsMediaPlayerToolStripMenuItem"
        Me.WindowsMediaPlayerToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.WindowsMediaPlayerToolStripMenuItem.Text = "Windows Media Player"
        '
        'YouTubeToolStripMenuItem
        '
        Me.YouTubeToolStripMenuItem.Name = "YouTubeToolStripMenuItem"
        Me.YouTubeToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.YouTubeToolStripMenuItem.Text = "YouTube"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(273, 6)
        '
        'AllExportFormatsToolStripMenuItem
        '
        Me.AllExportFormatsToolStripMenuItem.Name = "AllExportFormatsToolStripMenuItem"
        Me.AllExportFormatsToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.AllExportFormatsToolStripMenuItem.Text = "All Export Formats..."
        '
        'BatchExportToolStripMenuItem
        '
        Me.BatchExportToolStripMenuItem.Name = "BatchExportToolStripMenuItem"
        Me.BatchExportToolStripMenuItem.Size = New System.Drawing.Size(276, 22)
        Me.BatchExportToolStripMenuItem.Text = "Batch Export..."
        '
        'cmProfile
        '
        Me.cmProfile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProfileSave, Me.ProfileDelete, Me.ProfileProperties, Me.ToolStripMenuItem2, Me.ProfileImport, Me.ProfileExport})
        Me.cmProfile.Name = "cmProfile"
        Me.cmProfile.ShowItemToolTips = False
        Me.cmProfile.Size = New System.Drawing.Size(223, 120)
        '
        'ProfileSave
        '
        Me.ProfileSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ProfileSave.Name = "ProfileSave"
        Me.ProfileSave.Size = New System.Drawing.Size(222, 22)
        Me.ProfileSave.Text = "Save Current Profile"
        '
        'ProfileDelete
        '
        Me.ProfileDelete.Name = "ProfileDelete"
        Me.ProfileDelete.Size = New System.Drawing.Size(222, 22)
        Me.ProfileDelete.Text = "Delete Current Profile"
        '
        'ProfileProperties
        '
        Me.ProfileProperties.Name = "ProfileProperties"
        Me.ProfileProperties.Size = New System.Drawing.Size(222, 22)
        Me.ProfileProperties.Text = "Additional Profile Properties"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(219, 6)
        '
        'ProfileImport
        '
        Me.ProfileImport.Name = "ProfileImport"
        Me.ProfileImport.Size = New System.Drawing.Size(222, 22)
        Me.ProfileImport.Text = "Import Profile Settings..."
        '
        'ProfileExport
        '
        Me.ProfileExport.Name = "ProfileExport"
        Me.ProfileExport.Size = New System.Drawing.Size(222, 22)
        Me.ProfileExport.Text = "Export Profile Settings..."
        '
        'cmChecks
        '
        Me.cmChecks.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ChooseChecksToRunToolStripMenuItem})
        Me.cmChecks.Name = "cmChecks"
        Me.cmChecks.ShowItemToolTips = False
        Me.cmChecks.Size = New System.Drawing.Size(206, 26)
        '
        'ChooseChecksToRunToolStripMenuItem
        '
        Me.ChooseChecksToRunToolStripMenuItem.Name = "ChooseChecksToRunToolStripMenuItem"
        Me.ChooseChecksToRunToolStripMenuItem.Size = New System.Drawing.Size(205, 22)
        Me.ChooseChecksToRunToolStripMenuItem.Text = "Choose Checks To Run..."
        '
        'cmPunctuation
        '
        Me.cmPunctuation.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PunctuationRulesToolStripMenuItem})
        Me.cmPunctuation.Name = "cmPunctuation"
        Me.cmPunctuation.ShowItemToolTips = False
        Me.cmPunctuation.Size = New System.Drawing.Size(176, 26)
        '
        'PunctuationRulesToolStripMenuItem
        '
        Me.PunctuationRulesToolStripMenuItem.Name = "PunctuationRulesToolStripMenuItem"
        Me.PunctuationRulesToolStripMenuItem.Size = New System.Drawing.Size(175, 22)
        Me.PunctuationRulesToolStripMenuItem.Text = "Check Punctuation"
        '
        'cmDisplay
        '
        Me.cmDisplay.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.VideoAspectRatio, Me.VideoFormat, Me.DisplayFont, Me.ToolStripMenuItem3, Me.LoadPresets})
        Me.cmDisplay.Name = "cmDisplay"
        Me.cmDisplay.ShowItemToolTips = False
        Me.cmDisplay.Size = New System.Drawing.Size(231, 98)
        '
        'VideoAspectRatio
        '
        Me.VideoAspectRatio.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.aspect43, Me.aspect169, Me.aspect185, Me.aspect239, Me.ToolStripMenuItem1, Me.aspectNone})
        Me.VideoAspectRatio.Name = "VideoAspectRatio"
        Me.VideoAspectRatio.Size = New System.Drawing.Size(230, 22)
        Me.VideoAspectRatio.Text = "Video Aspect Ratio"
        '
        'aspect43
        '
        Me.aspect43.Name = "aspect43"
        Me.aspect43.Size = New System.Drawing.Size(151, 22)
        Me.aspect43.Text = "Default"
        '
        'aspect169
        '
        Me.aspect169.Name = "aspect169"
        Me.aspect169.Size = New System.Drawing.Size(151, 22)
        Me.aspect169.Text = "16:9 LB"
        '
        'aspect185
        '
        Me.aspect185.Name = "aspect185"
        Me.aspect185.Size = New System.Drawing.Size(151, 22)
        Me.aspect185.Text = "1.85 LB"
        '
        'aspect239
        '
        Me.aspect239.Name = "aspect239"
        Me.aspect239.Size = New System.Drawing.Size(151, 22)
        Me.aspect239.Text = "2.39 LB"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(148, 6)
        '
        'VideoFormat
        '
        Me.VideoFormat.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PAL720X57643ToolStripMenuItem, Me.NTSC720X48043ToolStripMenuItem, Me.ToolStripSeparator7, Me.ULTECH720X512ToolStripMenuItem, Me.ToolStripSeparator10, Me.HD1280X720ToolStripMenuItem, Me.HD1920X1080ToolStripMenuItem, Me.ToolStripSeparator11, Me.KFlat1998X1080ToolStripMenuItem, Me.KScope2048X858ToolStripMenuItem, Me.ToolStripSeparator12, Me.PAL720X57654ToolStripMenuItem, Me.NTSC720X48064ToolStripMenuItem, Me.ToolStripMenuItem6, Me.KFlat3996X2160ToolStripMenuItem, Me.KScope1714X4096ToolStripMenuItem})
        Me.VideoFormat.Name = "VideoFormat"
        Me.VideoFormat.Size = New System.Drawing.Size(230, 22)
        Me.VideoFormat.Text = "Video Format"
        '
        'PAL720X57643ToolStripMenuItem
        '
        Me.PAL720X57643ToolStripMenuItem.Name = "PAL720X57643ToolStripMenuItem"
        Me.PAL720X57643ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.PAL720X57643ToolStripMenuItem.Text = "PAL (720 x 576, 4:3)"
        '
        'NTSC720X48043ToolStripMenuItem
        '
        Me.NTSC720X48043ToolStripMenuItem.Name = "NTSC720X48043ToolStripMenuItem"
        Me.NTSC720X48043ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.NTSC720X48043ToolStripMenuItem.Text = "NTSC (720 x 480, 4:3)"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(189, 6)
        '
        'ULTECH720X512ToolStripMenuItem
        '
        Me.ULTECH720X512ToolStripMenuItem.Name = "ULTECH720X512ToolStripMenuItem"
        Me.ULTECH720X512ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.ULTECH720X512ToolStripMenuItem.Text = "ULTECH (720 x 512)"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(189, 6)
        '
        'HD1280X720ToolStripMenuItem
        '
        Me.HD1280X720ToolStripMenuItem.Name = "HD1280X720ToolStripMenuItem"
        Me.HD1280X720ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.HD1280X720ToolStripMenuItem.Text = "HD (1280 x 720)"
        '
        'HD1920X1080ToolStripMenuItem
        '
        Me.HD1920X1080ToolStripMenuItem.Name = "HD1920X1080ToolStripMenuItem"
        Me.HD1920X1080ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.HD1920X1080ToolStripMenuItem.Text = "HD (1920 x 1080)"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(189, 6)
        '
        'KFlat1998X1080ToolStripMenuItem
        '
        Me.KFlat1998X1080ToolStripMenuItem.Name = "KFlat1998X1080ToolStripMenuItem"
        Me.KFlat1998X1080ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.KFlat1998X1080ToolStripMenuItem.Text = "2K Flat (1998 x 1080)"
        '
        'KScope2048X858ToolStripMenuItem
        '
        Me.KScope2048X858ToolStripMenuItem.Name = "KScope2048X858ToolStripMenuItem"
        Me.KScope2048X858ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.KScope2048X858ToolStripMenuItem.Text = "2K Scope (2048 x 858)"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(189, 6)
        '
        'PAL720X57654ToolStripMenuItem
        '
        Me.PAL720X57654ToolStripMenuItem.Name = "PAL720X57654ToolStripMenuItem"
        Me.PAL720X57654ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.PAL720X57654ToolStripMenuItem.Text = "PAL (720 x 576, 5:4)"
        '
        'NTSC720X48064ToolStripMenuItem
        '
        Me.NTSC720X48064ToolStripMenuItem.Name = "NTSC720X48064ToolStripMenuItem"
        Me.NTSC720X48064ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.NTSC720X48064ToolStripMenuItem.Text = "NTSC (720 x 480, 6:4)"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(189, 6)
        '
        'KFlat3996X2160ToolStripMenuItem
        '
        Me.KFlat3996X2160ToolStripMenuItem.Name = "KFlat3996X2160ToolStripMenuItem"
        Me.KFlat3996X2160ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.KFlat3996X2160ToolStripMenuItem.Text = "4K Flat (3996 x 2160)"
        '
        'KScope1714X4096ToolStripMenuItem
        '
        Me.KScope1714X4096ToolStripMenuItem.Name = "KScope1714X4096ToolStripMenuItem"
        Me.KScope1714X4096ToolStripMenuItem.Size = New System.Drawing.Size(192, 22)
        Me.KScope1714X4096ToolStripMenuItem.Text = "4K Scope (4096 x 1714)"
        '
        'DisplayFont
        '
        Me.DisplayFont.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DisplayFont.Name = "DisplayFont"
        Me.DisplayFont.Size = New System.Drawing.Size(230, 22)
        Me.DisplayFont.Text = "Display Font..."
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(227, 6)
        '
        'LoadPresets
        '
        Me.LoadPresets.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LoadPresets.Name = "LoadPresets"
        Me.LoadPresets.Size = New System.Drawing.Size(230, 22)
        Me.LoadPresets.Text = "Load Preset Display Settings..."
        '
        'cmFiles
        '
        Me.cmFiles.Name = "cmFiles"
        Me.cmFiles.Size = New System.Drawing.Size(61, 4)
        '
        'ToolStripMain
        '
        Me.ToolStripMain.AllowItemReorder = True
        Me.ToolStripMain.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStripMain.BackgroundImage = CType(resources.GetObject("ToolStripMain.BackgroundImage"), System.Drawing.Image)
        Me.ToolStripMain.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ToolStripMain.ContextMenuStrip = Me.cmToolbar
        Me.ToolStripMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripMain.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileNew, Me.FileOpen, Me.FileSave, Me.FileSaveAs, Me.FileSaveAll, Me.FileClean, Me.FileBackups, Me.ToolStripSeparator1, Me.FileImport, Me.FileExport, Me.ToolStripSeparator5, Me.Find, Me.GoToSubtitle, Me.QuickView, Me.ToolStripSeparator4, Me.ProfileButton, Me.ToolStripSeparator6, Me.Notebook, Me.Converter, Me.videoconverter, Me.Proof, Me.CheckPunctuation, Me.Checks, Me.ToolStripSeparator2, Me.DisplaySettings, Me.ToolStripSeparator13, Me.Waveform, Me.syncvideotosubs, Me.Update, Me.ToolStripSeparator3, Me.Options})
        Me.ToolStripMain.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripMain.Name = "ToolStripMain"
        Me.ToolStripMain.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.ToolStripMain.Size = New System.Drawing.Size(1155, 41)
        Me.ToolStripMain.TabIndex = 0
        Me.ToolStripMain.Text = "ToolStrip1"
        '
        'FileNew
        '
        Me.FileNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FileNew.ForeColor = System.Drawing.Color.Black
        Me.FileNew.Image = CType(resources.GetObject("FileNew.Image"), System.Drawing.Image)
        Me.FileNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.FileNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FileNew.Margin = New System.Windows.Forms.Padding(3, 1, 0, 2)
        Me.FileNew.Name = "FileNew"
        Me.FileNew.Size = New System.Drawing.Size(36, 38)
        Me.FileNew.Text = "New"
        Me.FileNew.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.FileNew.ToolTipText = "New file (Ctrl+N)"
        '
        'FileOpen
        '
        Me.FileOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FileOpen.DropDownButtonWidth = 15
        Me.FileOpen.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FileOpen.ForeColor = System.Drawing.Color.Black
        Me.FileOpen.Image = CType(resources.GetObject("FileOpen.Image"), System.Drawing.Image)
        Me.FileOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.FileOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FileOpen.Name = "FileOpen"
        Me.FileOpen.Size = New System.Drawing.Size(52, 38)
        Me.FileOpen.Text = "Open"
        Me.FileOpen.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.FileOpen.ToolTipText = "Open file (Ctrl+O)"
        '
        'FileSave
        '
        Me.FileSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FileSave.ForeColor = System.Drawing.Color.Black
        Me.FileSave.Image = CType(resources.GetObject("FileSave.Image"), System.Drawing.Image)
        Me.FileSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.FileSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FileSave.Name = "FileSave"
        Me.FileSave.Size = New System.Drawing.Size(36, 38)
        Me.FileSave.Text = "Save"
        Me.FileSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.FileSave.ToolTipText = "Save file (Ctrl+S)"
        '
        'FileSaveAs
        '
        Me.FileSaveAs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FileSaveAs.Image = CType(resources.GetObject("FileSaveAs.Image"), System.Drawing.Image)
        Me.FileSaveAs.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.FileSaveAs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FileSaveAs.Name = "FileSaveAs"
        Me.FileSaveAs.Size = New System.Drawing.Size(36, 38)
        Me.FileSaveAs.Text = "ToolStripButton1"
        Me.FileSaveAs.ToolTipText = "Save As"
        '
        'FileSaveAll
        '
        Me.FileSaveAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FileSaveAll.Image = CType(resources.GetObject("FileSaveAll.Image"), System.Drawing.Image)
        Me.FileSaveAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FileSaveAll.Name = "FileSaveAll"
        Me.FileSaveAll.Size = New System.Drawing.Size(36, 38)
        Me.FileSaveAll.Text = "ToolStripButton1"
        Me.FileSaveAll.ToolTipText = "Save all"
        '
        'FileClean
        '
        Me.FileClean.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FileClean.DropDownButtonWidth = 15
        Me.FileClean.Image = CType(resources.GetObject("FileClean.Image"), System.Drawing.Image)
        Me.FileClean.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FileClean.Name = "FileClean"
        Me.FileClean.Size = New System.Drawing.Size(52, 38)
        Me.FileClean.Text = "ToolStripButton1"
        Me.FileClean.ToolTipText = "File clean settings"
        '
        'FileBackups
        '
        Me.FileBackups.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FileBackups.DropDownButtonWidth = 15
        Me.FileBackups.ForeColor = System.Drawing.Color.Black
        Me.FileBackups.Image = My.Resources.Resources.backups_on_new
        Me.FileBackups.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.FileBackups.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FileBackups.Name = "FileBackups"
        Me.FileBackups.Size = New System.Drawing.Size(52, 38)
        Me.FileBackups.Text = "Backups"
        Me.FileBackups.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 41)
        '
        'FileImport
        '
        Me.FileImport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FileImport.DropDownButtonWidth = 15
        Me.FileImport.ForeColor = System.Drawing.Color.Black
        Me.FileImport.Image = CType(resources.GetObject("FileImport.Image"), System.Drawing.Image)
        Me.FileImport.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.FileImport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FileImport.Name = "FileImport"
        Me.FileImport.Size = New System.Drawing.Size(52, 38)
        Me.FileImport.Text = "Import"
        Me.FileImport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'FileExport
        '
        Me.FileExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FileExport.DropDownButtonWidth = 15
        Me.FileExport.ForeColor = System.Drawing.Color.Black
        Me.FileExport.Image = CType(resources.GetObject("FileExport.Image"), System.Drawing.Image)
        Me.FileExport.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.FileExport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.FileExport.Name = "FileExport"
        Me.FileExport.Size = New System.Drawing.Size(52, 38)
        Me.FileExport.Text = "Export (Ctrl+E)"
        Me.FileExport.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 41)
        '
        'Find
        '
        Me.Find.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Find.ForeColor = System.Drawing.Color.Black
        Me.Find.Image = CType(resources.GetObject("Find.Image"), System.Drawing.Image)
        Me.Find.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Find.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Find.Name = "Find"
        Me.Find.Size = New System.Drawing.Size(36, 38)
        Me.Find.Text = "Find (Ctrl+F)"
        Me.Find.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'GoToSubtitle
        '
        Me.GoToSubtitle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.GoToSubtitle.ForeColor = System.Drawing.Color.Black
        Me.GoToSubtitle.Image = CType(resources.GetObject("GoToSubtitle.Image"), System.Drawing.Image)
        Me.GoToSubtitle.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.GoToSubtitle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.GoToSubtitle.Name = "GoToSubtitle"
        Me.GoToSubtitle.Size = New System.Drawing.Size(36, 38)
        Me.GoToSubtitle.Text = "Go To (F5)"
        Me.GoToSubtitle.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'QuickView
        '
        Me.QuickView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.QuickView.ForeColor = System.Drawing.Color.Black
        Me.QuickView.Image = CType(resources.GetObject("QuickView.Image"), System.Drawing.Image)
        Me.QuickView.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.QuickView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.QuickView.Name = "QuickView"
        Me.QuickView.Size = New System.Drawing.Size(36, 38)
        Me.QuickView.Text = "Quick View (Ctrl+Q)"
        Me.QuickView.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 41)
        '
        'ProfileButton
        '
        Me.ProfileButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ProfileButton.DropDownButtonWidth = 15
        Me.ProfileButton.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProfileButton.Image = CType(resources.GetObject("ProfileButton.Image"), System.Drawing.Image)
        Me.ProfileButton.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ProfileButton.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ProfileButton.Name = "ProfileButton"
        Me.ProfileButton.Size = New System.Drawing.Size(52, 38)
        Me.ProfileButton.Text = "Manage profile"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 41)
        '
        'Notebook
        '
        Me.Notebook.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Notebook.ForeColor = System.Drawing.Color.Black
        Me.Notebook.Image = CType(resources.GetObject("Notebook.Image"), System.Drawing.Image)
        Me.Notebook.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Notebook.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Notebook.Name = "Notebook"
        Me.Notebook.Size = New System.Drawing.Size(36, 38)
        Me.Notebook.Text = "Notebook"
        Me.Notebook.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'Converter
        '
        Me.Converter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Converter.ForeColor = System.Drawing.Color.Black
        Me.Converter.Image = CType(resources.GetObject("Converter.Image"), System.Drawing.Image)
        Me.Converter.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Converter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Converter.Name = "Converter"
        Me.Converter.Size = New System.Drawing.Size(36, 38)
        Me.Converter.Text = "Convert"
        Me.Converter.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'videoconverter
        '
        Me.videoconverter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.videoconverter.Image = My.Resources.Resources.converter_new
        Me.videoconverter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.videoconverter.Name = "videoconverter"
        Me.videoconverter.Size = New System.Drawing.Size(36, 38)
        Me.videoconverter.Text = "ToolStripButton1"
        Me.videoconverter.ToolTipText = "Video converter"
        '
        'Proof
        '
        Me.Proof.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Proof.ForeColor = System.Drawing.Color.Black
        Me.Proof.Image = My.Resources.Resources.spell_new
        Me.Proof.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Proof.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Proof.Name = "Proof"
        Me.Proof.Size = New System.Drawing.Size(36, 38)
        Me.Proof.Text = "Check spelling (F4)"
        Me.Proof.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'CheckPunctuation
        '
        Me.CheckPunctuation.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CheckPunctuation.DropDownButtonWidth = 15
        Me.CheckPunctuation.Image = My.Resources.Resources.punctuation_new
        Me.CheckPunctuation.ImageTransparentColor = System.Drawing.Color.BlueViolet
        Me.CheckPunctuation.Name = "CheckPunctuation"
        Me.CheckPunctuation.Size = New System.Drawing.Size(52, 38)
        Me.CheckPunctuation.Text = "ToolStripButton1"
        Me.CheckPunctuation.ToolTipText = "Punctuation rules"
        '
        'Checks
        '
        Me.Checks.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Checks.DropDownButtonWidth = 15
        Me.Checks.ForeColor = System.Drawing.Color.Black
        Me.Checks.Image = CType(resources.GetObject("Checks.Image"), System.Drawing.Image)
        Me.Checks.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Checks.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Checks.Name = "Checks"
        Me.Checks.Size = New System.Drawing.Size(52, 38)
        Me.Checks.Text = "Run selected checks (F9)"
        Me.Checks.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.Checks.ToolTipText = "Run selected subtitle checks"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 41)
        '
        'DisplaySettings
        '
        Me.DisplaySettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DisplaySettings.DropDownButtonWidth = 15
        Me.DisplaySettings.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DisplaySettings.Image = CType(resources.GetObject("DisplaySettings.Image"), System.Drawing.Image)
        Me.DisplaySettings.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.DisplaySettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DisplaySettings.Name = "DisplaySettings"
        Me.DisplaySettings.Size = New System.Drawing.Size(52, 38)
        Me.DisplaySettings.Text = "Display Settings (F6)"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 41)
        '
        'Waveform
        '
        Me.Waveform.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Waveform.ForeColor = System.Drawing.Color.Black
        Me.Waveform.Image = CType(resources.GetObject("Waveform.Image"), System.Drawing.Image)
        Me.Waveform.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Waveform.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Waveform.Name = "Waveform"
        Me.Waveform.Size = New System.Drawing.Size(36, 38)
        Me.Waveform.Text = "Waveform"
        Me.Waveform.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        '
        'syncvideotosubs
        '
        Me.syncvideotosubs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.syncvideotosubs.Image = CType(resources.GetObject("syncvideotosubs.Image"), System.Drawing.Image)
        Me.syncvideotosubs.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.syncvideotosubs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.syncvideotosubs.Name = "syncvideotosubs"
        Me.syncvideotosubs.Size = New System.Drawing.Size(36, 38)
        Me.syncvideotosubs.Text = "ToolStripButton2"
        Me.syncvideotosubs.ToolTipText = "Sync video to subtitles in edit mode (Shift+F8)"
        '
        'Update
        '
        Me.Update.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.Update.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Update.Enabled = False
        Me.Update.Image = CType(resources.GetObject("Update.Image"), System.Drawing.Image)
        Me.Update.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Update.Name = "Update"
        Me.Update.Size = New System.Drawing.Size(36, 38)
        Me.Update.Text = "ToolStripButton1"
        Me.Update.ToolTipText = "Update notification"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 41)
        '
        'Options
        '
        Me.Options.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Options.Image = CType(resources.GetObject("Options.Image"), System.Drawing.Image)
        Me.Options.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Options.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Options.Name = "Options"
        Me.Options.Size = New System.Drawing.Size(36, 38)
        Me.Options.Text = "ToolStripButton1"
        Me.Options.ToolTipText = "Options"
        '
        'aspectNone
        '
        Me.aspectNone.Image = CType(resources.GetObject("aspectNone.Image"), System.Drawing.Image)
        Me.aspectNone.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.aspectNone.Name = "aspectNone"
        Me.aspectNone.Size = New System.Drawing.Size(151, 22)
        Me.aspectNone.Text = "Fit To Window"
        '
        'InteropToolStripControl
        '
        Me.AllowDrop = True
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.ToolStripMain)
        Me.Name = "InteropToolStripControl"
        Me.Size = New System.Drawing.Size(1155, 41)
        Me.cmToolbar.ResumeLayout(False)
        Me.cmClean.ResumeLayout(False)
        Me.cmBackups.ResumeLayout(False)
        Me.cmImport.ResumeLayout(False)
        Me.cmExport.ResumeLayout(False)
        Me.cmProfile.ResumeLayout(False)
        Me.cmChecks.ResumeLayout(False)
        Me.cmPunctuation.ResumeLayout(False)
        Me.cmDisplay.ResumeLayout(False)
        Me.ToolStripMain.ResumeLayout(False)
        Me.ToolStripMain.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

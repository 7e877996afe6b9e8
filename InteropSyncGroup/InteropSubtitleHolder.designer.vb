Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing

Partial Class InteropSubtitleHolder
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InteropSubtitleHolder))
        Me.labelSubNrLast = New System.Windows.Forms.Label
        Me.labelLinesLast = New System.Windows.Forms.Label
        Me.labelLineOneCharsLast = New System.Windows.Forms.Label
        Me.labelLineTwoCharsLast = New System.Windows.Forms.Label
        Me.labelCPSLast = New System.Windows.Forms.Label
        Me.labelOLLast = New System.Windows.Forms.Label
        Me.labelRowNumberLast = New System.Windows.Forms.Label
        Me.panelSubtitleLast = New System.Windows.Forms.Panel
        Me.txtSyncLast = New System.Windows.Forms.Label
        Me.shpDurationLast = New System.Windows.Forms.Panel
        Me.panelInfo = New System.Windows.Forms.Panel
        Me.mskDurationLast = New System.Windows.Forms.MaskedTextBox
        Me.mskOutLast = New System.Windows.Forms.MaskedTextBox
        Me.mskInLast = New System.Windows.Forms.MaskedTextBox
        Me.labelLeftLast = New System.Windows.Forms.Label
        Me.labelRightLast = New System.Windows.Forms.Label
        Me.labelTopLast = New System.Windows.Forms.Label
        Me.labelBottomLast = New System.Windows.Forms.Label
        Me.labelBottomNext = New System.Windows.Forms.Label
        Me.labelTopNext = New System.Windows.Forms.Label
        Me.labelRightNext = New System.Windows.Forms.Label
        Me.labelLeftNext = New System.Windows.Forms.Label
        Me.panelInfoNext = New System.Windows.Forms.Panel
        Me.mskDurationNext = New System.Windows.Forms.MaskedTextBox
        Me.mskInNext = New System.Windows.Forms.MaskedTextBox
        Me.mskOutNext = New System.Windows.Forms.MaskedTextBox
        Me.labelSubNrNext = New System.Windows.Forms.Label
        Me.labelLinesNext = New System.Windows.Forms.Label
        Me.labelRowNumberNext = New System.Windows.Forms.Label
        Me.labelOLNext = New System.Windows.Forms.Label
        Me.labelLineOneCharsNext = New System.Windows.Forms.Label
        Me.labelCPSNext = New System.Windows.Forms.Label
        Me.labelLineTwoCharsNext = New System.Windows.Forms.Label
        Me.shpDurationNext = New System.Windows.Forms.Panel
        Me.panelSubtitleNext = New System.Windows.Forms.Panel
        Me.txtSyncNext = New System.Windows.Forms.Label
        Me.ToolStripMain = New System.Windows.Forms.ToolStrip
        Me.btnSelectAll = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.AlignLeft = New System.Windows.Forms.ToolStripButton
        Me.AlignCentre = New System.Windows.Forms.ToolStripButton
        Me.AlignRight = New System.Windows.Forms.ToolStripButton
        Me.Italicise = New System.Windows.Forms.ToolStripSplitButton
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.InsertBefore = New System.Windows.Forms.ToolStripButton
        Me.InsertAfter = New System.Windows.Forms.ToolStripButton
        Me.MergeLast = New System.Windows.Forms.ToolStripButton
        Me.Merge = New System.Windows.Forms.ToolStripButton
        Me.Delete = New System.Windows.Forms.ToolStripButton
        Me.Split = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.Row = New System.Windows.Forms.ToolStripDropDownButton
        Me.Outline = New System.Windows.Forms.ToolStripSplitButton
        Me.Color = New System.Windows.Forms.ToolStripDropDownButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.btnOpen = New System.Windows.Forms.ToolStripSplitButton
        Me.btnSave = New System.Windows.Forms.ToolStripSplitButton
        Me.btnTools = New System.Windows.Forms.ToolStripDropDownButton
        Me.btnFontSize = New System.Windows.Forms.ToolStripDropDownButton
        Me.FontSize8 = New System.Windows.Forms.ToolStripMenuItem
        Me.FontSize10 = New System.Windows.Forms.ToolStripMenuItem
        Me.FontSize12 = New System.Windows.Forms.ToolStripMenuItem
        Me.FontSize14 = New System.Windows.Forms.ToolStripMenuItem
        Me.FontSize16 = New System.Windows.Forms.ToolStripMenuItem
        Me.FontSize18 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.btnClose = New System.Windows.Forms.ToolStripButton
        Me.labelBottom = New System.Windows.Forms.Label
        Me.labelTop = New System.Windows.Forms.Label
        Me.labelLeft = New System.Windows.Forms.Label
        Me.panelInfoCurrent = New System.Windows.Forms.Panel
        Me.labelSubNr = New System.Windows.Forms.Label
        Me.labelLines = New System.Windows.Forms.Label
        Me.labelRowNumber = New System.Windows.Forms.Label
        Me.labelOL = New System.Windows.Forms.Label
        Me.labelLineOneChars = New System.Windows.Forms.Label
        Me.labelCPS = New System.Windows.Forms.Label
        Me.labelLineTwoChars = New System.Windows.Forms.Label
        Me.shpDuration = New System.Windows.Forms.Panel
        Me.panelSubtitle = New System.Windows.Forms.Panel
        Me.labelRight = New System.Windows.Forms.Label
        Me.labelInfo = New System.Windows.Forms.Label
        Me.cmColor = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.White = New System.Windows.Forms.ToolStripMenuItem
        Me.Red = New System.Windows.Forms.ToolStripMenuItem
        Me.Green = New System.Windows.Forms.ToolStripMenuItem
        Me.Yellow = New System.Windows.Forms.ToolStripMenuItem
        Me.Blue = New System.Windows.Forms.ToolStripMenuItem
        Me.Magenta = New System.Windows.Forms.ToolStripMenuItem
        Me.Cyan = New System.Windows.Forms.ToolStripMenuItem
        Me.cmRow = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.Row1 = New System.Windows.Forms.ToolStripMenuItem
        Me.Row2 = New System.Windows.Forms.ToolStripMenuItem
        Me.Row3 = New System.Windows.Forms.ToolStripMenuItem
        Me.Row4 = New System.Windows.Forms.ToolStripMenuItem
        Me.Row5 = New System.Windows.Forms.ToolStripMenuItem
        Me.Row6 = New System.Windows.Forms.ToolStripMenuItem
        Me.Row7 = New System.Windows.Forms.ToolStripMenuItem
        Me.Row8 = New System.Windows.Forms.ToolStripMenuItem
        Me.Row9 = New System.Windows.Forms.ToolStripMenuItem
        Me.Row10 = New System.Windows.Forms.ToolStripMenuItem
        Me.Row11 = New System.Windows.Forms.ToolStripMenuItem
        Me.cmOutline = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.GS80 = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.GS82 = New System.Windows.Forms.ToolStripMenuItem
        Me.GS83 = New System.Windows.Forms.ToolStripMenuItem
        Me.GS84 = New System.Windows.Forms.ToolStripMenuItem
        Me.GS85 = New System.Windows.Forms.ToolStripMenuItem
        Me.cmOpen = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnOpenSpotFile = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.btnImport = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportTextFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportPACFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportPACFileArabic = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportPACFileChineseSimplified = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportPACFileChineseTraditional = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportPACFileCyrillic = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportPACFileGreek = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportPACFileHebrew = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportPACFileJapanese = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportPACFileKorean = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportPACFileLatin = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportPACFileThai = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportSRTFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImportCustomOneTextFile = New System.Windows.Forms.ToolStripMenuItem
        Me.btnImportComments = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.btnImportStage36Project = New System.Windows.Forms.ToolStripMenuItem
        Me.cmSave = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnSaveSpotFile = New System.Windows.Forms.ToolStripMenuItem
        Me.btnSaveSpotFileAs = New System.Windows.Forms.ToolStripMenuItem
        Me.btnMergeFileSaveAs = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.btnExportComments = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSaveToMemory = New System.Windows.Forms.ToolStripMenuItem
        Me.cmTools = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.btnSyncCues = New System.Windows.Forms.ToolStripMenuItem
        Me.btnCopyAllAttributes = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.btnCopySelectedAll = New System.Windows.Forms.ToolStripMenuItem
        Me.btnInsertSelectedAll = New System.Windows.Forms.ToolStripMenuItem
        Me.btnClearSelected = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.btnFindReplace = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripSeparator
        Me.StopSyncingWithMainFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.cmItalic = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.BoldToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ItalicToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UnderlineToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.panelSubtitleLast.SuspendLayout()
        Me.panelInfo.SuspendLayout()
        Me.panelInfoNext.SuspendLayout()
        Me.panelSubtitleNext.SuspendLayout()
        Me.ToolStripMain.SuspendLayout()
        Me.panelInfoCurrent.SuspendLayout()
        Me.cmColor.SuspendLayout()
        Me.cmRow.SuspendLayout()
        Me.cmOutline.SuspendLayout()
        Me.cmOpen.SuspendLayout()
        Me.cmSave.SuspendLayout()
        Me.cmTools.SuspendLayout()
        Me.cmItalic.SuspendLayout()
        Me.SuspendLayout()
        '
        'labelSubNrLast
        '
        Me.labelSubNrLast.AutoSize = True
        Me.labelSubNrLast.BackColor = System.Drawing.Color.Transparent
        Me.labelSubNrLast.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelSubNrLast.ForeColor = System.Drawing.Color.Gray
        Me.labelSubNrLast.Location = New System.Drawing.Point(8, 5)
        Me.labelSubNrLast.Name = "labelSubNrLast"
        Me.labelSubNrLast.Size = New System.Drawing.Size(15, 16)
        Me.labelSubNrLast.TabIndex = 3
        Me.labelSubNrLast.Text = "2"
        '
        'labelLinesLast
        '
        Me.labelLinesLast.AutoSize = True
        Me.labelLinesLast.BackColor = System.Drawing.Color.Transparent
        Me.labelLinesLast.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelLinesLast.ForeColor = System.Drawing.Color.Silver
        Me.labelLinesLast.Location = New System.Drawing.Point(64, 8)
        Me.labelLinesLast.Name = "labelLinesLast"
        Me.labelLinesLast.Size = New System.Drawing.Size(19, 11)
        Me.labelLinesLast.TabIndex = 4
        Me.labelLinesLast.Text = "L02"
        '
        'labelLineOneCharsLast
        '
        Me.labelLineOneCharsLast.AutoSize = True
        Me.labelLineOneCharsLast.BackColor = System.Drawing.Color.Transparent
        Me.labelLineOneCharsLast.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelLineOneCharsLast.ForeColor = System.Drawing.Color.Silver
        Me.labelLineOneCharsLast.Location = New System.Drawing.Point(104, 8)
        Me.labelLineOneCharsLast.Name = "labelLineOneCharsLast"
        Me.labelLineOneCharsLast.Size = New System.Drawing.Size(15, 11)
        Me.labelLineOneCharsLast.TabIndex = 5
        Me.labelLineOneCharsLast.Text = "15"
        '
        'labelLineTwoCharsLast
        '
        Me.labelLineTwoCharsLast.AutoSize = True
        Me.labelLineTwoCharsLast.BackColor = System.Drawing.Color.Transparent
        Me.labelLineTwoCharsLast.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelLineTwoCharsLast.ForeColor = System.Drawing.Color.Silver
        Me.labelLineTwoCharsLast.Location = New System.Drawing.Point(128, 8)
        Me.labelLineTwoCharsLast.Name = "labelLineTwoCharsLast"
        Me.labelLineTwoCharsLast.Size = New System.Drawing.Size(15, 11)
        Me.labelLineTwoCharsLast.TabIndex = 6
        Me.labelLineTwoCharsLast.Text = "21"
        '
        'labelCPSLast
        '
        Me.labelCPSLast.AutoSize = True
        Me.labelCPSLast.BackColor = System.Drawing.Color.Transparent
        Me.labelCPSLast.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelCPSLast.ForeColor = System.Drawing.Color.Silver
        Me.labelCPSLast.Location = New System.Drawing.Point(168, 8)
        Me.labelCPSLast.Name = "labelCPSLast"
        Me.labelCPSLast.Size = New System.Drawing.Size(10, 11)
        Me.labelCPSLast.TabIndex = 7
        Me.labelCPSLast.Text = "8"
        '
        'labelOLLast
        '
        Me.labelOLLast.AutoSize = True
        Me.labelOLLast.BackColor = System.Drawing.Color.Transparent
        Me.labelOLLast.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelOLLast.ForeColor = System.Drawing.Color.Silver
        Me.labelOLLast.Location = New System.Drawing.Point(208, 8)
        Me.labelOLLast.Name = "labelOLLast"
        Me.labelOLLast.Size = New System.Drawing.Size(17, 11)
        Me.labelOLLast.TabIndex = 8
        Me.labelOLLast.Text = "OL"
        '
        'labelRowNumberLast
        '
        Me.labelRowNumberLast.AutoSize = True
        Me.labelRowNumberLast.BackColor = System.Drawing.Color.Transparent
        Me.labelRowNumberLast.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelRowNumberLast.ForeColor = System.Drawing.Color.Silver
        Me.labelRowNumberLast.Location = New System.Drawing.Point(248, 8)
        Me.labelRowNumberLast.Name = "labelRowNumberLast"
        Me.labelRowNumberLast.Size = New System.Drawing.Size(21, 11)
        Me.labelRowNumberLast.TabIndex = 9
        Me.labelRowNumberLast.Text = "R10"
        '
        'panelSubtitleLast
        '
        Me.panelSubtitleLast.BackColor = System.Drawing.Color.White
        Me.panelSubtitleLast.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.panelSubtitleLast.Controls.Add(Me.txtSyncLast)
        Me.panelSubtitleLast.Cursor = System.Windows.Forms.Cursors.Hand
        Me.panelSubtitleLast.Location = New System.Drawing.Point(1, 27)
        Me.panelSubtitleLast.Name = "panelSubtitleLast"
        Me.panelSubtitleLast.Size = New System.Drawing.Size(528, 127)
        Me.panelSubtitleLast.TabIndex = 10
        '
        'txtSyncLast
        '
        Me.txtSyncLast.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSyncLast.ForeColor = System.Drawing.Color.Gray
        Me.txtSyncLast.Location = New System.Drawing.Point(35, 12)
        Me.txtSyncLast.Name = "txtSyncLast"
        Me.txtSyncLast.Size = New System.Drawing.Size(452, 102)
        Me.txtSyncLast.TabIndex = 0
        Me.txtSyncLast.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSyncLast.UseMnemonic = False
        '
        'shpDurationLast
        '
        Me.shpDurationLast.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.shpDurationLast.Location = New System.Drawing.Point(513, 0)
        Me.shpDurationLast.Name = "shpDurationLast"
        Me.shpDurationLast.Size = New System.Drawing.Size(16, 25)
        Me.shpDurationLast.TabIndex = 12
        '
        'panelInfo
        '
        Me.panelInfo.BackgroundImage = CType(resources.GetObject("panelInfo.BackgroundImage"), System.Drawing.Image)
        Me.panelInfo.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.panelInfo.Controls.Add(Me.mskDurationLast)
        Me.panelInfo.Controls.Add(Me.mskOutLast)
        Me.panelInfo.Controls.Add(Me.mskInLast)
        Me.panelInfo.Controls.Add(Me.labelSubNrLast)
        Me.panelInfo.Controls.Add(Me.labelLinesLast)
        Me.panelInfo.Controls.Add(Me.labelRowNumberLast)
        Me.panelInfo.Controls.Add(Me.labelOLLast)
        Me.panelInfo.Controls.Add(Me.labelLineOneCharsLast)
        Me.panelInfo.Controls.Add(Me.labelCPSLast)
        Me.panelInfo.Controls.Add(Me.labelLineTwoCharsLast)
        Me.panelInfo.Controls.Add(Me.shpDurationLast)
        Me.panelInfo.Location = New System.Drawing.Point(1, 1)
        Me.panelInfo.Name = "panelInfo"
        Me.panelInfo.Size = New System.Drawing.Size(528, 26)
        Me.panelInfo.TabIndex = 12
        '
        'mskDurationLast
        '
        Me.mskDurationLast.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.mskDurationLast.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.mskDurationLast.Enabled = False
        Me.mskDurationLast.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDurationLast.ForeColor = System.Drawing.Color.Gray
        Me.mskDurationLast.Location = New System.Drawing.Point(390, 4)
        Me.mskDurationLast.Mask = "##:##"
        Me.mskDurationLast.Name = "mskDurationLast"
        Me.mskDurationLast.Size = New System.Drawing.Size(39, 16)
        Me.mskDurationLast.TabIndex = 16
        Me.mskDurationLast.TabStop = False
        '
        'mskOutLast
        '
        Me.mskOutLast.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.mskOutLast.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.mskOutLast.Enabled = False
        Me.mskOutLast.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskOutLast.ForeColor = System.Drawing.Color.Gray
        Me.mskOutLast.Location = New System.Drawing.Point(435, 4)
        Me.mskOutLast.Mask = "##:##:##:##"
        Me.mskOutLast.Name = "mskOutLast"
        Me.mskOutLast.Size = New System.Drawing.Size(76, 16)
        Me.mskOutLast.TabIndex = 14
        Me.mskOutLast.TabStop = False
        '
        'mskInLast
        '
        Me.mskInLast.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.mskInLast.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.mskInLast.Enabled = False
        Me.mskInLast.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskInLast.ForeColor = System.Drawing.Color.Gray
        Me.mskInLast.Location = New System.Drawing.Point(309, 4)
        Me.mskInLast.Mask = "##:##:##:##"
        Me.mskInLast.Name = "mskInLast"
        Me.mskInLast.Size = New System.Drawing.Size(76, 16)
        Me.mskInLast.TabIndex = 13
        Me.mskInLast.TabStop = False
        '
        'labelLeftLast
        '
        Me.labelLeftLast.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.labelLeftLast.Location = New System.Drawing.Point(0, 0)
        Me.labelLeftLast.Name = "labelLeftLast"
        Me.labelLeftLast.Size = New System.Drawing.Size(1, 155)
        Me.labelLeftLast.TabIndex = 13
        '
        'labelRightLast
        '
        Me.labelRightLast.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.labelRightLast.Location = New System.Drawing.Point(529, 0)
        Me.labelRightLast.Name = "labelRightLast"
        Me.labelRightLast.Size = New System.Drawing.Size(1, 155)
        Me.labelRightLast.TabIndex = 14
        '
        'labelTopLast
        '
        Me.labelTopLast.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.labelTopLast.Location = New System.Drawing.Point(0, 0)
        Me.labelTopLast.Name = "labelTopLast"
        Me.labelTopLast.Size = New System.Drawing.Size(530, 1)
        Me.labelTopLast.TabIndex = 15
        '
        'labelBottomLast
        '
        Me.labelBottomLast.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.labelBottomLast.Location = New System.Drawing.Point(0, 154)
        Me.labelBottomLast.Name = "labelBottomLast"
        Me.labelBottomLast.Size = New System.Drawing.Size(530, 1)
        Me.labelBottomLast.TabIndex = 16
        '
        'labelBottomNext
        '
        Me.labelBottomNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.labelBottomNext.Location = New System.Drawing.Point(0, 564)
        Me.labelBottomNext.Name = "labelBottomNext"
        Me.labelBottomNext.Size = New System.Drawing.Size(530, 1)
        Me.labelBottomNext.TabIndex = 22
        '
        'labelTopNext
        '
        Me.labelTopNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.labelTopNext.Location = New System.Drawing.Point(0, 410)
        Me.labelTopNext.Name = "labelTopNext"
        Me.labelTopNext.Size = New System.Drawing.Size(530, 1)
        Me.labelTopNext.TabIndex = 21
        '
        'labelRightNext
        '
        Me.labelRightNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.labelRightNext.Location = New System.Drawing.Point(529, 410)
        Me.labelRightNext.Name = "labelRightNext"
        Me.labelRightNext.Size = New System.Drawing.Size(1, 155)
        Me.labelRightNext.TabIndex = 20
        '
        'labelLeftNext
        '
        Me.labelLeftNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.labelLeftNext.Location = New System.Drawing.Point(0, 411)
        Me.labelLeftNext.Name = "labelLeftNext"
        Me.labelLeftNext.Size = New System.Drawing.Size(1, 154)
        Me.labelLeftNext.TabIndex = 19
        '
        'panelInfoNext
        '
        Me.panelInfoNext.BackgroundImage = CType(resources.GetObject("panelInfoNext.BackgroundImage"), System.Drawing.Image)
        Me.panelInfoNext.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.panelInfoNext.Controls.Add(Me.mskDurationNext)
        Me.panelInfoNext.Controls.Add(Me.mskInNext)
        Me.panelInfoNext.Controls.Add(Me.mskOutNext)
        Me.panelInfoNext.Controls.Add(Me.labelSubNrNext)
        Me.panelInfoNext.Controls.Add(Me.labelLinesNext)
        Me.panelInfoNext.Controls.Add(Me.labelRowNumberNext)
        Me.panelInfoNext.Controls.Add(Me.labelOLNext)
        Me.panelInfoNext.Controls.Add(Me.labelLineOneCharsNext)
        Me.panelInfoNext.Controls.Add(Me.labelCPSNext)
        Me.panelInfoNext.Controls.Add(Me.labelLineTwoCharsNext)
        Me.panelInfoNext.Controls.Add(Me.shpDurationNext)
        Me.panelInfoNext.Location = New System.Drawing.Point(1, 411)
        Me.panelInfoNext.Name = "panelInfoNext"
        Me.panelInfoNext.Size = New System.Drawing.Size(528, 26)
        Me.panelInfoNext.TabIndex = 18
        '
        'mskDurationNext
        '
        Me.mskDurationNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.mskDurationNext.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.mskDurationNext.Enabled = False
        Me.mskDurationNext.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskDurationNext.ForeColor = System.Drawing.Color.Gray
        Me.mskDurationNext.Location = New System.Drawing.Point(390, 4)
        Me.mskDurationNext.Mask = "##:##"
        Me.mskDurationNext.Name = "mskDurationNext"
        Me.mskDurationNext.Size = New System.Drawing.Size(39, 16)
        Me.mskDurationNext.TabIndex = 17
        Me.mskDurationNext.TabStop = False
        '
        'mskInNext
        '
        Me.mskInNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.mskInNext.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.mskInNext.Enabled = False
        Me.mskInNext.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskInNext.ForeColor = System.Drawing.Color.Gray
        Me.mskInNext.Location = New System.Drawing.Point(309, 4)
        Me.mskInNext.Mask = "##:##:##:##"
        Me.mskInNext.Name = "mskInNext"
        Me.mskInNext.Size = New System.Drawing.Size(76, 16)
        Me.mskInNext.TabIndex = 16
        Me.mskInNext.TabStop = False
        '
        'mskOutNext
        '
        Me.mskOutNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(254, Byte), Integer), CType(CType(251, Byte), Integer), CType(CType(254, Byte), Integer))
        Me.mskOutNext.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.mskOutNext.Enabled = False
        Me.mskOutNext.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mskOutNext.ForeColor = System.Drawing.Color.Gray
        Me.mskOutNext.Location = New System.Drawing.Point(435, 4)
        Me.mskOutNext.Mask = "##:##:##:##"
        Me.mskOutNext.Name = "mskOutNext"
        Me.mskOutNext.Size = New System.Drawing.Size(76, 16)
        Me.mskOutNext.TabIndex = 15
        Me.mskOutNext.TabStop = False
        '
        'labelSubNrNext
        '
        Me.labelSubNrNext.AutoSize = True
        Me.labelSubNrNext.BackColor = System.Drawing.Color.Transparent
        Me.labelSubNrNext.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelSubNrNext.ForeColor = System.Drawing.Color.Gray
        Me.labelSubNrNext.Location = New System.Drawing.Point(8, 5)
        Me.labelSubNrNext.Name = "labelSubNrNext"
        Me.labelSubNrNext.Size = New System.Drawing.Size(15, 16)
        Me.labelSubNrNext.TabIndex = 3
        Me.labelSubNrNext.Text = "2"
        '
        'labelLinesNext
        '
        Me.labelLinesNext.AutoSize = True
        Me.labelLinesNext.BackColor = System.Drawing.Color.Transparent
        Me.labelLinesNext.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelLinesNext.ForeColor = System.Drawing.Color.Silver
        Me.labelLinesNext.Location = New System.Drawing.Point(64, 8)
        Me.labelLinesNext.Name = "labelLinesNext"
        Me.labelLinesNext.Size = New System.Drawing.Size(19, 11)
        Me.labelLinesNext.TabIndex = 4
        Me.labelLinesNext.Text = "L02"
        '
        'labelRowNumberNext
        '
        Me.labelRowNumberNext.AutoSize = True
        Me.labelRowNumberNext.BackColor = System.Drawing.Color.Transparent
        Me.labelRowNumberNext.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelRowNumberNext.ForeColor = System.Drawing.Color.Silver
        Me.labelRowNumberNext.Location = New System.Drawing.Point(248, 8)
        Me.labelRowNumberNext.Name = "labelRowNumberNext"
        Me.labelRowNumberNext.Size = New System.Drawing.Size(21, 11)
        Me.labelRowNumberNext.TabIndex = 9
        Me.labelRowNumberNext.Text = "R10"
        '
        'labelOLNext
        '
        Me.labelOLNext.AutoSize = True
        Me.labelOLNext.BackColor = System.Drawing.Color.Transparent
        Me.labelOLNext.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelOLNext.ForeColor = System.Drawing.Color.Silver
        Me.labelOLNext.Location = New System.Drawing.Point(208, 8)
        Me.labelOLNext.Name = "labelOLNext"
        Me.labelOLNext.Size = New System.Drawing.Size(17, 11)
        Me.labelOLNext.TabIndex = 8
        Me.labelOLNext.Text = "OL"
        '
        'labelLineOneCharsNext
        '
        Me.labelLineOneCharsNext.AutoSize = True
        Me.labelLineOneCharsNext.BackColor = System.Drawing.Color.Transparent
        Me.labelLineOneCharsNext.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelLineOneCharsNext.ForeColor = System.Drawing.Color.Silver
        Me.labelLineOneCharsNext.Location = New System.Drawing.Point(104, 8)
        Me.labelLineOneCharsNext.Name = "labelLineOneCharsNext"
        Me.labelLineOneCharsNext.Size = New System.Drawing.Size(15, 11)
        Me.labelLineOneCharsNext.TabIndex = 5
        Me.labelLineOneCharsNext.Text = "15"
        '
        'labelCPSNext
        '
        Me.labelCPSNext.AutoSize = True
        Me.labelCPSNext.BackColor = System.Drawing.Color.Transparent
        Me.labelCPSNext.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelCPSNext.ForeColor = System.Drawing.Color.Silver
        Me.labelCPSNext.Location = New System.Drawing.Point(168, 8)
        Me.labelCPSNext.Name = "labelCPSNext"
        Me.labelCPSNext.Size = New System.Drawing.Size(10, 11)
        Me.labelCPSNext.TabIndex = 7
        Me.labelCPSNext.Text = "8"
        '
        'labelLineTwoCharsNext
        '
        Me.labelLineTwoCharsNext.AutoSize = True
        Me.labelLineTwoCharsNext.BackColor = System.Drawing.Color.Transparent
        Me.labelLineTwoCharsNext.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelLineTwoCharsNext.ForeColor = System.Drawing.Color.Silver
        Me.labelLineTwoCharsNext.Location = New System.Drawing.Point(128, 8)
        Me.labelLineTwoCharsNext.Name = "labelLineTwoCharsNext"
        Me.labelLineTwoCharsNext.Size = New System.Drawing.Size(15, 11)
        Me.labelLineTwoCharsNext.TabIndex = 6
        Me.labelLineTwoCharsNext.Text = "21"
        '
        'shpDurationNext
        '
        Me.shpDurationNext.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.shpDurationNext.Location = New System.Drawing.Point(513, 0)
        Me.shpDurationNext.Name = "shpDurationNext"
        Me.shpDurationNext.Size = New System.Drawing.Size(16, 25)
        Me.shpDurationNext.TabIndex = 12
        '
        'panelSubtitleNext
        '
        Me.panelSubtitleNext.BackColor = System.Drawing.Color.White
        Me.panelSubtitleNext.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.panelSubtitleNext.Controls.Add(Me.txtSyncNext)
        Me.panelSubtitleNext.Cursor = System.Windows.Forms.Cursors.Hand
        Me.panelSubtitleNext.Location = New System.Drawing.Point(1, 437)
        Me.panelSubtitleNext.Name = "panelSubtitleNext"
        Me.panelSubtitleNext.Size = New System.Drawing.Size(528, 127)
        Me.panelSubtitleNext.TabIndex = 17
        '
        'txtSyncNext
        '
        Me.txtSyncNext.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSyncNext.ForeColor = System.Drawing.Color.Gray
        Me.txtSyncNext.Location = New System.Drawing.Point(38, 12)
        Me.txtSyncNext.Name = "txtSyncNext"
        Me.txtSyncNext.Size = New System.Drawing.Size(452, 102)
        Me.txtSyncNext.TabIndex = 1
        Me.txtSyncNext.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.txtSyncNext.UseMnemonic = False
        '
        'ToolStripMain
        '
        Me.ToolStripMain.AutoSize = False
        Me.ToolStripMain.BackColor = System.Drawing.Color.Transparent
        Me.ToolStripMain.CanOverflow = False
        Me.ToolStripMain.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripMain.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSelectAll, Me.ToolStripSeparator2, Me.AlignLeft, Me.AlignCentre, Me.AlignRight, Me.Italicise, Me.ToolStripSeparator3, Me.InsertBefore, Me.InsertAfter, Me.MergeLast, Me.Merge, Me.Delete, Me.Split, Me.ToolStripSeparator1, Me.Row, Me.Outline, Me.Color, Me.ToolStripSeparator4, Me.btnOpen, Me.btnSave, Me.btnTools, Me.btnFontSize, Me.ToolStripSeparator5, Me.btnClose})
        Me.ToolStripMain.Location = New System.Drawing.Point(0, 161)
        Me.ToolStripMain.Name = "ToolStripMain"
        Me.ToolStripMain.RenderMode = System.Windows.Forms.ToolStripRenderMode.Professional
        Me.ToolStripMain.Size = New System.Drawing.Size(535, 25)
        Me.ToolStripMain.TabIndex = 23
        Me.ToolStripMain.Text = "ToolStrip1"
        '
        'btnSelectAll
        '
        Me.btnSelectAll.CheckOnClick = True
        Me.btnSelectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSelectAll.Image = CType(resources.GetObject("btnSelectAll.Image"), System.Drawing.Image)
        Me.btnSelectAll.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Size = New System.Drawing.Size(23, 22)
        Me.btnSelectAll.ToolTipText = "Select all sync subtitles"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'AlignLeft
        '
        Me.AlignLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AlignLeft.Image = CType(resources.GetObject("AlignLeft.Image"), System.Drawing.Image)
        Me.AlignLeft.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AlignLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AlignLeft.Name = "AlignLeft"
        Me.AlignLeft.Size = New System.Drawing.Size(23, 22)
        Me.AlignLeft.Text = "ToolStripButton4"
        Me.AlignLeft.ToolTipText = "Align left"
        '
        'AlignCentre
        '
        Me.AlignCentre.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AlignCentre.Image = CType(resources.GetObject("AlignCentre.Image"), System.Drawing.Image)
        Me.AlignCentre.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AlignCentre.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AlignCentre.Name = "AlignCentre"
        Me.AlignCentre.Size = New System.Drawing.Size(23, 22)
        Me.AlignCentre.Text = "ToolStripButton5"
        Me.AlignCentre.ToolTipText = "Align centre"
        '
        'AlignRight
        '
        Me.AlignRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AlignRight.Image = CType(resources.GetObject("AlignRight.Image"), System.Drawing.Image)
        Me.AlignRight.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.AlignRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AlignRight.Name = "AlignRight"
        Me.AlignRight.Size = New System.Drawing.Size(23, 22)
        Me.AlignRight.Text = "ToolStripButton6"
        Me.AlignRight.ToolTipText = "Align right"
        '
        'Italicise
        '
        Me.Italicise.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Italicise.Image = CType(resources.GetObject("Italicise.Image"), System.Drawing.Image)
        Me.Italicise.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Italicise.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Italicise.Name = "Italicise"
        Me.Italicise.Size = New System.Drawing.Size(32, 22)
        Me.Italicise.Text = "ToolStripButton2"
        Me.Italicise.ToolTipText = "Toggle italics"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'InsertBefore
        '
        Me.InsertBefore.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.InsertBefore.Image = CType(resources.GetObject("InsertBefore.Image"), System.Drawing.Image)
        Me.InsertBefore.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.InsertBefore.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.InsertBefore.Name = "InsertBefore"
        Me.InsertBefore.Size = New System.Drawing.Size(23, 22)
        Me.InsertBefore.Text = "ToolStripButton6"
        Me.InsertBefore.ToolTipText = "Insert subtitle before"
        '
        'InsertAfter
        '
        Me.InsertAfter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.InsertAfter.Image = CType(resources.GetObject("InsertAfter.Image"), System.Drawing.Image)
        Me.InsertAfter.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.InsertAfter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.InsertAfter.Name = "InsertAfter"
        Me.InsertAfter.Size = New System.Drawing.Size(23, 22)
        Me.InsertAfter.Text = "ToolStripButton5"
        Me.InsertAfter.ToolTipText = "Insert subtitle after"
        '
        'MergeLast
        '
        Me.MergeLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.MergeLast.Image = CType(resources.GetObject("MergeLast.Image"), System.Drawing.Image)
        Me.MergeLast.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.MergeLast.Name = "MergeLast"
        Me.MergeLast.Size = New System.Drawing.Size(23, 22)
        Me.MergeLast.Text = "ToolStripButton1"
        Me.MergeLast.ToolTipText = "Merge subtitle with previous"
        '
        'Merge
        '
        Me.Merge.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Merge.Image = CType(resources.GetObject("Merge.Image"), System.Drawing.Image)
        Me.Merge.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Merge.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Merge.Name = "Merge"
        Me.Merge.Size = New System.Drawing.Size(23, 22)
        Me.Merge.Text = "ToolStripButton4"
        Me.Merge.ToolTipText = "Merge current subtitle with next"
        '
        'Delete
        '
        Me.Delete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Delete.Image = CType(resources.GetObject("Delete.Image"), System.Drawing.Image)
        Me.Delete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Delete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Delete.Name = "Delete"
        Me.Delete.Size = New System.Drawing.Size(23, 22)
        Me.Delete.Text = "ToolStripButton3"
        Me.Delete.ToolTipText = "Delete subtitle"
        '
        'Split
        '
        Me.Split.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Split.Image = CType(resources.GetObject("Split.Image"), System.Drawing.Image)
        Me.Split.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Split.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Split.Name = "Split"
        Me.Split.Size = New System.Drawing.Size(23, 22)
        Me.Split.Text = "ToolStripButton2"
        Me.Split.ToolTipText = "Split subtitle at cursor"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'Row
        '
        Me.Row.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.Row.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Row.ForeColor = System.Drawing.Color.Gray
        Me.Row.Image = CType(resources.GetObject("Row.Image"), System.Drawing.Image)
        Me.Row.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Row.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Row.Name = "Row"
        Me.Row.Size = New System.Drawing.Size(39, 22)
        Me.Row.Text = "R11"
        Me.Row.ToolTipText = "Row number"
        '
        'Outline
        '
        Me.Outline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Outline.Image = CType(resources.GetObject("Outline.Image"), System.Drawing.Image)
        Me.Outline.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Outline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Outline.Name = "Outline"
        Me.Outline.Size = New System.Drawing.Size(32, 22)
        Me.Outline.Text = "ToolStripDropDownButton1"
        Me.Outline.ToolTipText = "Click to add default outline, drop down to select a different type"
        '
        'Color
        '
        Me.Color.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Color.Image = CType(resources.GetObject("Color.Image"), System.Drawing.Image)
        Me.Color.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.Color.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.Color.Name = "Color"
        Me.Color.Size = New System.Drawing.Size(29, 22)
        Me.Color.Text = "ToolStripButton11"
        Me.Color.ToolTipText = "Subtitle row colour"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'btnOpen
        '
        Me.btnOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpen.Image = CType(resources.GetObject("btnOpen.Image"), System.Drawing.Image)
        Me.btnOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(32, 22)
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(29, 22)
        '
        'btnTools
        '
        Me.btnTools.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnTools.Image = CType(resources.GetObject("btnTools.Image"), System.Drawing.Image)
        Me.btnTools.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTools.Name = "btnTools"
        Me.btnTools.Size = New System.Drawing.Size(29, 22)
        Me.btnTools.Text = "Tools"
        '
        'btnFontSize
        '
        Me.btnFontSize.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFontSize.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FontSize8, Me.FontSize10, Me.FontSize12, Me.FontSize14, Me.FontSize16, Me.FontSize18})
        Me.btnFontSize.Image = CType(resources.GetObject("btnFontSize.Image"), System.Drawing.Image)
        Me.btnFontSize.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFontSize.Name = "btnFontSize"
        Me.btnFontSize.Size = New System.Drawing.Size(29, 22)
        Me.btnFontSize.ToolTipText = "Set sync font size"
        '
        'FontSize8
        '
        Me.FontSize8.Name = "FontSize8"
        Me.FontSize8.Size = New System.Drawing.Size(86, 22)
        Me.FontSize8.Text = "8"
        '
        'FontSize10
        '
        Me.FontSize10.Name = "FontSize10"
        Me.FontSize10.Size = New System.Drawing.Size(86, 22)
        Me.FontSize10.Text = "10"
        '
        'FontSize12
        '
        Me.FontSize12.Name = "FontSize12"
        Me.FontSize12.Size = New System.Drawing.Size(86, 22)
        Me.FontSize12.Text = "12"
        '
        'FontSize14
        '
        Me.FontSize14.Name = "FontSize14"
        Me.FontSize14.Size = New System.Drawing.Size(86, 22)
        Me.FontSize14.Text = "14"
        '
        'FontSize16
        '
        Me.FontSize16.Name = "FontSize16"
        Me.FontSize16.Size = New System.Drawing.Size(86, 22)
        Me.FontSize16.Text = "16"
        '
        'FontSize18
        '
        Me.FontSize18.Name = "FontSize18"
        Me.FontSize18.Size = New System.Drawing.Size(86, 22)
        Me.FontSize18.Text = "18"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'btnClose
        '
        Me.btnClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(23, 22)
        Me.btnClose.Text = "ToolStripButton3"
        Me.btnClose.ToolTipText = "Close file sync"
        '
        'labelBottom
        '
        Me.labelBottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.labelBottom.Location = New System.Drawing.Point(0, 394)
        Me.labelBottom.Name = "labelBottom"
        Me.labelBottom.Size = New System.Drawing.Size(530, 1)
        Me.labelBottom.TabIndex = 28
        '
        'labelTop
        '
        Me.labelTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.labelTop.Location = New System.Drawing.Point(0, 192)
        Me.labelTop.Name = "labelTop"
        Me.labelTop.Size = New System.Drawing.Size(530, 1)
        Me.labelTop.TabIndex = 27
        '
        'labelLeft
        '
        Me.labelLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.labelLeft.Location = New System.Drawing.Point(0, 193)
        Me.labelLeft.Name = "labelLeft"
        Me.labelLeft.Size = New System.Drawing.Size(1, 202)
        Me.labelLeft.TabIndex = 26
        '
        'panelInfoCurrent
        '
        Me.panelInfoCurrent.BackgroundImage = CType(resources.GetObject("panelInfoCurrent.BackgroundImage"), System.Drawing.Image)
        Me.panelInfoCurrent.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.panelInfoCurrent.Controls.Add(Me.labelSubNr)
        Me.panelInfoCurrent.Controls.Add(Me.labelLines)
        Me.panelInfoCurrent.Controls.Add(Me.labelRowNumber)
        Me.panelInfoCurrent.Controls.Add(Me.labelOL)
        Me.panelInfoCurrent.Controls.Add(Me.labelLineOneChars)
        Me.panelInfoCurrent.Controls.Add(Me.labelCPS)
        Me.panelInfoCurrent.Controls.Add(Me.labelLineTwoChars)
        Me.panelInfoCurrent.Controls.Add(Me.shpDuration)
        Me.panelInfoCurrent.Location = New System.Drawing.Point(1, 193)
        Me.panelInfoCurrent.Name = "panelInfoCurrent"
        Me.panelInfoCurrent.Size = New System.Drawing.Size(528, 26)
        Me.panelInfoCurrent.TabIndex = 25
        '
        'labelSubNr
        '
        Me.labelSubNr.AutoSize = True
        Me.labelSubNr.BackColor = System.Drawing.Color.Transparent
        Me.labelSubNr.Font = New System.Drawing.Font("Tahoma", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelSubNr.ForeColor = System.Drawing.Color.Black
        Me.labelSubNr.Location = New System.Drawing.Point(8, 5)
        Me.labelSubNr.Name = "labelSubNr"
        Me.labelSubNr.Size = New System.Drawing.Size(15, 16)
        Me.labelSubNr.TabIndex = 3
        Me.labelSubNr.Text = "2"
        '
        'labelLines
        '
        Me.labelLines.AutoSize = True
        Me.labelLines.BackColor = System.Drawing.Color.Transparent
        Me.labelLines.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelLines.ForeColor = System.Drawing.Color.Silver
        Me.labelLines.Location = New System.Drawing.Point(64, 8)
        Me.labelLines.Name = "labelLines"
        Me.labelLines.Size = New System.Drawing.Size(19, 11)
        Me.labelLines.TabIndex = 4
        Me.labelLines.Text = "L02"
        '
        'labelRowNumber
        '
        Me.labelRowNumber.AutoSize = True
        Me.labelRowNumber.BackColor = System.Drawing.Color.Transparent
        Me.labelRowNumber.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelRowNumber.ForeColor = System.Drawing.Color.Silver
        Me.labelRowNumber.Location = New System.Drawing.Point(248, 8)
        Me.labelRowNumber.Name = "labelRowNumber"
        Me.labelRowNumber.Size = New System.Drawing.Size(21, 11)
        Me.labelRowNumber.TabIndex = 9
        Me.labelRowNumber.Text = "R10"
        '
        'labelOL
        '
        Me.labelOL.AutoSize = True
        Me.labelOL.BackColor = System.Drawing.Color.Transparent
        Me.labelOL.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelOL.ForeColor = System.Drawing.Color.Silver
        Me.labelOL.Location = New System.Drawing.Point(208, 8)
        Me.labelOL.Name = "labelOL"
        Me.labelOL.Size = New System.Drawing.Size(17, 11)
        Me.labelOL.TabIndex = 8
        Me.labelOL.Text = "OL"
        '
        'labelLineOneChars
        '
        Me.labelLineOneChars.AutoSize = True
        Me.labelLineOneChars.BackColor = System.Drawing.Color.Transparent
        Me.labelLineOneChars.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelLineOneChars.ForeColor = System.Drawing.Color.Silver
        Me.labelLineOneChars.Location = New System.Drawing.Point(104, 8)
        Me.labelLineOneChars.Name = "labelLineOneChars"
        Me.labelLineOneChars.Size = New System.Drawing.Size(15, 11)
        Me.labelLineOneChars.TabIndex = 5
        Me.labelLineOneChars.Text = "15"
        '
        'labelCPS
        '
        Me.labelCPS.AutoSize = True
        Me.labelCPS.BackColor = System.Drawing.Color.Transparent
        Me.labelCPS.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelCPS.ForeColor = System.Drawing.Color.Silver
        Me.labelCPS.Location = New System.Drawing.Point(168, 8)
        Me.labelCPS.Name = "labelCPS"
        Me.labelCPS.Size = New System.Drawing.Size(10, 11)
        Me.labelCPS.TabIndex = 7
        Me.labelCPS.Text = "8"
        '
        'labelLineTwoChars
        '
        Me.labelLineTwoChars.AutoSize = True
        Me.labelLineTwoChars.BackColor = System.Drawing.Color.Transparent
        Me.labelLineTwoChars.Font = New System.Drawing.Font("Tahoma", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelLineTwoChars.ForeColor = System.Drawing.Color.Silver
        Me.labelLineTwoChars.Location = New System.Drawing.Point(128, 8)
        Me.labelLineTwoChars.Name = "labelLineTwoChars"
        Me.labelLineTwoChars.Size = New System.Drawing.Size(15, 11)
        Me.labelLineTwoChars.TabIndex = 6
        Me.labelLineTwoChars.Text = "21"
        '
        'shpDuration
        '
        Me.shpDuration.BackColor = System.Drawing.Color.FromArgb(CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer), CType(CType(240, Byte), Integer))
        Me.shpDuration.Location = New System.Drawing.Point(513, 0)
        Me.shpDuration.Name = "shpDuration"
        Me.shpDuration.Size = New System.Drawing.Size(16, 25)
        Me.shpDuration.TabIndex = 12
        '
        'panelSubtitle
        '
        Me.panelSubtitle.BackColor = System.Drawing.Color.White
        Me.panelSubtitle.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.panelSubtitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.panelSubtitle.Location = New System.Drawing.Point(0, 219)
        Me.panelSubtitle.Name = "panelSubtitle"
        Me.panelSubtitle.Size = New System.Drawing.Size(528, 175)
        Me.panelSubtitle.TabIndex = 24
        '
        'labelRight
        '
        Me.labelRight.BackColor = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer), CType(CType(204, Byte), Integer))
        Me.labelRight.Location = New System.Drawing.Point(529, 193)
        Me.labelRight.Name = "labelRight"
        Me.labelRight.Size = New System.Drawing.Size(1, 202)
        Me.labelRight.TabIndex = 29
        '
        'labelInfo
        '
        Me.labelInfo.AutoEllipsis = True
        Me.labelInfo.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.labelInfo.ForeColor = System.Drawing.Color.Silver
        Me.labelInfo.Location = New System.Drawing.Point(3, 578)
        Me.labelInfo.Name = "labelInfo"
        Me.labelInfo.Size = New System.Drawing.Size(526, 23)
        Me.labelInfo.TabIndex = 30
        Me.labelInfo.Text = "1 subtitle"
        Me.labelInfo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmColor
        '
        Me.cmColor.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.White, Me.Red, Me.Green, Me.Yellow, Me.Blue, Me.Magenta, Me.Cyan})
        Me.cmColor.Name = "cmColor"
        Me.cmColor.Size = New System.Drawing.Size(122, 158)
        '
        'White
        '
        Me.White.Name = "White"
        Me.White.Size = New System.Drawing.Size(121, 22)
        Me.White.Text = "White"
        '
        'Red
        '
        Me.Red.Name = "Red"
        Me.Red.Size = New System.Drawing.Size(121, 22)
        Me.Red.Text = "Red"
        '
        'Green
        '
        Me.Green.Name = "Green"
        Me.Green.Size = New System.Drawing.Size(121, 22)
        Me.Green.Text = "Green"
        '
        'Yellow
        '
        Me.Yellow.Name = "Yellow"
        Me.Yellow.Size = New System.Drawing.Size(121, 22)
        Me.Yellow.Text = "Yellow"
        '
        'Blue
        '
        Me.Blue.Name = "Blue"
        Me.Blue.Size = New System.Drawing.Size(121, 22)
        Me.Blue.Text = "Blue"
        '
        'Magenta
        '
        Me.Magenta.Name = "Magenta"
        Me.Magenta.Size = New System.Drawing.Size(121, 22)
        Me.Magenta.Text = "Magenta"
        '
        'Cyan
        '
        Me.Cyan.Name = "Cyan"
        Me.Cyan.Size = New System.Drawing.Size(121, 22)
        Me.Cyan.Text = "Cyan"
        '
        'cmRow
        '
        Me.cmRow.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Row1, Me.Row2, Me.Row3, Me.Row4, Me.Row5, Me.Row6, Me.Row7, Me.Row8, Me.Row9, Me.Row10, Me.Row11})
        Me.cmRow.Name = "cmRow"
        Me.cmRow.Size = New System.Drawing.Size(87, 246)
        '
        'Row1
        '
        Me.Row1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Row1.Name = "Row1"
        Me.Row1.Size = New System.Drawing.Size(86, 22)
        Me.Row1.Text = "01"
        '
        'Row2
        '
        Me.Row2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Row2.Name = "Row2"
        Me.Row2.Size = New System.Drawing.Size(86, 22)
        Me.Row2.Text = "02"
        '
        'Row3
        '
        Me.Row3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Row3.Name = "Row3"
        Me.Row3.Size = New System.Drawing.Size(86, 22)
        Me.Row3.Text = "03"
        '
        'Row4
        '
        Me.Row4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Row4.Name = "Row4"
        Me.Row4.Size = New System.Drawing.Size(86, 22)
        Me.Row4.Text = "04"
        '
        'Row5
        '
        Me.Row5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Row5.Name = "Row5"
        Me.Row5.Size = New System.Drawing.Size(86, 22)
        Me.Row5.Text = "05"
        '
        'Row6
        '
        Me.Row6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Row6.Name = "Row6"
        Me.Row6.Size = New System.Drawing.Size(86, 22)
        Me.Row6.Text = "06"
        '
        'Row7
        '
        Me.Row7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Row7.Name = "Row7"
        Me.Row7.Size = New System.Drawing.Size(86, 22)
        Me.Row7.Text = "07"
        '
        'Row8
        '
        Me.Row8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Row8.Name = "Row8"
        Me.Row8.Size = New System.Drawing.Size(86, 22)
        Me.Row8.Text = "08"
        '
        'Row9
        '
        Me.Row9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Row9.Name = "Row9"
        Me.Row9.Size = New System.Drawing.Size(86, 22)
        Me.Row9.Text = "09"
        '
        'Row10
        '
        Me.Row10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Row10.Name = "Row10"
        Me.Row10.Size = New System.Drawing.Size(86, 22)
        Me.Row10.Text = "10"
        '
        'Row11
        '
        Me.Row11.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Row11.Name = "Row11"
        Me.Row11.Size = New System.Drawing.Size(86, 22)
        Me.Row11.Text = "11"
        '
        'cmOutline
        '
        Me.cmOutline.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GS80, Me.ToolStripSeparator7, Me.GS82, Me.GS83, Me.GS84, Me.GS85})
        Me.cmOutline.Name = "cmOutline"
        Me.cmOutline.Size = New System.Drawing.Size(181, 120)
        '
        'GS80
        '
        Me.GS80.Name = "GS80"
        Me.GS80.Size = New System.Drawing.Size(180, 22)
        Me.GS80.Text = "None"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(177, 6)
        '
        'GS82
        '
        Me.GS82.Name = "GS82"
        Me.GS82.Size = New System.Drawing.Size(180, 22)
        Me.GS82.Text = "Box Outline"
        '
        'GS83
        '
        Me.GS83.Name = "GS83"
        Me.GS83.Size = New System.Drawing.Size(180, 22)
        Me.GS83.Text = "Ghost Box Outline"
        '
        'GS84
        '
        Me.GS84.Name = "GS84"
        Me.GS84.Size = New System.Drawing.Size(180, 22)
        Me.GS84.Text = "Stripe Outline"
        '
        'GS85
        '
        Me.GS85.Name = "GS85"
        Me.GS85.Size = New System.Drawing.Size(180, 22)
        Me.GS85.Text = "Ghost Stripe Outline"
        '
        'cmOpen
        '
        Me.cmOpen.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOpenSpotFile, Me.ToolStripSeparator9, Me.btnImport, Me.btnImportComments, Me.ToolStripMenuItem2, Me.btnImportStage36Project})
        Me.cmOpen.Name = "cmOpen"
        Me.cmOpen.Size = New System.Drawing.Size(255, 104)
        '
        'btnOpenSpotFile
        '
        Me.btnOpenSpotFile.Name = "btnOpenSpotFile"
        Me.btnOpenSpotFile.Size = New System.Drawing.Size(254, 22)
        Me.btnOpenSpotFile.Text = "Open Spot File..."
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(251, 6)
        '
        'btnImport
        '
        Me.btnImport.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuImportTextFile, Me.mnuImportPACFile, Me.mnuImportSRTFile, Me.mnuImportCustomOneTextFile})
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(254, 22)
        Me.btnImport.Text = "Import"
        '
        'mnuImportTextFile
        '
        Me.mnuImportTextFile.Name = "mnuImportTextFile"
        Me.mnuImportTextFile.Size = New System.Drawing.Size(188, 22)
        Me.mnuImportTextFile.Text = "Unformatted Text File"
        '
        'mnuImportPACFile
        '
        Me.mnuImportPACFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuImportPACFileArabic, Me.mnuImportPACFileChineseSimplified, Me.mnuImportPACFileChineseTraditional, Me.mnuImportPACFileCyrillic, Me.mnuImportPACFileGreek, Me.mnuImportPACFileHebrew, Me.mnuImportPACFileJapanese, Me.mnuImportPACFileKorean, Me.mnuImportPACFileLatin, Me.mnuImportPACFileThai})
        Me.mnuImportPACFile.Name = "mnuImportPACFile"
        Me.mnuImportPACFile.Size = New System.Drawing.Size(188, 22)
        Me.mnuImportPACFile.Text = "PAC File"
        '
        'mnuImportPACFileArabic
        '
        Me.mnuImportPACFileArabic.Name = "mnuImportPACFileArabic"
        Me.mnuImportPACFileArabic.Size = New System.Drawing.Size(176, 22)
        Me.mnuImportPACFileArabic.Text = "Arabic"
        '
        'mnuImportPACFileChineseSimplified
        '
        Me.mnuImportPACFileChineseSimplified.Name = "mnuImportPACFileChineseSimplified"
        Me.mnuImportPACFileChineseSimplified.Size = New System.Drawing.Size(176, 22)
        Me.mnuImportPACFileChineseSimplified.Text = "Chinese Simplified"
        '
        'mnuImportPACFileChineseTraditional
        '
        Me.mnuImportPACFileChineseTraditional.Name = "mnuImportPACFileChineseTraditional"
        Me.mnuImportPACFileChineseTraditional.Size = New System.Drawing.Size(176, 22)
        Me.mnuImportPACFileChineseTraditional.Text = "Chinese Traditional"
        '
        'mnuImportPACFileCyrillic
        '
        Me.mnuImportPACFileCyrillic.Name = "mnuImportPACFileCyrillic"
        Me.mnuImportPACFileCyrillic.Size = New System.Drawing.Size(176, 22)
        Me.mnuImportPACFileCyrillic.Text = "Cyrillic"
        '
        'mnuImportPACFileGreek
        '
        Me.mnuImportPACFileGreek.Name = "mnuImportPACFileGreek"
        Me.mnuImportPACFileGreek.Size = New System.Drawing.Size(176, 22)
        Me.mnuImportPACFileGreek.Text = "Greek"
        '
        'mnuImportPACFileHebrew
        '
        Me.mnuImportPACFileHebrew.Name = "mnuImportPACFileHebrew"
        Me.mnuImportPACFileHebrew.Size = New System.Drawing.Size(176, 22)
        Me.mnuImportPACFileHebrew.Text = "Hebrew"
        '
        'mnuImportPACFileJapanese
        '
        Me.mnuImportPACFileJapanese.Name = "mnuImportPACFileJapanese"
        Me.mnuImportPACFileJapanese.Size = New System.Drawing.Size(176, 22)
        Me.mnuImportPACFileJapanese.Text = "Japanese"
        '
        'mnuImportPACFileKorean
        '
        Me.mnuImportPACFileKorean.Name = "mnuImportPACFileKorean"
        Me.mnuImportPACFileKorean.Size = New System.Drawing.Size(176, 22)
        Me.mnuImportPACFileKorean.Text = "Korean"
        '
        'mnuImportPACFileLatin
        '
        Me.mnuImportPACFileLatin.Name = "mnuImportPACFileLatin"
        Me.mnuImportPACFileLatin.Size = New System.Drawing.Size(176, 22)
        Me.mnuImportPACFileLatin.Text = "Latin"
        '
        'mnuImportPACFileThai
        '
        Me.mnuImportPACFileThai.Name = "mnuImportPACFileThai"
        Me.mnuImportPACFileThai.Size = New System.Drawing.Size(176, 22)
        Me.mnuImportPACFileThai.Text = "Thai"
        '
        'mnuImportSRTFile
        '
        Me.mnuImportSRTFile.Name = "mnuImportSRTFile"
        Me.mnuImportSRTFile.Size = New System.Drawing.Size(188, 22)
        Me.mnuImportSRTFile.Text = "SRT File"
        '
        'mnuImportCustomOneTextFile
        '
        Me.mnuImportCustomOneTextFile.Name = "mnuImportCustomOneTextFile"
        Me.mnuImportCustomOneTextFile.Size = New System.Drawing.Size(188, 22)
        Me.mnuImportCustomOneTextFile.Text = "Custom One Text File"
        '
        'btnImportComments
        '
        Me.btnImportComments.Name = "btnImportComments"
        Me.btnImportComments.Size = New System.Drawing.Size(254, 22)
        Me.btnImportComments.Text = "Import Comments From Main File"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(251, 6)
        '
        'btnImportStage36Project
        '
        Me.btnImportStage36Project.Name = "btnImportStage36Project"
        Me.btnImportStage36Project.Size = New System.Drawing.Size(254, 22)
        Me.btnImportStage36Project.Text = "Import Stage 36 Project..."
        '
        'cmSave
        '
        Me.cmSave.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSaveSpotFile, Me.btnSaveSpotFileAs, Me.btnMergeFileSaveAs, Me.ToolStripSeparator6, Me.btnExportComments, Me.ToolStripSeparator10, Me.mnuSaveToMemory})
        Me.cmSave.Name = "cmSave"
        Me.cmSave.Size = New System.Drawing.Size(347, 126)
        '
        'btnSaveSpotFile
        '
        Me.btnSaveSpotFile.Name = "btnSaveSpotFile"
        Me.btnSaveSpotFile.Size = New System.Drawing.Size(346, 22)
        Me.btnSaveSpotFile.Text = "Save Spot File"
        '
        'btnSaveSpotFileAs
        '
        Me.btnSaveSpotFileAs.Name = "btnSaveSpotFileAs"
        Me.btnSaveSpotFileAs.Size = New System.Drawing.Size(346, 22)
        Me.btnSaveSpotFileAs.Text = "Save Spot File As..."
        '
        'btnMergeFileSaveAs
        '
        Me.btnMergeFileSaveAs.Name = "btnMergeFileSaveAs"
        Me.btnMergeFileSaveAs.Size = New System.Drawing.Size(346, 22)
        Me.btnMergeFileSaveAs.Text = "Merge With Main File And Save As Dual Language..."
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(343, 6)
        '
        'btnExportComments
        '
        Me.btnExportComments.Name = "btnExportComments"
        Me.btnExportComments.Size = New System.Drawing.Size(346, 22)
        Me.btnExportComments.Text = "Export As Comments To Main File"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(343, 6)
        '
        'mnuSaveToMemory
        '
        Me.mnuSaveToMemory.Enabled = False
        Me.mnuSaveToMemory.Name = "mnuSaveToMemory"
        Me.mnuSaveToMemory.Size = New System.Drawing.Size(346, 22)
        Me.mnuSaveToMemory.Text = "Save to Memory"
        '
        'cmTools
        '
        Me.cmTools.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnSyncCues, Me.btnCopyAllAttributes, Me.ToolStripMenuItem1, Me.btnCopySelectedAll, Me.btnInsertSelectedAll, Me.btnClearSelected, Me.ToolStripMenuItem3, Me.btnFindReplace, Me.ToolStripMenuItem4, Me.StopSyncingWithMainFileToolStripMenuItem})
        Me.cmTools.Name = "cmTools"
        Me.cmTools.Size = New System.Drawing.Size(399, 176)
        '
        'btnSyncCues
        '
        Me.btnSyncCues.Name = "btnSyncCues"
        Me.btnSyncCues.Size = New System.Drawing.Size(398, 22)
        Me.btnSyncCues.Text = "Sync All Cues to Main File"
        '
        'btnCopyAllAttributes
        '
        Me.btnCopyAllAttributes.Name = "btnCopyAllAttributes"
        Me.btnCopyAllAttributes.Size = New System.Drawing.Size(398, 22)
        Me.btnCopyAllAttributes.Text = "Sync All Attributes to Main File"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(395, 6)
        '
        'btnCopySelectedAll
        '
        Me.btnCopySelectedAll.Name = "btnCopySelectedAll"
        Me.btnCopySelectedAll.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.btnCopySelectedAll.Size = New System.Drawing.Size(398, 22)
        Me.btnCopySelectedAll.Text = "Copy Selected Subtitles to Main File (Overwrite)"
        '
        'btnInsertSelectedAll
        '
        Me.btnInsertSelectedAll.Name = "btnInsertSelectedAll"
        Me.btnInsertSelectedAll.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.btnInsertSelectedAll.Size = New System.Drawing.Size(398, 22)
        Me.btnInsertSelectedAll.Text = "Insert Selected Subtitles in Main File"
        '
        'btnClearSelected
        '
        Me.btnClearSelected.Name = "btnClearSelected"
        Me.btnClearSelected.Size = New System.Drawing.Size(398, 22)
        Me.btnClearSelected.Text = "Clear Selected Subtitles"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(395, 6)
        '
        'btnFindReplace
        '
        Me.btnFindReplace.Name = "btnFindReplace"
        Me.btnFindReplace.ShortcutKeys = CType(((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.Shift) _
                    Or System.Windows.Forms.Keys.F), System.Windows.Forms.Keys)
        Me.btnFindReplace.Size = New System.Drawing.Size(398, 22)
        Me.btnFindReplace.Text = "Find and Replace..."
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(395, 6)
        Me.ToolStripMenuItem4.Visible = False
        '
        'StopSyncingWithMainFileToolStripMenuItem
        '
        Me.StopSyncingWithMainFileToolStripMenuItem.CheckOnClick = True
        Me.StopSyncingWithMainFileToolStripMenuItem.Name = "StopSyncingWithMainFileToolStripMenuItem"
        Me.StopSyncingWithMainFileToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Alt Or System.Windows.Forms.Keys.Pause), System.Windows.Forms.Keys)
        Me.StopSyncingWithMainFileToolStripMenuItem.Size = New System.Drawing.Size(398, 22)
        Me.StopSyncingWithMainFileToolStripMenuItem.Text = "Stop Syncing Position with Main File"
        Me.StopSyncingWithMainFileToolStripMenuItem.Visible = False
        '
        'cmItalic
        '
        Me.cmItalic.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BoldToolStripMenuItem, Me.ItalicToolStripMenuItem, Me.UnderlineToolStripMenuItem})
        Me.cmItalic.Name = "cmItalic"
        Me.cmItalic.Size = New System.Drawing.Size(126, 70)
        '
        'BoldToolStripMenuItem
        '
        Me.BoldToolStripMenuItem.Name = "BoldToolStripMenuItem"
        Me.BoldToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.BoldToolStripMenuItem.Text = "Bold"
        '
        'ItalicToolStripMenuItem
        '
        Me.ItalicToolStripMenuItem.Name = "ItalicToolStripMenuItem"
        Me.ItalicToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.ItalicToolStripMenuItem.Text = "Italic"
        '
        'UnderlineToolStripMenuItem
        '
        Me.UnderlineToolStripMenuItem.Name = "UnderlineToolStripMenuItem"
        Me.UnderlineToolStripMenuItem.Size = New System.Drawing.Size(125, 22)
        Me.UnderlineToolStripMenuItem.Text = "Underline"
        '
        'InteropSubtitleHolder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.labelInfo)
        Me.Controls.Add(Me.labelRight)
        Me.Controls.Add(Me.labelBottom)
        Me.Controls.Add(Me.labelTop)
        Me.Controls.Add(Me.labelLeft)
        Me.Controls.Add(Me.panelInfoCurrent)
        Me.Controls.Add(Me.panelSubtitle)
        Me.Controls.Add(Me.ToolStripMain)
        Me.Controls.Add(Me.labelBottomNext)
        Me.Controls.Add(Me.labelTopNext)
        Me.Controls.Add(Me.labelRightNext)
        Me.Controls.Add(Me.labelLeftNext)
        Me.Controls.Add(Me.panelInfoNext)
        Me.Controls.Add(Me.panelSubtitleNext)
        Me.Controls.Add(Me.labelBottomLast)
        Me.Controls.Add(Me.labelTopLast)
        Me.Controls.Add(Me.labelRightLast)
        Me.Controls.Add(Me.labelLeftLast)
        Me.Controls.Add(Me.panelInfo)
        Me.Controls.Add(Me.panelSubtitleLast)
        Me.Name = "InteropSubtitleHolder"
        Me.Size = New System.Drawing.Size(533, 601)
        Me.panelSubtitleLast.ResumeLayout(False)
        Me.panelInfo.ResumeLayout(False)
        Me.panelInfo.PerformLayout()
        Me.panelInfoNext.ResumeLayout(False)
        Me.panelInfoNext.PerformLayout()
        Me.panelSubtitleNext.ResumeLayout(False)
        Me.ToolStripMain.ResumeLayout(False)
        Me.ToolStripMain.PerformLayout()
        Me.panelInfoCurrent.ResumeLayout(False)
        Me.panelInfoCurrent.PerformLayout()
        Me.cmColor.ResumeLayout(False)
        Me.cmRow.ResumeLayout(False)
        Me.cmOutline.ResumeLayout(False)
        Me.cmOpen.ResumeLayout(False)
        Me.cmSave.ResumeLayout(False)
        Me.cmTools.ResumeLayout(False)
        Me.cmItalic.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class

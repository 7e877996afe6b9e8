<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InteropListViewControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lv = New System.Windows.Forms.ListView
        Me.NumberColumnHeader = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.TextColumnHeader = CType(New System.Windows.Forms.ColumnHeader, System.Windows.Forms.ColumnHeader)
        Me.BorderPanel = New System.Windows.Forms.Panel()
        Me.BorderPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'lv
        '
        Me.lv.Alignment = System.Windows.Forms.ListViewAlignment.[Default]
        Me.lv.AllowColumnReorder = True
        Me.lv.AllowDrop = True
        Me.lv.BackColor = System.Drawing.SystemColors.Window
        Me.lv.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.NumberColumnHeader, Me.TextColumnHeader})
        Me.lv.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lv.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lv.ForeColor = System.Drawing.Color.Black
        Me.lv.FullRowSelect = True
        Me.lv.HideSelection = False
        Me.lv.LabelWrap = False
        Me.lv.Location = New System.Drawing.Point(1, 1)
        Me.lv.Margin = New System.Windows.Forms.Padding(0)
        Me.lv.MultiSelect = False
        Me.lv.Name = "lv"
        Me.lv.ShowGroups = False
        Me.lv.Size = New System.Drawing.Size(525, 330)
        Me.lv.TabIndex = 1
        Me.lv.TileSize = New System.Drawing.Size(400, 50)
        Me.lv.UseCompatibleStateImageBehavior = False
        Me.lv.View = System.Windows.Forms.View.Details
        '
        'NumberColumnHeader
        '
        Me.NumberColumnHeader.Tag = "1"
        Me.NumberColumnHeader.Text = ""
        Me.NumberColumnHeader.Width = 190
        '
        'TextColumnHeader
        '
        Me.TextColumnHeader.Tag = "2"
        Me.TextColumnHeader.Text = ""
        Me.TextColumnHeader.Width = 190
        '
        'BorderPanel
        '
        Me.BorderPanel.BackColor = System.Drawing.Color.LightGray
        Me.BorderPanel.Controls.Add(Me.lv)
        Me.BorderPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BorderPanel.Location = New System.Drawing.Point(0, 0)
        Me.BorderPanel.Name = "BorderPanel"
        Me.BorderPanel.Padding = New System.Windows.Forms.Padding(1)
        Me.BorderPanel.Size = New System.Drawing.Size(527, 332)
        Me.BorderPanel.TabIndex = 2
        '
        'InteropListViewControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.BorderPanel)
        Me.Name = "InteropListViewControl"
        Me.Size = New System.Drawing.Size(527, 332)
        Me.BorderPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lv As System.Windows.Forms.ListView
    Friend WithEvents NumberColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TextColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents BorderPanel As System.Windows.Forms.Panel

End Class

Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Text
Imports System.Runtime.InteropServices

<Microsoft.VisualBasic.ComClass(InteropSubtitleHolder.ClassId, InteropSubtitleHolder.InterfaceId, InteropSubtitleHolder.EventsId)> _
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class InteropSubtitleHolder
    Inherits System.Windows.Forms.UserControl

    'Component overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' With disposing False the call comes from the finalizer, and other managed objects may
        ' already be finalized. Only the base call below runs in that case. components is Nothing
        ' when nothing was ever added to it.
        If disposing AndAlso components IsNot Nothing Then
            ' Disposes everything held in the container, in the same call as the control itself.
            components.Dispose()
        End If
        ' Runs whether or not disposing is True. It releases the window handle and the child
        ' controls, so it must stay outside the If.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Container for designer components that are not child controls. Anything placed in it is
    ''' disposed together with this control.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Row3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Row4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Row5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Row6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Row7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Row8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Row9 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Row10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Row11 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmOutline As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents GS80 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents GS82 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GS83 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GS84 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GS85 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmOpen As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnOpenSpotFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnImportComments As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnImportStage36Project As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmSave As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnSaveSpotFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSaveSpotFileAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnMergeFileSaveAs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnExportComments As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cmTools As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents btnSyncCues As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCopyAllAttributes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCopySelectedAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnInsertSelectedAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnClearSelected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportTextFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportPACFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuImportPACFileArabic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportPACFileChineseSimplified As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportPACFileChineseTraditional As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportPACFileCyrillic As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportPACFileGreek As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportPACFileHebrew As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportPACFileLatin As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportPACFileJapanese As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportPACFileKorean As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportPACFileThai As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSaveToMemory As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImportSRTFile As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' A split button like btnOpen: a click on the main part raises SaveButtonClicked, and the save
    ''' menu gives the other save actions.
    ''' </summary>
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents mnuImportCustomOneTextFile As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' Also a split button, with the same split between a click on the main part and a click on a
    ''' drop-down item.
    ''' </summary>
    Friend WithEvents Italicise As System.Windows.Forms.ToolStripSplitButton
    Friend WithEvents cmItalic As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents BoldToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ItalicToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UnderlineToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnFontSize As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents FontSize8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontSize10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontSize12 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontSize14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontSize16 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FontSize18 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnFindReplace As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents StopSyncingWithMainFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

#Region "ComClass"

    '2980d070-5bfc-43d4-9270-c72d9e8750f5
    '0fde69ca-5d0a-430e-be31-85799b794b36
    '131eb52b-06a5-4800-b1d5-243de27b3f7b
    Public Const ClassId As String = "2980d070-5bfc-43d4-9270-c72d9e8750f5"
    ''' <summary>
    ''' ClassId above, this InterfaceId and EventsId below are the COM identities that ComClass
    ''' registers for the class, its default interface and its events interface. COM clients bind to
    ''' these GUIDs, so changing any of them cuts off those clients until they are re-registered and
    ''' rebuilt. All three must stay distinct from each other.
    ''' </summary>
    Public Const InterfaceId As String = "0fde69ca-5d0a-430e-be31-85799b794b36"
    ''' <summary>
    ''' Public Event members of this class reach COM clients through the events interface identified
    ''' here. Adding or removing an event, or changing its delegate signature, changes that
    ''' interface for every COM client.
    ''' </summary>
    Public Const EventsId As String = "131eb52b-06a5-4800-b1d5-243de27b3f7b"

    ''' <summary>
    ''' Event to handle double click on any label.
    ''' </summary>
    ''' <exclude />
    Public Event DblClick As DblClickEventHandler

    ''' <summary>
    ''' Event to handle LastLabelClick and clicks on any label in last subtitle row
    ''' </summary>
    ''' <exclude />
    Public Event LastSubtitleClicked As LastSubtitleClickedEventHandler

    ''' <summary>
    ''' Event to handle NextLabelClick and clicks on any label in next subtitle row.
    ''' </summary>
    ''' <exclude />
    Public Event NextSubtitleClicked As NextSubtitleClickedEventHandler

    ''' <summary>
    ''' Event to handle clicks on any label in current subtitle row.
    ''' </summary>
    ''' <exclude />
    Public Event CurrentSubtitleClicked As CurrentSubtitleClickedEventHandler

    ''' <summary>
    ''' Event for when any button is clicked.
    ''' </summary>
    ''' <exclude />
    Public Event ButtonClicked As ButtonClickedEventHandler

    ''' <summary>
    ''' Event to handle tools button drop down click.
    ''' </summary>
    ''' <exclude />
    Public Event ToolsDropDownButtonClicked As ToolsDropDownButtonClickedEventHandler

    ''' <summary>
    ''' Event to handle clicks on row dropdown.
    ''' </summary>
    ''' <exclude />
    Public Event RowDropDownClicked As RowDropDownClickedEventHandler

    ''' <summary>
    ''' Event to handle clicks on outline button.
    ''' </summary>
    ''' <exclude />
    Public Event OutlineButtonClicked As OutlineButtonClickedEventHandler

    ''' <summary>
    ''' Event to handle clicks on outline dropdown.
    ''' </summary>
    ''' <exclude />
    Public Event OutlineDropDownClicked As OutlineDropDownClickedEventHandler

    ''' <summary>
    ''' Event to handle clicks on color dropdown.
    ''' </summary>
    ''' <exclude />
    Public Event ColorDropDownClicked As ColorDropDownClickedEventHandler

    ''' <summary>
    ''' Event to handle clicks on open button.
    ''' </summary>
    ''' <exclude />
    Public Event OpenButtonClicked As OpenButtonClickedEventHandler

    ''' <summary>
    ''' Event to handle clicks on open dropdown.
    ''' </summary>
    ''' <exclude />
    Public Event OpenDropDownClicked As OpenDropDownClickedEventHandler

    ''' <summary>
    ''' Event to handle clicks on save button.
    ''' </summary>
    ''' <exclude />
    Public Event SaveButtonClicked As SaveButtonClickedEventHandler

    ''' <summary>
    ''' Event to handle clicks on save dropdown.
    ''' </summary>
    ''' <exclude />
    Public Event SaveDropDownClicked As SaveDropDownClickedEventHandler

    ''' <summary>
    ''' Event to handle clicks on tools dropdown.
    ''' </summary>
    ''' <exclude />
    Public Event ToolsDropDownClicked As ToolsDropDownClickedEventHandler

    ''' <summary>
    ''' Event to handle clicks on copy dropdown.
    ''' </summary>
    ''' <exclude />
    Public Event CopyDropDownClicked As CopyDropDownClickedEventHandler

    ''' <summary>
    ''' Event to handle clicks on encoding dropdown.
    ''' </summary>
    ''' <exclude />
    Public Event EncodingDropDownClicked As EncodingDropDownClickedEventHandler

    ''' <summary>
    ''' Event to handle clicks on italic button.
    ''' </summary>
    ''' <exclude />
    Public Event ItalicButtonClicked As ItalicButtonClickedEventHandler

    ''' <summary>
    ''' Event to handle clicks on italic.
    ''' </summary>
    ''' <exclude />
    Public Event ItalicDropDownClicked As ItalicDropDownClickedEventHandler

    ''' <summary>
    ''' Event to handle clicks on find replace.
    ''' </summary>
    ''' <exclude />
    Public Event FindReplaceClicked As FindReplaceClickedEventHandler

    ''' <summary>
    ''' Event to handle changes in syncing.
    ''' </summary>
    ''' <exclude />
    Public Event SyncingChanged As SyncingChangedEventHandler

#End Region

    ''' <summary>
    ''' The delegate types of the events, with the arguments their RaiseEvent sites pass.
    ''' </summary>
    Public Delegate Sub ClickEventHandler()
    Public Delegate Sub DblClickEventHandler()
    Public Delegate Sub LastSubtitleClickedEventHandler()
    Public Delegate Sub NextSubtitleClickedEventHandler()
    Public Delegate Sub CurrentSubtitleClickedEventHandler(ByVal shiftPressed As Boolean)
    Public Delegate Sub ButtonClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub ToolsDropDownButtonClickedEventHandler()
    Public Delegate Sub RowDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub OutlineButtonClickedEventHandler()
    Public Delegate Sub OutlineDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub ColorDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub OpenButtonClickedEventHandler()
    Public Delegate Sub OpenDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub SaveButtonClickedEventHandler()
    Public Delegate Sub SaveDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub ToolsDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub CopyDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub EncodingDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub ItalicButtonClickedEventHandler()
    Public Delegate Sub ItalicDropDownClickedEventHandler(ByVal ButtonName As String)
    Public Delegate Sub FindReplaceClickedEventHandler()
    Public Delegate Sub SyncingChangedEventHandler(ByVal stopSyncing As Boolean)
    Public Delegate Sub ImportTextOnlyFileEventHandler(ByVal lastIndex As Integer)
    Public Delegate Sub ImportPACFileEventHandler(ByVal lastIndex As Integer)
    Public Delegate Sub ImportSRTFileEventHandler(ByVal lastIndex As Integer)
    Public Delegate Sub ImportCustomTextOneFileEventHandler(ByVal lastIndex As Integer)

    ''' <exclude />
    Private m_Selected As Boolean

    ''' <exclude />
    Private m_encoding As Integer

    ''' <exclude />
    Private m_UseUnicode As Boolean

#Region "Charset Constants"

    ''' <exclude />
    Private Const CHARSET_WESTERN As Integer = 0 'Latin

    ''' <exclude />
    Private Const CHARSET_JAPANESE As Integer = 128

    ''' <exclude />
    Private Const CHARSET_KOREAN As Integer = 129

    ''' <exclude />
    Private Const CHARSET_JOHAB As Integer = 130

    ''' <exclude />
    Private Const CHARSET_CHINESE_SIMPLIFIED As Integer = 134

    ''' <exclude />
    Private Const CHARSET_CHINESE_TRADITIONAL As Integer = 136

    ''' <exclude />
    Private Const CHARSET_GREEK As Integer = 161

    ''' <exclude />
    Private Const CHARSET_TURKISH As Integer = 162

    ''' <exclude />
    Private Const CHARSET_VIETNAMESE As Integer = 163

    ''' <exclude />
    Private Const CHARSET_HEBREW As Integer = 177

    ''' <exclude />
    Private Const CHARSET_ARABIC As Integer = 178

    ''' <exclude />
    Private Const CHARSET_BALTIC As Integer = 186

    ''' <exclude />
    Private Const CHARSET_CYRILLIC As Integer = 204

    ''' <exclude />
    Private Const CHARSET_THAI As Integer = 222

    ''' <exclude />
    Private Const CHARSET_CENTRAL_EUROPEAN As Integer = 238 'East Europe

#End Region

    ''' <exclude />
    Public Event ImportTextOnlyFile As ImportTextOnlyFileEventHandler

    ''' <exclude />
    Public Event ImportPACFile As ImportPACFileEventHandler

    ''' <exclude />
    Public Event ImportSRTFile As ImportSRTFileEventHandler

    ''' <exclude />
    Public Event ImportCustomTextOneFile As ImportCustomTextOneFileEventHandler

    ''' <exclude />
    Private m_PACCharset As Integer

    ''' <exclude />
    Dim m_fontSizeSmall As Boolean 'Font size


End Class

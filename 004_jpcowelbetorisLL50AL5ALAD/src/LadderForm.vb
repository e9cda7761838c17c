' Declares the fields, constants and disposal logic that a Windows Forms editor form shares with
' the other parts of its partial class. It covers menu and toolbar controls, timers, grid sizing
' and drawing resources, and status labels. It also holds undo and redo snapshot lists,
' autocomplete lists for text entry, and communication bookkeeping. A Win32 LoadImage import, with
' matching flag constants, loads images from file. No logic runs here beyond Dispose and the field
' initializers.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Imports Microsoft.VisualBasic.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.ComponentModel


<DesignerGenerated()> _
Partial Public Class LadderForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' フォームデザイナーで使用可能なコンポーネントリスト
    ''' </summary>
    ''' <remarks></remarks>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' あらゆるリソースをクリーンアップします。
    ''' </summary>
    <DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes MyBase.Dispose run even if disposing the component container throws,
        ' so the form's window handle is still released.
        Try
            ' When disposing is False the call comes from finalization, where other managed
            ' objects may already be finalized, so the container is left alone. A Nothing
            ' container is skipped.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these fields. Assigning a new instance to a field
    ''' moves those handlers onto it automatically.
    ''' </summary>
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InsertRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReplaceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommandPaletteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BodyOperationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommandWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgramCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LadderProgramNameToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BurnoutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConstantSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisplayFormatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormatDecimalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FormatHexToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DetailDisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents CutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' Only this timer is declared WithEvents. Timer_CommFail, Timer_ResetWait and Timer_GridPaint
    ''' are plain fields, so their Tick events fire nothing unless AddHandler wires them.
    ''' </summary>
    Friend WithEvents Timer_CommCycle As System.Windows.Forms.Timer
    Friend WithEvents ImageListMonitor As System.Windows.Forms.ImageList
    Friend WithEvents TabPageUser As System.Windows.Forms.TabPage

    ''' <summary>
    ''' Win32 LoadImage constants: IMAGE_CURSOR picks the image type, and LR_LOADFROMFILE treats the
    ''' name as a file path. Flags are combined with Or, for example 16 Or 32768 gives 32784.
    ''' </summary>
    Private Const IMAGE_CURSOR As Integer = 2
    Private Const LR_LOADFROMFILE As Integer = 16
    Private Const LR_SHARD As Integer = 32768

    Private _myOwner As IL5A_LAD
    Private substanceOwner As Base
    Private _host As IL5A_Host
    Private _paraVer As String
    Private _nimoniccTextPath As String
    Private _ladderSetting As IL5A_LAD.LadderSettings
    Private _ladderState As IL5A_LAD.LadderStatus
    Private _formType As ShowFormType
    ''' <summary>
    ''' Array of LadderClass entries for the form's working data. The undo and redo lists below
    ''' store whole arrays of the same type.
    ''' </summary>
    Private _LadderCampasData() As IL5A_LAD.LadderClass
    Private LadderProgramForm_StatusStrip As System.Windows.Forms.StatusStrip
    Private LadderProgramForm_ToolStrip As System.Windows.Forms.ToolStrip
    Private LadderMonitor_StatusStrip As StatusStripMonitor
    Private LadderMonitor_ToolStrip As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' Public, so code outside the form can read or change the selected sheet type directly.
    ''' </summary>
    Public SelectSheetType As Base.sheetType
    Private _editMode As GridEditMode
    Public Const No As String = "No"
    Private _useRowNo As Integer
    ''' <summary>
    ''' Each list entry is a complete LadderClass array snapshot, not a single change. Memory
    ''' therefore grows with both history length and data size. The _tmp lists have the same shape,
    ''' so snapshots can move between them.
    ''' </summary>
    Private _undoData As List(Of IL5A_LAD.LadderClass())
    Private _redoData As List(Of IL5A_LAD.LadderClass())
    Private _tmpUndoData As List(Of IL5A_LAD.LadderClass())
    Private _tmpRedoData As List(Of IL5A_LAD.LadderClass())
    ''' <summary>
    ''' Holds one LadderClass at a time, so a new copy replaces whatever was stored before.
    ''' </summary>
    Private _clipData As IL5A_LAD.LadderClass
    Private folderInfo As IL5A_Host.FolderInfo
    Private isSheetCancelFlg As Boolean
    Private Timer_CommFail As System.Windows.Forms.Timer
    Private Timer_ResetWait As System.Windows.Forms.Timer
    Private Timer_GridPaint As System.Windows.Forms.Timer

    ''' <summary>
    ''' Normal cells are 66 by 66 pixels, and monitor rows are 85 pixels high, 19 taller. A grid of
    ''' 10 rows is 660 pixels high normally and 850 in monitor height.
    ''' </summary>
    Public Const CELL_HEIGHT_NORMAL As Integer = 66
    Private Const CELL_HEIGHT_MONITOR As Integer = 85
    Public Const CELL_WIDTH As Integer = 66
    ''' <summary>
    ''' ROW_HEADER_FORMAT pads row numbers to three digits, so row 7 shows as "007". Row 1234 keeps
    ''' all four digits, because the format sets a minimum width, not a maximum.
    ''' </summary>
    Private Const ROW_HEADER_WIDTH As Integer = 53
    Private Const ROW_HEADER_FORMAT As String = "000"
    ''' <summary>
    ''' These colors are instance fields, not Const, because VB allows Const only for primitive
    ''' types, strings and enums.
    ''' </summary>
    Private CELL_BORDER_COLOR As System.Drawing.Color = System.Drawing.Color.Gainsboro
    Private CELL_SELECTION_BACKCOLOR As System.Drawing.Color = System.Drawing.Color.LightSkyBlue
    Public Const GRID_EDGE_WIDTH As Integer = 3
    Private Const BLANK_TOP_REGISTER As Integer = 5
    Private Const POST_DRAW_MONITOR_Y As Integer = 70

    ''' <summary>
    ''' Each font is a new GDI+ object created per form instance. The brushes are the shared stock
    ''' brushes from System.Drawing.Brushes, which belong to the framework and must not be disposed.
    ''' </summary>
    Private CommandFont As System.Drawing.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 8.0F)
    Private CommandBrush As System.Drawing.Brush = System.Drawing.Brushes.Black
    Private RegisterFont As System.Drawing.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 8.0F)
    Private RegisterBrush As System.Drawing.Brush = System.Drawing.Brushes.Navy
    Private CommentFont As System.Drawing.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 9.0F)
    Private CommentBrush As System.Drawing.Brush = System.Drawing.Brushes.DarkGreen
    Private MonitorFont As System.Drawing.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 8.0F)
    Private MonitorBrush As System.Drawing.Brush = System.Drawing.Brushes.Red
    Private OptionFont As System.Drawing.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 6.0F)
    Private OptionBrush As System.Drawing.Brush = System.Drawing.Brushes.DarkOrange

    Private lblEditMode_lbl As System.Windows.Forms.ToolStripStatusLabel
    Private lblEditMode As System.Windows.Forms.ToolStripStatusLabel
    Private lblMaxStep As System.Windows.Forms.ToolStripStatusLabel
    Private lblSlash_lbl As System.Windows.Forms.ToolStripStatusLabel
    Private lblNowStep As System.Windows.Forms.ToolStripStatusLabel
    Private lblStep_lbl As System.Windows.Forms.ToolStripStatusLabel
    Private lblLeftPadding As System.Windows.Forms.ToolStripStatusLabel
    Private lblRightBlank As System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' The cursor file name format embeds the COMMAND_NO token. Replacing that token with a number
    ''' formatted as "000", for example 5, would give "005CUR.Cur".
    ''' </summary>
    Private CmdPaletteButton() As System.Windows.Forms.ToolStripButton
    Private CmdPaletteNo() As Integer
    Private Const CMDPALETTE_CURSOL_FORMAT As String = "@COMMAND_NO@CUR.Cur"
    Private Const COMMAND_NO As String = "@COMMAND_NO@"
    Private Const COMMAND_NO_FORMAT As String = "000"
    Private SelectCmdNo As Integer
    Private custom_ladder_name As String

    ''' <summary>
    ''' AutoCompleteStringCollection instances supply suggestion lists to text boxes. Each
    ''' collection is separate, so changing one leaves the others unchanged.
    ''' </summary>
    Private LDRegList As System.Windows.Forms.AutoCompleteStringCollection
    Private STRegList As System.Windows.Forms.AutoCompleteStringCollection
    Private APPRegInputList As System.Windows.Forms.AutoCompleteStringCollection
    Private APPRegOutputList As System.Windows.Forms.AutoCompleteStringCollection
    Private TimeClockRegList As System.Windows.Forms.AutoCompleteStringCollection
    Private TIMBitRegList As System.Windows.Forms.AutoCompleteStringCollection
    Private CNTBitRegList As System.Windows.Forms.AutoCompleteStringCollection
    Private TIMBit_BKRegList As System.Windows.Forms.AutoCompleteStringCollection
    Private CNTBit_BKRegList As System.Windows.Forms.AutoCompleteStringCollection

    ''' <summary>
    ''' Arrays of menu items and toolbar buttons let groups of controls be handled together, for
    ''' example enabled or disabled in one loop.
    ''' </summary>
    Private LadProg_MenuBarList() As System.Windows.Forms.ToolStripMenuItem
    Private LadProg_EditToolBarList() As System.Windows.Forms.ToolStripButton
    Private LadMoni_MenuBarList() As System.Windows.Forms.ToolStripMenuItem
    Private CanEditFlg As Boolean
    ''' <summary>
    ''' BeforeTextValue sits beside the register text box and holds a prior text value, so an entry
    ''' can be compared with it or put back.
    ''' </summary>
    Private txtRegister As System.Windows.Forms.TextBox
    Private BeforeTextValue As String
    Private ShortCutMenu_Ladder As System.Windows.Forms.ContextMenuStrip
    Private lblLoad_lbl As System.Windows.Forms.ToolStripStatusLabel
    Private lblLoad As System.Windows.Forms.ToolStripStatusLabel
    Private lblPercent_lbl As System.Windows.Forms.ToolStripStatusLabel
    Private lblOpeState_lbl As System.Windows.Forms.ToolStripLabel
    Private cboLadderMode As System.Windows.Forms.ToolStripComboBox
    Private btn1Scan As ToolStripBaseBotton
    ''' <summary>
    ''' Both DataTables are created empty with each form instance, so they are never Nothing, even
    ''' before any rows or columns are added.
    ''' </summary>
    Private cboRunList As DataTable = New DataTable
    Private cboStopList As DataTable = New DataTable
    Private _LadderModeValue As ModeLadder
    Private lblLadderPErr As ToolStripBaseLabel
    Private lblLadderOver As ToolStripBaseLabel
    ''' <summary>
    ''' VB array bounds are upper indexes, so subtracting 1 gives exactly one slot per CommType
    ''' name. Four names give bound 3 and four elements.
    ''' </summary>
    Private _CommExecType() As IL5A_Host.CommExecType = New IL5A_Host.CommExecType([Enum].GetNames(GetType(CommType)).Length - 1) {}
    Private CommRequest As IL5A_Host.uCommRequest
    Private Const CommKbn_DIFFERENCE As Integer = 50
    ''' <summary>The connect line that fills open cells of a row</summary>
    Private Const CommKbn_NOR As Integer = LadderCommand.CONNECT

    ''' <summary>
    ''' CommCount and NextTime are plain per-instance fields. They start at 0 and DateTime.MinValue
    ''' until assigned.
    ''' </summary>
    Private CommCount As Integer
    Private NextTime As DateTime
    Private DPHash As Hashtable
    Private DPParam() As IL5A_Host.DPList
    ''' <summary>
    ''' 4 and 2 are distinct powers of two, so combining them with Or gives 6, from which either
    ''' value can still be tested with And.
    ''' </summary>
    Private Const LADERR_P_ERR_BIT As Integer = 4
    Private Const LADERR_OVER_BIT As Integer = 2

    ''' <summary>
    ''' Declare Ansi marshals the file name as an ANSI string, matching the LoadImageA entry point.
    ''' The Win32 call returns zero when loading fails, so callers must check the result before
    ''' using it as a handle.
    ''' </summary>
    Public Declare Ansi Function LoadImage Lib "user32.dll" Alias "LoadImageA" (ByVal hinst As Integer, ByVal lpszName As String, ByVal uType As Integer, ByVal cxDesired As Integer, ByVal cyDesired As Integer, ByVal fuLoad As Integer) As Integer
End Class

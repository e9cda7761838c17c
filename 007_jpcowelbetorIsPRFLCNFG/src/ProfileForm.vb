' Holds the designer-managed half of a Windows Forms editor window: the fields for its controls,
' the events it raises to its owner, the private state that its other partial-class code works on,
' and the constructor that builds the controls. The constructor calls InitializeComponent, which
' must run before any control field is touched. Dispose releases the components container first
' and then lets the base Form clean up. Several reference fields start as Nothing and must be
' assigned before use. Option Strict rejects implicit narrowing conversions and late binding, so
' every conversion in this class must be written out.
Option Strict On
Option Explicit On

Imports System.ComponentModel
Imports System.Xml.Serialization
Imports jp.co.welbetor.[is].PRFLCNFG.Module_ProfileForm
Imports System.Collections.Generic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ProfileForm
    Inherits System.Windows.Forms.Form

    'Form は dispose をオーバーライドして、コンポーネントの一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs even if disposing the container throws,
        ' so the window handle and base resources are always released.
        Try
            ' disposing is False when the call comes from the finalizer, where other managed
            ' objects may already be gone, so the container is only disposed on an explicit
            ' Dispose. The container stays Nothing when the designer created no components that
            ' need it, hence the check.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Runs last, after this class's own cleanup, so the base Form can release its handle
            ' and child controls.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers elsewhere in the partial class attach with Handles clauses.
    ''' Assigning a new control to one of these fields moves those handlers to the new instance.
    ''' Every one of them is Nothing until InitializeComponent runs.
    ''' </summary>
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents RegTree As RegisterTree
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents MapTreeView As System.Windows.Forms.TreeView
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so its handler can touch the controls
    ''' directly without Invoke.
    ''' </summary>
    Friend WithEvents TimUpdate As System.Windows.Forms.Timer
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InsertRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectTreeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterTreeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AreaPlaceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KoteiDatadetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AreaCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SortToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents CutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents UndoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RedoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents WordSizeSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableLayoutPanelArea As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TabPgCtl As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents SplitContainerGrid As System.Windows.Forms.SplitContainer
    Friend WithEvents TableLayoutPanelLeft As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelHeaderRead As System.Windows.Forms.Label
    Friend WithEvents dgvReadArea As System.Windows.Forms.DataGridView
    ''' <summary>
    ''' Columns of dgvReadArea. In DataGridView the checkbox and combo box column types carry typed
    ''' cell values, which differ from the plain text in the other columns.
    ''' </summary>
    Friend WithEvents ReadGrid_Col_Type As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ReadGrid_Col_WordPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReadGrid_Col_BitPos As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReadGrid_Col_Adr As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ReadGrid_Col_ParaSign As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReadGrid_Col_ParaName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReadGrid_Col_DRegSign As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReadGrid_Col_DRegNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ReadGrid_Col_BitNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TableLayoutPanelRDSize As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelRDSizeStr As System.Windows.Forms.Label
    Friend WithEvents LabelRDSize As System.Windows.Forms.Label
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanelRight As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelHeaderWrite As System.Windows.Forms.Label
    ''' <summary>
    ''' These columns keep designer default names, so the number in a name says nothing about which
    ''' grid or position it belongs to.
    ''' </summary>
    Friend WithEvents DataGridViewTextBoxColumn3 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn5 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn6 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn7 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn21 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn22 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn2 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn2 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn8 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn9 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn10 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn23 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn24 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn3 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn11 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn3 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn13 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn14 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn15 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn25 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn26 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewCheckBoxColumn4 As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn16 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn17 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewComboBoxColumn4 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn18 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn19 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn20 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn27 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn28 As System.Windows.Forms.DataGridViewTextBoxColumn

#Region "イベントハンドラ定数定義"
    ''' <summary>
    ''' Raising an event with no subscriber does nothing, so the owner has to subscribe before the
    ''' form raises it if it wants to receive the result.
    ''' </summary>
    Public Event ProfileFormResult As ProfileFormResultEventHandler

    ' <イベントハンドラ定義>
    Public Event ProfileForm_ToolBarSetting As ProfileForm_ToolBarSettingEventHandler

    Public Event ProfileForm_InitializeToolBar As ProfileForm_InitializeToolBarEventHandler

#End Region

#Region "プライベートメンバー変数"
    ' メンバー変数
    Private _profileData As L5ADeviceSheet
    Private _prfproperty As PRFProperty
    Private _prfstatus As PRFStatus

    ''' <summary>
    ''' Starts as Cancel, so a form that closes without code setting another value reports Cancel.
    ''' </summary>
    Private _result As ProfileFormResults = ProfileFormResults.Cancel
    ''' <summary>
    ''' A VB array bound of 1 means two elements, indexes 0 and 1. Both are Nothing until assigned.
    ''' </summary>
    Private cmdAreaTblPg(1) As CommandTablePage

    ' <メンバー変数定義>
    ' グリッドコントロールで未選択時にフォーカスアウトする問題対策用
    Private fixedRowBackColor As Color

    'タブのページ
    Private selectedPageNo As Integer

    '全てのアドレスとデバイスレジスタ情報
    Private allRegInfo As List(Of ModelDRegInfo)
    ''全てのアドレスとデバイスレジスタの関係
    Private hashAdrDreg As Hashtable

    ''' <summary>
    ''' Starts as Nothing and holds an editing control only after one has been assigned, so any use
    ''' must first check for Nothing or it will throw NullReferenceException.
    ''' </summary>
    Private textEditCtl As DataGridViewTextBoxEditingControl = Nothing
    Private comboEditCtl As DataGridViewComboBoxEditingControl = Nothing
    'コンテキストメニュー
    Private GridContextMenu As ContextMenuStrip = Nothing
    Private CopyShortMenuItem As ToolStripMenuItem = Nothing
    Private CutShortMenuItem As ToolStripMenuItem = Nothing
    Private PasteShortMenuItem As ToolStripMenuItem = Nothing
    Private DeleteShortMenuItem As ToolStripMenuItem = Nothing
    Private InsertRowShortMenuItem As ToolStripMenuItem = Nothing
    Private DeleteRowShortMenuItem As ToolStripMenuItem = Nothing
    ''' <summary>
    ''' A Const is compiled into every place that uses it, so changing it means rebuilding the code
    ''' that reads it.
    ''' </summary>
    Private Const MAX_UNDO_COUNT As Integer = 5
    ''' <summary>
    ''' Declared without New, so both lists are Nothing until created, and an Add before then throws
    ''' NullReferenceException.
    ''' </summary>
    Private UndoData As List(Of UndoRedoInfomation)
    Private RedoData As List(Of UndoRedoInfomation)

    ''リードソートしたフラグ
    Private isChgReadSort As Boolean = False
    ''ライトソートしたフラグ
    Private isChgWriteSort As Boolean = False
    ''グリッドでEnterキーが押され、値が変わった場合に値をチェックした状態かを管理するフラグ
    Private gridEnterKeyFlg As Boolean = False
    ''グリッドでEnterキーが押され、値が変わった場合の値のチェック結果を管理するフラグ
    Private gridValidatingErrFlg As Boolean = False
    ''グリッドで右クリックをしたかを管理するフラグ
    Private rightClick_flg As Integer = 0
    ''CCLink情報(Boolean)
    Private _isCCLink As Boolean

    ''' <summary>
    ''' Grid references start as Nothing and the counter starts at 0 until code assigns them.
    ''' </summary>
    Private _areaIN_DataGridView As DataGridView
    Private _areaOUT_DataGridView As DataGridView
    Private _ccLinkBitRowCount As Integer
    ''画面の再読込をしているかを管理するフラグ
    Private _IsReloading As Boolean

#End Region

    ''' <summary>
    ''' Every WithEvents control field is Nothing until InitializeComponent runs here, so nothing in
    ''' the class may use a control before this call completes.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class

' MDIParent is the designer-managed part of the main window. It declares the menus, tool strips,
' tool strip panels and status strip as WithEvents fields, and the references the window keeps to
' its child forms and to communication objects. It also holds the working state kept between print
' calls. Every field lives on the instance, so the other parts of this Partial class share it.
' Dispose releases the designer's component container before handing over to the base Form's own
' disposal.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IMDIParent

    ''' <summary>
    ''' Holds components that are not controls. It may still be Nothing when Dispose runs, which is
    ''' why Dispose tests it before calling Dispose on it.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Because these fields are WithEvents, handler methods elsewhere in the class can attach with
    ''' Handles clauses. Assigning a different instance to a field moves those handlers to the new
    ''' object.
    ''' </summary>
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusStrip As System.Windows.Forms.StatusStrip
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteToolStripButton As System.Windows.Forms.ToolStripButton
    ''' <summary>
    ''' There is one ToolStripPanel for each edge of the form, so tool strips can be docked or
    ''' dragged to the top, left, bottom or right.
    ''' </summary>
    Friend WithEvents ToolStripPanelTop As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ToolStripPanelLeft As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ToolStripPanelBottom As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ToolStripPanelRight As System.Windows.Forms.ToolStripPanel
    Friend WithEvents CommunicationMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompareCommunicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugEditProfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugNoCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugSaveDownloadfileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenDeviceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveDeviceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompareFilesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UndoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents RedoToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents InsertRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteRowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AreaCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TableListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectionSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SortToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LanguageSwitchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LanguageEnglishToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' These child-form and helper references stay Nothing until code assigns them. Any use must
    ''' first check that the instance exists.
    ''' </summary>
    Private _l5adevicesheet As L5ADeviceSheet
    Private _prfstatus As PRFStatus
    Private _startform As StartForm
    Private _profileForm As ProfileForm
    Private _DataMenuForm As DataMenuForm
    Private _connectionForm As ConnectionForm

    Private _property As PRFProperty
    ''' <summary>
    ''' The list is Nothing until it is created, so adding to it or looping over it needs a prior
    ''' assignment.
    ''' </summary>
    Private _ModbusMasterAllRegisterList As List(Of RegisterManager.DRegisterInfo)

    Private _Comm As Communication
    Private _communicationDialog As CommunicationDialog
    Private _DREG As Communication.DREGMode
    ''' <summary>
    ''' An unassigned DateTime holds DateTime.MinValue. Any "now is past the limit" test made before
    ''' this field is set therefore passes at once.
    ''' </summary>
    Private _opennetworkboard_waitlimit As System.DateTime

    Private _printDeviceSheet As L5ADeviceSheet

    ''' <summary>
    ''' These fields come in read and write pairs. The Integer(,) fields are rectangular
    ''' two-dimensional arrays, and all four stay Nothing until they are allocated.
    ''' </summary>
    Private _rdCmdTble As CommandTablePage()
    Private _wrCmdTble As CommandTablePage()
    Private _rdfixed As Integer(,)
    Private _wrfixed As Integer(,)



    Private Const NEPTUNE_INITIALIZED_PASS As String = "UTAdvanced_INIT"


    ''' <summary>
    ''' Keeping the delegate in a field lets the same instance be given to both AddHandler and
    ''' RemoveHandler. Removal only succeeds when it is given a delegate equal to the one that was
    ''' added.
    ''' </summary>
    Private print_click As System.EventHandler
    ''' <summary>
    ''' Integer flags start at 0 and Boolean flags start at False. Because these are instance
    ''' fields, their values carry over from one print call to the next unless code resets them.
    ''' </summary>
    Private printend_flg As Integer
    Private direction_flg As Integer
    ''' <summary>
    ''' A compile-time constant of 3, shared by every use in the class.
    ''' </summary>
    Private Const areapage_max As Integer = 3
    Private _currentPage As Integer
    Private _printDate As String
    Private PrintInitialize As Boolean
    Private cancelPrintFlg As Boolean

    Private ppDialog As PrintPreviewDialog
    ''' <summary>
    ''' These index counters keep their position between calls, so a sequence of calls can resume
    ''' where the previous one stopped. A new run starts from stale values unless they are set back
    ''' first.
    ''' </summary>
    Private page_index As Integer
    Private connect_index As Integer
    Private prf_index As Integer
    Private bit_index As Integer
    Private word_index As Integer
    Private word_flg As Boolean

    Private cclink_fixedIndex As Integer
    Private detail_flg As Boolean
    Private connection_flg As Boolean
    Private chg_line_flg As Integer

    Private Font_DataArea As Font
    Private header_flg As Integer
    ''' <summary>
    ''' Hashtable is not generic, so keys and values are stored as Object and reads need a cast to
    ''' their real type.
    ''' </summary>
    Private hash As Hashtable

    ''' <summary>
    ''' This attribute makes the debugger step over this method as non-user code.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure MyBase.Dispose still runs even if disposing the component
        ' container throws.
        Try
            ' disposing is False when the call comes from finalization. In that case the managed
            ' components are left alone and only the base class cleanup runs.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

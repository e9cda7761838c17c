' Windows Forms designer half of a communication settings dialog, holding the controls for
' choosing a front serial port, RS485 bus or Ethernet link, hex and decimal input boxes, a result
' list, connect, execute and disconnect buttons, alarm labels, a sequence timer and a status
' strip. Dispose frees the designer's component container before the base form releases its own
' resources. Beside the controls, the class declares an event for communication requests and
' private state for request timing, parameter tables, Modbus master and slave objects, and version
' markers, all of which start at their type defaults.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only on an explicit Dispose (disposing True), and the Nothing
        ' check covers a form whose designer never created a container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both branches, so the form's own window resources are freed even
        ' when there is nothing in components.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers bind to these controls through Handles clauses, and Friend
    ''' lets code elsewhere in the same assembly reach them.
    ''' </summary>
    Friend WithEvents GroupBoxFront As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxRS485 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxEthernet As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonFront As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBoxFront_Serial As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButtonRS485 As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAddress As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxBoud_Rate As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxParity As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxStop_Bit As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxRS485_Serial As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonEthernet As System.Windows.Forms.RadioButton
    Friend WithEvents TextBoxHex As System.Windows.Forms.TextBox
    Friend WithEvents RadioButtonHex As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonDec As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxDecimal As System.Windows.Forms.TextBox
    Friend WithEvents ButtonConnect As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonExec As System.Windows.Forms.Button
    Friend WithEvents ButtonDisconnect As System.Windows.Forms.Button
    Friend WithEvents GroupBoxAlarm As System.Windows.Forms.GroupBox
    Friend WithEvents LabelALM_PV As System.Windows.Forms.Label
    Friend WithEvents LabelALM_AD As System.Windows.Forms.Label
    Friend WithEvents LabelALM_PA As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxSerialaddress As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, so its handlers can touch these controls
    ''' directly.
    ''' </summary>
    Friend WithEvents TimerSequence As System.Windows.Forms.Timer
    Friend WithEvents TextBoxIP As System.Windows.Forms.TextBox
    Friend WithEvents StatusStripMonitor1 As StatusStripMonitor
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabelMSG As System.Windows.Forms.ToolStripStatusLabel

    ''' <summary>
    ''' The event's signature comes from the CommnunicationDialog_CommRequestEventHandler delegate,
    ''' and its name must keep that spelling wherever it is raised or handled.
    ''' </summary>
    Public Event CommnunicationDialog_CommRequest As CommnunicationDialog_CommRequestEventHandler

#Region "Constants and Enum"
    ''' <summary>
    ''' The on and off register values are plain Integers 1 and 0.
    ''' </summary>
    Public Const REGISTER_BIT_ON_VALUE As Integer = &H1
    Public Const REGISTER_BIT_OFF_VALUE As Integer = &H0 '0x0000'

    ''' <summary>
    ''' These @-wrapped tokens, named for time, address, size and total, are distinct fixed strings
    ''' for use in progress text.
    ''' </summary>
    Private Const PROGRESS_TIME As String = "@TIME@"
    Private Const PROGRESS_ADDRESS As String = "@ADDRESS@"
    Private Const PROGRESS_SIZE As String = "@SIZE@"
    Private Const PROGRESS_TOTAL As String = "@TOTAL@"

#End Region

#Region "私有変数"
    '私用変数
    Private _Disconnect As Boolean
    ''' <summary>
    ''' Until assigned, this DateTime holds DateTime.MinValue, and the Boolean beside it starts as
    ''' False.
    ''' </summary>
    Private _CommRequestTime As DateTime
    Private _CommRecived As Boolean

    Private _commCondition As CommCondition

    Private _USE_PARA_VER As String

    '通信ダイアログのインスタンスの型
    Private _dialogType As CommunicationDialogType

    ''' <summary>
    ''' Arrays declared without bounds stay Nothing until they are assigned or ReDim'd, so any
    ''' access before then needs a check.
    ''' </summary>
    Private _CommExecType() As IMDIParent.CommExecType
    Private CommRequest As IMDIParent.uCommRequest

    'システムフォルダから取り込んだパラメータ情報
    Private _param() As IMDIParent.TS_PARAMETER_TABLE

    'オーナモードバックアップ用
    Private _alarmstatus() As Integer
    Private _sys_model As String
    Private _sys_mstype As Integer
    Private _mscode1 As String

    'podnet対応

    Private _NPTl5adatasystem As IMDIParent.L5A_DataSystem


    Private _modeusb As Integer
    Private _prof_writting As Integer

    Private _quitDialog As Boolean
    Private _execButtonStatus As Boolean

    Private _host As IMDIParent


#Region "INF series"
    Private _INF As INF
#End Region

#Region "Constants for Profile Version"
    ''' <summary>
    ''' The two negative codes (-1, -2) cannot clash with the positive series numbers 5 and 2, so
    ''' GREEN_SERIES (-2) and INF_SERIES_GREEN (2) stay separate values.
    ''' </summary>
    Private Const NOT_NEPTUNE_SERIES As Integer = -1
    Private Const GREEN_SERIES As Integer = -2
    Private Const INF_SERIES_NEPTUNE As Integer = 5
    Private Const INF_SERIES_GREEN As Integer = 2
#End Region
#Region "podnet対応"
    ''' <summary>
    ''' Date is the VB alias for DateTime, so this limit starts at DateTime.MinValue.
    ''' </summary>
    Private _opennetworkboard_waitlimit As Date

    Private _modbusmaster As ModbusMaster
    Private _modbusslave As ModbusSlave
    Private _modbusslaveIndex As Integer
    Private _flashUtil As flashUtil
    Private _l5ADeviceSheet As L5ADeviceSheet

    Private _prfStatus As PRFStatus

    Private _initialized_reloadindex As Integer

    ''' <summary>
    ''' Both Version fields are Nothing until set, and comparing against them before then needs a
    ''' null check.
    ''' </summary>
    Private _ecu_ver_e3 As Version

    Private _ecu_ver_e1 As Version

    ''' <summary>
    ''' System.Version parses "1.01.01" as 1.1.1 and "1.01.02" as 1.1.2, so the UT3 string compares
    ''' one build higher.
    ''' </summary>
    Private Const INITIALIZEDPROFILE_VER As String = "1.01.01"

    Private Const INITIALIZEDPROFILE_VER_UT3 As String = "1.01.02"

    Private _CanWriteHiSpeedCommand As Boolean

#End Region
#Region "NeptuneBasicSpec"

    Private neptModel As IMDIParent.L5A_DataSystem.SYS_MODELS

    ''' <summary>
    ''' The list is Nothing until it is constructed, and so is the model value's enum default of 0.
    ''' </summary>
    Private neptDregList As List(Of RegisterManager.DRegisterInfo)

#End Region 'NeptuneBasicSpec

#End Region

#Region "プロパティ"
    ''' <summary>
    ''' Starts False, so the initialized command stays off unless it is set.
    ''' </summary>
    Private _useInitializedCommand As Boolean

#End Region
End Class

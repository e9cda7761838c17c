Imports jp.co.welbetor.[is].LL50A.L5A_MNG

''' <summary>
''' モニタ(チューニング / レジスタモニタ)のプラグイン。ホストから Show で開かれ、
''' 通信要求をホストへ渡し(CommRequest)、その応答を画面へ返す(CommReturn)。
''' </summary>
Public Class Base
    Implements IL5A_MNT

#Region "通信テーブルの添字(RegisterTuning.MonitorCommTypes の並び)"
    ''' <summary>
    ''' Each constant takes its value from the matching RegisterTuning.MonitorCommTypes member, so
    ''' the numbers follow that enumeration's order; the read and write kinds of the same setting
    ''' (for example MoveModeRead and MoveModeWrite) are separate entries.
    ''' </summary>
    Public Const COMM_WINDOW_OPEN As Integer = RegisterTuning.MonitorCommTypes.WindowOpen
    Public Const COMM_DATA_MONITOR As Integer = RegisterTuning.MonitorCommTypes.CommCycle
    Public Const COMM_DATASET_WINDOW_CLOSE As Integer = RegisterTuning.MonitorCommTypes.DataSetWindowClose
    Public Const COMM_REGISTER_CHANGE_MODE As Integer = RegisterTuning.MonitorCommTypes.KahenRegister
    Public Const COMM_DATASET_WINDOW_OPEN As Integer = RegisterTuning.MonitorCommTypes.DataSetWindowRead
    Public Const COMM_DATASET_WINDOW_WRITE As Integer = RegisterTuning.MonitorCommTypes.DataSetWindowWrite
    Public Const COMM_MOVE_MODE_Write As Integer = RegisterTuning.MonitorCommTypes.MoveModeWrite
    Public Const COMM_CAM_Write As Integer = RegisterTuning.MonitorCommTypes.CAMWrite
    Public Const COMM_AUTOMAN_Write As Integer = RegisterTuning.MonitorCommTypes.AutoManWrite
    Public Const COMM_REMOTELOCAL_WRITE As Integer = RegisterTuning.MonitorCommTypes.RemoteLocalWrite
    Public Const COMM_AUTOTUNING_WRITE As Integer = RegisterTuning.MonitorCommTypes.AutoTuningWrite
    Public Const COMM_VALVE_WRITE As Integer = RegisterTuning.MonitorCommTypes.ValveWrite
    Public Const COMM_MOVE_MODE_OPEN As Integer = RegisterTuning.MonitorCommTypes.MoveModeRead
    Public Const COMM_CAM_OPEN As Integer = RegisterTuning.MonitorCommTypes.CAMRead
    Public Const COMM_AUTOMAN_OPEN As Integer = RegisterTuning.MonitorCommTypes.AutoManRead
    Public Const COMM_REMOTELOCAL_OPEN As Integer = RegisterTuning.MonitorCommTypes.RemoteLocalRead
    Public Const COMM_AUTOTUNING_OPEN As Integer = RegisterTuning.MonitorCommTypes.AutoTuningRead
    Public Const COMM_VALVE_OPEN As Integer = RegisterTuning.MonitorCommTypes.ValveRead
#End Region

    ''' <summary>レジスタ値の表示形式</summary>
    Public Enum Format
        ''' <summary>
        ''' The numeric values matter because WriteXml saves the format as an integer and ReadXml
        ''' casts it back, so 0 reloads as decimal and 1 as hexadecimal.
        ''' </summary>
        DecimalFormat = 0
        HexFormat = 1
    End Enum

    ''' <summary>
    ''' Holds the single open monitor window; it is set to Nothing when the window closes or its
    ''' opening is cancelled, which lets Show create a fresh one next time.
    ''' </summary>
    Private _form As RegisterTuning
    Private _host As IL5A_Host
    Private _l5aStatus As IL5A_Host.L5AStatus
    ''' <summary>
    ''' Created up front so MonitorSetting, TrendColors and TrendColors_UP have an object to return
    ''' before any settings are loaded; ReadXml replaces the whole object rather than editing it.
    ''' </summary>
    Private _monitorSetting As New IL5A_MNT.MonitorSettings
    Private _folderInfo As IL5A_Host.FolderInfo
    ''' <summary>
    ''' Starts as decimal and changes only through GetFormat or a Format element found by ReadXml.
    ''' </summary>
    Private _format As Format = Format.DecimalFormat

    Public Event ExitToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Implements IL5A_MNT.ExitToolStripMenuItemClick
    Public Event EnvironmentalSettingToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs) Implements IL5A_MNT.EnvironmentalSettingToolStripMenuItemClick
    Public Event ClosedMonitor(ByVal status As IL5A_Host.monitorStatus) Implements IL5A_MNT.ClosedMonitor
    ''' <summary>
    ''' The result is passed ByRef so the host's handler can report whether it accepted the request;
    ''' CommRequested reads it back after raising the event.
    ''' </summary>
    Public Event CommRequest(ByVal uCommRequest As IL5A_Host.uCommRequest, ByRef result As Boolean) Implements IL5A_MNT.CommRequest

#Region "プロパティ"
    Public ReadOnly Property PluginInfo As IL5A_MNT.PluginInformation Implements IL5A_MNT.PluginInfo
        Get
            Dim info As IL5A_MNT.PluginInformation
            info.Name = My.Application.Info.AssemblyName
            info.Version = My.Application.Info.Version
            info.Description = My.Application.Info.Description
            Return info
        End Get
    End Property

    ''' <summary>モニタ画面を開いているか</summary>
    Public ReadOnly Property IsExecute As Boolean Implements IL5A_MNT.IsExecute
        Get
            ' Checking IsDisposed as well as Nothing covers a window that has been disposed but
            ' whose field has not yet been cleared.
            Return _form IsNot Nothing AndAlso Not _form.IsDisposed
        End Get
    End Property

    Public Property L5AStatus As IL5A_Host.L5AStatus Implements IL5A_MNT.L5AStatus
        Get
            ' Created on first read, so callers such as ChangeImeMode always get an object even if
            ' the host never assigned one.
            If _l5aStatus Is Nothing Then _l5aStatus = New IL5A_Host.L5AStatus
            Return _l5aStatus
        End Get
        Set(ByVal value As IL5A_Host.L5AStatus)
            _l5aStatus = value
        End Set
    End Property

    Public Property MonitorSetting As IL5A_MNT.MonitorSettings Implements IL5A_MNT.MonitorSetting
        Get
            Return _monitorSetting
        End Get
        Set(ByVal value As IL5A_MNT.MonitorSettings)
            _monitorSetting = value
        End Set
    End Property

    Public Property Host As IL5A_Host Implements IL5A_MNT.Host
        Get
            Return _host
        End Get
        Set(ByVal value As IL5A_Host)
            _host = value
        End Set
    End Property

    Public Property USE_PARA_VER As String Implements IL5A_MNT.USE_PARA_VER
    Public Property SYS_MODEL As String Implements IL5A_MNT.SYS_MODEL
    Public Property MSCode1 As String Implements IL5A_MNT.MSCode1
    Public Property IPAddress As String Implements IL5A_MNT.IPAddress
    Public Property SerialAddress As String Implements IL5A_MNT.SerialAddress
    Public Property DLLType As IL5A_Host.DLLType Implements IL5A_MNT.DLLType
    Public Property CTLMD As Integer Implements IL5A_MNT.CTLMD

    Public Property FolderInfo As IL5A_Host.FolderInfo Implements IL5A_MNT.FolderInfo
        Get
            ' Created on first read in the same way as L5AStatus, so callers never get Nothing
            ' unless the setter stored Nothing and the getter then replaced it.
            If _folderInfo Is Nothing Then _folderInfo = New IL5A_Host.FolderInfo
            Return _folderInfo
        End Get
        Set(ByVal value As IL5A_Host.FolderInfo)
            _folderInfo = value
        End Set
    End Property

    ''' <summary>レジスタ値の表示形式(画面を閉じた時の形式で次を開く)</summary>
    Public Property GetFormat As Format
        Get
            Return _format
        End Get
        Set(ByVal value As Format)
            _format = value
        End Set
    End Property

    ''' <summary>トレンド色(MonitorSetting のチューニング設定)</summary>
    Public ReadOnly Property TrendColors As IL5A_MNT.MonitorSettings.TrendColors
        Get
            Return _monitorSetting.TuningSetting.TrendColors
        End Get
    End Property

    Public ReadOnly Property TrendColors_UP As IL5A_MNT.MonitorSettings.TrendColors
        Get
            Return _monitorSetting.TuningSetting.TrendColors_UP
        End Get
    End Property

    ''' <summary>開いているモニタ画面(無ければ Nothing)</summary>
    Public ReadOnly Property MonitorForm As RegisterTuning
        Get
            Return _form
        End Get
    End Property
#End Region

#Region "画面"
    ''' <summary>
    ''' モニタ画面を作り、小数点一覧と開幕の通信要求を出す。画面は開幕の応答(CommReturn)を受けてから表示する。
    ''' </summary>
    Public Sub Show(ByVal MonitorType As IL5A_MNT.MonitorType) Implements IL5A_MNT.Show
        ' A second Show while a window is open only brings the existing window to the front, so
        ' only one monitor window exists at a time whatever MonitorType is passed.
        If IsExecute Then
            _form.Activate()
            Exit Sub
        End If
        _form = New RegisterTuning
        _form.isTuning = (MonitorType = IL5A_MNT.MonitorType.Tuning)
        _form.MyOwner = Me
        _form.USE_PARA_VER = USE_PARA_VER
        _form.SetModelAndCode(SYS_MODEL, MSCode1)
        ' The window becomes an MDI child only when the host is itself a Form acting as an MDI
        ' container; otherwise it opens as a top-level window.
        If TypeOf _host Is Form AndAlso DirectCast(_host, Form).IsMdiContainer Then
            _form.MdiParent = DirectCast(_host, Form)
        End If
        ' Handlers are attached before any communication starts, so a cancel or close raised
        ' during the first requests already reaches this class.
        AddHandler _form.FormClosed, AddressOf Form_FormClosed
        AddHandler _form.FormOpenCancel, AddressOf Form_FormOpenCancel
        AddHandler _form.ExitToolStripMenuItem.Click, AddressOf ExitToolStripMenuItem_Click
        AddHandler _form.EnvironmentalSettingToolStripMenuItem.Click, AddressOf EnvironmentalSettingToolStripMenuItem_Click

        ' The window is not shown here; it stays hidden until CommReturn receives the window-open
        ' reply.
        _form.CommGetDPList()
        ' The first request can end with the window already gone, for example through
        ' Form_FormOpenCancel, which disposes it and clears _form, so the open request is only
        ' sent to a live window.
        If _form Is Nothing OrElse _form.IsDisposed Then Exit Sub
        _form.CommWindwoOpen()
    End Sub

    Private Sub Form_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' _form is cleared before ClosedMonitor is raised, so a host reacting to the event already
        ' sees IsExecute as False and may call Show again.
        _form = Nothing
        RaiseEvent ClosedMonitor(IL5A_Host.monitorStatus.Normal)
    End Sub

    Private Sub Form_FormOpenCancel()
        ' The window was never shown, so it is disposed here and the host is told with a separate
        ' status that it closed while still opening.
        If _form IsNot Nothing Then _form.Dispose()
        _form = Nothing
        RaiseEvent ClosedMonitor(IL5A_Host.monitorStatus.ExecluteFromOpening)
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent ExitToolStripMenuItemClick(sender, e)
    End Sub

    Private Sub EnvironmentalSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent EnvironmentalSettingToolStripMenuItemClick(sender, e)
    End Sub

    Public Sub RegisterTuningResize() Implements IL5A_MNT.RegisterTuningResize
        If IsExecute Then _form.RegisterTuning_SizeChage()
    End Sub

    Public Sub ToolbarPrintAction() Implements IL5A_MNT.ToolbarPrintAction
        If IsExecute Then _form.PrintToolStripMenuItem_Click(Me, EventArgs.Empty)
    End Sub

    Public Sub ChangeImeMode() Implements IL5A_MNT.ChangeImeMode
        ' When DisableImeMode is True the input method editor is turned off for the window;
        ' otherwise the window leaves the IME state alone.
        If IsExecute Then _form.ImeMode = If(L5AStatus.DisableImeMode, ImeMode.Disable, ImeMode.NoControl)
    End Sub

    Public Sub ChangePrivateFunction() Implements IL5A_MNT.ChangePrivateFunction
    End Sub

    ''' <summary>ホストのタイトルでメッセージを表示する</summary>
    Public Function NeptuneMsgBox(ByVal Prompt As String, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
        Return _host.NeptuneMsgBox(Prompt, Buttons)
    End Function
#End Region

#Region "通信"
    ''' <summary>通信要求をホストへ渡す(受け付けられたら True)</summary>
    Public Function CommRequested(ByVal uCommRequest As IL5A_Host.uCommRequest) As Boolean
        ' Starts as False, so if no handler is attached to CommRequest the request counts as
        ' refused.
        Dim result As Boolean = False
        RaiseEvent CommRequest(uCommRequest, result)
        Return result
    End Function

    ''' <summary>通信の応答を画面へ渡す。開幕の応答で画面を表示する。</summary>
    Public Sub CommReturn(ByVal CommReceive As IL5A_Host.uCommReceive) Implements IL5A_MNT.CommReturn
        If Not IsExecute Then Exit Sub
        ' A local copy is kept because form.CommReturn may close the window, and Form_FormClosed
        ' then sets _form to Nothing while the checks below still need the object.
        Dim form As RegisterTuning = _form
        form.CommReturn(CommReceive)
        ' Only the first window-open reply matters here: once the window is visible, later replies
        ' of that type skip this block.
        If CommReceive.SourceId_Kbn = IL5A_Host.CommunicationTypes.TuningWindowOpen AndAlso Not form.Visible AndAlso Not form.IsDisposed Then
            ' A normal end reveals the window; any other error code disposes it and reports the
            ' opening as cancelled, so a failed open never appears on screen.
            If CommReceive.Errcd = IL5A_Host.RSSEQ_ERR.NORMAL_END Then
                form.Show()
            Else
                Form_FormOpenCancel()
            End If
        End If
    End Sub
#End Region

#Region "設定の保存(IXmlSerializable)"
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    ''' <summary>MonitorSetting を読む(WriteXml の形)</summary>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml
        ' The reader's current element is the wrapper that encloses the Tuning, Register and
        ' Format children written by WriteXml; elements are looked up by name, so their order does
        ' not matter.
        Dim root As XElement = XElement.ReadFrom(reader)
        ' Values are read into a new settings object, so missing elements keep that object's
        ' defaults rather than the previously loaded values.
        Dim setting As New IL5A_MNT.MonitorSettings
        Dim tuning As XElement = root.Element("Tuning")
        If tuning IsNot Nothing Then
            ReadStandard(tuning, setting.TuningSetting.Standard)
            ReadColors(tuning.Element("TrendColors"), setting.TuningSetting.TrendColors)
            ReadColors(tuning.Element("TrendColors_UP"), setting.TuningSetting.TrendColors_UP)
            If tuning.Element("BackColor") IsNot Nothing Then setting.TuningSetting.BackColor = CInt(tuning.Element("BackColor").Value)
            If tuning.Element("BackColor_UP") IsNot Nothing Then setting.TuningSetting.BackColor_UP = CInt(tuning.Element("BackColor_UP").Value)
        End If
        Dim register As XElement = root.Element("Register")
        If register IsNot Nothing Then ReadStandard(register, setting.RegisterMonitorSetting.Standard)
        ' If Format is absent the current display format is kept.
        If root.Element("Format") IsNot Nothing Then _format = CType(CInt(root.Element("Format").Value), Format)
        ' The new settings replace the old ones only after every element has been parsed, so a
        ' CInt failure on a bad number leaves the previous settings in place.
        _monitorSetting = setting
    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml
        Dim t As IL5A_MNT.MonitorSettings.TuningSettings = _monitorSetting.TuningSetting
        ' Colour arrays are stored as comma-separated integers, for example {255, 65280} becomes
        ' "255,65280", which ReadColors splits back into the same positions.
        Dim tuning As New XElement("Tuning", StandardElements(t.Standard),
                                   New XElement("TrendColors", String.Join(",", t.TrendColors.Colors)),
                                   New XElement("TrendColors_UP", String.Join(",", t.TrendColors_UP.Colors)),
                                   New XElement("BackColor", t.BackColor),
                                   New XElement("BackColor_UP", t.BackColor_UP))
        tuning.WriteTo(writer)
        ' Register and Format are written as siblings after Tuning, matching the three names
        ' ReadXml looks for under the root.
        Call New XElement("Register", StandardElements(_monitorSetting.RegisterMonitorSetting.Standard)).WriteTo(writer)
        Call New XElement("Format", CInt(_format)).WriteTo(writer)
    End Sub

    Private Shared Function StandardElements(ByVal s As IL5A_MNT.MonitorSettings.MonitorStandardSetting) As XElement()
        ' These four element names are the ones ReadStandard looks for, so renaming one here
        ' requires the same change there.
        Return New XElement() {New XElement("SamplingInterval", s.SamplingInterval),
                               New XElement("SamplingInterval_UP", s.SamplingInterval_UP),
                               New XElement("RegisterKeyName", String.Join(",", s.RegisterKeyName)),
                               New XElement("RegisterKeyName_UP", String.Join(",", s.RegisterKeyName_UP))}
    End Function

    ''' <summary>
    ''' Each interval is read only when its element exists, so an older file without the _UP entries
    ''' leaves those fields at their defaults.
    ''' </summary>
    Private Shared Sub ReadStandard(ByVal e As XElement, ByVal s As IL5A_MNT.MonitorSettings.MonitorStandardSetting)
        If e.Element("SamplingInterval") IsNot Nothing Then s.SamplingInterval = CInt(e.Element("SamplingInterval").Value)
        If e.Element("SamplingInterval_UP") IsNot Nothing Then s.SamplingInterval_UP = CInt(e.Element("SamplingInterval_UP").Value)
        ReadNames(e.Element("RegisterKeyName"), s.RegisterKeyName)
        ReadNames(e.Element("RegisterKeyName_UP"), s.RegisterKeyName_UP)
    End Sub

    Private Shared Sub ReadNames(ByVal e As XElement, ByVal names As String())
        If e Is Nothing Then Exit Sub
        Dim values As String() = e.Value.Split(","c)
        ' Only as many entries as both arrays hold are copied: with "A,B" and a four-slot array,
        ' slots 0 and 1 become A and B and slots 2 and 3 keep their values, while surplus values
        ' are dropped; an empty element yields one empty string for slot 0.
        For i As Integer = 0 To Math.Min(values.Length, names.Length) - 1
            names(i) = values(i)
        Next
    End Sub

    Private Shared Sub ReadColors(ByVal e As XElement, ByVal colors As IL5A_MNT.MonitorSettings.TrendColors)
        If e Is Nothing Then Exit Sub
        Dim values As String() = e.Value.Split(","c)
        ' Copies as ReadNames does, but each entry goes through CInt, so an empty or non-numeric
        ' entry throws and the load stops before _monitorSetting is replaced.
        For i As Integer = 0 To Math.Min(values.Length, colors.Colors.Length) - 1
            colors.Colors(i) = CInt(values(i))
        Next
    End Sub
#End Region

End Class

' Stand-in plug-in host, not part of the product: the plain MDI parent window that loads the
' plug-ins 002-006 (their Base classes, by reflection from the dlls next to this exe), hands
' itself in as their IL5A_Host, forwards PAR_*/PTN_* to part 005's IL5A_LLP and answers their
' communication requests from the stand-in controller's register bank (stubs/Device).
' Start: Host.exe STP|PAR|PARCUSTOM|LAD|LADMONITOR|LADDEBUG|TUNING|REGISTER [ladder file *.xml] [register file]
' (without a register file, registers.txt next to the exe gives the controller's first values; a
' ladder data file, told by its extension .xml, is the ladder the editor and the monitor open)
' Other developers add the IL5A_Host members of their parts in Host.<Part>.vb pieces of this class;
' this core holds the members of IL5A_Host.vb and the window registry (VisibleWindow ...) and
' SaveProperty.
Imports System.Reflection

Partial Public Class Host
    Inherits Form
    Implements IL5A_Host

    ''' <summary>What the command line asked to open</summary>
    Private ReadOnly _target As String
    ''' <summary>Parameter tables (part 005)</summary>
    Private _llp As IL5A_LLP
    Private WithEvents _stp As IL5A_STP
    Private WithEvents _par As IL5A_PAR
    Private WithEvents _lad As IL5A_LAD
    Private WithEvents _mnt As IL5A_MNT
    ''' <summary>The stand-in controller (its register bank answers the plug-ins' requests; not started as a server)</summary>
    Private ReadOnly _device As New LL50ADevice.DeviceServer
    Private ReadOnly _bank As LL50ADevice.RegisterBank = _device.Bank
    Private _pendingComm As Integer
    ''' <summary>Requests and replies are written to the console when LL50A_HOST_TRACE is set</summary>
    Private ReadOnly _trace As Boolean = Not String.IsNullOrEmpty(Environment.GetEnvironmentVariable("LL50A_HOST_TRACE"))
    Private ReadOnly _subWindows As New Dictionary(Of IL5A_Host.TypeSubWindow, Form)
    Private ReadOnly _visibleWindows As New Dictionary(Of IL5A_Host.TypeSubWindow, Boolean)

    Private ReadOnly _folderInfo As New IL5A_Host.FolderInfo
    Private ReadOnly _dataSystem As New IL5A_Host.L5A_DataSystem
    Private ReadOnly _status As New IL5A_Host.L5AStatus
    Private _modified As Boolean

    Public Shared Sub Main(ByVal args As String())
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Application.SetUnhandledExceptionMode(UnhandledExceptionMode.CatchException)
        Dim files As String() = args.Skip(1).ToArray()
        Dim window As New Host(If(args.Length > 0, args(0), "PAR"), files.FirstOrDefault(AddressOf IsLadderFile))
        ' register values to start with, in the stand-in controller's register file format
        Dim registers As String = If(files.FirstOrDefault(Function(f) Not IsLadderFile(f)), IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "registers.txt"))
        If IO.File.Exists(registers) Then window._device.LoadRegisters(registers)
        ' a plug-in's fault is reported and leaves the host running
        AddHandler Application.ThreadException,
            Sub(sender As Object, e As Threading.ThreadExceptionEventArgs)
                Console.Error.WriteLine(e.Exception.ToString())
                window.ShowStatus(e.Exception.GetType().Name & ": " & e.Exception.Message)
            End Sub
        Application.Run(window)
    End Sub

    ''' <summary>The host of the target named on the command line (with a ladder file: the ladder LAD, LADMONITOR and LADDEBUG open)</summary>
    Public Sub New(ByVal target As String, Optional ByVal ladderFile As String = Nothing)
        _target = target.Trim().ToUpperInvariant()
        _ladderFile = ladderFile
        InitializeComponent()
        ' the host merges its children's menus itself (OnMdiChildActivate), not Mono's MDI client, which
        ' activates a child chosen from the Window menu or clicked, or closes the last one, without
        ' OnMdiChildActivate: then on the child's Activated and when it is gone
        MainMenu.AllowMerge = False
        Dim client As MdiClient = Controls.OfType(Of MdiClient)().Single()
        AddHandler client.ControlAdded, Sub(sender As Object, e As ControlEventArgs) AddHandler DirectCast(e.Control, Form).Activated, AddressOf MergeLater
        AddHandler client.ControlRemoved, Sub() If IsHandleCreated AndAlso Not Disposing Then BeginInvoke(New MethodInvoker(AddressOf ActivateChildLeft)) Else MergeActiveChild()
        InstallData()
        _llp = LoadPlugin(Of IL5A_LLP)("L5A_LLP")
        If _llp IsNot Nothing Then
            Dim models As New IL5A_Host.ModelDLLReference
            models.Initialize()
            _llp.DLLNameSeriesList = models
            _llp.DefaultDLLType = IL5A_Host.DLLType.UT5x
        End If
        _dataSystem.SYSCODE_STD.SYS_MODEL = IL5A_Host.L5A_DataSystem.SYS_MODELS.UT55A
        _dataSystem.CTLMD = IL5A_Host.ControlMode.Single
        _dataSystem.PARA_VER = GetLatestPARA_VER(IL5A_Host.DLLType.UT5x)
        _status.HasSystemdata = True
        _status.LadderState = New IL5A_LAD.LadderStatus
        ShowStatus()
    End Sub

    ''' <summary>The parameter-table version the plug-ins work on (newest UT5x)</summary>
    Public ReadOnly Property PARA_VER As String
        Get
            Return _dataSystem.PARA_VER
        End Get
    End Property

    ''' <summary>Folders under the data folder ($LL50A_DATA)</summary>
    Public ReadOnly Property FolderInfo As IL5A_Host.FolderInfo
        Get
            Return _folderInfo
        End Get
    End Property

    ''' <summary>Registers of the stand-in controller</summary>
    Public ReadOnly Property RegisterBank As LL50ADevice.RegisterBank
        Get
            Return _bank
        End Get
    End Property

    Private Sub ShowStatus(Optional ByVal message As String = "")
        StatusLabel.Text = String.Format("{0}  PARA_VER={1}  LLP={2}  data={3}  {4}", _target, PARA_VER,
                                         If(_llp Is Nothing, "missing", "loaded"), _folderInfo.CommonAppDataFolder, message)
        Text = "LL50A stand-in host - " & _target & If(_modified, " *", "")
    End Sub

#Region "Plug-ins"
    ''' <summary>
    ''' Installs what is shipped next to the exe into the data folder, as an installer would: the
    ''' parameter tables (UT5xPAR10401.dll ...) into the Table folder, the ladder data (Ladder\) below
    ''' CommonAppDataFolder. Newer files replace older ones.
    ''' </summary>
    Private Sub InstallData()
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        Dim files As New List(Of KeyValuePair(Of String, String))
        For Each table As String In IO.Directory.GetFiles(dir, "*PAR?????.dll")
            files.Add(New KeyValuePair(Of String, String)(table, IO.Path.Combine(_folderInfo.TableFolder, IO.Path.GetFileName(table))))
        Next
        Dim ladder As String = IO.Path.Combine(dir, "Ladder")
        If IO.Directory.Exists(ladder) Then
            IO.Directory.CreateDirectory(IO.Path.Combine(_folderInfo.CommonAppDataFolder, "Ladder"))
            For Each file As String In IO.Directory.GetFiles(ladder)
                files.Add(New KeyValuePair(Of String, String)(file, IO.Path.Combine(_folderInfo.CommonAppDataFolder, "Ladder", IO.Path.GetFileName(file))))
            Next
        End If
        For Each f As KeyValuePair(Of String, String) In files
            If Not IO.File.Exists(f.Value) OrElse IO.File.GetLastWriteTimeUtc(f.Value) < IO.File.GetLastWriteTimeUtc(f.Key) Then IO.File.Copy(f.Key, f.Value, True)
        Next
    End Sub

    ''' <summary>
    ''' Creates the plug-in class implementing T from jp.co.welbetor.is.LL50A.&lt;part&gt;.dll (or
    ''' jpcowelbetorisLL50A&lt;part without _&gt;.dll) next to this exe; Nothing if it is not there.
    ''' </summary>
    Private Function LoadPlugin(Of T As Class)(ByVal part As String) As T
        Dim dir As String = AppDomain.CurrentDomain.BaseDirectory
        For Each name As String In New String() {"jp.co.welbetor.is.LL50A." & part, "jpcowelbetorisLL50A" & part.Replace("_", "")}
            Dim path As String = IO.Path.Combine(dir, name & ".dll")
            If Not IO.File.Exists(path) Then Continue For
            Dim asm As Assembly = Assembly.LoadFrom(path)
            Dim types As Type()
            Try
                types = asm.GetTypes()
            Catch ex As ReflectionTypeLoadException
                types = ex.Types.Where(Function(x) x IsNot Nothing).ToArray()
            End Try
            Dim pluginType As Type = types.FirstOrDefault(Function(x) GetType(T).IsAssignableFrom(x) AndAlso Not x.IsAbstract AndAlso Not x.IsInterface)
            If pluginType IsNot Nothing Then Return DirectCast(Activator.CreateInstance(pluginType), T)
        Next
        Return Nothing
    End Function

    Private Sub Host_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Try
            OpenTarget()
        Catch ex As Exception
            ShowStatus(ex.GetType().Name & ": " & ex.Message)
            Console.Error.WriteLine(ex.ToString())
        End Try
    End Sub

    ''' <summary>Creates the plug-in named on the command line, hands it the host's data and calls its entry point.</summary>
    Private Sub OpenTarget()
        Select Case _target
            Case "STP"
                _stp = LoadPlugin(Of IL5A_STP)("L5A_STP")
                If _stp Is Nothing Then Throw New IO.FileNotFoundException("L5A_STP plug-in not found next to the host")
                _stp.Host = Me
                _stp.PARA_VER = PARA_VER
                _stp.DLLType = IL5A_Host.DLLType.UT5x
                _stp.L5A_DataSystem = _dataSystem
                _stp.L5AStatus = _status
                _stp.L5A_StepData = New IL5A_STP.L5A_DataStep
                _stp.PatternSetting = New IL5A_STP.PatternSettings
                _stp.LEVL_PARA = IL5A_Host.LEVL_PARAMETER.CONF_LEVL_ADVANCE
                _stp.Show()
            Case "PAR", "PARCUSTOM"
                _par = LoadPlugin(Of IL5A_PAR)("L5A_PAR")
                If _par Is Nothing Then Throw New IO.FileNotFoundException("L5A_PAR plug-in not found next to the host")
                _par.Host = Me
                _par.PARA_VER = PARA_VER
                _par.DataParameter = New IL5A_PAR.L5A_DataParameter
                _par.L5AStatus = _status
                _par.LEVL_PARA = IL5A_Host.LEVL_PARAMETER.CONF_LEVL_ADVANCE
                ConfigureParameterWindow()
                If _target = "PAR" Then _par.Show() Else _par.ShowCustom(0)
            Case "LAD", "LADMONITOR", "LADDEBUG"
                _lad = LoadPlugin(Of IL5A_LAD)("L5A_LAD")
                If _lad Is Nothing Then Throw New IO.FileNotFoundException("L5A_LAD plug-in not found next to the host")
                _lad.Host = Me
                _lad.L5A_DataSystem = _dataSystem
                _lad.L5AStatus = _status
                Dim settings As New IL5A_LAD.LadderSettings
                settings.Initialize()
                _lad.LadderSetting = settings
                _lad.Nept = LadderRegisters()
                _lad.CreateCustomLadderRegisters(CustomLadderRegisterResource(_lad.Nept))
                Dim ladder As New IL5A_LAD.L5A_DataLadder
                Try
                    ladder.Initialize(Me, IL5A_Host.DLLType.UT5x, PARA_VER)
                Catch ex As Exception
                    ShowStatus("default ladder: " & ex.Message)
                End Try
                If _ladderFile IsNot Nothing AndAlso Not ladder.Load(_ladderFile) Then NeptuneMsgBox("No ladder data read from " & _ladderFile, MsgBoxStyle.Exclamation)
                _lad.LadderData = ladder
                Dim monitor As IL5A_LAD.L5A_DataLadder = DirectCast(ladder.Clone(), IL5A_LAD.L5A_DataLadder)
                If monitor.CompileData Is Nothing Then monitor.CompileData = New Byte() {}
                ' the controller's ladder: the one rebuilt from the compiled data it holds (the file's, when it has any)
                If _target = "LADMONITOR" AndAlso monitor.CompileData.Length > 0 Then _lad.IsConvCompDataToLadderCampasData(monitor.LadderCampasData, monitor.CompileData, IL5A_Host.DLLType.UT5x, PARA_VER, Me, IL5A_Host.DLLType.UT5x, PARA_VER, IL5A_LAD.RvsCompileType.LadderMonitor)
                _lad.LadderMonitorData = monitor
                Select Case _target
                    Case "LAD"
                        AddLadderMenu()
                        _lad.ShowLadderForm()
                    Case "LADMONITOR" : _lad.ShowLadderMonitorForm(PARA_VER)
                    Case Else
                        ' the debug view of a mnemonic file the user picks, converted into empty sheets (cancel: the monitor data as it is)
                        Using dialog As New OpenFileDialog With {.Title = "Mnemonic file", .Filter = "Mnemonic files (*.txt)|*.txt|All files (*.*)|*.*"}
                            If dialog.ShowDialog(Me) = DialogResult.OK Then _lad.RvsNimoniccPath = dialog.FileName : monitor.LadderCampasData = New IL5A_LAD.L5A_DataLadder().LadderCampasData
                        End Using
                        _lad.ShowLadderDebugForm()
                End Select
            Case "TUNING", "REGISTER"
                _mnt = LoadPlugin(Of IL5A_MNT)("L5A_MNT")
                If _mnt Is Nothing Then Throw New IO.FileNotFoundException("L5A_MNT plug-in not found next to the host")
                _mnt.Host = Me
                _mnt.L5AStatus = _status
                Dim settings As New IL5A_MNT.MonitorSettings
                settings.Initialize()
                _mnt.MonitorSetting = settings
                ReadMonitorSettings()
                _mnt.USE_PARA_VER = PARA_VER
                _mnt.SYS_MODEL = _dataSystem.SYSCODE_STD.SYS_MODEL.ToString()
                _mnt.MSCode1 = _dataSystem.SYSCODE_STD.SYS_MODEL.ToString()
                _mnt.FolderInfo = _folderInfo
                _mnt.IPAddress = "127.0.0.1"
                _mnt.SerialAddress = "1"
                _mnt.DLLType = IL5A_Host.DLLType.UT5x
                _mnt.CTLMD = _dataSystem.CTLMD
                _mnt.Show(If(_target = "TUNING", IL5A_MNT.MonitorType.Tuning, IL5A_MNT.MonitorType.Register))
            Case Else
                Throw New ArgumentException("unknown argument " & _target & " (STP, PAR, PARCUSTOM, LAD, LADMONITOR, LADDEBUG, TUNING, REGISTER)")
        End Select
        ShowStatus("opened")
    End Sub

    Private Sub Stp_Modified() Handles _stp.Modified
        _modified = True
        ShowStatus()
    End Sub

    Private Sub Par_SynchronizeParameterDLL() Handles _par.SynchronizeParameterDLL
        _modified = _modified OrElse (_par.DataParameter IsNot Nothing AndAlso _par.DataParameter.Modified)
        ShowStatus("parameters synchronized")
    End Sub

    Private Sub Par_AbortWizard() Handles _par.AbortWizard
        ShowStatus("wizard aborted")
    End Sub

    Private Sub Par_SaveWizard() Handles _par.SaveWizard
        ShowStatus("wizard saved")
    End Sub

    Private Sub Par_InitializePROGData(ByVal type As IL5A_Host.INITIALIZE_PROGDATA_TYPE) Handles _par.InitializePROGData
        ShowStatus("program data initialized: " & type.ToString())
    End Sub

    Private Sub Lad_ClosedLadder(ByVal state As IL5A_LAD.LadderStatus) Handles _lad.ClosedLadder
        _status.LadderState = state
        ShowStatus("ladder closed")
    End Sub

    Private Sub Lad_ClosedMonitor(ByVal state As IL5A_Host.monitorStatus) Handles _lad.ClosedMonitor, _mnt.ClosedMonitor
        ShowStatus("monitor closed")
    End Sub

    Private Sub Mnt_ExitClick(ByVal sender As Object, ByVal e As EventArgs) Handles _mnt.ExitToolStripMenuItemClick
        Close()
    End Sub

    Private Sub Mnt_EnvironmentalSettingClick(ByVal sender As Object, ByVal e As EventArgs) Handles _mnt.EnvironmentalSettingToolStripMenuItemClick
        ShowStatus("environmental setting")
    End Sub

    ''' <summary>
    ''' Merges the child's items into the host's menus by moving them, matched by Name (Mono's
    ''' RevertMerge leaves the drop-downs marked as merged, so its Merge moved their items only once):
    ''' the host's item takes the child's text; a Replace item takes its place, and for one that finds
    ''' nothing the host adds a disabled item of its text (a placeholder that stays when the child is
    ''' gone); a MatchOnly item's drop-down merges into the host item's; an Append item goes last.
    ''' </summary>
    Private Sub MergeItems(ByVal source As ToolStripItemCollection, ByVal target As ToolStripItemCollection, ByVal owner As ToolStripMenuItem)
        For Each item As ToolStripItem In source.Cast(Of ToolStripItem)().ToList()
            ' Items whose MergeAction is Insert or Remove are neither moved nor deleted here: at
            ' most a matching host item takes their text. MergeIndex is never read. WinForms'
            ' ToolStripManager.Merge, by contrast, inserts an Insert item at its MergeIndex and
            ' takes out the host item that a Remove item matches.
            If item.MergeAction = MergeAction.Append Then
                MoveItem(item, source, target, Nothing)
                Continue For
            End If
            If String.IsNullOrEmpty(item.Name) Then Continue For
            Dim mine As ToolStripItem = target(item.Name)
            If mine IsNot Nothing AndAlso Not String.IsNullOrEmpty(item.Text) Then mine.Text = item.Text
            If mine Is Nothing AndAlso owner IsNot Nothing AndAlso item.MergeAction = MergeAction.Replace AndAlso TypeOf item Is ToolStripMenuItem Then
                mine = New ToolStripMenuItem(item.Text) With {.Name = item.Name, .Enabled = False}
                target.Add(mine)
            End If
            If item.MergeAction = MergeAction.Replace AndAlso mine IsNot Nothing Then MoveItem(item, source, target, mine)
            If item.MergeAction = MergeAction.MatchOnly AndAlso TypeOf item Is ToolStripDropDownItem AndAlso TypeOf mine Is ToolStripMenuItem Then
                MergeItems(DirectCast(item, ToolStripDropDownItem).DropDownItems, DirectCast(mine, ToolStripMenuItem).DropDownItems, DirectCast(mine, ToolStripMenuItem))
            End If
        Next
    End Sub

    ''' <summary>The child's items in the host's menus: the item, the collection and index it came from, where it went and the host's item it replaced</summary>
    Private ReadOnly _mergedItems As New List(Of Tuple(Of ToolStripItem, ToolStripItemCollection, Integer, ToolStripItemCollection, ToolStripItem))

    ''' <summary>Moves a child's item into a host menu: last, or in place of the host's item mine</summary>
    Private Sub MoveItem(ByVal item As ToolStripItem, ByVal source As ToolStripItemCollection, ByVal target As ToolStripItemCollection, ByVal mine As ToolStripItem)
        _mergedItems.Add(Tuple.Create(item, source, source.IndexOf(item), target, mine))
        target.Insert(If(mine Is Nothing, target.Count, target.IndexOf(mine)), item)
        If mine IsNot Nothing Then target.Remove(mine)
    End Sub

    ''' <summary>Menus of the active child merged into the host's</summary>
    Private ReadOnly _mergedMenus As New List(Of MenuStrip)

    ''' <summary>
    ''' Merges the active child's menus into the host's (as an MDI parent does; MatchOnly and Replace
    ''' items merge by Name, see MergeItems). The child's MainMenuStrip (else its MenuStrips) is
    ''' merged and hidden while merged. This is done once the message that activated the child is
    ''' handled: a menu item clicked keeps its place until its Click is done (Mono then closes its drop-down).
    ''' </summary>
    Protected Overrides Sub OnMdiChildActivate(ByVal e As EventArgs)
        MergeLater()
        MyBase.OnMdiChildActivate(e)
    End Sub

    ''' <summary>Merges the active child's menus once the message being handled is done (see OnMdiChildActivate)</summary>
    Private Sub MergeLater()
        If IsHandleCreated AndAlso Not Disposing Then BeginInvoke(New MethodInvoker(AddressOf MergeActiveChild)) Else MergeActiveChild()
    End Sub

    ''' <summary>
    ''' Once a child is closed, activates the child left (its Activated merges its menus), else merges:
    ''' Mono makes it active without its Activated when the host's active control is it already (a maximized
    ''' child closed), so the host's MDI client takes that place first
    ''' </summary>
    Private Sub ActivateChildLeft()
        If ActiveMdiChild Is Nothing OrElse IsDisposed Then
            MergeActiveChild()
        Else
            ActiveControl = ActiveMdiChild.Parent
            ActiveMdiChild.Activate()
        End If
    End Sub

    ''' <summary>Puts the items of the last merge back and merges the menus of the child active now</summary>
    Private Sub MergeActiveChild()
        If IsDisposed OrElse Disposing Then Return
        If _mergedMenus.Count > 0 Then
            For i As Integer = _mergedItems.Count - 1 To 0 Step -1
                Dim merged = _mergedItems(i)
                Dim index As Integer = merged.Item4.IndexOf(merged.Item1)
                merged.Item2.Insert(Math.Min(merged.Item3, merged.Item2.Count), merged.Item1)
                If merged.Item5 IsNot Nothing Then merged.Item4.Insert(Math.Max(index, 0), merged.Item5)
            Next
            _mergedItems.Clear()
            For Each strip As MenuStrip In _mergedMenus
                If Not strip.IsDisposed Then strip.Visible = True
            Next
            _mergedMenus.Clear()
        End If
        Dim child As Form = ActiveMdiChild
        If child IsNot Nothing Then
            Dim strips As List(Of MenuStrip) = If(child.MainMenuStrip IsNot Nothing, New List(Of MenuStrip) From {child.MainMenuStrip},
                                                  child.Controls.OfType(Of MenuStrip)().Where(Function(m) m.AllowMerge).ToList())
            For Each strip As MenuStrip In strips
                If strip.Items.Count = 0 Then Continue For
                MergeItems(strip.Items, MainMenu.Items, Nothing)
                strip.Visible = False
                _mergedMenus.Add(strip)
            Next
        End If
    End Sub
#End Region

#Region "Communication"
    Private Sub Lad_CommRequest(ByVal request As IL5A_Host.uCommRequest, ByRef result As Boolean) Handles _lad.CommRequest
        result = Answer(request, AddressOf _lad.CommReturn)
    End Sub

    Private Sub Mnt_CommRequest(ByVal request As IL5A_Host.uCommRequest, ByRef result As Boolean) Handles _mnt.CommRequest
        result = Answer(request, AddressOf _mnt.CommReturn)
    End Sub

    ''' <summary>
    ''' Accepts a request and answers it later on the UI thread (as a communication thread would):
    ''' reads (Read, TrendMsgRead, REG_BROADREAD) return the bank's values, 2 bytes per register
    ''' big-endian; writes (Write, TrendMsgWrite) store WriteData.
    ''' Requests of other function codes (notices) are accepted without a reply.
    ''' </summary>
    Private Function Answer(ByVal request As IL5A_Host.uCommRequest, ByVal reply As Action(Of IL5A_Host.uCommReceive)) As Boolean
        Select Case request.FuncCode
            Case IL5A_Host.CommFuncCode.Read, IL5A_Host.CommFuncCode.TrendMsgRead, IL5A_Host.CommFuncCode.REG_BROADREAD,
                 IL5A_Host.CommFuncCode.Write, IL5A_Host.CommFuncCode.TrendMsgWrite
            Case Else
                Return True
        End Select
        ' a closed host (or one without a window yet) has no communication to offer
        If IsDisposed OrElse Not IsHandleCreated Then Return False
        _pendingComm += 1
        BeginInvoke(New MethodInvoker(
            Sub()
                _pendingComm -= 1
                Dim receive As IL5A_Host.uCommReceive = Execute(request)
                If _trace Then Console.WriteLine("comm {0}/{1} {2} [{3}] -> {4} [{5}]", request.SourceId, request.SourceId_Kbn, request.FuncCode,
                                                 String.Join(",", If(request.DRegNo, New Integer() {})), receive.Errcd, BitConverter.ToString(receive.byteRecvData))
                reply(receive)
            End Sub))
        Return True
    End Function

    ''' <summary>Runs one request against the register bank.</summary>
    Public Function Execute(ByVal request As IL5A_Host.uCommRequest) As IL5A_Host.uCommReceive
        Dim receive As New IL5A_Host.uCommReceive
        receive.SourceId = request.SourceId
        receive.SourceId_Kbn = request.SourceId_Kbn
        receive.FuncCode = request.FuncCode
        receive.ReceivedTime = Now
        receive.byteRecvData = New Byte() {}
        Dim registers As Integer() = If(request.DRegNo, New Integer() {})
        If registers.Any(Function(r) r < 0) Then
            receive.Errcd = IL5A_Host.RSSEQ_ERR.COMM_ERROR
            Return receive
        End If
        receive.Errcd = IL5A_Host.RSSEQ_ERR.NORMAL
        If request.FuncCode = IL5A_Host.CommFuncCode.Write OrElse request.FuncCode = IL5A_Host.CommFuncCode.TrendMsgWrite Then
            _bank.Write(registers, If(request.WriteData, New Integer(registers.Length - 1) {}))
        Else
            Dim values As UShort() = _bank.Read(registers)
            Dim data(values.Length * 2 - 1) As Byte
            For i As Integer = 0 To values.Length - 1
                data(i * 2) = CByte(values(i) >> 8)
                data(i * 2 + 1) = CByte(values(i) And &HFF)
            Next
            receive.byteRecvData = data
        End If
        Return receive
    End Function

    Public Function GetCommunicationRequestCommand(ByVal CommExecType As IL5A_Host.CommExecType, ByVal SourceID As IL5A_Host.CommSourceIDType) As IL5A_Host.uCommRequest Implements IL5A_Host.GetCommunicationRequestCommand
        Dim request As New IL5A_Host.uCommRequest
        request.SourceId = SourceID
        request.SourceId_Kbn = CommExecType.Type
        Dim registers As New List(Of Integer)
        Dim values As New List(Of Integer)
        If CommExecType._CommMode IsNot Nothing AndAlso CommExecType.Index < CommExecType._CommMode.Length Then
            Dim mode As IL5A_Host.CommType = CommExecType._CommMode(CommExecType.Index)
            request.FuncCode = mode.CommFuncCode
            For Each item As IL5A_Host.CommList In If(mode.AdrList, New IL5A_Host.CommList() {})
                Dim regStart As Integer = -1
                Dim regEnd As Integer = -1
                If Not PAR_DRegNo(item.PNo, regStart, regEnd, PARA_VER) Then regStart = -1
                registers.Add(regStart)
                If item.IsFloat Then registers.Add(If(regStart < 0, -1, regStart + 1))
                If mode.CommFuncCode <> IL5A_Host.CommFuncCode.Write AndAlso mode.CommFuncCode <> IL5A_Host.CommFuncCode.TrendMsgWrite Then Continue For
                Dim number As Double
                If Not Double.TryParse(item.Data, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, number) Then
                    number = If(item.IsFloat, item.fData, item.nData)
                End If
                If item.IsFloat Then
                    Dim bits As Integer = BitConverter.ToInt32(BitConverter.GetBytes(CSng(number)), 0)
                    values.Add((bits >> 16) And &HFFFF)
                    values.Add(bits And &HFFFF)
                Else
                    values.Add(CInt(Math.Round(number)))
                End If
            Next
        End If
        request.DRegNo = registers.ToArray()
        request.WriteData = values.ToArray()
        Return request
    End Function

    Public Sub SetCommunicationAddress(ByRef CommExecType As IL5A_Host.CommExecType, Optional ByVal IsCommunicationDialog As Boolean = False, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal dRegList As List(Of IL5A_Host.DRegisterInfo) = Nothing) Implements IL5A_Host.SetCommunicationAddress
        If CommExecType._CommMode Is Nothing Then Return
        If String.IsNullOrEmpty(DLLVersion) Then DLLVersion = PARA_VER
        For m As Integer = 0 To CommExecType._CommMode.Length - 1
            Dim list As IL5A_Host.CommList() = CommExecType._CommMode(m).AdrList
            If list Is Nothing Then Continue For
            For i As Integer = 0 To list.Length - 1
                Dim key As String = list(i).KeyName
                Dim pno As Integer = list(i).PNo
                Dim known As IL5A_Host.DRegisterInfo = If(dRegList Is Nothing OrElse String.IsNullOrEmpty(key), Nothing, dRegList.FirstOrDefault(Function(d) d.KeyName = key))
                If known IsNot Nothing Then
                    pno = known.pNo
                ElseIf Not String.IsNullOrEmpty(key) AndAlso Not PAR_GetParameterNoByName(key, pno, DLLVersion, dllType) Then
                    pno = -1
                End If
                list(i).PNo = pno
                Dim dp As Integer
                If PAR_GetDPReal(pno, dp, DLLVersion, dllType) Then list(i).DP = dp
                Dim type As Integer
                If PAR_GetType(pno, type, DLLVersion, dllType) Then list(i).DataType = CType(type, IL5A_Host.TE_PARA_TYPE)
                Dim dpType As IL5A_Host.TE_PARA_DP
                If _llp IsNot Nothing AndAlso _llp.PAR_GetDp(pno, dpType, DLLVersion, dllType) Then list(i).TE_PARA_DP = dpType
                Dim regStart, regEnd, visible, isRead, isWrite, isFloat As Integer
                If PAR_DRegNo(pno, regStart, regEnd, DLLVersion, dllType) AndAlso PAR_GetParaNoByDregNo(regStart + 1, pno, visible, isRead, isWrite, isFloat, DLLVersion) Then
                    list(i).IsFloat = isFloat <> 0
                End If
            Next
        Next
    End Sub

    Public Sub ExchangeRecvData(ByRef CommList() As IL5A_Host.CommList, ByVal byteData() As Byte) Implements IL5A_Host.ExchangeRecvData
        If CommList Is Nothing OrElse byteData Is Nothing Then Return
        Dim offset As Integer = 0
        For i As Integer = 0 To CommList.Length - 1
            If CommList(i).IsFloat Then
                If offset + 4 > byteData.Length Then Exit For
                Dim bits As Integer = (CInt(byteData(offset)) << 24) Or (CInt(byteData(offset + 1)) << 16) Or (CInt(byteData(offset + 2)) << 8) Or byteData(offset + 3)
                CommList(i).fData = BitConverter.ToSingle(BitConverter.GetBytes(bits), 0)
                CommList(i).nData = CInt(Math.Round(CommList(i).fData))
                CommList(i).Data = CommList(i).fData.ToString(Globalization.CultureInfo.InvariantCulture)
                offset += 4
            Else
                If offset + 2 > byteData.Length Then Exit For
                Dim word As Integer = (CInt(byteData(offset)) << 8) Or byteData(offset + 1)
                Select Case CommList(i).DataType
                    Case IL5A_Host.TE_PARA_TYPE.DP_INSTSTUS, IL5A_Host.TE_PARA_TYPE.DP_INSTSTUS_4_SET
                    Case Else
                        If word >= &H8000 Then word -= &H10000
                End Select
                CommList(i).nData = word
                CommList(i).fData = word
                CommList(i).Data = word.ToString()
                offset += 2
            End If
        Next
    End Sub

    Public ReadOnly Property IsExecuteComm As Boolean Implements IL5A_Host.IsExecuteComm
        Get
            Return _pendingComm > 0
        End Get
    End Property
#End Region

#Region "Display and conversion"
    Public Function NeptuneMsgBox(ByVal Prompt As String, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult Implements IL5A_Host.NeptuneMsgBox
        Return MsgBox(ReplaceCRLF(Prompt), Buttons, "LL50A")
    End Function

    Public Function ReplaceCRLF(ByVal str As String) As String Implements IL5A_Host.ReplaceCRLF
        If str Is Nothing Then Return String.Empty
        Return str.Replace("@CRLF@", vbCrLf)
    End Function

    ''' <summary>"1.5" -> the current culture's notation ("1,5" where the comma is the decimal separator)</summary>
    Public Function ExPeriodNumberToGlobalNumber(ByVal str As String) As String Implements IL5A_Host.ExPeriodNumberToGlobalNumber
        If str Is Nothing Then Return String.Empty
        Return str.Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
    End Function

    ''' <summary>The current culture's notation ("1,5") -> "1.5"</summary>
    Public Function ExGlobalNumberToPeriodNumber(ByVal str As String) As String Implements IL5A_Host.ExGlobalNumberToPeriodNumber
        If str Is Nothing Then Return String.Empty
        Return str.Replace(Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".")
    End Function

    ''' <summary>
    ''' Display value -> value to write: style 3 is hexadecimal ("1A" gives "26", InputError when it
    ''' is not hexadecimal), the time styles go through TimeFormatChange, other styles pass the value.
    ''' </summary>
    Public Sub ProcessingDivision(ByVal DispStyle As Integer, ByRef Value As String, ByRef Result As String, Optional ByVal DLLVersion As String = "", Optional ByRef InputError As Boolean = False, Optional ByVal IsNoLimit As Boolean = False) Implements IL5A_Host.ProcessingDivision
        Dim text As String = If(Value, String.Empty).Trim()
        InputError = False
        If DispStyle = 3 AndAlso text.Length > 0 Then
            Dim number As Integer
            InputError = Not Integer.TryParse(text, Globalization.NumberStyles.HexNumber, Nothing, number)
            Result = If(InputError, Value, number.ToString())
        ElseIf IsTimeFormat(DispStyle) Then
            TimeFormatChange(DispStyle, Value, Result, True)
        Else
            Result = Value
        End If
    End Sub

    ''' <summary>
    ''' Which patterns hold segments (segment 1's PNO_SEG_TIME is not 65535, the unused mark);
    ''' SegNum gets the number of flags (PNO_PRG_PTN_MAX), PatternCount the number of patterns in use.
    ''' </summary>
    Public Function GetPTN_USE(ByVal DLLVersion As String, Optional ByRef SegNum As Integer = 0, Optional ByRef PatternCount As Integer = 0) As Boolean() Implements IL5A_Host.GetPTN_USE
        Dim pno As Integer
        Dim data As String = String.Empty
        Dim maxPattern As Integer = 0
        If PAR_GetParameterNoByName("PNO_PRG_PTN_MAX", pno, DLLVersion) AndAlso PAR_GetParameter(pno, data, DLLVersion) Then
            maxPattern = LL50ACommon.ConvertPRG_PTN_MAX(data)
        End If
        Dim used(Math.Max(maxPattern - 1, -1)) As Boolean
        Dim timePno As Integer
        If PAR_GetParameterNoByName("PNO_SEG_TIME", timePno, DLLVersion) Then
            For p As Integer = 1 To maxPattern
                Dim time As String = String.Empty
                used(p - 1) = PTN_GetParameter(timePno, time, DLLVersion, IL5A_Host.DLLType.None, p, 1) AndAlso time.Trim() <> "65535"
            Next
        End If
        SegNum = used.Length
        PatternCount = used.Count(Function(u) u)
        Return used
    End Function

    Public Function ShowPatternSelectDialog(ByVal ToolBaseParameter As IL5A_STP.BaseParameter, ByVal tempBaseParameter As IL5A_STP.BaseParameter, ByVal ToolSegData() As IL5A_STP.PatternSelectData, ByVal TempSegData() As IL5A_STP.PatternSelectData, ByVal PatternSelectOpenType As IL5A_STP.L5A_DataStep.PatternSelectType, ByRef ToolPtn As List(Of Boolean), ByRef TempPtn As List(Of Boolean), Optional ByVal NokoriSeg As Integer = -1) As DialogResult Implements IL5A_Host.ShowPatternSelectDialog
        If _stp Is Nothing Then Return DialogResult.Cancel
        Return _stp.ShowPatternSelectDialog(ToolBaseParameter, tempBaseParameter, ToolSegData, TempSegData, PatternSelectOpenType, ToolPtn, New Hashtable, Me, TempPtn, NokoriSeg)
    End Function
#End Region

#Region "Parameter tables (forwarded to part 005's IL5A_LLP)"
    Public Function ExistPARA_VER(ByVal DLLVersion As String, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal includeCustomParameter As Boolean = False) As Boolean Implements IL5A_Host.ExistPARA_VER
        Return _llp IsNot Nothing AndAlso _llp.ExistPARA_VER(DLLVersion, dllType, includeCustomParameter)
    End Function

    Public Function GetLatestPARA_VER(Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal IsStandardDLL As Boolean = True) As String Implements IL5A_Host.GetLatestPARA_VER
        Return If(_llp Is Nothing, String.Empty, _llp.GetLatestPARA_VER(dllType, IsStandardDLL))
    End Function

    Public Function GetDllType(Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As IL5A_Host.DLLType Implements IL5A_Host.GetDllType
        Return If(_llp Is Nothing, dllType, _llp.GetDLLType(dllType))
    End Function

    Public Function PAR_GetArea(ByVal pno As Integer, ByRef dataArea As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetArea
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetArea(pno, dataArea, DLLVersion, dllType)
    End Function

    Public Function PAR_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetDPReal
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetDPReal(pno, pDP, DLLVersion, dllType)
    End Function

    Public Function PAR_GetInitValue(ByVal pno As Integer, ByRef InitValue As String, ByRef dataType As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetInitValue
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetInitValue(pno, InitValue, dataType, DLLVersion)
    End Function

    Public Function PAR_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetLimitValue
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetLimitValue(pno, pUpper, pLower, DLLVersion, dllType)
    End Function

    Public Function PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal DisplayLevel As IL5A_Host.LEVL_PARAMETER, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef Attribute As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Integer = 0) As Boolean Implements IL5A_Host.PAR_GetParaInfoByScreen
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetParaInfoByScreen(sheetNo, menuIndex, groupNum, DisplayLevel, screenParaIndex, paramIndex, paramName, Attribute, DLLVersion, cancel_skipcheck)
    End Function

    Public Function PAR_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetParameter
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetParameter(pno, pData, DLLVersion, dllType)
    End Function

    Public Function PAR_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, Optional ByRef pName As String = "", Optional ByRef pData As String = "", Optional ByRef pUnit As String = "", Optional ByRef pKeyName As String = "", Optional ByRef pDCUName As String = "", Optional ByRef pUpper As Double = 0, Optional ByRef pLower As Double = 0, Optional ByRef Flg_UpDate As Integer = 0, Optional ByRef Flg_Para As Integer = 0, Optional ByRef Flg_LadLD As Integer = 0, Optional ByRef Flg_LadST As Integer = 0, Optional ByRef Flg_Dbg As Integer = 0, Optional ByRef Flg_Mnt As Integer = 0, Optional ByRef Flg_Profile As Integer = 0, Optional ByRef CanWriteDreg As Integer = 0, Optional ByRef pAttr As Integer = 0, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetParameterDetails
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetParameterDetails(pno, pSign, pName, pData, pUnit, pKeyName, pDCUName, pUpper, pLower, Flg_UpDate, Flg_Para, Flg_LadLD, Flg_LadST, Flg_Dbg, Flg_Mnt, Flg_Profile, CanWriteDreg, pAttr, DLLVersion, dllType)
    End Function

    Public Function PAR_GetParameterNoByName(ByVal pKeyName As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetParameterNoByName
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetParameterNoByName(pKeyName, pno, DLLVersion, dllType)
    End Function

    Public Function PAR_GetParaNoByDregNo(ByVal DRegNo As Integer, ByRef pno As Integer, ByRef isCommVisible As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef isFloat As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetParaNoByDregNo
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetParaNoByDregNo(DRegNo, pno, isCommVisible, isRead, isWrite, isFloat, DLLVersion)
    End Function

    Public Function PAR_GetParaNoByIRelayNo(ByVal IRelayNo As Integer, ByRef pno As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef bitno As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetParaNoByIRelayNo
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetParaNoByIRelayNo(IRelayNo, pno, isRead, isWrite, bitno, DLLVersion)
    End Function

    Public Function PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetSize
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetSize(pno, paraSize, DLLVersion)
    End Function

    Public Function PAR_GetType(ByVal pno As Integer, ByRef paraType As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetType
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetType(pno, paraType, DLLVersion, dllType)
    End Function

    Public Function PAR_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_IsNotLimitPara
        Return _llp IsNot Nothing AndAlso _llp.PAR_IsNotLimitPara(pno, pData, DLLVersion, dllType)
    End Function

    Public Function PAR_IsNotSkipPara(ByVal pno As Integer, ByVal pAtb As Integer, ByVal displayLevel As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_IsNotSkipPara
        Return _llp IsNot Nothing AndAlso _llp.PAR_IsNotSkipPara(pno, pAtb, displayLevel, DLLVersion)
    End Function

    Public Function PAR_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_SetParameter
        Return _llp IsNot Nothing AndAlso _llp.PAR_SetParameter(pno, pData, DLLVersion)
    End Function

    Public Function PAR_DRegNo(ByVal pno As Integer, ByRef RegStart As Integer, ByRef RegEnd As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_DRegNo
        Return _llp IsNot Nothing AndAlso _llp.PAR_DRegNo(pno, RegStart, RegEnd, DLLVersion, dllType)
    End Function

    Public Function PAR_GetParameterNoBySign(ByVal pSign As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetParameterNoBySign
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetParameterNoBySign(pSign, pno, DLLVersion, dllType)
    End Function

    Public Function PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetIRelayNo
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetIRelayNo(pno, IRelayNo, DLLVersion)
    End Function

    Public Function PAR_GetDpRealWithSource(ByVal dpType As IL5A_Host.TE_PARA_DP, ByVal src As Integer(), ByRef dp As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetDpRealWithSource
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetDpRealWithSource(dpType, src, dp, DLLVersion)
    End Function

    Public Function PAR_GetDispSelection(ByVal pno As Integer, ByRef dispselection As String, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_Host.PAR_GetDispSelection
        Return _llp IsNot Nothing AndAlso _llp.PAR_GetDispSelection(pno, dispselection, DLLVersion)
    End Function

    Public Function PTN_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal DispLevel As IL5A_Host.LEVL_PARAMETER, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef attrbute As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Integer = 0) As Boolean Implements IL5A_Host.PTN_GetParaInfoByScreen
        Return _llp IsNot Nothing AndAlso _llp.PTN_GetParaInfoByScreen(sheetNo, menuIndex, groupNum, DispLevel, screenParaIndex, paramIndex, paramName, attrbute, DLLVersion, cancel_skipcheck)
    End Function

    Public Function PTN_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_Dbg As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetParameterDetails
        Return _llp IsNot Nothing AndAlso _llp.PTN_GetParameterDetails(pno, pSign, pName, pData, pUnit, pKeyName, pDCUName, pUpper, pLower, Flg_UpDate, Flg_Para, Flg_LadLD, Flg_LadST, Flg_Dbg, Flg_Mnt, Flg_Profile, CanWriteDreg, pAttr, DLLVersion, dllType, a_ptnno, a_segno)
    End Function

    Public Function PTN_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetDPReal
        Return _llp IsNot Nothing AndAlso _llp.PTN_GetDPReal(pno, pDP, DLLVersion, dllType, a_ptnno, a_segno)
    End Function

    Public Function PTN_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal a_inc As Integer = 0, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_SetParameter
        Return _llp IsNot Nothing AndAlso _llp.PTN_SetParameter(pno, pData, DLLVersion, a_inc, a_ptnno, a_segno)
    End Function

    Public Function PTN_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, Optional ByVal DLLVersion As String = "", Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetUnitReal
        Return _llp IsNot Nothing AndAlso _llp.PTN_GetUnitReal(pno, pUnit, DLLVersion, a_ptnno, a_segno)
    End Function

    Public Function PTN_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetParameter
        Return _llp IsNot Nothing AndAlso _llp.PTN_GetParameter(pno, pData, DLLVersion, dllType, a_ptnno, a_segno)
    End Function

    Public Function PTN_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_IsNotLimitPara
        Return _llp IsNot Nothing AndAlso _llp.PTN_IsNotLimitPara(pno, pData, DLLVersion, dllType, a_ptnno, a_segno)
    End Function

    Public Function PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef sItem As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal NoLimit As Boolean = False, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetSelectionName
        If _llp Is Nothing Then Return False
        If NoLimit Then Return _llp.PAR_GetSelectionName_NoLimit(pno, sno, sItem, dispselection, DLLVersion, dllType)
        Return _llp.PAR_GetSelectionName(pno, sno, sItem, dispselection, DLLVersion, dllType)
    End Function

    Public Function PAR_GetALLSelectionNamesByName(ByVal KeyName As String, ByRef Items As IL5A_Host.SelectionItem(), Optional ByVal DLLVersion As String = "", Optional ByVal NoLimit As Boolean = False, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_Host.PAR_GetALLSelectionNamesByName
        Dim pno As Integer
        If Not PAR_GetParameterNoByName(KeyName, pno, DLLVersion, dllType) Then Return False
        Items = CollectSelections(Function(sno As Integer, ByRef item As String, ByRef disp As String) PAR_GetSelectionName(pno, sno, item, disp, DLLVersion, NoLimit, dllType))
        Return True
    End Function

    Public Function PTN_GetALLSelectionNamesByName(ByVal KeyName As String, ByRef Items As IL5A_Host.SelectionItem(), Optional ByVal DLLVersion As String = "", Optional ByVal NoLimit As Boolean = False, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_Host.PTN_GetALLSelectionNamesByName
        Dim pno As Integer
        If _llp Is Nothing OrElse Not PAR_GetParameterNoByName(KeyName, pno, DLLVersion, dllType) Then Return False
        Items = CollectSelections(Function(sno As Integer, ByRef item As String, ByRef disp As String) _llp.PTN_GetSelectionName(pno, sno, item, disp, DLLVersion, dllType, a_ptnno, a_segno))
        Return True
    End Function

    Private Delegate Function SelectionGetter(ByVal sno As Integer, ByRef item As String, ByRef disp As String) As Boolean

    ''' <summary>The selections of one parameter: values 0, 1, ... (or from 1) while the table has a name for them.</summary>
    Private Shared Function CollectSelections(ByVal getter As SelectionGetter) As IL5A_Host.SelectionItem()
        Dim items As New List(Of IL5A_Host.SelectionItem)
        For sno As Integer = 0 To 4095
            Dim item As String = String.Empty
            Dim disp As String = String.Empty
            If Not getter(sno, item, disp) Then
                If items.Count > 0 OrElse sno > 0 Then Exit For
                Continue For
            End If
            ' the table gives the display texts of all selections ('A'@'B'@...): this one is the n-th
            Dim texts As String() = disp.Trim().Split("@"c)
            If disp.Trim().StartsWith("'") AndAlso items.Count < texts.Length Then disp = texts(items.Count).Trim("'"c)
            items.Add(New IL5A_Host.SelectionItem With {.Item = item, .DispItem = disp, .Value = sno})
        Next
        Return items.ToArray()
    End Function
#End Region

#Region "Windows and settings"
    ''' <summary>Shows or hides a registered sub window (remembered for windows not registered yet)</summary>
    Public Property VisibleWindow(ByVal type As IL5A_Host.TypeSubWindow) As Boolean Implements IL5A_Host.VisibleWindow
        Get
            Dim window As Form = Nothing
            If _subWindows.TryGetValue(type, window) AndAlso window IsNot Nothing Then Return window.Visible
            Return _visibleWindows.ContainsKey(type) AndAlso _visibleWindows(type)
        End Get
        Set(ByVal value As Boolean)
            _visibleWindows(type) = value
            Dim window As Form = Nothing
            If _subWindows.TryGetValue(type, window) AndAlso window IsNot Nothing AndAlso Not window.IsDisposed Then window.Visible = value
        End Set
    End Property

    ''' <summary>Saves the host's settings (shown windows) to Host.settings.xml in the data folder, and the monitor's settings</summary>
    Public Sub SaveProperty() Implements IL5A_Host.SaveProperty
        Dim settings As New XElement("HostSettings", New XAttribute("PARA_VER", PARA_VER),
            From w In _visibleWindows Select New XElement("Window", New XAttribute("Type", w.Key.ToString()), New XAttribute("Visible", w.Value)))
        settings.Save(IO.Path.Combine(_folderInfo.CommonAppDataFolder, "Host.settings.xml"))
        If _mnt IsNot Nothing Then SaveMonitorSettings()
    End Sub
#End Region

#Region "IXmlSerializable (the host keeps no state in XML)"
    Public Function GetSchema() As Xml.Schema.XmlSchema Implements Xml.Serialization.IXmlSerializable.GetSchema
        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As Xml.XmlReader) Implements Xml.Serialization.IXmlSerializable.ReadXml
    End Sub

    Public Sub WriteXml(ByVal writer As Xml.XmlWriter) Implements Xml.Serialization.IXmlSerializable.WriteXml
    End Sub
#End Region

End Class

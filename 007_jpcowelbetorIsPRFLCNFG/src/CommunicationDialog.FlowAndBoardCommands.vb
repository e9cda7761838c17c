''' <summary>
''' CommunicationDialog's flow (open, connect, execute, abort, close) and the helpers its request
''' sequences call: request tables, the open-network board commands, value conversions and reply
''' checks.
''' </summary>
Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

    Private Enum opennetworkboard_wait_result
        wait_continue
        wait_exit
        wait_timuout
    End Enum

#Region "Open-network board registers"
    ''' <summary>
    ''' The board is driven through raw registers, one byte a register: the command data block, the
    ''' command register (writing it starts the command), the board status (alarm) register and the
    ''' response block (0 command, 1 state, then the command's answer).
    ''' </summary>
    Private Const BOARD_DATA As Integer = &H7000
    Private Const BOARD_DATA_COUNT As Integer = 32
    Private Const BOARD_COMMAND As Integer = &H7020
    Private Const BOARD_STATUS As Integer = &H7021
    Private Const BOARD_RESPONSE As Integer = &H7040
    Private Const BOARD_RESPONSE_COUNT As Integer = 70
    Private Const BOARD_STATE_DONE As Integer = 2
    Private Const BOARD_ALARM As Integer = &H8000
#End Region

#Region "Dialog flow"

    Private Sub CommunicationDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        _NPTl5adatasystem = New L5A_DataSystem
        _modbusmaster = New ModbusMaster
        _modbusslave = New ModbusSlave
        InitializeSetting()
        DispCommCondition()
        CreateCommList()
        SetParameter()
        InitListView(L5A_DataSystem.SYS_MODELS.UT55A)
        SetCommControlEnabled(False)
    End Sub

    ''' <summary>The dialog connects as soon as it is shown.</summary>
    Private Sub CommunicationDialog_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        StartConnect(CommunicationTypes.CommunicationDialog_WindowOpen)
    End Sub

    Private Sub ButtonConnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonConnect.Click
        StartConnect(CommunicationTypes.CommunicationDialog_ConnectButton)
    End Sub

    Private Sub ButtonDisconnect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonDisconnect.Click
        RequestAbortCommand(String.Empty)
    End Sub

    ''' <summary>The job starts on the next reply of the communication cycle (Recived_CommCycle).</summary>
    Private Sub ButtonExec_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonExec.Click
        Enabled_ExecButton(False)
        _execButtonStatus = True
    End Sub

    ''' <summary>Asks the cycle registers again once the last reply has come.</summary>
    Private Sub TimerSequence_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerSequence.Tick
        If Not _CommRecived Then Return
        _CommExecType(CommunicationTypes.CommunicationDialog_CommCycle).Index = 0
        If Not RequestCommand(_CommExecType(CommunicationTypes.CommunicationDialog_CommCycle)) Then
            StopCommCycle()
            If _quitDialog Then Me.Close()
        End If
    End Sub

    ''' <summary>Closing while communicating aborts first; the stop reply closes the dialog.</summary>
    Private Sub CommunicationDialog_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If ButtonDisconnect.Enabled OrElse _Disconnect Then
            e.Cancel = True
            _quitDialog = True
            If Not _Disconnect Then RequestAbortCommand(String.Empty)
            Return
        End If
        StopCommCycle()
    End Sub

    Private Sub StartConnect(ByVal Type As CommunicationTypes)
        SetCommCondition()
        If _commCondition.Protcol = CommCondition.Protcols.Ethernet AndAlso Not serialportcheck(_commCondition.Ethernet.Port) Then
            Common.NeptuneMsgBox(My.Resources.MSG_N_INVALID_DATA, MsgBoxStyle.Exclamation)
            Return
        End If
        ClearListView()
        _CommExecType(Type).Index = 0
        RequestCommand(_CommExecType(Type))
    End Sub

#End Region

#Region "Request tables"

    ''' <summary>The text of the execute button for the dialog's job.</summary>
    Private Function GetExecbuttonResource(ByVal Type As CommunicationDialogType) As String
        Select Case Type
            Case CommunicationDialogType.Upload_Profile : Return My.Resources.COMMDIALOG_BTN_UPLOAD
            Case CommunicationDialogType.Download_Profile : Return My.Resources.COMMDIALOG_BTN_DOWNLOAD
            Case CommunicationDialogType.Compare_Profile : Return My.Resources.COMMDIALOG_BTN_COMPARE
            Case CommunicationDialogType.Upload_ModbusMaster : Return My.Resources.COMMDIALOG_BTN_UP_MST
            Case CommunicationDialogType.Upload_ModbusSalve : Return My.Resources.COMMDIALOG_BTN_UP_SLV
            Case CommunicationDialogType.InitializedProfile : Return My.Resources.COMMDIALOG_BTN_DW_INIT_FACTRY
        End Select
        Return String.Empty
    End Function

    ''' <summary>Requests made once the model is known: system codes, versions and modes, settings.</summary>
    Private Sub SetAfterGetModelAddress(ByRef CommExec As IMDIParent.CommExecType, ByVal Type As CommunicationTypes)
        CommExec.Type = Type
        CommExec.Index = 0
        ReDim CommExec._CommMode(2)
        SetReadKeys(CommExec._CommMode(0), "PNO_SYS_MSTYPE", "PNO_SYS_MODEL", "PNO_SYS_TYPE1", "PNO_SYS_TYPE2", "PNO_SYS_TYPE3", "PNO_SYS_RSP")
        SetReadKeys(CommExec._CommMode(1), "PNO_ECU_VER_E1", "PNO_ECU_VER_E3", "PNO_PARA_VER", "PNO_MODEUSB", "PNO_PROF_WRITTING")
        SetReadKeys(CommExec._CommMode(2), "PNO_CTLMD", "PNO_SMP", "PNO_LADDER_SELECT")
    End Sub

    Private Sub SetReadKeys(ByRef CommMode As IMDIParent.CommMode, ByVal ParamArray Keys() As String)
        CommMode.CommFuncCode = CommFuncCode.SGET_RANDOM
        CommMode.Text = String.Empty
        ReDim CommMode.AdrList(Keys.Length - 1)
        For i As Integer = 0 To Keys.Length - 1
            CommMode.AdrList(i).KeyName = Keys(i)
        Next
    End Sub

    Private Sub SetWriteKey(ByRef CommMode As IMDIParent.CommMode, ByVal Key As String, ByVal Value As Integer)
        CommMode.CommFuncCode = CommFuncCode.SSET_RANDOM
        CommMode.Text = String.Empty
        ReDim CommMode.AdrList(0)
        CommMode.AdrList(0).KeyName = Key
        CommMode.AdrList(0).Data = Value.ToString
    End Sub

    ''' <summary>The request table of the execute button for the dialog's job.</summary>
    Private Sub SetExecAddress(ByRef CommExec As IMDIParent.CommExecType)
        CommExec.Type = CommunicationTypes.CommunicationDialog_ExecButton
        CommExec.Index = 0
        CommExec._CommMode = Nothing
        Select Case DialogType
            Case CommunicationDialogType.Upload_ModbusMaster
                ReDim CommExec._CommMode(0)
                SetReadKeys(CommExec._CommMode(0), "PNO_SYS_MODEL", "PNO_CTLMD")

            Case CommunicationDialogType.Upload_ModbusSalve
                ' GETINF1 (entries 0-2), GETINF2 (3-5), then MODBUS (6-8) once per slave found.
                setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.GETINF1, New Integer() {})
                setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.GETINF2, New Integer() {})
                setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.MODBUS, New Integer() {0, 0})

            Case CommunicationDialogType.Upload_Profile, CommunicationDialogType.Compare_Profile
                ' Entry 0 reads the board status; 1-3 ask the profile size; 4-6 read one packet.
                ReDim CommExec._CommMode(0)
                CommExec._CommMode(0).CommFuncCode = CommFuncCode.SGET_RANDOM
                CommExec._CommMode(0).Text = String.Empty
                ReDim CommExec._CommMode(0).AdrList(0)
                CommExec._CommMode(0).AdrList(0).DRegNum = BOARD_STATUS
                setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.GETSIZE, New Integer() {})
                setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.READPROFILE, New Integer() {0, 0, 0, 0})

            Case CommunicationDialogType.Download_Profile
                SetCommand_Download(CommExec, _l5ADeviceSheet.GetBytes(_prfStatus.FileName))

            Case CommunicationDialogType.InitializedProfile
                If _useInitializedCommand Then
                    SetCommand_InitializedProfile(CommExec)
                Else
                    ' Boards without the initialize command get what the command leaves: an erased
                    ' flash holding the empty profile sheet, its 8-byte header only (sum, length 8).
                    Dim image(&H7FFFF) As Byte
                    For i As Integer = 0 To image.Length - 1
                        image(i) = &HFF
                    Next
                    BitConverter.GetBytes(8UI).CopyTo(image, &H40004)
                    BitConverter.GetBytes(Common.CalcSum4(image, &H40004, &H40008) + 1UI).CopyTo(image, &H40000)
                    SetCommand_Download(CommExec, image)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Download: profile writing on and tool stopped, board to network mode, chip erase, a WRITE
    ''' for each 28-byte packet of the flash image that holds data, checksum of the eight blocks,
    ''' reload, board back to Modbus, then tool and profile writing off again.
    ''' </summary>
    Private Sub SetCommand_Download(ByRef CommExec As IMDIParent.CommExecType, ByVal image() As Byte)
        Dim startNetwork(BOARD_DATA_COUNT - 1) As Integer
        Dim startModbus(BOARD_DATA_COUNT - 1) As Integer
        startNetwork(4) = &HAA
        startModbus(4) = &H55

        ReDim CommExec._CommMode(1)
        SetWriteKey(CommExec._CommMode(0), "PNO_PROF_WRITTING", 1)
        SetWriteKey(CommExec._CommMode(1), "PNO_STOP_TOOL", 1)
        setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.STARTNETWORK, startNetwork)
        setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.STARTMODBUS, startNetwork)
        setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.CHIPERASE, New Integer() {})

        Dim packets As New flashUtil(image, 0)
        Dim written As Integer = 0
        Dim last As Boolean = False
        Do
            Dim packet() As Integer = packets.GetFlashData(last)
            For i As Integer = 4 To 4 + packet(3) - 1
                ' After the chip erase every byte is &HFF, so only packets holding data are written.
                If packet(i) <> &HFF Then
                    setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.WRITE, packet)
                    written += 1
                    Exit For
                End If
            Next
        Loop Until last
        ' The progress bar counts the packets written.
        _flashUtil = New flashUtil(New Byte(Math.Max(written, 1) * 28 - 1) {}, 0)

        ' The sum of each 64 KiB block of the image, as L5ADeviceSheet.GetSum gives it.
        Dim sumData(BOARD_DATA_COUNT - 1) As Integer
        For i As Integer = 0 To 7
            Dim sum As UInt32 = Common.CalcSum4(image, i * &H10000, i * &H10000 + &HFFFF) + 1UI
            For b As Integer = 0 To 3
                sumData(i * 4 + b) = CInt((sum >> (24 - b * 8)) And &HFF)
            Next
        Next
        setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.CHECKSUM, sumData)
        setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.RELOAD, New Integer() {})
        setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.STARTNETWORK, startModbus)
        setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.STARTMODBUS, startModbus)

        Dim n As Integer = CommExec._CommMode.Length
        ReDim Preserve CommExec._CommMode(n + 1)
        SetWriteKey(CommExec._CommMode(n), "PNO_STOP_TOOL", 0)
        SetWriteKey(CommExec._CommMode(n + 1), "PNO_PROF_WRITTING", 0)
    End Sub

    ''' <summary>
    ''' Appends one board command: data set (the data bytes into the command data block), trigger
    ''' (the command into the command register) and read (the response block).
    ''' </summary>
    Private Sub setOpenNetworkBoardCommand(ByRef CommExec As IMDIParent.CommExecType, ByVal Command As OpenNetworkBoard, ByVal Data() As Integer)
        Dim start As Integer = If(IsNothing(CommExec._CommMode), 0, CommExec._CommMode.Length)
        ReDim Preserve CommExec._CommMode(start + 2)
        Dim seq() As OpenNetworkBoardSeq = {OpenNetworkBoardSeq.DataSet, OpenNetworkBoardSeq.Trigger, OpenNetworkBoardSeq.Read}
        For i As Integer = 0 To 2
            CommExec._CommMode(start + i).OpenNetworkBoardCommand = Command
            CommExec._CommMode(start + i).OpenNetworkboardSeq = seq(i)
            CommExec._CommMode(start + i).Text = GetProgressText(Command)
        Next

        ' Data set: the whole block, unused bytes 0.
        CommExec._CommMode(start).CommFuncCode = CommFuncCode.SSET_RANDOM
        ReDim CommExec._CommMode(start).AdrList(BOARD_DATA_COUNT - 1)
        For i As Integer = 0 To BOARD_DATA_COUNT - 1
            CommExec._CommMode(start).AdrList(i).DRegNum = BOARD_DATA + i
            CommExec._CommMode(start).AdrList(i).Data = If(i < Data.Length, Data(i), 0).ToString
        Next

        CommExec._CommMode(start + 1).CommFuncCode = CommFuncCode.SSET_RANDOM
        ReDim CommExec._CommMode(start + 1).AdrList(0)
        CommExec._CommMode(start + 1).AdrList(0).DRegNum = BOARD_COMMAND
        CommExec._CommMode(start + 1).AdrList(0).Data = CInt(Command).ToString

        CommExec._CommMode(start + 2).CommFuncCode = CommFuncCode.SGET_RANDOM
        ReDim CommExec._CommMode(start + 2).AdrList(BOARD_RESPONSE_COUNT - 1)
        For i As Integer = 0 To BOARD_RESPONSE_COUNT - 1
            CommExec._CommMode(start + 2).AdrList(i).DRegNum = BOARD_RESPONSE + i
        Next
    End Sub

    Private Function GetProgressText(ByVal Command As OpenNetworkBoard) As String
        Select Case Command
            Case OpenNetworkBoard.CHECKSUM : Return My.Resources.COMM_PROGRESS_CHECKSUM
            Case OpenNetworkBoard.CHIPERASE : Return My.Resources.COMM_PROGRESS_CHIPERASE
            Case OpenNetworkBoard.GETINF1 : Return My.Resources.COMM_PROGRESS_GETINF1
            Case OpenNetworkBoard.GETINF2 : Return My.Resources.COMM_PROGRESS_GETINF2
            Case OpenNetworkBoard.INITPROFILE : Return My.Resources.COMM_PROGRESS_INITPROFILE
            Case OpenNetworkBoard.MODBUS : Return My.Resources.COMM_PROGRESS_MODBUS
            Case OpenNetworkBoard.READPROFILE, OpenNetworkBoard.GETSIZE : Return My.Resources.COMM_PROGRESS_READPROFILE
            Case OpenNetworkBoard.RELOAD : Return My.Resources.COMM_PROGRESS_RELOAD
            Case OpenNetworkBoard.WRITE : Return My.Resources.COMM_PROGRESS_WRITEPROFILE
        End Select
        Return String.Empty
    End Function

#End Region

#Region "Replies"

    ''' <summary>Hex digit number Index (0 = highest) of a 16-bit register value.</summary>
    Private Function GetHexbyteString(ByVal Value As Integer, ByVal Index As Integer) As String
        Return (Value And &HFFFF).ToString("X4").Substring(Index, 1)
    End Function

    ''' <summary>
    ''' Shows the values of a finished request in the list (rows keyed by register key) and keeps
    ''' the system codes, versions and modes the checks use.
    ''' </summary>
    Private Sub RefleshCommData(ByRef CommMode As IMDIParent.CommMode, ByVal Reflesh As Boolean)
        If IsNothing(CommMode.AdrList) OrElse CommMode.CommFuncCode <> CommFuncCode.SGET_RANDOM Then Return
        For Each adr As IMDIParent.CommList In CommMode.AdrList
            If String.IsNullOrEmpty(adr.KeyName) Then Continue For
            Dim v As Integer = adr.nData
            Select Case adr.KeyName
                Case "PNO_SYS_MODEL"
                    _NPTl5adatasystem.SYSCODE_STD.SYS_MODEL = v
                    _sys_model = convertSYS_MODEL_to_MasterModel(v).ToString
                Case "PNO_SYS_TYPE1" : _NPTl5adatasystem.SYSCODE_STD.SYS_TYPE1 = v
                Case "PNO_SYS_TYPE2" : _NPTl5adatasystem.SYSCODE_DTL = v
                Case "PNO_SYS_TYPE3" : _NPTl5adatasystem.SYSCODE_STD.SYS_TYPE3 = v
                Case "PNO_SYS_RSP" : _NPTl5adatasystem.SYSCODE_STD.SYS_RSP = v
                Case "PNO_SYS_MSTYPE"
                    _NPTl5adatasystem.SYS_MSTYPE = v
                    _sys_mstype = v
                Case "PNO_MODEUSB" : _modeusb = v
                Case "PNO_PROF_WRITTING" : _prof_writting = v
                Case "PNO_ECU_VER_E1" : _ecu_ver_e1 = RegisterToVersion(v)
                Case "PNO_ECU_VER_E3" : _ecu_ver_e3 = RegisterToVersion(v)
                Case "PNO_PARA_VER" : _USE_PARA_VER = RegisterToVersion(v).ToString
            End Select
            Dim text As String = If(adr.DataType = IMDIParent.TE_PARA_TYPE.type_STRING, adr.Data,
                                    If(adr.IsFloat, adr.fData.ToString(), v.ToString()))
            RefleshListView(adr.KeyName, text, Reflesh)
        Next
        ' Boards from these versions on (UT3x: E1, others: E3) know the initialize command.
        If IsNothing(_ecu_ver_e1) OrElse IsNothing(_ecu_ver_e3) Then Return
        If _sys_model.StartsWith("UT3") Then
            _useInitializedCommand = _ecu_ver_e1 >= New Version(INITIALIZEDPROFILE_VER_UT3)
        Else
            _useInitializedCommand = _ecu_ver_e3 >= New Version(INITIALIZEDPROFILE_VER)
        End If
    End Sub

    ''' <summary>A version register: high byte major, then one hex digit each for minor and build.</summary>
    Private Function RegisterToVersion(ByVal Value As Integer) As Version
        Return New Version((Value >> 8) And &HFF, (Value >> 4) And &HF, Value And &HF)
    End Function

    ''' <summary>The board's answer to a read step: done, still busy, or past the wait limit.</summary>
    Private Function check_opennetworkboard_wait(ByVal Status As Integer, ByVal WaitLimit As DateTime) As opennetworkboard_wait_result
        If Status = BOARD_STATE_DONE Then Return opennetworkboard_wait_result.wait_exit
        If Now < WaitLimit Then Return opennetworkboard_wait_result.wait_continue
        Common.NeptuneMsgBox(My.Resources.MSG_E_ONB_TIMELIMIT_ERR, MsgBoxStyle.Exclamation)
        Return opennetworkboard_wait_result.wait_timuout
    End Function

    ''' <summary>The board status: with the alarm bit set the user decides whether to go on.</summary>
    Private Function check_NetXArarm(ByVal Status As Integer) As Boolean
        If (Status And BOARD_ALARM) = 0 Then Return True
        Return Common.NeptuneMsgBox(My.Resources.MSG_Q_NETXERROR, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes
    End Function

    ''' <summary>Four bytes, high byte first, as one 32-bit value.</summary>
    Private Function convertIntArrayToUInt32(ByVal Data() As Integer) As UInt32
        Dim value As UInt32 = 0
        For i As Integer = 0 To Data.Length - 1
            value = (value << 8) Or CUInt(Data(i) And &HFF)
        Next
        Return value
    End Function

    Private Sub Initialize_ProgressBar(ByVal Bar As ToolStripProgressBar, ByVal Total As Integer, ByVal StepSize As Integer)
        Bar.Minimum = 0
        Bar.Maximum = Math.Max(Total, 1)
        Bar.Step = Math.Max(StepSize, 1)
        Bar.Value = 0
        Bar.Visible = True
    End Sub

    ''' <summary>
    ''' The model of the model information read (hex digits series, grade, size, type: type 1 UT,
    ''' 2 UP, 3 UM, 4 UT..D; grade and size the two digits of the name), or "-1".
    ''' </summary>
    Private Function INT_to_SYSMODEL(ByVal Inf As INF) As String
        Dim prefix() As String = {"", "UT", "UP", "UM", "UT"}
        Dim type As Integer = Convert.ToInt32(Inf.Type, 16)
        If type < 1 OrElse type >= prefix.Length Then Return (-1).ToString()
        Dim name As String = prefix(type) & Inf.Grade & Inf.Size & If(type = 4, "D", "A")
        If Not [Enum].IsDefined(GetType(L5A_DataSystem.SYS_MODELS), name) Then Return (-1).ToString()
        Return name
    End Function

    ''' <summary>
    ''' True when the device is one this program supports: a Neptune or Green series model (Model
    ''' -1, from the model information), or a system model code that matches that model.
    ''' </summary>
    Private Function Recived_ModelCheck(ByVal Model As Integer, ByVal Type1 As Integer, ByVal Rsp As Integer) As Boolean
        Dim supported As Boolean
        If Model < 0 Then
            supported = _INF.Series.Equals(INF_SERIES_NEPTUNE.ToString) OrElse _INF.Series.Equals(INF_SERIES_GREEN.ToString)
        Else
            supported = Model = CInt(neptModel)
        End If
        If Not supported Then
            Common.NeptuneMsgBox(My.Resources.MSG_N_NOTSUPPORT_MODEL, MsgBoxStyle.Exclamation)
        End If
        Return supported
    End Function

    ''' <summary>Writing is refused while the USB maintenance mode is on.</summary>
    Private Function Check_MaintenancePort(ByVal Protcol As CommCondition.Protcols, ByVal Type As CommunicationDialogType, ByVal ModeUsb As Integer) As Boolean
        If ModeUsb <> 0 AndAlso (Type = CommunicationDialogType.Download_Profile Or Type = CommunicationDialogType.InitializedProfile) Then
            Common.NeptuneMsgBox(My.Resources.MSG_N_DONTEXEC_MODEUSB_ON, MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
    End Function

    ''' <summary>A profile write left unfinished on the device is reported.</summary>
    Private Sub Check_PROF_WRITING()
        If _prof_writting <> 0 Then
            Common.NeptuneMsgBox(My.Resources.MSG_N_PROFWRITING_ERR, MsgBoxStyle.Information)
        End If
    End Sub

    Private Function convertSYS_MODEL_to_MasterModel(ByVal Value As Integer) As Connection.Models
        If Not [Enum].IsDefined(GetType(L5A_DataSystem.SYS_MODELS), Value) Then Return Connection.Models.None
        Return Common.SYS_MODELS_to_ConnectModels(CType(Value, L5A_DataSystem.SYS_MODELS))
    End Function

    Private Function convertCTLMDToConnectionCTLMD(ByVal Value As Integer) As Connection.CTLMDs
        If [Enum].IsDefined(GetType(Connection.CTLMDs), Value) Then Return CType(Value, Connection.CTLMDs)
        Return Connection.CTLMDs.None
    End Function

    Private Function convertCommModelToConnectionModel(ByVal Value As Integer) As Connection.Models
        If [Enum].IsDefined(GetType(Connection.Models), Value) Then Return CType(Value, Connection.Models)
        Return Connection.Models.None
    End Function

    ''' <summary>The protocol of the board: DeviceNet, CC-Link V1/V2 by the board type, else PROFIBUS-DP.</summary>
    Private Function getModbusMasterProtcol(ByVal MsType As Integer, ByVal Type3 As Integer, ByVal Dtl As Integer) As ModbusMaster.OpennetworkProtcols
        Select Case Type3
            Case 2 : Return ModbusMaster.OpennetworkProtcols.DeviceNet
            Case 3 : Return If(Dtl = 2, ModbusMaster.OpennetworkProtcols.CCLinkV2, ModbusMaster.OpennetworkProtcols.CCLinkV1)
        End Select
        Return ModbusMaster.OpennetworkProtcols.PROFIBUS_DP
    End Function

    ''' <summary>Index of the first slave from StartIndex on that has a model, or -1.</summary>
    Private Function existModbusSlave(ByVal Slave As ModbusSlave, ByVal StartIndex As Integer) As Integer
        For i As Integer = StartIndex To Slave.SlaveInfo.Length - 1
            If Slave.SlaveInfo(i).Model <> Connection.Models.None Then Return i
        Next
        Return -1
    End Function

    ''' <summary>Two register bytes as one word (high byte first).</summary>
    Private Function getWordData(ByVal High As Integer, ByVal Low As Integer) As Integer
        Return ((High And &HFF) << 8) Or (Low And &HFF)
    End Function

#End Region

End Class

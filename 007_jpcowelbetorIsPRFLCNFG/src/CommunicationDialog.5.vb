''' <summary>
''' Helpers of CommunicationDialog's request sequences that the other pieces call: request
''' tables, value conversions and reply checks. The device exchange and its sequences are
''' completed with the communication work (issue 5).
''' </summary>
Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

    Private Enum opennetworkboard_wait_result
        wait_continue
        wait_exit
        wait_timuout
    End Enum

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

    ''' <summary>Hex digit number Index (0 = highest) of a 16-bit register value.</summary>
    Private Function GetHexbyteString(ByVal Value As Integer, ByVal Index As Integer) As Integer
        Return (Value >> ((3 - Index) * 4)) And &HF
    End Function

    ''' <summary>Shows the values of a finished request in the list (rows keyed by register key).</summary>
    Private Sub RefleshCommData(ByRef CommMode As IMDIParent.CommMode, ByVal Reflesh As Boolean)
        If IsNothing(CommMode.AdrList) Then Return
        For Each adr As IMDIParent.CommList In CommMode.AdrList
            If String.IsNullOrEmpty(adr.KeyName) Then Continue For
            Dim text As String = If(adr.DataType = IMDIParent.TE_PARA_TYPE.type_STRING, adr.Data,
                                    If(adr.IsFloat, adr.fData.ToString(), adr.nData.ToString()))
            RefleshListView(adr.KeyName, text, Reflesh)
        Next
    End Sub

    ''' <summary>The request table of the execute button for the dialog's job.</summary>
    Private Sub SetExecAddress(ByRef CommExec As IMDIParent.CommExecType)
        CommExec.Type = CommunicationTypes.CommunicationDialog_ExecButton
        CommExec.Index = 0
        If DialogType = CommunicationDialogType.InitializedProfile Then
            SetCommand_InitializedProfile(CommExec)
        Else
            ReDim CommExec._CommMode(0)
            CommExec._CommMode(0).CommFuncCode = CommFuncCode.SGET_RANDOM
            ReDim CommExec._CommMode(0).AdrList(1)
            CommExec._CommMode(0).AdrList(0).KeyName = "PNO_SYS_MODEL"
            CommExec._CommMode(0).AdrList(1).KeyName = "PNO_CTLMD"
        End If
    End Sub

    ''' <summary>Requests made once the model is known: the system code and the USB mode.</summary>
    Private Sub SetAfterGetModelAddress(ByRef CommExec As IMDIParent.CommExecType, ByVal Type As CommunicationTypes)
        CommExec.Type = Type
        CommExec.Index = 0
        ReDim CommExec._CommMode(1)
        CommExec._CommMode(0).CommFuncCode = CommFuncCode.SGET_RANDOM
        ReDim CommExec._CommMode(0).AdrList(0)
        CommExec._CommMode(0).AdrList(0).KeyName = "PNO_SYS_MSTYPE"
        CommExec._CommMode(1).CommFuncCode = CommFuncCode.SGET_RANDOM
        ReDim CommExec._CommMode(1).AdrList(1)
        CommExec._CommMode(1).AdrList(0).KeyName = "PNO_MODEUSB"
        CommExec._CommMode(1).AdrList(1).KeyName = "PNO_PROF_WRITTING"
    End Sub

    ''' <summary>Appends one open-network-board command (data set, trigger, read) to the sequence.</summary>
    Private Sub setOpenNetworkBoardCommand(ByRef CommExec As IMDIParent.CommExecType, ByVal Command As OpenNetworkBoard, ByVal Data() As Integer)
        Dim start As Integer = If(IsNothing(CommExec._CommMode), 0, CommExec._CommMode.Length)
        ReDim Preserve CommExec._CommMode(start + 2)
        Dim seq() As OpenNetworkBoardSeq = {OpenNetworkBoardSeq.DataSet, OpenNetworkBoardSeq.Trigger, OpenNetworkBoardSeq.Read}
        For i As Integer = 0 To 2
            CommExec._CommMode(start + i).OpenNetworkBoardCommand = Command
            CommExec._CommMode(start + i).OpenNetworkboardSeq = seq(i)
            CommExec._CommMode(start + i).Text = String.Empty
        Next
        CommExec._CommMode(start).CommFuncCode = CommFuncCode.SSET_RANDOM
        ReDim CommExec._CommMode(start).AdrList(Data.Length - 1)
        For i As Integer = 0 To Data.Length - 1
            CommExec._CommMode(start).AdrList(i).KeyName = "PNO_ONB_DATA" & (i + 1).ToString()
            CommExec._CommMode(start).AdrList(i).Data = Data(i).ToString()
        Next
        CommExec._CommMode(start + 1).CommFuncCode = CommFuncCode.SSET_RANDOM
        ReDim CommExec._CommMode(start + 1).AdrList(0)
        CommExec._CommMode(start + 1).AdrList(0).KeyName = "PNO_ONB_TRIGGER"
        CommExec._CommMode(start + 1).AdrList(0).Data = CInt(Command).ToString()
        CommExec._CommMode(start + 2).CommFuncCode = CommFuncCode.SGET_RANDOM
        ReDim CommExec._CommMode(start + 2).AdrList(9)
        For i As Integer = 0 To 9
            CommExec._CommMode(start + 2).AdrList(i).KeyName = "PNO_ONB_STATUS" & (i + 1).ToString()
        Next
    End Sub

    ''' <summary>Board status word: 0 still busy, 1 done, anything else or past the limit ends.</summary>
    Private Function check_opennetworkboard_wait(ByVal Status As Integer, ByVal WaitLimit As DateTime) As opennetworkboard_wait_result
        If Status = 1 Then Return opennetworkboard_wait_result.wait_exit
        If Status = 0 AndAlso Now < WaitLimit Then Return opennetworkboard_wait_result.wait_continue
        Return opennetworkboard_wait_result.wait_timuout
    End Function

    ''' <summary>The board's alarm word: zero means no alarm.</summary>
    Private Function check_NetXArarm(ByVal Status As Integer) As Boolean
        Return Status = 0
    End Function

    ''' <summary>Four 16-bit words, low word first, as one 32-bit value (0-based).</summary>
    Private Function convertIntArrayToUInt32(ByVal Data() As Integer) As UInt32
        Dim value As UInt32 = 0
        For i As Integer = Math.Min(Data.Length, 2) - 1 To 0 Step -1
            value = (value << 16) Or CUInt(Data(i) And &HFFFF)
        Next
        Return value
    End Function

    Private Sub Initialize_ProgressBar(ByVal Bar As ToolStripProgressBar, ByVal Total As Integer, ByVal StepSize As Integer)
        Bar.Minimum = 0
        Bar.Maximum = Math.Max(Total, 1)
        Bar.Step = Math.Max(StepSize, 1)
        Bar.Value = 0
    End Sub

    ''' <summary>The model name (SYS_MODELS) of the model information read, or "-1".</summary>
    Private Function INT_to_SYSMODEL(ByVal Inf As INF) As String
        Dim names() As String = [Enum].GetNames(GetType(L5A_DataSystem.SYS_MODELS))
        If Inf.Type < 0 OrElse Inf.Type >= names.Length Then Return (-1).ToString()
        Return names(Inf.Type)
    End Function

    ''' <summary>True when the model read is one this program supports.</summary>
    Private Function Recived_ModelCheck(ByVal Model As Integer, ByVal Type1 As Integer, ByVal Rsp As Integer) As Boolean
        If Model >= 0 AndAlso Not [Enum].IsDefined(GetType(L5A_DataSystem.SYS_MODELS), Model) Then
            Common.NeptuneMsgBox(My.Resources.MSG_N_NOTSUPPORT_MODEL, MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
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

    ''' <summary>Two registers as one 32-bit word (high register first).</summary>
    Private Function getWordData(ByVal High As Integer, ByVal Low As Integer) As Integer
        Return ((High And &HFFFF) << 16) Or (Low And &HFFFF)
    End Function
End Class

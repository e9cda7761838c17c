' Handles replies from the device for a register tuning form. Each reply handler reads entry 0 of
' the matching `_CommExecType` command, whose `AdrList` holds the returned values. It pushes those
' values into combo boxes, the data-set window, trend and monitor data, or `TuningData`. Read
' handlers turn a raw value into a combo index through the `GetSelectionIndex` of a `Param` entry
' and then re-enable the combo; write handlers only set a `Time…` field to one second after the
' reply. The window-open handler walks every returned key, collects loop and register values in
' locals, and finishes the loop and kotei setup only after the walk. `ChangePIDNO_L2` and
' `ChangePIDNO_L2_UP` set up the cyclic command list of loop-2 PID parameter names for the
' selected PID number.
Partial Public Class RegisterTuning
    Inherits System.Windows.Forms.Form

#Region "DATA is declared"

#End Region

#Region "Communication Receive Function"

    ''' <summary>
    ''' Works in two passes. First it stores each returned `nData` in `DPHash`, keyed by the entry's
    ''' `PNo`. Then it overwrites each `DPParam` source slot in place with the value stored under
    ''' that slot's parameter number, so afterwards `src` holds read values rather than parameter
    ''' numbers. Any exception is swallowed, so a failure part-way can leave some slots converted
    ''' and the host call below skipped.
    ''' </summary>
    Private Sub CommReceive_DPParamRead(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        Try
            For i As Integer = 0 To _CommExecType(TE_WINDOW_DATA_SET_IO.TE_COMM_DP_PARAM_READ)._CommMode(0).AdrList.Length - 1
                DPHash(_CommExecType(TE_WINDOW_DATA_SET_IO.TE_COMM_DP_PARAM_READ)._CommMode(0).AdrList(i).PNo) = _CommExecType(TE_WINDOW_DATA_SET_IO.TE_COMM_DP_PARAM_READ)._CommMode(0).AdrList(i).nData
            Next
            For i As Integer = 0 To DPParam.Length - 1
                For j As Integer = 0 To DPParam(i).src.Length - 1
                    ' `&HFFFF` marks a source slot that is not used; it is left as it is.
                    If DPParam(i).src(j) <> &HFFFF Then
                        DPParam(i).src(j) = CType(DPHash(DPParam(i).src(j)), Integer)
                    End If
                Next
            Next

            For i As Integer = 0 To DPParam.Length - 1
                ' The host computes each entry's decimal point from the resolved sources, so this
                ' must run after both passes above.
                MyOwner.Host.PAR_GetDpRealWithSource(DPParam(i).DPType, DPParam(i).src, DPParam(i).DPNum, USE_PARA_VER)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Only the first returned entry is used. The selection table depends on two things: whether
    ''' the DLL type is UP, and, for UP, whether the control mode is cascade, which picks the L2 CAM
    ''' table.
    ''' </summary>
    Private Sub CommReceive_CAMRead(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        Dim CommList() As L5A_MNG.IL5A_Host.CommList = _CommExecType(TE_WINDOW_DATA_SET_IO.TE_COMM_CAM_READ)._CommMode(0).AdrList
        Dim i As Integer = 0
        If IsDLLTypeUP(MyOwner.DLLType) Then
            If CheckCascadeType(TuningData.CtrlMode) Then
                ComboboxCAM.SelectedIndex = Param(TE_ENHANCED_PARAM_TYPE.PCNO_CAM_L2).GetSelectionIndex(CommList(i).nData)
            Else
                ComboboxCAM.SelectedIndex = Param(TE_ENHANCED_PARAM_TYPE.PCNO_CAM).GetSelectionIndex(CommList(i).nData)
            End If
        Else
            ComboboxCAM.SelectedIndex = Param(TE_PARAM_NAME.PNO_C_A_M).GetSelectionIndex(CommList(i).nData)
        End If

        ' The combo is enabled only after its index has been set from the reply.
        ComboboxCAM.Enabled = True
    End Sub

    Private Sub CommReceive_CAMWrite(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        ' Only records a time one second after the write reply; how that time is used depends on
        ' the code that reads `TimeCAM`.
        TimeCAM = Now.AddSeconds(1)
    End Sub

    Private Sub CommReceive_ValveRead(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        Dim CommList() As L5A_MNG.IL5A_Host.CommList = _CommExecType(TE_WINDOW_DATA_SET_IO.TE_COMM_VALVE_READ)._CommMode(0).AdrList
        Dim i As Integer = 0
        Me.ComboBoxValve.SelectedIndex = Param(TE_PARAM_NAME.PNO_V_AT).GetSelectionIndex(CommList(i).nData)
        ' A returned value of 2 shows the `V_AT_ERR` message with its icon at the left of the
        ' combo. Any other value clears every error on this provider.
        If CommList(i).nData = 2 Then
            ErrorProviderV_AT.SetIconAlignment(ComboBoxValve, ErrorIconAlignment.MiddleLeft)
            ErrorProviderV_AT.SetError(Me.ComboBoxValve, My.Resources.V_AT_ERR)
        Else
            ErrorProviderV_AT.Clear()
        End If
        ComboBoxValve.Enabled = True
    End Sub

    Private Sub CommReceive_ValveWrite(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        TimeValve = Now.AddSeconds(1)
    End Sub

    Private Sub CommReceive_AutoTuningRead(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        Dim CommList() As L5A_MNG.IL5A_Host.CommList = _CommExecType(TE_WINDOW_DATA_SET_IO.TE_COMM_AUTOTUNING_READ)._CommMode(0).AdrList
        Dim i As Integer = 0
        ' The key of the returned entry tells which loop was read: the L1 key picks the L1 table,
        ' and any other key falls through to the L2 table.
        If CommList(i).KeyName.Equals(Param(TE_PARAM_NAME.PNO_AT_L1).KeyName) Then
            Me.ComboBoxAutoTuning.SelectedIndex = Param(TE_PARAM_NAME.PNO_AT_L1).GetSelectionIndex(CommList(i).nData)
        Else
            Me.ComboBoxAutoTuning.SelectedIndex = Param(TE_PARAM_NAME.PNO_AT_L2).GetSelectionIndex(CommList(i).nData)
        End If
        ComboBoxAutoTuning.Enabled = True
    End Sub

    Private Sub CommReceive_AutoTuningWrite(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        TimeAutoTuning = Now.AddSeconds(1)
    End Sub

    Private Sub CommReceive_RemoteLocalRead(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        Dim CommList() As L5A_MNG.IL5A_Host.CommList = _CommExecType(TE_WINDOW_DATA_SET_IO.TE_COMM_REMOTELOCALE_READ)._CommMode(0).AdrList
        Dim i As Integer = 0
        If CommList(i).KeyName.Equals(Param(TE_PARAM_NAME.PNO_R_L_L1).KeyName) Then
            Me.ComboBoxRemoteLocale.SelectedIndex = Param(TE_PARAM_NAME.PNO_R_L_L1).GetSelectionIndex(CommList(i).nData)
        Else
            Me.ComboBoxRemoteLocale.SelectedIndex = Param(TE_PARAM_NAME.PNO_R_L_L2).GetSelectionIndex(CommList(i).nData)
        End If
        ComboBoxRemoteLocale.Enabled = True
    End Sub

    Private Sub CommReceive_RemoteLocalWrite(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        TimeRemoteLocal = Now.AddSeconds(1)
    End Sub

    Private Sub CommReceive_AutoManRead(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        Dim CommList() As L5A_MNG.IL5A_Host.CommList = _CommExecType(TE_WINDOW_DATA_SET_IO.TE_COMM_AUTOMAN_READ)._CommMode(0).AdrList
        Dim i As Integer = 0
        ' Only the L1 auto/manual value is read here. UP-type DLLs use the enhanced parameter
        ' table, and all others use the plain one.
        If IsDLLTypeUP(MyOwner.DLLType) Then
            ComboBoxAutoMan.SelectedIndex = Param(TE_ENHANCED_PARAM_TYPE.PCNO_A_M_L1).GetSelectionIndex(CommList(i).nData)
        Else
            ComboBoxAutoMan.SelectedIndex = Param(TE_PARAM_NAME.PNO_A_M_L1).GetSelectionIndex(CommList(i).nData)
        End If

        ComboBoxAutoMan.Enabled = True
    End Sub

    Private Sub CommReceive_AutoManWrite(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        TimeAutoMan = Now.AddSeconds(1)
    End Sub

#End Region

#Region "Define Function"
    Private Sub CommReceive_MoveModeRead(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        Dim CommList() As L5A_MNG.IL5A_Host.CommList = _CommExecType(TE_WINDOW_DATA_SET_IO.TE_COMM_MOVEMODE_READ)._CommMode(0).AdrList
        Dim i As Integer = 0

        ' Same selection as the auto/manual reply: the enhanced table for UP-type DLLs, and the
        ' plain table otherwise.
        If IsDLLTypeUP(MyOwner.DLLType) Then
            ComboboxMove.SelectedIndex = Param(TE_ENHANCED_PARAM_TYPE.PCNO_S_R).GetSelectionIndex(CommList(i).nData)
        Else
            ComboboxMove.SelectedIndex = Param(TE_PARAM_NAME.PNO_S_R).GetSelectionIndex(CommList(i).nData)
        End If

        ComboboxMove.Enabled = True
    End Sub

    Public Sub CommReceive_MoveModeWrite(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        TimeMoveMode = Now.AddSeconds(1)
    End Sub

    Public Sub CommReceive_DataSetWindowWrite(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        TimeDataSetWindow = Now.AddSeconds(1)
    End Sub

    ' ret 変換後データ、InputData 変換前データ
    Public Function GetBeforeValue(ByVal SpecialValue As Integer, ByVal InputData As String) As String
        Dim ret As String = InputData
        ' A special value of 0 returns the input text unchanged. Otherwise `ret` starts as the
        ' input and is passed to the host as the output argument of `ProcessingDivision`.
        If SpecialValue = 0 Then
            Return ret
        Else
            MyOwner.Host.ProcessingDivision(SpecialValue, InputData, ret, USE_PARA_VER, False, False)
        End If
        Return ret
    End Function

    'データセットウインドウの受信関数
    Public Sub CommReceive_DataSetWindow(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)


        ' A reply with an error code only calls `ChangeEnabled` on the data-set window. A normal
        ' reply is used only while that window is running.
        If (CommReceive.Errcd = L5A_MNG.IL5A_Host.RSSEQ_ERR.NORMAL) Then

            If DataSetWindowIsRun Then

                Dim CommList() As L5A_MNG.IL5A_Host.CommList = _CommExecType(TE_WINDOW_DATA_SET_IO.TE_COMM_DATASET)._CommMode(0).AdrList

                Dim Num As Integer = 0

                ' Three formats are handled. Kotei-type entries show a selection index, taken from
                ' the kotei or the move register table depending on which kind the window opened.
                ' Address-type entries show the raw `Data` text. All other entries are converted
                ' from their number.
                If CommList(Num).DataType = L5A_MNG.IL5A_Host.TE_PARA_TYPE.PARA_TYPE_KOTEI Then
                    If (_DataSetWindow.OpenKoteiRegister) Then
                        _DataSetWindow.SetRegisterData = RegisterData_Kotei(CommList(Num).RegisterIndex).Param(0).GetSelectionIndex(CommList(Num).nData).ToString

                    Else

                        _DataSetWindow.SetRegisterData = RegisterData_Move(CommList(Num).RegisterIndex).Param(0).GetSelectionIndex(CommList(Num).nData).ToString

                    End If
                ElseIf _CommExecType(TE_WINDOW_DATA_SET_IO.TE_COMM_DATASET)._CommMode(0).AdrList(0).DataType = L5A_MNG.IL5A_Host.TE_PARA_TYPE.TYPE_ADDR Then
                    ' The branch condition reads `AdrList(0)`, which is the same entry as
                    ' `CommList(Num)` because `Num` is 0.
                    _DataSetWindow.SetRegisterData = CommList(Num).Data

                Else
                    Dim convData As String

                    ' `Data` is rewritten from the float or the integer field so the decimal-point
                    ' step below always works from the current number.
                    If CommList(Num).IsFloat = True Then
                        CommList(Num).Data = CommList(Num).fData.ToString
                    Else
                        CommList(Num).Data = CommList(Num).nData.ToString
                    End If

                    ' `Attr` is bits 3 to 7 of the register attribute. For example, an attribute
                    ' of `&H1B` masks to `&H18`, and shifting right by 3 gives 3.
                    Dim Attr As Integer = (_DataSetWindow.SetRegsterInfo.Attr And &HF8) >> 3
                    convData = LL50ACommon.SetDataFromDP(CommList(Num).Data, CommList(Num).DP)

                    If Attr <> 0 Then     '値が16値の場合


                        'DP値に基づいた６４ビット値の取得
                        Dim ret As String = convData
                        ' The host converts the decimal-point text using `Attr` as the special
                        ' value, and an empty string is passed as its second text argument.
                        _myOwner.Host.ProcessingDivision(Attr, ret, "", USE_PARA_VER, False, False)

                        ' If the conversion left the text unchanged, the value is rebuilt from the
                        ' raw entry with `ChangeValueHex` instead.
                        If ret.Equals(convData) = True Then

                            ret = ChangeValueHex(_CommExecType(TE_WINDOW_DATA_SET_IO.TE_COMM_DATASET)._CommMode(0).AdrList(0))
                        Else

                            ' For `Attr` 3 on parameter-type entries, the result is left-padded
                            ' with zeros based on the length of `convData`. A length of 4 adds
                            ' nothing. A length of 3, for example "123", gives 4 - 3 = 1 and adds
                            ' one "0". Any other length, including lengths over 4 where the
                            ' difference is negative, adds "00".
                            If Attr = 3 AndAlso CommList(Num).DataType = L5A_MNG.IL5A_Host.TE_PARA_TYPE.PARA_TYPE_PARAM Then
                                Select Case 4 - convData.Length

                                    Case 0

                                    Case 1
                                        ret = "0" & ret

                                    Case Else
                                        ret = "00" & ret
                                End Select
                            End If
                        End If
                        _DataSetWindow.SetRegisterData = ret

                    Else

                        _DataSetWindow.SetRegisterData = ChangeValueHex(_CommExecType(TE_WINDOW_DATA_SET_IO.TE_COMM_DATASET)._CommMode(0).AdrList(0))

                    End If

                    ' `Attr` is passed on even when it is 0, so the window always receives the
                    ' special value of the last reply.
                    _DataSetWindow.SetspecialValue = Attr

                End If
            End If
        Else
            _DataSetWindow.ChangeEnabled()

        End If
    End Sub

    ''' <summary>
    ''' Sets the trend data first and updates the monitor after counting. `DataCount` grows only for
    ''' replies from the specified trend source while tuning. Once it reaches `TrendDataMax`, the
    ''' trend is saved to the tuning folder and both counters restart at 0.
    ''' </summary>
    Public Sub CommReceive_CommCycle(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive, ByVal CommType As MonitorCommTypes)

        SetTrendDataClass(CommReceive, CommType)
        If CommReceive.SourceId_Kbn = SourceKbn.Specified_Tr And isTuning Then DataCount += 1 ''リングバッファを送信する場合、送信した分だけカウントする
        UpdateMonitorData(CommReceive, CommType)

        If isTuning AndAlso DataCount >= TrendDataMax Then
            ' The file name is the current time. While a file of that name and extension exists,
            ' an underscore is appended, so a clash gives "name_", then "name__", until the name
            ' is free.
            Dim FileName As String = Format(Now, "yyyy_MM_dd_HH_mm_ss")
            '同名ファイルが存在する場合、ファイル名を変更する
            While System.IO.File.Exists(MyOwner.FolderInfo.TuningFolder & System.IO.Path.DirectorySeparatorChar & FileName & Extension)
                FileName = FileName & "_"
            End While

            FileSave(MyOwner.FolderInfo.TuningFolder & System.IO.Path.DirectorySeparatorChar & FileName & Extension)
            ' `DataLeftCount` is reset together with `DataCount` after each save.
            DataCount = 0
            DataLeftCount = 0
        End If
    End Sub

#End Region

#Region "ウィンドウを開いた際の受信関数"

    ''' <summary>
    ''' Handles every returned entry by its key name. Keys not listed go to
    ''' `commReceive_windowopen_OTHERParm`, which fills the register count, kotei PID and index, PID
    ''' rate, SV maximum and decimal point through its arguments. These locals stay 0 if no key sets
    ''' them. The loop-info and kotei steps after the loop depend on those values, so they must
    ''' follow the loop.
    ''' </summary>
    Public Sub CommReceive_WindowOpen(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        Dim CommList() As L5A_MNG.IL5A_Host.CommList = _CommExecType(TE_WINDOW_DATA_SET_IO.TE_WINDOW_OPEN)._CommMode(0).AdrList
        Dim Num As Integer
        Dim Kotei_pcno_P_I_D As Integer
        Dim Kotei_PCINDEX As Integer
        Dim RegisterCount As Integer = 0
        Dim PID_Rate As Integer
        Dim SV_Max As Integer
        Dim DP As Integer
        Dim OutputItem As String = String.Empty


        For Num = 0 To CommList.Length - 1

            Select Case CommList(Num).KeyName

                Case "PNO_S_R"
                    commReceive_windowopen_ComboBox(ComboboxMove, Param(TE_PARAM_NAME.PNO_S_R), CommList(Num).nData)

                Case "PNO_C_A_M"
                    commReceive_windowopen_ComboBox(ComboboxCAM, Param(TE_PARAM_NAME.PNO_C_A_M), CommList(Num).nData)

                Case "PNO_A_M_L1"
                    commReceive_windowopen_ComboBox(ComboBoxAutoMan, Param(TE_PARAM_NAME.PNO_A_M_L1), CommList(Num).nData)

                Case "PNO_AT_L1"
                    commReceive_windowopen_ComboBox(ComboBoxAutoTuning, Param(TE_PARAM_NAME.PNO_AT_L1), CommList(Num).nData)

                Case "PNO_CTLMD"
                    ' The control mode is stored before the combos are refreshed and the `CTLMD`
                    ' setup runs. Later keys such as `PNO_UP_A_M_L1` read this mode, so if those
                    ' keys come before `PNO_CTLMD` in the list, they see the mode that was set
                    ' earlier.
                    TuningData.CtrlMode = CType(_CommExecType(TE_WINDOW_DATA_SET_IO.TE_WINDOW_OPEN)._CommMode(0).AdrList(Num).nData, L5A_MNG.IL5A_Host.ControlMode)
                    ComboboxSelectChange(99)
                    commReceive_windowopen_CTLMD()

                Case "PNO_V_AT"
                    commReceive_windowopen_ComboBox(ComboBoxValve, Param(TE_PARAM_NAME.PNO_V_AT), CommList(Num).nData)

                Case "PNO_R_L_L1"
                    commReceive_windowopen_ComboBox(ComboBoxRemoteLocale, Param(TE_PARAM_NAME.PNO_R_L_L1), CommList(Num).nData)

                Case "PNO_PV_UNI_L1"
                    commRecieve_windowopen_PV_UNI("PNO_PV_UNI_L1", Param(TE_PARAM_NAME.PNO_PV_UNI_L1), CommList(Num).nData)

                Case "PNO_PV_UNI_L2"
                    commRecieve_windowopen_PV_UNI("PNO_PV_UNI_L2", Param(TE_PARAM_NAME.PNO_PV_UNI_L2), CommList(Num).nData)

                Case "PNO_SYS_OUTPUT1"

                    ' The output item is looked up only when the table has selection items.
                    ' Otherwise `OutputItem` stays empty when it is passed to the loop-info step.
                    If Param(TE_PARAM_NAME._PNO_SYS_OUTPUT1).SelectionItemCount > 0 Then
                        OutputItem = Param(TE_PARAM_NAME._PNO_SYS_OUTPUT1).SelectionItems(Param(TE_PARAM_NAME._PNO_SYS_OUTPUT1).GetSelectionIndex(_CommExecType(TE_WINDOW_DATA_SET_IO.TE_WINDOW_OPEN)._CommMode(0).AdrList(Num).nData)).Item
                    End If

                Case "PNO_PV_RH_L1"
                    ' Scale maximum, scale minimum and decimal point are stored separately for
                    ' loop 1 and loop 2.
                    TuningData.ScaleMax(L5A_MNG.IL5A_MNT.DataTuning.TE_CTL.CTL_L1) = CommList(Num).nData

                Case "PNO_PV_RL_L1"
                    TuningData.ScaleMin(L5A_MNG.IL5A_MNT.DataTuning.TE_CTL.CTL_L1) = CommList(Num).nData

                Case "PNO_PV_DP_L1"
                    TuningData.DecimalPoint(L5A_MNG.IL5A_MNT.DataTuning.TE_CTL.CTL_L1) = CommList(Num).nData

                Case "PNO_PV_RH_L2"
                    TuningData.ScaleMax(L5A_MNG.IL5A_MNT.DataTuning.TE_CTL.CTL_L2) = CommList(Num).nData

                Case "PNO_PV_RL_L2"
                    TuningData.ScaleMin(L5A_MNG.IL5A_MNT.DataTuning.TE_CTL.CTL_L2) = CommList(Num).nData

                Case "PNO_PV_DP_L2"
                    TuningData.DecimalPoint(L5A_MNG.IL5A_MNT.DataTuning.TE_CTL.CTL_L2) = CommList(Num).nData

                Case "PNO_LADDER_SELECT"
                    commReceive_windowopen_LADDERSELECT(Param(TE_PARAM_NAME.PNO_LADDER_SELECT), CommList(Num).nData)

                Case "PNO_CTL_TYPE_L1"
                    TuningData.CTL_TYPE_L1 = CommList(Num).nData

                Case "PNO_CTL_TYPE_L2"
                    TuningData.CTL_TYPE_L2 = CommList(Num).nData
                Case "PNO_RST_PRG_LOC_REM"
                    ' This key also sets `ComboboxMove`, using its own table, so whichever of it
                    ' and `PNO_S_R` comes later in the list decides the final index.
                    commReceive_windowopen_ComboBox(ComboboxMove, Param(TE_PARAM_NAME.PNO_RST_PRG_LOC_REM), CommList(Num).nData)
                Case "PNO_UP_A_M_L1"
                    ' The CAM combo takes the L1 value when the mode is not cascade and the L2
                    ' value when it is cascade. Both use the enhanced CAM table.
                    If CheckCascadeType(TuningData.CtrlMode) = False Then
                        commReceive_windowopen_ComboBox(ComboboxCAM, Param(TE_ENHANCED_PARAM_TYPE.PCNO_CAM), CommList(Num).nData)
                    End If
                Case "PNO_UP_A_M_L2"
                    If CheckCascadeType(TuningData.CtrlMode) Then
                        commReceive_windowopen_ComboBox(ComboboxCAM, Param(TE_ENHANCED_PARAM_TYPE.PCNO_CAM), CommList(Num).nData)
                    End If
                Case Else
                    commReceive_windowopen_OTHERParm(_CommExecType(TE_WINDOW_DATA_SET_IO.TE_WINDOW_OPEN)._CommMode(0).AdrList(Num).KeyName, _CommExecType(TE_WINDOW_DATA_SET_IO.TE_WINDOW_OPEN)._CommMode(0).AdrList(Num).nData, RegisterCount, Kotei_pcno_P_I_D, _
                                                   Kotei_PCINDEX, PID_Rate, SV_Max, DP)

            End Select
        Next

        ' Runs once after all keys are handled, using the values collected in the loop.
        commReceive_windowopen_LOOPINFO(DP, PID_Rate, SV_Max, OutputItem)

        commReceive_windowopen_CommKotei(RegisterCount, Kotei_pcno_P_I_D, Kotei_PCINDEX, DP)

        ' The loop combo is reset to its first entry, and the bar graph scale is set from the loop
        ' count.
        ComboBoxLoop.SelectedIndex = 0
        ChangeBarGraphScale(TuningData.LoopNum)

    End Sub
#End Region

#Region "コントロールモードによるプロセス変数、周期通信の変更"
    ''' <summary>
    ''' Starts from 7 cycle commands. Cascade modes pass whether the control type is
    ''' time-proportional as the last argument. Two-loop modes use 10 commands with the flag set
    ''' when `Is2LPHC` holds, and 7 commands without it otherwise. Any other mode changes nothing.
    ''' </summary>
    Private Sub ChangePIDNO_L2(ByVal PIDNO As Integer)
        Dim commCount As Integer = 7
        If CheckCascadeType(TuningData.CtrlMode) Then
            If TuningData.ContType = L5A_MNG.IL5A_MNT.DataTuning.ControlType.TIME_PROP Then
                setCommCycleCommandKotei_PID(PIDNO, commCount, False, True)
            Else
                setCommCycleCommandKotei_PID(PIDNO, commCount, False, False)
            End If
        ElseIf IsCTLMD_2LP(TuningData.CtrlMode) Then
            Dim IsFF As Boolean
            commCount = 10
            IsFF = True
            If Is2LPHC(TuningData.CTL_TYPE_L1, TuningData.CTL_TYPE_L2) = False Then
                commCount = 7
                IsFF = False
            End If

            setCommCycleCommandKotei_PID(PIDNO, commCount, False, IsFF)
        End If
    End Sub

    ''' <summary>
    ''' Only for cascade modes. Names are written into `CommCycleCommandKotei` starting at `Count`,
    ''' and `Count` is advanced past them: 1 for the PID number, 3 for P/I/D, and 3 more for
    ''' Pc/Ic/Dc when the control type is time-proportional. For example, with `Count` 5 and PID 2
    ''' under time-proportional control, slot 5 gets the PID number, slots 6 to 8 get the P/I/D
    ''' names, slots 9 to 11 get the Pc/Ic/Dc names, and `Count` ends at 12.
    ''' </summary>
    Private Sub ChangePIDNO_L2_UP(ByVal PIDNO As Integer, ByRef Count As Integer)
        If CheckCascadeType(TuningData.CtrlMode) Then
            CommCycleCommandKotei(Count) = "PNO_PIDNO_L2"
            Count += 1
            Select Case PIDNO
                Case 0
                    CommCycleCommandKotei(Count) = "PNO_P_L2_P0"
                    CommCycleCommandKotei(Count + 1) = "PNO_I_L2_P0"
                    CommCycleCommandKotei(Count + 2) = "PNO_D_L2_P0"
                Case 1
                    CommCycleCommandKotei(Count) = "PNO_P_L2_P1"
                    CommCycleCommandKotei(Count + 1) = "PNO_I_L2_P1"
                    CommCycleCommandKotei(Count + 2) = "PNO_D_L2_P1"
                Case 2
                    CommCycleCommandKotei(Count) = "PNO_P_L2_P2"
                    CommCycleCommandKotei(Count + 1) = "PNO_I_L2_P2"
                    CommCycleCommandKotei(Count + 2) = "PNO_D_L2_P2"
                Case 3
                    CommCycleCommandKotei(Count) = "PNO_P_L2_P3"
                    CommCycleCommandKotei(Count + 1) = "PNO_I_L2_P3"
                    CommCycleCommandKotei(Count + 2) = "PNO_D_L2_P3"
                Case 4
                    CommCycleCommandKotei(Count) = "PNO_P_L2_P4"
                    CommCycleCommandKotei(Count + 1) = "PNO_I_L2_P4"
                    CommCycleCommandKotei(Count + 2) = "PNO_D_L2_P4"
                Case 5
                    CommCycleCommandKotei(Count) = "PNO_P_L2_P5"
                    CommCycleCommandKotei(Count + 1) = "PNO_I_L2_P5"
                    CommCycleCommandKotei(Count + 2) = "PNO_D_L2_P5"
                Case 6
                    CommCycleCommandKotei(Count) = "PNO_P_L2_P6"
                    CommCycleCommandKotei(Count + 1) = "PNO_I_L2_P6"
                    CommCycleCommandKotei(Count + 2) = "PNO_D_L2_P6"
                Case 7
                    CommCycleCommandKotei(Count) = "PNO_P_L2_P7"
                    CommCycleCommandKotei(Count + 1) = "PNO_I_L2_P7"
                    CommCycleCommandKotei(Count + 2) = "PNO_D_L2_P7"
                Case 8
                    CommCycleCommandKotei(Count) = "PNO_P_L2_P8"
                    CommCycleCommandKotei(Count + 1) = "PNO_I_L2_P8"
                    CommCycleCommandKotei(Count + 2) = "PNO_D_L2_P8"
            End Select
            ' A PID number outside 0 to 8 writes no names, but `Count` still advances by 3, so
            ' those slots keep their earlier contents.
            Count += 3
            If TuningData.ContType = L5A_MNG.IL5A_MNT.DataTuning.ControlType.TIME_PROP Then
                Select Case PIDNO
                    Case 0
                        CommCycleCommandKotei(Count) = "PNO_Pc_L2_P0"
                        CommCycleCommandKotei(Count + 1) = "PNO_Ic_L2_P0"
                        CommCycleCommandKotei(Count + 2) = "PNO_Dc_L2_P0"
                    Case 1
                        CommCycleCommandKotei(Count) = "PNO_Pc_L2_P1"
                        CommCycleCommandKotei(Count + 1) = "PNO_Ic_L2_P1"
                        CommCycleCommandKotei(Count + 2) = "PNO_Dc_L2_P1"
                    Case 2
                        CommCycleCommandKotei(Count) = "PNO_Pc_L2_P2"
                        CommCycleCommandKotei(Count + 1) = "PNO_Ic_L2_P2"
                        CommCycleCommandKotei(Count + 2) = "PNO_Dc_L2_P2"
                    Case 3
                        CommCycleCommandKotei(Count) = "PNO_Pc_L2_P3"
                        CommCycleCommandKotei(Count + 1) = "PNO_Ic_L2_P3"
                        CommCycleCommandKotei(Count + 2) = "PNO_Dc_L2_P3"
                    Case 4
                        CommCycleCommandKotei(Count) = "PNO_Pc_L2_P4"
                        CommCycleCommandKotei(Count + 1) = "PNO_Ic_L2_P4"
                        CommCycleCommandKotei(Count + 2) = "PNO_Dc_L2_P4"
                    Case 5
                        CommCycleCommandKotei(Count) = "PNO_Pc_L2_P5"
                        CommCycleCommandKotei(Count + 1) = "PNO_Ic_L2_P5"
                        CommCycleCommandKotei(Count + 2) = "PNO_Dc_L2_P5"
                    Case 6
                        CommCycleCommandKotei(Count) = "PNO_Pc_L2_P6"
                        CommCycleCommandKotei(Count + 1) = "PNO_Ic_L2_P6"
                        CommCycleCommandKotei(Count + 2) = "PNO_Dc_L2_P6"
                    Case 7
                        CommCycleCommandKotei(Count) = "PNO_Pc_L2_P7"
                        CommCycleCommandKotei(Count + 1) = "PNO_Ic_L2_P7"
                        CommCycleCommandKotei(Count + 2) = "PNO_Dc_L2_P7"
                    Case 8
                        CommCycleCommandKotei(Count) = "PNO_Pc_L2_P8"
                        CommCycleCommandKotei(Count + 1) = "PNO_Ic_L2_P8"
                        CommCycleCommandKotei(Count + 2) = "PNO_Dc_L2_P8"
                End Select
                Count += 3
            End If
        End If
    End Sub


#End Region

End Class

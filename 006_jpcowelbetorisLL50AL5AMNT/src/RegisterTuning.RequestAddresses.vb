' These methods each fill a CommExecType, passed ByRef, with one CommType entry that describes a
' single device request. The entry holds a communication type, a read or write function code and
' an address list. Every method first replaces _CommMode with a new one-element array, so nothing
' from an earlier request carries over. Address lists come from fixed key names, from the tuning
' or monitor settings' register key arrays, from CommCycleCommandKotei and CommCycleCommandTrend,
' or from DPHash keys used as parameter numbers. Most builders choose a key set with
' IsDLLTypeUP(MyOwner.DLLType), and some non-UP lists also branch on _myOwner.CTLMD = 11.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports jp.co.welbetor.[is].LL50A.L5A_MNT.Base

Partial Public Class RegisterTuning
    Inherits System.Windows.Forms.Form

#Region " フィールド領域 "
    ''' <summary>
    ''' Builds the variable-register read list from one of four source arrays. Two flags pick the
    ''' source: IsDLLTypeUP chooses between RegisterKeyName_UP and RegisterKeyName, and isTuning
    ''' chooses between TuningSetting and RegisterMonitorSetting. Empty or Nothing keys are skipped,
    ''' but each kept entry keeps its source position as RegisterIndex. For example, keys {"A", "",
    ''' "B"} give AdrList(0) = A with index 0 and AdrList(1) = B with index 2, so an AdrList
    ''' position and its RegisterIndex can differ.
    ''' </summary>
    Private Sub SetKahenRegister_CopyAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)

        ' Count is both the next AdrList slot to fill and, at the end, the number of registers
        ' kept.
        Dim Count As Integer = 0
        CommExec._CommMode = New L5A_MNG.IL5A_Host.CommType(0) {}
        ' The request type marks this as a data-setting list input, but it is still sent with the
        ' read function code.
        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.DataSettingListInput
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.TrendMsgRead
        With CommExec._CommMode(0)
            ' The four branches below differ only in the source array, so a change to how entries
            ' are built must be made in all four.
            If Me.IsDLLTypeUP(MyOwner.DLLType) Then
                If isTuning Then
                    For i As Integer = 0 To MyOwner.MonitorSetting.TuningSetting.Standard.RegisterKeyName_UP.Length - 1
                        If Not System.String.IsNullOrEmpty(MyOwner.MonitorSetting.TuningSetting.Standard.RegisterKeyName_UP(i)) Then
                            ' ReDim Preserve grows the list by exactly one slot for each non-empty
                            ' key and keeps the entries already written.
                            ReDim Preserve .AdrList(Count)
                            .AdrList(Count).KeyName = MyOwner.MonitorSetting.TuningSetting.Standard.RegisterKeyName_UP(i)
                            .AdrList(Count).RegisterIndex = i
                            ' SetRegisterData receives the original index and key name together
                            ' with DataGridView_Kahen, so the variable grid and the address list
                            ' are set up in the same pass.
                            SetRegisterData(.AdrList(Count).RegisterIndex, .AdrList(Count).KeyName, Me.DataGridView_Kahen)
                            Count += 1
                        End If
                    Next
                Else
                    For i As Integer = 0 To MyOwner.MonitorSetting.RegisterMonitorSetting.Standard.RegisterKeyName_UP.Length - 1
                        If Not System.String.IsNullOrEmpty(MyOwner.MonitorSetting.RegisterMonitorSetting.Standard.RegisterKeyName_UP(i)) Then
                            ReDim Preserve .AdrList(Count)
                            .AdrList(Count).KeyName = MyOwner.MonitorSetting.RegisterMonitorSetting.Standard.RegisterKeyName_UP(i)
                            .AdrList(Count).RegisterIndex = i
                            SetRegisterData(.AdrList(Count).RegisterIndex, .AdrList(Count).KeyName, Me.DataGridView_Kahen)
                            Count += 1
                        End If
                    Next
                End If

            Else
                If isTuning Then
                    For i As Integer = 0 To MyOwner.MonitorSetting.TuningSetting.Standard.RegisterKeyName.Length - 1
                        If Not System.String.IsNullOrEmpty(MyOwner.MonitorSetting.TuningSetting.Standard.RegisterKeyName(i)) Then
                            ReDim Preserve .AdrList(Count)
                            .AdrList(Count).KeyName = MyOwner.MonitorSetting.TuningSetting.Standard.RegisterKeyName(i)
                            .AdrList(Count).RegisterIndex = i
                            SetRegisterData(.AdrList(Count).RegisterIndex, .AdrList(Count).KeyName, Me.DataGridView_Kahen)
                            Count += 1
                        End If
                    Next
                Else
                    For i As Integer = 0 To MyOwner.MonitorSetting.RegisterMonitorSetting.Standard.RegisterKeyName.Length - 1
                        If Not System.String.IsNullOrEmpty(MyOwner.MonitorSetting.RegisterMonitorSetting.Standard.RegisterKeyName(i)) Then
                            ReDim Preserve .AdrList(Count)
                            .AdrList(Count).KeyName = MyOwner.MonitorSetting.RegisterMonitorSetting.Standard.RegisterKeyName(i)
                            .AdrList(Count).RegisterIndex = i
                            SetRegisterData(.AdrList(Count).RegisterIndex, .AdrList(Count).KeyName, Me.DataGridView_Kahen)
                            Count += 1
                        End If
                    Next
                End If
            End If
            ' Stores how many registers were added. If every key is empty, Count stays 0 and this
            ' method never sizes AdrList.
            RegisterDataMoveCount = Count
        End With
    End Sub

    ''' <summary>
    ''' Builds the fixed-register read list from CommCycleCommandKotei with no filtering, so each
    ''' RegisterIndex equals its position in that array.
    ''' </summary>
    Private Sub SetKoteiRegisterAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        CommExec._CommMode = New L5A_MNG.IL5A_Host.CommType(0) {}
        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.CommandParameter
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.TrendMsgRead
        ' The list is sized to the array length in one step. An empty CommCycleCommandKotei gives
        ' an upper bound of -1, which is a zero-length list, and the loop does not run.
        ReDim CommExec._CommMode(0).AdrList(CommCycleCommandKotei.Length - 1)
        With CommExec._CommMode(0)
            For i As Integer = 0 To CommCycleCommandKotei.Length - 1
                .AdrList(i).KeyName = CommCycleCommandKotei(i)
                .AdrList(i).RegisterIndex = i
                ' Each entry is passed to SetRegisterData with DataGridView_Kotei, not the
                ' variable grid used above.
                SetRegisterData(.AdrList(i).RegisterIndex, .AdrList(i).KeyName, Me.DataGridView_Kotei)
            Next
            ' The stored count always equals CommCycleCommandKotei.Length, because every element
            ' gets an entry.
            Me.RegisterDataKoteiCount = .AdrList.Length
        End With
    End Sub

    ''' <summary>
    ''' Builds the cyclic trend request in two parts: a fixed head of control keys chosen by device
    ''' type, then the CommCycleCommandTrend keys appended after it. Only KeyName is set here;
    ''' RegisterIndex is left untouched.
    ''' </summary>
    Private Sub SetCommCycleAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        Dim CpyCnt As Integer
        CommExec._CommMode = New L5A_MNG.IL5A_Host.CommType(0) {}
        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.ChangeTrendCycleCommand
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.TrendMsgRead
        ' The UP head holds 11 keys.
        If Me.IsDLLTypeUP(MyOwner.DLLType) Then
            ReDim Preserve CommExec._CommMode(0).AdrList(10)
            CommExec._CommMode(0).AdrList(0).KeyName = "PNO_RST_PRG_LOC_REM"
            CommExec._CommMode(0).AdrList(1).KeyName = "PNO_UP_A_M_L1"
            CommExec._CommMode(0).AdrList(2).KeyName = "PNO_UP_A_M_L2"
            CommExec._CommMode(0).AdrList(3).KeyName = "PNO_LSP_CAS"
            CommExec._CommMode(0).AdrList(4).KeyName = "PNO_AT_L1"
            CommExec._CommMode(0).AdrList(5).KeyName = "PNO_AT_L2"
            CommExec._CommMode(0).AdrList(6).KeyName = "PNO_V_AT"
            CommExec._CommMode(0).AdrList(7).KeyName = "PNO_LOAD"
            CommExec._CommMode(0).AdrList(8).KeyName = "PNO_LOAD_MAX"
            CommExec._CommMode(0).AdrList(9).KeyName = "PNO_CSP_L1"
            CommExec._CommMode(0).AdrList(10).KeyName = "PNO_PV_L1"
            ' CpyCnt records where the head ends, so the trend keys start right after it.
            CpyCnt = CommExec._CommMode(0).AdrList.Length
        Else
            ' In the non-UP case, CTLMD 11 gives 13 keys instead of 12. It puts PNO_A_M_L2 at
            ' index 4 where the other head has PNO_C_A_M, and adds PNO_S_R_L2 at index 12.
            If _myOwner.CTLMD = 11 Then
                ReDim Preserve CommExec._CommMode(0).AdrList(12)
                CommExec._CommMode(0).AdrList(0).KeyName = "PNO_LOAD_MAX"
                CommExec._CommMode(0).AdrList(1).KeyName = "PNO_S_R"
                CommExec._CommMode(0).AdrList(2).KeyName = "PNO_CSP_L1"
                CommExec._CommMode(0).AdrList(3).KeyName = "PNO_PV_L1"
                CommExec._CommMode(0).AdrList(4).KeyName = "PNO_A_M_L2"
                CommExec._CommMode(0).AdrList(5).KeyName = "PNO_A_M_L1"
                CommExec._CommMode(0).AdrList(6).KeyName = "PNO_R_L_L1"
                CommExec._CommMode(0).AdrList(7).KeyName = "PNO_R_L_L2"
                CommExec._CommMode(0).AdrList(8).KeyName = "PNO_AT_L1"
                CommExec._CommMode(0).AdrList(9).KeyName = "PNO_AT_L2"
                CommExec._CommMode(0).AdrList(10).KeyName = "PNO_V_AT"
                CommExec._CommMode(0).AdrList(11).KeyName = "PNO_LOAD"
                CommExec._CommMode(0).AdrList(12).KeyName = "PNO_S_R_L2"
            Else
                ReDim Preserve CommExec._CommMode(0).AdrList(11)
                CommExec._CommMode(0).AdrList(0).KeyName = "PNO_LOAD_MAX"
                CommExec._CommMode(0).AdrList(1).KeyName = "PNO_S_R"
                CommExec._CommMode(0).AdrList(2).KeyName = "PNO_CSP_L1"
                CommExec._CommMode(0).AdrList(3).KeyName = "PNO_PV_L1"
                CommExec._CommMode(0).AdrList(4).KeyName = "PNO_C_A_M"
                CommExec._CommMode(0).AdrList(5).KeyName = "PNO_A_M_L1"
                CommExec._CommMode(0).AdrList(6).KeyName = "PNO_R_L_L1"
                CommExec._CommMode(0).AdrList(7).KeyName = "PNO_R_L_L2"
                CommExec._CommMode(0).AdrList(8).KeyName = "PNO_AT_L1"
                CommExec._CommMode(0).AdrList(9).KeyName = "PNO_AT_L2"
                CommExec._CommMode(0).AdrList(10).KeyName = "PNO_V_AT"
                CommExec._CommMode(0).AdrList(11).KeyName = "PNO_LOAD"
            End If
            ' CpyCnt is 13 when CTLMD is 11 and 12 otherwise.
            CpyCnt = CommExec._CommMode(0).AdrList.Length
        End If
        ' Extends the list by the length of the trend array. For example, with a non-UP head and
        ' CTLMD not 11, CpyCnt is 12. With 3 trend keys the upper bound becomes 14, and the trend
        ' keys land at 12, 13 and 14. With no trend keys the list keeps its head size.
        ReDim Preserve CommExec._CommMode(0).AdrList(CpyCnt + CommCycleCommandTrend.Length - 1)
        For i As Integer = 0 To CommCycleCommandTrend.Length - 1
            ' Each trend key is placed at its position plus CpyCnt, so the head entries stay
            ' unchanged.
            CommExec._CommMode(0).AdrList(i + CpyCnt).KeyName = CommCycleCommandTrend(i)
        Next
    End Sub

    ''' <summary>
    ''' Builds a parameter read list from DPHash. Each entry gets only a PNo, taken from a hash key,
    ''' and no KeyName. Entries follow the hashtable's enumeration order, which is not sorted.
    ''' </summary>
    Private Sub SetDPParamReadAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        CommExec._CommMode = New L5A_MNG.IL5A_Host.CommType(0) {}
        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.DP_ParamSettingWindowOpen
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.TrendMsgRead

        Dim DPKeys As System.Collections.ICollection

        Dim DicEnum As System.Collections.IDictionaryEnumerator = DPHash.GetEnumerator()
        DPKeys = DPHash.Keys
        ' The list is sized to the entry count, so an empty DPHash gives a zero-length list.
        ReDim CommExec._CommMode(0).AdrList(DPHash.Count - 1)
        Dim cnt As Integer = 0
        For Each DicEntry As DictionaryEntry In DPHash
            ' CInt throws an InvalidCastException for a key that cannot be converted to an
            ' integer, and the list is then left only partly filled.
            CommExec._CommMode(0).AdrList(cnt).PNo = CInt(DicEntry.Key)
            cnt += 1
        Next
    End Sub

    ''' <summary>
    ''' Builds the key list read when the tuning window opens. It has 36 entries for UP devices and
    ''' 37 for others, plus 2 more for a non-UP device with CTLMD 11. Both lists start with
    ''' PNO_CTLMD.
    ''' </summary>
    Private Sub SetWindowOpenAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        CommExec._CommMode = New L5A_MNG.IL5A_Host.CommType(0) {}
        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.TuningWindowOpen
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.TrendMsgRead
        If Me.IsDLLTypeUP(MyOwner.DLLType) Then
            ' ReDim Preserve to an upper bound of 35 gives 36 slots, indexes 0 to 35.
            ReDim Preserve CommExec._CommMode(0).AdrList(35)
            CommExec._CommMode(0).AdrList(0).KeyName = "PNO_CTLMD"
            CommExec._CommMode(0).AdrList(1).KeyName = "PNO_RST_PRG_LOC_REM"
            CommExec._CommMode(0).AdrList(2).KeyName = "PNO_UP_A_M_L1"
            CommExec._CommMode(0).AdrList(3).KeyName = "PNO_UP_A_M_L2"
            CommExec._CommMode(0).AdrList(4).KeyName = "PNO_LSP_CAS"
            CommExec._CommMode(0).AdrList(5).KeyName = "PNO_AT_L1"
            CommExec._CommMode(0).AdrList(6).KeyName = "PNO_AT_L2"
            CommExec._CommMode(0).AdrList(7).KeyName = "PNO_V_AT"
            CommExec._CommMode(0).AdrList(8).KeyName = "PNO_CSP_L1"
            CommExec._CommMode(0).AdrList(9).KeyName = "PNO_CSP_L2"
            CommExec._CommMode(0).AdrList(10).KeyName = "PNO_PV_L1"
            CommExec._CommMode(0).AdrList(11).KeyName = "PNO_PV_L2"
            CommExec._CommMode(0).AdrList(12).KeyName = "PNO_OUT_L1"
            CommExec._CommMode(0).AdrList(13).KeyName = "PNO_OUT_L2"
            CommExec._CommMode(0).AdrList(14).KeyName = "PNO_HOUT_L1"
            CommExec._CommMode(0).AdrList(15).KeyName = "PNO_HOUT_L2"
            CommExec._CommMode(0).AdrList(16).KeyName = "PNO_COUT_L1"
            CommExec._CommMode(0).AdrList(17).KeyName = "PNO_COUT_L2"
            CommExec._CommMode(0).AdrList(18).KeyName = "PNO_PV_UNI_L1"
            CommExec._CommMode(0).AdrList(19).KeyName = "PNO_PV_UNI_L2"
            CommExec._CommMode(0).AdrList(20).KeyName = "PNO_SYS_OUTPUT1"
            CommExec._CommMode(0).AdrList(21).KeyName = "PNO_SYS_OUTPUT2"
            CommExec._CommMode(0).AdrList(22).KeyName = "PNO_PIDNO_L1"
            CommExec._CommMode(0).AdrList(23).KeyName = "PNO_PIDNO_L2"
            CommExec._CommMode(0).AdrList(RegisterMax).KeyName = "PNO_PV_RH_L1"
            CommExec._CommMode(0).AdrList(25).KeyName = "PNO_PV_RL_L1"
            CommExec._CommMode(0).AdrList(26).KeyName = "PNO_PV_DP_L1"
            CommExec._CommMode(0).AdrList(27).KeyName = "PNO_PV_RH_L2"
            CommExec._CommMode(0).AdrList(28).KeyName = "PNO_PV_RL_L2"
            CommExec._CommMode(0).AdrList(29).KeyName = "PNO_PV_DP_L2"
            CommExec._CommMode(0).AdrList(30).KeyName = "PNO_LADDER_SELECT"
            CommExec._CommMode(0).AdrList(31).KeyName = "PNO_CTL_TYPE_L1"
            CommExec._CommMode(0).AdrList(32).KeyName = "PNO_CTL_TYPE_L2"
            If CommExec._CommMode(0).AdrList.Length = 36 Then
                CommExec._CommMode(0).AdrList(33).KeyName = "PNO_SYS_E1"
                CommExec._CommMode(0).AdrList(34).KeyName = "PNO_SYS_E3"
                CommExec._CommMode(0).AdrList(35).KeyName = "PNO_PRG_PTN2_TRA"   '2014.01.27 Add
            End If

        Else
            ' The non-UP list fills indexes 0 to 36. Compared with the UP list, it uses PNO_S_R,
            ' PNO_C_A_M and PNO_A_M_L1 where the UP list uses its UP_ and LSP keys, and it adds
            ' PNO_SPNO_L1.
            ReDim Preserve CommExec._CommMode(0).AdrList(36)
            CommExec._CommMode(0).AdrList(0).KeyName = "PNO_CTLMD"
            CommExec._CommMode(0).AdrList(1).KeyName = "PNO_S_R"
            CommExec._CommMode(0).AdrList(2).KeyName = "PNO_C_A_M"
            CommExec._CommMode(0).AdrList(3).KeyName = "PNO_A_M_L1"
            CommExec._CommMode(0).AdrList(4).KeyName = "PNO_R_L_L1"
            CommExec._CommMode(0).AdrList(5).KeyName = "PNO_R_L_L2"
            CommExec._CommMode(0).AdrList(6).KeyName = "PNO_AT_L1"
            CommExec._CommMode(0).AdrList(7).KeyName = "PNO_AT_L2"
            CommExec._CommMode(0).AdrList(8).KeyName = "PNO_V_AT"
            CommExec._CommMode(0).AdrList(9).KeyName = "PNO_CSP_L1"
            CommExec._CommMode(0).AdrList(10).KeyName = "PNO_CSP_L2"
            CommExec._CommMode(0).AdrList(11).KeyName = "PNO_PV_L1"
            CommExec._CommMode(0).AdrList(12).KeyName = "PNO_PV_L2"
            CommExec._CommMode(0).AdrList(13).KeyName = "PNO_OUT_L1"
            CommExec._CommMode(0).AdrList(14).KeyName = "PNO_OUT_L2"
            CommExec._CommMode(0).AdrList(15).KeyName = "PNO_HOUT_L1"
            CommExec._CommMode(0).AdrList(16).KeyName = "PNO_HOUT_L2"
            CommExec._CommMode(0).AdrList(17).KeyName = "PNO_COUT_L1"
            CommExec._CommMode(0).AdrList(18).KeyName = "PNO_COUT_L2"
            CommExec._CommMode(0).AdrList(19).KeyName = "PNO_PV_UNI_L1"
            CommExec._CommMode(0).AdrList(20).KeyName = "PNO_PV_UNI_L2"
            CommExec._CommMode(0).AdrList(21).KeyName = "PNO_SYS_OUTPUT1"
            CommExec._CommMode(0).AdrList(22).KeyName = "PNO_SYS_OUTPUT2"
            CommExec._CommMode(0).AdrList(23).KeyName = "PNO_SPNO_L1"
            CommExec._CommMode(0).AdrList(RegisterMax).KeyName = "PNO_PIDNO_L1"
            CommExec._CommMode(0).AdrList(25).KeyName = "PNO_PIDNO_L2"
            CommExec._CommMode(0).AdrList(26).KeyName = "PNO_PV_RH_L1"
            CommExec._CommMode(0).AdrList(27).KeyName = "PNO_PV_RL_L1"
            CommExec._CommMode(0).AdrList(28).KeyName = "PNO_PV_DP_L1"
            CommExec._CommMode(0).AdrList(29).KeyName = "PNO_PV_RH_L2"
            CommExec._CommMode(0).AdrList(30).KeyName = "PNO_PV_RL_L2"
            CommExec._CommMode(0).AdrList(31).KeyName = "PNO_PV_DP_L2"
            CommExec._CommMode(0).AdrList(32).KeyName = "PNO_LADDER_SELECT"
            CommExec._CommMode(0).AdrList(33).KeyName = "PNO_CTL_TYPE_L1"
            CommExec._CommMode(0).AdrList(34).KeyName = "PNO_CTL_TYPE_L2"
            CommExec._CommMode(0).AdrList(35).KeyName = "PNO_SYS_E1"
            CommExec._CommMode(0).AdrList(36).KeyName = "PNO_SYS_E3"

            ' For CTLMD 11 the list is extended rather than rebuilt. Indexes 0 to 36 keep their
            ' meaning, and PNO_S_R_L2 and PNO_A_M_L2 are appended at 37 and 38.
            If _myOwner.CTLMD = 11 Then
                ReDim Preserve CommExec._CommMode(0).AdrList(38)
                CommExec._CommMode(0).AdrList(37).KeyName = "PNO_S_R_L2"
                CommExec._CommMode(0).AdrList(38).KeyName = "PNO_A_M_L2"
            End If


        End If
    End Sub

    ''' <summary>
    ''' Writes the single valve key PNO_V_AT. The matching read below uses the same key but a
    ''' different request type and the read function code.
    ''' </summary>
    Private Sub SetValveWriteAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        CommExec._CommMode = New L5A_MNG.IL5A_Host.CommType(0) {}
        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.CommandParameterWrite
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.TrendMsgWrite
        ReDim CommExec._CommMode(0).AdrList(0)
        CommExec._CommMode(0).AdrList(0).KeyName = "PNO_V_AT"
    End Sub

    ''' <summary>
    ''' Reads back the same single PNO_V_AT address that the valve write sets.
    ''' </summary>
    Private Sub SetValveReadAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        CommExec._CommMode = New L5A_MNG.IL5A_Host.CommType(0) {}
        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.CommandParameterRead
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.TrendMsgRead
        ReDim CommExec._CommMode(0).AdrList(0)
        CommExec._CommMode(0).AdrList(0).KeyName = "PNO_V_AT"
    End Sub

    ''' <summary>
    ''' The auto-tuning write sends one address entry with no KeyName set, so only the request type
    ''' and write code identify the request.
    ''' </summary>
    Private Sub SetAutoTuningWriteAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        CommExec._CommMode = New L5A_MNG.IL5A_Host.CommType(0) {}
        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.AutoTuningCommand
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.TrendMsgWrite
        ReDim CommExec._CommMode(0).AdrList(0)
    End Sub

    ''' <summary>
    ''' Read counterpart of the auto-tuning write. It also sends one empty address entry.
    ''' </summary>
    Private Sub SetAutoTuningReadAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        CommExec._CommMode = New L5A_MNG.IL5A_Host.CommType(0) {}
        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.AutoTuningRead
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.TrendMsgRead
        ReDim CommExec._CommMode(0).AdrList(0)
    End Sub

    ''' <summary>
    ''' The window-close request carries one empty address entry and is sent with the read function
    ''' code.
    ''' </summary>
    Private Sub SetDataSetWindowCloseAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        CommExec._CommMode = New L5A_MNG.IL5A_Host.CommType(0) {}
        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.TuningWindowClose
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.TrendMsgRead
        ReDim CommExec._CommMode(0).AdrList(0)
    End Sub

    ''' <summary>
    ''' The data-set write sends one empty address entry. What is written is decided by the request
    ''' type, not by this address list.
    ''' </summary>
    Private Sub SetDataSetWindowWriteAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        CommExec._CommMode = New L5A_MNG.IL5A_Host.CommType(0) {}
        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.TuningWindowDataSetWrite
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.TrendMsgWrite
        ReDim CommExec._CommMode(0).AdrList(0)
    End Sub

    ''' <summary>
    ''' Read counterpart of the data-set write, also with one empty address entry.
    ''' </summary>
    Private Sub SetDataSetWindowReadAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        CommExec._CommMode = New L5A_MNG.IL5A_Host.CommType(0) {}
        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.TuningWindowDataSetRead
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.TrendMsgRead
        ReDim CommExec._CommMode(0).AdrList(0)
    End Sub

    ''' <summary>
    ''' Writes the cascade/auto/manual key. On UP devices, CheckCascadeType on TuningData.CtrlMode
    ''' chooses the loop 2 key over the loop 1 key, while every other device uses PNO_C_A_M.
    ''' </summary>
    Private Sub SetCAMWriteAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        CommExec._CommMode = New L5A_MNG.IL5A_Host.CommType(0) {}
        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.COM
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.TrendMsgWrite
        ReDim CommExec._CommMode(0).AdrList(0)
        If Me.IsDLLTypeUP(MyOwner.DLLType) Then
            ' The choice depends on TuningData.CtrlMode at the moment of the call, so TuningData
            ' should be current before this request is built.
            If CheckCascadeType(Me.TuningData.CtrlMode) Then
                CommExec._CommMode(0).AdrList(0).KeyName = "PNO_UP_A_M_L2"
            Else
                CommExec._CommMode(0).AdrList(0).KeyName = "PNO_UP_A_M_L1"
            End If
        Else
            CommExec._CommMode(0).AdrList(0).KeyName = "PNO_C_A_M"
        End If
    End Sub

    ''' <summary>
    ''' Uses exactly the same key choice as SetCAMWriteAddress, so a read after a write returns the
    ''' same register. Any change to one method needs the same change in the other.
    ''' </summary>
    Private Sub SetCAMReadAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        CommExec._CommMode = New L5A_MNG.IL5A_Host.CommType(0) {}
        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.COMRead
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.TrendMsgRead
        ReDim CommExec._CommMode(0).AdrList(0)
        If Me.IsDLLTypeUP(MyOwner.DLLType) Then
            If CheckCascadeType(Me.TuningData.CtrlMode) Then
                CommExec._CommMode(0).AdrList(0).KeyName = "PNO_UP_A_M_L2"
            Else
                CommExec._CommMode(0).AdrList(0).KeyName = "PNO_UP_A_M_L1"
            End If
        Else
            CommExec._CommMode(0).AdrList(0).KeyName = "PNO_C_A_M"
        End If
    End Sub

    ''' <summary>
    ''' Writes the auto/manual key for loop 1. UP devices use PNO_LSP_CAS instead of PNO_A_M_L1, and
    ''' the request type is Rstl1 in both cases.
    ''' </summary>
    Private Sub SetAutoManWriteAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        CommExec._CommMode = New L5A_MNG.IL5A_Host.CommType(0) {}
        CommExec.Type = L5A_MNG.IL5A_Host.CommunicationTypes.Rstl1
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.TrendMsgWrite
        ReDim CommExec._CommMode(0).AdrList(0)
        If Me.IsDLLTypeUP(MyOwner.DLLType) Then
            CommExec._CommMode(0).AdrList(0).KeyName = "PNO_LSP_CAS"
        Else
            CommExec._CommMode(0).AdrList(0).KeyName = "PNO_A_M_L1"
        End If
    End Sub
#End Region

End Class

' Builds the communication requests that the register tuning form sends through its owner's host,
' and handles the replies. The address-setting routines each fill one `_CommExecType` slot with a
' request type, a read or write function code and a one-entry address list; `CreateCommList`
' prepares the slots and registers most of them with the host. `CommGetDPList` and
' `CommWindwoOpen` send requests when the form opens, and they close the form when the owner
' refuses them. `SetParameter` and `SetRegisterData` fill the parameter tables and grids whose key
' names the requests use. `DataSetWindowDataSet` checks an edited value before it is written, and
' `CommReturn` routes each reply by its source id once `Recived_Data` has copied any read data
' back.
Imports System.Windows.Forms.DataGridView
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports NeptuneCommonWin

Partial Public Class RegisterTuning
    Inherits System.Windows.Forms.Form



    ''' <summary>自動手動読み込み設定</summary>
    ''' <param name="CommExec"></param>
    Private Sub SetAutoManReadAddress(ByRef CommExec As IL5A_Host.CommExecType)
        'リストボックス作成
        ReDim CommExec._CommMode(0)

        'リクエストタイプを設定
        CommExec.Type = IL5A_Host.CommunicationTypes.AutoMan

        '自動手動読み込み設定
        CommExec._CommMode(0).CommFuncCode = IL5A_Host.CommFuncCode.Read

        ' ReDim replaces any earlier address list with a single blank entry, so a key name or data
        ' left over from an earlier request is discarded.
        ReDim CommExec._CommMode(0).AdrList(0)
        ' The auto/manual state comes from a different key depending on the owner's DLL type. Both
        ' keys are also in the table built by `SetParameter`, at index 40 (PNO_LSP_CAS) and index
        ' 11 (PNO_A_M_L1).
        If IsDLLTypeUP(MyOwner.DLLType) Then
            CommExec._CommMode(0).AdrList(0).KeyName = "PNO_LSP_CAS"
        Else
            CommExec._CommMode(0).AdrList(0).KeyName = "PNO_A_M_L1"
        End If


    End Sub

    ''' <summary>
    ''' Prepares the remote/local write slot with type RemoteLocal and one address entry. No key
    ''' name or data is set here, so the entry stays blank until other code fills it.
    ''' </summary>
    Private Sub SetRemoteLocalWriteAddress(ByRef CommExec As IL5A_Host.CommExecType)
        'リストボックス作成
        ReDim CommExec._CommMode(0)

        'リクエストタイプを設定
        CommExec.Type = IL5A_Host.CommunicationTypes.RemoteLocal

        '自動手動書き込み設定
        CommExec._CommMode(0).CommFuncCode = IL5A_Host.CommFuncCode.Write
        ' Leaves one empty address entry. Its KeyName is not assigned in this routine.
        ReDim CommExec._CommMode(0).AdrList(0)
    End Sub

    ''' <summary>
    ''' The read counterpart of the remote/local write setup uses the separate type RemoteLocalRead.
    ''' Like the write setup, it leaves the single address entry without a key name.
    ''' </summary>
    Private Sub SetRemoteLocalReadAddress(ByRef CommExec As IL5A_Host.CommExecType)
        'リストボックス作成
        ReDim CommExec._CommMode(0)
        'リクエストタイプを設定
        CommExec.Type = IL5A_Host.CommunicationTypes.RemoteLocalRead

        '自動手動読み込み設定
        CommExec._CommMode(0).CommFuncCode = IL5A_Host.CommFuncCode.Read

        ' One blank address entry. No key name is chosen here, unlike the move-mode and
        ' auto/manual reads.
        ReDim CommExec._CommMode(0).AdrList(0)
    End Sub

    ''' <summary>
    ''' Prepares the move-mode read slot with type S_RRead. The key depends on the DLL type in the
    ''' same way as `SetMoveModeWriteAddress`, so a read and a later write address the same
    ''' parameter.
    ''' </summary>
    Private Sub SetMoveModeReadAddress(ByRef CommExec As IL5A_Host.CommExecType)
        'リストボックス作成
        ReDim CommExec._CommMode(0)
        'リクエストタイプを設定
        CommExec.Type = IL5A_Host.CommunicationTypes.S_RRead

        '自動手動読み込み設定
        CommExec._CommMode(0).CommFuncCode = IL5A_Host.CommFuncCode.Read
        ' A single address entry holds the move-mode key chosen below.
        ReDim CommExec._CommMode(0).AdrList(0)
        ' PNO_RST_PRG_LOC_REM is entry 37 and PNO_S_R is entry 31 of the table built by
        ' `SetParameter`.
        If IsDLLTypeUP(MyOwner.DLLType) Then
            CommExec._CommMode(0).AdrList(0).KeyName = "PNO_RST_PRG_LOC_REM"
        Else
            CommExec._CommMode(0).AdrList(0).KeyName = "PNO_S_R"
        End If
    End Sub

    ''' <summary>
    ''' Prepares the move-mode write slot with type S_R and the same DLL-dependent key as the read.
    ''' The value to write is not set here.
    ''' </summary>
    Private Sub SetMoveModeWriteAddress(ByRef CommExec As IL5A_Host.CommExecType)
        'リストボックス作成
        ReDim CommExec._CommMode(0)
        'リクエストタイプを設定
        CommExec.Type = IL5A_Host.CommunicationTypes.S_R

        '自動手動書き込み設定
        CommExec._CommMode(0).CommFuncCode = IL5A_Host.CommFuncCode.Write

        ' ReDim discards any earlier address entry, including data from a previous write.
        ReDim CommExec._CommMode(0).AdrList(0)

        ' The key choice must match `SetMoveModeReadAddress`, so that what is written is what the
        ' read reported.
        If IsDLLTypeUP(MyOwner.DLLType) Then
            CommExec._CommMode(0).AdrList(0).KeyName = "PNO_RST_PRG_LOC_REM"
        Else
            CommExec._CommMode(0).AdrList(0).KeyName = "PNO_S_R"
        End If

    End Sub

    ''' <summary>TSパラメータリストの読み込み</summary>
    Public Sub CommGetDPList()

        Dim DP() As Integer = Nothing

        'AT2つ必要なので追加 暫定対応
        MyOwner.Host.Set_TS_PARAMETER_TABLEs(param, USE_PARA_VER, True)

        '各機種のチェックする
        If MyOwner.SYS_MODEL Like UT3_A Or MyOwner.SYS_MODEL Like UP3_A Then
            ' A one-element table is used so that a single key can be looked up with the third
            ' argument False, separately from the whole-table lookup above.
            Dim TSChek(0) As IL5A_Host.TS_PARAMETER_TABLE
            TSChek(0).KeyName = "PNO_AT_L1"
            MyOwner.Host.Set_TS_PARAMETER_TABLEs(TSChek, USE_PARA_VER, False)
            ' The entry found for PNO_AT_L1 replaces `param(15)`, which `SetParameter` keyed with
            ' the same name. `SetParameter` must therefore have run first, because its ReDim would
            ' wipe this replacement.
            param(15) = TSChek(0)
            ' Only UT3_A models also get a separate lookup for the second loop's key. UP3_A keeps
            ' whatever the whole-table call stored in `param(16)`.
            If MyOwner.SYS_MODEL Like UT3_A Then
                TSChek(0).KeyName = "PNO_AT_L2"
                MyOwner.Host.Set_TS_PARAMETER_TABLEs(TSChek, USE_PARA_VER, False)
                param(16) = TSChek(0)
            End If
        End If

        ' Builds the DP lookup table from `DPParam` for the parameter version in use.
        DPHash = MyOwner.Host.GetDPList_HashTable(DPParam, USE_PARA_VER)

        ' This request uses slot 20 directly rather than one of the Base slot constants.
        Call SetDPParamReadAddress(_CommExecType(20))

        'HOSTの読み込み通信要求データのポインタ取得
        MyOwner.Host.SetCommunicationAddress(_CommExecType(20), False)

        'パラメータリストの読み込み処理要求の発行 
        CommRequest = _myOwner.Host.GetCommunicationRequestCommand(_CommExecType(20), IL5A_Host.CommSourceIDType.SelfForm)

        ' Priority 1 is set on the request before it is handed to the owner.
        CommRequest.priority = 1

        ' When the owner refuses the request, the form closes and then raises FormOpenCancel, so
        ' listeners learn about the cancel after Close has been called.
        If _myOwner.CommRequested(CommRequest) = False Then
            Me.Close()
            RaiseEvent FormOpenCancel()
        End If

    End Sub

    ''' <summary>
    ''' Sends the request made at window opening through the COMM_WINDOW_OPEN slot, using the same
    ''' sequence as `CommGetDPList`: fill the slot, register it with the host, build the request,
    ''' set priority 1, and submit it.
    ''' </summary>
    Public Sub CommWindwoOpen()

        '開幕通信
        Call SetWindowOpenAddress(_CommExecType(Base.COMM_WINDOW_OPEN))

        'HOSTの読み込み通信要求データのポインタ取得
        MyOwner.Host.SetCommunicationAddress(_CommExecType(Base.COMM_WINDOW_OPEN), False)

        '開幕の通信要求の発行 
        CommRequest = _myOwner.Host.GetCommunicationRequestCommand(_CommExecType(Base.COMM_WINDOW_OPEN), IL5A_Host.CommSourceIDType.SelfForm)

        ' Priority 1 is set here as for the DP list request.
        CommRequest.priority = 1

        ' A refused request ends the opening in the same way: Close first, then FormOpenCancel.
        If _myOwner.CommRequested(CommRequest) = False Then
            Me.Close()
            RaiseEvent FormOpenCancel()
        End If

    End Sub

    ''' <summary>
    ''' Fills `param` with the fixed key names for this screen. Only KeyName is set on each entry;
    ''' the other fields are filled later by the host lookups in `CommGetDPList`.
    ''' </summary>
    Private Sub SetParameter()

        ' ReDim with upper bound 42 gives 43 entries, indices 0 to 42, and clears anything stored
        ' there before.
        ReDim param(42)

        ' Each key appears as a loop-1/loop-2 pair where one exists. For example, entries 0 and 1
        ' are the SP values for loop 1 and loop 2.
        param(0).KeyName = "PNO_CSP_L1" 'SP
        param(1).KeyName = "PNO_CSP_L2" 'SP
        param(2).KeyName = "PNO_PV_L1"  'PV
        param(3).KeyName = "PNO_PV_L2"  'PV
        param(4).KeyName = "PNO_OUT_L1" 'OUT
        param(5).KeyName = "PNO_OUT_L2" 'OUT
        param(6).KeyName = "PNO_HOUT_L1" 'OUT
        param(7).KeyName = "PNO_HOUT_L2" 'OUT
        param(8).KeyName = "PNO_COUT_L1" 'OUT
        param(9).KeyName = "PNO_COUT_L2" 'OUT
        param(10).KeyName = "PNO_C_A_M"
        param(11).KeyName = "PNO_A_M_L1"
        param(12).KeyName = "PNO_V_AT"

        ' Entries 15 and 16 (the AT keys) are overwritten by `CommGetDPList` for UT3_A and UP3_A
        ' models.
        param(13).KeyName = "PNO_R_L_L1"
        param(14).KeyName = "PNO_R_L_L2"
        param(15).KeyName = "PNO_AT_L1"
        param(16).KeyName = "PNO_AT_L2"
        param(17).KeyName = "PNO_CTLMD"
        param(18).KeyName = "PNO_PV_UNI_L1"
        param(19).KeyName = "PNO_PV_UNI_L2"
        param(20).KeyName = "PNO_SYS_OUTPUT1"
        param(21).KeyName = "PNO_SYS_OUTPUT2"
        param(22).KeyName = "PNO_SPNO_L1"
        param(23).KeyName = "PNO_PIDNO_L1"
        param(24).KeyName = "PNO_PIDNO_L2"

        ' Entries 25 to 30 hold three range and decimal-point keys for loop 1, followed by the
        ' same three for loop 2.
        param(25).KeyName = "PNO_PV_RH_L1"
        param(26).KeyName = "PNO_PV_RL_L1"
        param(27).KeyName = "PNO_PV_DP_L1"
        param(28).KeyName = "PNO_PV_RH_L2"
        param(29).KeyName = "PNO_PV_RL_L2"
        param(30).KeyName = "PNO_PV_DP_L2"
        param(31).KeyName = "PNO_S_R"
        param(32).KeyName = "PNO_LADDER_SELECT"
        param(33).KeyName = "PNO_CTL_TYPE_L1"
        param(34).KeyName = "PNO_CTL_TYPE_L2"
        param(35).KeyName = "PNO_LOAD"
        param(36).KeyName = "PNO_LOAD_MAX"
        param(37).KeyName = "PNO_RST_PRG_LOC_REM"

        ' Entries 38 to 42 hold the additional keys used on other DLL types. For example,
        ' PNO_LSP_CAS is the auto/manual key that `SetAutoManReadAddress` picks when `IsDLLTypeUP`
        ' is true.
        param(38).KeyName = "PNO_UP_A_M_L1"
        param(39).KeyName = "PNO_UP_A_M_L2"
        param(40).KeyName = "PNO_LSP_CAS"
        param(41).KeyName = "PNO_S_R_L2"
        param(42).KeyName = "PNO_A_M_L2"

    End Sub

    ''' <summary>
    ''' Fills every request slot the form uses and registers most of them with the host through
    ''' `SetCommunicationAddress`. The remote/local, auto-tuning and register-change slots are only
    ''' filled in this method, not registered. `CommCycleCommandCount` is read from the monitor
    ''' slot's address list, so it must be taken after `SetCommCycleAddress` has built that list.
    ''' </summary>
    Private Sub CreateCommList()

        'データ監視の通信要求データのデータを作成
        Call SetCommCycleAddress(_CommExecType(Base.COMM_DATA_MONITOR))

        'HOSTの読み込み通信要求データのポインタ取得
        MyOwner.Host.SetCommunicationAddress(_CommExecType(Base.COMM_DATA_MONITOR), False)

        '通信要求数
        CommCycleCommandCount = _CommExecType(Base.COMM_DATA_MONITOR)._CommMode(0).AdrList.Length

        '開幕読み込み通信要求データのデータを作成
        SetDataSetWindowReadAddress(_CommExecType(Base.COMM_DATASET_WINDOW_OPEN))
        '変更時書き込み通信要求データのデータを作成
        SetDataSetWindowWriteAddress(_CommExecType(Base.COMM_DATASET_WINDOW_WRITE))
        '開幕キャンセルの通信要求データのデータを作成
        SetDataSetWindowCloseAddress(_CommExecType(Base.COMM_DATASET_WINDOW_CLOSE))

        'S_R読み込み設定
        Call SetMoveModeReadAddress(_CommExecType(Base.COMM_MOVE_MODE_OPEN))
        'HOSTの読み込み通信要求データのポインタ取得
        MyOwner.Host.SetCommunicationAddress(_CommExecType(Base.COMM_MOVE_MODE_OPEN), False)

        'S_R書き込み設定
        Call SetMoveModeWriteAddress(_CommExecType(Base.COMM_MOVE_MODE_Write))
        'HOSTの書き込み通信要求データのポインタ取得
        MyOwner.Host.SetCommunicationAddress(_CommExecType(Base.COMM_MOVE_MODE_Write), False)

        'CAM読み込み設定
        Call SetCAMReadAddress(_CommExecType(Base.COMM_CAM_OPEN))
        'HOSTの読み込み通信要求データのポインタ取得
        MyOwner.Host.SetCommunicationAddress(_CommExecType(Base.COMM_CAM_OPEN), False)

        'Cam書き込み設定
        Call SetCAMWriteAddress(_CommExecType(Base.COMM_CAM_Write))
        'HOSTの書き込み通信要求データのポインタ取得
        MyOwner.Host.SetCommunicationAddress(_CommExecType(Base.COMM_CAM_Write), False)

        'AutoMan読み込み設定
        Call SetAutoManReadAddress(_CommExecType(Base.COMM_AUTOMAN_OPEN))
        'HOSTの読み込み通信要求データのポインタ取得
        MyOwner.Host.SetCommunicationAddress(_CommExecType(Base.COMM_AUTOMAN_OPEN), False)

        'AutoMan書き込み設定
        Call SetAutoManWriteAddress(_CommExecType(Base.COMM_AUTOMAN_Write))
        'HOSTの書き込み通信要求データのポインタ取得
        MyOwner.Host.SetCommunicationAddress(_CommExecType(Base.COMM_AUTOMAN_Write), False)

        'RemoteLocal読み込み設定
        Call SetRemoteLocalReadAddress(_CommExecType(Base.COMM_REMOTELOCAL_OPEN))
        'RemoteLocal書き込み設定
        Call SetRemoteLocalWriteAddress(_CommExecType(Base.COMM_REMOTELOCAL_WRITE))

        'AutoTuning読み込み設定
        Call SetAutoTuningReadAddress(_CommExecType(Base.COMM_AUTOTUNING_OPEN))
        'AutoTuning書き込み設定
        Call SetAutoTuningWriteAddress(_CommExecType(Base.COMM_AUTOTUNING_WRITE))

        'Valve読み込み設定
        Call SetValveReadAddress(_CommExecType(Base.COMM_VALVE_OPEN))
        'HOSTの読み込み通信要求データのポインタ取得
        MyOwner.Host.SetCommunicationAddress(_CommExecType(Base.COMM_VALVE_OPEN), False)

        'Valve書き込み設定
        Call SetValveWriteAddress(_CommExecType(Base.COMM_VALVE_WRITE))
        'HOSTの書き込み通信要求データのポインタ取得
        MyOwner.Host.SetCommunicationAddress(_CommExecType(Base.COMM_VALVE_WRITE), False)

        '可変読み込み設定
        Call SetKahenRegisterAddress(_CommExecType(Base.COMM_REGISTER_CHANGE_MODE))

    End Sub

    ''' <summary>
    ''' Places one register into a grid cell and prepares its parameter table. Index gives both the
    ''' position in the grid and the position in `RegisterData_Kotei` or `RegisterData_Move`, so the
    ''' same Index must be used for the same register everywhere.
    ''' </summary>
    Private Sub SetRegisterData(ByVal Index As Integer, ByVal RegName As String, ByVal Grid As DataGridView)

        '共通情報コー取得
        Dim DRegInfo As New IL5A_Host.DRegisterInfo
        ' Only the mark, name, number and Attr of the lookup are kept. The other detail outputs
        ' are received into locals that are then ignored.
        DRegInfo.KeyName = RegName

        Dim str1, str2, str3, str4 As String
        Dim dbl1, dbl2 As Double
        Dim int1, int2, int3, int4, int5, int6, int7, int8 As Integer

        'あくまでこの画面のダミー番号で取得する

        str1 = String.Empty
        ' The parameter number is looked up by key name first, because `PAR_GetParameterDetails`
        ' is queried by number.
        MyOwner.Host.PAR_GetParameterNoByName(DRegInfo.KeyName, DRegInfo.pNo, USE_PARA_VER)
        MyOwner.Host.PAR_GetParameterDetails(DRegInfo.pNo, DRegInfo.sDRegMark, DRegInfo.sDRegName, _
                                   str1, str2, str3, str4, dbl1, dbl2, int1, int2, int3, int4, int5, _
                                   int6, int7, int8, DRegInfo.Attr, USE_PARA_VER)

        'row取得
        Dim c As Integer
        ' Each grid row holds four registers, and each register takes two columns with its mark in
        ' the even one. For example, Index 9 gives c = 1 and r = Fix(2.25) = 2, so the mark goes
        ' to column 2 of row 2.
        c = Index Mod 4
        Dim r As Integer
        r = Fix(Index / 4)

        ' Only the fixed grid is matched. Any other grid passed in is handled as the variable grid
        ' `DataGridView_Kahen`.
        If Grid.Equals(DataGridView_Kotei) Then

            RegisterData_Kotei(Index).DRegInfo.KeyName = RegName

            'KeyNameの紐づけ
            DataGridView_Kotei(c * 2, r).Value = DRegInfo.sDRegMark
            ' The Tag stores Index so that a cell can be traced back to its register entry.
            DataGridView_Kotei(c * 2, r).Tag = Index

            ' Passes the looked-up register info to `SetDregister` for the same cell position.
            Call SetDregister(DRegInfo, Index, DataGridView_Kotei)

            ' Param(0) carries the same key so that the host fills in that register's parameter
            ' details below.
            RegisterData_Kotei(Index).Param(0).KeyName = RegName
            '各機種のチェックする
            If (MyOwner.SYS_MODEL Like UT3_A Or MyOwner.SYS_MODEL Like UP3_A) And _
                (RegisterData_Kotei(Index).DRegInfo.KeyName.Equals("PNO_AT_L1") Or _
                        RegisterData_Kotei(Index).DRegInfo.KeyName.Equals("PNO_AL1_SEL_L1") Or _
                        RegisterData_Kotei(Index).DRegInfo.KeyName.Equals("PNO_AL2_SEL_L1") Or _
                        RegisterData_Kotei(Index).DRegInfo.KeyName.Equals("PNO_AL3_SEL_L1") Or _
                        RegisterData_Kotei(Index).DRegInfo.KeyName.Equals("PNO_AL4_SEL_L1")) Then
                ' For UT3_A/UP3_A models, the AT and alarm-select keys are looked up with the
                ' third argument False, as `CommGetDPList` does for PNO_AT_L1. All other keys use
                ' True.
                MyOwner.Host.Set_TS_PARAMETER_TABLEs(RegisterData_Kotei(Index).Param, USE_PARA_VER, False)
            Else
                MyOwner.Host.Set_TS_PARAMETER_TABLEs(RegisterData_Kotei(Index).Param, USE_PARA_VER, True)
            End If


        Else
            ' This branch mirrors the fixed-grid branch, but fills `RegisterData_Move` and the
            ' variable grid.
            RegisterData_Move(Index).DRegInfo.KeyName = RegName

            'KeyNameの紐づけ
            DataGridView_Kahen(c * 2, r).Value = DRegInfo.sDRegMark
            ' The Tag links the cell to Index, as in the fixed grid.
            DataGridView_Kahen(c * 2, r).Tag = Index

            ' Passes the register info to `SetDregister` for the variable grid.
            Call SetDregister(DRegInfo, Index, DataGridView_Kahen)

            ' Param(0) is keyed for the host lookup below.
            RegisterData_Move(Index).Param(0).KeyName = RegName
            '各機種のチェックする
            If (MyOwner.SYS_MODEL Like UT3_A Or MyOwner.SYS_MODEL Like UP3_A) And _
                (RegisterData_Move(Index).DRegInfo.KeyName.Equals("PNO_AT_L1") Or _
                        RegisterData_Move(Index).DRegInfo.KeyName.Equals("PNO_AL1_SEL_L1") Or _
                        RegisterData_Move(Index).DRegInfo.KeyName.Equals("PNO_AL2_SEL_L1") Or _
                        RegisterData_Move(Index).DRegInfo.KeyName.Equals("PNO_AL3_SEL_L1") Or _
                        RegisterData_Move(Index).DRegInfo.KeyName.Equals("PNO_AL4_SEL_L1")) Then
                ' Same model-and-key rule as for the fixed grid: these keys use False, everything
                ' else uses True.
                MyOwner.Host.Set_TS_PARAMETER_TABLEs(RegisterData_Move(Index).Param, USE_PARA_VER, False)
            Else
                MyOwner.Host.Set_TS_PARAMETER_TABLEs(RegisterData_Move(Index).Param, USE_PARA_VER, True)
            End If

        End If

        Exit Sub

    End Sub

    ''' <summary>受信データを受け取りキーに基づき値をセット</summary>
    ''' <param name="CommReceive">受信データ</param>
    ''' <param name="CommExecType">通信要求データ</param>
    Private Function Recived_Data(ByVal CommReceive As IL5A_Host.uCommReceive, ByRef CommExecType As IL5A_Host.CommExecType) As Boolean

        ' Only a NORMAL_END error code counts as success. Any other code returns False, and
        ' `CommReturn` then sends the reply to `commReturn_Err` without dispatching it.
        If CommReceive.Errcd = IL5A_Host.RSSEQ_ERR.NORMAL_END Then
            '-----------------------------------------------------
            'リストボックスの設定テーブルと受信データを比較
            '対象のアドレスが見つかると設定値テーブルに設定
            '-----------------------------------------------------
            Dim i As Integer = CommExecType.Index
            ' Only read replies (Read, TrendMsgRead) are copied into the address list. A write reply
            ' returns True without changing any data.
            If CommExecType._CommMode(i).CommFuncCode = IL5A_Host.CommFuncCode.Read OrElse CommExecType._CommMode(i).CommFuncCode = IL5A_Host.CommFuncCode.TrendMsgRead Then
                'パラメータ設定
                MyOwner.Host.ExchangeRecvData(CommExecType._CommMode(i).AdrList, CommReceive.byteRecvData)
            End If
            ' True is returned for every successful reply, whether or not data was copied into the
            ' address list.
            Return True
        Else
            Return False
        End If

    End Function
    ''' <summary>
    ''' Checks and converts the value edited in the data-set window (`_ReturnDataset`) and then
    ''' sends it through the write slot. If the value fails a parse or range check, a message is
    ''' shown and the write entry is copied into the open slot. When the window is running, the
    ''' current value is then read again, and the routine exits without writing.
    ''' </summary>
    Private Sub DataSetWindowDataSet()

        ' Holds the integer text that the range checks test. On the hex-format path this can
        ' differ from the value that is actually stored.
        Dim CommReceiveDataString As String
        CommReceiveDataString = String.Empty

        ' AddList refers to the same array as the write slot's address list, so AddList(0) and
        ' AdrList(0) are the same entry.
        Dim AddList() As IL5A_Host.CommList = _CommExecType(Base.COMM_DATASET_WINDOW_WRITE)._CommMode(0).AdrList

        ' Only the first address entry is examined and converted.
        Dim i As Integer = 0
        ' For DP_INSTSTUS entries, all conversion is skipped and the write is sent with whatever
        ' Data the entry already holds.
        If AddList(i).DataType <> IL5A_Host.TE_PARA_TYPE.DP_INSTSTUS Then

            Dim f As Single
            Dim s16 As Int16
            Dim u16 As UInt16

            ' For selection-type entries, the text is turned into a selection value through the
            ' Param(0) of the `RegisterData_Move` entry. That entry is found through the address
            ' entry's RegisterIndex.
            If AddList(i).DataType = IL5A_Host.TE_PARA_TYPE.DP_DATA Then
                'データ型を選択タイプで処理
                _CommExecType(Base.COMM_DATASET_WINDOW_WRITE)._CommMode(0).AdrList(0).Data = RegisterData_Move(_CommExecType(Base.COMM_DATASET_WINDOW_WRITE)._CommMode(0).AdrList(0).RegisterIndex).Param(0).GetSelectionValue(_ReturnDataset).ToString
            Else
                'データタイプが浮動小数点の場合にはデータ型を数値にしてデータ格納
                If _CommExecType(Base.COMM_DATASET_WINDOW_WRITE)._CommMode(0).AdrList(0).IsFloat Then
                    ' A float entry accepts only text that Single.TryParse accepts, and the text
                    ' is stored unchanged.
                    If Single.TryParse(_ReturnDataset, f) = False Then
                        MyOwner.NeptuneMsgBox(My.Resources.MSG_N_INPUTERR, MsgBoxStyle.Exclamation)
                        ' Copying the entry makes the re-read target the same address that failed,
                        ' so the window can show the value the device still holds.
                        _CommExecType(Base.COMM_DATASET_WINDOW_OPEN)._CommMode(0).AdrList(0) = _CommExecType(Base.COMM_DATASET_WINDOW_WRITE)._CommMode(0).AdrList(0)
                        If _DataSetWindow_IsRun = True Then
                            '通信要求の発行 
                            CommRequest = MyOwner.Host.GetCommunicationRequestCommand(_CommExecType(Base.COMM_DATASET_WINDOW_OPEN), IL5A_Host.CommSourceIDType.SelfForm)

                            If MyOwner.CommRequested(CommRequest) = False Then
                                ' If the re-read request is refused, the window's value is
                                ' cleared.
                                _DataSetWindow.SetRegisterData = String.Empty
                            End If
                        End If
                        ' Leaves without writing.
                        Exit Sub
                    Else
                        ' Float data is sent as the text the user typed.
                        _CommExecType(Base.COMM_DATASET_WINDOW_WRITE)._CommMode(0).AdrList(0).Data = _ReturnDataset
                    End If
                Else
                    'ユーザー定義のパラメータでない場合にはDP数値からデータへ変換

                    If Not String.IsNullOrEmpty(_ReturnDataset) Then
                        ' Hex-value entries are converted according to the format menu item that
                        ' is checked.
                        If _CommExecType(Base.COMM_DATASET_WINDOW_WRITE)._CommMode(0).AdrList(0).DataType = IL5A_Host.TE_PARA_TYPE.DP_HEX_VALUE Then
                            ' In hex format, the value is made into an integer string for the
                            ' range check, and DP conversion is then applied to the stored value.
                            If Me.FormatHexToolStripMenuItem.Checked = True Then

                                '受け取ったICS値をグローバル番号の小数点を考慮した数値に変更
                                _ReturnDataset = MyOwner.Host.ExGlobalNumberToPeriodNumber(_ReturnDataset)

                                'グローバル番号を整数表示にする為に小数点をカットする
                                _ReturnDataset = Replace(_ReturnDataset, ".", "")
                                ' Removing the point before rounding turns, for example, "1.50"
                                ' into "150", and F0 keeps "150".
                                _ReturnDataset = CDbl(_ReturnDataset).ToString("F0")

                                ' The integer form is kept for the range check before
                                ' `_ReturnDataset` is replaced by its DP-converted form.
                                CommReceiveDataString = _ReturnDataset
                                '16進数データの場合にはDP値を表示させるために、16進数データをDP値に変換する
                                _ReturnDataset = LL50ACommon.SetDataFromDP(_ReturnDataset, _CommExecType(Base.COMM_DATASET_WINDOW_WRITE)._CommMode(0).AdrList(0).DP)
                            Else
                                ' In other formats, the number is normalised and then formatted
                                ' with the entry's DP for the range check.
                                _ReturnDataset = CDbl(_ReturnDataset).ToString

                                '通信データにて値が有効範囲内にあるか判定
                                CommReceiveDataString = SetDataFormatDPData(_CommExecType(Base.COMM_DATASET_WINDOW_WRITE)._CommMode(0).AdrList(0).DP, _ReturnDataset)
                            End If
                        Else

                            ' For non-hex entries, DP formatting is applied only when decimal
                            ' format is checked. The same text is then both checked and stored.
                            If Me.FormatDecimalToolStripMenuItem.Checked = True Then
                                '通信データにて値が有効範囲内にあるか判定
                                _ReturnDataset = SetDataFormatDPData(_CommExecType(Base.COMM_DATASET_WINDOW_WRITE)._CommMode(0).AdrList(0).DP, _ReturnDataset)
                            End If
                            ' The range checks below test this text.
                            CommReceiveDataString = _ReturnDataset
                        End If
                    End If

                    ' The accepted range depends on the type. DP_INSTSTUS_4_SET takes 0 to 65535.
                    ' Other types take -32768 to 32767, except constant-listed hex values whose
                    ' minimum is 0, which take 0 to 65535. For example, "40000" passes only the
                    ' unsigned checks.
                    Select Case AddList(i).DataType
                        Case IL5A_Host.TE_PARA_TYPE.DP_INSTSTUS_4_SET
                            '範囲内に入っているか判定
                            If UInt16.TryParse(CommReceiveDataString, u16) = False Then
                                MyOwner.NeptuneMsgBox(My.Resources.MSG_N_INPUTERR, MsgBoxStyle.Exclamation)
                                ' Same recovery as for a bad float: re-target the open slot at
                                ' this entry.
                                _CommExecType(Base.COMM_DATASET_WINDOW_OPEN)._CommMode(0).AdrList(0) = _CommExecType(Base.COMM_DATASET_WINDOW_WRITE)._CommMode(0).AdrList(0)
                                If _DataSetWindow_IsRun = True Then
                                    '通信要求の発行 
                                    CommRequest = MyOwner.Host.GetCommunicationRequestCommand(_CommExecType(Base.COMM_DATASET_WINDOW_OPEN), IL5A_Host.CommSourceIDType.SelfForm)

                                    If MyOwner.CommRequested(CommRequest) = False Then
                                        ' A refused re-read clears the window's value.
                                        _DataSetWindow.SetRegisterData = String.Empty
                                    End If
                                End If
                                ' Leaves without writing.
                                Exit Sub
                            End If
                        Case IL5A_Host.TE_PARA_TYPE.DP_HEX_VALUE
                            ' Records a failed hex range check so that the error handling below
                            ' runs once.
                            Dim setErr As Boolean = False
                            '数値データがコンテスタント設定されていないかを判定
                            Dim cs1 As List(Of String) = IL5A_LAD.L5A_DataLadder.GetParaNameList_ConstData(CType(-1, IL5A_Host.DLLType))
                            If cs1.Contains(AddList(i).KeyName) Then
                                Dim ParaNo As Integer = 0
                                Dim minimum As Double = 0
                                ' The parameter number is looked up by key so that its minimum can
                                ' be read.
                                MyOwner.Host.PAR_GetParameterNoByName(AddList(i).KeyName, ParaNo, USE_PARA_VER)

                                ' Only the minimum output is used from this call.
                                MyOwner.Host.PAR_GetParameterDetails(ParaNo, "", "", "", "", "", "", 0, minimum, 0, 0, 0, 0, 0, 0, 0, 0, 0, USE_PARA_VER)

                                ' A minimum of 0 allows the unsigned 16-bit range. Any other
                                ' minimum requires the signed range.
                                If minimum = 0 Then
                                    If UInt16.TryParse(CommReceiveDataString, u16) = False Then
                                        setErr = True
                                    End If
                                Else
                                    If Int16.TryParse(CommReceiveDataString, s16) = False Then
                                        setErr = True
                                    End If
                                End If
                            Else
                                ' A hex key that is not in the constant list always gets the
                                ' signed 16-bit check.
                                If Int16.TryParse(CommReceiveDataString, s16) = False Then
                                    setErr = True
                                End If
                            End If

                            ' Same recovery as for the other failed checks.
                            If setErr = True Then
                                MyOwner.NeptuneMsgBox(My.Resources.MSG_N_INPUTERR, MsgBoxStyle.Exclamation)
                                ' Points the open slot at the rejected entry for the re-read.
                                _CommExecType(Base.COMM_DATASET_WINDOW_OPEN)._CommMode(0).AdrList(0) = _CommExecType(Base.COMM_DATASET_WINDOW_WRITE)._CommMode(0).AdrList(0)
                                If _DataSetWindow_IsRun = True Then
                                    '通信要求の発行 
                                    CommRequest = MyOwner.Host.GetCommunicationRequestCommand(_CommExecType(Base.COMM_DATASET_WINDOW_OPEN), IL5A_Host.CommSourceIDType.SelfForm)

                                    If MyOwner.CommRequested(CommRequest) = False Then
                                        ' A refused re-read clears the window's value.
                                        _DataSetWindow.SetRegisterData = String.Empty
                                    End If
                                End If
                                ' Leaves without writing.
                                Exit Sub
                            End If
                        ' Every other data type must fit in a signed 16-bit integer.
                        Case Else
                            '範囲内に入っているか判定
                            If Int16.TryParse(CommReceiveDataString, s16) = False Then
                                MyOwner.NeptuneMsgBox(My.Resources.MSG_N_INPUTERR, MsgBoxStyle.Exclamation)
                                ' Points the open slot at the rejected entry for the re-read.
                                _CommExecType(Base.COMM_DATASET_WINDOW_OPEN)._CommMode(0).AdrList(0) = _CommExecType(Base.COMM_DATASET_WINDOW_WRITE)._CommMode(0).AdrList(0)
                                If _DataSetWindow_IsRun = True Then
                                    '通信要求の発行 
                                    CommRequest = MyOwner.Host.GetCommunicationRequestCommand(_CommExecType(Base.COMM_DATASET_WINDOW_OPEN), IL5A_Host.CommSourceIDType.SelfForm)

                                    If MyOwner.CommRequested(CommRequest) = False Then
                                        ' A refused re-read clears the window's value.
                                        _DataSetWindow.SetRegisterData = String.Empty
                                    End If
                                End If
                                ' Leaves without writing.
                                Exit Sub
                            End If
                    End Select
                    ' On the hex-format path, the value stored here is the DP-converted one, not
                    ' the integer text that passed the check.
                    _CommExecType(Base.COMM_DATASET_WINDOW_WRITE)._CommMode(0).AdrList(0).Data = _ReturnDataset
                End If
            End If
        End If

        '通信要求の発行 
        CommRequest = MyOwner.Host.GetCommunicationRequestCommand(_CommExecType(Base.COMM_DATASET_WINDOW_WRITE), IL5A_Host.CommSourceIDType.SelfForm)

        ' The write is sent from the write slot. If the owner refuses it, the window's value is
        ' cleared.
        If MyOwner.CommRequested(CommRequest) = False Then
            _DataSetWindow.SetRegisterData = String.Empty
        End If

    End Sub

    ''' <summary>
    ''' Handles each reply. The reply's source id selects the request slot (through `GetMonitorKbn`)
    ''' and also selects the handler. A failed reply goes to `commReturn_Err`, and no handler runs
    ''' for it.
    ''' </summary>
    Public Sub CommReturn(ByVal CommReceive As IL5A_Host.uCommReceive)

        'インデックス取得
        Dim i As Integer = CommReceive.SourceId_Kbn

        'インデックス取得
        Dim Index As Integer = GetMonitorKbn(CommReceive.SourceId_Kbn)

        ' `Recived_Data` must run first, because the handlers read the data it copies into the
        ' slot's address list.
        If Recived_Data(CommReceive, _CommExecType(Index)) = False Then
            commReturn_Err(CommReceive)

            Exit Sub
        End If

        ' The dispatch uses the raw source id, not the slot index from `GetMonitorKbn`.
        Select Case CommReceive.SourceId_Kbn

            ' Replies with source id 5 are passed to `CommReceive_WindowOpen`, and the status is
            ' then set back to Wait.
            Case 5
                'Tagの画面用通信
                CommReceive_WindowOpen(CommReceive)
                'ステータスの表示を消す
                StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.Wait

            ' Each monitor reply lowers CommCount. The status shows Delay while replies are still
            ' expected and Wait once the count reaches zero or below.
            Case 6
                'データ監視の画面用通信
                CommCount -= 1

                If CommCount <= 0 Then
                    'ステータスの表示を消す
                    StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.Wait
                Else
                    'ステータスに通信中を表示
                    StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.Delay
                End If

                ' The monitor reply is handed on after the status update, with the CommCycle type.
                CommReceive_CommCycle(CommReceive, MonitorCommTypes.CommCycle)

            Case 10 '変更前データの読み込み
                ' Replies with source id 10 go to the data-set window read handler.
                CommReceive_DataSetWindow(CommReceive)

            Case 11 'データ書き込み変更
                ' Replies with source id 11 go to the data-set window write handler.
                CommReceive_DataSetWindowWrite(CommReceive)

            Case 12 'MOVE書き込み
                ' Source id 12 goes to the move-mode write handler. The write/read pairs that
                ' follow use the ids 12/18, 14/20, 15/21, 16/22, 17/23 and 13/19.
                CommReceive_MoveModeWrite(CommReceive)

            Case 18 'Move読み込み
                CommReceive_MoveModeRead(CommReceive)

            Case 14 'AutoMan書き込み
                CommReceive_AutoManWrite(CommReceive)

            Case 20 'AutoMan読み込み
                ' Source id 20 goes to the auto/manual read handler.
                CommReceive_AutoManRead(CommReceive)

            Case 15 'RemoteLocal書き込み
                CommReceive_RemoteLocalWrite(CommReceive)

            Case 21 'RemoteLocal読み込み
                ' Source id 21 goes to the remote/local read handler.
                CommReceive_RemoteLocalRead(CommReceive)

            Case 16 'AutoTuning書き込み
                CommReceive_AutoTuningWrite(CommReceive)

            Case 22 'AutoTuning読み込み
                ' Source id 22 goes to the auto-tuning read handler.
                CommReceive_AutoTuningRead(CommReceive)

            Case 17 'Valve書き込み
                CommReceive_ValveWrite(CommReceive)

            Case 23 'Valve読み込み
                ' Source id 23 goes to the valve read handler.
                CommReceive_ValveRead(CommReceive)

            Case 13 'OperationMode書き込み
                CommReceive_CAMWrite(CommReceive)

            Case 19 'OperationMode読み込み
                ' Source id 19 goes to the operation-mode (CAM) read handler.
                CommReceive_CAMRead(CommReceive)

            Case 7 'キャンセル・OK
                ' The close reply reuses the monitor handler, distinguished by the
                ' DataSetWindowClose type.
                CommReceive_CommCycle(CommReceive, MonitorCommTypes.DataSetWindowClose)

            ' Source id 25 goes to the DP parameter read handler.
            Case 25
                CommReceive_DPParamRead(CommReceive)

        End Select

    End Sub

End Class

' Builds the host communication definitions for the ladder monitor window and handles the replies,
' turning received values into cell monitor text, status labels and ladder-mode controls.
' _CommExecType holds five definitions. CreateCommList fills slots 0 to 3: the open read, the
' cyclic monitor read, the ladder-mode write and the ladder-mode read-back. CommGetDPList fills
' slot 4, the DP read. Its reply lets CommReceive_GetDPParam set each monitored entry's DP and
' request the open read; that reply shows the form and starts the cycle timer. CommReturn routes
' each reply by source kind, tracks outstanding requests in CommCount for the status bar, and
' calls the matching handler, which reads the unpacked definition directly.
Imports System.Threading

Partial Public Class LadderForm
    Inherits System.Windows.Forms.Form

#Region "変数"

#End Region

#Region "プロパティ"

#End Region ''プロパティ


#Region "ステータスバー"
#End Region 'ステータスバー

#Region "ツールバー"
#End Region ''ツールバー

#Region "定数"
#End Region


#Region "通信"

#End Region

#Region "Generate"


#End Region ''Generate

#Region "Create"
    ''' <summary>
    ''' 【機能】
    '''     全セル情報に監視値を設定する
    ''' 【引数】
    '''     監視値をセットするデータ
    ''' 【戻り値】
    '''     無し
    ''' 【機能説明】
    '''     接点の場合はビット、それ以外の場合はデータ型に沿って変換して、セットする
    ''' 【備考】
    '''     無し
    ''' </summary>
    Private Sub SetMonitorValueToCell( _
            ByVal AllLadCampasData() As L5A_MNG.IL5A_LAD.LadderClass, _
            ByVal DregName As String, _
            ByVal MonitorValue As String _
            )

        ' Resolved once per call; every cell whose RegType is not 6 to 9 is compared against this
        ' value.
        Dim sMasterRegister As String
        sMasterRegister = GetParaSignByName(DregName, _paraVer, L5A_MNG.IL5A_Host.DLLType.None)

        ' Reassigned for every non-empty cell, so no value carries over from one cell to the next.
        Dim sTimeCountName As String
        sTimeCountName = String.Empty

        ' Walks every cell of every ladder, so a register that appears in several cells or ladders
        ' gets the same value in each.
        For Each sLadSig As L5A_MNG.IL5A_LAD.LadderClass In AllLadCampasData
            For i As Integer = 0 To UBound(sLadSig.CellInfo, 1)
                For j As Integer = 0 To UBound(sLadSig.CellInfo, 2)

                    ' Cells with no register name cannot match and are skipped before any name
                    ' lookup.
                    If String.IsNullOrEmpty(sLadSig.CellInfo(i, j).regesterName) Then
                        Continue For
                    End If
                    'タイマーカウンターBIT,タイマーカウンター,収納タイマーカウンターBIT,収納タイマーカウンターBITは比較元が異なるため、差し替え
                    '　・タイマーカウンターBIT,タイマーカウンター----------------TIM1_BIT  , COUNTER1_CNT ・・・
                    '　・収納タイマーカウンターBIT,収納タイマーカウンター-------TIM1_BIT_BK, COUNTER1_CNT_BK・・・
                    If sLadSig.CellInfo(i, j).RegType = 6 Then
                        ' The monitored count name is mapped to the bit name first, e.g.
                        ' PNO_TIMER2_CNT becomes PNO_TIM2_BIT; any other name maps to an empty
                        ' string, which is then passed to GetParaSignByName.
                        sTimeCountName = getTimeNameByCommName(DregName)
                        sTimeCountName = GetParaSignByName(sTimeCountName, _paraVer, L5A_MNG.IL5A_Host.DLLType.None)
                    ElseIf sLadSig.CellInfo(i, j).RegType = 7 Then
                        ' Same mapping for counters, e.g. PNO_COUNTER3_CNT becomes PNO_CNT3_BIT.
                        sTimeCountName = getCntNameByCommName(DregName)
                        sTimeCountName = GetParaSignByName(sTimeCountName, _paraVer, L5A_MNG.IL5A_Host.DLLType.None)
                    ElseIf sLadSig.CellInfo(i, j).RegType = 8 Then
                        ' Only PNO_TIMER1_CNT_BK and PNO_TIMER2_CNT_BK have a stored-timer
                        ' mapping; other names give an empty string.
                        sTimeCountName = getTimeBKNameByCommName(DregName)
                        sTimeCountName = GetParaSignByName(sTimeCountName, _paraVer, L5A_MNG.IL5A_Host.DLLType.None)
                    ElseIf sLadSig.CellInfo(i, j).RegType = 9 Then
                        sTimeCountName = getCntBKNameByCommName(DregName)
                        sTimeCountName = GetParaSignByName(sTimeCountName, _paraVer, L5A_MNG.IL5A_Host.DLLType.None)
                    Else
                        sTimeCountName = sMasterRegister
                    End If

                    ' String.Equals is exact and case-sensitive, and compares against the resolved
                    ' sign rather than the raw key name.
                    If sLadSig.CellInfo(i, j).regesterName.Equals(sTimeCountName) Then '一致する場合
                        '監視値をセットする
                        sLadSig.CellInfo(i, j).MonitorValue = MonitorValue

                        ' Only the cell in column 10 with myOrder 1 also checks its command; for
                        ' commands 55, 1055, 56 and 1056 the value is copied one column left, to
                        ' column 9.
                        If j = 10 And sLadSig.CellInfo(i, j).myOrder = 1 Then
                            'IOラベルをセットする
                            Dim PreCommInfo As L5A_MNG.IL5A_LAD.TS_LADDER_COMMAND?
                            PreCommInfo = substanceOwner.GetCoreCommandInfo(sLadSig, i, j, 0, "", L5A_MNG.IL5A_Host.DLLType.None)
                            With PreCommInfo.Value
                                If .CmdNo = 55 Or _
                                    PreCommInfo.Value.CmdNo = 1055 Or _
                                    PreCommInfo.Value.CmdNo = 56 Or _
                                    PreCommInfo.Value.CmdNo = 1056 Then
                                    sLadSig.CellInfo(i, j - 1).MonitorValue = MonitorValue
                                End If
                            End With
                        End If
                    End If
                Next j
            Next i
        Next
    End Sub


    ''' <summary>
    ''' Non-numeric text, including an empty string, leaves the label unchanged, so the last good
    ''' load value stays on screen.
    ''' </summary>
    Private Sub SetLoadValue(ByVal LoadValue As String)
        If Not IsNumeric(LoadValue) Then
            Exit Sub
        End If

        ' Every @VALUE@ placeholder in the resource text is replaced, e.g. LoadValue "42" puts 42
        ' in each place.
        lblLoad_lbl.Text = Replace(My.Resources.LoadValue_String, "@VALUE@", LoadValue)

    End Sub

#End Region ''Create

#Region "Delete"


#End Region  ''Delete

#Region "通信"

    ''' <summary>
    ''' Each definition is registered with the host right after its Set call fills it, so every pair
    ''' must keep this order.
    ''' </summary>
    Private Sub CreateCommList() '通信に使用する信号をセット

        ''オンライン通信
        '監視、変数更新イベント
        SetCommWindowOpenAddress(_CommExecType(0))
        _myOwner.Host.SetCommunicationAddress(_CommExecType(0), False, "", L5A_MNG.IL5A_Host.DLLType.None, Nothing)

        'ラダー用
        SetCommCycleAddress(_CommExecType(1))
        _myOwner.Host.SetCommunicationAddress(_CommExecType(1), False, "", L5A_MNG.IL5A_Host.DLLType.None, Nothing)
        SetLadderModeSetAddress(_CommExecType(2))
        _myOwner.Host.SetCommunicationAddress(_CommExecType(2), False, "", L5A_MNG.IL5A_Host.DLLType.None, Nothing)
        SetLadderModeGetAddress(_CommExecType(3))
        _myOwner.Host.SetCommunicationAddress(_CommExecType(3), False, "", L5A_MNG.IL5A_Host.DLLType.None, Nothing)

    End Sub

    Private Sub SetCommWindowOpenAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        ' ReDim without Preserve drops any earlier mode list, so calling this again rebuilds the
        ' definition from scratch.
        ReDim CommExec._CommMode(0)
        ' CommReturn finds a reply's slot by subtracting CommKbn_DIFFERENCE from its source kind;
        ' the Types set in this file are this base for slot 0 and 51 to 54 for slots 1 to 4.
        CommExec.Type = CommKbn_DIFFERENCE
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.Read
        ReDim CommExec._CommMode(0).AdrList(0)
        ' One ladder-mode read is all the open step needs; CommReceive_WindowOpen reads it back
        ' from AdrList(0).
        CommExec._CommMode(0).AdrList(0).KeyName = "PNO_LADDER_MODE"
    End Sub

    ''' <summary>
    ''' 監視Data
    ''' </summary>
    ''' <param name="CommExec"></param>
    ''' <remarks></remarks>
    Private Sub SetCommCycleAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)

        ReDim CommExec._CommMode(0)
        ' Kind 51 replies are counted down in CommCount and routed to CommReceive_CommCycle.
        CommExec.Type = 51

        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.Read

        '監視Data項目①パラメータ
        ReDim CommExec._CommMode(0).AdrList(2)
        ' The three fixed keys must stay at indexes 0 to 2, because the register names below are
        ' written from index 3 on.
        CommExec._CommMode(0).AdrList(0).KeyName = "PNO_LOAD"                '演算処理負荷状態

        CommExec._CommMode(0).AdrList(1).KeyName = "PNO_LADDER_MODE"         ''2.f ”ラダーモード設定"をセット
        CommExec._CommMode(0).AdrList(2).KeyName = "PNO_LADDERERR_STS"

        ' Names come from the ladder data at the time the definition is built, so later ladder
        ' changes are not reflected until it is rebuilt.
        Dim MonitorDregList As List(Of String) = GetPostingDregNameList(_LadderCampasData)

        '監視Data項目②レジス
        If MonitorDregList.Count = 0 Then Exit Sub ''2.i "監視Data項目①パラメータ"だけ監視=endの場合
        ' Grows the list while keeping the fixed keys; e.g. with 5 registers the upper bound
        ' becomes 3 + 5 - 1 = 7, giving 8 entries with registers at indexes 3 to 7.
        ReDim Preserve CommExec._CommMode(0).AdrList(CommExec._CommMode(0).AdrList.Length + MonitorDregList.Count - 1)

        For i As Integer = 0 To MonitorDregList.Count - 1
            CommExec._CommMode(0).AdrList(i + 3).KeyName = MonitorDregList(i)
        Next

    End Sub

    ''' <summary>
    ''' VR設定専用送信
    ''' </summary>
    ''' <param name="CommExec"></param>
    ''' <remarks></remarks>
    Private Sub SetLadderModeSetAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        ReDim CommExec._CommMode(0)
        ' A failed kind 52 reply makes CommReturn call rollbackLadderMode; a good one goes to
        ' CommReceive_SetLadderMode.
        CommExec.Type = 52
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.Write

        ReDim CommExec._CommMode(0).AdrList(0)
        ' Only the key is set here; this method places no data value in the entry.
        CommExec._CommMode(0).AdrList(0).KeyName = "PNO_LADDER_MODE"

    End Sub

    Private Sub SetLadderModeGetAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        ReDim CommExec._CommMode(0)
        ' CommReceive_GetLadderMode compares this read-back with what slot 2 wrote; a failed kind
        ' 53 reply enables Timer_CommFail.
        CommExec.Type = 53
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.Read


        ReDim CommExec._CommMode(0).AdrList(0)
        CommExec._CommMode(0).AdrList(0).KeyName = "PNO_LADDER_MODE"

    End Sub
    ''' <summary>
    ''' パラメータ情報取得用番号リストセット
    ''' </summary>
    ''' <param name="CommExec"></param>
    ''' <remarks></remarks>
    Private Sub SetDPParamGetAddress(ByRef CommExec As L5A_MNG.IL5A_Host.CommExecType)
        ReDim CommExec._CommMode(0)
        ' Kind 54 replies go to CommReceive_GetDPParam.
        CommExec.Type = 54
        CommExec._CommMode(0).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.Read

        ''DP実値取得 '名前解決
        Dim LadderDPEnum As IDictionaryEnumerator = DPHash.GetEnumerator
        Dim dc As DictionaryEntry

        ' One entry per DPHash key; an empty DPHash gives an upper bound of -1, a zero-length
        ' list.
        ReDim CommExec._CommMode(0).AdrList(DPHash.Count - 1)
        Dim cnt As Integer = 0
        ' Hashtable order is unspecified, which does not matter because CommReceive_GetDPParam
        ' writes results back by each entry's PNo, not by position.
        For Each dc In DPHash
            ' Only PNo is set, not KeyName, so these entries are addressed by number.
            CommExec._CommMode(0).AdrList(cnt).PNo = dc.Key
            cnt += 1
        Next
    End Sub
#End Region

#Region "通信"
    ''' <summary>
    ''' 【機能】
    '''     受信データを通信定義に展開する
    ''' </summary>
    ''' <returns>正常受信の場合True</returns>
    ''' <remarks></remarks>
    Private Function Recived_Data(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive, _
                                  ByRef CommExecType As L5A_MNG.IL5A_Host.CommExecType) As Boolean
        ' Only an ERR_OK reply counts as received; any other code returns False and leaves the
        ' stored data untouched.
        If CommReceive.Errcd = L5A_MNG.IL5A_Host.RSSEQ_ERR.ERR_OK Then
            ' Index picks the mode list the reply belongs to; every definition built in this file
            ' has a single mode at 0.
            Dim ModeIndex As Integer = CommExecType.Index
            If CommExecType._CommMode(ModeIndex).CommFuncCode = L5A_MNG.IL5A_Host.CommFuncCode.Read Then
                ' Read replies are unpacked into the AdrList entries in place, where the handlers
                ' later read nData, Data and fData.
                _myOwner.Host.ExchangeRecvData(CommExecType._CommMode(ModeIndex).AdrList, CommReceive.byteRecvData)
            End If
            ' A successful write reply also returns True, though no data is copied.
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' 【機能】
    '''     通信種別を見てどのデータかを判断し、処理を実行する
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CommReturn(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)

        'まず受信したCommSourceIDの処理をする前に、差分データで返ってくる受信定義の場合、差分を足し合わせておく。
        Dim CommIndex As Integer = CommReceive.SourceId_Kbn - CommKbn_DIFFERENCE
        ' Only kinds 51 to 53 count down; the increments shown in this file follow accepted kind
        ' 53 read requests.
        Select Case CommReceive.SourceId_Kbn
            Case 51, 52, 53 ''"51"
                CommCount -= 1
        End Select

        ' Zero or fewer outstanding requests shows Wait, and any still pending shows Delay; this
        ' is set before the error check so a failed reply can still switch it to OFF.
        If CommCount <= 0 Then
            LadderMonitor_StatusStrip.Status = StatusStripMonitor.CommunicationStatus.Wait
        Else
            LadderMonitor_StatusStrip.Status = StatusStripMonitor.CommunicationStatus.Delay
        End If

        ' CommIndex is used before the source kind is checked, so the kind must map to a slot from
        ' 0 to 4.
        If Not Recived_Data(CommReceive, _CommExecType(CommIndex)) Then
            ' Errcd 1000 is the one failure code that leaves the status as set above.
            If CommReceive.Errcd <> 1000 Then ''正常以外の場合
                LadderMonitor_StatusStrip.Status = StatusStripMonitor.CommunicationStatus.OFF
            End If
            If CommReceive.SourceId_Kbn = 52 Then
                rollbackLadderMode()
            End If
            
            ' A failed read-back enables Timer_CommFail rather than retrying here; failures of
            ' other kinds only update the status.
            If CommReceive.SourceId_Kbn = 53 Then
                Timer_CommFail.Enabled = True
            End If
            Exit Sub ''正常受信しなかった
        End If

        ' Handlers run only after Recived_Data has unpacked the reply into the matching
        ' definition.
        Select Case CommReceive.SourceId_Kbn
            Case 50
                CommReceive_WindowOpen(CommReceive)
            Case 51 ''"51"
                CommReceive_CommCycle(CommReceive)
            Case 52 ''"52"
                CommReceive_SetLadderMode(CommReceive)
            Case 53 ''"53"
                CommReceive_GetLadderMode(CommReceive)
            Case 54 ''”54"
                CommReceive_GetDPParam(CommReceive)
        End Select
    End Sub

    ''' <summary>
    ''' 【機能】
    '''     「通信確認用オープン」の場合の処理
    ''' 【機能説明】
    '''     "TE_SERV $OPEN に対する電文の場合"
    '''     "TE_SERV $CLOSE に対する電文の場合"
    ''' </summary>
    Public Sub CommReceive_WindowOpen(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)

        ' Without the slot 0 list there is no mode to read, so the form is not shown and the cycle
        ' timer is not started.
        If IsNothing(_CommExecType(0)._CommMode(0).AdrList) Then Exit Sub


        ''ステータス更新(SystemLadderのフォームにセットする)
        '【SystemLadderフォームのステータスバーに追加してもらう】
        HOST.JoinToolStrip(LadderMonitor_ToolStrip)

        ' The mode from the open read seeds _LadderModeValue, which CommReceive_SetLadderMode
        ' later tests against ModeLadder.None.
        _LadderModeValue = _CommExecType(0)._CommMode(0).AdrList(0).nData
        SetComboLadderMode(_LadderModeValue, False)

        If _LadderModeValue = ModeLadder.RunMode Then
            btn1Scan.Enabled = False
        Else
            btn1Scan.Enabled = True
        End If

        ''この間にオープン受信後の処理
        Me.Show()

        ' NextTime marks the moment the form opens; the cycle timer started below first fires
        ' about 100 ms later.
        NextTime = Date.Now

        Timer_CommCycle.Interval = 100
        Timer_CommCycle.Enabled = True
        Timer_CommCycle.Start()

    End Sub

    ''' <summary>
    ''' 【機能】
    '''     受信した内容をもとに最後に手を入れる場所
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CommReceive_CommCycle(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)

        ' Works on slot 1, just filled by Recived_Data, handling each entry by its key name.
        With _CommExecType(1)._CommMode(0)

            If IsNothing(.AdrList) Then Exit Sub

            For cnt As Integer = 0 To .AdrList.Length - 1
                Select Case .AdrList(cnt).KeyName
                    Case "PNO_LOAD"
                        ' The raw load is scaled by the entry's DP first; SetLoadValue then
                        ' ignores the result if it is not numeric.
                        SetLoadValue( _
                            LL50ACommon.SetDataFromDP(.AdrList(cnt).nData.ToString, .AdrList(cnt).DP) _
                        )

                    ' The ladder mode in the cycle reply is not acted on; the mode controls follow
                    ' only the open and read-back replies.
                    Case "PNO_LADDER_MODE"

                    Case "PNO_LADDERERR_STS"
                        ' The same status word drives both labels, with 4 passed for lblLadderPErr
                        ' and 2 for lblLadderOver.
                        SetLadderErrorState(lblLadderPErr, .AdrList(cnt).nData, 4)
                        SetLadderErrorState(lblLadderOver, .AdrList(cnt).nData, 2)
                    Case Else
                        ' Every other key is a monitored register from index 3 on; it is formatted
                        ' first, so cells receive display text, hex or DP-scaled per the menu
                        ' setting.
                        SetMonitorValueToCell(_LadderCampasData, _CommExecType(1)._CommMode(0).AdrList(cnt).KeyName, ChangeValueHex(_CommExecType(1)._CommMode(0).AdrList(cnt)))
                End Select
            Next
        End With
        ' Repainting starts once after all cells of this cycle are updated, not once per cell.
        Timer_GridPaint.Start()

    End Sub

    ''' <summary>
    ''' 【機能】
    '''    ラダーモードの設定データ送信が完了した
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CommReceive_SetLadderMode(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)

        'コマンドが送信されてなければ終わる
        If _LadderModeValue = ModeLadder.None Then
            Exit Sub
        End If

        ' With no slot 2 list there is nothing to verify, so the controls are simply re-enabled.
        If IsNothing(_CommExecType(2)._CommMode(0).AdrList) Then

            cboLadderMode.Enabled = True
            btn1Scan.Enabled = True
            Exit Sub
        End If

        ' Selected value 3 skips the read-back and leaves the next step to Timer_ResetWait; any
        ' other value goes on to verify the mode.
        If cboLadderMode.ComboBox.SelectedValue.Equals(3) Then
            ''設定モードだから、設定モード設定要求の完了時にリセット要求を発行する。
            'Reset要求は遅延処理
            Timer_ResetWait.Enabled = True
            Exit Sub
        End If


        ' Requests a slot 3 read so CommReceive_GetLadderMode can check the device reports the
        ' written mode; priority 1 is set before queuing.
        CommRequest = _myOwner.Host.GetCommunicationRequestCommand(_CommExecType(3), L5A_MNG.IL5A_Host.CommSourceIDType.manual)

        CommRequest.priority = 1

        Dim bCommRequest As Boolean = substanceOwner.CommRequested(CommRequest)

        If bCommRequest = True Then
            ' Counted only when the request was accepted, so CommCount matches requests actually
            ' queued.
            CommCount += 1
        End If
    End Sub

    ''' <summary>
    ''' 【機能】
    '''   ラダーモードの参照データを受信した
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CommReceive_GetLadderMode(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)
        ' The check is on slot 2, because the written value is the expected mode; with no list
        ' there is nothing to compare.
        If IsNothing(_CommExecType(2)._CommMode(0).AdrList) Then
            Exit Sub
        End If

        ' Data is parsed up to three times below; text that is not an integer makes Integer.Parse
        ' throw.
        Dim intLadderModeData As Integer = 0
        'PNo60000(0xEA60)ラダーモード設定データが３（書込モード+オンライン）の場合は、
        '０（オフラインモード）比較データとして扱う
        If Integer.Parse(_CommExecType(2)._CommMode(0).AdrList(0).Data) = 1 Then
            ' A written 1 is expected to read back as 2, so writing 1 and reading 2 counts as a
            ' match.
            intLadderModeData = 2
        ElseIf Integer.Parse(_CommExecType(2)._CommMode(0).AdrList(0).Data) = 3 Then
            intLadderModeData = 0
        Else
            ' Any other written value must read back unchanged.
            intLadderModeData = Integer.Parse(_CommExecType(2)._CommMode(0).AdrList(0).Data)
        End If

        '受信データがラダーモードを確認する
        If _CommExecType(3)._CommMode(0).AdrList(0).nData = intLadderModeData Then
            ' On a match the combo is unlocked; one-scan is enabled only for mode 2 and otherwise
            ' keeps its current state.
            cboLadderMode.Enabled = True
            If _CommExecType(3)._CommMode(0).AdrList(0).nData = 2 Then
                btn1Scan.Enabled = True
            End If


            ' The confirmed read-back value, not the written one, becomes _LadderModeValue.
            _LadderModeValue = _CommExecType(3)._CommMode(0).AdrList(0).nData
            SetComboLadderMode(_LadderModeValue, False)

        Else
            ' On a mismatch the same read is queued again, so the check repeats until the values
            ' agree or a read fails; each accepted retry adds to CommCount.
            CommRequest = _myOwner.Host.GetCommunicationRequestCommand(_CommExecType(3), L5A_MNG.IL5A_Host.CommSourceIDType.manual)
            CommRequest.priority = 1
            Dim bCommRequest As Boolean = substanceOwner.CommRequested(CommRequest)
            If bCommRequest = True Then
                CommCount += 1
            End If

        End If
    End Sub

    ''' <summary>
    ''' DP実数値、取得完了
    ''' </summary>
    ''' <param name="CommReceive"></param>
    ''' <remarks></remarks>
    Private Sub CommReceive_GetDPParam(ByVal CommReceive As L5A_MNG.IL5A_Host.uCommReceive)

        ' Any exception ends the method with no report, so the later steps, including the open
        ' request, do not run.
        Try
            ' The loop below replaces each DPHash entry whose key is a received PNo, so DPHash
            ' then maps PNo to the value read.
            Dim i As Integer
            ''DP実値取得 '名前解決
            For i = 0 To _CommExecType(4)._CommMode(0).AdrList.Length - 1
                'DPHashの"PNo"に該当する数値を置き換える
                DPHash(_CommExecType(4)._CommMode(0).AdrList(i).PNo) = _CommExecType(4)._CommMode(0).AdrList(i).nData
            Next


            Dim j, k As Integer
            ' Each src entry is rewritten in place from a PNo to the value read for it, except
            ' 65535, which is kept; a PNo missing from DPHash yields Nothing, which CInt turns
            ' into 0.
            For j = 0 To DPParam.Length - 1
                For k = 0 To DPParam(j).src.Length - 1
                    If Not DPParam(j).src(k) = 65535 Then
                        DPParam(j).src(k) = CInt(DPHash(DPParam(j).src(k)))
                    End If
                Next

            Next

            For k = 0 To DPParam.Length - 1
                ' With src now holding values, each DPParam is passed to the host with its DPNum
                ' and the parameter version.
                _host.PAR_GetDpRealWithSource(DPParam(k).DPType, _
                                                DPParam(k).src, _
                                                DPParam(k).DPNum, _
                                                _paraVer)
            Next

            ' Each cycle entry gets its DP from its TE_PARA_DP through GetDP_FromDPType, which
            ' reads DPParam, so this follows the host calls above.
            For i = 0 To _CommExecType(1)._CommMode(0).AdrList.Length - 1
                _CommExecType(1)._CommMode(0).AdrList(i).DP = GetDP_FromDPType(_CommExecType(1)._CommMode(0).AdrList(i).TE_PARA_DP)
            Next

            ' The slot 0 open read is requested only now, so the form opens after DP values are
            ' set; no priority is set and CommCount is not changed.
            CommRequest = _myOwner.Host.GetCommunicationRequestCommand(_CommExecType(0), L5A_MNG.IL5A_Host.CommSourceIDType.manual)
            substanceOwner.CommRequested(CommRequest)

        Catch ex As Exception

        End Try
    End Sub

#End Region '通信


#Region "Utility"

    ''' <summary>
    ''' セル情報を元に監視値を表すラベルに表示内容を変換する
    ''' PCのデータ型に合わせて変換も行う。（UINIT→INTなど）
    ''' </summary>
    ''' <param name="CommList">通信定義</param>
    ''' <returns>表示内容の文字列</returns>
    ''' <remarks></remarks>
    Private Function ChangeValueHex(ByVal CommList As L5A_MNG.IL5A_Host.CommList) As String

        ''可変比較・セル色変更機能制御
        Dim sValue As String = CommList.Data
        ' String data is shown as received; floats start from fData and all other types from
        ' nData, before hex or DP formatting.
        If CommList.DataType = L5A_MNG.IL5A_Host.TE_PARA_TYPE.VarSTRING Then
            ''string型の場合
            'string型は１６進数での表示は無いから
            sValue = CommList.Data
        ElseIf CommList.IsFloat Then
            'float、double
            sValue = CommList.fData.ToString
        Else
            'Int、UINT、ENUM、BITS、BOOL
            sValue = CommList.nData.ToString
            'この時点で"ENUMの表示文字列"にしておく必要がある
        End If

        '１６進数表示か実数値表示かの変換
        '1)PC側で１６進数表示に変更した場合

        If FormatHexToolStripMenuItem.Checked Then

            ' An empty value skips hex formatting entirely.
            If Not String.IsNullOrEmpty(sValue) Then
                If CommList.IsFloat Then
                    'PNOに該当する実数値をセットする
                    sValue = LL50ACommon.DataConvert(sValue)
                Else

                    ' Negatives go through CShort so Hex gives 16-bit two's complement, e.g. -1
                    ' becomes FFFF, then 0xFFFF; values below -32768 make CShort throw.
                    If CInt(sValue) < 0 Then
                        sValue = Hex(CShort(sValue))
                    Else
                        ' For example 255 becomes FF, then 0xFF once the prefix is added.
                        sValue = Hex(sValue)
                    End If
                    sValue = "0x" & sValue

                End If
            End If

        Else
            'PLCに定義されている実数値にDP変換する

            If CommList.IsFloat Then
                ' Exponent-form float text is trimmed by GetFloatString; other float text passes
                ' through unchanged.
                sValue = GetFloatString(sValue)
            Else
                ' Other types are scaled by the entry's DP, which CommReceive_GetDPParam set.
                sValue = LL50ACommon.SetDataFromDP(sValue, CommList.DP)
            End If

        End If
        Return sValue

    End Function

    ''' <summary>
    ''' セル情報を16進数から10進に変換する
    ''' </summary>
    ''' <param name="HexValue">16進数で表した文字列</param>
    ''' <returns>表示内容の文字列</returns>
    ''' <remarks></remarks>
    Private Function ChangeValueHexToDec(ByVal HexValue As String) As Integer
        Dim ansValue As String = String.Empty

        If String.IsNullOrEmpty(HexValue) Then
            Return 0
        Else
            ' Only "0x" followed by hex digits converts, for example "0x10" to 16 and "0xFF" to
            ' 255; empty, null or unprefixed input gives 0.
            If HexValue.StartsWith("0x") And HexValue.Length > "0x".Length Then
                ' Mid is 1-based, so this starts right after the prefix; the StartsWith check is
                ' case-sensitive, so "0X10" returns 0.
                ansValue = Mid(HexValue, "0x".Length + 1)
                Dim parsedValue As Integer
                ' AllowHexSpecifier reads the digits as a 32-bit pattern, so "0xFFFFFFFF" gives
                ' -1; more than eight digits or non-hex characters give 0.
                If Integer.TryParse(ansValue, System.Globalization.NumberStyles.AllowHexSpecifier, Nothing, parsedValue) Then
                    Return parsedValue
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        End If
    End Function

    ''' <summary>
    ''' パラメータバージョン変更
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CommGetDPList()
        ' DPHash is rebuilt from the host for the current _paraVer, with DPParam passed alongside,
        ' before the slot 4 definition is built from its keys.
        DPHash = _host.GetDPList_HashTable(DPParam, _paraVer)
        SetDPParamGetAddress(_CommExecType(4))
        _host.SetCommunicationAddress(_CommExecType(4), False, "", L5A_MNG.IL5A_Host.DLLType.None, Nothing)

        ' Priority 2 is set on this request; its reply reaches CommReceive_GetDPParam, which then
        ' requests the open read.
        CommRequest = _host.GetCommunicationRequestCommand(_CommExecType(4), L5A_MNG.IL5A_Host.CommSourceIDType.manual)
        CommRequest.priority = 2
        substanceOwner.CommRequested(CommRequest)

    End Sub
    ''' <summary>
    ''' 実数値表示用
    ''' </summary>
    ''' <param name="sValue">入力データ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFloatString(ByVal sValue As String) As String


        '整数部分が７桁を超える場合「0.0000000E+01」形式の表示
        If InStr(sValue, "E") Then
            Dim sSplit() As String
            Dim fSource As Decimal
            Dim iPoint As Integer = 0
            ' Splits mantissa and exponent, e.g. "1.234568E+08" into "1.234568" and "+08".
            sSplit = Split(sValue, "E")
            fSource = CDec(sSplit(0))
            ' A minus in the exponent costs one more decimal place.
            If InStr(sSplit(1), "-") Then
                iPoint += 1
            End If
            ' Places kept are 7 minus the exponent text length minus 2, minus 1 more if negative:
            ' "+08" gives 7 - (3 + 2 + 0) = 2, so 1.23; "-05" gives 7 - (3 + 2 + 1) = 1, so 1.2.
            ' Midpoints round away from zero.
            sSplit(0) = Math.Round(fSource, 7 - (sSplit(1).Length + 2 + iPoint), MidpointRounding.AwayFromZero).ToString
            sValue = sSplit(0) & "E" & sSplit(1)
            Return sValue
        Else
            ' Text without E is returned unchanged.
            Return sValue
        End If
    End Function
#End Region '基本動作


#Region "関数(Funk)"

#End Region '関数(Funk)

#Region "Button"
    Private Function GetDP_FromDPType(ByVal DPType As L5A_MNG.IL5A_Host.TE_PARA_DP) As Integer
        ' -1 marks not found; an entry whose own DPNum is -1 also falls through to the defaults
        ' below.
        Dim DPNum As Integer = -1

        ' The first entry with a matching DPType wins; an empty DPParam skips the loop.
        For i As Integer = 0 To UBound(DPParam)
            If DPParam(i).DPType = DPType Then
                DPNum = DPParam(i).DPNum
                Exit For
            End If
        Next

        If DPNum = -1 Then

            ' Defaults map NO to 0 and NO1 to NO4 to 1 to 4; any other type gets 5.
            Select Case DPType
                Case L5A_MNG.IL5A_Host.TE_PARA_DP.NO
                    DPNum = 0
                Case L5A_MNG.IL5A_Host.TE_PARA_DP.NO1
                    DPNum = 1
                Case L5A_MNG.IL5A_Host.TE_PARA_DP.NO2
                    DPNum = 2
                Case L5A_MNG.IL5A_Host.TE_PARA_DP.NO3
                    DPNum = 3
                Case L5A_MNG.IL5A_Host.TE_PARA_DP.NO4
                    DPNum = 4
                Case Else
                    DPNum = 5
            End Select

        End If

        Return DPNum

    End Function

    ''' <summary>
    ''' タイマー名称直接比較が不可なため、
    ''' タイマー名称から通信テーブル定義されている名称に変換する
    ''' </summary>
    ''' <param name="TimeName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getCommNameByTimeName(ByVal TimeName As String) As String
        ' Only the four timer bit names map, TIMn_BIT to TIMERn_CNT; every other name gives an
        ' empty string, so the initial value is never returned.
        Dim resultName As String = TimeName

        Select Case TimeName
            Case "PNO_TIM1_BIT"
                resultName = "PNO_TIMER1_CNT"
            Case "PNO_TIM2_BIT"
                resultName = "PNO_TIMER2_CNT"
            Case "PNO_TIM3_BIT"
                resultName = "PNO_TIMER3_CNT"
            Case "PNO_TIM4_BIT"
                resultName = "PNO_TIMER4_CNT"
            Case Else
                resultName = String.Empty
        End Select

        Return resultName

    End Function

    ''' <summary>
    ''' タイマータイマー名称直接比較が不可なため、
    ''' 通信テーブル定義されている名称からタイマー名称に変換する
    ''' </summary>
    ''' <param name="CommName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getTimeNameByCommName(ByVal CommName As String) As String
        ' Inverse of getCommNameByTimeName, used for RegType 6 cells; e.g. PNO_TIMER4_CNT gives
        ' PNO_TIM4_BIT.
        Dim resultName As String = CommName

        Select Case CommName
            Case "PNO_TIMER1_CNT"
                resultName = "PNO_TIM1_BIT"
            Case "PNO_TIMER2_CNT"
                resultName = "PNO_TIM2_BIT"
            Case "PNO_TIMER3_CNT"
                resultName = "PNO_TIM3_BIT"
            Case "PNO_TIMER4_CNT"
                resultName = "PNO_TIM4_BIT"
            Case Else
                resultName = String.Empty
        End Select

        Return resultName
    End Function

    ''' <summary>
    ''' カウンター名称の名称が不可なため、
    ''' 通信テーブル定義されている名称に変換する
    ''' </summary>
    ''' <param name="CntName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getCommNameByCntName(ByVal CntName As String) As String
        ' Maps CNTn_BIT to COUNTERn_CNT for n from 1 to 4 only; other names give an empty string.
        Dim resultName As String = CntName

        Select Case CntName
            Case "PNO_CNT1_BIT"
                resultName = "PNO_COUNTER1_CNT"
            Case "PNO_CNT2_BIT"
                resultName = "PNO_COUNTER2_CNT"
            Case "PNO_CNT3_BIT"
                resultName = "PNO_COUNTER3_CNT"
            Case "PNO_CNT4_BIT"
                resultName = "PNO_COUNTER4_CNT"
            Case Else
                resultName = String.Empty
        End Select

        Return resultName

    End Function

    ''' <summary>
    ''' カウンター名称の名称が不可なため、
    ''' 通信テーブル定義されている名称に変換する
    ''' </summary>
    ''' <param name="CommName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getCntNameByCommName(ByVal CommName As String) As String
        ' Inverse mapping used for RegType 7 cells; e.g. PNO_COUNTER1_CNT gives PNO_CNT1_BIT, and
        ' any other name gives an empty string.
        Dim resultName As String = CommName

        Select Case CommName
            Case "PNO_COUNTER1_CNT"
                resultName = "PNO_CNT1_BIT"
            Case "PNO_COUNTER2_CNT"
                resultName = "PNO_CNT2_BIT"
            Case "PNO_COUNTER3_CNT"
                resultName = "PNO_CNT3_BIT"
            Case "PNO_COUNTER4_CNT"
                resultName = "PNO_CNT4_BIT"
            Case Else
                resultName = String.Empty
        End Select

        Return resultName
    End Function

    ''' <summary>
    ''' The stored-timer form covers timers 1 and 2 only; e.g. PNO_TIM2_BIT_BK gives
    ''' PNO_TIMER2_CNT_BK.
    ''' </summary>
    Private Function getCommNameByTimeBKName(ByVal TimeName As String) As String
        Dim resultName As String = TimeName

        Select Case TimeName
            Case "PNO_TIM1_BIT_BK"
                resultName = "PNO_TIMER1_CNT_BK"
            Case "PNO_TIM2_BIT_BK"
                resultName = "PNO_TIMER2_CNT_BK"
            Case Else
                resultName = String.Empty
        End Select

        Return resultName

    End Function
    ''' <summary>
    ''' Inverse used for RegType 8 cells; PNO_TIMER3_CNT_BK, like any unlisted name, gives an empty
    ''' string.
    ''' </summary>
    Private Function getTimeBKNameByCommName(ByVal CommName As String) As String
        Dim resultName As String = CommName

        Select Case CommName
            Case "PNO_TIMER1_CNT_BK"
                resultName = "PNO_TIM1_BIT_BK"
            Case "PNO_TIMER2_CNT_BK"
                resultName = "PNO_TIM2_BIT_BK"
            Case Else
                resultName = String.Empty
        End Select

        Return resultName
    End Function

#End Region

End Class

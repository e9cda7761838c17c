' Fills the form's shared command-key tables, trend channels and selection lists for the tuning
' screen according to the control mode held in TuningData (cascade, two-loop, SPC or single loop).
' ChangeSPNO writes set-point keys into slot 1 and, in cascade and two-loop modes, slot 2 of
' CommCycleCommandKotei. ChangePIDNO_L1 places the parameter-set key in the first slot after
' those. SetPID_L1 writes a P/I/D key block at a given slot, and ChangePIDNO_L1_UP moves a
' caller's slot counter past that block. SetUseTrend rebuilds the trend key hash, channel names
' and CommCycleCommandTrend key list, while ComboboxSelectChange fills lists and labels from the
' param table and then refreshes the bar for TuningData.LoopNum.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG


Partial Public Class RegisterTuning
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' PIDNOとカウント位置を受け渡し、設定するデータをCommCycleCommandKoteiへ設定する内部関数
    ''' </summary>
    ''' <param name="PIDNO">変更後のPIDNO</param>
    ''' <param name="Count">設定先カウント位置</param>
    ''' <param name="cFlg">Cパラメータ有の場合("PC","IC","DC")</param>
    Private Sub SetPID_L1(ByVal PIDNO As Integer, ByVal Count As Integer, ByVal cFlg As Boolean)

        Select Case PIDNO   'PIDNOでパターン分岐
            Case 0          'PIDNO1の場合
                CommCycleCommandKotei(Count) = "PNO_P_L1_P0"
                CommCycleCommandKotei(Count + 1) = "PNO_I_L1_P0"
                CommCycleCommandKotei(Count + 2) = "PNO_D_L1_P0"
                ' The C-parameter keys are written only here, so without cFlg the slots Count+3 to
                ' Count+5 keep whatever they held before.
                If cFlg Then
                    CommCycleCommandKotei(Count + 3) = "PNO_Pc_L1_P0"
                    CommCycleCommandKotei(Count + 4) = "PNO_Ic_L1_P0"
                    CommCycleCommandKotei(Count + 5) = "PNO_Dc_L1_P0"
                End If
            Case 1          '2番の場合
                CommCycleCommandKotei(Count) = "PNO_P_L1_P1"
                CommCycleCommandKotei(Count + 1) = "PNO_I_L1_P1"
                CommCycleCommandKotei(Count + 2) = "PNO_D_L1_P1"
                If cFlg Then
                    CommCycleCommandKotei(Count + 3) = "PNO_Pc_L1_P1"
                    CommCycleCommandKotei(Count + 4) = "PNO_Ic_L1_P1"
                    CommCycleCommandKotei(Count + 5) = "PNO_Dc_L1_P1"
                End If
            Case 2          '3番の場合
                CommCycleCommandKotei(Count) = "PNO_P_L1_P2"
                CommCycleCommandKotei(Count + 1) = "PNO_I_L1_P2"
                CommCycleCommandKotei(Count + 2) = "PNO_D_L1_P2"
                If cFlg Then
                    CommCycleCommandKotei(Count + 3) = "PNO_Pc_L1_P2"
                    CommCycleCommandKotei(Count + 4) = "PNO_Ic_L1_P2"
                    CommCycleCommandKotei(Count + 5) = "PNO_Dc_L1_P2"
                End If
            Case 3          '4番の場合
                CommCycleCommandKotei(Count) = "PNO_P_L1_P3"
                CommCycleCommandKotei(Count + 1) = "PNO_I_L1_P3"
                CommCycleCommandKotei(Count + 2) = "PNO_D_L1_P3"
                If cFlg Then
                    CommCycleCommandKotei(Count + 3) = "PNO_Pc_L1_P3"
                    CommCycleCommandKotei(Count + 4) = "PNO_Ic_L1_P3"
                    CommCycleCommandKotei(Count + 5) = "PNO_Dc_L1_P3"
                End If
            Case 4          '5番の場合
                CommCycleCommandKotei(Count) = "PNO_P_L1_P4"
                CommCycleCommandKotei(Count + 1) = "PNO_I_L1_P4"
                CommCycleCommandKotei(Count + 2) = "PNO_D_L1_P4"
                If cFlg Then
                    CommCycleCommandKotei(Count + 3) = "PNO_Pc_L1_P4"
                    CommCycleCommandKotei(Count + 4) = "PNO_Ic_L1_P4"
                    CommCycleCommandKotei(Count + 5) = "PNO_Dc_L1_P4"
                End If
            Case 5          '6番の場合
                CommCycleCommandKotei(Count) = "PNO_P_L1_P5"
                CommCycleCommandKotei(Count + 1) = "PNO_I_L1_P5"
                CommCycleCommandKotei(Count + 2) = "PNO_D_L1_P5"
                If cFlg Then
                    CommCycleCommandKotei(Count + 3) = "PNO_Pc_L1_P5"
                    CommCycleCommandKotei(Count + 4) = "PNO_Ic_L1_P5"
                    CommCycleCommandKotei(Count + 5) = "PNO_Dc_L1_P5"
                End If
            Case 6          '7番の場合
                CommCycleCommandKotei(Count) = "PNO_P_L1_P6"
                CommCycleCommandKotei(Count + 1) = "PNO_I_L1_P6"
                CommCycleCommandKotei(Count + 2) = "PNO_D_L1_P6"
                If cFlg Then
                    CommCycleCommandKotei(Count + 3) = "PNO_Pc_L1_P6"
                    CommCycleCommandKotei(Count + 4) = "PNO_Ic_L1_P6"
                    CommCycleCommandKotei(Count + 5) = "PNO_Dc_L1_P6"
                End If
            Case 7          '8番の場合
                CommCycleCommandKotei(Count) = "PNO_P_L1_P7"
                CommCycleCommandKotei(Count + 1) = "PNO_I_L1_P7"
                CommCycleCommandKotei(Count + 2) = "PNO_D_L1_P7"
                If cFlg Then
                    CommCycleCommandKotei(Count + 3) = "PNO_Pc_L1_P7"
                    CommCycleCommandKotei(Count + 4) = "PNO_Ic_L1_P7"
                    CommCycleCommandKotei(Count + 5) = "PNO_Dc_L1_P7"
                End If
            Case 8          '9番の場合
                CommCycleCommandKotei(Count) = "PNO_P_L1_P8"
                CommCycleCommandKotei(Count + 1) = "PNO_I_L1_P8"
                CommCycleCommandKotei(Count + 2) = "PNO_D_L1_P8"
                If cFlg Then
                    CommCycleCommandKotei(Count + 3) = "PNO_Pc_L1_P8"
                    CommCycleCommandKotei(Count + 4) = "PNO_Ic_L1_P8"
                    CommCycleCommandKotei(Count + 5) = "PNO_Dc_L1_P8"
                End If
        End Select
    End Sub

    ''' <summary>
    ''' ループ1の通信カウント数を変更する。（カスケード・SPCの場合主局のデータを先に設定する為カウンタを1つ下げる）
    ''' </summary>
    ''' <param name="PIDNO">制御パラメータインデックス番号</param>
    Private Sub ChangePIDNO_L1(ByVal PIDNO As Integer)

        Dim Count As Integer    '設定先カウンタ

        ' Slot 1 holds the loop-1 set-point key and, in cascade and two-loop modes, slot 2 holds
        ' the loop-2 one (see ChangeSPNO). The PIDNO key therefore goes to the first slot after
        ' them: 3 in those modes, 2 otherwise.
        If CheckCascadeType(TuningData.CtrlMode) Then        '呼び出し元がカスケードの場合
            Count = 3                                       '3に定義
        ElseIf IsCTLMD_2LP(TuningData.CtrlMode) = True Then      'または2ループ制御画面だった場合
            Count = 3                                       '3に定義
        Else
            Count = 2                                       'それ以外の場合2に定義
        End If

        CommCycleCommandKotei(Count) = "PNO_PIDNO_L1"       'PIDNOの通信コマンドをセット
        ' After this increment, every call below passes Count - 1, which is the slot just written
        ' with PNO_PIDNO_L1 (3 or 2), not the slot after it.
        Count = Count + 1                                   'カウント位置を設定先へ変更

        ' The two-loop test comes first, so a mode that would also pass CheckCascadeType takes
        ' this branch. The last argument is True only for the two-loop HC combination reported by
        ' Is2LPHC.
        If IsCTLMD_2LP(TuningData.CtrlMode) Then                                                '2LP制御モード
            Dim isHC_2LP As Boolean = Is2LPHC(TuningData.CTL_TYPE_L1, TuningData.CTL_TYPE_L2)   '2LP-HC
            Call setCommCycleCommandKotei_PID(PIDNO, Count - 1, True, isHC_2LP)

        ElseIf CheckCascadeType(TuningData.CtrlMode) = False And TuningData.ContType = 2 Then   'SPC

            ' In a non-cascade SPC mode only CTL_TYPE_L1 4 leads to a call, with the last flag
            ' True. Any other type leaves only the PIDNO key written.
            If TuningData.CTL_TYPE_L1 = 4 Then                  '現在選択中ループの制御方式が差分式の場合

                Call setCommCycleCommandKotei_PID(PIDNO, Count - 1, True, True)

            End If

        ElseIf CheckCascadeType(TuningData.CtrlMode) = False And TuningData.ContType <> 2 Then  'SPC以外

            ' Only types 0, 5, 6 and 7 lead to a call here. Any other type, such as 1 to 4, leaves
            ' only the PIDNO key written.
            If TuningData.CTL_TYPE_L1 = 0 Or TuningData.CTL_TYPE_L1 = 5 Or TuningData.CTL_TYPE_L1 = 6 Or TuningData.CTL_TYPE_L1 = 7 Then  '0：単動ON-OFF 5：単動PI 6:単動PID　7：単動PD

                Call setCommCycleCommandKotei_PID(PIDNO, Count - 1, True, False)

            End If

        ElseIf CheckCascadeType(TuningData.CtrlMode) Then     'カスケードの場合

            ' Cascade mode always calls with the last flag False, whatever CTL_TYPE_L1 is.
            Call setCommCycleCommandKotei_PID(PIDNO, Count - 1, True, False)

        End If
    End Sub

    ''' <summary>
    ''' ループ1の制御パラメータインデックス変更
    ''' </summary>
    Private Sub ChangePIDNO_L1_UP(ByVal PIDNOL1 As Integer, ByRef Count As Integer)


        ' Count is ByRef: the block is written starting at the entry value saved here, while Count
        ' itself is moved to the first slot after the block. The caller can then append further
        ' keys from the returned Count.
        Dim TempValue As Integer = Count        '現状カウント数を保存

        Dim CRate As Boolean = False            'Cパラメータの表示
        Dim Change As Boolean                   'データの上書き有無

        If CheckCascadeType(TuningData.CtrlMode) = False And (TuningData.CTL_TYPE_L1 = 1 Or TuningData.CTL_TYPE_L1 = 2) Then '2段階か、2段階微分
            Change = False
        Else
            Change = True

            Count = Count + 3                               'カウント数を3増やす

            If CheckCascadeType(TuningData.CtrlMode) = False And TuningData.CTL_TYPE_L1 = 4 Then '2段
                CRate = True
                Count = Count + 3                           'カウント数を3増やす
            End If

        End If

        ' SetPID_L1 adds the extra three keys only when CRate is True, matching the second +3 on
        ' Count above. For a PIDNOL1 outside 0 to 8, SetPID_L1 writes nothing, but Count has
        ' already been advanced.
        If Change = True Then '上書き許可
            Call SetPID_L1(PIDNOL1, TempValue, CRate)
        End If

    End Sub

    ''' <summary>
    ''' 設定点番号変更による数値の再設定
    ''' </summary>
    ''' <param name="SPNO">設定点番号</param>
    Private Sub ChangeSPNO(ByVal SPNO As Integer)
        ' Only set-point numbers 1 to 20 are handled; anything else returns without touching the
        ' command table.
        If SPNO < 1 Or SPNO > 20 Then
            Exit Sub
        End If

        ' The number is appended as plain decimal text, so SPNO 3 gives PNO_SP_L1_S3 and
        ' PNO_SP_L2_S3.
        Dim LOOP1SPCount As String = "PNO_SP_L1_S" & SPNO.ToString
        Dim LOOP2SPCount As String = "PNO_SP_L2_S" & SPNO.ToString

        ' Cascade and two-loop modes keep the loop-2 set-point key in slot 2, which is why
        ' ChangePIDNO_L1 starts at slot 3 in those modes.
        If CheckCascadeType(TuningData.CtrlMode) = True Or IsCTLMD_2LP(TuningData.CtrlMode) Then     'カスケードの場合
            CommCycleCommandKotei(1) = LOOP1SPCount
            CommCycleCommandKotei(2) = LOOP2SPCount
        Else
            ' Other modes write only slot 1 and leave slot 2 as it was; ChangePIDNO_L1 uses slot 2
            ' for PNO_PIDNO_L1 in these modes.
            CommCycleCommandKotei(1) = LOOP1SPCount
        End If
    End Sub

    ''' <summary>
    ''' ループ切り替えによるバーグラフのスケール変更
    ''' </summary>
    Private Sub ChangeBarGraphScale(ByVal LoopNum As Integer)

        'スケール上限
        LabelBarScaleMAX.Text = SetDataFromDP(TuningData.ScaleMax(LoopNum), TuningData.DecimalPoint(LoopNum))

        'スケール中央
        LabelBarScaleCenter.Text = SetDataFromDP((TuningData.ScaleMax(LoopNum) - TuningData.ScaleMin(LoopNum)) / 2 + TuningData.ScaleMin(LoopNum), TuningData.DecimalPoint(LoopNum))

        'スケール下限
        LabelBarScaleMIN.Text = SetDataFromDP(TuningData.ScaleMin(LoopNum), TuningData.DecimalPoint(LoopNum))

    End Sub

    ''' <summary>
    ''' トレンドテーブルからのデータ取得
    ''' </summary>
    Private Sub SetUseTrend(ByVal PRG_PTN2Data As Integer)
        ' A new Hashtable is created on every call, so key-to-channel entries from an earlier mode
        ' never carry over. Each setTrendKeyIndexHash call below maps a command key to the
        ' TrendDegital index it is paired with.
        TrendKeyIndexHash = New Hashtable

        Dim i As Integer
        With TuningData

            ' Channels 0 and 1 are loop-1 CSP and PV in every mode. These two keys go into the
            ' hash but into no branch's CommCycleCommandTrend list below. In param, the even
            ' indices 0 to 8 hold the loop-1 CSP, PV, OUT, HOUT and COUT items, and the next odd
            ' index holds the matching loop-2 item.
            TrendDegital(0).TrendName = param(0).Mark                      'CSP.L1
            TrendDegital(0).LoopString = Loop1
            Call setTrendKeyIndexHash("PNO_CSP_L1", 0) 'See RegisterDCSTrendLoop Sub
            TrendDegital(1).TrendName = param(2).Mark                      'PV.L1
            TrendDegital(1).LoopString = Loop1
            Call setTrendKeyIndexHash("PNO_PV_L1", 1)

            If CheckCascadeType(TuningData.CtrlMode) Then
                '副局
                TrendDegital(2).TrendName = param(1).Mark                      'CSP.L2
                TrendDegital(2).LoopString = Loop2
                Call setTrendKeyIndexHash("PNO_CSP_L2", 2)
                TrendDegital(3).TrendName = param(3).Mark                      'PV.L2
                TrendDegital(3).LoopString = Loop2
                Call setTrendKeyIndexHash("PNO_PV_L2", 3)

                ' In cascade, channels 2 and 3 are loop-2 CSP and PV. SPC then fills channels 4
                ' and 5 with loop-2 HOUT and COUT and builds four trend keys. Other cascade types
                ' fill only channel 4 with loop-2 OUT and build three keys. In all cascade cases,
                ' key k sits at channel k+2.
                If .ContType = 2 Then 'SPC
                    ReDim CommCycleCommandTrend(3)                          'コール元がSPC
                    CommCycleCommandTrend(0) = "PNO_CSP_L2"                 '副局のＳＰ　ループ1のSPC用
                    CommCycleCommandTrend(1) = "PNO_PV_L2"                  '副局のPV　ループ1のSPC用
                    CommCycleCommandTrend(2) = "PNO_HOUT_L2"                'カスケード用副局 HOUT(%)
                    CommCycleCommandTrend(3) = "PNO_COUT_L2"                'カスケード用副局 COUT(%)

                    '副局　HOUT(%)
                    TrendDegital(4).TrendName = param(7).Mark
                    TrendDegital(4).LoopString = LP2Percent
                    Call setTrendKeyIndexHash("PNO_HOUT_L2", 4)
                    '副局　COUT(%)
                    TrendDegital(5).TrendName = param(9).Mark
                    TrendDegital(5).LoopString = LP2Percent
                    Call setTrendKeyIndexHash("PNO_COUT_L2", 5)

                    LabelLoopOut1.Text = param(7).Mark
                    LabelLoopOut2.Text = param(9).Mark

                Else    'Not SPC
                    ReDim CommCycleCommandTrend(2)          'SPC以外はループ１と２のPIDを切り替える時
                    CommCycleCommandTrend(0) = "PNO_CSP_L2" 'CSPL2
                    CommCycleCommandTrend(1) = "PNO_PV_L2"  'PVL2
                    CommCycleCommandTrend(2) = "PNO_OUT_L2" 'OUT(%)L2

                    TrendDegital(4).TrendName = param(5).Mark '副局　OUT(%)
                    TrendDegital(4).LoopString = LP2Percent
                    Call setTrendKeyIndexHash("PNO_OUT_L2", 4)

                    LabelLoopOut1.Text = param(5).Mark
                    ' This path trends a single output, so the second output label and its unit
                    ' text are blanked.
                    LabelLoopOut2.Text = String.Empty
                    LabelLoopOut2Unit.Text = String.Empty
                End If

            ElseIf IsCTLMD_2LP(TuningData.CtrlMode) Then    '2ループ制御モード

                ' The HC combination fills channels 2 to 7 and builds six trend keys. Any other
                ' two-loop combination fills channels 2 to 5 and builds four keys, so channels 6
                ' and 7 keep whatever name they already had.
                If Is2LPHC(TuningData.CTL_TYPE_L1, TuningData.CTL_TYPE_L2) Then
                    '2ループ制御のHCの場合3パラでその他は保証外（TrendDegital(2)で3パラを判断している）
                    TrendDegital(2).TrendName = param(6).Mark                '2LP用 L1 HOUT%
                    TrendDegital(2).LoopString = LP1Percent
                    Call setTrendKeyIndexHash("PNO_HOUT_L1", 2)
                    TrendDegital(3).TrendName = param(8).Mark                '2LP用 L1 COUT%
                    TrendDegital(3).LoopString = LP1Percent
                    Call setTrendKeyIndexHash("PNO_COUT_L1", 3)

                    TrendDegital(4).TrendName = param(1).Mark                'CSP.L2
                    TrendDegital(4).LoopString = Loop2
                    Call setTrendKeyIndexHash("PNO_CSP_L2", 4)
                    TrendDegital(5).TrendName = param(3).Mark                'PV.L2
                    TrendDegital(5).LoopString = Loop2
                    Call setTrendKeyIndexHash("PNO_PV_L2", 5)

                    '副局　HOUT(%)
                    TrendDegital(6).TrendName = param(7).Mark
                    TrendDegital(6).LoopString = LP2Percent
                    Call setTrendKeyIndexHash("PNO_HOUT_L2", 6)

                    '副局　COUT(%)
                    TrendDegital(7).TrendName = param(9).Mark
                    TrendDegital(7).LoopString = LP2Percent
                    Call setTrendKeyIndexHash("PNO_COUT_L2", 7)

                    ' ReDim without Preserve discards the previous list. The six keys follow
                    ' channels 2 to 7 in order, so key k sits at channel k+2, as in the four-key
                    ' list of the non-HC branch.
                    ReDim CommCycleCommandTrend(5)                          'コール元が2ループ制御画面
                    CommCycleCommandTrend(0) = "PNO_HOUT_L1"                'ループ1　カスケード用副局 HOUT(%)
                    CommCycleCommandTrend(1) = "PNO_COUT_L1"                'ループ1　カスケード用副局 COUT(%)
                    CommCycleCommandTrend(2) = "PNO_CSP_L2"                 'ループ2　設定値
                    CommCycleCommandTrend(3) = "PNO_PV_L2"                  'ループ2　PV
                    CommCycleCommandTrend(4) = "PNO_HOUT_L2"                'ループ2　カスケード用副局 HOUT(%)
                    CommCycleCommandTrend(5) = "PNO_COUT_L2"                'ループ2　カスケード用副局 COUT(%)

                    LabelLoopOut1.Text = param(6).Mark
                    LabelLoopOut2.Text = param(8).Mark

                Else
                    'HC以外は2パラ
                    TrendDegital(2).TrendName = param(4).Mark                '2LP用 L1 OUT%
                    TrendDegital(2).LoopString = LP1Percent
                    Call setTrendKeyIndexHash("PNO_OUT_L1", 2)

                    TrendDegital(3).TrendName = param(1).Mark                'CSP.L2
                    TrendDegital(3).LoopString = Loop2
                    Call setTrendKeyIndexHash("PNO_CSP_L2", 3)
                    TrendDegital(4).TrendName = param(3).Mark                'PV.L2
                    TrendDegital(4).LoopString = Loop2
                    Call setTrendKeyIndexHash("PNO_PV_L2", 4)

                    TrendDegital(5).TrendName = param(5).Mark '副局　OUT(%)
                    TrendDegital(5).LoopString = LP2Percent
                    Call setTrendKeyIndexHash("PNO_OUT_L2", 5)

                    ReDim CommCycleCommandTrend(3)          'コール元が2ループ制御画面
                    CommCycleCommandTrend(0) = "PNO_OUT_L1" 'ループ1 OUT(%)
                    CommCycleCommandTrend(1) = "PNO_CSP_L2" 'ループ2　設定値
                    CommCycleCommandTrend(2) = "PNO_PV_L2"  'ループ2　PV
                    CommCycleCommandTrend(3) = "PNO_OUT_L2" 'ループ2　OUT(%)
                    LabelLoopOut1.Text = param(4).Mark
                    LabelLoopOut2.Text = String.Empty
                    LabelLoopOut2Unit.Text = String.Empty
                End If

            Else										'1LP or SPC

                ' Single-loop and SPC build the key list one entry at a time, with i as the next
                ' free index, because the optional loop-2 CSP entry shifts the rest. Channel
                ' numbers here are fixed (2, then 4 and 5) and do not follow the key index, so
                ' only TrendKeyIndexHash links a key to its channel. Channel 3, and channel 5
                ' outside SPC, are not set in this branch.
                i = 0                                                                                             'iによるコーディング
                ReDim CommCycleCommandTrend(0)

                ' The loop-2 CSP channel is added only for the UP DLL type when PRG_PTN2Data is 1.
                ' In that case i becomes 1, so the output keys start at index 1.
                If IsDLLTypeUP(MyOwner.DLLType) And PRG_PTN2Data = 1 Then                                                             '2段
                    '副局
                    TrendDegital(2).TrendName = param(1).Mark                                                       'CSP.L2
                    TrendDegital(2).LoopString = Loop2
                    Call setTrendKeyIndexHash("PNO_CSP_L2", 2)

                    ' With i still 0, this keeps the single-entry array from the ReDim above.
                    ReDim Preserve CommCycleCommandTrend(i)
                    CommCycleCommandTrend(0) = "PNO_CSP_L2"                                                          '副局のＳＰ　ループ1のSPC用
                    i = i + 1
                End If


                If .ContType = 2 Then 'SPC
                    ' Preserve keeps any loop-2 CSP key at index 0 while growing the list to i+2
                    ' entries. Example: UP type with pattern 1 and SPC gives i = 1 and the list
                    ' CSP_L2, HOUT_L1, COUT_L1; without the UP entry it is HOUT_L1, COUT_L1.
                    ReDim Preserve CommCycleCommandTrend(i + 1)                                                                    'コール元がSPC
                    CommCycleCommandTrend(i) = "PNO_HOUT_L1"                           'カスケード用副局 HOUT(%)
                    CommCycleCommandTrend(i + 1) = "PNO_COUT_L1"                       'カスケード用副局 COUT(%)

                    TrendDegital(4).TrendName = param(6).Mark                          '副局　HOUT(%)
                    TrendDegital(4).LoopString = LP1Percent
                    Call setTrendKeyIndexHash("PNO_HOUT_L1", 4)
                    TrendDegital(5).TrendName = param(8).Mark                          '副局　COUT(%)
                    TrendDegital(5).LoopString = LP1Percent
                    Call setTrendKeyIndexHash("PNO_COUT_L1", 5)

                    LabelLoopOut1.Text = param(6).Mark
                    LabelLoopOut2.Text = param(8).Mark

                Else
                    ' Outside SPC the list ends with a single OUT_L1 key, giving one entry, or two
                    ' when the loop-2 CSP key was added first.
                    ReDim Preserve CommCycleCommandTrend(i)                                             'SPC以外はループ１と２のPIDを切り替える時
                    CommCycleCommandTrend(i) = "PNO_OUT_L1"                                             'OUT(%)L1

                    TrendDegital(4).TrendName = param(4).Mark                                           '副局　OUT(%)
                    TrendDegital(4).LoopString = LP1Percent
                    Call setTrendKeyIndexHash("PNO_OUT_L1", 4)

                    LabelLoopOut1.Text = param(4).Mark
                    LabelLoopOut2.Text = String.Empty
                    LabelLoopOut2Unit.Text = String.Empty
                End If
            End If

        End With

        ' Any channel left with an empty or Nothing name is disabled and unchecked. The loop never
        ' enables a channel, and a channel this call skipped but an earlier call named is not
        ' disabled here.
        For i = 0 To TrendDegital.Length - 1
            If String.IsNullOrEmpty(TrendDegital(i).TrendName) Then
                TrendDegital(i).Enabled = False
                TrendDegital(i).CheckBoxVisible.Checked = False
            End If
        Next
    End Sub


    ''' <summary>
    ''' コンボボックスの内容を変更する
    ''' </summary>
    Private Sub ComboboxSelectChange(ByVal LoopNumber As Integer)
        Dim i As Integer

        ' 99 marks the first fill when the screen opens. Any other value is treated as a loop
        ' switch, with 0 meaning loop 1 and every other value loop 2.
        If LoopNumber = 99 Then
            '99:チューニング画面が開かれた時

            If IsDLLTypeUP(MyOwner.DLLType) = True Then

                ' For the UP DLL type, the move, CAM and AUTO/MAN boxes take their items from
                ' param 37, 38 and 40, and no REMOTE/LOCAL items are loaded. Other types use param
                ' 31, 10, 11 and 13. Each box is cleared before filling, so re-running does not
                ' duplicate items.
                LabelMove.Text = param(37).DCUName                                              '移動
                ComboboxMove.Items.Clear()
                For i = 0 To param(37).SelectionItemCount - 1
                    ComboboxMove.Items.Add(param(37).SelectionItems(i).Item)
                Next

                LabelCAM.Text = param(38).DCUName                                               'CAM
                ComboboxCAM.Items.Clear()
                For i = 0 To param(38).SelectionItemCount - 1
                    ComboboxCAM.Items.Add(param(38).SelectionItems(i).Item)
                Next

                LabelAutoMan.Text = param(40).DCUName                                           'AUTO/MAN
                ComboBoxAutoMan.Items.Clear()
                For i = 0 To param(40).SelectionItemCount - 1
                    ComboBoxAutoMan.Items.Add(param(40).SelectionItems(i).Item)
                Next

            Else

                LabelMove.Text = param(31).DCUName                                              '移動
                ComboboxMove.Items.Clear()
                For i = 0 To param(31).SelectionItemCount - 1
                    ComboboxMove.Items.Add(param(31).SelectionItems(i).Item)
                Next

                LabelCAM.Text = param(10).DCUName                                               'CAM
                ComboboxCAM.Items.Clear()
                For i = 0 To param(10).SelectionItemCount - 1
                    ComboboxCAM.Items.Add(param(10).SelectionItems(i).Item)
                Next

                LabelAutoMan.Text = param(11).DCUName                                           'AUTO/MAN
                ComboBoxAutoMan.Items.Clear()
                For i = 0 To param(11).SelectionItemCount - 1
                    ComboBoxAutoMan.Items.Add(param(11).SelectionItems(i).Item)
                Next

                LabelRemoteLocal.Text = param(13).DCUName       'REMOTE/LOCAL
                ComboBoxRemoteLocale.Items.Clear()
                For i = 0 To param(13).SelectionItemCount - 1
                    ComboBoxRemoteLocale.Items.Add(param(13).SelectionItems(i).Item)
                Next

            End If

            ' AUTO TUNING and valve items come from param 15 and 12 for every DLL type. A later
            ' switch to loop 2 replaces the AUTO TUNING list with param 16.
            LabelAutoTuning.Text = param(15).DCUName            'AUTO TUNING
            ComboBoxAutoTuning.Items.Clear()
            For i = 0 To param(15).SelectionItemCount - 1
                ComboBoxAutoTuning.Items.Add(param(15).SelectionItems(i).Item)
            Next

            LabelValve.Text = param(12).DCUName
            ComboBoxValve.Items.Clear()
            For i = 0 To param(12).SelectionItemCount - 1
                ComboBoxValve.Items.Add(param(12).SelectionItems(i).Item)
            Next

            LabelLoop.Text = STRLOOP                            'LOOP
            ' ComboBoxLoop is not cleared before this Add, so each call with 99 appends another
            ' Loop1 entry to whatever the box already holds.
            ComboBoxLoop.Items.Add(Loop1)

            LabelLoopPV.Text = param(2).Mark                    'PV.L1
            LabelLoopSP.Text = param(0).Mark                    'CSP.L1

        Else    'ループが切り替った時
            ' The REMOTE/LOCAL box is cleared once before either loop branch refills it: from
            ' param 13 for loop 1, or param 14 for loop 2.
            ComboBoxRemoteLocale.Items.Clear()
            If LoopNumber = 0 Then
                For i = 0 To param(13).SelectionItemCount - 1
                    ComboBoxRemoteLocale.Items.Add(param(13).SelectionItems(i).Item)
                Next

                ComboBoxAutoTuning.Items.Clear()
                For i = 0 To param(15).SelectionItemCount - 1
                    ComboBoxAutoTuning.Items.Add(param(15).SelectionItems(i).Item)
                Next

                LabelLoopPV.Text = param(2).Mark      'PV.L1
                LabelLoopSP.Text = param(0).Mark      'CSP.L1
                ' Output labels are switched only in two-loop mode; in other modes they keep the
                ' text SetUseTrend gave them.
                If IsCTLMD_2LP(TuningData.CtrlMode) Then        '2LP
                    If Is2LPHC(TuningData.CTL_TYPE_L1, TuningData.CTL_TYPE_L2) Then
                        LabelLoopOut1.Text = param(6).Mark      '2LP用 L1 HOUT%
                        LabelLoopOut2.Text = param(8).Mark      '2LP用 L1 COUT%
                    Else
                        LabelLoopOut1.Text = param(4).Mark      '2LP用 L1 OUT%
                        LabelLoopOut2.Text = String.Empty
                    End If
                End If

            Else
                For i = 0 To param(14).SelectionItemCount - 1
                    ComboBoxRemoteLocale.Items.Add(param(14).SelectionItems(i).Item)
                Next

                ComboBoxAutoTuning.Items.Clear()
                For i = 0 To param(16).SelectionItemCount - 1
                    ComboBoxAutoTuning.Items.Add(param(16).SelectionItems(i).Item)
                Next

                LabelLoopPV.Text = param(3).Mark      'PV.L2
                LabelLoopSP.Text = param(1).Mark      'CSP.L2
                If IsCTLMD_2LP(TuningData.CtrlMode) Then        '2LP
                    If Is2LPHC(TuningData.CTL_TYPE_L1, TuningData.CTL_TYPE_L2) Then
                        LabelLoopOut1.Text = param(7).Mark      '2LP用 L2 HOUT%
                        LabelLoopOut2.Text = param(9).Mark      '2LP用 L2 COUT%
                    Else
                        LabelLoopOut1.Text = param(5).Mark      '2LP用 L2 OUT%
                        LabelLoopOut2.Text = String.Empty
                    End If
                End If
            End If

            ' Units, bar scale and loop data are taken from TuningData.LoopNum, not from
            ' LoopNumber. The caller must update LoopNum before this call for them to match the
            ' labels chosen above.
            LabelLoopPVUnit.Text = TuningData.Unit(TuningData.LoopNum)    'ユニット:nn%
            LabelLoopSPUnit.Text = TuningData.Unit(TuningData.LoopNum)

            ' The top, middle and bottom bar labels become ScaleMax, (ScaleMax - ScaleMin) / 2 +
            ' ScaleMin and ScaleMin for that loop, each formatted with the loop's decimal point.
            ' For a range of -50 to 150, the middle reads 50.
            ChangeBarGraphScale(TuningData.LoopNum)                     'バーグラフのスケールを更新

            SetLoopData(True)                           'ループデータを更新

            UpdateBarGraph()                            'バーグラフの値を更新

        End If
    End Sub

    ''' <summary>
    ''' 大分類から5を引いた値を返す関数
    ''' </summary>
    ''' <param name="Kbn">大分類</param>
    ''' <returns>処理後の大分類</returns>
    Private Function GetMonitorKbn(ByVal Kbn As Integer) As Integer

        ' Plain subtraction with no range check: Kbn 7 gives 2, and any Kbn below 5 gives a
        ' negative result.
        Return Kbn - 5

    End Function

    ''' <summary>
    ''' ハードウェアタグデータとの紐づけ
    ''' </summary>
    ''' <param name="WriteData">変換後の文字列</param>
    Private Sub SetHardData(ByVal IsUPModel As Boolean, _
                            ByVal WriteData As String, _
                            ByVal SetDP As Integer, _
                            ByVal HardData_UT As Integer, _
                            ByVal HardData_UP As Integer)
        ' Only one index argument is used: HardData_UP when IsUPModel is True, HardData_UT
        ' otherwise. The record written is TrendData(DataCount), so DataCount must point at the
        ' current record before the call. The text and its decimal point go to the same index in
        ' the paired arrays.
        If IsUPModel Then
            TrendData(DataCount).HardData_UP(HardData_UP) = WriteData
            TrendData(DataCount).HardData_UP_DP(HardData_UP) = SetDP
        Else
            TrendData(DataCount).HardData_UT(HardData_UT) = WriteData
            TrendData(DataCount).HardData_UT_DP(HardData_UT) = SetDP
        End If
    End Sub

End Class

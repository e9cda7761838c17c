' Part of the register tuning form. When the window opens, it shapes the form's controls from the
' device's control mode and model. Later, it pushes received values into the trend display. The
' window-open helpers read TuningData and MyOwner to decide which labels and combo boxes show,
' gather key values through commReceive_windowopen_OTHERParm, and build the fixed key list
' CommCycleCommandKotei from them. The trend helpers find each received key's trend slot, turn the
' value into display text with its decimal point, and redraw bar graphs with brushes made by
' setTrendBrushes. setTrendDataClass_Kotei rebuilds fixed register addresses when a set-point or
' PID number changes, reusing the PID start slots recorded while the fixed list was built.
Option Strict Off
Option Explicit On

Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Partial Public Class RegisterTuning
	Inherits System.Windows.Forms.Form

#Region "Windowを開く時"
	''' <summary>
	''' Reads TuningData.CtrlMode, so the mode must already be loaded when this runs.
	''' </summary>
	Private Sub commReceive_windowopen_CTLMD()
		'Cascade制御ならｶｽｹｰﾄﾞと遠近
		'Cascade2制御ならCAM設定を表示
		'それ以外は自動手動設定の表示
		If IsDLLTypeUP(MyOwner.DLLType) Then
			'UP設計時の表示・非表示
			LabelRemoteLocal.Visible = False : ComboBoxRemoteLocale.Visible = False
			' On UP types, remote/local is always hidden, and auto/manual stays visible only for
			' cascade modes.
			If Not CheckCascadeType(TuningData.CtrlMode) Then
				LabelAutoMan.Visible = False : ComboBoxAutoMan.Visible = False
			End If

		Else
			If CheckCascadeType2(TuningData.CtrlMode) Then
				LabelCAM.Visible = True : ComboboxCAM.Visible = True
				LabelAutoMan.Visible = False : ComboBoxAutoMan.Visible = False
			ElseIf (IsCTLMD_2LP(TuningData.CtrlMode)) Then
				' In 2-loop mode, valve and CAM are hidden, while the auto/manual controls keep
				' whatever visibility they already had.
				LabelValve.Visible = False
				ComboBoxValve.Visible = False
				LabelCAM.Visible = False
				ComboboxCAM.Visible = False
			Else
				' Every other mode shows auto/manual and hides CAM, the reverse of the
				' cascade-type-2 case above.
				LabelCAM.Visible = False : ComboboxCAM.Visible = False
				LabelAutoMan.Visible = True : ComboBoxAutoMan.Visible = True
			End If
		End If
		'制御モードの表示
		If (MyOwner.SYS_MODEL Like UT3_A) Or (MyOwner.SYS_MODEL Like UP3_A) Then
			' For models matching the UT3_A or UP3_A patterns, the mode label is disabled and
			' emptied whatever CtrlMode holds.
			LabelContMode.Enabled = False
			LabelContModeValue.Text = String.Empty
		ElseIf param(17).GetSelectionIndex(TuningData.CtrlMode) = -1 Then
			LabelContModeValue.Text = String.Empty
		Else
			LabelContModeValue.Text = param(17). _
				SelectionItems(param(17).GetSelectionIndex(TuningData.CtrlMode)).Item
		End If

	End Sub
	'2014/03/18 レビュー結果反映
	Private Sub commRecieve_windowopen_PV_UNI(ByVal KeyName As String, ByVal param As IL5A_Host.TS_PARAMETER_TABLE, ByVal DataValue As Integer)
		' lop is the unit slot: 1 only for key PNO_PV_UNI_L2, 0 for any other key. A parameter
		' without selection items leaves TuningData.Unit unchanged.
		Dim lop As Integer = 0

		'選択項目がある場合はその項目を
		'選択項目がない場合は文字列を表示（ex.温度）
		'2014/03/18 レビュー結果反映 ↓↓↓↓↓↓
		If param.SelectionItemCount > 0 Then

			If KeyName = "PNO_PV_UNI_L2" Then
				lop = 1
			End If

			' With no matching item, a value of 5 is stored as "F" and any other value as empty.
			' For example, DataValue 5 gives Unit(lop) = "F".
			If param.GetSelectionIndex(DataValue) = -1 Then
				If DataValue = 5 Then
					TuningData.Unit(lop) = "F"
				Else
					'2013/12/09 エラー処理漏れ
					TuningData.Unit(lop) = String.Empty
				End If
			Else
				TuningData.Unit(lop) = _
				param.SelectionItems(param.GetSelectionIndex(DataValue)).Item
			End If

			' Only loop 1's unit reaches the SP and PV unit labels; loop 2's unit is stored but
			' not shown here.
			If lop = 0 Then
				LabelLoopSPUnit.Text = TuningData.Unit(0)
				LabelLoopPVUnit.Text = TuningData.Unit(0)
			End If

		End If
		'2014/03/18 レビュー結果反映 ↑↑↑↑↑↑
	End Sub

	Private Sub commReceive_windowopen_LADDERSELECT(ByVal param As IL5A_Host.TS_PARAMETER_TABLE, ByVal DataValue As Integer)
		'ラダーなしならすべての値を表示しない
		If param.SelectionItemCount > 0 Then
			' Load values are hidden only for value 0 on a parameter with selection items. Nothing
			' in this method shows them again.
			If DataValue = 0 Then
				LabelLoad.Enabled = False
				LabelLoadValue.Visible = False
				LabelLoadMax.Enabled = False
				LabelLoadMaxValue.Visible = False
			End If
		End If
	End Sub

	Private Sub commReceive_windowopen_OTHERParm(ByVal KeyName As String, _
												 ByVal DataValue As Integer, _
												 ByRef SPNOL1 As Integer, _
												 ByRef PIDNOL1 As Integer, _
												 ByRef PIDNOL2 As Integer, _
												 ByRef SYS_E1_Int As Integer, _
												 ByRef SYS_E3_Int As Integer, _
												 ByRef PRG_PTN2Data As Integer)
		' Copies the value into the caller's variable whose key matches; unknown keys change
		' nothing. The collected variables are the inputs of commReceive_windowopen_LOOPINFO and
		' commReceive_windowopen_CommKotei.
		Select Case KeyName
			Case "PNO_SPNO_L1"
				SPNOL1 = DataValue
			Case "PNO_PIDNO_L1"
				PIDNOL1 = DataValue
			Case "PNO_PIDNO_L2"
				PIDNOL2 = DataValue
			Case "PNO_SYS_E1"
				SYS_E1_Int = DataValue
			Case "PNO_SYS_E3"
				SYS_E3_Int = DataValue
			Case "PNO_PRG_PTN2_TRA"
				PRG_PTN2Data = DataValue
		End Select
	End Sub

	Private Sub commReceive_windowopen_LOOPINFO(ByVal PRG_PTN2Data As Integer, _
												ByVal SYS_E1_Int As Integer, _
												ByVal SYS_E3_Int As Integer, _
												ByVal OUTPUT1Select As String)
		Dim index As Integer

		'2ループ制御で使用しないものを削除
		'Cascade制御であれば上位とか下位がある
		'制御タイプ（１ループ単独、２ループ単独、カスケードかを判定）

		If (CheckCascadeType(TuningData.CtrlMode)) Then
			' Cascade and 2-loop modes both add Loop2. Items.Add does not check for duplicates, so
			' running this twice lists it twice.
			ComboBoxLoop.Items.Add(Loop2)
		ElseIf (IsCTLMD_2LP(TuningData.CtrlMode)) Then
			ComboBoxLoop.Items.Add(Loop2)
		ElseIf (PRG_PTN2Data = 0) Then
			LabelTrendScale2_1.Visible = False
			' Single-loop modes with PRG_PTN2Data 0 hide entries 0 to 10, eleven each, in _lbl(1)
			' and _lbl(3).
			For index = 0 To 10
				_lbl(1)(index).Visible = False
				_lbl(3)(index).Visible = False
			Next index
		End If

		If MyOwner.SYS_MODEL Like UT3_A Then
			'不特定はUT3_A
			Dim bData As Boolean = False
			' Visibility changes only when checkVisibleRL_UT35 returns True; bData then carries
			' the new state. On False, the controls keep their current state.
			If checkVisibleRL_UT35(SYS_E1_Int, SYS_E3_Int, MyOwner.DLLType, bData) = True Then
				LabelRemoteLocal.Visible = bData
				ComboBoxRemoteLocale.Visible = bData
			End If

		ElseIf (MyOwner.SYS_MODEL Like UT5_A) Or (MyOwner.SYS_MODEL Like UT7_A) Then

			'制御モードがカスケード制御の場合
			If TuningData.CtrlMode = 3 Then
				' Mode 3 hides remote/local on UT5_A and UT7_A models; other modes leave it as set
				' earlier.
				LabelRemoteLocal.Visible = False
				ComboBoxRemoteLocale.Visible = False
			End If
		End If

		'トレンド単位
		LabelLoopOut1Unit.Text = "%"
		LabelLoopOut2Unit.Text = "%"


		SetControlType(OUTPUT1Select, TuningData.CTL_TYPE_L1, TuningData.CTL_TYPE_L2)

		'カスケードもしくは
		'固定パターンの数が1の時にLに変更。
		SetUseTrend(PRG_PTN2Data)

	End Sub

	'2014/03/28 登録データ動的変更対応 ADD START
	''' <summary>
	''' 固定の書き込み情報を決定します
	''' </summary>
	''' <param name="SPNOL1"></param>
	''' <param name="PIDNOL1"></param>
	''' <param name="PIDNOL2"></param>
	''' <param name="PRG_PTN2Data"></param>
	''' <remarks></remarks>
	Private Sub commReceive_windowopen_CommKotei(ByVal SPNOL1 As Integer, _
										  ByVal PIDNOL1 As Integer, _
										  ByVal PIDNOL2 As Integer, _
										  ByVal PRG_PTN2Data As Integer)
		' Builds CommCycleCommandKotei, the key names of the fixed registers, in three layouts: UP
		' types, 2-loop mode and all others. ReDim (n) gives n+1 slots, so ReDim (12) holds 13
		' keys.
		If (IsDLLTypeUP(MyOwner.DLLType)) Then
			If (CheckCascadeType(TuningData.CtrlMode)) Then
				'制御タイプがICの場合もIC制御
				If (TuningData.ContType = 2) Then 'IC
					' ReDim without Preserve drops old contents, which is fine because the list is
					' refilled from slot 0.
					ReDim CommCycleCommandKotei(16)
				Else
					ReDim CommCycleCommandKotei(12)
				End If
			Else
				If (TuningData.ContType = 2) Then
					ReDim CommCycleCommandKotei(11)
				ElseIf ((TuningData.CTL_TYPE_L1 = 1) Or (TuningData.CTL_TYPE_L1 = 2)) Then
					ReDim CommCycleCommandKotei(4)
				Else
					ReDim CommCycleCommandKotei(7)
				End If

				If (PRG_PTN2Data = 1) Then
					' Length is the upper bound plus one, so this adds exactly one slot. For
					' example, ReDim (4) followed by ReDim (5) gives 6 slots, making room for
					' PNO_LSP_L2 when PRG_PTN2Data is 1.
					ReDim CommCycleCommandKotei(CommCycleCommandKotei.Length)
				End If
			End If

			' sLoop is the next free slot. The order is PROG_PTNO, SEGNO, LSP_L1, optional LSP_L2,
			' PIDNO_L1, the PID blocks, then the manual outputs.
			Dim sLoop As Integer = 0

			CommCycleCommandKotei(sLoop) = "PNO_PROG_PTNO"
			sLoop += 1
			CommCycleCommandKotei(sLoop) = "PNO_SEGNO"
			sLoop += 1
			CommCycleCommandKotei(sLoop) = "PNO_LSP_L1"
			sLoop += 1
			'上位ならこの位置
			If (CheckCascadeType(TuningData.CtrlMode) Or _
				PRG_PTN2Data = 1) Then
				CommCycleCommandKotei(sLoop) = "PNO_LSP_L2"
				sLoop += 1
			End If
			CommCycleCommandKotei(sLoop) = "PNO_PIDNO_L1"
			sLoop += 1
			' Each PID block's start slot is saved so setTrendDataClass_Kotei can rewrite the same
			' slots when a PID number changes later.
			PID_L1StartNum = sLoop
			ChangePIDNO_L1_UP(PIDNOL1, sLoop)
			PID_L2StartNum = sLoop
			ChangePIDNO_L2_UP(PIDNOL2, sLoop)
			' Non-cascade writes loop 1's manual outputs and cascade writes loop 2's. The MOUTC
			' entry is added only for ContType 2.
			If Not CheckCascadeType(TuningData.CtrlMode) Then
				CommCycleCommandKotei(sLoop) = "PNO_MOUT_L1"
				sLoop += 1
				If (TuningData.ContType = 2) Then
					CommCycleCommandKotei(sLoop) = "PNO_MOUTC_L1"
					sLoop += 1
				End If
			Else
				CommCycleCommandKotei(sLoop) = "PNO_MOUT_L2"
				sLoop += 1
				If (TuningData.ContType = 2) Then
					CommCycleCommandKotei(sLoop) = "PNO_MOUTC_L2"
					sLoop += 1
				End If
			End If
		'固定の更新すべき情報
		'2014/03/28 登録データ動的変更対応 ↓↓↓↓↓↓

		ElseIf (IsCTLMD_2LP(TuningData.CtrlMode)) Then

			' Every slot is set by fixed index: 21 keys when Is2LPHC holds (adding the Pc/Ic/Dc
			' and MOUTC entries), otherwise 13. Preserve has no visible effect because each kept
			' slot is overwritten.
			If Is2LPHC(TuningData.CTL_TYPE_L1, TuningData.CTL_TYPE_L2) Then
				ReDim Preserve CommCycleCommandKotei(20)
				CommCycleCommandKotei(0) = "PNO_SPNO_L1"

				CommCycleCommandKotei(1) = "PNO_SP_L1_S1"
				CommCycleCommandKotei(2) = "PNO_SP_L2_S1"

				CommCycleCommandKotei(3) = "PNO_PIDNO_L1"
				CommCycleCommandKotei(4) = "PNO_P_L1_P1"
				CommCycleCommandKotei(5) = "PNO_I_L1_P1"
				CommCycleCommandKotei(6) = "PNO_D_L1_P1"

				CommCycleCommandKotei(7) = "PNO_Pc_L1_P1"
				CommCycleCommandKotei(8) = "PNO_Ic_L1_P1"
				CommCycleCommandKotei(9) = "PNO_Dc_L1_P1"

				CommCycleCommandKotei(10) = "PNO_PIDNO_L2"
				CommCycleCommandKotei(11) = "PNO_P_L2_P1"
				CommCycleCommandKotei(12) = "PNO_I_L2_P1"
				CommCycleCommandKotei(13) = "PNO_D_L2_P1"

				CommCycleCommandKotei(14) = "PNO_Pc_L2_P1"
				CommCycleCommandKotei(15) = "PNO_Ic_L2_P1"
				CommCycleCommandKotei(16) = "PNO_Dc_L2_P1"

				CommCycleCommandKotei(17) = "PNO_MOUT_L1"
				CommCycleCommandKotei(18) = "PNO_MOUTC_L1"
				CommCycleCommandKotei(19) = "PNO_MOUT_L2"
				CommCycleCommandKotei(20) = "PNO_MOUTC_L2"

			Else
				ReDim Preserve CommCycleCommandKotei(12)
				CommCycleCommandKotei(0) = "PNO_SPNO_L1"
				CommCycleCommandKotei(1) = "PNO_SP_L1_S1"
				CommCycleCommandKotei(2) = "PNO_SP_L2_S1"

				CommCycleCommandKotei(3) = "PNO_PIDNO_L1"
				CommCycleCommandKotei(4) = "PNO_P_L1_P1"
				CommCycleCommandKotei(5) = "PNO_I_L1_P1"
				CommCycleCommandKotei(6) = "PNO_D_L1_P1"

				CommCycleCommandKotei(7) = "PNO_PIDNO_L2"
				CommCycleCommandKotei(8) = "PNO_P_L2_P1"
				CommCycleCommandKotei(9) = "PNO_I_L2_P1"
				CommCycleCommandKotei(10) = "PNO_D_L2_P1"

				CommCycleCommandKotei(11) = "PNO_MOUT_L1"
				CommCycleCommandKotei(12) = "PNO_MOUT_L2"
			End If
			''設計下位室
			ChangeSPNO(SPNOL1)
			ChangePIDNO_L1(PIDNOL1)
			ChangePIDNO_L2(PIDNOL2)
		Else
			''下位
			'かつカスケード制御
			If CheckCascadeType(TuningData.CtrlMode) Then
				' The other layout sizes are: cascade 16 or 12 slots, non-cascade with ContType 2
				' 5 or 11 slots, otherwise 4 or 7 slots. Slot 0 is SPNO_L1.
				If TuningData.ContType = 2 Then
					ReDim CommCycleCommandKotei(15)
				Else
					ReDim CommCycleCommandKotei(11)
				End If
			Else
				If TuningData.ContType = 2 Then
					If TuningData.CTL_TYPE_L1 = 3 Then
						ReDim CommCycleCommandKotei(4)
					Else
						ReDim CommCycleCommandKotei(10)
					End If
				Else
					If (TuningData.CTL_TYPE_L1 = 1) Or (TuningData.CTL_TYPE_L1 = 2) Then
						ReDim CommCycleCommandKotei(3)
					Else
						ReDim CommCycleCommandKotei(6)
					End If
				End If

			End If

			CommCycleCommandKotei(0) = "PNO_SPNO_L1"
			''設計下位室
			ChangeSPNO(SPNOL1)
			ChangePIDNO_L1(PIDNOL1)
			ChangePIDNO_L2(PIDNOL2)

			Dim i As Integer = 0
			' The output indices must match the sizes above, since the outputs take the last one
			' or two slots. For example, cascade with ContType 2 has slots 0-15, so MOUT_L2 is 14
			' and MOUTC_L2 is 15. Changing a size alone would leave a gap or go out of range.
			If CheckCascadeType(TuningData.CtrlMode) Then

				'上位生成の場合

				If TuningData.ContType = 2 Then
					i = 14
					CommCycleCommandKotei(i) = "PNO_MOUT_L2"
					CommCycleCommandKotei(i + 1) = "PNO_MOUTC_L2"
				Else
					i = 11
					CommCycleCommandKotei(i) = "PNO_MOUT_L2"
				End If

			Else

				' CTL_TYPE_L1 3 gives 5 slots with outputs at 3 and 4; any other type gives 11
				' slots with outputs at 9 and 10.
				If TuningData.ContType = 2 Then
					If TuningData.CTL_TYPE_L1 = 3 Then
						i = 3
					Else
						i = 9
					End If
					''下位  Is形
					CommCycleCommandKotei(i) = "PNO_MOUT_L1"
					CommCycleCommandKotei(i + 1) = "PNO_MOUTC_L1"
				Else

					' CTL_TYPE_L1 1 or 2 gives 4 slots with MOUT_L1 at 3; otherwise 7 slots with
					' it at 6.
					If (TuningData.CTL_TYPE_L1 = 1) Or (TuningData.CTL_TYPE_L1 = 2) Then
						i = 3
					Else
						i = 6
					End If
					''下位  速度形
					CommCycleCommandKotei(i) = "PNO_MOUT_L1"
				End If

			End If
		End If
		'2014/03/28 登録データ動的変更対応 ↑↑↑↑↑↑
	End Sub

#End Region

#Region "トレンドデータの更新"

	Private Sub setTrendDataClass_SetHardData(ByVal IsUPModel As Boolean, ByVal DataValue As String, ByVal DP As Integer, ByVal Condition As Boolean, ByVal UTHardIndex As Integer, ByVal UPHardIndex As Integer)
		' Nothing is stored unless Condition is True, so callers can pass their test inline.
		If Condition Then
			SetHardData(IsUPModel, DataValue, DP, UTHardIndex, UPHardIndex)
		End If
	End Sub

	''' <summary>
	''' 変数データの場合のトレンドデータクラスの設定を行います
	''' </summary>
	''' <param name="KeyName">キー名称</param>
	''' <param name="DP">小数点位置</param>
	''' <param name="DataValue">データ値</param>
	''' <param name="SourceId_Kbn">元データ区分</param>
	''' <remarks>変数データの元データ区分を引数でもらう時</remarks>
	Private Sub setTrendDataClass_BarGraph(ByVal KeyName As String, ByVal DP As Integer, ByVal DataValue As Integer, ByVal SourceId_Kbn As Integer)
		Dim TrendIndex As Integer

		' Keys missing from TrendKeyIndexHash, or not listed in the Select below, are ignored
		' entirely, without even storing their DP.
		If TrendKeyIndexHash.ContainsKey(KeyName) Then
			Dim lblLoopData As Label = Nothing
			Dim pic As PictureBox = Nothing
			Dim loopflag As Boolean = True
			' hindou picks vertical bars for SP and PV and horizontal bars for outputs. loopflag
			' says whether the value may redraw the label and bar that both loops share.
			Dim hindou As TateYoko = TateYoko.Tate

			Select Case KeyName
				Case "PNO_CSP_L1"
					lblLoopData = LabelLoopSPValue
					pic = PictureBoxSPBAR
					' SP and PV of both loops share one label and bar, so only the key matching
					' TuningData.LoopNum draws.
					If TuningData.LoopNum = LoopNum.LoopFirst Then
						loopflag = True
					Else
						loopflag = False
					End If

				Case "PNO_CSP_L2"
					lblLoopData = LabelLoopSPValue
					pic = PictureBoxSPBAR
					If TuningData.LoopNum = LoopNum.LoopSecond Then
						loopflag = True
					Else
						loopflag = False
					End If

				Case "PNO_PV_L1"
					lblLoopData = LabelLoopPVValue
					pic = PictureBoxPVBAR
					If TuningData.LoopNum = LoopNum.LoopFirst Then
						loopflag = True
					Else
						loopflag = False
					End If

				Case "PNO_PV_L2"
					lblLoopData = LabelLoopPVValue
					pic = PictureBoxPVBAR
					If TuningData.LoopNum = LoopNum.LoopSecond Then
						loopflag = True
					Else
						loopflag = False
					End If

				Case "PNO_OUT_L1"
					lblLoopData = LabelLoopOut1Value
					pic = PictureBoxOUT1BAR
					hindou = TateYoko.Yoko
					' Outputs are filtered by loop only in 2-loop mode. Otherwise both loops'
					' outputs draw into the same bar, and the later call is what stays shown.
					If IsCTLMD_2LP(TuningData.CtrlMode) Then '2ループ制御なら
						If TuningData.LoopNum = LoopNum.LoopFirst Then
							loopflag = True
						Else
							loopflag = False
						End If
					Else
						loopflag = True
					End If

				Case "PNO_OUT_L2"
					lblLoopData = LabelLoopOut1Value
					pic = PictureBoxOUT1BAR
					hindou = TateYoko.Yoko
					If IsCTLMD_2LP(TuningData.CtrlMode) Then '2ループ制御なら
						If TuningData.LoopNum = LoopNum.LoopSecond Then
							loopflag = True
						Else
							loopflag = False
						End If
					Else
						loopflag = True
					End If

				Case "PNO_HOUT_L1"
					lblLoopData = LabelLoopOut1Value
					pic = PictureBoxOUT1BAR
					hindou = TateYoko.Yoko

					If IsCTLMD_2LP(TuningData.CtrlMode) Then '2ループ制御なら
						If TuningData.LoopNum = LoopNum.LoopFirst Then
							loopflag = True
						Else
							loopflag = False
						End If

					Else
						loopflag = True
					End If

				Case "PNO_HOUT_L2"
					lblLoopData = LabelLoopOut1Value
					pic = PictureBoxOUT1BAR
					hindou = TateYoko.Yoko

					If IsCTLMD_2LP(TuningData.CtrlMode) Then
						If TuningData.LoopNum = LoopNum.LoopSecond Then
							loopflag = True
						Else
							loopflag = False
						End If
					Else
						loopflag = True
					End If

				Case "PNO_COUT_L1"
					lblLoopData = LabelLoopOut2Value
					pic = PictureBoxOUT2BAR
					hindou = TateYoko.Yoko
					If IsCTLMD_2LP(TuningData.CtrlMode) Then
						If TuningData.LoopNum = LoopNum.LoopFirst Then
							loopflag = True
						Else
							loopflag = False
						End If
					Else
						loopflag = True
					End If

				Case "PNO_COUT_L2"
					lblLoopData = LabelLoopOut2Value
					pic = PictureBoxOUT2BAR
					hindou = TateYoko.Yoko

					If IsCTLMD_2LP(TuningData.CtrlMode) Then
						If TuningData.LoopNum = LoopNum.LoopSecond Then
							loopflag = True
						Else
							loopflag = False
						End If
					Else
						loopflag = True
					End If

				Case Else
					Exit Sub
			End Select

			' The same TrendIndex selects the TrendDegital entry and the brush, so setTrendBrushes
			' must have run before anything is drawn.
			TrendIndex = CInt(TrendKeyIndexHash(KeyName))

			TrendData(DataCount).GetDP(TrendIndex) = DP

			'2014/03/18 レビュー結果反映
			'データ区分がレジスタ（絶対番地）の場合
			If SourceId_Kbn = SourceKbn.Specified_Tr Then
				' Values from a Specified_Tr source are stored as raw integer text without DP and
				' are not drawn. All other values go through SetDataFromDP.
				TrendData(DataCount).GetData(TrendIndex) = DataValue.ToString
			Else
				'表示データと内部データ両方の更新
				'（CommMonitor内における表示データ更新＝DPTypeの機能とは異なる）
				TrendDegital(TrendIndex).TrendValue = _
				LL50ACommon.SetDataFromDP(DataValue.ToString, DP)

				'表示データ（数値）のトレンドデータへの更新・・・CommMonitor内における表示データ更新（DPTypeの機能とは異なる）
				'グラフの描画データ更新
				If loopflag Then
					' TrendDegital is updated for every key, but only the shown loop's label and
					' bar change.
					lblLoopData.Text = TrendDegital(TrendIndex).TrendValue
					BarGraphLineDraw(pic, hindou, DataValue, _TrendBrushes(TrendIndex))
				End If
			End If

		End If
	End Sub

	'2014/03/28 登録データ動的変更対応 ADD START
	''' <summary>
	''' 固定項目の場合のトレンドデータクラスの設定を行う
	''' </summary>
	''' <param name="CommType"></param>
	''' <param name="AdrList"></param>
	''' <param name="chageDataList"></param>
	''' <param name="i"></param>
	''' <remarks></remarks>
	Private Sub setTrendDataClass_Kotei(ByVal CommType As MonitorCommTypes, ByVal AdrList As IL5A_Host.CommList, _
										ByVal chageDataList As Hashtable, ByVal i As Integer)

		Dim j As Integer
		Dim k As Integer
		Dim UPFlag As Boolean

		' i indexes the combined list; i - CommCycleCommandCount is the matching slot of the fixed
		' list _CommExecType(3), so i must be at least CommCycleCommandCount.
		UPFlag = IsDLLTypeUP(MyOwner.DLLType)

		' While the slot's Data is Nothing, the rebuild check is skipped and only the display text
		' below is set.
		If Not IsNothing(_CommExecType(3)._CommMode(0).AdrList(i - CommCycleCommandCount).Data) Then
			'アドレスが該当するならば 次の条件式が成り立つ
			If (UPFlag = True) Then
				'上位生成
				'制御方式セレクトインデックス番号が前回値と異なるならばフラグをUP
				If (AdrList.KeyName.Equals("PNO_PIDNO_L1") = True) _
				OrElse (AdrList.KeyName.Equals("PNO_PIDNO_L2") = True) Then
					'「_CommExecType(3)._CommMode(0).AdrList(i - CommCycleCommandCount).Data」の値と
					'「AdrList.nData.ToString」の値を照合
					If _CommExecType(3)._CommMode(0).AdrList(i - CommCycleCommandCount).Data.Equals(AdrList.nData.ToString) = False Then

						' This runs when the stored text differs from the new raw value as text.
						' Each start number is saved in j and restored after the call, so the
						' recorded slot stays put whatever the call does with it.
						j = PID_L1StartNum
						If chageDataList.ContainsKey("PNO_PIDNO_L1") Then
							ChangePIDNO_L1_UP(Integer.Parse(chageDataList("PNO_PIDNO_L1").ToString), PID_L1StartNum)
						End If
						PID_L1StartNum = j

						j = PID_L2StartNum
						If chageDataList.ContainsKey("PNO_PIDNO_L2") Then
							ChangePIDNO_L2_UP(Integer.Parse(chageDataList("PNO_PIDNO_L2").ToString), PID_L2StartNum)
						End If
						PID_L2StartNum = j

						'アドレスの設定（通信シーケンス定義体への反映）
						SetKoteiRegisterAddress(_CommExecType(3))

						' After the keys are rewritten, addresses are reapplied and sent to the
						' host. Each register then takes its DataType from its address entry, and
						' DPs are recomputed, keeping RegisterData_Kotei in step with the new
						' addresses.
						_myOwner.Host.SetCommunicationAddress(_CommExecType(3), False, "", -1, Nothing)
						'レジスタデータの更新（設定PV,設定SP,フラグ）
						For k = 0 To _CommExecType(3)._CommMode(0).AdrList.Length - 1
							'DataTypeの入れ替え
							RegisterData_Kotei(_CommExecType(3)._CommMode(0).AdrList(k).RegisterIndex).DataType = _CommExecType(3)._CommMode(0).AdrList(k).DataType
						Next

						GetDP_FromDPType_ALL(MonitorCommTypes.KoteiRegister)

					End If
				End If
			Else
				'下位の場合
				If (AdrList.KeyName.Equals("PNO_SPNO_L1") = True) _
					OrElse (AdrList.KeyName.Equals("PNO_PIDNO_L1") = True) _
					OrElse (AdrList.KeyName.Equals("PNO_PIDNO_L2") = True) Then
					'「_CommExecType(3)._CommMode(0).AdrList(i - CommCycleCommandCount).Data」の値と
					'「AdrList.nData.ToString」の値を照合
					If _CommExecType(3)._CommMode(0).AdrList(i - CommCycleCommandCount).Data.Equals(AdrList.nData.ToString) = False Then

						' Lower types also rebuild on a set-point number change. Each change runs
						' only for keys in chageDataList, and their values must parse as integers.
						If chageDataList.ContainsKey("PNO_SPNO_L1") Then
							ChangeSPNO(Integer.Parse(chageDataList("PNO_SPNO_L1").ToString))
						End If

						If chageDataList.ContainsKey("PNO_PIDNO_L1") Then
							ChangePIDNO_L1(Integer.Parse(chageDataList("PNO_PIDNO_L1").ToString))
						End If

						If chageDataList.ContainsKey("PNO_PIDNO_L2") Then
							ChangePIDNO_L2(Integer.Parse(chageDataList("PNO_PIDNO_L2").ToString))
						End If

						'アドレスの設定（通信シーケンス定義体への反映）
						SetKoteiRegisterAddress(_CommExecType(3))

						_myOwner.Host.SetCommunicationAddress(_CommExecType(3), False, "", -1, Nothing)
						'レジスタデータの更新（設定PV,設定SP,フラグ）
						For k = 0 To _CommExecType(3)._CommMode(0).AdrList.Length - 1
							'DataTypeの入れ替え
							RegisterData_Kotei(_CommExecType(3)._CommMode(0).AdrList(k).RegisterIndex).DataType = _CommExecType(3)._CommMode(0).AdrList(k).DataType
						Next

						GetDP_FromDPType_ALL(MonitorCommTypes.KoteiRegister)

					End If
				End If
			End If

		End If

		'2015/05/25 DPコードによるデータ未更新問題への対応
		If _CommExecType(CommType)._CommMode(0).AdrList(i).KeyName.Equals(RegisterData_Kotei(_CommExecType(CommType)._CommMode(0).AdrList(i).RegisterIndex).DRegInfo.KeyName) Then
			'アドレスリストが該当するならば 次の条件式が成り立つ
			If AdrList.DataType = 0 Then
				'選択項目が『ある』の時
				If RegisterData_Kotei(i - CommCycleCommandCount).Param(0).GetSelectionIndex(AdrList.nData) = -1 Then
					'選択した項目がない場合
					_CommExecType(3)._CommMode(0).AdrList(i - CommCycleCommandCount).Data = _
						String.Empty
				Else
					'選択した項目がある場合、表示テキストを取得
					_CommExecType(3)._CommMode(0).AdrList(i - CommCycleCommandCount).Data = _
						RegisterData_Kotei(i - CommCycleCommandCount).Param(0). _
						SelectionItems(RegisterData_Kotei(i - CommCycleCommandCount). _
															 Param(0).GetSelectionIndex(AdrList.nData)).Item
				End If
			Else
				'選択項目が『ない』の時
				If AdrList.DataType = 8 Then
					'文字データの場合
					_CommExecType(3)._CommMode(0).AdrList(i - CommCycleCommandCount).Data = _
						AdrList.Data
				ElseIf AdrList.IsFloat Then
					'FP数値の場合
					'*表示に用いるデータは文字列である必要がある
					_CommExecType(3)._CommMode(0).AdrList(i - CommCycleCommandCount).Data = _
						AdrList.fData.ToString
				Else
					'数値データの場合
					'		*表示に用いるデータは文字列である必要があるため、
					_CommExecType(3)._CommMode(0).AdrList(i - CommCycleCommandCount).Data = _
						AdrList.nData.ToString
				End If
			End If

			' Data now holds display text, set only when the address key matches its register's
			' key; otherwise the slot was cleared. DataType 0 gives the selection item text (empty
			' if unmatched), DataType 8 gives the string, floats give fData, and other types give
			' nData.
			KoteiGrid_UP.KoteiGrid_UTUP.ParaName = AdrList.KeyName
			If (UPFlag = True) Then
				'上位生成

				k = KoteiGrid_UP.KoteiGridUP.FindIndex(AddressOf KoteiGrid_UP.KoteiGrid_UTUP.FindUPParaName)

				' A negative k means no grid column matched, so nothing is stored. Otherwise, the
				' text and its DP go into the current TrendData entry's UP grid.
				If k >= 0 Then
					TrendData(DataCount).KoteiGrid_UP(k) = _CommExecType(3)._CommMode(0).AdrList(i - CommCycleCommandCount).Data
					TrendData(DataCount).KoteiGrid_UP_DP(k) = _CommExecType(3)._CommMode(0).AdrList(i - CommCycleCommandCount).DP
				End If

			Else
				'下位生成

				k = KoteiGrid_UP.KoteiGridUT.FindIndex(AddressOf KoteiGrid_UP.KoteiGrid_UTUP.FindUTParaName)

				' Same rule for the UT grid on lower types.
				If k >= 0 Then
					TrendData(DataCount).KoteiGrid_UT(k) = _CommExecType(3)._CommMode(0).AdrList(i - CommCycleCommandCount).Data
					TrendData(DataCount).KoteiGrid_UT_DP(k) = _CommExecType(3)._CommMode(0).AdrList(i - CommCycleCommandCount).DP
				End If
			End If
		Else
			'他の場合
			_CommExecType(3)._CommMode(0).AdrList(i - CommCycleCommandCount).Data = String.Empty
		End If
	End Sub
	'2014/03/28 登録データ動的変更対応 ADD END

	''' <summary>
	''' 可変項目の場合のトレンドデータクラスの設定を行う
	''' </summary>
	''' <param name="CommType"></param>
	''' <param name="AdrList"></param>
	''' <param name="chageDataList"></param>
	''' <param name="i"></param>
	''' <remarks></remarks>
	Private Sub setTrendDataClass_Kahen(ByVal CommType As MonitorCommTypes, ByVal AdrList As IL5A_Host.CommList, _
										ByVal chageDataList As Hashtable, ByVal i As Integer)
		' And evaluates both sides, so the RegisterData_Move lookup runs even when
		' _CommExecType(4) has no address list. A key mismatch leaves Data unchanged; only this
		' outer test clears it.
		If Not IsNothing(_CommExecType(4)._CommMode(0).AdrList) And _
		   Not String.IsNullOrEmpty(RegisterData_Move(_CommExecType(CommType)._CommMode(0).AdrList(i).RegisterIndex).DRegInfo.KeyName) Then

			If RegisterData_Move(_CommExecType(CommType)._CommMode(0).AdrList(i).RegisterIndex).DRegInfo.KeyName.Equals(_CommExecType(CommType)._CommMode(0).AdrList(i).KeyName) Then

				' Unlike fixed items, DataType 0 keeps the raw number with no selection lookup and
				' also copies it into the same index of _CommExecType(1).
				If AdrList.DataType = 0 Then
					'移動後に参照しているレジスタのデータ
					_CommExecType(1)._CommMode(0).AdrList(i).Data = _
																	AdrList.nData.ToString
					_CommExecType(CommType)._CommMode(0).AdrList(i).Data = _
																	AdrList.nData.ToString
				ElseIf AdrList.DataType = 8 Then
					'文字データの場合
					_CommExecType(CommType)._CommMode(0).AdrList(i).Data = _
																		AdrList.Data
				ElseIf AdrList.IsFloat Then
					_CommExecType(CommType)._CommMode(0).AdrList(i).Data = _
																	AdrList.fData.ToString
				Else
					'数値データの場合
					_CommExecType(CommType)._CommMode(0).AdrList(i).Data = _
																	AdrList.nData.ToString
				End If
			End If
		Else
			_CommExecType(CommType)._CommMode(0).AdrList(i).Data = String.Empty
		End If

	End Sub

	''' <summary>
	''' トレンドの設定を行う
	''' </summary>
	''' <remarks></remarks>
	Private Sub setTrendBrushes()

		' Creates one brush per TrendDegital entry, using the same index that
		' setTrendDataClass_BarGraph draws with. _TrendBrushes must be at least as long as
		' TrendDegital.
		Dim j As Integer
		For j = 0 To TrendDegital.Length - 1
			_TrendBrushes(j) = New SolidBrush(TrendDegital(j).TrendColor)
		Next

	End Sub
#End Region

End Class

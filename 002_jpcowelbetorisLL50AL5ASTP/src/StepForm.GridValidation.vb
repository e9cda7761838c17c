' Validates and commits edits made in the two parameter grids of the step form, the segment grid
' and the status grid, and reads pattern limits from the host. Typing is filtered by KeyPress and
' TextChanged on the editing control. CellValidating then converts the text into write data
' through ParaTypeDivision, NumericCheck and LimitCheck. LimitCheck writes the value to the host,
' reads it back and commits the cell. CellValidated then redraws segment data, times and graphs.
' The field _editParam carries the parameter being edited across these events. UpdateFlg with
' UpdateTimer lets a single validation pass unchecked, and _calcelDGVEvent mutes grid events while
' the code commits a cell itself.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports System.Text

Partial Public Class StepForm
	Inherits System.Windows.Forms.Form

#Region "変数"
	'グラフ表示

#End Region

#Region "DataGridView Functions"
	''' <summary>
	''' Builds the display text for the value last stored in ParaData, which CellValidating puts
	''' back into the editor when an edit leaves the write data unchanged.
	''' </summary>
	Private Function GetBeforeValue(ByVal ParamInfo As ParameterInfomation) As String

		With ParamInfo
			Dim dispValue As String
			Dim speci As Integer
			' IREL_STR values are looked up through the owner for their display text and skip the
			' numeric formatting below.
			If .ParaType = LL50ACommon.InputType.IREL_STR Then
				'Yコード計算結果の場合は
				dispValue = Me._myOwner.GetIrelayDispData(.ParaData)
			Else
				If .ParaType = LL50ACommon.InputType.HE_STRING_ Then
					dispValue = .ParaData
				Else
					' Only HE_STRING_ keeps leading and trailing blanks, since spaces are part of
					' the string value.
					dispValue = Trim(.ParaData)
				End If
				' 指数部、小数点位置取得
				speci = CInt((.ParaAttr And &HF8) >> 3)
				'処理実施
				Me._myOwner.Host.ProcessingDivision(speci, dispValue, "", _dllVersion, False, False)
				' BIN_DECIMAL values keep the text ProcessingDivision produced; every other
				' numeric type has its decimal point placed by the owner for the current pattern
				' and segment.
				If .ParaType <> LL50ACommon.InputType.BIN_DECIMAL Then
					' BIN10進数以外の場合
					' 小数点の表示位置を変換
					dispValue = Me._myOwner.ChangeDecimalPoint(.paramNo, dispValue, True, Me._ptnInfo.CurrentPattern, Me._ptnInfo.CurrentSegment)
				End If
			End If
			Return dispValue
		End With
	End Function

	''' <summary>
	''' Runs after CellValidating has accepted a value and refreshes what depends on it. It acts
	''' only when _editParam is set and IsModified is still True, and it clears IsModified first so
	''' that a second validated event for the same edit does nothing.
	''' </summary>
	Private Sub DataGridView_CellValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridViewSEG.CellValidated, DataGridViewSTAT.CellValidated
		If Me._calcelDGVEvent = True Then Exit Sub

		Try
			If IsNothing(_editParam) Then Exit Try
			Dim active As Integer = 0
			If _editParam.IsModified = False Then Exit Try

			_editParam.IsModified = False

			Cursor = Cursors.WaitCursor
			' The status grid only reacts to a change of PNO_PTN_SSP1; everything below applies to
			' the segment grid.
			If sender.Equals(DataGridViewSTAT) Then
				If _editParam.paraKeyName.Equals("PNO_PTN_SSP1") Then
					changePTN_SSP1()
				End If
				Exit Try
			End If

			' Segment rows start at _paramSEGRow, so rows above that offset (active below zero)
			' are not segment parameters and are left alone.
			active = e.RowIndex - Me._paramSEGRow
			If active < 0 Then Exit Try

			' 描画中の最大セグメント数を取得する
			Me._ptnInfo.PTN_USE_SEG = Me._myOwner.Host.GetPTN_USE_SEG(Me.PARA_VER, Me._ptnInfo.CurrentPattern)

			' PTN_USE_SEG is refreshed before the status bar and the update test further down,
			' both of which depend on it.
			displayStatusBar_SEG(Me._ptnInfo.MaxSegument) 'セグメント番号、セグ時間の表示


			'PROG_SEGTの値によってPNO_SEG_TIME,PNO_SEG_TMRTのみ表示制御
			If Me._ptnInfo.PROG_SEGT = 0 And _editParam.paraKeyName.Equals("PNO_SEG_TIME") Then
				' PROG_SEGT picks which time parameter drives read-only cells: 0 means
				' PNO_SEG_TIME and 1 means PNO_SEG_TMRT. Edits to the other one do not set
				' Flg_UpDate here.
				setReadOnlyDataGridViewSEG_BySEGTIME(_editParam.ParaData, e.ColumnIndex)
				_editParam.Flg_UpDate = True
			ElseIf Me._ptnInfo.PROG_SEGT = 1 And _editParam.paraKeyName.Equals("PNO_SEG_TMRT") Then
				setReadOnlyDataGridViewSEG_BySEGTMRT(_editParam.ParaData, e.ColumnIndex)
				_editParam.Flg_UpDate = True
			ElseIf _editParam.paraKeyName.Equals("PNO_SEG_TSP") Then
				changeSEG_TSP()
				_editParam.Flg_UpDate = True
			ElseIf _editParam.paraKeyName.Equals("PNO_SEG_TSP2") Then
				changeSEG_TSP2()
				_editParam.Flg_UpDate = True
			End If

			'現在セグ時間を表示する
			If (Me._ptnInfo.PROG_SEGT = 0 And _editParam.paraKeyName.Equals("PNO_SEG_TIME")) Or (Me._ptnInfo.PROG_SEGT = 1 And _editParam.paraKeyName.Equals("PNO_SEG_TMRT")) Then
				dispSegTime(Me._ptnInfo.CurrentSegment)
			End If

			' AddSEG is set by LimitCheck when the edit turned an unused segment into a used one.
			' It is cleared at once, so the add handling runs only once per edit.
			If Me._ptnInfo.AddSEG = True Then
				'セグ追加するときのみ
				Me._ptnInfo.AddSEG = False
				DataGridViewSEGData(Me._ptnInfo.CurrentPattern, Me._ptnInfo.CurrentSegment) '値書込み
				' The column of the edited cell is also rewritten, but only while the current
				' segment is below the per-pattern maximum.
				If Me._ptnInfo.CurrentSegment < Me._ptnInfo.MaxSegumentByOnePattern Then

					DataGridViewSEGData(_ptnInfo.CurrentPattern, e.ColumnIndex) '値書込み
				End If
				wiringTSP(Me._ptnInfo.CurrentSegment, GraphDataCol)
				wiringTSP(Me._ptnInfo.CurrentSegment, GraphDataCol2)
				displayStatusBar_SEG(Me._ptnInfo.MaxSegument) 'セグメント番号、セグ時間の表示
			ElseIf _editParam.paraKeyName.Equals("PNO_SEG_TIME") Or _editParam.paraKeyName.Equals("PNO_SEG_TMRT") Or Me.checkRefleshTimeEvent(_editParam.paraKeyName) Then
				' セグメント時間用パラメータ等が変更された場合に実行する
				RefleshTimeEvent()
				Refresh()
			End If

			' Segment data is redrawn only for segments inside the used range, for example segment
			' 4 when PTN_USE_SEG is 5.
			If _editParam.Flg_UpDate = True And Me._ptnInfo.CurrentSegment <= Me._ptnInfo.PTN_USE_SEG Then
				' UpdateFlg is cleared before the grid is rewritten, so the validations this
				' rewrite raises are checked normally.
				UpdateFlg = False

				DataGridViewSEGData(Me._ptnInfo.CurrentPattern, Me._ptnInfo.CurrentSegment) 'セグメント編集

				dispSegTime(Me._ptnInfo.CurrentSegment)
				DispPVEvent(Me._ptnInfo.CurrentSegment)
				' A target set point also feeds the next segment's ramp, so that segment's data
				' and time are redrawn too.
				If _editParam.paraKeyName.Equals("PNO_SEG_TSP") Or _editParam.paraKeyName.Equals("PNO_SEG_TSP2") Then
					'変更されたセグメントの次セグメントの編集
					DataGridViewSEGData(Me._ptnInfo.CurrentPattern, Me._ptnInfo.CurrentSegment + 1)
					dispSegTime(Me._ptnInfo.CurrentSegment + 1)
				End If
				DataGridViewSEG.Refresh()

			End If


		Catch ex As Exception
		Finally
			' _editParam is released unless it is the last parameter of _paramSEG. That one stays
			' set for the next event.
			If Not IsNothing(_editParam) Then
				If _paramSEG(_paramSEG.Length - 1).paramNo <> _editParam.paramNo Then
					_editParam = Nothing
				End If
			End If
			Me.Cursor = Cursors.Default
		End Try

	End Sub

	''' <summary>
	''' An edit of the cell that is still current after the last edit ended raises no CellEnter,
	''' so the cell's parameter is taken here as CellEnter takes it.
	''' </summary>
	Private Sub DataGridView_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs) Handles DataGridViewSEG.CellBeginEdit, DataGridViewSTAT.CellBeginEdit
		If IsNothing(_editParam) Then DataGridView_CellEnter(sender, New DataGridViewCellEventArgs(e.ColumnIndex, e.RowIndex))
	End Sub

	''' <summary>
	''' Ends an edit by detaching this form's handlers from the editing controls and clearing
	''' _editParam. Without this step, handlers would pile up when the grid hands out the same
	''' editing control again.
	''' </summary>
	Private Sub DataGridView_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewSEG.CellEndEdit, DataGridViewSTAT.CellEndEdit
		If Me._calcelDGVEvent = True Then Exit Sub

		If Not TextEditCtrl Is Nothing Then
			RemoveHandler TextEditCtrl.KeyPress, AddressOf TextEditCtrl_KeyPress		' イベントハンドラの解除
			RemoveHandler TextEditCtrl.TextChanged, AddressOf TextEditCtrl_TextChanged	' イベントハンドラの解除
			TextEditCtrl = Nothing
		End If

		If Not CBoxEditCtrl Is Nothing Then
			RemoveHandler CBoxEditCtrl.DropDown, AddressOf CBoxEditCtrl_DropDown	' イベントハンドラの解除
			CBoxEditCtrl = Nothing
		End If

		_editParam = Nothing
	End Sub

	''' <summary>
	''' Filters keystrokes in the text editor according to the parameter stored in the editor's Tag.
	''' Setting e.Handled to True drops the key.
	''' </summary>
	Private Sub TextEditCtrl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
		If blnKeyCtrlFlg = True Then Exit Sub
		If IsNothing(TextEditCtrl) Then Exit Sub

		Dim ParaInfo As ParameterInfomation
		Dim TEC As DataGridViewTextBoxEditingControl
		Dim speci As Integer

		' パラメータ情報を取得
		ParaInfo = CType(TextEditCtrl.Tag, ParameterInfomation)
		If IsNothing(ParaInfo) Then Exit Sub	' パラメータ情報が取得できなければ中止

		TEC = CType(sender, DataGridViewTextBoxEditingControl)
		With ParaInfo
			' Selection types have no filtering here.
			Select Case .ParaType
				Case LL50ACommon.InputType.BINARY_SELECT,
					LL50ACommon.InputType.TIMEBASE_SELECT,
					LL50ACommon.InputType.SELECT_VIRTUAL_Not_Send

				Case LL50ACommon.InputType.HE_STRING_,
					LL50ACommon.InputType.IREL_STR
					' ASCII文字の場合
					If (Asc(e.KeyChar) >= &H20 And Asc(e.KeyChar) <= &H7E) Or (Asc(e.KeyChar) = &H8) Then
					Else
						e.Handled = True
					End If
				Case Else
					' 指数部、小数点位置取得
					Dim ParaAttr As Integer = .ParaAttr
					Dim MaxValue As Integer = 0
					Dim point As Integer = .ParaDecimalPoint

					' Bits 3 to 7 of ParaAttr form the display kind. For example, ParaAttr &H1B
					' gives (27 And 248) >> 3 = 3, the hexadecimal kind.
					speci = CInt((.ParaAttr And &HF8) >> 3)
					' Key入力のチェック
					If Me._myOwner.Host.NumKeyPressCheck(Asc(e.KeyChar), IL5A_Host.InputType.Numeric, TEC.Text, TEC.SelectionStart, TEC.SelectionLength, MaxValue, point, speci) = True Then
						If speci = 3 Then
							If Not (e.KeyChar >= "A"c And e.KeyChar <= "F"c) Then
								If Not (e.KeyChar >= "a"c And e.KeyChar <= "f"c) Then
									e.Handled = True
								End If
								Exit Sub
							End If
						Else
							e.Handled = True
							Exit Sub
						End If
					End If
			End Select
		End With
	End Sub

	''' <summary>
	''' Widens the drop-down list so that the longest item fits. Each item is measured with the
	''' combo box font and 15 is added. For example, on a 100 wide box an item measuring 120 sets
	''' DropDownWidth to 135, while shorter items leave the width unchanged.
	''' </summary>
	Private Sub CBoxEditCtrl_DropDown(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim g As Graphics

		' ComboBox のハンドルから Graphicsオブジェクトを生成
		g = Graphics.FromHwnd(Me.CBoxEditCtrl.Handle)

		' Items のすべてについて、項目の文字列が入る幅を求め、最大の幅を取得
		Dim w As Single
		Dim maxW As Integer = Me.CBoxEditCtrl.Width
		Dim idx As Integer

		For idx = 0 To Me.CBoxEditCtrl.Items.Count - 1
			w = g.MeasureString(Me.CBoxEditCtrl.Items(idx).ToString, Me.CBoxEditCtrl.Font).Width + 15
			If maxW < w Then
				' DropDownWidth を設定
				Me.CBoxEditCtrl.DropDownWidth = CInt(w)
				maxW = CInt(w)
			End If
		Next
		g.Dispose()
	End Sub

	''' <summary>
	''' Reformats the editor text after every change. Setting Text raises TextChanged again, so
	''' blnNumCheckFlg makes that nested call return at once.
	''' </summary>
	Private Sub TextEditCtrl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		If blnNumCheckFlg = True Then Exit Sub
		If IsNothing(TextEditCtrl) Then Exit Sub

		Dim ParaInfo As ParameterInfomation
		Dim sb As StringBuilder
		Dim BackIndex As Integer

		' パラメータ情報を取得
		ParaInfo = CType(Me.TextEditCtrl.Tag, ParameterInfomation)
		If IsNothing(ParaInfo) Then Exit Sub ' パラメータ情報が取得できなければ中止

		sb = New StringBuilder

		With ParaInfo
			Select Case .ParaType
				Case LL50ACommon.InputType.BINARY_SELECT,
					LL50ACommon.InputType.TIMEBASE_SELECT,
					LL50ACommon.InputType.SELECT_VIRTUAL_Not_Send
				Case LL50ACommon.InputType.HE_STRING_
					' HE_STRING_ text is trimmed to its byte limit and stripped of non-ASCII
					' characters by Check_TypeString.
					Me.Check_TypeString(sender, ParaInfo)
				Case Else
					' 文字列整形
					sb.Append(Me.TextEditCtrl.Text)
					BackIndex = Me.TextEditCtrl.SelectionStart
					Me.blnNumCheckFlg = True
					If sb.Length = 0 Then
					Else
						Try
							' If the conversion set in _StrConv throws, the field is switched to
							' VbStrConv.None for good and the text is converted again without any
							' change.
							CType(sender, DataGridViewTextBoxEditingControl).Text = StrConv(sb.ToString, _StrConv)
						Catch ex As Exception
							_StrConv = VbStrConv.None
							CType(sender, DataGridViewTextBoxEditingControl).Text = StrConv(sb.ToString, _StrConv)
						End Try
					End If
					Me.blnNumCheckFlg = False
					' Replacing Text moves the caret, so the position saved before the change is
					' restored.
					Me.TextEditCtrl.SelectionStart = BackIndex

			End Select
		End With

	End Sub

	''' <summary>
	''' Keeps string input within ParaMaxByteLength minus one bytes. While the text is too long, it
	''' deletes the character before the caret. It then rebuilds the text from printable ASCII
	''' characters only, passing each one through _StrConv.
	''' </summary>
	Private Sub Check_TypeString(ByVal sender As Object, ByVal ParaInfo As ParameterInfomation)
		Dim sb As StringBuilder
		Dim i, BackIndex As Integer
		Dim CharBuf As Char

		' A limit of zero or less means the length is not checked at all.
		If ParaInfo.ParaMaxByteLength <= 0 Then Exit Sub

		sb = New StringBuilder
		If MaxBytes(Me.TextEditCtrl.Text, ParaInfo.ParaMaxByteLength - 1) = False Then
			' Each pass removes one character, so pasting text that is three characters over the
			' limit takes three passes.
			While MaxBytes(Me.TextEditCtrl.Text, ParaInfo.ParaMaxByteLength - 1) = False
				If Not TextEditCtrl.SelectionStart = 0 Then i = Me.TextEditCtrl.SelectionStart - 1
				Me.blnNumCheckFlg = True
				Me.TextEditCtrl.Text = Me.TextEditCtrl.Text.Remove(i, 1)
				Me.TextEditCtrl.SelectionStart = i
				Me.blnNumCheckFlg = False
			End While
		End If

		If Me.TextEditCtrl.Text = "" Then Exit Sub

		' 文字列整形
		For Each CharBuf In Me.TextEditCtrl.Text
			If Asc(CharBuf) >= &H20 And Asc(CharBuf) <= &H7E Then
				sb.Append(StrConv(CStr(CharBuf), _StrConv))
			End If
		Next
		BackIndex = Me.TextEditCtrl.SelectionStart
		Me.blnNumCheckFlg = True
		CType(sender, DataGridViewTextBoxEditingControl).Text = sb.ToString
		Me.blnNumCheckFlg = False
		Me.TextEditCtrl.SelectionStart = BackIndex
	End Sub

	''' <summary>
	''' True when the byte count given by StringCheck.GetByteCount does not exceed intMaxByte. For
	''' example, "ABC" fits a limit of 3 but not a limit of 2.
	''' </summary>
	Public Function MaxBytes(ByVal strTxt As String, ByVal intMaxByte As Integer) As Boolean
		Return StringCheck.GetByteCount(strTxt) <= intMaxByte
	End Function

	''' <summary>
	''' Converts and checks the edited cell text before it is accepted. On success it writes the
	''' value to the host through LimitCheck and stores it in ParaData. On any error it shows the
	''' input error message, restores the old value and cancels the edit.
	''' </summary>
	Private Sub DataGridView_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles DataGridViewSEG.CellValidating, DataGridViewSTAT.CellValidating
		If Me._calcelDGVEvent = True Then Exit Sub

		Try
			Me._validationCancel = e.Cancel
			If IsNothing(_editParam) Then Exit Try
			' UpdateFlg lets one validation pass through unchecked until it is used or the
			' UpdateTimer ticks.
			If UpdateFlg = True Then
				UpdateFlg = False
				Exit Try
			End If
			If MenuLevlFlg = True Then Exit Try
			' 編集中でない場合
			Dim dgView As DataGridView = CType(sender, DataGridView)
			' Validation raised without an open editor, for example when the user only moves
			' between cells, is skipped.
			If dgView.EditingControl Is Nothing Then Exit Try
			' セグメントの1列目でない場合処理を行わない
			If sender.Equals(DataGridViewSTAT) AndAlso e.ColumnIndex <> 1 Then Exit Try

			' 対象となるパラメータの情報を取得する

			With _editParam
				' A parameter with no stored data is not validated, except for strings, which may
				' legitimately be empty.
				If String.IsNullOrEmpty(.ParaData) And .ParaType <> LL50ACommon.InputType.HE_STRING_ Then Exit Try

				Dim ValErrFlg As Boolean = False	' エラーフラグ
				Dim dispValue As String '画面表示データ
				Dim writeData As String = String.Empty '書き込みデータ

				' 次に変更されたパラメータデータが空文字、且つ、パラメータタイプｼﾞｪﾈﾘｯｸ文字列でなければ値変更しない
				dispValue = e.FormattedValue.ToString
				If String.IsNullOrEmpty(dispValue) And .ParaType <> LL50ACommon.InputType.HE_STRING_ Then
					ValErrFlg = True
					Me._myOwner.Host.NeptuneMsgBox(My.Resources.MSG_E_INPUT, MsgBoxStyle.Exclamation)
				End If

				' パラメータタイプの場合分け
				If ValErrFlg = False Then ValErrFlg = Me.ParaTypeDivision(sender, e, dispValue, writeData, _editParam)
				If ValErrFlg = False Then
					'前回セットしたデータと異なっているか確認する
					If Trim(.ParaData).Equals(writeData) = True Then
						' 書込みデータが変更されていない場合、DataGridViewのみ更新
						.IsModified = False

						Dim speci As Integer
						Dim dateTimeFlg As Boolean
						' 指数部、小数点位置取得
						speci = CInt((.ParaAttr And &HF8) >> 3)
						dateTimeFlg = Me._myOwner.Host.IsTimeFormat(speci)
						If dateTimeFlg = False Then
							' For an unchanged value the editor gets the original display text
							' back, converted between the period and global number forms. The
							' direction depends on whether the kind is a time format.
							CType(sender, DataGridView).EditingControl.Text = Me._myOwner.Host.ExPeriodNumberToGlobalNumber(GetBeforeValue(_editParam))
						Else
							CType(sender, DataGridView).EditingControl.Text = Me._myOwner.Host.ExGlobalNumberToPeriodNumber(GetBeforeValue(_editParam))
						End If
						Exit Try
					Else
						.IsModified = True
					End If

					' Only edits that changed the value reach the numeric check and the host write
					' in LimitCheck.
					ValErrFlg = NumericCheck(writeData, _editParam)
					If ValErrFlg = False Then ValErrFlg = Me.LimitCheck(sender, dispValue, writeData, _editParam) ' 数値範囲チェック
				End If

				' 画面の値が更新されていないか？
				If ValErrFlg = False Then
					' Flg_UpDate decides whether the next validation, raised by the redraw in
					' CellValidated, is let through unchecked.
					UpdateFlg = .Flg_UpDate	' 更新フラグの設定
					UpdateTimer.Start()	' the next tick clears UpdateFlg, so only this edit's own events pass unchecked

					' The owner is told the pattern data changed before ParaData takes the new
					' value.
					Me._myOwner.ModifiedPTNData()
					'_myOwner.paraData等に値をセット
					.ParaData = MyOwner.Host.ExPeriodNumberToGlobalNumber(writeData)

				Else
					' 文字数が異なっている場合に、パラメータデータを元に戻せる様にする
					Me.ReturnEditValue(sender, e, dispValue, _editParam)
					CType(sender, DataGridView).CancelEdit()
					Me._validationCancel = e.Cancel
				End If

			End With
		Catch ex As Exception
			Me._myOwner.Host.NeptuneMsgBox(My.Resources.MSG_E_INPUT, MsgBoxStyle.Exclamation)
			CType(sender, DataGridView).CancelEdit()
		End Try
	End Sub

	''' <summary>
	''' Writes writeData to the host and reports an error as True. On success it fills dispValue
	''' with the value read back from the host, shows it in the editor and commits the cell. It also
	''' sets AddSEG when the edit activates a new segment.
	''' </summary>
	Private Function LimitCheck(ByRef sender As Object, ByRef dispValue As String, ByRef writeData As String, ByVal paraInfo As ParameterInfomation) As Boolean

		LimitCheck = True

		' 書込みデータの機能チェック/リミットチェック
		With paraInfo

			Dim DateTimeFlg As Boolean
			Dim speci As Integer

			Dim pveCYc As Double
			Dim newCYc As Double
			Dim tmrtTemp As Double

			If (Me._myOwner.Host.PTN_IsNotLimitPara(.paramNo, writeData, _dllVersion, IL5A_Host.DLLType.NONE, Me._ptnInfo.CurrentPattern, Me._ptnInfo.CurrentSegment) = True) Then
				'動作ビットにより書込みが不可となっている場合
				Me._ptnInfo.AddSEG = False
				' A segment is added when PNO_SEG_TIME moves away from the stored "65535". For
				' PNO_SEG_TMRT, a segment is added when the old value was negative and the new one
				' is not, for example -1 changed to 5.
				If _editParam.paraKeyName.Equals("PNO_SEG_TIME") Then
					Me._ptnInfo.AddSEG = _editParam.ParaData.Equals("65535")
				ElseIf _editParam.paraKeyName.Equals("PNO_SEG_TMRT") Then
					pveCYc = Double.Parse(Trim(.ParaData))
					newCYc = Double.Parse(writeData)
					Me._ptnInfo.AddSEG = (pveCYc < 0 And newCYc >= 0)
				End If

				'最大セグメント番号チェック セグメント、ステップにおける追加制限値以内かチェック
				If Me._ptnInfo.AddSEG = True Then
					' If the owner refuses one more segment for this pattern, nothing is written
					' and the edit counts as an error.
					If Not Me._myOwner.CheckOneSegNum(MaxSegCheckType.ADD, Me._ptnInfo.CurrentPattern, Me._ptnInfo.CurrentSegment, 0, 0) Then
						Me._ptnInfo.AddSEG = False
						Return True
					End If
				End If

				If Me._myOwner.Host.PTN_SetParameter(.paramNo, writeData, _dllVersion, 0, Me._ptnInfo.CurrentPattern, Me._ptnInfo.CurrentSegment) = True Then
					' The value is read back after writing, so the editor shows what the host
					' actually stored rather than what was typed.
					If Me._myOwner.Host.PTN_GetParameter(.paramNo, dispValue, _dllVersion, IL5A_Host.DLLType.NONE, Me._ptnInfo.CurrentPattern, Me._ptnInfo.CurrentSegment) = True Then
						LimitCheck = False	' データ更新成功
						' For TMRT_Sork parameters, a non-negative value read back is shown
						' without decimals, so 12.6 is displayed as "13". Negative values keep
						' their text.
						If paraInfo.TMRT_Sork = True Then
							tmrtTemp = Double.Parse(Trim(dispValue))
							If tmrtTemp < 0 Then
							Else
								dispValue = tmrtTemp.ToString("0")
							End If
						End If
					End If

				End If
			End If

			If LimitCheck = False Then

				.ParaData = dispValue
				' 更新成功時には表示データを更新できる状態にする
				Select Case .ParaType
					Case LL50ACommon.InputType.BINARY_SELECT,
						LL50ACommon.InputType.SELECT_VIRTUAL_Not_Send
						Dim cmbCtrl As ComboBox = CType(CType(sender, DataGridView).EditingControl, ComboBox)
						' The combo box selection is set from the index of the stored value,
						' without calling setSTOPV.
						cmbCtrl.SelectedIndex = .GetSelectionIndex(Integer.Parse(dispValue)) 'Eventが無限loopになるため、setSTOPVはなし
					Case LL50ACommon.InputType.HE_STRING_
						CType(sender, DataGridView).EditingControl.Text = dispValue.TrimEnd()
					Case LL50ACommon.InputType.IREL_STR
						'Yコード結果で返す
						dispValue = Me._myOwner.GetIrelayDispData(dispValue)
						CType(sender, DataGridView).EditingControl.Text = Trim(dispValue)
					Case Else
						' 表示データの生成
						speci = CInt((.ParaAttr And &HF8) >> 3)
						Me._myOwner.Host.ProcessingDivision(speci, dispValue, writeData, _dllVersion, False, False)

						DateTimeFlg = Me._myOwner.Host.IsTimeFormat(speci)
						If .ParaType <> LL50ACommon.InputType.BIN_DECIMAL Then
							If DateTimeFlg = False Then
								' 時間型じゃないとき
								dispValue = Me._myOwner.ChangeDecimalPoint(.paramNo, dispValue, True, Me._ptnInfo.CurrentPattern, Me._ptnInfo.CurrentSegment)
							End If
						End If

						If DateTimeFlg = True Then
							CType(sender, DataGridView).EditingControl.Text = Trim(dispValue)
						Else
							CType(sender, DataGridView).EditingControl.Text = Me._myOwner.Host.ExPeriodNumberToGlobalNumber(Trim(dispValue))
						End If
				End Select

				' 値を確定する (Mono raises CellValidating again from CommitEdit; the flag keeps it out)
				Me._calcelDGVEvent = True
				CType(sender, DataGridView).CommitEdit(DataGridViewDataErrorContexts.Commit)
				Me._calcelDGVEvent = False

			Else
				Me._myOwner.Host.NeptuneMsgBox(My.Resources.MSG_E_INPUT, MsgBoxStyle.Exclamation)
			End If
		End With
	End Function

	''' <summary>
	''' Converts the entered display text into the data written to the host, following the parameter
	''' type. It returns True on an input error, after the message has been shown. Both dispValue
	''' and writeData come back changed by reference.
	''' </summary>
	Private Function ParaTypeDivision(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs, ByRef dispValue As String, ByRef writeData As String, ByVal paraInfo As ParameterInfomation) As Boolean
		' 前後の空白削除

		If paraInfo.ParaType <> LL50ACommon.InputType.HE_STRING_ Then
			dispValue = Trim(dispValue)
		End If

		ParaTypeDivision = False

		With paraInfo
			If .ParaType = LL50ACommon.InputType.BINARY_SELECT Or _
					.ParaType = LL50ACommon.InputType.TIMEBASE_SELECT Or _
					.ParaType = LL50ACommon.InputType.SELECT_VIRTUAL_Not_Send Then
				'ParaTypeがコンボボックスの場合
				Dim ValueCell As DataGridViewComboBoxCell
				' 指定された値がコンボボックスのリストに含まれているか確認する
				ValueCell = CType(CType(sender, DataGridView)(e.ColumnIndex, e.RowIndex), DataGridViewComboBoxCell)
				' The combo value is written as the Value of the ParaSelectItems entry at the same
				' index as the chosen text in the cell's Items.
				ValueCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

				' 書込みするデータを選択肢から取得

				writeData = .ParaSelectItems(CType(ValueCell.Items.IndexOf(CType(e.FormattedValue, Object)), Integer)).Value.ToString

			ElseIf .ParaType = LL50ACommon.InputType.HE_STRING_ Then
				' パラメータ文字の長さチェック
				If MaxBytes(dispValue.TrimEnd(), .ParaMaxByteLength - 1) = True Then
					writeData = LL50ACommon.ResizeStringdata(dispValue, .ParaMaxByteLength)
				Else
					ParaTypeDivision = True
				End If

			' IREL_STR accepts a number, the OFF text, or a sign name. A number must have display
			' data at the owner. The OFF text is written as "0". A sign name is upper-cased and
			' resolved through its parameter number to an index.
			ElseIf .ParaType = LL50ACommon.InputType.IREL_STR Then  'Yシーケンス名称入力対応
				' 数字か？
				If IsNumeric(dispValue) = True Then
					' 数字である
					writeData = dispValue
					' Yコードのタイトルを取得
					dispValue = Me._myOwner.GetIrelayDispData(writeData)
					If String.IsNullOrEmpty(dispValue) Then
						ParaTypeDivision = True
					End If
				Else     ' 文字である
					ParaTypeDivision = True

					If (dispValue.Equals(txtOFF)) Then
						ParaTypeDivision = False
						writeData = "0"
					Else

						' Yコードのタイトルか？
						Dim pNo As Integer = -1
						Dim idx As Integer = -1
						Dim bRet As Boolean

						' セグメントのタイトルかを判定し、Yコードの番号を取得する
						dispValue = dispValue.ToUpper()	' 文字を大文字に変換
						Call Me._myOwner.Host.PAR_GetParameterNoBySign(dispValue, pNo, _dllVersion, IL5A_Host.DLLType.NONE)
						bRet = Me._myOwner.Host.PAR_GetIRelayNo(pNo, idx, _dllVersion)
						If bRet = False Then
							writeData = "-1"
							ParaTypeDivision = True
						Else
							writeData = idx.ToString
							ParaTypeDivision = False
						End If
					End If
				End If

			Else
				Dim speci As Integer
				Dim NotLimit As Boolean
				' 指数部、小数点位置取得
				speci = CInt((.ParaAttr And &HF8) >> 3)
				NotLimit = False



				' A lone "-" entered for PNO_SEG_TMRT becomes the smallest negative step. With
				' TMRT_Sork it is -1. Otherwise it is -1 scaled by ParaDecimalPoint, so 1 decimal
				' place gives "-0.1" and 0 places gives "-1".
				If .paraKeyName.Equals("PNO_SEG_TMRT") And .TMRT_Sork = True And dispValue.Equals("-") Then
					dispValue = "-1"
				ElseIf .paraKeyName.Equals("PNO_SEG_TMRT") And .TMRT_Sork = False And dispValue.Equals("-") Then
					dispValue = (-1D * (10 ^ -.ParaDecimalPoint)).ToString
				Else
					dispValue = _myOwner.Host.FormatTE_PARA_ATB_STYLE_TimeFormat(dispValue, .ParaAttr)
				End If

				' For the hex kind, a value that equals the stored one once read as base 16 sets
				' NotLimit before ProcessingDivision is called. For example, "1A" against stored
				' "26" does this.
				If speci = 3 Then
					'16進数表示の時(TE_PARA_ATB_SPECI_HEXA)
					If .ParaData.Equals(CStr(Convert.ToInt32(dispValue, 16))) Then
						NotLimit = True
					End If
				ElseIf speci = 4 Then
					'TE_PARA_ATB_SPECI_SEC
					dispValue = _myOwner.Host.ExGlobalNumberToPeriodNumber(dispValue)
				End If

				' 処理の分別を行い、書き込みデータを確定する
				Me._myOwner.Host.ProcessingDivision(speci, dispValue, writeData, _dllVersion, ParaTypeDivision, NotLimit)

				' 小数点の表示位置を変換
				If .ParaType <> LL50ACommon.InputType.BIN_DECIMAL Then
					' The owner converts the decimal point back from display form to stored form
					' for non-BIN_DECIMAL types. This mirrors the True direction used when the
					' value is displayed.
					writeData = Me._myOwner.ChangeDecimalPoint(.paramNo, writeData, False, Me._ptnInfo.CurrentPattern, Me._ptnInfo.CurrentSegment)
				End If

			End If
		End With

		If ParaTypeDivision = True Then
			Me._myOwner.Host.NeptuneMsgBox(My.Resources.MSG_E_INPUT, MsgBoxStyle.Exclamation)
		End If
	End Function

	''' <summary>
	''' Returns True, after showing the error message, when a non-string write value is not numeric.
	''' String types always pass.
	''' </summary>
	Private Function NumericCheck(ByVal writeData As String, ByVal paraInfo As ParameterInfomation) As Boolean
		NumericCheck = False
		With paraInfo
			If (.ParaType <> LL50ACommon.InputType.HE_STRING_) Then
				If (Not IsNumeric(writeData)) Then
					Me._myOwner.Host.NeptuneMsgBox(My.Resources.MSG_E_INPUT, MsgBoxStyle.Exclamation)
					NumericCheck = True
				End If
			End If
		End With
	End Function

	''' <summary>
	''' Stops the one-shot timer that CellValidating starts and clears UpdateFlg, so at most the
	''' events of one edit skip validation.
	''' </summary>
	Private Sub UpdateTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpdateTimer.Tick
		UpdateTimer.Stop()
		UpdateFlg = False
	End Sub
#End Region


#Region "Pattern,Segment情報の取得　他"

	''' <summary>
	''' Fills the pattern information from host parameters that are looked up by name. paramNo and
	''' val are reused for each lookup, so each read uses the number found just before it.
	''' </summary>
	Friend Sub getPatternInformation(ByRef p As PatternInfo)
		' 最大パターン数の取得
		Dim paramNo As Integer = 0	' パラメータ番号
		Dim val As String = String.Empty	' データ取得用

		Me._myOwner.Host.PAR_GetParameterNoByName("PNO_PRG_PTN_MAX", paramNo, PARA_VER, IL5A_Host.DLLType.NONE)
		Me._myOwner.Host.PAR_GetParameter(paramNo, val, PARA_VER, IL5A_Host.DLLType.NONE)
		p.MaxPattern = LL50ACommon.ConvertPRG_PTN_MAX(val)	' 最大パターン数の取得
		Me._myOwner.Host.PAR_GetParameterNoByName("PNO_PRG_SEG_MAX", paramNo, PARA_VER, IL5A_Host.DLLType.NONE)
		Me._myOwner.Host.PAR_GetParameter(paramNo, val, PARA_VER, IL5A_Host.DLLType.NONE)
		p.MaxSegument = Integer.Parse(val)

		p.PTN_USE = Me._myOwner.Host.GetPTN_USE(PARA_VER, 0, 0)

		p.MaxPVE = 0
		' MaxPVE is the number of segment parameters whose key starts with SEG_PTYn. For example,
		' three such keys give 3.
		For i As Integer = 0 To _paramSEGPRO.Count - 1
			If _paramSEGPRO(i).paraKeyName.StartsWith(SEG_PTYn) = True Then
				p.MaxPVE += 1
			End If
		Next

		Me._myOwner.Host.PAR_GetParameterNoByName("PNO_PROG_SEGT", paramNo, PARA_VER, IL5A_Host.DLLType.NONE)
		Me._myOwner.Host.PAR_GetParameter(paramNo, val, PARA_VER, IL5A_Host.DLLType.NONE)
		p.PROG_SEGT = Integer.Parse(val)

		' The segment maximum is asked for pattern 1 and used as the limit for every pattern.
		p.MaxSegumentByOnePattern = MyOwner.Host.GetPTN_MAX_SEG(PARA_VER, 1, IL5A_Host.DLLType.NONE)

		Me._myOwner.Host.PAR_GetParameterNoByName("PNO_PRG_PTN2_TRA", paramNo, PARA_VER, IL5A_Host.DLLType.NONE)
		Me._myOwner.Host.PAR_GetParameter(paramNo, val, PARA_VER, IL5A_Host.DLLType.NONE)
		p.PRG_PTN2_TRA = Integer.Parse(val)

	End Sub

#End Region

End Class


''' <summary>
''' A dialog for editing the constant registers of the owner's ladder data in a grid with three
''' columns: the value, a combo box for the decimal place, and a read-only range text. Load builds
''' the columns and one row per register, then fills the cells. Only after that does it clear the
''' initial flag that the grid handlers check. CellValidating checks and reformats each edit, and
''' CellValidated and FormClosing both copy the whole grid back into ConstRegister. Key presses in
''' the value column and combo changes mark the owner's data as modified. MyOwner must be assigned
''' before the form loads, because every step reads through it.
''' </summary>
Public Class ConstValueSetForm

#Region "使用棋子の定義"

    ''' <summary>
    ''' Source of LadderData, combo lists, number formatting, message boxes and the key checker; it
    ''' is set only through MyOwner and is never checked for Nothing.
    ''' </summary>
    Private _myOwner As Base                            ' 呼び出し元
    ''' <summary>
    ''' Stays True until Load has filled the grid, so the cell events raised while cells are
    ''' populated do not validate or call GetData on a half-built grid.
    ''' </summary>
    Private _initialFlg As Boolean = True               ' Form初期化中フラグ
    ''' <summary>
    ''' Snapshot of the owner's Modified flag at load; when it was already True, SetModified leaves
    ''' the owner's flag alone.
    ''' </summary>
    Private _modified As Boolean = False                ' 変更前フラグ
    ''' <summary>
    ''' Holds the Cancel outcome of the most recent CellValidating that got past the initial check,
    ''' so a caller can tell whether the last cell edit was rejected.
    ''' </summary>
    Private _validationCancel As Boolean = False        ' 入力チェックキャンセルフラグ
    ''' <summary>
    ''' When True, invalid input is still rejected, but no message box is shown and the edit is not
    ''' rolled back.
    ''' </summary>
    Private _ladderClose As Boolean = False             ' ラダー窓を閉じるフラグ

#End Region

#Region "グリッドのカラムインデックス定数定義"

    ''' <summary>
    ''' Matches the order in which InitDataGridView creates the columns; several lines use the
    ''' literal indexes 0, 1 and 2 instead, so both must stay in step.
    ''' </summary>
    Private Enum GridColumnIndex

        Constant = 0
        DecimalPlace = 1
        SettingRange = 2
    End Enum

#End Region

#Region "メンバー定数の定義"

    ''' <summary>
    ''' 呼び出し元の設定
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property MyOwner() As Base

        Set(ByVal value As Base)
            ' There is no getter, so the form can only use the owner given here, and it must be
            ' set before Show.
            _myOwner = value
        End Set

    End Property

    ''' <summary>
    ''' 初期処理中フラグ
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Friend Property InitialFlg() As Boolean

        Set(ByVal value As Boolean)
            _initialFlg = value
        End Set

        Get
            Return _initialFlg
        End Get

    End Property

    ''' <summary>
    ''' 入力チェックキャンセル設定
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public ReadOnly Property ValidationCancel() As Boolean

        Get
            ' Starts each validation as the incoming e.Cancel and is rewritten whenever a check
            ' cancels, so it reflects only the latest validated cell.
            Return _validationCancel
        End Get

    End Property

    ''' <summary>
    ''' ラダー窓を閉じる通知
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property LadderClose() As Boolean

        Set(ByVal value As Boolean)
            ' Set by the caller when the ladder window is closing, so validation failures during
            ' that close stay silent.
            _ladderClose = value
        End Set

    End Property

#End Region

#Region "FORMイベントプロシージャ"
    ''' <summary>
    ''' Form起動
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ConstValueSetForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The columns and rows must exist before SetData writes cells, and the flag is cleared
        ' only after both, so the fill does not trigger validation or write-back.
        InitDataGridView()
        SetData()
        _initialFlg = False

        ' 変更前フラグを設定する
        _modified = _myOwner.LadderData.Modified

    End Sub

    ''' <summary>
    ''' グリッド入力値検証処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridConstValue_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles GridConstValue.CellValidating

        ' Skips the cell events raised while Load is still filling the grid.
        If _initialFlg = True Then
            Return
        End If

        ' 入力値検証結果をメンバー変数にセット
        _validationCancel = e.Cancel

        ' 対象の列(0,1列目)以外は検証対象としない
        If e.ColumnIndex <> GridColumnIndex.Constant AndAlso e.ColumnIndex <> GridColumnIndex.DecimalPlace Then
            ' The range column is read-only display text, so only value and decimal-place edits
            ' are checked.
            Return
        End If

        ' sender.EditingControlが有効な場合のみ処理を行う
        If DirectCast(sender, DataGridView).EditingControl Is Nothing Then
            ' Without an active editing control the cell was not edited, so there is nothing to
            ' check or reformat.
            Return
        End If

        Dim convertedValueStr As String     ' 整形された数値
        Dim oldDecimalPlace As String       ' 変更前の小数表示内容
        Dim newDecimalPlace As String       ' 変更後の小数表示内容
        Dim decimalPlaceValue As Integer

        Dim lower As String
        Dim upper As String
        Dim rangeValue As String

        'グリッド第1列目を手入力された場合に、整形前にチェックを行う
        If e.ColumnIndex = 0 Then
            Dim checkValue As String    ' 設定値

            checkValue = e.FormattedValue.ToString.Trim
            ' An empty or blank value is rejected outright rather than treated as zero.
            If String.Empty.Equals(checkValue) Then
                e.Cancel = True
                If _ladderClose = False Then
                    _myOwner.NeptuneMsgBox(My.Resources.MSG_N_CONST_NO_DATA, MsgBoxStyle.Exclamation)    ' データがない旨のメッセージを表示する
                    ' After the message, the cell returns to its value from before the edit; when
                    ' _ladderClose is True, the bad text is left but still cancelled.
                    DirectCast(sender, DataGridView).CancelEdit()   ' メッセージを閉じた後編集前の状態に戻す
                End If
                ' Recorded again because e.Cancel changed after it was first captured.
                _validationCancel = e.Cancel
                Return
            Else
                Dim dummy As Double
                ' Only text that parses as a Double under the current culture reaches the later
                ' formatting and range steps, which call Double.Parse without a guard.
                If Double.TryParse(checkValue, dummy) = False Then
                    e.Cancel = True
                    If _ladderClose = False Then
                        _myOwner.NeptuneMsgBox(My.Resources.MSG_N_CONST_NOT_NUMERIC, MsgBoxStyle.Exclamation)    ' NaNの旨のメッセージを表示する
                        DirectCast(sender, DataGridView).CancelEdit()                           ' メッセージを閉じた後編集前の状態に戻す
                    End If
                    _validationCancel = e.Cancel
                    Return
                End If
            End If

            ' Strips every occurrence of the DecimalFormatDelimiter resource text, so the length
            ' test below counts only the remaining characters.
            checkValue = checkValue.Replace(My.Resources.DecimalFormatDelimiter, String.Empty)

            'その直後に、設定範囲のチェックを行う
            ' 設定値の取得
            Dim selectionItemList() As SelectionItem = _myOwner.GetConstComboBoxList(_myOwner.LadderData.ConstRegister(e.RowIndex).ParamDNo)
            ' 変換後設定値がバイトサイズの最大値を超えている場合
            If StringCheck.GetByteCount(checkValue) > StringCheck.GetByteCount(selectionItemList(selectionItemList.Count - 1).DispItem) Then
                e.Cancel = True
                If _ladderClose = False Then
                    _myOwner.NeptuneMsgBox(My.Resources.MSG_N_CONST_OVERFLOW, MsgBoxStyle.Exclamation)
                    DirectCast(sender, DataGridView).CancelEdit()
                End If
                _validationCancel = e.Cancel
                Return
            End If
        End If

        ' Defaults for the two branches below; earlier returns mean only the value and
        ' decimal-place columns reach this point.
        convertedValueStr = String.Empty
        oldDecimalPlace = String.Empty
        decimalPlaceValue = 0

        If e.ColumnIndex = GridColumnIndex.Constant Then
            ' 値を変更した場合
            convertedValueStr = e.FormattedValue.ToString.Trim()
            ' When the value itself is edited, the decimal place comes from the committed value of
            ' the combo column.
            oldDecimalPlace = DirectCast(sender, DataGridView).Rows(e.RowIndex).Cells(1).Value.ToString
            ' 小数点位置のみを取得し、小数点以下の有効数を整形する
            decimalPlaceValue = Me.ConvertToDecimalPlace(oldDecimalPlace, e.RowIndex)
            ' 値が文字列の場合、数値に変換
            convertedValueStr = _myOwner.ConvertToFormatString(convertedValueStr, decimalPlaceValue, False)

        ElseIf e.ColumnIndex = GridColumnIndex.DecimalPlace Then
            ' 小数点の設定が変わった場合
            convertedValueStr = DirectCast(sender, DataGridView).Rows(e.RowIndex).Cells(0).Value.ToString().Trim()
            ' When the decimal place is edited, the new place comes from the pending combo text,
            ' and the value is the committed text of column 0, reformatted to that place.
            newDecimalPlace = e.FormattedValue.ToString
            ' 小数点位置を取得し、小数点以下の有効数を整形する
            decimalPlaceValue = Me.ConvertToDecimalPlace(newDecimalPlace, e.RowIndex)
            ' 値が文字列の場合、数値に変換
            convertedValueStr = _myOwner.ConvertToFormatString(convertedValueStr, decimalPlaceValue, True)

        End If

        lower = String.Empty
        upper = String.Empty
        ' Lower and upper come back ByRef, formatted at the same decimal place as the value, so
        ' both sides of the comparison share one scale.
        rangeValue = GetRangeData(e.RowIndex, decimalPlaceValue, lower, upper)

        '定義範囲を超える値が入力された場合
        If (Double.Parse(lower) > Double.Parse(convertedValueStr)) OrElse (Double.Parse(upper) < Double.Parse(convertedValueStr)) Then
            e.Cancel = True
            If _ladderClose = False Then
                _myOwner.NeptuneMsgBox(My.Resources.MSG_N_CONST_OVERFLOW, MsgBoxStyle.Exclamation)
                DirectCast(sender, DataGridView).CancelEdit()
            End If
            _validationCancel = e.Cancel
            Return

        End If

        ' 変換後の値を再設定する

        If e.ColumnIndex = GridColumnIndex.Constant Then
            'フォーマットされた値をセットする
            DirectCast(sender, DataGridView).EditingControl.Text = _myOwner.ConvertToFormatString(convertedValueStr, decimalPlaceValue, True)
        ElseIf e.ColumnIndex = GridColumnIndex.DecimalPlace Then
            'フォーマットされた値をセットする
            DirectCast(sender, DataGridView).Rows(e.RowIndex).Cells(0).Value = _myOwner.ConvertToFormatString(convertedValueStr, decimalPlaceValue, True)
        End If
        ' Whichever column was edited, the range text is rewritten with bounds formatted at the
        ' decimal place just validated.
        DirectCast(sender, DataGridView).Rows(e.RowIndex).Cells(2).Value = rangeValue

    End Sub

    ''' <summary>
    ''' グリッドデータ確定処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridConstValue_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridConstValue.CellValidated

        ' The same guard as in validation: no write-back while Load is populating the grid.
        If _initialFlg = True Then

            Return
        End If

        ' Each accepted cell copies the whole grid back into ConstRegister, so the owner's data
        ' always follows the grid; this relies on column 0 holding Double-parsable text.
        GetData()


    End Sub

    ''' <summary>
    ''' グリッドの１カラムテキスト変更時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridConstValue_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles GridConstValue.EditingControlShowing

        ' Editing controls shown during the initial fill are left unconfigured.
        If _initialFlg = True Then
            Return
        End If

        ' テキストボックス
        If TypeOf e.Control Is DataGridViewTextBoxEditingControl Then

            Dim grid As DataGridView = DirectCast(sender, DataGridView)
            Dim txt As DataGridViewTextBoxEditingControl = DirectCast(e.Control, DataGridViewTextBoxEditingControl)
            ' The value cell takes only numeric keys, so the IME is turned off for it.
            txt.ImeMode = ImeMode.Disable

            ' コンテキストメニュー
            txt.ContextMenuStrip = New ContextMenuStrip

            ' 変更ハンドラを削除
            RemoveHandler txt.KeyPress, AddressOf ConstCellKeyPress

            ' 変更ハンドラを追加
            If grid.CurrentCell.ColumnIndex = GridColumnIndex.Constant Then
                ' DataGridView reuses one editing control across cells, so the handler is removed
                ' first and added back only for the value column; this avoids stacked
                ' subscriptions and keeps the key filter off other text cells.
                AddHandler txt.KeyPress, AddressOf ConstCellKeyPress
            End If

            ' コンボボックス
        ElseIf TypeOf e.Control Is DataGridViewComboBoxEditingControl Then
            Dim grid As DataGridView = DirectCast(sender, DataGridView)
            Dim combo As DataGridViewComboBoxEditingControl = DirectCast(e.Control, DataGridViewComboBoxEditingControl)

            ' 余計な再表示を避けるため、変更ハンドラを削除
            RemoveHandler combo.SelectedIndexChanged, AddressOf ConstCellSelectedIndexChanged

            ' 小数点桁目の変更ハンドラを追加
            If grid.CurrentCell.ColumnIndex = GridColumnIndex.DecimalPlace Then
                ' The same remove-then-add pattern: only the decimal-place combo raises the
                ' modified notice.
                AddHandler combo.SelectedIndexChanged, AddressOf ConstCellSelectedIndexChanged
            End If

        End If

    End Sub

    ''' <summary>
    ''' formを閉じる処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ConstValueSetForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' The grid is written back on every close, and DialogResult is forced to OK, so the caller
        ' sees OK however the form was closed.
        GetData()


        '正常終了にする
        Me.DialogResult = System.Windows.Forms.DialogResult.OK

    End Sub

#End Region

#Region "初期データ設定処理"

    ''' <summary>
    ''' グリッド初期設定
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub InitDataGridView()

        With Me.GridConstValue

            ' Clearing both collections lets this method rebuild the grid from scratch if it is
            ' called again.
            .Rows.Clear()
            .Columns.Clear()

            '=======================================================
            'カラム生成
            '=======================================================
            Dim headerList() As String = {My.Resources.Constant, _
                                          My.Resources.DecimalPlace, _
                                          My.Resources.SettingRange}

            For columnIndex As Integer = 0 To headerList.Length - 1
                ' Each pass adds one text column. Sorting is disabled because row N must stay
                ' register N for SetData, GetData and validation.
                .ColumnCount += 1
                .Columns(columnIndex).HeaderCell.Value = headerList(columnIndex)
                .Columns(columnIndex).SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            '=======================================================
            '行生成
            '=======================================================
            For rowIndex As Integer = 0 To _myOwner.LadderData.ConstRegister.GetUpperBound(0)

                ' One row per ConstRegister element, from index 0 to GetUpperBound(0).
                .RowCount += 1

                'セル０(定数名)を生成（テキスト型にする）
                .Item(0, rowIndex) = New DataGridViewTextBoxCell()

                'セル１を生成（コンボボックス型にする)
                '--------------------------------------------
                Dim comboCell As New DataGridViewComboBoxCell()
                'コンボボックスに項目をセットする
                For Each item As SelectionItem In _
                        _myOwner.GetConstComboBoxList(_myOwner.LadderData.ConstRegister(rowIndex).ParamDNo)

                    ' The combo text is built by the same GetSeletionDispString call that
                    ' ConvertToDecimalPlace compares against, so a chosen text can be mapped back
                    ' to a place.
                    comboCell.Items.Add(LL50ACommon.GetSeletionDispString(item.Item, item.DispItem))

                Next
                .Item(1, rowIndex) = comboCell

                'セル２を生成（編集不許可にしてグレーアウトする）
                '---------------------------------------------
                .Item(2, rowIndex) = New DataGridViewTextBoxCell()
                ' The range cell is display-only; CellValidating rewrites it after each accepted
                ' edit.
                .Item(2, rowIndex).ReadOnly = True
                .Item(2, rowIndex).Style.BackColor = System.Drawing.Color.LightYellow

            Next

            '=======================================================
            '属性設定
            '=======================================================
            'ヘッダーの自動調節
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders

            '全てのカラム幅を自動計算し、調整する
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

            '複数選択不許可
            .MultiSelect = False

            'セル単位選択
            .SelectionMode = DataGridViewSelectionMode.CellSelect

            '行追加処理禁止
            .AllowUserToAddRows = False

            '行削除処理禁止
            .AllowUserToDeleteRows = False

            '定数設定窓はデータの上書きのみ
            .EditMode = DataGridViewEditMode.EditOnEnter

        End With

    End Sub

    ''' <summary>
    ''' 設定データ設定処理
    ''' </summary>
    ''' <remarks></remarks>
    Friend Sub SetData()

        Dim placeValue As Integer

        With Me.GridConstValue

            For rowIndex As Integer = 0 To _myOwner.LadderData.ConstRegister.GetUpperBound(0)

                ' The register's Sign labels the row header.
                .Rows(rowIndex).HeaderCell.Value = _myOwner.LadderData.ConstRegister(rowIndex).Sign
                ' The stored DecimalPlace is used both to format the value and, below, as a
                ' position in the selection list.
                placeValue = _myOwner.LadderData.ConstRegister(rowIndex).DecimalPlace
                Dim constValue As String = _myOwner.ConvertToFormatString(_myOwner.LadderData.ConstRegister(rowIndex).Data.ToString, placeValue, False)
                .Rows(rowIndex).Cells(0).Value = constValue
                Dim items() As SelectionItem = _myOwner.GetConstComboBoxList(_myOwner.LadderData.ConstRegister(rowIndex).ParamDNo)

                ' This selects the combo entry at position placeValue; ConvertToDecimalPlace maps
                ' back through each item's Value, so the round trip holds when an item's Value
                ' equals its position.
                .Rows(rowIndex).Cells(1).Value = LL50ACommon.GetSeletionDispString(items(placeValue).Item, items(placeValue).DispItem)

                ' 設定範囲
                .Rows(rowIndex).Cells(2).Value = GetRangeData(rowIndex, placeValue)

            Next

        End With

    End Sub

    ''' <summary>
    ''' 設定範囲文字列取得処理
    ''' </summary>
    ''' <param name="index"></param>
    ''' <param name="place"></param>
    ''' <param name="lower"></param>
    ''' <param name="upper"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetRangeData(ByVal index As Integer, _
                                  ByVal place As Integer, _
                                  Optional ByRef lower As String = "", _
                                  Optional ByRef upper As String = "") As String

        ' The template resource contains the @LOWERDATA@ and @UPPERDATA@ markers, which are
        ' replaced with the formatted bounds.
        Dim ret As String = My.Resources.RangeConstant

        '' ==============================================================================
        '' [処理]上限値、下限値取得
        ''   下限<=値<=上限
        '' ==============================================================================
        ' 下限定義値を変換する
        lower = _myOwner.ConvertToFormatString(_myOwner.LadderData.ConstRegister(index).Lower.ToString, place, True)
        ' 下限値を整形された値に設定
        ret = ret.Replace("@LOWERDATA@", lower)
        ' 上限定義値を変換する
        upper = _myOwner.ConvertToFormatString(_myOwner.LadderData.ConstRegister(index).Upper.ToString, place, True)
        ' 上限値を整形された値に設定
        ret = ret.Replace("@UPPERDATA@", upper)

        ' SetData uses only this text; CellValidating also needs the ByRef bounds for its numeric
        ' comparison.
        Return ret

    End Function

#End Region

#Region "データ取得処理"

    ''' <summary>
    ''' グリッドのデータを取得してメンバー変数に保持する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetData()

        ' 設定データ取得
        For rowIndex As Integer = 0 To Me.GridConstValue.RowCount - 1
            ' Row index equals register index, which holds because rows are created in register
            ' order and cannot be sorted, added or deleted.
            With _myOwner.LadderData.ConstRegister(rowIndex)
                .Data = Double.Parse(Me.GridConstValue.Rows(rowIndex).Cells(0).Value.ToString)
                ' The combo text is turned back into a decimal place by searching this register's
                ' list.
                .DecimalPlace = Me.ConvertToDecimalPlace(Me.GridConstValue.Rows(rowIndex).Cells(1).Value.ToString, rowIndex)
            End With
        Next

    End Sub

    ''' <summary>
    ''' フォーマットされた文字列を小数桁目に変換
    ''' </summary>
    ''' <param name="format"></param>
    ''' <param name="rowIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConvertToDecimalPlace(ByVal format As String, ByVal rowIndex As Integer) As Integer
        ' 設定値の取得
        Dim selectionItemList() As SelectionItem = _myOwner.GetConstComboBoxList(_myOwner.LadderData.ConstRegister(rowIndex).ParamDNo)
        ' Holds the display text of each candidate during the search.
        Dim formatedValue As String = String.Empty

        ' Linear search over this register's list, comparing display text built exactly as in
        ' InitDataGridView.
        For decimalPlace As Integer = 0 To selectionItemList.Count - 1
            formatedValue = LL50ACommon.GetSeletionDispString(selectionItemList(decimalPlace).Item, selectionItemList(decimalPlace).DispItem)
            If formatedValue.Equals(format) Then
                ' Returns the item's Value, not its position in the list.
                Return selectionItemList(decimalPlace).Value
            End If
        Next

        ' Text that matches no entry, such as an empty string, yields place 0.
        Return 0

    End Function

#End Region

#Region "セルのテキスト入力値検証"

    ''' <summary>
    ''' 値のキー操作時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ConstCellKeyPress(ByVal sender As Object, _
                                  ByVal e As System.Windows.Forms.KeyPressEventArgs)

        Dim checkString As String                       ' チェック対象文字列
        Dim start As Integer                            ' チェック対象の開始位置
        Dim length As Integer                           ' チェック対象の長さ
        Dim decimalPlaceValue As Integer                ' 小数点第ｎ位
        Dim decimalPlaceValueStr As String              ' 小数点第ｎ位文字列
        Dim editingInputNum As Integer                  ' チェック対象文字数
        Dim d As DataGridViewTextBoxEditingControl

        d = DirectCast(sender, DataGridViewTextBoxEditingControl)

        checkString = DirectCast(d, TextBox).Text
        start = d.SelectionStart
        ' The caret position and selection length let the checker judge the text as it will be
        ' once the key replaces the selection.
        length = d.SelectionLength
        ' 入力中の数字（小数点前： 有効桁数）
        editingInputNum = 5

        ' 小数点第ｎ位文字列を取得
        decimalPlaceValueStr = Me.GridConstValue.Rows(d.EditingControlRowIndex).Cells(1).Value.ToString
        ' The committed combo value of the same row sets how many decimals may be typed.
        decimalPlaceValue = Me.ConvertToDecimalPlace(decimalPlaceValueStr, d.EditingControlRowIndex)

        ' 小数点以下の有効数を減じた値を、有効数とする
        editingInputNum = editingInputNum - decimalPlaceValue

        ' デジタル数値キー判定
        If _myOwner.Host.NumKeyPressCheck(Asc(e.KeyChar), _
                                          InputType.DEC, _
                                          checkString, _
                                          start, _
                                          length, _
                                          editingInputNum, _
                                          decimalPlaceValue, _
                                          0) = True Then
            ' A True result from the checker marks the key as handled, so the character is not
            ' inserted.
            e.Handled = True
        End If

        ' Runs for every key press, including rejected ones, so pressing any key in the value cell
        ' counts as a change.
        SetModified(True)

    End Sub

    ''' <summary>
    ''' コンボボックスの変更イベント処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ConstCellSelectedIndexChanged(ByVal sender As System.Object, _
                                               ByVal e As System.EventArgs)

        ' 設定値の更新用
        If _initialFlg = True Then Return

        ' The decimal-place combo always counts as a change once initialization has finished.
        SetModified(True)
    End Sub

    ''' <summary>
    ''' 変更済フラグ設定
    ''' </summary>
    ''' <param name="value"></param>
    ''' <remarks></remarks>
    Private Sub SetModified(ByVal value As Boolean)

        ' When the data was already modified at load, this leaves it untouched; otherwise it
        ' passes the value through to the owner's Modified flag.
        If _modified = True Then
            Return
        End If

        _myOwner.LadderData.Modified = value

    End Sub

#End Region

End Class

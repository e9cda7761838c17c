' Lets the parameter grids accept relay and register signs by drag and drop, sets up cell editors,
' supplies the initial value and range text for the selected row, and validates and writes edited
' values. A row's kind is decided by the background colour of column 1, compared with
' _irelayBackcolor and _dregbackcolor. DataGridView_DragDrop places the sign in the text editor
' and ends the edit, so a dropped value takes the same path as typed input. DataGridView_CellEnter
' records the column in _currentCol, and DataGridView_CellValidating only acts on that column.
' Validation runs ParaTypeDivision, then NumericCheck, then LimitCheck, which writes through Host
' and reads the stored value back for display.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class Base
    Implements jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR

#Region "定数の定義"
    'パラメータ設定レベルの値

#End Region

#Region "プロパティ"
#End Region

#Region "Constants"

#End Region

#Region "パラメータ画面共通処理"

    ''' <summary>
    ''' パラメータ設定画面(レベル(Ⅱ設定),レベル(Ⅲ設定))でドラッグオーバー実行時処理
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">ドラッグイベントデータ</param>
    ''' <param name="paraInfo">パラメータ情報リスト</param>
    Public Sub DataGridView_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByVal paraInfo() As ParameterInfomation, _
                                     ByVal sheetNo As Integer, _
                                     ByVal menuIndex As Integer, _
                                     ByVal groupNum As Integer) Implements jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.DataGridView_DragOver

        ' ドロップ データの種類を教える
        Dim DregiInfo As IL5A_Host.DRegisterInfo = e.Data.GetData(GetType(IL5A_Host.DRegisterInfo))

        ' Set to None first, so every early exit below refuses the drop; only the final limit
        ' check turns it into Copy.
        e.Effect = DragDropEffects.None

        ' Drags that carry anything other than a DRegisterInfo are refused.
        If Not e.Data.GetDataPresent(GetType(IL5A_Host.DRegisterInfo)) Then
            Exit Sub
        End If

        Dim dgv As DataGridView = CType(sender, DataGridView)

        ' Drag coordinates are screen coordinates, so they are converted to grid client
        ' coordinates before the hit test.
        Dim clientpoint As Point = dgv.PointToClient(New Point(e.X, e.Y))
        Dim row As Integer = dgv.HitTest(clientpoint.X, clientpoint.Y).RowIndex

        ' HitTest gives -1 as RowIndex for points that are not over a row, such as headers or
        ' empty space below the rows.
        If row < 0 Then
            Exit Sub
        End If

        If row > dgv.RowCount - 1 Then
            Exit Sub
        End If

        Dim backColor As Integer = dgv(1, row).Style.BackColor.ToArgb

        'DRegister grid ==> DRegister
        If backColor = _irelayBackcolor And DregiInfo.fromDRegTree = True Then
            Exit Sub
        End If

        'IRelay grid ==> IRelay
        If backColor = _dregbackcolor And DregiInfo.fromDRegTree = False Then
            Exit Sub
        End If

        If backColor = _irelayBackcolor Or backColor = _dregbackcolor Then
            'データの貼付

            Dim DregNo As Integer = -1

            ' The dragged item is turned into the number that would be stored. Relay rows use
            ' PAR_GetIRelayNo, and register rows use PAR_DRegNo plus one.
            If backColor = _irelayBackcolor Then
                'i相リレー画面の場合
                Host.PAR_GetIRelayNo(DregiInfo.pNo, DregNo, _dllVersion)
            Else
                'd相リレー画面の場合
                Dim Num As Integer = 0
                Host.PAR_DRegNo(DregiInfo.pNo, DregNo, Num, _dllVersion)
                ' This is the same +1 that ParaTypeDivision applies to typed register signs, so
                ' drag-over and typed input check the same number; a register number of 4 from
                ' Host is tested as 5.
                DregNo += 1
            End If

            '設定位置のパラメータを取得
            Dim paraLevel As Integer = GetDispLevl(_LEVLPARA)

            'ドラッグ元のパラメータを取得
            Dim key As String = ""
            Dim DragParaNo(1) As Integer


            ' The grid row index is used directly as an index into paraInfo, so paraInfo must be
            ' ordered like the grid rows; the key is then looked up again to find the matching
            ' parameter number.
            key = paraInfo(row).paraKeyName

            Dim paramindex As Integer = GetParameterIndex(paraInfo, key)

            ' GetParameterIndex gives -1 when the key is not found, and the drop stays refused.
            If paramindex = -1 Then
                Exit Sub
            End If

            Dim DropParaNo As Integer = paraInfo(paramindex).paramNo

            '赤色限定なし
            If (backColor = _irelayBackcolor) Then
                If ChekcRegister(DregiInfo, Host.DebugMode) = False Then
                    Exit Sub
                End If
            End If

            ' Copy is allowed only when Host accepts the resolved number for the target parameter;
            ' LimitCheck runs the same check before it writes.
            If Host.PAR_IsNotLimitPara(DropParaNo, DregNo.ToString, _dllVersion) Then
                e.Effect = DragDropEffects.Copy
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns False unless bit value 32 of RegisterEnabledBit is set, and also returns False when
    ''' bit value 4 is set outside debug mode. For example, 36 (32+4) passes only in debug mode, 32
    ''' always passes, and 4 never passes.
    ''' </summary>
    Private Function ChekcRegister(ByVal DregiInfo As IL5A_Host.DRegisterInfo, ByVal debugMode As Boolean) As Boolean
        Dim result As Boolean = True
        ' Permit drag from  iRegister  "CPU Operation" is OFF
        If (DregiInfo.RegisterEnabledBit And 32) <> 32 Then
            result = False
        End If

        ' Permit drag for debug mode is true  and iRegister is enable debug
        If ((DregiInfo.RegisterEnabledBit And 4) = 4) AndAlso debugMode = False Then
            result = False
        End If

        Return result
    End Function
    ''' <summary>
    ''' (レベル(Ⅱ設定),レベル(Ⅲ設定))でドロップされた時の処理
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">ドラッグイベントデータ</param>
    ''' <param name="TextEditCtrl">テキストコントロール</param>
    Public Sub DataGridView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByRef TextEditCtrl As DataGridViewTextBoxEditingControl) Implements jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.DataGridView_DragDrop
        Dim DregiInfo As IL5A_Host.DRegisterInfo = e.Data.GetData(GetType(IL5A_Host.DRegisterInfo))
        Dim dispValue As String = "1"

        Dim dgv As DataGridView = CType(sender, DataGridView)

        Dim clientpoint As Point = dgv.PointToClient(New Point(e.X, e.Y))
        Dim row As Integer = dgv.HitTest(clientpoint.X, clientpoint.Y).RowIndex

        ' Repeats the data, position and row-kind checks of DataGridView_DragOver, so a drop only
        ' writes to a row of the matching kind.
        If Not e.Data.GetDataPresent(GetType(IL5A_Host.DRegisterInfo)) Then
            Exit Sub
        End If

        If row < 0 Then
            Exit Sub
        End If

        If row > dgv.RowCount - 1 Then
            Exit Sub
        End If

        Dim backColor As Integer = dgv(1, row).Style.BackColor.ToArgb

        'DRegister grid ==> DRegister
        If backColor = _irelayBackcolor And DregiInfo.fromDRegTree = True Then
            Exit Sub
        End If

        'IRelay grid ==> IRelay
        If backColor = _dregbackcolor And DregiInfo.fromDRegTree = False Then
            Exit Sub
        End If

        If backColor = _irelayBackcolor Or backColor = _dregbackcolor Then
            'データの貼付
            dgv.CurrentCell = dgv(1, row)
            ' Puts the sign into the editing control and ends the edit, so the dropped value goes
            ' through the same CellValidating conversion, limit check and write as typed input.
            ' TextEditCtrl must refer to the control that BeginEdit opens.
            dgv.BeginEdit(True)
            TextEditCtrl.Text = DregiInfo.sDRegMark
            dgv.EndEdit()

        End If

    End Sub

    ''' <summary>
    ''' (レベル(Ⅱ設定),レベル(Ⅲ設定))で編集モードのコントロールが表示されている時の処理
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    ''' <param name="TexteditCtrl">テキストコントロール</param>
    ''' <param name="CBoxEditCtrl">コンボボックスコントロール</param>
    Public Sub DataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs, ByVal paraInfo As ParameterInfomation, ByRef TexteditCtrl As System.Windows.Forms.DataGridViewTextBoxEditingControl, ByRef CBoxEditCtrl As System.Windows.Forms.DataGridViewComboBoxEditingControl) Implements jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.DataGridView_EditingControlShowing

        ' This is an exact type match, so any other editor type falls through to the combo box
        ' test below.
        If e.Control.GetType Is GetType(DataGridViewTextBoxEditingControl) Then

            Select Case paraInfo.ParaType

                Case 11, 12  '11:I Relay or 12:D Register

                    Dim txtBox As TextBox = TryCast(e.Control, TextBox)
                    If txtBox IsNot Nothing Then

                        ' Suggestions come from a custom list that is rebuilt each time the editor
                        ' is shown, so each relay or register cell gets its own candidates.
                        txtBox.AutoCompleteMode = AutoCompleteMode.SuggestAppend
                        txtBox.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource

                        Dim autoCompleteSource As New AutoCompleteStringCollection
                        Dim autoCompleteCandidateList As String() = Nothing

                        ' Relay candidates are the shared _AutoCompleteCandidateList field.
                        ' Register candidates are built for each parameter from its upper and
                        ' lower bounds and its number.
                        If paraInfo.ParaType = 11 Then
                            'I Relay
                            autoCompleteCandidateList = _AutoCompleteCandidateList
                        Else
                            'D Register
                            Dim Dupper As Integer = paraInfo.ParaUpper
                            Dim Dlower As Integer = paraInfo.ParaLower

                            autoCompleteCandidateList = CreateDRegAutoCompleteCandidateList(_nept, Dupper, Dlower, paraInfo.paramNo)
                        End If

                        autoCompleteSource.AddRange(autoCompleteCandidateList)
                        txtBox.AutoCompleteCustomSource = autoCompleteSource
                    End If
            End Select
            ' Passed back ByRef so the caller holds the current text editor; DataGridView_DragDrop
            ' writes the dropped sign through this same reference.
            TexteditCtrl = CType(e.Control, DataGridViewTextBoxEditingControl)
            TexteditCtrl.ImeMode = ImeMode.Disable
            'Clear ContextMenu for IrelayText and DRegister
            TexteditCtrl.ContextMenuStrip = New ContextMenuStrip

            ' The grid reuses its editing control across cells, so autocomplete switched on for a
            ' relay or register cell has to be switched off again for other types.
            If Not (paraInfo.ParaType = 11) And Not (paraInfo.ParaType = 12) Then
                TexteditCtrl.AutoCompleteMode = AutoCompleteMode.None
            End If

            Exit Sub
        End If

        If e.Control.GetType Is GetType(DataGridViewComboBoxEditingControl) Then
            CBoxEditCtrl = CType(e.Control, DataGridViewComboBoxEditingControl)
            CBoxEditCtrl.ImeMode = ImeMode.Disable

            ' The combo editor is reused too. Removing the handler before adding it keeps DropDown
            ' from being handled twice, and removing a handler that is not attached does nothing.
            RemoveHandler CBoxEditCtrl.DropDown, AddressOf CBoxEditCtrl_DropDown
            AddHandler CBoxEditCtrl.DropDown, AddressOf CBoxEditCtrl_DropDown
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' セル選択が変更される時の処理
    ''' </summary>
    ''' <param name="e">イベントデータ</param>
    ''' <param name="RowIndex">行番号</param>
    ''' <param name="InitValue">初期値</param>
    ''' <param name="RangeValue">設定範囲を表す文字列(OUT)</param>
    ''' <param name="parameterIndex">パラメータ情報配列内でのindex</param>
    ''' <returns>真偽値</returns>
    Public Function DataGridView_CellEnter(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs, ByVal RowIndex As Integer, ByVal paraInfo() As ParameterInfomation, _
                                           ByVal sheetNo As Integer, _
                                           ByVal menuIndex As Integer, _
                                           ByVal groupNum As Integer, _
                                           ByRef InitValue As String, ByRef RangeValue As String, ByRef parameterIndex As Integer) As Boolean Implements jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.DataGridView_CellEnter
        Dim ParaNo As Integer
        Dim ParaType As Integer
        Dim UpperData As String = String.Empty
        Dim LowerData As String = String.Empty
        Dim ParaMaxValue As Double
        Dim ParaMinValue As Double
        Dim result As Boolean = False
        Dim key As String


        ' The display level is only used in the Host lookup for sheets other than 3.
        Dim paraLevel As Integer = GetDispLevl(_LEVLPARA)

        key = ""

        ' Reset first so DataGridView_CellValidating ignores edits in this cell unless the
        ' parameter below is resolved; it is set to e.ColumnIndex only after that.
        _currentCol = -1

        ' On sheet 3 the grid row maps straight to paraInfo. Other sheets ask Host for the key by
        ' sheet, menu, group, level and a 1-based row number, so row 0 is requested as 1.
        If sheetNo = 3 Then

            If RowIndex < 0 Then
                parameterIndex = -1
                Exit Function
            End If

            If RowIndex >= paraInfo.Length Then
                parameterIndex = -1
                Exit Function
            End If

            key = paraInfo(RowIndex).paraKeyName
        Else

            If Not Host.PAR_GetParaInfoByScreen(sheetNo, menuIndex, groupNum, paraLevel, RowIndex + 1, Nothing, key, Nothing, _dllVersion) Then
                parameterIndex = -1
                Exit Function
            End If

        End If



        '選択された行のparameterIndexを取得する
        parameterIndex = GetParameterIndex(paraInfo, key)

        ' result is still False here, so the caller gets no initial value or range for rows that
        ' cannot be resolved.
        If parameterIndex = -1 Then
            Return result
        End If

        If paraInfo.Length <= parameterIndex Then
            Return result
        End If

        _currentCol = e.ColumnIndex

        ParaNo = paraInfo(parameterIndex).paramNo
        ' The bounds from paraInfo are parsed as the starting values handed to PAR_GetLimitValue
        ' below.
        ParaMaxValue = Double.Parse(paraInfo(parameterIndex).ParaUpper)
        ParaMinValue = Double.Parse(paraInfo(parameterIndex).ParaLower)

        UpperData = String.Empty
        LowerData = String.Empty

        ' ParaType is taken from Host here, not from paraInfo, and it chooses which branch builds
        ' InitValue and RangeValue.
        Host.PAR_GetInitValue(ParaNo, InitValue, ParaType, _dllVersion)
        InitValue = ChangeDecimalPoint(ParaNo, Trim(InitValue), True)
        Host.PAR_GetLimitValue(ParaNo, ParaMaxValue, ParaMinValue, _dllVersion)

        ' Selection type 0 turns the stored numeric initial value into the item text through
        ' GetSelectionIndex. Types 8 and 9 show the current ParaData. Types 11 and 12 show the
        ' sign text. Only the remaining types get a range string.
        If ParaType = 0 Then
            InitValue = paraInfo(parameterIndex).ParaSelectItems(paraInfo(parameterIndex).GetSelectionIndex(CInt(InitValue))).Item
            RangeValue = String.Empty
        ElseIf (ParaType = 9) Or (ParaType = 8) Then
            InitValue = Trim(paraInfo(parameterIndex).ParaData)
            RangeValue = String.Empty
        ElseIf (ParaType = 11) Or (ParaType = 12) Then
            InitValue = GetIrelayDRegisterDispData(Trim(InitValue), ParaType)
            RangeValue = String.Empty
        Else
            ' The display style is bits 3 to 7 of ParaAttr. For example, ParaAttr &H23 And &HF8
            ' gives &H20, and shifting right by 3 gives 4.
            Dim DispStyle As Integer = (paraInfo(parameterIndex).ParaAttr And &HF8) >> 3
            ' For these styles the initial value and both bounds go through ProcessingDivision, so
            ' the range is shown in the same form as the value. Other styles get decimal-point
            ' placement and number formatting instead.
            If (DispStyle = 4) Or (DispStyle = 12) Or (DispStyle = 13) Or (DispStyle = 14) Then
                Dim Str As String = String.Empty
                UpperData = ParaMaxValue.ToString
                LowerData = ParaMinValue.ToString

                Host.ProcessingDivision(DispStyle, InitValue, Str, _dllVersion)
                Host.ProcessingDivision(DispStyle, UpperData, Str, _dllVersion)
                Host.ProcessingDivision(DispStyle, LowerData, Str, _dllVersion)
            Else
                UpperData = ChangeDecimalPoint(ParaNo, ParaMaxValue.ToString, True)
                LowerData = ChangeDecimalPoint(ParaNo, ParaMinValue.ToString, True)
                UpperData = Host.ExPeriodNumberToGlobalNumber(UpperData)
                LowerData = Host.ExPeriodNumberToGlobalNumber(LowerData)

            End If

            ' The SETTING_RANGE resource holds the @UPPERDATA@ and @LOWERDATA@ markers, which are
            ' replaced with the formatted bounds; with bounds 100 and 0, those two numbers appear
            ' in the text.
            Dim wrkString As String = My.Resources.SETTING_RANGE
            wrkString = Replace(wrkString, "@UPPERDATA@", UpperData)
            wrkString = Replace(wrkString, "@LOWERDATA@", LowerData)
            InitValue = InitValue
            RangeValue = wrkString
        End If

        ' True only when a parameter was resolved and InitValue and RangeValue were filled.
        result = True


        Return result
    End Function

    ''' <summary>
    ''' セルの検証を行う時の処理
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">イベントデータ</param>
    ''' <param name="paraInfo">パラメータ情報クラス</param>
    ''' <returns>検証処理の実施結果</returns>
    Public Function DataGridView_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs, _
                                      ByVal paraInfo As ParameterInfomation) As CellValidatingResult
        ' NoChange is returned when no edit is in progress or the cell is not in the column that
        ' DataGridView_CellEnter recorded.
        Dim resValue As CellValidatingResult = CellValidatingResult.NoChange

        ' Validation also fires when a cell loses focus without being edited; a missing editing
        ' control means there is nothing to check.
        If DirectCast(sender, DataGridView).EditingControl Is Nothing Then
            Return resValue
        End If

        If e.ColumnIndex <> _currentCol Then
            Return resValue
        End If

        With paraInfo

            ' A parameter whose stored data is empty is not validated, except string type 8, which
            ' may legitimately be empty.
            If String.IsNullOrEmpty(.ParaData) And .ParaType <> 8 Then
                Return CellValidatingResult.NoChange
            End If
            Dim cancel As Boolean = False

            ' FormattedValue holds the text typed or chosen in the editor.
            Dim dispData As String = e.FormattedValue.ToString
            Dim writeData As String = String.Empty


            ' Empty input is rejected with a message for every type except 8.
            If String.IsNullOrEmpty(dispData) And .ParaType <> 8 Then

                cancel = True

                Host.NeptuneMsgBox(My.Resources.MSG_E_INPUT, MsgBoxStyle.Exclamation)

            End If

            If Not cancel Then
                ' ParaTypeDivision converts the display text into the stored form in writeData;
                ' True means the input was rejected and the message has already been shown.
                cancel = ParaTypeDivision(e, paraInfo, sender, dispData, writeData)
            End If

            If Not cancel Then

                '変更した値がもとの値と等しい場合
                If Trim(.ParaData).Equals(writeData) Then

                    ' When the converted value equals the stored one, nothing is written. The
                    ' editor is reset to the formatted previous value, with time formats converted
                    ' the opposite way to other formats, and NoChange is returned.
                    Dim DispStyle As Integer = (.ParaAttr And &HF8) >> 3
                    Dim FstyleTime As Boolean = Host.IsTimeFormat(DispStyle)

                    If Not FstyleTime Then
                        DirectCast(sender, DataGridView).EditingControl.Text = Host.ExPeriodNumberToGlobalNumber(GetBeforeValue(paraInfo))
                    Else
                        DirectCast(sender, DataGridView).EditingControl.Text = Host.ExGlobalNumberToPeriodNumber(GetBeforeValue(paraInfo))
                    End If

                    Return CellValidatingResult.NoChange
                End If

                ' Rejects a writeData that is not numeric, except for type 8.
                cancel = NumericCheck(writeData, paraInfo)

                If .paraKeyName.Equals("PNO_PROG_SEGT") Then

                    ' The PNO_PROG_SEGT parameter needs a Yes to the confirmation before it is
                    ' written; any other answer cancels the edit.
                    Dim Result As Microsoft.VisualBasic.MsgBoxResult = Host.NeptuneMsgBox(My.Resources.MSG_Q_SEGT_CHECK, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
                    If Result <> MsgBoxResult.Yes Then
                        cancel = True
                    End If

                End If

                If Not cancel Then
                    ' LimitCheck both checks the value and writes it to Host, so nothing reaches
                    ' Host until every earlier step has passed.
                    cancel = LimitCheck(sender, paraInfo, dispData, writeData)
                End If
            End If

            ' On cancel, ReturnEditValue sets e.Cancel and restores the previous text, and
            ' CancelEdit then discards the edit.
            If cancel = False Then
                resValue = CellValidatingResult.OK
            Else
                resValue = CellValidatingResult.Canceled
                ReturnEditValue(sender, e, dispData, paraInfo)
                DirectCast(sender, DataGridView).CancelEdit()
            End If
        End With
        Return resValue
    End Function

    ''' <summary>
    ''' Returns True to reject. For every type except 8, writeData must pass IsNumeric; for example,
    ''' "12.5" passes and "12a" is rejected with a message.
    ''' </summary>
    Private Function NumericCheck(ByVal writeData As String, ByVal paraInfo As ParameterInfomation) As Boolean
        Dim result As Boolean = False

        With paraInfo
            If Not .ParaType = 8 AndAlso Not IsNumeric(writeData) Then

                Host.NeptuneMsgBox(My.Resources.MSG_E_INPUT, MsgBoxStyle.Exclamation)
                result = True

            End If
        End With

        Return result
    End Function

    ''' <summary>
    ''' 入力された値が不正な時の再描画処理
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">セルの検証イベント発生時のデータを表すオブジェクト</param>
    ''' <param name="dispValue">入力された表示用の値</param>
    ''' <param name="paraInfo">パラメータ情報クラス</param>
    Private Sub ReturnEditValue(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs, ByVal dispValue As String, ByVal paraInfo As ParameterInfomation)
        With paraInfo
            ' Cancelling the validation keeps the cell current, so the user stays in the cell that
            ' was rejected.
            e.Cancel = True
            ' For selection types 0 and 9 the combo box index is restored from ParaData, so
            ' ParaData must hold the item's numeric value.
            If .ParaType = 0 Or .ParaType = 9 Then
                DirectCast(sender, DataGridView).EditingControl.Text = .ParaData
                Dim DispSelect As ComboBox
                DispSelect = DirectCast(DirectCast(sender, DataGridView).EditingControl, ComboBox)
                DispSelect.SelectedIndex = .GetSelectionIndex(Integer.Parse(.ParaData))
            Else
                ' Other types get the formatted previous value, and the whole text is selected so
                ' the user can type over it.
                dispValue = GetBeforeValue(paraInfo)
                DirectCast(sender, DataGridView).EditingControl.Text = dispValue
                DirectCast(DirectCast(sender, DataGridView).EditingControl, DataGridViewTextBoxEditingControl).Select(0, DirectCast(sender, DataGridView).EditingControl.Text.Length)

            End If
        End With
    End Sub

    ''' <summary>
    ''' 変更前の値の取得
    ''' </summary>
    ''' <param name="ParamInfo">パラメータの表示情報</param>
    ''' <returns>変換後の表示形式に統一した値</returns>
    Private Function GetBeforeValue(ByVal ParamInfo As ParameterInfomation) As String
        ' Turns the stored ParaData into its display form. Types 11 and 12 become sign text. Other
        ' values are trimmed, except type 8, which keeps its spaces; they then go through
        ' ProcessingDivision for their display style and get decimal-point placement unless the
        ' type is 7.
        Dim Result As String

        With ParamInfo
            If .ParaType = 11 Or .ParaType = 12 Then

                Result = GetIrelayDRegisterDispData(.ParaData, .ParaType)

            Else

                If .ParaType <> 8 Then
                    Result = Trim(.ParaData)
                Else
                    Result = .ParaData
                End If

                Dim DispStyle As Integer = (.ParaAttr And &HF8) >> 3

                Host.ProcessingDivision(DispStyle, Result, String.Empty, _dllVersion)

                If Not .ParaType = 7 Then
                    Result = ChangeDecimalPoint(.paramNo, Result, True)
                End If

            End If

        End With

        Return Result

    End Function

    ''' <summary>
    ''' パラメータのタイプに応じた処理
    ''' </summary>
    ''' <param name="e">セルの検証イベント発生時のデータを表すオブジェクト</param>
    ''' <param name="paraInfo">スキャンパラメータ情報クラス</param>
    ''' <param name="DataGridView">rDataGridView</param>
    ''' <param name="dispValue">入力された表示用の値</param>
    ''' <param name="writeData">パラメータに設定する値(OUT)</param>
    ''' <returns>真偽値</returns>
    Public Function ParaTypeDivision(ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs, ByVal paraInfo As ParameterInfomation, ByVal DataGridView As DataGridView, ByRef dispValue As String, ByRef writeData As String) As Boolean

        ' Returns True to reject the input. writeData receives the value to store, and dispValue
        ' is also changed for the caller.
        Dim divResult As Boolean = False

        ' String type 8 keeps leading and trailing spaces as part of the value.
        If paraInfo.ParaType <> 8 Then
            dispValue = Trim(dispValue)
        End If

        With paraInfo
            If .ParaType = 0 Or .ParaType = 9 Then
                '選択リスト

                Dim DispSelect As DataGridViewComboBoxCell = DirectCast(DataGridView.Item(e.ColumnIndex, e.RowIndex), DataGridViewComboBoxCell)
                DispSelect.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

                ' The stored value is the Value of the ParaSelectItems entry at the position of
                ' the chosen text among the combo box items, so both lists must be in the same
                ' order.
                writeData = .ParaSelectItems(DispSelect.Items.IndexOf(e.FormattedValue)).Value.ToString

            ElseIf .ParaType = 8 Then
                '文字列入力

                If MaxBytes(dispValue.TrimEnd(New Char() {}), .ParaMaxByteLength - 1) = True Then
                    ' Text that MaxBytes accepts, checked against one byte less than
                    ' ParaMaxByteLength, is resized to ParaMaxByteLength bytes before storing;
                    ' anything else is rejected.
                    writeData = LL50ACommon.ResizeStringdata(dispValue, .ParaMaxByteLength)
                Else
                    divResult = True
                End If

            ElseIf .ParaType = 11 Then
                'IRelay

                If IsNumeric(dispValue) Then
                    'I Relay value is passed (No longer used?)
                    writeData = dispValue

                    ' A numeric entry is kept as it is, but it is accepted only if it maps to a
                    ' non-empty relay sign.
                    dispValue = GetIrelayDRegisterDispData(writeData, .ParaType)
                    If String.IsNullOrEmpty(dispValue) Then
                        divResult = True
                    End If
                Else
                    'Input text
                    divResult = True
                    ' The txtOFF text, in any letter case, is stored as 0.
                    If dispValue.Equals(txtOFF, StringComparison.CurrentCultureIgnoreCase) Then
                        ' I relay value is 0 in case of OFF
                        divResult = False
                        writeData = "0"
                    Else
                        Dim iRelayparaNo As Integer = -1
                        Dim iRelayNo As Integer = -1

                        'key 名称の取得
                        dispValue = dispValue.ToUpper
                        ' The sign is upper-cased before the lookup, then mapped from sign to
                        ' parameter number to relay number.
                        Host.PAR_GetParameterNoBySign(dispValue, iRelayparaNo, _dllVersion)


                        ' When the relay number cannot be resolved, writeData becomes "-1" and the
                        ' input is rejected.
                        If Host.PAR_GetIRelayNo(iRelayparaNo, iRelayNo, _dllVersion) = False Then
                            writeData = "-1"

                            divResult = True
                        Else
                            writeData = iRelayNo.ToString
                            divResult = False
                        End If
                    End If
                End If

            ElseIf .ParaType = 12 Then
                'DRegister

                If IsNumeric(dispValue) Then
                    'D Register value is passed (No longer used?)
                    writeData = dispValue

                    dispValue = GetIrelayDRegisterDispData(writeData, .ParaType)
                    If String.IsNullOrEmpty(dispValue) Then
                        divResult = True
                    End If
                Else
                    'Input text
                    divResult = True
                    If dispValue.Equals(txtOFF, StringComparison.CurrentCultureIgnoreCase) Then
                        ' D register value is 0 in case of OFF
                        divResult = False
                        writeData = "0"
                    Else
                        ' In this register branch the sign is passed to the lookup as it was
                        ' typed, without upper-casing.
                        Dim DregParaNo As Integer = -1
                        Dim DregNo As Integer = -1

                        'key 名称の取得
                        Host.PAR_GetParameterNoBySign(dispValue, DregParaNo, _dllVersion)

                        Dim num As Integer = 0

                        If Host.PAR_DRegNo(DregParaNo, DregNo, num, _dllVersion) = False Then
                            writeData = "-1"

                            divResult = True
                        Else
                            ' Adds one to Host's register number, the same offset
                            ' DataGridView_DragOver uses; a register number of 7 is stored as "8".
                            DregNo += 1
                            writeData = DregNo.ToString
                            divResult = False
                        End If
                    End If
                End If

            Else
                'バイトパラメータ

                Dim DispStyle As Integer = (.ParaAttr And &HF8) >> 3

                Dim ChangeNumData As Boolean = False

                ' The time format from ParaAttr is applied before any style-specific conversion.
                dispValue = Host.FormatTE_PARA_ATB_STYLE_TimeFormat(dispValue, .ParaAttr)


                ' For style 3 the input is read as hexadecimal. If its decimal form equals
                ' ParaData, ChangeNumData is set for ProcessingDivision; for example, "1F" gives
                ' 31 and matches a ParaData of "31". Text that cannot be parsed is rejected.
                If DispStyle = 3 Then
                    Try
                        If .ParaData.Equals(CStr(Convert.ToInt32(dispValue, 16))) Then
                            ChangeNumData = True
                        End If
                    Catch ex As Exception When TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException OrElse TypeOf ex Is ArgumentException
                        divResult = True
                    End Try
                ElseIf DispStyle = 4 Then
                    dispValue = Host.ExGlobalNumberToPeriodNumber(dispValue)
                End If

                If Not divResult Then
                    ' ProcessingDivision produces writeData for the display style and may set
                    ' divResult to reject the input.
                    Host.ProcessingDivision(DispStyle, dispValue, writeData, _dllVersion, divResult, ChangeNumData)


                    If Not .ParaType = 7 Then
                        ' Called without the True flag that the display-side calls pass, so the
                        ' conversion runs toward the stored form.
                        writeData = ChangeDecimalPoint(.paramNo, writeData)
                    End If
                End If



            End If
        End With

        ' This one message covers every rejection in this method, so callers do not show another
        ' for it.
        If divResult Then

            Host.NeptuneMsgBox(My.Resources.MSG_E_INPUT, MsgBoxStyle.Exclamation)

        End If

        Return divResult
    End Function

    ''' <summary>
    ''' パラメータの上下限チェック
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="paraInfo">パラメータ情報クラス</param>
    ''' <param name="dispValue">入力された表示用の値</param>
    ''' <param name="writeData">パラメータに設定する値</param>
    ''' <returns>真偽値</returns>
    Public Function LimitCheck(ByRef sender As Object, ByVal paraInfo As ParameterInfomation, ByRef dispValue As String, ByRef writeData As String) As Boolean

        ' Returns True to reject. Host must accept the value against its limits and store it, and
        ' the stored value is then read back into dispValue; a failure at any of these steps
        ' rejects the edit.
        Dim result As Boolean = False

        With paraInfo


            If Host.PAR_IsNotLimitPara(.paramNo, writeData, _dllVersion) Then

                If Host.PAR_SetParameter(.paramNo, writeData, _dllVersion) Then

                    If Not Host.PAR_GetParameter(.paramNo, dispValue, _dllVersion) Then
                        result = True
                    End If

                Else
                    Host.NeptuneMsgBox(My.Resources.MSG_E_INPUT, MsgBoxStyle.Exclamation)

                    result = True
                End If
            Else

                Host.NeptuneMsgBox(My.Resources.MSG_E_INPUT, MsgBoxStyle.Exclamation)

                result = True
            End If

            ' On success, ParaData takes the value read back from Host, and the editor is
            ' refreshed for the type before the edit is committed.
            If Not result Then
                .ParaData = dispValue
                If .ParaType = 0 Then
                    Dim DispSelect As ComboBox
                    DispSelect = DirectCast(DirectCast(sender, DataGridView).EditingControl, ComboBox)
                    ' For type 0 the combo box index comes from the value read back from Host.
                    DispSelect.SelectedIndex = .GetSelectionIndex(Integer.Parse(dispValue))
                ElseIf .ParaType = 8 Then
                    ' TrimEnd with an empty character array removes trailing white space, such as
                    ' padding added when the string was resized.
                    DirectCast(sender, DataGridView).EditingControl.Text = dispValue.TrimEnd(New Char() {})
                ElseIf (.ParaType = 11) Or (.ParaType = 12) Then
                    dispValue = GetIrelayDRegisterDispData(dispValue, .ParaType)
                    DirectCast(sender, DataGridView).EditingControl.Text = Trim(dispValue)
                Else

                    Dim DispStyle As Integer = (.ParaAttr And &HF8) >> 3

                    Host.ProcessingDivision(DispStyle, dispValue, writeData, _dllVersion)

                    ' These display styles are shown as ProcessingDivision returns them, with no
                    ' decimal-point placement and no number conversion.
                    Dim cyousei As Boolean = (DispStyle = 4 Or DispStyle = 12 Or DispStyle = 13 Or DispStyle = 14 Or _
                                                      DispStyle = Cyousei_20 Or DispStyle = &H1B)

                    If Not .ParaType = 7 And Not cyousei Then
                        dispValue = ChangeDecimalPoint(.paramNo, dispValue, True)
                    End If

                    '整定の結果は10進数で表示するための処理
                    If cyousei Then
                        DirectCast(sender, DataGridView).EditingControl.Text = Trim(dispValue)
                    Else
                        DirectCast(sender, DataGridView).EditingControl.Text = Host.ExPeriodNumberToGlobalNumber(Trim(dispValue))
                    End If


                End If
                ' Commits the refreshed editor text to the cell value.
                DirectCast(sender, DataGridView).CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End With

        Return result
    End Function

#End Region

#Region "レベルビュー、スキャンパラメータ画面共通処理"

    ''' <summary>
    ''' カスタム表示のパラメータ名一覧からONパラメータ名称を探しON時のカスタム名称を取得する関数
    ''' </summary>
    ''' <param name="KeyNames">カスタム表示ONパラメータのキー名</param>
    ''' <param name="CustomIndex">カスタム表示ONパラメータのカスタム種類</param>
    ''' <returns>真偽値</returns>
    Public Function GetCustomDispONOFF(ByVal KeyNames() As String, ByVal CustomIndex As Integer) As Boolean Implements jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.GetCustomDispONOFF
        ' Returns False when there are no key names.
        If IsNothing(KeyNames) Then
            Return False
        End If

        ' Only the first key name is used, with CustomIndex+1 appended; for example, "X_ON" with
        ' CustomIndex 0 gives "X_ON1".
        Dim ParamName As String = KeyNames(0) & (CustomIndex + 1).ToString
        Dim ParamNo As Integer = 0
        Dim strParamValue As String = String.Empty
        Dim intParamValue As Integer
        Dim result As Boolean = False

        '第二ビューON/OFFパラメータ名取得
        Host.PAR_GetParameterNoByName(ParamName, ParamNo, _dllVersion)

        ' The display is on only when the parameter can be read and its integer value is above 0;
        ' a failed read gives False.
        If Host.PAR_GetParameter(ParamNo, strParamValue, _dllVersion) Then
            intParamValue = CInt(strParamValue)
            If intParamValue > 0 Then
                result = True
            End If
        End If

        Return result
    End Function

    ''' <summary>
    ''' カスタム表示ONパラメータの値からパラメータ名を取得する関数
    ''' </summary>
    ''' <param name="KeyName">カスタム表示ONパラメータのキー名</param>
    ''' <returns>カスタム表示するパラメータNo</returns>
    Public Function GetCustomDispParamValue(ByVal KeyName As String) As Integer Implements jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.GetCustomDispParamValue
        ' Returns the integer value of the named parameter, or 0 when it cannot be read.
        Dim ParamNo As Integer = 0
        Dim strParamValue As String = String.Empty
        Dim intParamValue As Integer
        Dim result As Boolean = False

        'カスタム表示パラメータ名取得
        Host.PAR_GetParameterNoByName(KeyName, ParamNo, _dllVersion)

        intParamValue = 0
        If Host.PAR_GetParameter(ParamNo, strParamValue, _dllVersion) Then
            intParamValue = CInt(strParamValue)
        End If


        Return intParamValue
    End Function

    ''' <summary>
    ''' カスタム表示パラメータをソートする関数
    ''' </summary>
    ''' <param name="paraInfo"></param>
    ''' <returns></returns>
    Public Function SortCustomDispParameter(ByVal paraInfo() As L5A_MNG.IL5A_PAR.ParameterInfomation) As L5A_MNG.IL5A_PAR.ParameterInfomation() Implements L5A_MNG.IL5A_PAR.SortCustomDispParameter
        ' A missing array is returned unchanged.
        If IsNothing(paraInfo) Then
            Return paraInfo
        End If

        Dim Cnt As Integer
        ' The result has the same length as the input; slots not filled by a match keep their
        ' default value.
        Dim CurrentParaInfo() As L5A_MNG.IL5A_PAR.ParameterInfomation = New L5A_MNG.IL5A_PAR.ParameterInfomation(paraInfo.Length - 1) {}

        Cnt = 0

        ' The output order follows the CUSTOMDISPLIST groups and each group's KeyNames. Each key
        ' takes the first entry whose key name, minus its last character, matches; for example,
        ' "NAME1" matches "NAME".
        For Each Group As CUSTOMDISP_GROUP In CUSTOMDISPLIST
            For GroupIndex As Integer = 0 To Group.KeyNames.Length - 1
                Dim CurrentPara As New L5A_MNG.IL5A_PAR.ParameterInfomation
                For Index As Integer = 0 To paraInfo.Length - 1
                    Dim paraName As String = paraInfo(Index).paraKeyName.Substring(0, paraInfo(Index).paraKeyName.Length - 1)
                    If paraName = Group.KeyNames(GroupIndex) Then
                        CurrentPara = paraInfo(Index)
                        CurrentParaInfo(Cnt) = CurrentPara
                        Cnt += 1
                        ' Only the first match is taken for each key, so a key never fills more
                        ' than one slot.
                        Exit For
                    End If
                Next
            Next
        Next

        Return CurrentParaInfo
    End Function
#End Region

End Class

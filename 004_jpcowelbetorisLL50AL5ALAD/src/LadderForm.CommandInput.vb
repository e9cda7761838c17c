' Places palette commands into the ladder cell grid and handles sheet-tab switching, monitor
' start-up and parameter name/sign lookups through _host. Command placement runs through
' Input_LadderCommand. It saves undo state and a clone of the sheet, then runs
' BeforeSpecialProcess and the placement check. Next it may shift cells and preserve overwritten
' cells with BeforeOverWriteProcess, writes each sub-cell through GetInputCommandNo and
' AddCommand, and finishes with AfterSpecialProcess. A failed step or exception puts the sheet
' back from the clone and returns False. On success, the temporary undo lists are copied into
' _undoData and _redoData and the owner is marked modified. The tab handlers keep _ladderState's
' per-sheet confirmation flags and open-sheet index in step with TabLadder.
#Region "Imports宣言"

Imports System.Runtime.InteropServices
Imports jp.co.welbetor.[is].LL50A.L5A_LAD.Base
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Common

#End Region

Partial Public Class LadderForm
    Inherits System.Windows.Forms.Form

#Region "Private関数"

#End Region

#Region "Protected関数"

#End Region

#Region "Friend関数"

#Region "イベント制御"

#Region "TabLadder_Selecting"
    ''' <summary>
    ''' Acts only in the program form; other form types switch tabs freely. While txtRegister exists
    ''' and is not disposed, every switch is cancelled. A switch to the input or output sheet asks
    ''' for confirmation only when that sheet's _ladderState flag is set. Answering Yes clears the
    ''' flag, so that sheet does not ask again until something sets the flag again.
    ''' </summary>
    Private Sub TabLadder_Selecting(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs) Handles TabLadder.Selecting

        Dim currentSheetName As String = String.Empty
        Dim isConfirm As Boolean = False

        If FormType <> ShowFormType.LadderProgramForm Then Exit Sub

        If Not IsNothing(txtRegister) AndAlso Not txtRegister.IsDisposed Then
            e.Cancel = True
            ' isSheetCancelFlg records that the cancel came from the open register box, not from
            ' the user's answer.
            isSheetCancelFlg = True
            Return
        End If

        If e.TabPage.Equals(TabPageInput) Then

            currentSheetName = My.Resources.LadderSheetInputName
            isConfirm = _ladderState.LadderInputSheetConfirm

        ElseIf e.TabPage.Equals(TabPageOutPut) Then

            currentSheetName = My.Resources.LadderSheetOutputName
            isConfirm = _ladderState.LadderOutputSheetConfirm

        Else

            ' Tabs other than the input and output sheets are always allowed, with no prompt.
            e.Cancel = False
            Exit Sub

        End If

        ' With the flag cleared the switch goes ahead silently.
        If Not isConfirm Then Exit Sub

        ' @SHEETNAME@ in the resource text is replaced by the sheet's resource name.
        ' DefaultButton2 makes No the default answer, so pressing Enter refuses the switch.
        Dim msgStr As String = Replace(My.Resources.MSG_Q_EDITSHEET, "@SHEETNAME@", currentSheetName)
        If substanceOwner.NeptuneMsgBox(msgStr, MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
            e.Cancel = True
            ' Mono paints the refused tab as selected while the box is open; repaint the headers.
            TabLadder.Invalidate()
            Exit Sub
        End If

        ' Reached only after Yes, so the flag is cleared only once the user has accepted.
        If e.TabPage.Equals(TabPageInput) Then

            _ladderState.LadderInputSheetConfirm = False

        ElseIf e.TabPage.Equals(TabPageOutPut) Then

            _ladderState.LadderOutputSheetConfirm = False

        End If

    End Sub
#End Region

#Region "TabLadder_SelectedIndexChanged"
    ''' <summary>
    ''' Runs after a switch has been accepted. The cast to sheetType means the tab order must match
    ''' the sheetType enum order. The open sheet is stored under program or monitor state depending
    ''' on FormType.
    ''' </summary>
    Private Sub TabLadder_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabLadder.SelectedIndexChanged

        ChangeMdiParentTab(TabLadder.SelectedTab)
        SelectSheetType = CType(TabLadder.SelectedIndex, sheetType)

        If Not IsNothing(_ladderState) Then
            If FormType = ShowFormType.LadderProgramForm Then
                _ladderState.LadderOpenSheet = TabLadder.SelectedIndex
            ElseIf FormType = ShowFormType.LadderMonitor Then
                _ladderState.MonitorOpenSheet = TabLadder.SelectedIndex
            End If
        End If

        DrawRowNo()

        ' If the cursor row lies past the new sheet's last input row, the cursor returns to the
        ' top-left cell. For example, with the cursor on row index 39 (40th row) and a sheet whose
        ' MaxInputRow is 20, 20 < 40 and the cursor jumps to (0,0).
        If LadderCampasData(TabLadder.SelectedIndex).MaxInputRow() < GridLadder.CurrentCell.RowIndex + 1 Then
            ' Moving to column 1 first makes the final assignment to (0,0) a real cell change even
            ' when the cursor was already at (0,0).
            GridLadder.CurrentCell = GridLadder(1, 0)
            GridLadder.CurrentCell = GridLadder(0, 0)
        End If

        GridLadder.Focus()

    End Sub
#End Region

#End Region

#Region "ラダーモニタリング制御処理"

    ''' <summary>
    ''' ラダーモニタウィンドウ表示
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub MonitorWindowOpen()

        '通信リスト作成
        CreateCommList()

        'ラダーモニタ共通初期処理
        InitLadderMonitor()
        ' Runs last, after the communication list is built and the monitor is initialised.
        CommGetDPList()

    End Sub

#End Region

#Region "コマンド登録処理"

#Region "▼▼▼ウィンドウ制御"

    ''' <summary>
    ''' 元に１つ戻すための最終Undo、Redo操作保存用リストに実データをコピーする関数
    ''' </summary>
    ''' <param name="fromUndoData"></param>
    ''' <param name="fromRedoData"></param>
    ''' <param name="toUndoData"></param>
    ''' <param name="toRedoData"></param>
    ''' <remarks></remarks>
    Private Sub CopyToUndoRedoData(ByVal fromUndoData As List(Of LadderClass()), ByVal fromRedoData As List(Of LadderClass()), _
                                   ByRef toUndoData As List(Of LadderClass()), ByRef toRedoData As List(Of LadderClass()))

        ' A null source is treated as empty, so it clears the matching target. Targets are ByRef,
        ' so a null target gets a new list that is written back to the caller's variable.
        If IsNothing(fromUndoData) Then fromUndoData = New List(Of LadderClass())
        If IsNothing(fromRedoData) Then fromRedoData = New List(Of LadderClass())
        If IsNothing(toUndoData) Then toUndoData = New List(Of LadderClass())
        If IsNothing(toRedoData) Then toRedoData = New List(Of LadderClass())

        ' UndoデータをactUndoDataにコピーする
        toUndoData.Clear()
        ' Array.Clone is a shallow copy: the new array holds the same LadderClass references. The
        ' target lists are therefore separate from the source lists but share the sheet objects.
        For cntCount As Integer = 0 To fromUndoData.Count - 1
            toUndoData.Add(CType(fromUndoData(cntCount).Clone(), LadderClass()))
        Next

        ' RedoデータをactRedoDataにコピーする
        toRedoData.Clear()
        For cntCount As Integer = 0 To fromRedoData.Count - 1
            toRedoData.Add(CType(fromRedoData(cntCount).Clone(), LadderClass()))
        Next
    End Sub

#End Region

#Region "▼▼▼ヘッダー制御"

    ''' <summary>
    ''' MatchOnly means the label merges only with a matching item and is not appended during a
    ''' tool-strip merge. The TextChanged handler reruns SetLeftPaddingLabel whenever the label's
    ''' text changes.
    ''' </summary>
    Private Function GetInitStatusLabel() As System.Windows.Forms.ToolStripStatusLabel
        Dim statusLabel As New ToolStripStatusLabel

        With statusLabel
            .AccessibleRole = Windows.Forms.AccessibleRole.Default
            .Visible = True
            .MergeAction = Windows.Forms.MergeAction.MatchOnly
        End With

        AddHandler statusLabel.TextChanged, AddressOf SetLeftPaddingLabel

        Return statusLabel
    End Function

#End Region

#Region "▼▼▼ラダー操作"

#Region "Command入力"
    ''' <summary>
    ''' コマンド入力用共通関数
    ''' </summary>
    ''' <param name="LadCampasData"></param>
    ''' <param name="cmdInfo"></param>
    ''' <param name="BaseRowIndex"></param>
    ''' <param name="BaseColIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Input_LadderCommand(ByRef LadCampasData As LadderClass, ByVal cmdInfo As TS_LADDER_COMMAND, ByVal BaseRowIndex As Integer, ByVal BaseColIndex As Integer, ByRef CmdColIndex As Integer) As Boolean

        ' Places one palette command at (BaseRowIndex, BaseColIndex) and returns True on success.
        ' CmdColIndex is ByRef and reports the column actually used, which FirstCmd or right
        ' alignment may change. Each failure path assigns a fresh clone of the saved sheet to
        ' LadCampasData, so the caller's reference is replaced rather than repaired in place.
        Dim cmdNo As Integer = cmdInfo.CmdNo
        Dim cmdSign As String = cmdInfo.CmdDisplaySign
        Dim rowIndex As Integer = BaseRowIndex

        CmdColIndex = BaseColIndex
        Dim isContains As Boolean = False
        ' Called before anything on the sheet changes, so the undo capture reflects the sheet
        ' before the command.
        SetUndoData(False, True)
        ' The snapshot is the only rollback source for the failure and exception paths below.
        Dim beforeLadCampasData As LadderClass = CType(LadCampasData.Clone(), LadderClass) '変更前のデータ
        Try

            'BeforeSpecialProcess( 事前の特殊処理    
            If Not BeforeSpecialProcess(cmdInfo.SpecialProcess, cmdInfo.UseCellNum, _
                                        cmdNo, rowIndex, CmdColIndex, LadCampasData) Then
                LadCampasData = CType(beforeLadCampasData.Clone(), LadderClass)
                Return False
            End If

            '事前の特殊処理にスルー制御がある場合
            '   上に１行入力など背後で勝手に入るコマンドの入力とその排他関連の判断処理が必要な場合等を想定
            If (cmdInfo.SpecialProcess And Specials.PreThrough) = 0 Then

                '入力可能判定
                If Not CanArrangementCommand(LadCampasData, cmdNo, cmdSign, rowIndex, CmdColIndex) Then
                    LadCampasData = CType(beforeLadCampasData.Clone(), LadderClass)
                    Return False
                End If

                ' In insert mode with row-header selection, any command that is not output-only
                ' calls RightAway at the target before the cells are written.
                If _editMode = GridEditMode.insert Then
                    If GridLadder.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect Then
                        If cmdInfo.CmdPutType = InputOrOutPut.OutPutOnly Then
                        Else
                            Call RightAway(rowIndex, CmdColIndex, cmdInfo.UseCellNum)

                        End If
                    End If
                End If

                'OverWriteの処理が必要な場合変更前情報を取得
                Call BeforeOverWriteProcess(LadCampasData, cmdInfo, rowIndex, CmdColIndex)

                Dim strCmdStructs() As String
                Dim strRegTypeStructs() As String

                ' CmdStruct and RegTypeStruct are underscore-separated lists with one token per
                ' cell. RegTypeStruct must have at least as many tokens as CmdStruct. Too few
                ' tokens, or a token that is not a number, makes an index or CInt call throw, and
                ' the Catch rolls the sheet back.
                strCmdStructs = Split(cmdInfo.CmdStruct, "_")
                strRegTypeStructs = Split(cmdInfo.RegTypeStruct, "_")

                Dim inputCmdNo As Integer
                For CmdCnt As Integer = 0 To strCmdStructs.Length - 1

                    ' Example: CmdStruct "0_1" writes 12 at the first column (token 0, order 0)
                    ' and cmdNo at the next column (token 1).
                    inputCmdNo = Me.GetInputCommandNo(strCmdStructs(CmdCnt), cmdNo, CmdCnt)

                    'ORライン接続予約
                    isContains = False

                    ' With IsChecked False, AddCommand fails only when the cell is out of range. A
                    ' command that runs past the right edge therefore rolls back the whole input.
                    If Me.AddCommand(LadCampasData, inputCmdNo, rowIndex, _
                                   CmdColIndex + CmdCnt, False, _
                                   isContains, isContains) Then

                        ' myOrder stores the cell's position within the command.
                        ' BeforeOverWriteProcess uses it to find the first cell of an existing
                        ' command.
                        LadCampasData.CellInfo(rowIndex, CmdColIndex + CmdCnt).myOrder = CmdCnt
                        LadCampasData.CellInfo(rowIndex, CmdColIndex + CmdCnt).RegType = CInt(strRegTypeStructs(CmdCnt))

                        ' Only cells whose token is "1" get the custom display name. Both
                        ' conditions are evaluated because the operator is And.
                        If IsCustomLadderCommand(cmdInfo.CmdNo) And strCmdStructs(CmdCnt).Equals("1") Then
                            LadCampasData.CellInfo(rowIndex, CmdColIndex + CmdCnt).CustomName = cmdInfo.CmdSign
                        End If

                    Else
                        LadCampasData = CType(beforeLadCampasData.Clone(), LadderClass)
                        Return False
                    End If
                Next
            End If

            'AftereSpecialProcess(  事後の特殊処理    
            If Not AfterSpecialProcess(cmdInfo.SpecialProcess, rowIndex, CmdColIndex, BaseColIndex, LadCampasData) Then
                LadCampasData = CType(beforeLadCampasData.Clone(), LadderClass)
                Return False
            End If

            ' 2回前のUndo操作情報を1つ前の情報にコピーする
            Call CopyToUndoRedoData(_tmpUndoData, _tmpRedoData, _undoData, _redoData)

            ' After any successful input Undo is enabled and Redo disabled.
            UndoToolStripMenuItem.Enabled = True
            RedoToolStripMenuItem.Enabled = False

            substanceOwner.UpdateModified()

            'データが異なるため再表示
            GridLadder.Invalidate()

            Return True
        Catch ex As Exception
            ' Any exception is swallowed after the rollback, so the caller sees only False.
            LadCampasData = CType(beforeLadCampasData.Clone(), LadderClass)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' 事前の特殊処理
    ''' </summary>
    ''' <param name="specialNo">特殊処理指定情報</param>
    ''' <param name="useCellNum"></param>
    ''' <param name="cmdNo">コマンド番号(参照渡し)</param>
    ''' <param name="rowIndex">設置行指定(参照渡し)</param>
    ''' <param name="colIndex">設置コマンド列(参照渡し)</param>
    ''' <returns>成功(True)/失敗(False)</returns>
    ''' <remarks></remarks>
    Private Function BeforeSpecialProcess(ByVal specialNo As Integer, ByVal useCellNum As Integer, _
                                          ByRef cmdNo As Integer, ByRef rowIndex As Integer, ByRef colIndex As Integer, ByRef LadCampasData As LadderClass) As Boolean

        ' IF系の差分ボタンを押された時に差分コマンドを設定する
        If (specialNo And Specials.ConvToIF_Common) > 0 Then
            ' specialNo is tested as bit flags. ConvToIF_Common takes priority over ConvToCMP
            ' because of ElseIf. cmdNo is ByRef, so the substitute number also reaches the
            ' caller's placement check and GetInputCommandNo.
            cmdNo = CommKbn_DIFFERENCE
        ElseIf (specialNo And Specials.ConvToCMP) > 0 Then
            cmdNo = 51
        End If

        '先頭ならば、行挿入設定
        If (specialNo And Specials.FirstCmd) > 0 Then
            ' FirstCmd forces column 0. Otherwise bit 4 right-aligns the command as ColumnCount -
            ' useCellNum. For example, 12 columns and a 3-cell command give column 9, with the
            ' last cell in column 11. A command wider than the grid gives a negative column and
            ' fails.
            colIndex = 0
        ElseIf (specialNo And 4) > 0 Then
            colIndex = GridLadder.ColumnCount - useCellNum
            If colIndex < 0 Then Return False
        End If

        ' Inserts one blank row at rowIndex. It is rejected if that row is tied into an OR
        ' connection or if one more row would go over the limit. The insert acts on
        ' LadderCampasData for SelectSheetType, not on the LadCampasData parameter.
        If (specialNo And LR_SHARD) > 0 Then
            '単に現在行に挿入する
            '行を挿入可能かどうか判定
            If IsLoadedORConnect(rowIndex, False) Then Return False
            If IsOverRow(1, -1) Then Return False

            LadderCampasData(CInt(SelectSheetType)).InsertRow(rowIndex, 1)
            Me.DrawRowNo()
        End If

        Return True

    End Function


    ''' <summary>
    ''' 事後の特殊処理
    ''' </summary>
    ''' <param name="specialNo">特殊処理指定情報</param>
    ''' <param name="RowIndex">設置行</param>
    ''' <param name="ColIndex">設置列</param>
    ''' <param name="BaseColIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AfterSpecialProcess(ByVal specialNo As Integer, ByVal RowIndex As Integer, ByVal ColIndex As Integer, _
                                         ByVal BaseColIndex As Integer, ByRef LadCampasData As LadderClass) As Boolean

        'ORラインつなぎ 
        If (specialNo And Specials.ORLine) > 0 Then
            ' ORLine links only the placed row to the row directly above.
            If Not AddORLine(LadCampasData, RowIndex, ColIndex) Then
                Return False
            End If
        End If


        ' 上にORラインをつなぎまくる
        If (specialNo And Specials.UpORLine) > 0 Then

            ' Walks upward from the placed row, linking each row to the one above. It stops after
            ' linking into row 0 or into a row whose cell in this column holds a command. Example:
            ' placed at row 3 with rows 2 and 1 empty gives links 3-2, 2-1 and 1-0. If row 2 holds
            ' a command, only 3-2 is made. Any failed link aborts the whole input.
            Dim rowCnt As Integer = RowIndex

            Do While (True)

                ' falseが帰ってきたらOR行を開けないんで、処理終了
                If Not AddORLine(LadCampasData, rowCnt, ColIndex) Then
                    Return False
                End If

                rowCnt = rowCnt - 1

                If rowCnt <= 0 Then
                    ' 行数が0になった = もう上に行けないんで、処理終了
                    Exit Do
                End If

                If LadCampasData.CellInfo(rowCnt, ColIndex).commandNo <> 0 Then
                    ' 行が空白じゃない = 上に他のコマンドがある = 0センスが成立してないんで、処理終了
                    Exit Do
                End If

            Loop

        End If

        '左側オープン入力の追加
        If (specialNo And 4) > 0 Then

            'カラムは並び順番で制御
            ' 既存のセルに対して空きかどうかチェック
            For cnt As Integer = BaseColIndex To ColIndex - 1
                ' Bit 4 first requires every cell from BaseColIndex up to the left of the command
                ' to be empty, ignoring lines. For example, base 2 and placed column 9 require
                ' columns 2 to 8 to be empty.
                If substanceOwner.IsExistCellCommand(LadCampasData.CellInfo(RowIndex, cnt), False, False) Then Return False
            Next

            'オープン要素を可能な限り補完
            For cnt As Integer = ColIndex - 1 To 0 Step -1

                ' 既に行上にコマンドがある場合繰り返し処理を終了
                If substanceOwner.IsExistCellCommand(LadCampasData.CellInfo(RowIndex, cnt), True, True) Then Exit For

                ' Fills leftward with CommKbn_NOR until it reaches a cell holding a command or
                ' line, or column 0. Default IsChecked True makes an occupied cell fail the fill.
                If Not AddCommand(LadCampasData, CommKbn_NOR, RowIndex, cnt) Then

                    Return False
                End If
            Next

        End If

        ' ANDブロック処理　入力されたのが二つ目の引数単体の場合
        If (specialNo And 256) > 0 Then
            ' Bit 256 writes NOR one column left without a duplicate check. It then links the row
            ' below to this row, and passes specialNo so that only this row's down line is set.
            ' Both return values are ignored, so neither step can fail the input.
            AddCommand(LadCampasData, CommKbn_NOR, RowIndex, ColIndex - 1, True, False, False)

            AddORLine(LadCampasData, RowIndex + 1, ColIndex - 1, specialNo)

        End If

        '２４ー２　前の行の対象セルより上に線を描画しない処理
        If (specialNo And Specials.NeverLine) > 0 Then
            ' NeverLine removes the placed cell's up line. It also clears the down line of the
            ' cell above, unless the cell above and to the right holds a second-argument command.
            ' The column guard keeps ColIndex+1 inside the grid.
            LadCampasData.CellInfo(RowIndex, ColIndex).isUpLine = False '現在行の上にARを描画しないように
            If RowIndex > 0 AndAlso ColIndex < LadCampasData.CellInfo.GetUpperBound(1) AndAlso _
                    Not IsSecondArgCmd(LadCampasData.CellInfo(RowIndex - 1, ColIndex + 1).commandNo) Then
                LadCampasData.CellInfo(RowIndex - 1, ColIndex).isDownLine = False  '1つ上のセルに下ARが描画されないように
            End If

        End If

        Return True

    End Function

    ''' <summary>
    ''' Acts only in overwrite mode. It saves the covered cells and the OR links at the right edge,
    ''' then clears each covered cell. Every cell of any existing command touching the range is
    ''' replaced with NOR filler that keeps its lines. Finally it may restore the saved cell details
    ''' and puts back the edge links.
    ''' </summary>
    Private Sub BeforeOverWriteProcess(ByRef LadCampasData As LadderClass, ByVal cmdInfo As TS_LADDER_COMMAND, ByVal RowIndex As Integer, ByVal ColIndex As Integer)
        '既に情報が入っている場合、保持しておく処理を行う

        Dim isUp As Boolean = False
        Dim isDown As Boolean = False

        If _editMode <> GridEditMode.overWrite Then Exit Sub

        ' ColIndex + UseCellNum - 1 must lie inside the grid. An index out of range throws, and
        ' the caller catches it and rolls back.
        Dim aryCellInfo(cmdInfo.UseCellNum - 1) As CellInfomation

        '上書き上書きモード時は上書き行中の情報を上書きする
        For i As Integer = 0 To cmdInfo.UseCellNum - 1
            aryCellInfo(i) = CType(LadCampasData.CellInfo(RowIndex, ColIndex + i).Clone(), CellInfomation)
        Next

        Dim bckLS As TS_LADDER_COMMAND?
        ' bckLS is the existing command at the start column, compared with the new command in
        ' IsUndoRegister.
        bckLS = substanceOwner.GetCoreCommandInfo(LadCampasData, RowIndex, ColIndex, 0, "", -1)

        'ORされている行の取得
        If RowIndex > 0 Then isUp = LadCampasData.CellInfo(RowIndex - 1, ColIndex + cmdInfo.UseCellNum - 1).isDownLine
        ' The rows below are read only when RowIndex < 199.
        If RowIndex < 199 Then isDown = LadCampasData.CellInfo(RowIndex + 1, ColIndex + cmdInfo.UseCellNum - 1).isUpLine

        Dim bckCellInfo As CellInfomation
        Dim bckDownLine As Boolean
        Dim bckUpLine As Boolean
        Dim curColIndex As Integer
        Dim CellInformation As TS_LADDER_COMMAND?

        '上書きで消える行があるため保持する
        For n As Integer = 0 To cmdInfo.UseCellNum - 1

            ' A result of Nothing or CmdNo 0 means no existing command covers this cell, so there
            ' is nothing more to unwind.
            CellInformation = substanceOwner.GetCoreCommandInfo(LadCampasData, RowIndex, ColIndex + n, 0, "", -1)

            bckCellInfo = CType(LadCampasData.CellInfo(RowIndex, ColIndex + n).Clone(), CellInfomation)

            '上書きすると消える下の矢印を保持
            If LadCampasData.CellInfo(RowIndex, ColIndex + n).isDownLine And RowIndex < 199 Then
                LadCampasData.CellInfo(RowIndex + 1, ColIndex + n).isUpLine = False
            End If

            '2段目をクリアにする
            LadCampasData.CellInfo(RowIndex, ColIndex + n) = New CellInfomation

            If CellInformation Is Nothing Then
                'Or根幹指定されたセルに何も入力されていない場合、次のコマンドに移動
                Continue For

            ElseIf CellInformation.Value.CmdNo = 0 Then
                '1段目クリアの場合、次のコマンドに移動
                Continue For
            End If

            ' Covers every cell of the existing command, starting at ColIndex + n - myOrder.
            ' Example: a 3-cell command starting at column 4, overwritten at column 5 where
            ' myOrder is 1, starts at 4 and replaces columns 4, 5 and 6.
            For l As Integer = 0 To CellInformation.Value.UseCellNum - 1

                bckDownLine = LadCampasData.CellInfo(RowIndex, ColIndex + n - bckCellInfo.myOrder + l).isDownLine
                bckUpLine = LadCampasData.CellInfo(RowIndex, ColIndex + n - bckCellInfo.myOrder + l).isUpLine


                curColIndex = ColIndex + n - bckCellInfo.myOrder + l

                ' For a second-argument cell, the cell to its left loses its down line unless the
                ' row below still has an up line there.
                If IsSecondArgCmd(LadCampasData.CellInfo(RowIndex, curColIndex).commandNo) Then

                    curColIndex = curColIndex - 1

                    If RowIndex < LadCampasData.CellInfo.GetUpperBound(0) Then
                        If Not LadCampasData.CellInfo(RowIndex + 1, curColIndex).isUpLine Then
                            LadCampasData.CellInfo(RowIndex, curColIndex).isDownLine = False
                        End If
                    End If

                End If

                '2段目をクリアにする
                LadCampasData.CellInfo(RowIndex, ColIndex + n - bckCellInfo.myOrder + l) = New CellInfomation

                ' Only columns below 10 get NOR filler; higher columns are left empty.
                If ColIndex + n - bckCellInfo.myOrder + l < 10 Then

                    With LadCampasData.CellInfo(RowIndex, ColIndex + n - bckCellInfo.myOrder + l)
                        .commandNo = CommKbn_NOR
                        .isDownLine = bckDownLine
                        .isUpLine = bckUpLine
                    End With

                End If

            Next l

        Next n


        Dim sameCnt As Integer = 0

        '上書き可能の場合のみ保持した情報を上書きする

        If bckLS.HasValue AndAlso IsUndoRegister(cmdInfo, bckLS.Value, aryCellInfo, RowIndex, ColIndex) Then

            For m As Integer = 0 To cmdInfo.UseCellNum - 1
                sameCnt = LadCampasData.CellInfo(RowIndex, ColIndex + m).commandNo

                LadCampasData.CellInfo(RowIndex, ColIndex + m) = CType(aryCellInfo(m).Clone(), CellInfomation)

                LadCampasData.CellInfo(RowIndex, ColIndex + m).commandNo = sameCnt
            Next m

        End If

        '必ず一番右の行の状態にする
        With LadCampasData.CellInfo(RowIndex, ColIndex + cmdInfo.UseCellNum - 1)

            ' Puts back the links captured before clearing on the rightmost cell. A single-cell
            ' command that is not NOR restores only the downward link. All other commands restore
            ' both directions.
            If cmdInfo.UseCellNum <= 1 And cmdInfo.CmdNo <> CommKbn_NOR Then

                .isDownLine = aryCellInfo(UBound(aryCellInfo)).isDownLine

                If RowIndex < 199 Then
                    LadCampasData.CellInfo(RowIndex + 1, ColIndex + cmdInfo.UseCellNum - 1).isUpLine = isDown
                End If

            Else

                .isUpLine = aryCellInfo(UBound(aryCellInfo)).isUpLine

                If RowIndex > 0 Then
                    LadCampasData.CellInfo(RowIndex - 1, ColIndex + cmdInfo.UseCellNum - 1).isDownLine = isUp
                End If

                .isDownLine = aryCellInfo(UBound(aryCellInfo)).isDownLine

                If RowIndex < 199 Then
                    LadCampasData.CellInfo(RowIndex + 1, ColIndex + cmdInfo.UseCellNum - 1).isUpLine = isDown
                End If

            End If

        End With

    End Sub

    ''' <summary>
    ''' 元のコマンドから上に1行入力された時に元のコマンドを上書きするか？
    ''' </summary>
    ''' <param name="cmdInfo">元のコマンド</param>
    ''' <param name="postingCmdInfo">上に追加するコマンド</param>
    ''' <param name="postingCellInfo">上に追加するコマンドセル情報（詳細）</param>
    ''' <returns>True:上書き、False:上書きしない</returns>
    ''' <remarks></remarks>
    Private Function IsUndoRegister(ByVal cmdInfo As TS_LADDER_COMMAND, ByVal postingCmdInfo As TS_LADDER_COMMAND, _
                                    ByVal postingCellInfo() As CellInfomation, ByVal RowIndex As Integer, _
                                    ByVal ColIndex As Integer) As Boolean

        ' The checks run in this order. The saved first cell must be a command's first cell
        ' (myOrder 0), and the widths must match. The new command must not be NOR or of the Both
        ' input/output type. An input-only command is always accepted; any other command needs
        ' IsSameCommand.
        If postingCellInfo(0).myOrder <> 0 Then Return False

        '片方が複数セルを有し、片方がひとつのセルしか持たない場合は上書きすることはできない
        '例：ＡＮＤブロックを上に行入力した時にひとつのセルしか持たないＳＥＴを上書きすることはできない
        If postingCmdInfo.UseCellNum <> cmdInfo.UseCellNum Then Return False

        If cmdInfo.CmdNo = CommKbn_NOR Then Return False

        '入出力型の場合上書きは不可
        If cmdInfo.CmdPutType = InputOrOutPut.Both Then Return False

        If cmdInfo.CmdPutType = InputOrOutPut.InputOnly Then Return True

        If IsSameCommand(cmdInfo, postingCmdInfo) Then Return True

        Return False

    End Function

    ''' <summary>
    ''' Matches when the command numbers are equal, or when the base number equals the target's
    ''' StandUpChangeCmdNo. Replacing a StandUpChangeCmdNo of 0 with -1 stops a base command
    ''' numbered 0 from matching through that field.
    ''' </summary>
    Private Function IsSameCommand(ByVal baseCmdInfo As TS_LADDER_COMMAND, ByVal targetCmdInfo As TS_LADDER_COMMAND) As Boolean

        Dim chkStandBackUpCmdNo As Integer = targetCmdInfo.StandUpChangeCmdNo

        If chkStandBackUpCmdNo = 0 Then
            '立ち上がり・下がり指定がない場合ですが、コマンド番号0はありえなため、ここでは上書きできないコマンド番号を設定
            chkStandBackUpCmdNo = -1
        End If

        '正常のコマンドの違いを判定
        If baseCmdInfo.CmdNo = targetCmdInfo.CmdNo Or baseCmdInfo.CmdNo = chkStandBackUpCmdNo Then Return True

        Return False

    End Function

    Private Function AddCommand(ByRef LadCampasData As LadderClass, ByVal commandNo As Integer, ByVal RowIndex As Integer, _
                                ByVal ColIndex As Integer, Optional ByVal IsChecked As Boolean = True, _
                                Optional ByVal isContainsLine As Boolean = False, Optional ByVal isContainsORLine As Boolean = False) As Boolean
        ' UBound dimension 1 is the row bound and dimension 2 the column bound. An out-of-range
        ' cell fails instead of throwing.
        If (RowIndex < 0) Or (UBound(LadCampasData.CellInfo, 1) < RowIndex) Then Return False
        If (ColIndex < 0) Or (UBound(LadCampasData.CellInfo, 2) < ColIndex) Then Return False

        '重複チェック
        If IsChecked Then
            ' The two flags control whether existing lines count as occupying the cell.
            If substanceOwner.IsExistCellCommand(LadCampasData.CellInfo(RowIndex, ColIndex), isContainsLine, isContainsORLine) Then Return False
        End If

        ' Only commandNo is written; lines, myOrder and the other cell fields are left as they
        ' were.
        LadCampasData.CellInfo(RowIndex, ColIndex).commandNo = commandNo

        Return True
    End Function

    Private Function AddORLine(ByRef LadCampasData As LadderClass, ByVal RowIndex As Integer, ByVal ColIndex As Integer, Optional ByVal specialNo As Integer = 2) As Boolean
        ' Row 0 has no row above, so it always fails.
        If RowIndex <= 0 Then Return False

        '上の行にコマンドやOR線が描画できるかどうかの判定
        If Not CanAddORLine(LadCampasData, RowIndex, ColIndex) Then Return False

        '上にorラインを追加しない指定が無ければ上書き
        If (specialNo And 256) <= 0 Then
            ' The default specialNo of 2 lacks bit 256, so both halves are set. Passing bit 256
            ' sets only the upper cell's down line.
            LadCampasData.CellInfo(RowIndex, ColIndex).isUpLine = True
        End If
        LadCampasData.CellInfo(RowIndex - 1, ColIndex).isDownLine = True

        Return True
    End Function

#End Region
#End Region


#Region "IN_ENDが二つある時の処理"

    ''' <summary>
    ''' Turns one CmdStruct token into a command number. A token that is not a number, or is outside
    ''' 0 to 4, gives 0. Token 0 depends on position: 12 at order 0 and 9 after that. Token 1 keeps
    ''' the original command number.
    ''' </summary>
    Private Function GetInputCommandNo(ByVal cmdStruct As String, ByVal CmdNo As Integer, ByVal order As Integer) As Integer

        Dim tmpCmdNo As Integer = 0

        If Not Integer.TryParse(cmdStruct, tmpCmdNo) Then Return 0

        Select Case tmpCmdNo
            Case 0
                If order = 0 Then
                    Return 12
                Else
                    Return 9
                End If
            Case 1
                '一つのコード分割コマンドの場合、元のコマンドに
                Return CmdNo
            Case 2
                Return 10
            Case 3
                Return 14
            Case 4
                Return 15
            Case Else
                Return 0
        End Select

    End Function

#End Region

#Region "パラメータ関連処理"

    ''' <summary>
    ''' パラメータ名からパラメータ記号を取得する関数
    ''' </summary>
    ''' <param name="ParaName">パラメータ名</param>
    ''' <returns>パラメータ記号</returns>
    ''' <remarks></remarks>
    Private Function GetParaSignByName(ByVal ParaName As String, _
                                       Optional ByVal DLLVer As String = "", Optional ByVal targetDllType As DLLType = -1) As String
        ' Finds the parameter number from its name, then its area. Pattern areas use
        ' PTN_GetParameterDetails and all other areas use PAR_GetParameterDetails, with the sign
        ' read from the second argument. A failed name lookup returns String.Empty and a failed
        ' details call returns Nothing.
        Dim ParaSign As String = String.Empty
        Dim ParaNo As Integer = 0

        If Not _host.PAR_GetParameterNoByName(ParaName, ParaNo, DLLVer, targetDllType) Then
            Return String.Empty
        End If

        ' The result of PAR_GetArea is not checked. If it leaves paraArea at NO_PARAMETER, the
        ' non-pattern branch runs.
        Dim paraArea As TE_PARA_AREA = CType(TE_PARA_AREA.NO_PARAMETER, TE_PARA_AREA)

        '項目のパラメータエリアを取得
        Call _host.PAR_GetArea(ParaNo, paraArea, DLLVer, targetDllType)

        If paraArea = TE_PARA_AREA.PTN_CMT_ARE _
            Or paraArea = TE_PARA_AREA.PTN_UPDOWN_ARE Then
            '------------------------------------------------
            'パターンパラメータ詳細取得
            '------------------------------------------------
            Dim strDescCom1, strDescCom2, strDescCom3, strDescCom4, strDescCom5 As String
            Dim dblMinVal, dblMaxVal As Double
            Dim iDispType, iInstStyle, iSigDigit, iPtn_upper, iPtn_down, iSelStrGrp As Integer
            Dim iUpDownPart, iAssignable, iPeriodic As Integer

            If Not _host.PTN_GetParameterDetails(ParaNo, ParaSign, strDescCom1, strDescCom2, strDescCom3, _
                                                         strDescCom4, strDescCom5, dblMinVal, dblMaxVal, _
                                                         iDispType, iInstStyle, iSigDigit, iPtn_upper, iPtn_down, iSelStrGrp, _
                                                         iUpDownPart, iAssignable, iPeriodic, DLLVer, targetDllType, 1, 1) Then
                Return Nothing
            End If
        Else
            '------------------------------------------------
            'パラメータ詳細取得 
            '------------------------------------------------
            Dim iDigit, iSelStrNo As Integer
            Dim iMinValue, iMaxValue As Integer
            Dim iDispType, iInstStyle, iUnitNo, iAssignable, iPeriodic As Integer
            Dim dblMin, dblMax As Double
            Dim strDescCom1, strDescCom2, strDescCom3, strDescCom4, strDescCom5 As String

            If Not _host.PAR_GetParameterDetails(ParaNo, ParaSign, strDescCom1, strDescCom2, strDescCom3, _
                                                             strDescCom4, strDescCom5, dblMin, dblMax, _
                                                             iDigit, iMinValue, iMaxValue, iSelStrNo, _
                                                             iDispType, iInstStyle, iUnitNo, iAssignable, iPeriodic, _
                                                             DLLVer, targetDllType) Then
                Return Nothing
            End If
        End If

        Return ParaSign

    End Function

    ''' <summary>
    ''' パラメータ記号からパラメータ名を取得する関数
    ''' </summary>
    ''' <param name="ParaSign">パラメータ記号</param>
    ''' <returns>パラメータ名</returns>
    ''' <remarks></remarks>
    Private Function GetParaNameBySign(ByVal ParaSign As String, _
                                       Optional ByVal DLLVer As String = "") As String
        ' Same flow as GetParaSignByName, keyed by sign and always with DLL type -1. It returns
        ' String.Empty when the sign is unknown and Nothing when the details call fails.
        Dim ParaName As String = String.Empty

        Dim ParaNo As Integer = 0

        If Not _host.PAR_GetParameterNoBySign(ParaSign, ParaNo, DLLVer, -1) Then
            Return String.Empty
        End If

        ' As in GetParaSignByName, a failed area lookup leaves NO_PARAMETER and sends the call
        ' down the non-pattern branch.
        Dim paraArea As TE_PARA_AREA = CType(TE_PARA_AREA.NO_PARAMETER, TE_PARA_AREA)

        '項目のパラメータエリアを取得
        Call _host.PAR_GetArea(ParaNo, paraArea, DLLVer, -1)

        If paraArea = TE_PARA_AREA.PTN_CMT_ARE Or paraArea = TE_PARA_AREA.PTN_UPDOWN_ARE Then

            '------------------------------------------------
            'パターンパラメータ詳細取得
            '------------------------------------------------
            Dim strDescCom1, strDescCom2, strDescCom3, strDescCom4, strDescCom5 As String
            Dim dblMinVal, dblMaxVal As Double
            Dim iDispType, iInstStyle, iSigDigit, iPtn_upper, iPtn_down, iSelStrGrp As Integer
            Dim iUpDownPart, iAssignable, iPeriodic As Integer

            If Not _host.PTN_GetParameterDetails(ParaNo, strDescCom1, strDescCom2, strDescCom3, strDescCom4, _
                                                         ParaName, strDescCom5, dblMinVal, dblMaxVal, _
                                                         iDispType, iInstStyle, iSigDigit, iPtn_upper, iPtn_down, iSelStrGrp, _
                                                         iUpDownPart, iAssignable, iPeriodic, DLLVer, -1, 1, 1) Then

                Return Nothing
            End If
        Else

            '------------------------------------------------
            'パラメータ詳細取得 
            '------------------------------------------------
            Dim iDigit, iSelStrNo As Integer
            Dim iMinValue, iMaxValue As Integer
            Dim iDispType, iInstStyle, iUnitNo, iAssignable, iPeriodic As Integer
            Dim dblMin, dblMax As Double
            Dim strDescCom1, strDescCom2, strDescCom3, strDescCom4 As String

            If Not _host.PAR_GetParameterDetails(ParaNo, ParaName, strDescCom1, strDescCom2, strDescCom3, _
                                                             ParaName, strDescCom4, dblMin, dblMax, _
                                                             iDigit, iMinValue, iMaxValue, iSelStrNo, _
                                                             iDispType, iInstStyle, iUnitNo, iAssignable, iPeriodic, _
                                                             DLLVer, -1) Then

                Return Nothing
            End If
        End If

        Return ParaName
    End Function

#End Region

#Region "ウィンドウイベント制御"

#Region " ラダー部品追加パレット　ボタンのクリック処理 "

    ''' <summary>
    ''' ラダー操作用ボタンがクリックされた際の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub LadderProgramForm_ToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Makes the palette work like radio buttons: every button is unchecked and then the
        ' clicked one is checked.
        Dim i As Integer
        For i = 0 To CmdPaletteButton.Length - 1 Step 1
            CmdPaletteButton(i).CheckState = CheckState.Unchecked
        Next

        Dim btnSender As System.Windows.Forms.ToolStripButton = DirectCast(sender, ToolStripButton)
        btnSender.Checked = True

        ' Cleared on every click, so a custom name from an earlier dialog does not carry over to a
        ' later command.
        custom_ladder_name = String.Empty

        ' The tag must convert with CInt; a tag that is not a number throws. The button tagged 5
        ' opens the command dialog instead of using its tag as SelectCmdNo. Cancelling moves the
        ' check back to the first palette button.
        If (CInt(btnSender.Tag) = 5) Then

            Dim tmpRetVal As DialogResult = substanceOwner.ShowCommandInputDialog(SelectCmdNo, custom_ladder_name)

            If tmpRetVal = Windows.Forms.DialogResult.Cancel Then
                btnSender.Checked = False
                CmdPaletteButton(0).Checked = True
            End If
        Else
            SelectCmdNo = CInt(btnSender.Tag)
        End If


    End Sub

#End Region


#End Region

#Region "印刷プレビュー"
#End Region

#End Region

#End Region

End Class

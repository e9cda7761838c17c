' Shifts ladder cells left or right inside one circuit, reads and sorts the grid selection, and
' builds and drives the ladder editing context menu. RightAway and LeftAway rewrite whole rows of
' LadderCampasData(SelectSheetType) in place; each clones the sheet first and restores that clone
' if anything throws. The two discard-column helpers decide which columns can be dropped, and
' LeftAway relies on GetSelectedCells returning cells sorted by row, then column.
' InitShortCutMenu_Ladder must build the menu before SetShortCutMenu_Ladder runs, because the menu
' is addressed by item index. SetShortCutMenu_Ladder stores a row/column tag that
' ShortCutMenuItem_Click reads back, and ShortMenuItem_MouseDown and ShortCutMenuItem_Click share
' _editFlag.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_TCL


Partial Public Class LadderForm
    Inherits System.Windows.Forms.Form

    Private Enum GridEditMode
        overWrite
        insert
    End Enum

    'ﾗﾀﾞｰｰﾍﾟｲﾝﾄｸﾞの画面区分の定義

    'ﾗﾀﾞｰｰﾍﾟｲﾝﾄｸﾞの折り返し数の定義

    'Undo用データ

    'ﾗﾀﾞｰｰが操作中であるか内部を判定するフラグ

    'ShortCutMenuオブジェクト

    Private Enum ModeLadder
        ''' <summary>
        ''' None is -1, so the real modes keep the values 0 to 3.
        ''' </summary>
        None = -1
        RunMode = 0
        Scan1Mode = 1
        StopMode = 2
        ResetRunMode = 3
    End Enum

    Private Enum CommType
        WindowOpen        '// ウィンドウオープン及び更新
        CommCycle         '// 通信周期
        SetLadderMode     '// ラダーモード設定
        GetLadderMode     '// ラダーモード取得
        GetDPParam        '// 表示パラメータ取得
    End Enum

    ''' <summary>
    ''' ﾗﾀﾞｰ上排他制御のための操作入力用情報管理
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure InputInfomation
        Dim IsCellRange As Boolean    ' 一括入力中かを表す
        Dim RowIndex As Integer       ' 入力位置（段）
        Dim ColIndex As Integer       ' 入力位置（折り返し）
    End Structure

    ''' <summary>
    ''' ショートカットメニューのタグID定義
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum ShortCutMenuItemList
        ''' <summary>
        ''' The values are used as item indexes into the ContextMenuStrip built by
        ''' InitShortCutMenu_Ladder, so they must follow the order in which items are added there.
        ''' Each separator counts as one item.
        ''' </summary>
        Cut = 0           ' 切り取り 
        Copy              ' コピー 
        Paste             ' 貼り付け 
        [Delete]          ' 削除 
        Separetor         ' セパレーター 
        StandUpCommand    ' コマンド立ち上がり／立下がり切替え 
        CommandIntChange  ' コマンド浮動／整数切替え 
        Separetor2        ' セパレーター 
        Help              ' ヘルプ表示 
    End Enum

    ''' <summary>
    ''' モニタメニューバーのID定義
    ''' </summary>
    ''' <remarks></remarks>
    Private Enum MonitorMenuBar As Integer
        BodyOperation
        DisplayFormat
        FormatDecimal
        FormatHex
        DetailDisplay
    End Enum

    Private Enum PaletteCommand As Integer
        ''' <summary>
        ''' 0 is the value ShortCutMenuItem_Click passes to SelectCmdPaletteNo after changing a
        ''' command. The other values are not sequential and must stay as they are.
        ''' </summary>
        SelectCommandButton = 0
        aConnectButton = 50
        bConnectButton = 51
        aConnectORButton = 52
        bConnectORButton = 53
        OutCommandButton = 54
        ORConnectButton = 4
        DelORConnectButton = 13
        ConnectButton = 1
        AppCommandButton = 5
        TimeCommandButton = 57
        CntCommandButton = 58
        SetCommandButton = 55
        RstCommandButton = 56
        CommentButton = 8
    End Enum

    ''' <summary>
    ''' 画面タイプ
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ShowFormType
        ''' <summary>
        ''' SetShortCutMenu_Ladder fills the editing menu only for LadderProgramForm; the other
        ''' types get an empty menu.
        ''' </summary>
        LadderProgramForm
        LadderMonitor
        LadderDebugMonitor
    End Enum


    ''' <summary>
    ''' Opens moveCount cells at columnIndex in every row of the linked block. It drops the
    ''' rightmost discardable columns and shifts the cells between them right. Example: upper column
    ''' bound 9 and discardable columns [8,7,3] with columnIndex 2 and moveCount 2. Columns 8 and 7
    ''' are dropped, 0..6 and 9 stay, and two blanks go in at 2, so old columns 2..6 land at 4..8.
    ''' </summary>
    Private Sub RightAway(ByVal rowIndex As Integer, ByVal columnIndex As Integer, ByVal moveCount As Integer)
        '// 入力エラーの場合、戻すためのコピー
        Dim _CheckCopyDate As IL5A_LAD.LadderClass = DirectCast(LadderCampasData(SelectSheetType).Clone(), IL5A_LAD.LadderClass)
        Try

            ' Element 0 is the first row and element 1 the last row of the block that moves
            ' together.
            Dim _StartAndEndRow As IList(Of Integer) = _LadderCampasData(SelectSheetType).GetLinkRowAreaInOneCircuit(rowIndex, columnIndex)

            '// 削除列リスト取得
            Dim delCollist As IList(Of Integer) = GetRightDiscardColumnList(_StartAndEndRow(0), _StartAndEndRow(1), False)

            '// セル情報を左シフト
            For i As Integer = _StartAndEndRow(0) To _StartAndEndRow(1)

                '// バッファー生成
                Dim buffa As New ArrayList

                '// ライン上アイテム格納（後方から）
                For col As Integer = LadderCampasData(SelectSheetType).CellInfo.GetUpperBound(1) To 0 Step -1
                    Dim _flg As Boolean = True
                    ' delCollist runs from the right column toward the left, so its first
                    ' moveCount entries are the rightmost discardable columns. Only those at or
                    ' right of columnIndex are dropped. If the list is shorter than moveCount, the
                    ' index throws and the catch restores the clone.
                    For idx As Integer = 0 To moveCount - 1
                        If delCollist(idx) = col AndAlso delCollist(idx) >= columnIndex Then
                            _flg = False
                            Exit For
                        End If
                    Next
                    ' Inserting at position 0 while scanning right to left leaves buffa in
                    ' left-to-right column order. Cells are cloned, so the buffer does not share
                    ' objects with the old row.
                    If _flg Then
                        '// セル情報を格納.
                        buffa.Insert(0, DirectCast(LadderCampasData(SelectSheetType).CellInfo(i, col).Clone, IL5A_LAD.CellInfomation))
                    End If

                Next

                '// ブランクライン生成（移動したい数）
                For idx As Integer = 0 To moveCount - 1
                    ' A blank gets commandNo 1 when the cell originally at that column held a
                    ' nonzero command; otherwise it stays a default cell.
                    Dim addCell As New IL5A_LAD.CellInfomation

                    If Not LadderCampasData(SelectSheetType).CellInfo(i, idx + columnIndex).commandNo.Equals(0) Then
                        addCell.commandNo = 1
                    End If

                    ' Every blank goes in at columnIndex, so later blanks push earlier ones right.
                    ' With moveCount 2, the blank built from column columnIndex+1 ends at
                    ' columnIndex.
                    buffa.Insert(columnIndex, addCell)

                Next

                '// セル情報のコピー
                For j As Integer = 0 To buffa.Count - 1
                    ' When fewer columns were dropped than blanks added, the buffer is longer than
                    ' the row and its tail is cut off.
                    If j > LadderCampasData(SelectSheetType).CellInfo.GetUpperBound(1) Then Exit For
                    LadderCampasData(SelectSheetType).CellInfo(i, j) = buffa.Item(j)
                Next

            Next i

        Catch ex As Exception
            ' Any failure puts back the clone taken on entry, so a partial shift never stays on
            ' the sheet.
            LadderCampasData(SelectSheetType) = DirectCast(_CheckCopyDate.Clone(), IL5A_LAD.LadderClass)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected command cells from every linked row and closes the gap toward the left,
    ''' then adds the same number of cells, keeping each row's width. The blank cells go at the row
    ''' end. If the row has an input-type cell (CmdPutType 2), connecting cells go just before it
    ''' instead.
    ''' </summary>
    Private Sub LeftAway(ByVal selectedList As IList(Of DataGridViewCell))
        Dim _CheckCopyData As IL5A_LAD.LadderClass = DirectCast(LadderCampasData(SelectSheetType).Clone(), IL5A_LAD.LadderClass)
        Try
            '// 移動する列数取得
            Dim moveCount As Integer
            Dim useCellNum As Integer

            ' selectedList must be non-empty and sorted by row, then column, as GetSelectedCells
            ' returns it. The first and last elements then give the top-left and bottom-right of
            ' the selection.
            Dim _EndCount As Integer = selectedList.Count - 1
            Dim _StartRow As Integer = selectedList(0).RowIndex
            Dim _EndRow As Integer = selectedList(_EndCount).RowIndex
            Dim _StartCol As Integer = selectedList(0).ColumnIndex
            Dim _EndCol As Integer = selectedList(_EndCount).ColumnIndex

            useCellNum = 0
            ' -1 is never a column index, so unless the single-cell branch sets it, the moveCount
            ' test below never matches.
            moveCount = -1

            '//1つだけカーソルがある場合
            If _EndCount = 0 Then
                Dim _ErrorCode As Integer = 0
                ' For a single cell, the command is read from the newest undo snapshot, not the
                ' live sheet. Example: a 3-cell command where the cursor is on column 3 with
                ' myOrder 1 gives useCellNum 2 and moveCount 2, the command's first column.
                Dim _TempLadClass As IL5A_LAD.TS_LADDER_COMMAND? = substanceOwner.GetCoreCommandInfo(_undoData.Item(_undoData.Count - 1)(SelectSheetType), _StartRow, _StartCol, _ErrorCode)
                If _TempLadClass.Value.UseCellNum > 1 Then
                    useCellNum = _TempLadClass.Value.UseCellNum - 1
                    moveCount = _StartCol - _undoData.Item(_undoData.Count - 1)(SelectSheetType).CellInfo(_StartRow, _StartCol).myOrder
                End If
            Else
                ' For a multi-cell selection, the width is the last selected column minus the
                ' first, e.g. columns 2 to 4 give 2, which means three cells.
                useCellNum = _EndCol - _StartCol
            End If

            Dim startEndRowArea As IList(Of Integer) = Nothing

            For __CheckRow As Integer = selectedList(0).RowIndex To selectedList(selectedList.Count - 1).RowIndex
                Dim _RowArea As IList(Of Integer) = _LadderCampasData(SelectSheetType).GetOneCircuitRowArea(__CheckRow)

                ' When this row's circuit area matches the range just processed, the row is
                ' skipped so the same block is not shifted twice.
                If Not startEndRowArea Is Nothing Then
                    Dim _TempRowArea1 As Integer = _RowArea(0)
                    If _TempRowArea1.Equals(startEndRowArea(0)) Then
                        Dim _TempRowArea2 As Integer = _RowArea(1)
                        If _TempRowArea2.Equals(startEndRowArea(1)) Then
                            Continue For
                        End If
                    End If
                End If

                startEndRowArea = _LadderCampasData(SelectSheetType).GetLinkRowAreaInOneCircuit(__CheckRow, _StartCol)

                For __RowIndex As Integer = startEndRowArea(0) To startEndRowArea(1)

                    '// 削除対象列を移動対象のライン列へ移動
                    Dim buffa As New ArrayList
                    Dim _InsertPoint As Integer = -1
                    For __ColIndex As Integer = 0 To LadderCampasData(SelectSheetType).CellInfo.GetUpperBound(1)

                        ' The literal 0 is passed for the error-code argument, so any error code
                        ' it reports is not kept.
                        Dim _TempLadClass As IL5A_LAD.TS_LADDER_COMMAND? = substanceOwner.GetCoreCommandInfo(LadderCampasData(SelectSheetType), __RowIndex, __ColIndex, 0)

                        If _TempLadClass.Value.CmdPutType = 2 Then
                            '// インプットの場合
                            If _InsertPoint = -1 Then
                                ' Only the first input-type cell sets the insertion point: its
                                ' column minus the removed width. Example: input at column 7 with
                                ' useCellNum 2 gives 4.
                                _InsertPoint = __ColIndex - (useCellNum + 1)  '入力された複数列の中で記録する位置
                            End If
                        Else
                            ' A selected cell, or the command's first column, is left out of the
                            ' buffer. Advancing the loop variable by useCellNum also skips the
                            ' rest of that command. Example: column 2 with useCellNum 2 makes the
                            ' next column examined 5.
                            If _
                                (moveCount.Equals(__ColIndex) OrElse
                                (__ColIndex >= _StartCol AndAlso __ColIndex <= _EndCol)) Then    ' 選択されているコマンドのtailの場合
                                If useCellNum > 0 Then
                                    __ColIndex += useCellNum
                                End If
                                Continue For
                            End If
                        End If

                        buffa.Add(LadderCampasData(SelectSheetType).CellInfo(__RowIndex, __ColIndex))

                    Next

                    '// ブランクセル生成
                    For i As Integer = 0 To useCellNum
                        ' useCellNum+1 cells are added, matching the number removed, so the row
                        ' length is unchanged.
                        If _InsertPoint = -1 Then
                            '// ブランクを挿入
                            buffa.Add(New IL5A_LAD.CellInfomation)
                        Else
                            Dim _addCmd As New IL5A_LAD.CellInfomation
                            _addCmd.commandNo = 1
                            ' The connecting cells are inserted one after another, starting at the
                            ' recorded point and moving right.
                            buffa.Insert(_InsertPoint, _addCmd)
                            _InsertPoint += 1
                        End If
                    Next

                    '// セル情報のコピー
                    For i As Integer = 0 To buffa.Count - 1
                        ' The buffer is written back from column 0, replacing the row's cell
                        ' objects with those in the buffer.
                        LadderCampasData(SelectSheetType).CellInfo(__RowIndex, i) = buffa.Item(i)
                    Next

                Next __RowIndex

            Next __CheckRow
        Catch ex As Exception
            ' Any exception, including a missing command value, restores the sheet cloned on
            ' entry.
            LadderCampasData(SelectSheetType) = DirectCast(_CheckCopyData.Clone(), IL5A_LAD.LadderClass)
        End Try
    End Sub

    ''' <summary>
    ''' 選択セル表示
    ''' </summary>
    ''' <param name="startRow">開始Row</param>
    ''' <param name="endRow">終了Row</param>
    ''' <param name="startColumn">開始Column</param>
    ''' <param name="endColumn">終了Column</param>
    ''' <remarks></remarks>
    Private Sub CellSelect(ByVal startRow As Integer, ByVal endRow As Integer, ByVal startColumn As Integer, ByVal endColumn As Integer)
        ' Selects the inclusive rectangle after clearing the old selection; Item takes the column
        ' index first, then the row.
        With GridLadder
            .ClearSelection()
            For r As Integer = startRow To endRow
                For c As Integer = startColumn To endColumn
                    .Item(c, r).Selected = True
                Next
            Next
        End With
    End Sub

    ''' <summary>
    ''' 選択セル一覧取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSelectedCells() As IList(Of DataGridViewCell)
        ' Returns Nothing, not an empty list, when nothing is selected, so callers must test for
        ' Nothing.
        Dim selectedCells As List(Of DataGridViewCell) = Nothing

        If Me.GridLadder.SelectedCells.Count = 0 Then
            Return selectedCells
        End If

        Dim _CellList As New List(Of DataGridViewCell)
        For Each cell As DataGridViewCell In Me.GridLadder.SelectedCells
            _CellList.Add(cell)
        Next

        ' Sorts by row, then column, because DataGridView.SelectedCells has no guaranteed order
        ' and callers treat the first and last elements as range corners.
        Dim resultSelectCell = From DataGridViewCell As DataGridViewCell In _CellList Order By DataGridViewCell.RowIndex, DataGridViewCell.ColumnIndex Select DataGridViewCell
        selectedCells = New List(Of DataGridViewCell)
        For Each resultlist As DataGridViewCell In resultSelectCell
            selectedCells.Add(resultlist)
        Next

        Return selectedCells
    End Function

    ''' <summary>
    ''' 選択セル判定
    ''' </summary>
    ''' <param name="rowIndex"></param>
    ''' <param name="columnIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSelectedCell(ByVal rowIndex As Integer, ByVal columnIndex As Integer) As Boolean
        ' Does a linear search over a freshly sorted copy of the selection on every call.
        Dim result As Boolean = False

        Dim selectedCells As IList(Of DataGridViewCell) = GetSelectedCells()
        If selectedCells Is Nothing Then
            Return result
        End If

        For Each cells As DataGridViewCell In selectedCells
            If cells.RowIndex.Equals(rowIndex) Then

                Dim _TempRowIndex As Integer = cells.ColumnIndex
                If _TempRowIndex.Equals(columnIndex) Then
                    result = True
                    Exit For
                End If

            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' 消去領域の列（右シフト時）の取得
    ''' </summary>
    ''' <param name="startRowIndex">開始行</param>
    ''' <param name="endRowIndex">終了行</param>
    ''' <param name="mostRightFlag">最右列が領域の場合、<c>True</c></param>
    ''' <returns>列index一覧</returns>
    ''' <remarks>最右列はDeleteの領域であり、右シフト時消去領域</remarks>
    Private Function GetRightDiscardColumnList(ByVal startRowIndex As Integer, ByVal endRowIndex As Integer, Optional ByVal mostRightFlag As Boolean = True) As IList(Of Integer)
        ' Scans from the right column toward the left, so the result is ordered right to left,
        ' which RightAway relies on. A column is discardable only when no row in the range has a
        ' blocking cell in it.
        Dim delCollist As New List(Of Integer)
        Dim TargetLadderCampasData As IL5A_LAD.LadderClass = LadderCampasData(SelectSheetType)
        Dim maxColumn As Integer = TargetLadderCampasData.CellInfo.GetUpperBound(1)
        If mostRightFlag = False Then
            ' With mostRightFlag False the last column is never a candidate. RightAway calls it
            ' this way, so its own right edge is never dropped.
            maxColumn -= 1
        End If
        For i As Integer = maxColumn To 0 Step -1
            Dim result As Boolean = False
            For j As Integer = startRowIndex To endRowIndex

                '// コマンド判定
                If Not TargetLadderCampasData.CellInfo(j, i).commandNo.Equals(LadderCommand.NONE) AndAlso _
                    Not TargetLadderCampasData.CellInfo(j, i).commandNo.Equals(LadderCommand.CONNECT) Then
                    ' Any command other than NONE or CONNECT blocks the column.
                    result = True : Exit For
                End If

                '// 上向きライン判定
                If TargetLadderCampasData.CellInfo(j, i).isUpLine Then
                    ' An up line in the column blocks it.
                    result = True : Exit For
                End If

                '// 2つ目の列を下のLineも削除対象
                If i < maxColumn Then
                    ' A down line blocks the column unless the next column holds a second-argument
                    ' command. The test is skipped on the rightmost candidate column.
                    If Not Base.IsSecondArgCmd(TargetLadderCampasData.CellInfo(j, i + 1).commandNo) AndAlso _
                        TargetLadderCampasData.CellInfo(j, i).isDownLine Then
                        result = True : Exit For
                    End If
                End If
            Next
            '// 通過が判定された場合、RangeCheckを行わない（Scan除外）
            If result = False Then
                ' No row in the range blocked the column, so it goes into the list.
                delCollist.Add(i)
            End If
        Next
        Return delCollist
    End Function

    ''' <summary>
    ''' 消去領域の列（左シフト時）の取得
    ''' </summary>
    ''' <param name="startRowIndex">開始行</param>
    ''' <param name="endRowIndex">終了行</param>
    ''' <returns>行／列index一覧</returns>
    ''' <remarks>Deleteと同義</remarks>
    Private Function GetLeftDiscardColumnList(ByVal startRowIndex As Integer, ByVal endRowIndex As Integer) As IDictionary(Of Integer, IList(Of Integer))
        ' Builds, for each row, the columns whose command can be pushed out because no other row
        ' in the range has a command or vertical line across that command's span. The key is the
        ' row index.
        Dim result As New Dictionary(Of Integer, IList(Of Integer))
        Dim delCollist As List(Of Integer)
        Dim TargetLadderCampasData As IL5A_LAD.LadderClass = LadderCampasData(SelectSheetType)
        For i As Integer = startRowIndex To endRowIndex
            delCollist = New List(Of Integer)
            Dim j As Integer = 0
            Do Until j > TargetLadderCampasData.CellInfo.GetUpperBound(1)
                ' A cell with a down line is never a candidate; the scan moves on one column.
                If TargetLadderCampasData.CellInfo(i, j).isDownLine Then
                    j += 1 : Continue Do
                End If
                Dim lad As IL5A_LAD.TS_LADDER_COMMAND? = substanceOwner.GetCoreCommandInfo(LadderCampasData(SelectSheetType), i, j, 0)
                Dim UseCellCount As Integer = 0
                ' UseCellCount is the number of extra columns a wide command takes beyond its
                ' first, e.g. UseCellNum 3 gives 2.
                If lad.Value.UseCellNum > 1 Then
                    UseCellCount = lad.Value.UseCellNum - 1
                End If
                Dim CmdExists As Boolean = False
                For r As Integer = startRowIndex To endRowIndex
                    ' Only the other rows are checked, so in a one-row range every span without a
                    ' down line qualifies.
                    If i.Equals(r) Then Continue For
                    For k As Integer = j To j + UseCellCount
                        '// コマンド判定
                        If Not TargetLadderCampasData.CellInfo(r, k).commandNo.Equals(LadderCommand.NONE) AndAlso _
                            Not TargetLadderCampasData.CellInfo(r, k).commandNo.Equals(LadderCommand.CONNECT) Then
                            CmdExists = True : Exit For
                        End If
                        ' 通過判定
                        If TargetLadderCampasData.CellInfo(r, k).isDownLine OrElse _
                            TargetLadderCampasData.CellInfo(r, k).isUpLine Then
                            CmdExists = True : Exit For
                        End If
                    Next
                    If CmdExists Then Exit For
                Next
                ' The command's whole span is added, never just part of it.
                If CmdExists = False Then
                    '// 対象コマンド押し出し系列セット
                    For m As Integer = j To j + UseCellCount
                        delCollist.Add(m)
                    Next
                End If
                ' Jumps past the whole command to the next cell after its span.
                j += UseCellCount : j += 1
            Loop
            '// 対象コマンド押し出し系列セット
            result.Add(i, delCollist)
        Next

        Return result
    End Function

    ''' <summary>
    ''' 名称に変更があります。「DeleteToolStripButton_Click」
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CutToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripButton.Click
        ' The toolbar button shares the menu item's handler, so both paths behave the same.
        CutToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' 名称に変更があります。「CopyToolStripMenuItem_Click」
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CopyToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripButton.Click
        CopyToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' 名称に変更があります。「PasteToolStripButton_Click」
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PasteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripButton.Click
        PasteToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' 名称に変更があります。「DeleteToolStripButton_Click」
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DeleteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripButton.Click
        DeleteToolStripMenuItem_Click(sender, e)
    End Sub

    ''' <summary>
    ''' ラダー編集用ショートカットメニュー生成初期処理
    ''' </summary>
    ''' <param name="ShortCut_Ladder">戻り値（ショートカットメニュー）</param>
    ''' <remarks></remarks>
    Private Sub InitShortCutMenu_Ladder(ByRef ShortCut_Ladder As ContextMenuStrip)

        '// 切り取りメニュー
        Dim ShortCutLad_Cut As New ToolStripMenuItem
        ' Cut, copy, paste and delete use the main menu handlers; every item also gets the
        ' MouseDown handler that clears _editFlag on a right-button press.
        AddHandler ShortCutLad_Cut.Click, AddressOf CutToolStripMenuItem_Click
        AddHandler ShortCutLad_Cut.MouseDown, AddressOf ShortMenuItem_MouseDown
        ShortCutLad_Cut.Text = CutToolStripMenuItem.Text
        ShortCutLad_Cut.Visible = True

        '// コピー　メニュー
        Dim ShortCutLad_Copy As New ToolStripMenuItem
        AddHandler ShortCutLad_Copy.Click, AddressOf CopyToolStripMenuItem_Click
        AddHandler ShortCutLad_Copy.MouseDown, AddressOf ShortMenuItem_MouseDown
        ShortCutLad_Copy.Text = CopyToolStripMenuItem.Text
        ShortCutLad_Copy.Visible = True

        '// 貼り付け　メニュー
        Dim ShortCutLad_Paste As New ToolStripMenuItem
        AddHandler ShortCutLad_Paste.Click, AddressOf PasteToolStripMenuItem_Click
        AddHandler ShortCutLad_Paste.MouseDown, AddressOf ShortMenuItem_MouseDown
        ShortCutLad_Paste.Text = PasteToolStripMenuItem.Text
        ShortCutLad_Paste.Visible = True

        '// 削除メニュー
        Dim ShortCutLad_Delete As New ToolStripMenuItem
        AddHandler ShortCutLad_Delete.Click, AddressOf DeleteToolStripMenuItem_Click
        AddHandler ShortCutLad_Delete.MouseDown, AddressOf ShortMenuItem_MouseDown
        ShortCutLad_Delete.Text = DeleteToolStripMenuItem.Text
        ShortCutLad_Delete.Visible = True

        '// ファンクション　リスト表示　メニュー
        Dim ShortCutLad_FunctionList As New ToolStripMenuItem
        ' Added at the StandUpCommand index, so ShortCutMenuItem_Click handles its click as the
        ' rising/falling switch.
        AddHandler ShortCutLad_FunctionList.Click, AddressOf ShortCutMenuItem_Click
        AddHandler ShortCutLad_FunctionList.MouseDown, AddressOf ShortMenuItem_MouseDown
        ShortCutLad_FunctionList.Text = My.Resources.ShortCutMenuLadder
        ShortCutLad_FunctionList.Visible = True

        '// 立ち上がり、立下がり変換　メニュー
        Dim ShortCutLad_NoticeChange As New ToolStripMenuItem
        AddHandler ShortCutLad_NoticeChange.Click, AddressOf ShortCutMenuItem_Click
        AddHandler ShortCutLad_NoticeChange.MouseDown, AddressOf ShortMenuItem_MouseDown
        ShortCutLad_NoticeChange.Text = My.Resources.ShortCutMenuLadder_FloatChange
        ShortCutLad_NoticeChange.Visible = True

        '// ヘルプメニュー
        Dim ShortCutLad_Help As New ToolStripMenuItem
        AddHandler ShortCutLad_Help.Click, AddressOf ShortCutMenuItem_Click
        AddHandler ShortCutLad_Help.MouseDown, AddressOf ShortMenuItem_MouseDown
        ShortCutLad_Help.Text = My.Resources.ShortCutMenuHelp
        ' SetShortCutMenu_Ladder replaces this tag with Nothing or a row/column list before the
        ' menu is used.
        ShortCutLad_Help.Tag = "Help"
        ShortCutLad_Help.Visible = True

        '// ショートカットメニュー生成
        ShortCut_Ladder = New ContextMenuStrip
        ' The order of these Add calls fixes the indexes that ShortCutMenuItemList refers to.
        ShortCut_Ladder.Items.Add(ShortCutLad_Cut)    '// 切り取り 
        ShortCut_Ladder.Items.Add(ShortCutLad_Copy)   '// コピー　  
        ShortCut_Ladder.Items.Add(ShortCutLad_Paste)  '// 貼り付け　メニュー 
        ShortCut_Ladder.Items.Add(ShortCutLad_Delete)  '// 削除　
        ShortCut_Ladder.Items.Add(New ToolStripSeparator) '// 　区切り
        ShortCut_Ladder.Items.Add(ShortCutLad_FunctionList) '// ファンクション　リスト表示　
        ShortCut_Ladder.Items.Add(ShortCutLad_NoticeChange) '// 立ち上がり、立下がり変換　
        ShortCut_Ladder.Items.Add(New ToolStripSeparator) '// 　区切り
        ShortCut_Ladder.Items.Add(ShortCutLad_Help) '// ヘルプメニュー 

        '// 表示情報設定
        ShortCut_Ladder.Visible = False

    End Sub

    ''' <summary>
    ''' Acts on the ShortCutMenu_Ladder field, not on a passed menu. Paste is enabled only when
    ''' IsExistPasteData reports data to paste.
    ''' </summary>
    Private Sub SetEnabledShortCutMenu()
        ShortCutMenu_Ladder.Items.Item(ShortCutMenuItemList.Cut).Enabled = True
        ShortCutMenu_Ladder.Items.Item(ShortCutMenuItemList.Copy).Enabled = True
        ShortCutMenu_Ladder.Items.Item(ShortCutMenuItemList.Paste).Enabled = True
        If Not IsExistPasteData() Then
            ShortCutMenu_Ladder.Items.Item(ShortCutMenuItemList.Paste).Enabled = False
        End If
        ShortCutMenu_Ladder.Items.Item(ShortCutMenuItemList.Delete).Enabled = True
    End Sub

    ''' <summary>
    ''' ショートカットボタンの設定処理
    ''' </summary>
    ''' <param name="TargetShortCut">targetショートカット</param>
    ''' <param name="LadCampasData">「ラダー」情報</param>
    ''' <param name="RowIndex">選択Cellの「Index(Row)」</param>
    ''' <param name="ColIndex">選択Cellの「Index(Column)」</param>
    ''' <returns>Ladders Short cut.</returns>
    ''' <remarks></remarks>
    Private Function SetShortCutMenu_Ladder(ByVal TargetShortCut As ContextMenuStrip, ByVal LadCampasData As IL5A_LAD.LadderClass, ByVal RowIndex As Integer, ByVal ColIndex As Integer) As ContextMenuStrip
        '// ラダーモニタ画面用
        If FormType <> ShowFormType.LadderProgramForm Then
            ' Monitor-type forms get a new, empty menu, so no editing action is offered there.
            Return New ContextMenuStrip
        End If

        TargetShortCut.Visible = True
        SetEnabledShortCutMenu()

        '// 初期化
        TargetShortCut.Items.Item(ShortCutMenuItemList.Separetor).Visible = False
        TargetShortCut.Items.Item(ShortCutMenuItemList.StandUpCommand).Visible = False
        TargetShortCut.Items.Item(ShortCutMenuItemList.CommandIntChange).Visible = False
        TargetShortCut.Items.Item(ShortCutMenuItemList.Separetor2).Visible = False
        TargetShortCut.Items.Item(ShortCutMenuItemList.Help).Visible = False
        ' The optional items are hidden and the Help tag is cleared first, so every early return
        ' below leaves only the four editing items and no stale cell position.
        TargetShortCut.Items.Item(ShortCutMenuItemList.Help).Tag = Nothing

        ' エラー表示
        If RowIndex < 0 Or ColIndex < 0 Then
            ' A negative index, such as a click outside the cells, returns the menu with only the
            ' basic items.
            Return TargetShortCut
        End If

        '渡された位置情報が、ラダーの範囲外だった場合
        If RowIndex < 0 Or RowIndex > UBound(LadCampasData.CellInfo, 1) Or ColIndex < 0 Or ColIndex > UBound(LadCampasData.CellInfo, 2) Then
            ' UBound dimension 1 is rows and dimension 2 is columns of CellInfo.
            Return TargetShortCut
        End If

        Dim TmpCmdInfo As IL5A_LAD.TS_LADDER_COMMAND? = Nothing

        Dim TargetCellItem As IL5A_LAD.CellInfomation = Nothing

        '// コマンド判定
        If substanceOwner.IsExistCellCommand(LadCampasData.CellInfo(RowIndex, ColIndex)) Then
            '// 各コマンド名称取得
            TmpCmdInfo = substanceOwner.GetCoreCommandInfo(LadCampasData, RowIndex, ColIndex, 0)
            ' Command info must exist to decide the optional items; without it the menu stays
            ' basic.
            If Not TmpCmdInfo.HasValue Then Return TargetShortCut
        Else
            Return TargetShortCut
        End If

        ' The tag holds row then column, and ShortCutMenuItem_Click reads it back as tag(0) and
        ' tag(1).
        Dim tag As New List(Of Integer) : tag.Add(RowIndex) : tag.Add(ColIndex)
        Dim _CmdIntchange As ToolStripMenuItem = DirectCast(TargetShortCut.Items(ShortCutMenuItemList.StandUpCommand), ToolStripMenuItem)
        Dim _CmdFloatChange As ToolStripMenuItem = DirectCast(TargetShortCut.Items(ShortCutMenuItemList.CommandIntChange), ToolStripMenuItem)

        ' Help is offered for every command except a pure connect symbol or a DataCUSTOM group
        ' command.
        If Not TmpCmdInfo.Value.CmdType = IL5A_LAD.CommandType.PureConnectSymbol And _
                        Not TmpCmdInfo.Value.GroupCmdName = "DataCUSTOM" Then
            TargetShortCut.Items.Item(ShortCutMenuItemList.Separetor2).Visible = True
            TargetShortCut.Items.Item(ShortCutMenuItemList.Help).Visible = True
            TargetShortCut.Items.Item(ShortCutMenuItemList.Help).Tag = tag
        End If

        ' A command with neither alternate command number gets no switch items.
        If TmpCmdInfo.Value.StandUpChangeCmdNo = 0 And TmpCmdInfo.Value.FloatChangeCmdNo = 0 Then
            Return TargetShortCut
        End If

        TargetShortCut.Items.Item(ShortCutMenuItemList.Separetor).Visible = True

        If Not TmpCmdInfo.Value.StandUpChangeCmdNo = 0 Then
            TargetShortCut.Items.Item(ShortCutMenuItemList.StandUpCommand).Visible = True
            _CmdIntchange.Tag = tag
            ' The check mark shows the command's current rising/falling state.
            If TmpCmdInfo.Value.IsStandUpCmd Then
                _CmdIntchange.Checked = True
            Else
                _CmdIntchange.Checked = False
            End If
        End If
        If Not TmpCmdInfo.Value.FloatChangeCmdNo = 0 Then
            TargetShortCut.Items.Item(ShortCutMenuItemList.CommandIntChange).Visible = True
            _CmdFloatChange.Tag = tag
            ' CmdDataType 1 is shown checked on the float/integer item.
            If TmpCmdInfo.Value.CmdDataType = 1 Then
                _CmdFloatChange.Checked = True
            Else
                _CmdFloatChange.Checked = False
            End If
        End If

        Return TargetShortCut
    End Function

    ''' <summary>
    ''' ショートカットメニュークリック時処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ShortCutMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Only ToolStripMenuItem senders are expected; any other type makes the cast throw.
        Dim senderObj As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim TmpCmdInfo As IL5A_LAD.TS_LADDER_COMMAND? = Nothing
        Dim ErrorCode As Integer                        '機能チェック結果
        ErrorCode = 0

        Dim _newCommandNo As Integer = 0

        '// 編集中フラグ判定
        If Not _editFlag Then
            ' After a right-button press cleared the flag, this click is ignored and the flag is
            ' set again, so the next click acts.
            _editFlag = True
            Return
        End If

        ' Items without a List(Of Integer) tag, such as those hidden for the current cell, do
        ' nothing here.
        If TypeOf senderObj.Tag Is List(Of Integer) Then
            Dim tag As List(Of Integer) = DirectCast(senderObj.Tag, List(Of Integer))
            '// 各コマンド名称取得
            TmpCmdInfo = substanceOwner.GetCoreCommandInfo(LadderCampasData(SelectSheetType), tag(0), tag(1), ErrorCode)

            If Not TmpCmdInfo.HasValue Then Exit Sub

            If senderObj.Equals(ShortCutMenu_Ladder.Items.Item(ShortCutMenuItemList.StandUpCommand)) Then
                '// コマンド立ち上がり／立下がり切替え   
                _newCommandNo = TmpCmdInfo.Value.StandUpChangeCmdNo
            ElseIf senderObj.Equals(ShortCutMenu_Ladder.Items.Item(ShortCutMenuItemList.CommandIntChange)) Then
                '// コマンド浮動／整数切替え   
                _newCommandNo = TmpCmdInfo.Value.FloatChangeCmdNo
            ElseIf senderObj.Equals(ShortCutMenu_Ladder.Items.Item(ShortCutMenuItemList.Help)) Then
                '// ヘルプが選択された場合
                Dim _Cell As CellInfomation = LadderCampasData(SelectSheetType).CellInfo(tag(0), tag(1))
                ' The help page depends on the command and on the cell's up-line flag; a page of 0
                ' or less shows nothing.
                Dim _Page As Integer = _myOwner.GetLadderCommandHelpPage(TmpCmdInfo, _Cell.isUpLine)
                If _Page > 0 Then
                    HOST.ShowHelpWindow(_Page)
                End If
                Exit Sub
            End If

            ' A zero alternate command number means no switch is possible, so nothing changes.
            If _newCommandNo = 0 Then
                Return
            End If

            AddCommand(LadderCampasData(SelectSheetType), _newCommandNo, tag(0), ErrorCode, False, False, False)
            ' The grid is repainted after the command is replaced, and the palette is reset so no
            ' command stays armed for placement.
            GridLadder.Invalidate()
            '//編集用パレットを解除する
            SelectCmdPaletteNo(0)
        End If
    End Sub

    Private Sub ShortMenuItem_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Only the right button clears _editFlag; a left press leaves it as it is.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            _editFlag = False
        End If
    End Sub

End Class

' Menu handlers for the ladder grid: row insert and delete, command delete, copy, cut and paste,
' select all, toolbar and sub-window toggles, the monitor display format, and the undo snapshots
' and line flags these edits depend on. Each editing handler reads the selection with
' GetSelectedCells and checks it. It then calls SetUndoData before changing LadderCampasData for
' the current sheet. After the change it recomputes connection lines with EditUpLine and
' EditDownLine and redraws. State shared across the handlers includes _clipData (filled by
' CopyCommand, read by paste), the _undoData/_redoData history, _editFlag and _editMode.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Collections.Generic

Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class LadderForm
    Inherits System.Windows.Forms.Form

    '■ローカル変数



#Region " フォーム操作（トグルサイズボタン・リサイズ等） "

    ''' <summary>
    ''' 行の挿入
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub InsertRowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InsertRowToolStripMenuItem.Click
        ' The first and last entries of the selection are taken as the top and bottom rows of the
        ' block to insert.
        Dim selectedCellList As IList(Of DataGridViewCell) = GetSelectedCells()

        Dim firstrow As Integer = selectedCellList(0).RowIndex
        Dim n As Integer = selectedCellList.Count - 1
        Dim lastrow As Integer = selectedCellList(n).RowIndex
        ' Rows 3 to 5 selected gives 5 - 3 + 1 = 3 rows inserted at row 3.
        Dim nRow As Integer = lastrow - firstrow + 1

        ' -1 is passed as the row argument here, as the insert-mode paste check in
        ' checkPaste_FullRow also does.
        If IsOverRow(nRow, -1) Then
            _myOwner.NeptuneMsgBox(My.Resources.MSG_N_ROW_OVER, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' The snapshot must be taken before InsertRow, because EditUpLine reads the newest
        ' _undoData entry as the state before the insert.
        SetUndoData()

        LadderCampasData(CInt(SelectSheetType)).InsertRow(selectedCellList(0).RowIndex, nRow)

        '上下のラインを再設定する
        EditUpLine(selectedCellList(0).RowIndex, nRow)
        ' EditDownLine rewrites every down-line flag of the sheet, so it also covers the rows
        ' shifted by the insert.
        EditDownLine()

        Me.DrawRowNo()
        GridLadder.Refresh()
    End Sub

    ''' <summary>
    ''' 行の削除
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DeleteRowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteRowToolStripMenuItem.Click

        ' Confirmation is asked before the selection is read; answering No leaves the sheet and
        ' the undo history untouched.
        If _myOwner.NeptuneMsgBox(My.Resources.MSG_Q_ROW_DELETE, _
                                  MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim selectedCellList As IList(Of DataGridViewCell) = GetSelectedCells()

        Dim firstrow As Integer = selectedCellList(0).RowIndex
        Dim n = selectedCellList.Count - 1
        Dim lastrow As Integer = selectedCellList(n).RowIndex
        Dim nRow As Integer = lastrow - firstrow
        ' Same count as the insert handler: rows 3 to 5 selected deletes 3 rows starting at row 3.
        nRow = nRow + 1

        SetUndoData()

        ' Only the down lines are recomputed after a row delete; up-line flags are not adjusted
        ' here.
        LadderCampasData(CInt(SelectSheetType)).DeleteRow(firstrow, nRow)

        '上下のラインを再設定する
        Me.EditDownLine()

        Me.DrawRowNo()
        GridLadder.Refresh()

    End Sub


#End Region

#Region " 編集（切り取り、コピー等）関連 "

    ''' <summary>
    ''' While _editFlag is False, a call only sets it to True and returns without editing, so the
    ''' command takes effect from the next call on; copy, cut and paste follow the same rule.
    ''' </summary>
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        If Me._editFlag = False Then
            Me._editFlag = True
            Exit Sub
        End If

        ' In full-row selection this becomes a row delete, which asks its own confirmation.
        If GridLadder.SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
            DeleteRowToolStripMenuItem_Click(sender, e)
            Exit Sub
        End If

        Dim selectedCellList As IList(Of DataGridViewCell) = GetSelectedCells()
        ' A single selected cell is deleted without confirmation.
        If selectedCellList.Count > 1 Then
            If _myOwner.NeptuneMsgBox(My.Resources.MSG_Q_CELL_DELETE, _
                                      MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If


        ' The second argument is False here, while copy and cut pass True.
        If IsFragmentCommand(selectedCellList, False) Then
            _myOwner.NeptuneMsgBox _
                (My.Resources.MSG_N_DELETE, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' In row-header selection with insert mode, the cells to the right will shift left
        ' afterwards, so the shift is checked first. One cell uses the row/column overload, 2 to
        ' 10 cells use the list overload, and 11 or more cells skip this check.
        If GridLadder.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect AndAlso _
            _editMode = GridEditMode.insert Then
            If selectedCellList.Count = 1 Then
                If IsCanLeftAway(selectedCellList(0).RowIndex, selectedCellList(0).ColumnIndex) = False Then
                    _myOwner.NeptuneMsgBox(My.Resources.MSG_N_DELETE, MsgBoxStyle.Exclamation)
                    Exit Sub
                End If

            ElseIf selectedCellList.Count < 11 Then
                If IsCanLeftAway(selectedCellList) = False Then
                    _myOwner.NeptuneMsgBox(My.Resources.MSG_N_DELETE, MsgBoxStyle.Exclamation)
                    Exit Sub
                End If
            End If
        End If

        SetUndoData()

        ' Cells are cleared first; LeftAway then closes the gap under the same mode condition that
        ' was checked above.
        DeleteCommand(selectedCellList)

        If GridLadder.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect AndAlso _
            _editMode = GridEditMode.insert Then
            LeftAway(selectedCellList)
        End If

        EditDownLine()
        Me.DrawRowNo()

        GridLadder.Refresh()
        SelectCmdPaletteNo(0)
    End Sub

    ''' <summary>
    ''' Copy does not change the sheet, so no undo snapshot is taken; it only replaces _clipData.
    ''' </summary>
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        If Me._editFlag = False Then
            Me._editFlag = True
            Exit Sub
        End If

        Dim selectedCellList As IList(Of DataGridViewCell) = GetSelectedCells()

        If IsFragmentCommand(selectedCellList, True) = True Then
            _myOwner.NeptuneMsgBox _
                (My.Resources.MSG_N_COPY, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' In row-header selection, a selection for which IsLoadedComment is True can only be
        ' copied when the current row is selected as a whole.
        If GridLadder.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect AndAlso _
            IsLoadedComment(selectedCellList) = True AndAlso _
            GridLadder.CurrentRow.Selected = False Then

            _myOwner.NeptuneMsgBox _
                (My.Resources.MSG_N_COPY, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        CopyCommand(selectedCellList)
        ' The edit toolbar is enabled once _clipData holds data.
        SetEnabledLadderProgramEditToolBar(True)

        SelectCmdPaletteNo(0)
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        If Me._editFlag = False Then
            Me._editFlag = True
            Exit Sub
        End If

        ' Confirmation comes before any check, so a refused cut is reported only after the user
        ' has agreed.
        If _myOwner.NeptuneMsgBox(My.Resources.MSG_Q_CUT, _
                                  MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
            Exit Sub
        End If

        Dim selectedCellList As IList(Of DataGridViewCell) = GetSelectedCells()


        If IsFragmentCommand(selectedCellList, True) = True Then
            _myOwner.NeptuneMsgBox _
                (My.Resources.MSG_N_CUT, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If GridLadder.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect AndAlso _
            IsLoadedComment(selectedCellList) = True AndAlso _
            GridLadder.CurrentRow.Selected = False Then
            _myOwner.NeptuneMsgBox _
                (My.Resources.MSG_N_CUT, MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' One snapshot covers both the copy into _clipData and the delete. CopyCommand must run
        ' before DeleteCommand, because deleting replaces the cells with new empty ones.
        SetUndoData()

        CopyCommand(selectedCellList)

        DeleteCommand(selectedCellList)

        EditDownLine()
        Me.DrawRowNo()

        GridLadder.Refresh()
        SetEnabledLadderProgramEditToolBar(True)
        SelectCmdPaletteNo(0)
    End Sub

    ''' <summary>
    ''' The paste is placed at the grid's current cell, which is the top-left corner of the pasted
    ''' block.
    ''' </summary>
    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click

        If Me._editFlag = False Then
            Me._editFlag = True
            Exit Sub
        End If

        If IsExistPasteData() = False Then
            Return
        End If

        Dim nRow As Integer
        Dim nColum As Integer
        Dim baseRowIndex As Integer = GridLadder.CurrentCell.RowIndex
        Dim baseColumnIndex As Integer = GridLadder.CurrentCell.ColumnIndex

        ' The clip dimensions come from the array bounds: CellInfo sized (1, 3) gives nRow = 2 and
        ' nColum = 4.
        nRow = _clipData.CellInfo.GetUpperBound(0) + 1
        nColum = _clipData.CellInfo.GetUpperBound(1) + 1

        ' Only full-row and row-header selection are validated; any other selection mode goes on
        ' to the paste without checks.
        If GridLadder.SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
            If Not checkPaste_FullRow(nRow, baseRowIndex) Then Return


        ElseIf GridLadder.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect Then
            If Not checkPaste_RowHeaderSelect(baseRowIndex, baseColumnIndex, nRow, nColum) Then Return


        End If


        ' The snapshot comes after validation, so a refused paste leaves no undo entry.
        SetUndoData()

        If GridLadder.SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
            ' A full-row paste always starts at the first column, whatever cell is current.
            baseColumnIndex = 0
        End If

        If GridLadder.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect AndAlso _
                _editMode = GridEditMode.insert Then

            ' When the whole current row is selected, new rows are inserted for the clip.
            ' Otherwise each target row is shifted right by the clip width, starting at the base
            ' column, to make room.
            If GridLadder.CurrentRow.Selected Then
                LadderCampasData(CInt(SelectSheetType)).InsertRow(baseRowIndex, nRow)
            Else
                For j As Integer = 0 To _clipData.CellInfo.GetUpperBound(0)
                    RightAway(baseRowIndex + j, baseColumnIndex, nColum)
                Next
            End If

            PasteCommand(baseRowIndex, baseColumnIndex)

        ElseIf GridLadder.SelectionMode = DataGridViewSelectionMode.FullRowSelect AndAlso _
            _editMode = GridEditMode.insert Then

            LadderCampasData(CInt(SelectSheetType)).InsertRow(baseRowIndex, nRow)
            PasteCommand(baseRowIndex, baseColumnIndex)
        Else

            PasteCommand(baseRowIndex, baseColumnIndex)

        End If

        ' EditUpLine uses the default RowCount of 1, so only the base row gets up lines carried
        ' over from the snapshot.
        EditUpLine(baseRowIndex)
        EditDownLine()
        Me.DrawRowNo()

        GridLadder.Refresh()
        SelectCmdPaletteNo(0)
    End Sub

    ''' <summary>
    ''' Rows run from the lower bound of CellInfo up to _useRowNo - 1, and columns over the full
    ''' second dimension.
    ''' </summary>
    Private Sub SelectAllToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelectAllToolStripMenuItem.Click

        Dim n1 As Integer = LadderCampasData(CInt(SelectSheetType)).CellInfo.GetLowerBound(0)
        Dim n2 As Integer = _useRowNo - 1
        Dim y1 As Integer = LadderCampasData(CInt(SelectSheetType)).CellInfo.GetLowerBound(1)
        Dim y2 As Integer = LadderCampasData(CInt(SelectSheetType)).CellInfo.GetUpperBound(1)

        ' With _useRowNo = 0, n2 is -1 and nothing is selected.
        If n2 >= 0 Then
            Me.CellSelect(n1, n2, y1, y2)
        End If
    End Sub

    Private Sub FindToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles FindToolStripMenuItem.Click
        substanceOwner.ShowRetrievalDialog()
    End Sub
    Private Sub ReplaceToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ReplaceToolStripMenuItem.Click
        substanceOwner.ShowReplacementDialog()
    End Sub

#End Region

#Region " 設定（オプション、ツールバー等） "
    ''' <summary>
    ''' Each toggle handler flips the current Visible state of its tool strip.
    ''' </summary>
    Private Sub CommandPaletteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommandPaletteToolStripMenuItem.Click
        Dim isVisible As Boolean = LadderProgramForm_ToolStrip.Visible
        LadderProgramForm_ToolStrip.Visible = Not isVisible
    End Sub
    Private Sub BodyOperationToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BodyOperationToolStripMenuItem.Click
        Dim isVisible As Boolean = LadderMonitor_ToolStrip.Visible
        LadderMonitor_ToolStrip.Visible = Not isVisible
    End Sub

    Private Sub CommandWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommandWindowToolStripMenuItem.Click
        Dim CommandWindowVisible As Boolean
        ' The command-input sub-window is shown or hidden through the host's VisibleWindow
        ' property, based on its current state.
        CommandWindowVisible = _host.VisibleWindow(IL5A_Host.TypeSubWindow.CmdInput)
        _host.VisibleWindow(IL5A_Host.TypeSubWindow.CmdInput) = Not CommandWindowVisible
    End Sub
    ''' <summary>
    ''' Same toggle as above, for the register sub-window.
    ''' </summary>
    Private Sub RegisterWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim RegisterWindowVisible As Boolean
        RegisterWindowVisible = _host.VisibleWindow(IL5A_Host.TypeSubWindow.enumRegisterWindow)
        _host.VisibleWindow(IL5A_Host.TypeSubWindow.enumRegisterWindow) = Not RegisterWindowVisible
    End Sub
#End Region


#Region " 平常時モニタツール "


#End Region

#Region " ツール "
    ''' <summary>
    ''' Row numbers are redrawn and the success message shown only when the check reports no error;
    ''' a failed check does nothing further here.
    ''' </summary>
    Private Sub ProgramCheckToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProgramCheckToolStripMenuItem.Click
        Dim isNoError = substanceOwner.ToolProgramCheck()
        If isNoError Then
            DrawRowNo()
            GridLadder.Invalidate()
            _myOwner.NeptuneMsgBox(My.Resources.MSG_I_NoProgramError, MsgBoxStyle.Information)
        End If
    End Sub

#End Region


#Region " 機能 "

    Private Sub LadderProgramNameToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LadderProgramNameToolStripMenuItem.Click
        substanceOwner.ShowProgramNameSetDialog()
    End Sub
    Private Sub BurnoutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BurnoutToolStripMenuItem.Click
        substanceOwner.ShowBurnOutInfoForm()
    End Sub
    Private Sub ConstantSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConstantSettingToolStripMenuItem.Click
        substanceOwner.ShowConstValueSetForm()
    End Sub
    Private Sub OptionsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionsToolStripMenuItem.Click
        substanceOwner.ShowOptionSetDialog()
    End Sub

#End Region


    ''' <summary>
    ''' In overwrite mode only the row range from the selected row is checked. In insert mode the
    ''' row count is checked with -1, and IsLoadedORConnect on the selected row refuses the paste
    ''' with its own message. Any other mode returns True.
    ''' </summary>
    Private Function checkPaste_FullRow(ByVal plusRow As Integer, ByVal selectedRow As Integer) As Boolean

        If _editMode = GridEditMode.overWrite Then

            If IsOverRow(plusRow, selectedRow) Then
                _myOwner.NeptuneMsgBox _
                    (My.Resources.MSG_N_PASTE, MsgBoxStyle.Exclamation)
                Return False
            End If


        ElseIf _editMode = GridEditMode.insert Then

            If IsOverRow(plusRow, -1) Then
                _myOwner.NeptuneMsgBox _
                    (My.Resources.MSG_N_PASTE, MsgBoxStyle.Exclamation)
                Return False
            End If

            If IsLoadedORConnect(selectedRow, True) Then
                _myOwner.NeptuneMsgBox _
                    (My.Resources.MSG_N_OR_CONNECT, MsgBoxStyle.Exclamation)
                Return False
            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks run in a fixed order: row overflow, column overflow, right edge, and the placement of
    ''' each clip row's first command at the target column. Mode-specific checks follow. The first
    ''' failure shows its message and returns False.
    ''' </summary>
    Private Function checkPaste_RowHeaderSelect(ByVal selectedRow As Integer, ByVal selectedColumn As Integer, _
                                           ByVal plusRow As Integer, ByVal plusColumn As Integer) As Boolean

        If IsOverRow(plusRow, selectedRow) Then
            _myOwner.NeptuneMsgBox _
                (My.Resources.MSG_N_PASTE, MsgBoxStyle.Exclamation)
            Return False
        End If

        If IsOverColumn(plusColumn, selectedColumn) Then
            _myOwner.NeptuneMsgBox _
                (My.Resources.MSG_N_PASTE, MsgBoxStyle.Exclamation)
            Return False
        End If

        If IsCanPasteRightEdge(plusColumn, selectedColumn) = False Then '最後の列に貼り付けるときエラー
            _myOwner.NeptuneMsgBox _
                (My.Resources.MSG_N_PASTE, MsgBoxStyle.Exclamation)
            Return False
        End If

        For i As Integer = 0 To plusRow - 1
            Dim nRow As Integer
            nRow = i
            ' Only column 0 of each clip row is checked, against the column where it will land.
            If CanArrangementConnectLine(_clipData.CellInfo(nRow, 0).commandNo, selectedColumn) = False Then '行間の配置可否
                _myOwner.NeptuneMsgBox _
                    (My.Resources.MSG_N_PASTE, MsgBoxStyle.Exclamation)
                Return False
            End If
        Next

        If _editMode = GridEditMode.overWrite Then

            ' The target rectangle is the clip size from the selected cell: row 4 with 2 clip rows
            ' and column 3 with 4 clip columns covers rows 4 to 5 and columns 3 to 6.
            If IsFragmentCommand(selectedRow, selectedRow + (plusRow - 1), _
                                 selectedColumn, selectedColumn + (plusColumn - 1)) Then
                _myOwner.NeptuneMsgBox _
                    (My.Resources.MSG_N_PASTE, MsgBoxStyle.Exclamation)
                Return False
            End If

            For j As Integer = 0 To _clipData.CellInfo.GetUpperBound(0)
                ' Clip rows whose first command number is 8 are refused when IsLoadedORConnect is
                ' True for the row they would land on.
                If _clipData.CellInfo(j, 0).commandNo.Equals(8) AndAlso _
                    IsLoadedORConnect(selectedRow + j, True) Then
                    _myOwner.NeptuneMsgBox _
                        (My.Resources.MSG_N_OR_CONNECT, MsgBoxStyle.Exclamation)
                    Return False
                End If

            Next


        End If

        If _editMode = GridEditMode.insert Then
            ' Right shifting is checked per target row only for a partial-row paste narrower than
            ' 11 columns. A whole-row paste, or one of 11 or more columns, checks
            ' IsLoadedORConnect on the selected row instead.
            If GridLadder.CurrentRow.Selected = False AndAlso _
                plusColumn < 11 Then

                For j As Integer = 0 To _clipData.CellInfo.GetUpperBound(0)
                    If IsCanRightAway(selectedRow + j, selectedColumn, plusColumn) = False Then
                        _myOwner.NeptuneMsgBox(My.Resources.MSG_N_PASTE, MsgBoxStyle.Exclamation)
                        Return False
                    End If
                Next

            Else
                If IsLoadedORConnect(selectedRow, True) = True Then
                    _myOwner.NeptuneMsgBox _
                        (My.Resources.MSG_N_OR_CONNECT, MsgBoxStyle.Exclamation)
                    Return False
                End If


            End If
        End If

        Return True

    End Function


    ''' <summary>
    ''' Row heights switch between CELL_HEIGHT_MONITOR (85) and CELL_HEIGHT_NORMAL (66), and the
    ''' choice is kept in _ladderState when one is set.
    ''' </summary>
    Private Sub DetailDisplayToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DetailDisplayToolStripMenuItem.CheckedChanged
        Dim rowindex As Integer

        If Me.DetailDisplayToolStripMenuItem.Checked Then
            For rowindex = 0 To GridLadder.RowCount - 1
                GridLadder.Rows(rowindex).Height = CELL_HEIGHT_MONITOR
            Next
        Else
            For rowindex = 0 To GridLadder.RowCount - 1
                GridLadder.Rows(rowindex).Height = CELL_HEIGHT_NORMAL
            Next
        End If
        'ラダーの状態を保持
        If Not (IsNothing(_ladderState)) Then
            _ladderState.IsMonitorShowDetail = DetailDisplayToolStripMenuItem.Checked
        End If


    End Sub


    ''' <summary>
    ''' The handler serves both format items; it compares the sender with entries 2 and 3 of
    ''' LadMoni_MenuBarList and leaves exactly one of them checked.
    ''' </summary>
    Private Sub FormatToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles FormatDecimalToolStripMenuItem.Click, FormatHexToolStripMenuItem.Click

        If sender.Equals(LadMoni_MenuBarList(2)) Then
            LadMoni_MenuBarList(2).Checked = True
            LadMoni_MenuBarList(3).Checked = False
        ElseIf sender.Equals(LadMoni_MenuBarList(3)) Then
            LadMoni_MenuBarList(2).Checked = False
            LadMoni_MenuBarList(3).Checked = True
        End If

        'モニター表示のデータの更新
        If Not (IsNothing(_CommExecType(1)._CommMode(0).AdrList)) Then
            'セルに16進表示のデータを設定する
            For i As Integer = 1 To _CommExecType(1)._CommMode(0).AdrList.Length - 1
                ' The loop starts at index 1, so entry 0 of AdrList is never written. Each value
                ' goes through ChangeValueHex before being set into the cell for its KeyName.
                SetMonitorValueToCell _
                               (_LadderCampasData, _
                                _CommExecType(1)._CommMode(0).AdrList(i).KeyName, _
                                ChangeValueHex(_CommExecType(1)._CommMode(0).AdrList(i)))
            Next
        End If

        'ラダーの状態を保持
        If Not (IsNothing(_ladderState)) Then
            ' The saved state is True when entry 3 of the list is the checked one.
            _ladderState.IsMonitorFormatHex = LadMoni_MenuBarList(3).Checked
        End If

        '再描画
        GridLadder.Invalidate()
    End Sub

#Region " 下線 "
    ''' <summary>
    ''' Rebuilds every isDownLine flag of the current sheet from the isUpLine flags and the
    ''' commands. It walks each column from the last to the first and each row from the bottom up,
    ''' carrying WCmdFlag from the row below to the row above.
    ''' </summary>
    Private Sub EditDownLine()
        'ラダープログラムの下線を設定
        Dim x As Integer
        Dim WCmdFlag As Boolean

        With LadderCampasData(CInt(SelectSheetType))
            For y As Integer = .CellInfo.GetUpperBound(1) To 0 Step -1

                WCmdFlag = False
                For x = .CellInfo.GetUpperBound(0) To 0 Step -1
                    ' An up line in the row below is not turned into a down line when this row's
                    ' first cell holds command 8.
                    If .CellInfo(x, 0).commandNo.Equals(8) Then
                        'LR命令ならば下線は描画しない
                        WCmdFlag = False
                    End If

                    If y < .CellInfo.GetUpperBound(1) Then
                        'Y列が最終列以外の場合

                        '次の列の命令が第2パラメータに配置するものであれば
                        '直下のマスに下線を配置する
                        If Base.IsSecondArgCmd(.CellInfo(x, y + 1).commandNo) Then
                            ' A cell gets a down line when the cell to its right holds a command
                            ' for which IsSecondArgCmd is True; this applies to every column but
                            ' the last.
                            WCmdFlag = True
                        End If
                    End If

                    .CellInfo(x, y).isDownLine = WCmdFlag
                    ' The flag is reset after use, so a carried value affects only the row
                    ' directly above.
                    WCmdFlag = False

                    ' An up line in row x makes the cell above it, at row x - 1 in the same
                    ' column, get a down line on the next pass. In row 0 the up line is cleared,
                    ' since no row exists above it.
                    If .CellInfo(x, y).isUpLine Then
                        If x = 0 Then
                            .CellInfo(x, y).isUpLine = WCmdFlag
                        End If

                        WCmdFlag = True
                    End If

                Next x

            Next y
        End With

    End Sub


    ''' <summary>
    ''' Carries vertical links into inserted rows. For each column where the snapshot had a down
    ''' line in the row above and an up line at row, rows row to row + RowCount - 1 of the live
    ''' sheet get isUpLine set.
    ''' </summary>
    Private Sub EditUpLine(ByVal row As Integer, Optional ByVal RowCount As Integer = 1)
        'ラダープログラムの上線を設定

        Dim index As Integer = _undoData.Count - 1
        ' The newest undo entry is the snapshot SetUndoData took just before the edit, so this
        ' must run after SetUndoData and never with an empty history.
        Dim oldData As IL5A_LAD.LadderClass() = _undoData(index)

        Dim UpRow As Integer


        UpRow = row - 1
        ' Row 0 has no row above, so nothing is carried.
        If UpRow < 0 Then
            Exit Sub
        End If

        Dim i, e As Integer
        With oldData(CInt(SelectSheetType))
            For i = 0 To .CellInfo.GetUpperBound(1)
                ' Example: row 4, RowCount 2, and in the snapshot column 3 has a down line at row
                ' 3 and an up line at row 4. Then live rows 4 and 5 in column 3 get up lines.
                If .CellInfo(UpRow, i).isDownLine = True AndAlso _
                    .CellInfo(row, i).isUpLine = True Then
                    For e = 0 To RowCount - 1
                        LadderCampasData(CInt(SelectSheetType)).CellInfo(row + e, i).isUpLine = True
                    Next
                End If
            Next

        End With
    End Sub


    '       --------------------------------------------------------------------------------
    '       CloneData()
    '
    '       内容      : CampasLadder[] の内容をクローンした配列を生成する
    '
    '       返り値    : 新しく生成した配列
    '       引数      : data() - クローンを生成するデータ
    '       備考      : なし
    '       --------------------------------------------------------------------------------
    Private Function CloneCampasData(ByVal data() As IL5A_LAD.LadderClass) As IL5A_LAD.LadderClass()
        ' The array grows one element per sheet, and each element holds the result of that sheet's
        ' Clone. An empty input returns Nothing.
        Dim clone() As IL5A_LAD.LadderClass = Nothing
        Dim row As Integer

        For row = 0 To data.Length - 1
            ReDim Preserve clone(row)
            clone(row) = data(row).Clone()
        Next

        Return clone
    End Function

#End Region


#Region " 編集（切り取り、コピー等）関連 "

    ''' <summary>
    ''' Pushes a snapshot of all sheets onto the undo history. With isCommitUndoData False, the
    ''' result goes to _tmpUndoData/_tmpRedoData instead, and menus and the modified state are left
    ''' alone. With isReDoAllDelete True, the redo history is replaced by an empty list.
    ''' </summary>
    Public Sub SetUndoData(Optional ByVal isCommitUndoData As Boolean = True, _
                            Optional ByVal isReDoAllDelete As Boolean = True)

        Dim undoLadderProgram As List(Of IL5A_LAD.LadderClass()) = Nothing
        Dim redoLadderProgram As List(Of IL5A_LAD.LadderClass()) = Nothing

        ' The current histories are first copied into the local lists, which are changed and then
        ' copied back out.
        CopyToUndoRedoData(_undoData, _redoData, undoLadderProgram, redoLadderProgram)

        '現在の状態を取り消しデータに追加
        If undoLadderProgram.Count = 5 Then
            ' When five snapshots are held, the oldest is dropped before the new one is added.
            undoLadderProgram.RemoveAt(0)
        End If

        undoLadderProgram.Add(CloneCampasData(LadderCampasData))

        If isCommitUndoData Then
            Me.UndoToolStripMenuItem.Enabled = True
        End If

        If isReDoAllDelete Then
            redoLadderProgram = New List(Of IL5A_LAD.LadderClass())
            If isCommitUndoData Then
                ' The Redo item is disabled only on a committed push, when the redo list was just
                ' emptied.
                Me.RedoToolStripMenuItem.Enabled = False
            End If
        End If

        If isCommitUndoData Then
            CopyToUndoRedoData _
                 (undoLadderProgram, redoLadderProgram, _undoData, _redoData)
        Else
            CopyToUndoRedoData _
                 (undoLadderProgram, redoLadderProgram, _tmpUndoData, _tmpRedoData)
        End If

        If isCommitUndoData Then
            'ユニットを変更済み状態にする
            substanceOwner.UpdateModified()
        End If

    End Sub

#Region "DeleteCommand系"


    ''' <summary>
    ''' Clears each selected cell's whole command. The range starts myOrder columns before the
    ''' selected cell and spans UseCellNum cells. The row's comment is cleared as well.
    ''' </summary>
    Private Sub DeleteCommand(ByVal selectedList As IList(Of DataGridViewCell))

        For Each cellData As DataGridViewCell In selectedList

            ' A selection cell for which no command info is returned is skipped.
            Dim coreComInfo As IL5A_LAD.TS_LADDER_COMMAND? = substanceOwner.GetCoreCommandInfo(LadderCampasData(CInt(SelectSheetType)),
                                                                                      cellData.RowIndex, cellData.ColumnIndex,
                                                                                      0, "", IL5A_Host.DLLType.NONE)

            If Not coreComInfo.HasValue Then
                Continue For
            End If

            Dim delCount As Integer = 0

            delCount = coreComInfo.Value.UseCellNum

            ' A cell with no cell count is cleared as a single cell, unless it has a down line but
            ' no up line, in which case it is kept.
            If delCount <= 0 Then
                If LadderCampasData(CInt(SelectSheetType)).CellInfo(cellData.RowIndex, cellData.ColumnIndex).isDownLine = True AndAlso
                    LadderCampasData(CInt(SelectSheetType)).CellInfo(cellData.RowIndex, cellData.ColumnIndex).isUpLine = False Then
                    Continue For
                End If
                delCount = 1
            End If

            'コメントの削除
            If String.IsNullOrEmpty(LadderCampasData(CInt(SelectSheetType)).RowComment(cellData.RowIndex)) = False Then
                LadderCampasData(CInt(SelectSheetType)).RowComment(cellData.RowIndex) = Nothing
            End If

            'コマンドの削除
            Dim cnt As Integer
            Dim setStartX As Integer, setToX As Integer

            cnt = selectedList.Count - 1
            ' Example: a 3-cell command selected at column 6 with myOrder 1 gives start 5 and end
            ' 7, so columns 5 to 7 are replaced with new empty cells.
            setStartX = cellData.ColumnIndex - LadderCampasData(CInt(SelectSheetType)).CellInfo(cellData.RowIndex, cellData.ColumnIndex).myOrder
            setToX = setStartX + (delCount - 1)
            ' When the range is one cell, the selected cell itself is replaced.
            If setStartX.Equals(setToX) Then
                LadderCampasData(CInt(SelectSheetType)).CellInfo(cellData.RowIndex, cellData.ColumnIndex) = New IL5A_LAD.CellInfomation
            Else
                For j As Integer = setStartX To setToX
                    LadderCampasData(CInt(SelectSheetType)).CellInfo(cellData.RowIndex, j) = New IL5A_LAD.CellInfomation
                Next
            End If

        Next

    End Sub

#End Region


#Region "CopyCommand系"

    ''' <summary>
    ''' Builds _clipData as a block sized from the first and last selected cells. The selection is
    ''' expected in row order, then column order.
    ''' </summary>
    Private Sub CopyCommand(ByVal selectedList As IList(Of DataGridViewCell))

        Dim columnCnt As Integer
        Dim rowCnt As Integer

        rowCnt = selectedList.Count - 1
        rowCnt = selectedList(rowCnt).RowIndex - selectedList(0).RowIndex
        ' A selection from row 2, column 1 to row 3, column 4 gives upper bounds (1, 3): 2 rows by
        ' 4 columns.
        columnCnt = selectedList(selectedList.Count - 1).ColumnIndex - selectedList(0).ColumnIndex
        _clipData = New IL5A_LAD.LadderClass


        'コピーするデータの領域を確保
        _clipData.RowComment = Nothing
        _clipData.CellInfo = Nothing

        ReDim Preserve _clipData.RowComment(rowCnt)
        ' Each new row in the walk moves rowCnt down and resets columnCnt to 0. Each larger column
        ' on the same row moves columnCnt right.
        ReDim Preserve _clipData.CellInfo(rowCnt, columnCnt)

        rowCnt = 0
        columnCnt = 0
        Dim row As Integer
        Dim column As Integer
        row = -1
        column = -1

        For Each cellData As DataGridViewCell In selectedList

            ' The first cell sets the reference row and column, so it lands at (0, 0).
            If row = -1 And column = -1 Then
                row = cellData.RowIndex
                column = cellData.ColumnIndex
            End If

            'データの取得
            If cellData.RowIndex > row Then
                rowCnt += 1
                columnCnt = 0
                column = cellData.ColumnIndex
            End If

            row = cellData.RowIndex
            If cellData.ColumnIndex > column Then
                columnCnt += 1
            End If
            column = cellData.ColumnIndex

            _clipData.RowComment(rowCnt) = LadderCampasData(CInt(SelectSheetType)).RowComment(cellData.RowIndex)
            ' Each clip row takes the comment of its source row. Cells are stored as Clone results
            ' rather than the live objects.
            _clipData.CellInfo(rowCnt, columnCnt) = CType(LadderCampasData(CInt(SelectSheetType)).CellInfo(cellData.RowIndex, cellData.ColumnIndex).Clone, IL5A_LAD.CellInfomation)
        Next

    End Sub

#End Region

#Region "PasteCommand系"

    ''' <summary>
    ''' Writes _clipData row by row from rowIndex and cell by cell from columnIndex. Every target
    ''' row's comment is replaced by the clip's comment, even when that comment is Nothing. There
    ''' are no bounds checks here; the paste handler checks the target area first.
    ''' </summary>
    Private Sub PasteCommand(ByVal rowIndex As Integer, ByVal columnIndex As Integer)

        Dim setY As Integer
        Dim startX As Integer
        Dim setX As Integer
        Dim setRow As Integer

        setRow = rowIndex

        For setY = 0 To _clipData.CellInfo.GetUpperBound(0)
            LadderCampasData(CInt(SelectSheetType)).RowComment(setRow) = _clipData.RowComment(setY)
            startX = columnIndex

            For setX = 0 To _clipData.CellInfo.GetUpperBound(1)

                '既存コマンドのうえ書き
                LadderCampasData(CInt(SelectSheetType)).CellInfo(setRow, startX) = New IL5A_LAD.CellInfomation

                'コマンドの貼り付け（クローンでコピー）
                LadderCampasData(CInt(SelectSheetType)).CellInfo(setRow, startX) = CType(_clipData.CellInfo(setY, setX).Clone, IL5A_LAD.CellInfomation)

                'セルの先頭のインデックスを設定する
                startX += 1
            Next

            ' Each clip row goes to the next sheet row, and the column restarts at columnIndex for
            ' every row.
            setRow += 1
        Next
    End Sub

#End Region


#End Region


End Class

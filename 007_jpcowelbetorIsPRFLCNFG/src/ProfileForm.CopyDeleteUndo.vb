' Handles copy, cut and delete, undo/redo history, and enabling of the edit menus for the profile
' editor's IN and OUT command grids and their CC-Link bit grids. Most actions start from
' getFocusGrid, which finds the grid being worked on. getTargetAreaType turns that grid into a
' read or write area index into cmdAreaTblPg, and _ccLinkBitRowCount is added to grid row numbers
' to reach CommandTable entries. Any edit that changes data takes a snapshot with getUndoRedoInfo
' before the change and pushes it through addUndo, which clears the redo stack and marks the
' profile modified. exeUndoRedo swaps a snapshot back into _profileData, re-applies fixed details
' and sorting, redraws the grid, and restores the current cell, selection and scroll position. The
' grid-state setters detach the cell validating, dirty-state and value-changed handlers while they
' move cells, so those handlers do not run during the move.
Partial Public Class ProfileForm
    Inherits Form

#Region "プロファイルのモード切替処理"
    ''' <summary>
    ''' Returns False and changes nothing when there is no profile status or the pending grid edit
    ''' cannot be committed. Otherwise it shows or hides columns 7 and 8 according to
    ''' ProfileSettingEdit, applies the CC-Link overrides, optionally redraws the grid, and returns
    ''' True.
    ''' </summary>
    Public Function ChangeGridEditMode(ByVal isGridUpdate As Boolean) As Boolean

        If IsNothing(_prfstatus) Then
            Return False
        End If

        ' A failed commit stops the method before any column is shown or hidden, and the caller
        ' gets False.
        If GridDataCommit() = False Then
            Return False
        End If

        If _prfstatus.ProfileSettingEdit = True Then
            ' プロファイル設定(変数上書き) Visible
            _areaIN_DataGridView.Columns(7).Visible = True
            _areaIN_DataGridView.Columns(8).Visible = True
            _areaOUT_DataGridView.Columns(7).Visible = True
            ' In settings-edit mode the OUT grid still keeps column 8 hidden, unlike the IN grid.
            _areaOUT_DataGridView.Columns(8).Visible = False
        Else
            ' プロファイル詳細 Visible false
            _areaIN_DataGridView.Columns(7).Visible = False
            _areaIN_DataGridView.Columns(8).Visible = False
            _areaOUT_DataGridView.Columns(7).Visible = False
            _areaOUT_DataGridView.Columns(8).Visible = False
        End If

        'CCLink モード
        If _isCCLink Then
            'CCLink コラムデバック不可
            setDebugGrid_CCLink(_areaIN_DataGridView, _prfstatus.ProfileSettingEdit)
            setDebugGrid_CCLink(_areaOUT_DataGridView, _prfstatus.ProfileSettingEdit)
            ' setDebugGrid_CCLink ties columns 0–2, 7 and 8 of all four CC-Link-mode grids to the
            ' edit flag. It overrides the visibility set just above.
            setDebugGrid_CCLink(Me.DataGridViewCCLinkINBit, _prfstatus.ProfileSettingEdit)
            setDebugGrid_CCLink(Me.DataGridViewCCLinkOUTBit, _prfstatus.ProfileSettingEdit)

            'CCLink ロングアドレスなし
            _areaOUT_DataGridView.Columns(8).Visible = False
            ' This must run after setDebugGrid_CCLink. That call shows column 8 in edit mode, and
            ' running it later would show the column again.
            Me.DataGridViewCCLinkOUTBit.Columns(8).Visible = False

        End If


        ' The grid is redrawn only when the caller asks for it. With AddressUpdate, setGridState
        ' moves the current cell back to the first row and scrolls to the top.
        If isGridUpdate = True Then
            'プロファイルのグリッド再描画
            setGridData(selectedPageNo, GridUpdateType.AddressUpdate, Nothing, Nothing)
        End If

        Return True

    End Function
#End Region

    ''' <summary>
    ''' The outer left panel collapses only when both tree menu items are unchecked. Each inner
    ''' panel follows its own item in both branches. Example: connect checked and register unchecked
    ''' shows SplitContainer1's left panel and SplitContainer2's Panel1, and collapses Panel2.
    ''' </summary>
    Private Sub SetSplitRatio()
        Dim isConnectTreeChecked As Boolean = ConnectTreeToolStripMenuItem.CheckState = CheckState.Checked
        Dim isResgiOrCpTreeChecked As Boolean = RegisterTreeToolStripMenuItem.CheckState = CheckState.Checked

        If (isConnectTreeChecked Or isResgiOrCpTreeChecked) Then
            SplitContainer1.Panel1Collapsed = False

            SplitContainer2.Panel1Collapsed = Not isConnectTreeChecked
            SplitContainer2.Panel2Collapsed = Not isResgiOrCpTreeChecked
        Else
            SplitContainer1.Panel1Collapsed = True

            SplitContainer2.Panel1Collapsed = Not isConnectTreeChecked
            SplitContainer2.Panel2Collapsed = Not isResgiOrCpTreeChecked
        End If

    End Sub


#Region "コピー処理"
    ''' <summary>
    ''' Columns 4, 7 and 8 are edited through a TextBox, so a copy there goes through that box's own
    ''' Copy. Any other column copies the selected command rows, with the CC-Link offset applied, to
    ''' the clipboard as a list object. Exceptions are rethrown unchanged.
    ''' </summary>
    Private Sub copyData()
        Try
            Dim targetGrid As DataGridView
            Dim targetAreaId As Integer

            targetGrid = getFocusGrid()
            targetAreaId = CommandDefinitionTable.AreaTypes.ReadArea

            If IsNothing(targetGrid) Then
                Exit Sub
            End If
            ' CC-Link bit grids share an area with their side. For example,
            ' DataGridViewCCLinkINBit maps to ReadArea.
            targetAreaId = CByte(getTargetAreaType(targetGrid))

            If targetGrid.CurrentCell.ColumnIndex = 4 Or _
                targetGrid.CurrentCell.ColumnIndex = 7 Or _
                targetGrid.CurrentCell.ColumnIndex = 8 Then
                'For TextBox Copy
                If Not IsNothing(textEditCtl) AndAlso _
                    Not String.IsNullOrEmpty(textEditCtl.Text) Then
                    ' An empty edit box leaves the clipboard as it was.
                    textEditCtl.Copy()
                End If
            Else
                'コマンドデータのコピー
                ' Named by its type, as .NET names a bare object (Mono's SetDataObject gives it no format).
                Clipboard.SetDataObject(New DataObject(GetType(List(Of CommandDefinitionTable)).FullName, GetSelectedData(cmdAreaTblPg(targetAreaId), targetGrid.SelectedRows, _ccLinkBitRowCount)))

            End If

        Catch ex As Exception
            ' A bare Throw keeps the original stack trace. The Try adds no handling of its own.
            Throw
        End Try

    End Sub
#End Region

#Region "削除処理"
    ''' <summary>
    ''' The current column picks one of three paths. In the text columns 4, 7 and 8, characters are
    ''' removed from the edit box. In column 3 with IsAddressCelDelete set, the combo is reset to
    ''' its first item. In any other column, the parameters of every selected row are cleared, with
    ''' one undo entry covering the whole deletion. isCut only matters on the text path.
    ''' </summary>
    Private Sub deleteData(ByVal IsAddressCelDelete As Boolean, ByVal isCut As Boolean)
        Dim targetGrid As DataGridView
        targetGrid = getFocusGrid()

        'アドレスのコピーと削除 20131108
        If IsNothing(targetGrid) Then
            Exit Sub
        ElseIf targetGrid.CurrentCell.ColumnIndex = 4 Or _
               targetGrid.CurrentCell.ColumnIndex = 7 Or _
               targetGrid.CurrentCell.ColumnIndex = 8 Then
            ' deleteCellText does nothing when no text editing control is open.
            deleteCellText(textEditCtl, isCut)

        ElseIf targetGrid.CurrentCell.ColumnIndex = 3 And IsAddressCelDelete = True Then
            If IsNothing(comboEditCtl) Then
                Exit Sub
            End If
            'コンボで不正な値が選択された場合にコンボを初期化する
            If comboEditCtl.Items.Count = 0 Then
                Exit Sub
            Else
                ' An empty combo is left alone, because there is no first item to fall back to.
                comboEditCtl.SelectedIndex = 0
            End If
        Else

            'データ削除
            Dim isDeleted As Boolean
            Dim undoInfo As UndoRedoInfomation
            Dim tmpDeleteList As List(Of Integer)
            Dim row As Integer
            isDeleted = False
            ' The snapshot is taken before any row is cleared, so undo returns to the state before
            ' the delete. It is pushed only if at least one row actually changed.
            undoInfo = getUndoRedoInfo(cmdAreaTblPg, EditControlType.ReadGrid)
            tmpDeleteList = GetIndexListBySelectedRow(targetGrid.SelectedRows)

            ' Each index is a grid row number. deleteCmdParameter adds the CC-Link offset to reach
            ' the command.
            For Each row In tmpDeleteList
                If deleteCmdParameter(targetGrid, row) Then
                    isDeleted = True
                End If
            Next

            If isDeleted = True Then
                addUndo(undoInfo)
            End If

            ' Writes the working page array back into the profile at the selected page.
            _profileData.ProfileInfo.CmdTblPage(selectedPageNo) = cmdAreaTblPg
        End If
    End Sub

    ''' <summary>
    ''' Cut removes only the selection and does nothing when nothing is selected. Delete with no
    ''' selection removes the one character after the caret, and does nothing at the end of the
    ''' text. Example: "ABCD" with the caret at 1 becomes "ACD", while a selection starting at 1
    ''' with length 2 gives "AD". Assigning Text moves the caret, so the saved start position is put
    ''' back afterwards.
    ''' </summary>
    Private Sub deleteCellText(ByRef targetText As TextBox, ByVal isCut As Boolean)
        If IsNothing(targetText) Then
            Exit Sub
        End If

        If isCut Then
            If targetText.SelectionLength = 0 Then
                Exit Sub
            End If
        Else
            If targetText.TextLength = 0 Then
                Exit Sub
            End If
            If targetText.SelectionStart >= targetText.TextLength Then
                Exit Sub
            End If
        End If

        Dim delLen As Integer = 1
        Dim selStartIdx As Integer = targetText.SelectionStart

        If targetText.SelectionLength > 0 Then
            delLen = targetText.SelectionLength
        End If

        targetText.Text = targetText.Text.Remove(targetText.SelectionStart, delLen)
        targetText.SelectionStart = selStartIdx

    End Sub

    ''' <summary>
    ''' The grid row plus _ccLinkBitRowCount gives the command index. Example: with 16 bit rows
    ''' counted, word-grid row 2 maps to CommandTable(18). Returns False and leaves the row
    ''' untouched when the command has nothing to delete.
    ''' </summary>
    Private Function deleteCmdParameter(ByVal targetGrid As DataGridView, ByVal deleteIndex As Integer) As Boolean
        Dim areaTypeId As Integer

        areaTypeId = CByte(getTargetAreaType(targetGrid))

        If cmdAreaTblPg(areaTypeId).CommandTable(deleteIndex + _ccLinkBitRowCount).IsExistDeleteParameter() Then

            '選択セルの直下をコピー処理
            cmdAreaTblPg(areaTypeId).CommandTable(deleteIndex + _ccLinkBitRowCount).DeleteParameter()
            '削除したコマンドをグリッドに表示
            targetGrid(3, deleteIndex).Value = CByte(64)

            ' The cells are updated directly instead of redrawing the whole grid. Column 3 gets
            ' the byte 64 and columns 4–8 are emptied to match the cleared command.
            targetGrid(5, deleteIndex).Value = String.Empty
            targetGrid(6, deleteIndex).Value = String.Empty
            targetGrid(4, deleteIndex).Value = String.Empty
            targetGrid(7, deleteIndex).Value = String.Empty
            targetGrid(8, deleteIndex).Value = String.Empty

            ' When column 3's combo editor is open, it is reset as well so it matches the cleared
            ' cell.
            If targetGrid.CurrentCell.ColumnIndex = 3 AndAlso Not IsNothing(comboEditCtl) Then
                '変数(コンボボックスがカレントセルの場合)
                comboEditCtl.SelectedIndex = 0
            End If
            Return True
        End If
        Return False
    End Function
#End Region

#Region "Undo/Redo処理関連"

    ''' <summary>
    ''' Each menu type drives its main-menu item, toolbar button and short-menu item together.
    ''' RowEdit has no toolbar button. A group is updated only when all of its controls exist,
    ''' otherwise its state is left as is. Copy and Cut are checked as separate groups.
    ''' </summary>
    Private Sub setEnableMenuItem(ByVal menuType As MenuItemType, ByVal isEnable As Boolean)
        Select Case menuType
            Case MenuItemType.CopyCut
                If Not IsNothing(Me.CopyToolStripMenuItem) And _
                    Not IsNothing(Me.CopyToolStripButton) And _
                    Not IsNothing(Me.CopyShortMenuItem) Then

                    Me.CopyToolStripMenuItem.Enabled = isEnable
                    Me.CopyToolStripButton.Enabled = isEnable
                    Me.CopyShortMenuItem.Enabled = isEnable

                End If
                If Not IsNothing(Me.CutToolStripMenuItem) And _
                    Not IsNothing(Me.CutToolStripButton) And _
                    Not IsNothing(Me.CutShortMenuItem) Then

                    Me.CutToolStripMenuItem.Enabled = isEnable
                    Me.CutToolStripButton.Enabled = isEnable
                    Me.CutShortMenuItem.Enabled = isEnable

                End If
            Case MenuItemType.Paste
                If Not IsNothing(Me.PasteToolStripMenuItem) And _
                    Not IsNothing(Me.PasteToolStripButton) And _
                    Not IsNothing(Me.PasteShortMenuItem) Then

                    Me.PasteToolStripMenuItem.Enabled = isEnable
                    Me.PasteToolStripButton.Enabled = isEnable
                    Me.PasteShortMenuItem.Enabled = isEnable

                End If
            Case MenuItemType.Delete
                If Not IsNothing(Me.DeleteToolStripMenuItem) And _
                    Not IsNothing(Me.DeleteToolStripButton) And _
                    Not IsNothing(Me.DeleteShortMenuItem) Then

                    Me.DeleteToolStripMenuItem.Enabled = isEnable
                    Me.DeleteToolStripButton.Enabled = isEnable
                    Me.DeleteShortMenuItem.Enabled = isEnable

                End If

            Case MenuItemType.RowEdit
                If Not IsNothing(Me.InsertRowToolStripMenuItem) And _
                    Not IsNothing(Me.InsertRowShortMenuItem) Then

                    Me.InsertRowToolStripMenuItem.Enabled = isEnable
                    Me.InsertRowShortMenuItem.Enabled = isEnable

                End If
                If Not IsNothing(Me.DeleteRowToolStripMenuItem) And _
                    Not IsNothing(Me.DeleteRowShortMenuItem) Then

                    Me.DeleteRowToolStripMenuItem.Enabled = isEnable
                    Me.DeleteRowShortMenuItem.Enabled = isEnable

                End If
        End Select
    End Sub

    ''' <summary>
    ''' Empties both history stacks and clears the pending sort flags before refreshing the menus.
    ''' updateEnableUndoRedoMenu reads both stacks' Count, so they must exist first.
    ''' </summary>
    Public Sub InitializeUndoRedo()
        UndoData = New List(Of UndoRedoInfomation)
        RedoData = New List(Of UndoRedoInfomation)
        isChgReadSort = False
        isChgWriteSort = False
        updateEnableUndoRedoMenu()

    End Sub

    ''' <summary>
    ''' Clears the system clipboard itself, not only this form's data, and disables Paste.
    ''' </summary>
    Public Sub InitializeCopy()
        Clipboard.Clear()
        setEnableMenuItem(MenuItemType.Paste, False)

    End Sub

    ''' <summary>
    ''' The entry type follows the focused grid's area. With no focused grid, getTargetAreaType
    ''' returns ReadArea, so the entry is recorded as ReadGrid.
    ''' </summary>
    Private Sub addUndo(ByVal targetCmdAreaPages As CommandTablePage())
        Dim undoItem As UndoRedoInfomation
        Dim targetAreaType As EditControlType

        If getTargetAreaType(getFocusGrid()) = CommandDefinitionTable.AreaTypes.ReadArea Then
            targetAreaType = EditControlType.ReadGrid
        Else
            targetAreaType = EditControlType.WriteGrid
        End If

        undoItem = getUndoRedoInfo(targetCmdAreaPages, targetAreaType)
        addUndo(undoItem)

    End Sub

    ''' <summary>
    ''' The lists are created on first use. The undo history is capped at five entries, any new edit
    ''' invalidates the redo stack, and the profile is flagged as modified.
    ''' </summary>
    Private Sub addUndo(ByVal addData As UndoRedoInfomation)
        If IsNothing(UndoData) Then
            UndoData = New List(Of UndoRedoInfomation)
        End If
        If IsNothing(RedoData) Then
            RedoData = New List(Of UndoRedoInfomation)
        End If

        UndoData.Add(addData)

        ' Example: a sixth push makes Count 6, the oldest entry at index 0 is dropped, and 5
        ' remain.
        If UndoData.Count > 5 Then
            UndoData.RemoveAt(0)
        End If

        RedoData.Clear()
        updateEnableUndoRedoMenu()
        If Not IsNothing(_prfstatus) Then
            _prfstatus.Modified = True
        End If
    End Sub

    ''' <summary>
    ''' Undo takes the last UndoData entry and pushes the current state onto RedoData. Redo does the
    ''' reverse. The current state is recorded with the same edit-control type as the entry being
    ''' applied, so reversing it later restores the same grid.
    ''' </summary>
    Private Sub exeUndoRedo(ByVal isUndo As Boolean)
        Dim undoRedoInfo As UndoRedoInfomation
        Dim tgtStack As List(Of UndoRedoInfomation)
        Dim tgtUndoRedoState As UndoRedoShowState = UndoRedoShowState.showItem
        Dim tgtStackBackup As List(Of UndoRedoInfomation)
        Dim backupUndoRedoState As UndoRedoShowState = UndoRedoShowState.showItem

        If isUndo Then
            tgtStack = UndoData
            tgtStackBackup = RedoData
        Else
            tgtStack = RedoData
            tgtStackBackup = UndoData
        End If

        ' An empty stack leaves the profile and both stacks unchanged.
        If IsNothing(tgtStack) Or tgtStack.Count = 0 Then Exit Sub

        'RedoDataの時、Undoを可能にしておく。
        tgtStackBackup.Add(getUndoRedoInfo(cmdAreaTblPg, tgtStack.Last.editControl))

        '描画停止
        SplitContainer1.SuspendLayout()
        SplitContainer2.SuspendLayout()

        ' The opposite stack's snapshot was taken above, before ProfileInfo is replaced, so it
        ' holds the state being left behind.
        undoRedoInfo = tgtStack.Last
        '値のコピー
        _profileData.ProfileInfo = undoRedoInfo.prflData
        ' cmdAreaTblPg is rebound to the restored page, where index 0 is the IN area and index 1
        ' the OUT area.
        cmdAreaTblPg = _profileData.ProfileInfo.CmdTblPage(undoRedoInfo.pageNo)

        '変更した固定パラメータ　反映
        cmdAreaTblPg(0) = ProfileInfo.ChangeFixedDetail(cmdAreaTblPg(0), cmdAreaTblPg(0), _prfstatus.KoteiDataDetails, _profileData.ConnectionInfo.ModbusMaster.Protcols)
        ' The current fixed-parameter details and Modbus protocol settings are applied again to
        ' both restored areas.
        cmdAreaTblPg(1) = ProfileInfo.ChangeFixedDetail(cmdAreaTblPg(1), cmdAreaTblPg(1), _prfstatus.KoteiDataDetails, _profileData.ConnectionInfo.ModbusMaster.Protcols)

        ' Sorting is redone only when the entry recorded a sort change, and it uses the current
        ' sort settings.
        If undoRedoInfo.isChgReadSort Then cmdAreaTblPg(0).SortOfData(_prfstatus.SortRead)     'IN
        If undoRedoInfo.isChgWriteSort Then cmdAreaTblPg(1).SortOfData(_prfstatus.SortWrite)   'OUT

        ' Stores the adjusted page back into the restored profile.
        _profileData.ProfileInfo.CmdTblPage(undoRedoInfo.pageNo) = cmdAreaTblPg

        ' Despite the variable names, tgtUndoRedoState holds the IN area's state and
        ' backupUndoRedoState the OUT area's. Both are computed from the grids' scroll position
        ' before they are redrawn.
        tgtUndoRedoState = getUndoRedoShowState(CommandDefinitionTable.AreaTypes.ReadArea, tgtStack.Last)
        backupUndoRedoState = getUndoRedoShowState(CommandDefinitionTable.AreaTypes.WriteArea, tgtStack.Last)

        'IN,OUTで選択中のページを取得 → setGridData
        If TabPgCtl.SelectedIndex = undoRedoInfo.pageNo Then
            ' On the same page the grid is redrawn with UndoRedo, which leaves the cell state to
            ' setGridState_UndoRedo below. On another page only the page number and tab selection
            ' change here.
            setGridData(selectedPageNo, GridUpdateType.UndoRedo, Nothing, Nothing)
        Else
            selectedPageNo = undoRedoInfo.pageNo
            TabPgCtl.SelectedIndex = undoRedoInfo.pageNo
        End If

        '値の復元
        'IN,OUTでグリッドの状態(カレントセル/行選択)を更新
        If undoRedoInfo.editControl = EditControlType.ReadGrid Then
            ' Only the grid recorded in the entry gets its cell, selection and scroll restored.
            ' AreaSize entries restore the two size labels instead.
            setGridState_UndoRedo(CommandDefinitionTable.AreaTypes.ReadArea, tgtUndoRedoState, undoRedoInfo)
        ElseIf undoRedoInfo.editControl = EditControlType.WriteGrid Then
            setGridState_UndoRedo(CommandDefinitionTable.AreaTypes.WriteArea, backupUndoRedoState, undoRedoInfo)
        ElseIf undoRedoInfo.editControl = EditControlType.AreaSize Then 'エリアサイズ
            LabelRDSize.Text = undoRedoInfo.prflData.RdAreaSize.ToString()
            LabelWRSize.Text = undoRedoInfo.prflData.WrAreaSize.ToString()
        End If

        '描画開始
        SplitContainer1.ResumeLayout()
        SplitContainer2.ResumeLayout()

        '値の削除
        tgtStack.Remove(tgtStack.Last)


        ' The applied entry has already been removed, so the menu state reflects the new stack
        ' sizes.
        updateEnableUndoRedoMenu()

    End Sub
    ''' <summary>
    ''' With no grid or no current cell, all four menu groups are disabled. Otherwise the selected
    ''' rows' commands, with the CC-Link offset, decide Copy/Cut, Delete and row editing, while
    ''' Paste depends on the command at the current row plus the offset.
    ''' </summary>
    Private Sub updateEnableEditMenu(ByVal targetGrid As DataGridView)
        Dim targetAreaType As CommandDefinitionTable.AreaTypes
        Dim tmpCmdList As List(Of CommandDefinitionTable)

        If IsNothing(targetGrid) OrElse IsNothing(targetGrid.CurrentCell) Then
            setEnableMenuItem(MenuItemType.CopyCut, False)
            setEnableMenuItem(MenuItemType.Paste, False)
            setEnableMenuItem(MenuItemType.Delete, False)
            setEnableMenuItem(MenuItemType.RowEdit, False)
            Exit Sub
        Else

            targetAreaType = getTargetAreaType(targetGrid)

            tmpCmdList = GetSelectedData(cmdAreaTblPg(targetAreaType), targetGrid.SelectedRows, _ccLinkBitRowCount)

            setEnableMenuItem(MenuItemType.CopyCut, IsEnableCopyMenu(tmpCmdList, targetGrid.CurrentCell.ColumnIndex))

            'Paste
            setEnableMenuItem(MenuItemType.Paste, _
                                IsEnablePasteMenu(cmdAreaTblPg(targetAreaType).CommandTable, _
                                targetGrid.CurrentCell.RowIndex + _ccLinkBitRowCount, _
                                targetGrid.CurrentCell.ColumnIndex))

            setEnableMenuItem(MenuItemType.Delete, IsEnableDeleteMenu(tmpCmdList, targetGrid.CurrentCell.ColumnIndex))
            setEnableMenuItem(MenuItemType.RowEdit, IsEnableRowEditMenu(tmpCmdList, targetGrid.CurrentCell.ColumnIndex))
        End If

    End Sub

    ''' <summary>
    ''' The menus are first enabled according to whether each stack is non-empty. That is then
    ''' overridden: both are disabled when no grid has focus, when the grid has no current cell, or
    ''' when the current column is one of the text columns 4, 7 or 8. Requires both stacks to exist.
    ''' </summary>
    Private Sub updateEnableUndoRedoMenu()

        '取消,やり直しをメニュー反映
        If UndoData.Count > 0 Then
            Me.UndoToolStripMenuItem.Enabled = True
            Me.UndoToolStripButton.Enabled = True

        Else
            Me.UndoToolStripMenuItem.Enabled = False
            Me.UndoToolStripButton.Enabled = False
        End If
        If RedoData.Count > 0 Then
            Me.RedoToolStripMenuItem.Enabled = True
            Me.RedoToolStripButton.Enabled = True
        Else
            Me.RedoToolStripMenuItem.Enabled = False
            Me.RedoToolStripButton.Enabled = False
        End If

        Dim targetGrid As DataGridView = getFocusGrid()

        If IsNothing(targetGrid) OrElse IsNothing(targetGrid.CurrentCell) Then
            Me.UndoToolStripMenuItem.Enabled = False
            Me.UndoToolStripButton.Enabled = False
            Me.RedoToolStripMenuItem.Enabled = False
            Me.RedoToolStripButton.Enabled = False
            Exit Sub
        Else
            'コピー、貼付けだけ可能になっていた場合, 取消を無効にする
            If targetGrid.CurrentCell.ColumnIndex = 4 Or _
               targetGrid.CurrentCell.ColumnIndex = 7 Or _
               targetGrid.CurrentCell.ColumnIndex = 8 Then

                Me.UndoToolStripMenuItem.Enabled = False
                Me.UndoToolStripButton.Enabled = False
                Me.RedoToolStripMenuItem.Enabled = False
                Me.RedoToolStripButton.Enabled = False
                Exit Sub
            End If

        End If
    End Sub


    ''' <summary>
    ''' Snapshots a clone of the whole ProfileInfo and the selected page. For both IN and OUT it
    ''' also stores a clone of the command at the current row, the column, the selected row indexes
    ''' and the first displayed row. Both grids must have a current cell.
    ''' </summary>
    Private Function getUndoRedoInfo(ByVal targetCmdAreaPages As CommandTablePage(), ByVal targetControl As EditControlType) As UndoRedoInfomation
        Dim undoItem As UndoRedoInfomation

        If IsNothing(targetCmdAreaPages) Then
            Return undoItem
        End If

        'Undo/Redoデータ生成
        undoItem = New UndoRedoInfomation
        undoItem.prflData = CType(_profileData.ProfileInfo.Clone(), ProfileInfo)
        undoItem.pageNo = selectedPageNo

        'IN
        undoItem.readItem = CType(targetCmdAreaPages(0).CommandTable(_areaIN_DataGridView.CurrentCell.RowIndex).Clone, CommandDefinitionTable)
        ' These values let setGridState_UndoRedo put the view back: the column, the selected rows
        ' and the scroll start.
        undoItem.readColIndex = _areaIN_DataGridView.CurrentCell.ColumnIndex
        undoItem.readSelRowIndexList = GetIndexListBySelectedRow(_areaIN_DataGridView.SelectedRows)
        undoItem.readFirstRowIndex = _areaIN_DataGridView.FirstDisplayedScrollingRowIndex

        'OUT
        undoItem.writeItem = CType(targetCmdAreaPages(1).CommandTable(_areaOUT_DataGridView.CurrentCell.RowIndex).Clone, CommandDefinitionTable)
        undoItem.writeColIndex = _areaOUT_DataGridView.CurrentCell.ColumnIndex
        undoItem.writeSelRowIndexList = GetIndexListBySelectedRow(_areaOUT_DataGridView.SelectedRows)
        undoItem.writeFirstRowIndex = _areaOUT_DataGridView.FirstDisplayedScrollingRowIndex

        undoItem.editControl = targetControl
        undoItem.isChgReadSort = isChgReadSort
        undoItem.isChgWriteSort = isChgWriteSort
        ' The sort flags are consumed here, so the next snapshot does not record the same sort
        ' again.
        isChgReadSort = False
        isChgWriteSort = False

        Return undoItem

    End Function

    ''' <summary>
    ''' An empty grid returns before the handlers are detached. Reset-type updates put the current
    ''' cell on row 0 and scroll to the top. Paste, insert and delete restore the previous cell, the
    ''' selection and the scroll position where they still fit. ParaTypeChange restores the cell and
    ''' scroll. SortData follows the previously current command to its new row. UndoRedo leaves
    ''' everything to setGridState_UndoRedo.
    ''' </summary>
    Private Sub setGridState(ByVal targetGrid As DataGridView, ByVal updateType As GridUpdateType, _
                                          ByVal beforGridState As GridStateInfo, ByVal cmdPage As CommandTablePage)


        ' イベントの動作を停止
        If targetGrid.Rows.Count = 0 Then
            Exit Sub
        End If
        RemoveHandler targetGrid.CellValidating, AddressOf dgvCmdArea_CellValidating
        RemoveHandler targetGrid.CurrentCellDirtyStateChanged, AddressOf dgvCmdArea_CurrentCellDirtyStateChanged
        RemoveHandler targetGrid.CellValueChanged, AddressOf dgvCmdArea_CellValueChanged

        'グリッド更新タイプ別　カレントセル、選択行を設定
        Dim row, i As Integer

        Select Case updateType
            Case GridUpdateType.Init, GridUpdateType.PageChange, GridUpdateType.FixedParaChange, GridUpdateType.AreaSizeChange, GridUpdateType.AddressUpdate

                If _isCCLink = True Then

                    ' CC-Link grids start at column 3 because setDebugGrid_CCLink may hide columns
                    ' 0–2. WinForms rejects an invisible cell as the current cell.
                    targetGrid.CurrentCell = targetGrid(3, 0)
                Else
                    targetGrid.CurrentCell = targetGrid(0, 0)
                End If

                targetGrid.FirstDisplayedScrollingRowIndex = 0

                targetGrid.ClearSelection()

                targetGrid.Rows(0).Selected = True
            Case GridUpdateType.ParaTypeChange
                ' Example: a saved row 10 in a grid that now has 8 rows keeps whatever current
                ' cell the redraw left.
                If beforGridState.currentRowIndex < targetGrid.RowCount And _
                    beforGridState.currentColIndex < targetGrid.ColumnCount Then
                    targetGrid.CurrentCell = targetGrid(beforGridState.currentColIndex, beforGridState.currentRowIndex)
                End If
                targetGrid.FirstDisplayedScrollingRowIndex = beforGridState.firstRowIndex

            Case GridUpdateType.Paste, GridUpdateType.InsertRow, GridUpdateType.DeleteRow
                If beforGridState.currentRowIndex < targetGrid.RowCount And _
                beforGridState.currentColIndex < targetGrid.ColumnCount Then
                    targetGrid.CurrentCell = targetGrid(beforGridState.currentColIndex, beforGridState.currentRowIndex)
                End If

                For row = 0 To beforGridState.selectedRowIndexList.Count - 1
                    If beforGridState.selectedRowIndexList(row) < targetGrid.RowCount Then
                        targetGrid.Rows(beforGridState.selectedRowIndexList(row)).Selected = True
                    End If
                Next

                ' Example: a saved first row of 20 in a 15-row grid scrolls to the top instead.
                If beforGridState.firstRowIndex < targetGrid.RowCount Then
                    targetGrid.FirstDisplayedScrollingRowIndex = beforGridState.firstRowIndex
                Else
                    targetGrid.FirstDisplayedScrollingRowIndex = 0
                End If

            Case GridUpdateType.SortData
                Dim bfrRow As Integer = 0
                If Not IsNothing(beforGridState.cmdData) And Not IsNothing(cmdPage.CommandTable) Then
                    ' Example: a command that moved from row 2 to row 5 after sorting gets row 5,
                    ' in the same column. If it is not found, row 0 is used.
                    i = cmdPage.CommandTable.IndexOf(beforGridState.cmdData)
                    If i > -1 And i < targetGrid.RowCount Then
                        bfrRow = i
                    End If
                End If

                targetGrid.CurrentCell = targetGrid(beforGridState.currentColIndex, bfrRow)


            Case GridUpdateType.UndoRedo
                'Undo/Redo処理内で処理

        End Select

        'イベント追加
        AddHandler targetGrid.CellValidating, AddressOf dgvCmdArea_CellValidating
        AddHandler targetGrid.CurrentCellDirtyStateChanged, AddressOf dgvCmdArea_CurrentCellDirtyStateChanged
        AddHandler targetGrid.CellValueChanged, AddressOf dgvCmdArea_CellValueChanged

    End Sub

    ''' <summary>
    ''' The current cell is always set to column 3, on the row where the saved command is found, or
    ''' row 0 if it is not. sortData restores only that cell. showItem and changePage also reselect
    ''' the saved rows and restore the scroll. noShowItem reselects rows but leaves the scroll, so
    ''' WinForms brings the current cell into view.
    ''' </summary>
    Private Sub setGridState_UndoRedo(ByVal targetAreaType As CommandDefinitionTable.AreaTypes, ByVal undoState As UndoRedoShowState, _
                                      ByVal undoRedoData As UndoRedoInfomation)

        '対象グリッドのカレントセル行データを取得
        Dim cmdData As CommandDefinitionTable
        Dim firstRowIndex As Integer
        Dim selRowList As List(Of Integer)
        Dim targetGrid As DataGridView = getTargetGrid(targetAreaType)
        If targetAreaType = CommandDefinitionTable.AreaTypes.ReadArea Then
            cmdData = undoRedoData.readItem
            selRowList = undoRedoData.readSelRowIndexList
            firstRowIndex = undoRedoData.readFirstRowIndex
        Else
            cmdData = undoRedoData.writeItem
            selRowList = undoRedoData.writeSelRowIndexList
            firstRowIndex = undoRedoData.writeFirstRowIndex
        End If

        ' イベントの動作を停止
        RemoveHandler targetGrid.CellValidating, AddressOf dgvCmdArea_CellValidating
        RemoveHandler targetGrid.CurrentCellDirtyStateChanged, AddressOf dgvCmdArea_CurrentCellDirtyStateChanged
        RemoveHandler targetGrid.CellValueChanged, AddressOf dgvCmdArea_CellValueChanged

        Dim index, row As Integer
        Select Case undoState
            Case UndoRedoShowState.sortData
                '取消,再実行前がコマンドの並び順切替だった場合
                targetGrid.CurrentCell = targetGrid(3, getUndoRedoRowIndex(cmdAreaTblPg(targetAreaType), cmdData))

            Case UndoRedoShowState.changePage, UndoRedoShowState.showItem
                targetGrid.CurrentCell = targetGrid(3, getUndoRedoRowIndex(cmdAreaTblPg(targetAreaType), cmdData))
                For index = 0 To selRowList.Count - 1
                    targetGrid.Rows(selRowList(index)).Selected = True
                Next
                targetGrid.FirstDisplayedScrollingRowIndex = firstRowIndex

            Case UndoRedoShowState.noShowItem '新しいコマンドパラメータが表示範囲外にある場合
                targetGrid.CurrentCell = targetGrid(3, getUndoRedoRowIndex(cmdAreaTblPg(targetAreaType), cmdData))
                For row = 0 To selRowList.Count - 1
                    targetGrid.Rows(selRowList(row)).Selected = True
                Next

        End Select

        ' イベントの追加
        AddHandler targetGrid.CellValidating, AddressOf dgvCmdArea_CellValidating
        AddHandler targetGrid.CurrentCellDirtyStateChanged, AddressOf dgvCmdArea_CurrentCellDirtyStateChanged
        AddHandler targetGrid.CellValueChanged, AddressOf dgvCmdArea_CellValueChanged

    End Sub

    ''' <summary>
    ''' Returns 0 for a missing page, table or command and for a command not in the table. Callers
    ''' therefore always get a usable row. The lookup uses IndexOf, so it depends on
    ''' CommandDefinitionTable equality.
    ''' </summary>
    Private Function getUndoRedoRowIndex(ByVal cmdList As CommandTablePage, ByVal cmdData As CommandDefinitionTable) As Integer
        Dim rowIndex As Integer

        If IsNothing(cmdList) OrElse IsNothing(cmdList.CommandTable) Then
            Return 0
        ElseIf IsNothing(cmdData) Then
            Return 0
        Else
            rowIndex = cmdList.CommandTable.IndexOf(cmdData)
            If rowIndex = -1 Then Return 0
            Return rowIndex
        End If
    End Function

    ''' <summary>
    ''' The checks run in order of precedence: a recorded sort change, then a page other than the
    ''' one shown, then whether the saved command's row is on screen. Example: with the first
    ''' displayed row at 10 and 12 fully displayed rows, rows 10–21 give showItem and row 22 gives
    ''' noShowItem.
    ''' </summary>
    Private Function getUndoRedoShowState(ByVal targetAreaType As CommandDefinitionTable.AreaTypes, ByVal targetUndoRedo As UndoRedoInfomation) As UndoRedoShowState
        Dim cmdData As CommandDefinitionTable
        Dim rowIndex As Integer
        Dim targetGrid As DataGridView
        Dim showState As UndoRedoShowState

        If targetAreaType = CommandDefinitionTable.AreaTypes.ReadArea Then
            If targetUndoRedo.isChgReadSort = True Then
                Return UndoRedoShowState.sortData
            End If
        Else
            If targetUndoRedo.isChgWriteSort = True Then
                Return UndoRedoShowState.sortData
            End If
        End If

        'ページ遷移前の取消Undoの場合対応
        If TabPgCtl.SelectedIndex <> targetUndoRedo.pageNo Then
            Return UndoRedoShowState.changePage
        End If

        targetGrid = getTargetGrid(targetAreaType)
        cmdData = CType(IIf(targetAreaType = CommandDefinitionTable.AreaTypes.ReadArea, targetUndoRedo.readItem, targetUndoRedo.writeItem), CommandDefinitionTable)
        rowIndex = getUndoRedoRowIndex(cmdAreaTblPg(targetAreaType), cmdData)

        '値を取得してくる
        'UndoRedoの復元によるグリッドの再描画
        If targetGrid.FirstDisplayedScrollingRowIndex <= rowIndex And _
           targetGrid.FirstDisplayedScrollingRowIndex + targetGrid.DisplayedRowCount(False) - 1 >= rowIndex Then

            '行選択したコマンドがグリッドスクロール内にある場合の処理
            showState = UndoRedoShowState.showItem
        Else
            '新しいコマンドパラメータが表示範囲外にある場合の処理
            showState = UndoRedoShowState.noShowItem
        End If
        Return showState


    End Function

#End Region

    ''' <summary>
    ''' Focused grids are checked in a fixed order. If none has focus, the grid hosting an open text
    ''' editor is used, then one hosting a combo editor, and otherwise Nothing.
    ''' </summary>
    Private Function getFocusGrid() As DataGridView
        Dim targetGrid As DataGridView = Nothing
        If _areaIN_DataGridView.Focused Then
            targetGrid = _areaIN_DataGridView
        ElseIf _areaOUT_DataGridView.Focused Then
            targetGrid = _areaOUT_DataGridView
        ElseIf Me.DataGridViewCCLinkINBit.Focused Then
            targetGrid = Me.DataGridViewCCLinkINBit
        ElseIf Me.DataGridViewCCLinkOUTBit.Focused Then
            targetGrid = Me.DataGridViewCCLinkOUTBit
        ElseIf Not IsNothing(textEditCtl) Then
            targetGrid = textEditCtl.EditingControlDataGridView
        ElseIf Not IsNothing(comboEditCtl) Then
            targetGrid = comboEditCtl.EditingControlDataGridView
        End If
        Return targetGrid
    End Function

    ''' <summary>
    ''' Returns whichever area-size label has focus, or Nothing.
    ''' </summary>
    Private Function getFocusTextBox() As Label
        If LabelRDSize.Focused Then
            Return LabelRDSize
        ElseIf LabelWRSize.Focused Then
            Return LabelWRSize
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Any area other than ReadArea maps to the OUT grid. CC-Link bit grids are never returned.
    ''' </summary>
    Private Function getTargetGrid(ByVal areaType As Integer) As DataGridView
        Dim targetGrid As DataGridView
        If areaType = CommandDefinitionTable.AreaTypes.ReadArea Then targetGrid = _areaIN_DataGridView Else targetGrid = _areaOUT_DataGridView
        Return targetGrid
    End Function

    ''' <summary>
    ''' Nothing maps to ReadArea. The IN grid and the CC-Link IN bit grid map to ReadArea, and any
    ''' other grid maps to WriteArea.
    ''' </summary>
    Private Function getTargetAreaType(ByVal dgvCmdArea As DataGridView) As CommandDefinitionTable.AreaTypes
        If IsNothing(dgvCmdArea) Then Return CommandDefinitionTable.AreaTypes.ReadArea
        Dim targetAreaType As CommandDefinitionTable.AreaTypes
        If dgvCmdArea.Equals(_areaIN_DataGridView) Or dgvCmdArea.Equals(DataGridViewCCLinkINBit) Then
            targetAreaType = CommandDefinitionTable.AreaTypes.ReadArea
        Else
            targetAreaType = CommandDefinitionTable.AreaTypes.WriteArea
        End If
        Return targetAreaType
    End Function

    ''' <summary>
    ''' Callers may change individual columns afterwards, as ChangeGridEditMode does for column 8.
    ''' </summary>
    Private Sub setDebugGrid_CCLink(ByVal DataGridView As DataGridView, ByVal ProfileSettingEdit As Boolean)
        DataGridView.Columns(0).Visible = ProfileSettingEdit
        DataGridView.Columns(1).Visible = ProfileSettingEdit
        DataGridView.Columns(2).Visible = ProfileSettingEdit
        DataGridView.Columns(7).Visible = ProfileSettingEdit
        DataGridView.Columns(8).Visible = ProfileSettingEdit
    End Sub

    ''' <summary>
    ''' Sets the offset that maps a word-grid row to its command index. Example: when the IN word
    ''' grid sends and the IN bit grid has 32 rows, word row 0 maps to CommandTable(32). Any other
    ''' sender resets the offset to 0. A sender that is not a DataGridView makes DirectCast throw.
    ''' </summary>
    Private Sub setCCLinkBitRowCount(ByVal sender As Object)

        Dim SenderGrid As DataGridView = DirectCast(sender, DataGridView)

        If SenderGrid.Equals(DataGridViewCCLinkINWord) Then
            _ccLinkBitRowCount = DataGridViewCCLinkINBit.Rows.Count

        ElseIf SenderGrid.Equals(DataGridViewCCLinkOUTWord) Then
            _ccLinkBitRowCount = DataGridViewCCLinkOUTBit.Rows.Count
        Else
            _ccLinkBitRowCount = 0

        End If

    End Sub

End Class

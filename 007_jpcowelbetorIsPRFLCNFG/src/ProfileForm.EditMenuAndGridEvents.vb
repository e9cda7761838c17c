' Handles editing, drag-and-drop, clipboard, row insert/delete, sorting, undo/redo and layout
' events for the profile form's command grids: the read and write grids and the four CCLink
' bit/word grids. Edits that change data first store an undo snapshot with addUndo. They then
' change the page's CommandTable at grid row index plus _ccLinkBitRowCount, write cmdAreaTblPg
' back into _profileData.ProfileInfo.CmdTblPage(selectedPageNo), and redraw through setGridData.
' setGridData reloads cmdAreaTblPg from that page, applies ChangeFixedDetail to both areas,
' refills the grids and restores the grid state it captured before refilling. _ccLinkBitRowCount
' is shared state: refills reset it and setCCLinkBitRowCount recomputes it for a grid, and every
' row-to-table index in this file adds it.
Imports jp.co.welbetor.[is].PRFWRITERConnector


Partial Public Class ProfileForm
    Inherits Form

#Region "右クリックメニュー"
#End Region

#Region "CCLink専用"
#End Region

    ''' <summary>
    ''' One handler serves all six grids and prepares whatever editing control the grid shows. Text
    ''' cells in column 4 get suggestions from the D-Reg info of the row's address: the read list
    ''' for the read area, the write list otherwise. Other text cells get no suggestions. The old
    ''' control's handlers are removed before new ones are added, because DataGridView can hand out
    ''' the same editing control again; without the removal it would gain a second handler and
    ''' process each key twice.
    ''' </summary>
    Private Sub dgvCmdArea_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) _
       Handles _
      dgvReadArea.EditingControlShowing, dgvWriteArea.EditingControlShowing, DataGridViewCCLinkINBit.EditingControlShowing, _
      DataGridViewCCLinkINWord.EditingControlShowing, DataGridViewCCLinkOUTBit.EditingControlShowing, _
      DataGridViewCCLinkOUTWord.EditingControlShowing

        Dim gridView As DataGridView = DirectCast(sender, DataGridView)
        ' The area type as an Integer serves both as the index into cmdAreaTblPg and in the
        ' comparison with AreaTypes.ReadArea below.
        Dim intReadWrite As Integer = getTargetAreaType(DirectCast(sender, DataGridView))
        Dim tbCtrl As TextBox
        Dim mDregInfo As ModelDRegInfo

        '入力情報の設定　選択セル：アドレス⇒D-Regアドレス、シンボル A-Reg Area，D-Reg Area 
        If TypeOf e.Control Is TextBox Then
            tbCtrl = DirectCast(e.Control, TextBox)
            ' Column 4 holds the symbol; the drop handler writes the address to column 3 and the
            ' D-Reg mark to column 4. The table row is the grid row plus _ccLinkBitRowCount: with
            ' an offset of 16, grid row 2 reads CommandTable(18). When the lookup yields Nothing,
            ' the control keeps whatever autocomplete settings it already had.
            If (gridView.CurrentCell.ColumnIndex = 4) Then
                '入力候補の設定 シンボル Reg情報を取得
                mDregInfo = hashAdrDreg.Item(cmdAreaTblPg(intReadWrite).CommandTable(gridView.CurrentCell.RowIndex + _ccLinkBitRowCount).Address)
                If Not IsNothing(mDregInfo) Then
                    tbCtrl.AutoCompleteMode = AutoCompleteMode.Suggest
                    tbCtrl.AutoCompleteSource = AutoCompleteSource.CustomSource
                    If intReadWrite = CommandDefinitionTable.AreaTypes.ReadArea Then
                        tbCtrl.AutoCompleteCustomSource = mDregInfo.readAutoCompList
                    Else
                        tbCtrl.AutoCompleteCustomSource = mDregInfo.writeAutoCompList
                    End If
                End If
            Else
                ' Turning suggestions off here stops a reused control from carrying the column 4
                ' list into another column.
                tbCtrl.AutoCompleteMode = AutoCompleteMode.None
            End If

            '前に作成した編集コントロールを破棄
            If Not IsNothing(textEditCtl) Then
                ' textEditCtl still points at the control hooked last time, so its handlers are
                ' detached before any new control is hooked.
                RemoveHandler textEditCtl.PreviewKeyDown, AddressOf dgvCmdArea_PreviewKeyDown
                RemoveHandler textEditCtl.KeyPress, AddressOf TextEditCtrl_KeyPress
            End If

            'ParaType以外の列がテキスト編集対象列。他の列は別データで更新する為編集させない。
            If (gridView.CurrentCell.ColumnIndex = 4 Or gridView.CurrentCell.ColumnIndex = 7 _
                Or gridView.CurrentCell.ColumnIndex = 8) Then
                ' Only the three free-text columns are tracked in textEditCtl and hooked. The
                ' grid's context menu replaces the text box's own menu, so a right-click while
                ' editing offers the same commands as on the grid. The DirectCast requires the
                ' TextBox to be the grid's text box editing control.
                textEditCtl = DirectCast(e.Control, DataGridViewTextBoxEditingControl)
                textEditCtl.ContextMenuStrip = GridContextMenu
                AddHandler textEditCtl.PreviewKeyDown, AddressOf dgvCmdArea_PreviewKeyDown
                AddHandler textEditCtl.KeyPress, AddressOf TextEditCtrl_KeyPress
            End If

        ElseIf TypeOf e.Control Is ComboBox Then
            ' Combo editors get only the PreviewKeyDown hook; KeyPress filtering applies to text
            ' editors alone.
            If Not IsNothing(comboEditCtl) Then
                RemoveHandler comboEditCtl.PreviewKeyDown, AddressOf dgvCmdArea_PreviewKeyDown
            End If
            comboEditCtl = DirectCast(e.Control, DataGridViewComboBoxEditingControl)
            AddHandler comboEditCtl.PreviewKeyDown, AddressOf dgvCmdArea_PreviewKeyDown
            ' Mono's combo editor opens on the list's first item ("-"), not on the cell's unit, and its
            ' text is what ending the edit stores.
            comboEditCtl.SelectedIndex = comboEditCtl.FindStringExact(CStr(gridView.CurrentCell.FormattedValue))
        End If
    End Sub

    ''' <summary>
    ''' Entering a grid with a drag only recomputes _ccLinkBitRowCount for that grid, so DragOver
    ''' and DragDrop offset rows for it. No Effect is set here; DragOver decides the effect.
    ''' </summary>
    Private Sub dgvCmdArea_DragEnter(sender As Object, e As DragEventArgs) _
       Handles _
            dgvReadArea.DragEnter, dgvWriteArea.DragEnter, _
            DataGridViewCCLinkINBit.DragEnter, _
            DataGridViewCCLinkINWord.DragEnter, _
            DataGridViewCCLinkOUTBit.DragEnter, _
            DataGridViewCCLinkOUTWord.DragEnter
        setCCLinkBitRowCount(sender)
    End Sub

    Private Sub dgvCmdArea_DragOver(sender As Object, e As DragEventArgs) _
       Handles _
            dgvReadArea.DragOver, dgvWriteArea.DragOver, _
            DataGridViewCCLinkINBit.DragOver, _
            DataGridViewCCLinkINWord.DragOver, _
            DataGridViewCCLinkOUTBit.DragOver, _
            DataGridViewCCLinkOUTWord.DragOver
        ' The effect starts as None, so the cursor shows no-drop unless CanDropItem accepts. The
        ' DragItemInfo passed here is only a scratch object and is discarded.
        e.Effect = DragDropEffects.None
        Dim targetGrid As CommandDefinitionTable.AreaTypes = getTargetAreaType(DirectCast(sender, DataGridView))

        If CanDropItem(sender, e, targetGrid, New DragItemInfo) Then
            e.Effect = DragDropEffects.Copy
        End If
    End Sub
    ''' <summary>
    ''' CanDropItem runs again on drop, this time filling dragObject with the target grid, row,
    ''' address and D-Reg info. The address goes into column 3 and into the table entry at rowIndex
    ''' plus the offset. exeGridInputParaSign applies the D-Reg mark as the symbol, and the page is
    ''' then written back. Finally the current cell moves to the dropped address.
    ''' </summary>
    Private Sub dgvCmdArea_DragDrop(sender As Object, e As DragEventArgs) _
         Handles _
                dgvReadArea.DragDrop, dgvWriteArea.DragDrop, _
            DataGridViewCCLinkINBit.DragDrop, _
            DataGridViewCCLinkINWord.DragDrop, _
            DataGridViewCCLinkOUTBit.DragDrop, _
            DataGridViewCCLinkOUTWord.DragDrop
        Dim dragObject As DragItemInfo = New DragItemInfo
        Dim targetGridView As DataGridView = DirectCast(sender, DataGridView)
        Dim targetType As CommandDefinitionTable.AreaTypes = getTargetAreaType(targetGridView)

        If Not CanDropItem(sender, e, targetType, dragObject) Then
            Return
        End If


        ' The snapshot is taken after validation and before any change, so undoing restores the
        ' page as it was before the drop, and a refused drop leaves no undo entry.
        addUndo(cmdAreaTblPg)

        'Update address column value
        dragObject.dgvCmdArea(3, dragObject.rowIndex).Value = dragObject.address
        cmdAreaTblPg(targetType).CommandTable(dragObject.rowIndex + _ccLinkBitRowCount).Address = dragObject.address

        'Update symbol column value
        exeGridInputParaSign(targetGridView, targetType, dragObject.rowIndex + _ccLinkBitRowCount, dragObject.DregInfo.pMark)
        targetGridView(4, dragObject.rowIndex).Value = dragObject.DregInfo.pMark

        '対象のグリッドを更新・・・　アドレスのD_Reg.Num更新
        _profileData.ProfileInfo.CmdTblPage(selectedPageNo) = cmdAreaTblPg

        'グリッドにセット
        targetGridView.CurrentCell = dragObject.dgvCmdArea(3, dragObject.rowIndex)
        ' Focus returns to the grid because the drag source was another control.
        targetGridView.Focus()

    End Sub
    ''' <summary>
    ''' Only columns set to Programmatic sort mode are sorted. SetDefaultProfileGrid gives that mode
    ''' to columns 1, 3 and 4, and only outside CCLink mode, so header clicks in CCLink mode fall
    ''' through to the empty branch.
    ''' </summary>
    Private Sub dgvCmdArea_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) _
         Handles _
            dgvReadArea.ColumnHeaderMouseClick, dgvWriteArea.ColumnHeaderMouseClick, _
            DataGridViewCCLinkINBit.ColumnHeaderMouseClick, _
            DataGridViewCCLinkINWord.ColumnHeaderMouseClick, _
            DataGridViewCCLinkOUTBit.ColumnHeaderMouseClick, _
            DataGridViewCCLinkOUTWord.ColumnHeaderMouseClick
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        If (dgv.Columns(e.ColumnIndex).SortMode = DataGridViewColumnSortMode.Programmatic) Then
            SortRows(dgv, e.ColumnIndex)
        Else
            '編集グリッドのリサイズができないように考慮したがマウスドラック対応済み,他の部分にて対応

        End If
    End Sub

#Region "Read-Drop" 'Define Function Implemtation 
    Private Sub UndoToolStripItem_Click(sender As Object, e As EventArgs) Handles UndoToolStripMenuItem.Click, UndoToolStripButton.Click
        ' True selects undo; the redo handler passes False.
        exeUndoRedo(True)

    End Sub

    Private Sub RedoToolStripItem_Click(sender As Object, e As EventArgs) Handles RedoToolStripMenuItem.Click, RedoToolStripButton.Click
        exeUndoRedo(False)
    End Sub

    Private Sub CutToolStripItem_Click(sender As Object, e As EventArgs) Handles CutToolStripMenuItem.Click, CutToolStripButton.Click

        ' Cut copies first and then clears the selection; its deleteData flags differ from the
        ' Delete command's (True, False). Afterwards the edit menu's enabled states are refreshed
        ' for the focused grid.
        copyData()
        deleteData(False, True)

        updateEnableEditMenu(getFocusGrid)

    End Sub

    Private Sub CopyToolStripItem_Click(sender As Object, e As EventArgs) Handles CopyToolStripMenuItem.Click, CopyToolStripButton.Click

        copyData()

        updateEnableEditMenu(getFocusGrid)
    End Sub

    ''' <summary>
    ''' Paste has two paths. In the free-text columns 4, 7 and 8 it pastes clipboard text into the
    ''' active cell editor. In any other column it pastes whole rows from a clipboard List(Of
    ''' CommandDefinitionTable), starting at the selection.
    ''' </summary>
    Private Sub PasteToolStripItem_Click(sender As Object, e As EventArgs) Handles PasteToolStripMenuItem.Click, PasteToolStripButton.Click
        Dim pasteGrid As DataGridView = getFocusGrid()
        Dim intReadWrite As Integer = getTargetAreaType(pasteGrid)

        If IsNothing(pasteGrid) Then
            Return
        End If

        ''アドレス、シンボル、D-Register No,D-Register Pos(b)を別々に貼り付ける

        If pasteGrid.CurrentCell.ColumnIndex = 4 Or pasteGrid.CurrentCell.ColumnIndex = 7 Or _
                    pasteGrid.CurrentCell.ColumnIndex = 8 Then
            'シンボルセルの貼り付け
            If IsNothing(textEditCtl) Then
                ' Text paste needs a cell editor hooked by EditingControlShowing; if none has been
                ' hooked, nothing happens.
                Return
            End If
            If My.Computer.Clipboard.ContainsText = False Then
                Return
            End If
            ' TextBoxBase.Paste inserts the clipboard text at the caret of the editor, not into
            ' the cell value directly.
            textEditCtl.Paste()
        Else

            Dim cpData As IDataObject
            cpData = Clipboard.GetDataObject
            ' Only a clipboard object carrying a List(Of CommandDefinitionTable) is accepted;
            ' plain text or any other format ends the paste silently.
            If IsNothing(cpData) OrElse cpData.GetDataPresent(GetType(List(Of CommandDefinitionTable))) = False Then
                Exit Sub
            End If
            Dim pastedCmdData As List(Of CommandDefinitionTable)
            pastedCmdData = CType(cpData.GetData(GetType(List(Of CommandDefinitionTable))), _
                                  List(Of CommandDefinitionTable))

            If (pastedCmdData Is Nothing OrElse pastedCmdData.Count = 0) Then
                Exit Sub
            End If

            ' CanPasteCmdData checks the rows against the target area and the address-to-D-Reg
            ' map. A refusal shows a message before any undo snapshot or change is made.
            If Not CanPasteCmdData(pastedCmdData, intReadWrite, hashAdrDreg) Then
                NeptuneMsgBox(My.Resources.MSG_E_ERR_EDIT_PASTE, MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Dim selectedIndexes As List(Of Integer)

            'get target value before data is added.
            selectedIndexes = GetIndexListBySelectedRow(pasteGrid.SelectedRows)
            If selectedIndexes.Count = 0 Then
                Exit Sub
            End If
            ' Pasted rows must fit below the first selected row. Pasting 5 rows at row 30 of a
            ' 32-row grid gives 30 + 5 = 35 > 32 and is refused. Pasting 2 rows there gives 32,
            ' which fits, and fills rows 30 and 31.
            If selectedIndexes(0) + pastedCmdData.Count > pasteGrid.Rows.Count Then
                NeptuneMsgBox(My.Resources.MSG_E_ERR_EDIT_PASTE, MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            addUndo(cmdAreaTblPg)

            ' Only Address, KeyName, DregNum and DregPos are copied into each target entry; the
            ' entries' other fields stay as they were. The table index adds the CCLink bit-row
            ' offset to the grid row.
            For idx As Integer = 0 To pastedCmdData.Count - 1
                Dim PasteTargetIndex As Integer = selectedIndexes(0) + _ccLinkBitRowCount + idx
                cmdAreaTblPg(intReadWrite).CommandTable(PasteTargetIndex).Address = pastedCmdData(idx).Address
                cmdAreaTblPg(intReadWrite).CommandTable(PasteTargetIndex).KeyName = pastedCmdData(idx).KeyName
                cmdAreaTblPg(intReadWrite).CommandTable(PasteTargetIndex).DregNum = pastedCmdData(idx).DregNum
                cmdAreaTblPg(intReadWrite).CommandTable(PasteTargetIndex).DregPos = pastedCmdData(idx).DregPos
                ' Each pasted grid row is marked selected before setGridData rebuilds the grids
                ' with GridUpdateType.Paste.
                pasteGrid.Rows(selectedIndexes(0) + idx).Selected = True
            Next

            _profileData.ProfileInfo.CmdTblPage(selectedPageNo) = Me.cmdAreaTblPg
            setGridData(selectedPageNo, GridUpdateType.Paste)

        End If

    End Sub

    Private Sub DeleteToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteToolStripMenuItem.Click, DeleteToolStripButton.Click

        ' Delete passes (True, False) to deleteData, the reverse of Cut's flags.
        deleteData(True, False)
    End Sub

    ''' <summary>
    ''' Insert adds as many rows as are selected, placed at the lowest selected index. With rows 7,
    ''' 3 and 5 selected, three rows are inserted at index 3 plus the offset. Nothing happens while
    ''' the current cell holds an uncommitted edit.
    ''' </summary>
    Private Sub InsertRowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles InsertRowToolStripMenuItem.Click
        Dim targetGrid As DataGridView = getFocusGrid()

        If IsNothing(targetGrid) Then
            Exit Sub
        End If
        If targetGrid.IsCurrentCellDirty Then
            Exit Sub
        End If

        addUndo(cmdAreaTblPg)

        Dim intReadWrite As Integer = getTargetAreaType(targetGrid)
        Dim insertCount As Integer = targetGrid.SelectedRows.Count
        Dim insertIndex As Integer = Integer.MaxValue
        For Each rowSel As DataGridViewRow In targetGrid.SelectedRows
            insertIndex = Math.Min(insertIndex, rowSel.Index)
        Next

        '定義テーブルの現在の選択行以降をを消して新しいデータで挿入
        Dim paraType As CommandDefinitionTable.CommandDefineTypes = CommandDefinitionTable.CommandDefineTypes.TableEnd
        If _isCCLink And _ccLinkBitRowCount = 0 Then
            paraType = CommandDefinitionTable.CommandDefineTypes.Bit
        End If

        ' When ExistDelData reports that the insertion would drop existing entries, the user must
        ' confirm with OK; Cancel stops before InsertRow runs.
        If Me.cmdAreaTblPg(intReadWrite).ExistDelData(insertIndex + _ccLinkBitRowCount, insertCount, paraType) Then
            If NeptuneMsgBox(My.Resources.MSG_Q_EXIST_DELETEDATA, MsgBoxStyle.OkCancel + MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
                Exit Sub
            End If
        End If

        ' The area's current sort setting from _prfstatus is handed to InsertRow along with the
        ' position and count.
        Dim sortInUseOfArea As Integer = 0
        If intReadWrite = CommandDefinitionTable.AreaTypes.ReadArea Then
            sortInUseOfArea = _prfstatus.SortRead
        Else
            sortInUseOfArea = _prfstatus.SortWrite
        End If

        cmdAreaTblPg(intReadWrite).InsertRow(insertIndex + _ccLinkBitRowCount, insertCount, paraType, sortInUseOfArea)

        _profileData.ProfileInfo.CmdTblPage(selectedPageNo) = Me.cmdAreaTblPg
        setGridData(selectedPageNo, GridUpdateType.InsertRow)

    End Sub

    ''' <summary>
    ''' Delete collects the table entries behind the selected rows first, then deletes them one by
    ''' one. Because each pass names an entry rather than a position, earlier deletions do not
    ''' change which entries later passes remove. The default type is Word here, unlike TableEnd for
    ''' insert; CCLink mode with a zero offset uses Bit.
    ''' </summary>
    Private Sub DeleteRowToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DeleteRowToolStripMenuItem.Click

        Dim targetGrid As DataGridView = getFocusGrid()
        If IsNothing(targetGrid) Then
            Exit Sub
        End If
        If targetGrid.IsCurrentCellDirty Then
            Exit Sub
        End If

        addUndo(cmdAreaTblPg)

        Dim areaIndex As Integer = getTargetAreaType(targetGrid)
        Dim selectedData As List(Of CommandDefinitionTable) = _
            GetSelectedData(cmdAreaTblPg(areaIndex), targetGrid.SelectedRows, _ccLinkBitRowCount)

        Dim deleteIndex As Integer = 0
        Dim paraType As CommandDefinitionTable.CommandDefineTypes = CommandDefinitionTable.CommandDefineTypes.Word
        If _isCCLink And _ccLinkBitRowCount = 0 Then
            paraType = CommandDefinitionTable.CommandDefineTypes.Bit
        End If
        For idx As Integer = 0 To selectedData.Count - 1
            If Not cmdAreaTblPg(areaIndex).DeleteRow(selectedData(idx), deleteIndex, paraType) Then

            End If
        Next

        _profileData.ProfileInfo.CmdTblPage(selectedPageNo) = Me.cmdAreaTblPg
        setGridData(selectedPageNo, GridUpdateType.DeleteRow)
    End Sub

    Private Sub ConnectTreeToolStripMenuItem_CheckStateChanged(sender As Object, e As EventArgs) Handles ConnectTreeToolStripMenuItem.CheckStateChanged
        ' Both tree visibility toggles recompute the split ratio from the current check states.
        SetSplitRatio()
    End Sub

    Private Sub RegisterTreeToolStripMenuItem_CheckStateChanged(sender As Object, e As EventArgs) Handles RegisterTreeToolStripMenuItem.CheckStateChanged
        SetSplitRatio()
    End Sub

    Private Sub KoteiDatadetailsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles KoteiDatadetailsToolStripMenuItem.Click
        ' If committing the pending edit fails, the item's Checked value is inverted and nothing
        ' else changes. On success, the new value is stored in _prfstatus, the page is written
        ' back, the offset is reset to 0, and the grids are rebuilt. That rebuild passes
        ' KoteiDataDetails into ChangeFixedDetail.
        If GridDataCommit() = False Then
            KoteiDatadetailsToolStripMenuItem.Checked = Not KoteiDatadetailsToolStripMenuItem.Checked
            Return
        End If

        _prfstatus.KoteiDataDetails = KoteiDatadetailsToolStripMenuItem.Checked
        _profileData.ProfileInfo.CmdTblPage(selectedPageNo) = cmdAreaTblPg
        _ccLinkBitRowCount = 0
        setGridData(selectedPageNo, GridUpdateType.FixedParaChange)
    End Sub

    Private Sub AreaCheckToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AreaCheckToolStripMenuItem.Click

        ' The area check runs on committed data only. AreaCheck(False, errList) returns True when
        ' there are no errors; otherwise it fills errList for the dialog.
        If GridDataCommit() = False Then
            Exit Sub
        End If

        Dim errList As ErrorList = New ErrorList
        Dim res As Boolean = _profileData.AreaCheck(False, errList)

        If res = True Then
            'データ正常終了！
            NeptuneMsgBox(My.Resources.MSG_I_NOERROR_AREACHECK, MsgBoxStyle.Information)
        Else
            'エラーリスト表示！
            Dim errDlg As ErrorDialog = New ErrorDialog(errList)
            ' The error dialog is modal and is disposed as soon as it closes.
            errDlg.ShowDialog()
            errDlg.Dispose()
        End If
    End Sub


    Private Sub SortToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SortToolStripMenuItem.Click
        If GridDataCommit() = False Then
            Exit Sub
        End If

        ' In CCLink mode the dialog's word-order choices are hidden. Both areas receive the
        ' current sort settings as initial values.
        Dim sortDlg As SortDialog = New SortDialog
        If _isCCLink Then
            sortDlg.RdoINOrderWord.Visible = False
            sortDlg.RdoOUTOrderWord.Visible = False
        End If
        sortDlg.SortReadArea = _prfstatus.SortRead
        sortDlg.SortWriteArea = _prfstatus.SortWrite

        If sortDlg.ShowDialog() = DialogResult.OK Then
            ' On OK, the IN grid is sorted by the column mapped from the read-area setting and the
            ' OUT grid by the one mapped from the write-area setting.
            SortRows(_areaIN_DataGridView, getColIndexBySortValue(sortDlg.SortReadArea))
            SortRows(_areaOUT_DataGridView, getColIndexBySortValue(sortDlg.SortWriteArea))
        End If

        sortDlg.Dispose()
        sortDlg = Nothing

    End Sub
    Private Sub DataMenu_DropDownOpening(sender As Object, e As EventArgs) Handles DataMenu.DropDownOpening
        ' These states are re-evaluated each time the menu opens, so switching CCLink mode needs
        ' no other update.
        WordSizeSettingToolStripMenuItem.Enabled = Not _isCCLink
        SortToolStripMenuItem.Enabled = Not _isCCLink
    End Sub
    Private Sub WordSizeSettingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles WordSizeSettingToolStripMenuItem.Click
        If GridDataCommit() = False Then
            Exit Sub
        End If

        Dim wsDlg As WordSizeDialog = New WordSizeDialog()
        ' The dialog works on _profileData.Clone() rather than the live profile; the live profile
        ' changes only through the UpdateAreaSize calls after OK.
        wsDlg.AreaData = CType(_profileData.Clone(), L5ADeviceSheet)
        ' The undo info is captured before the dialog opens but recorded only on OK, so it holds
        ' the sizes from before the change, and a cancelled dialog leaves no undo entry.
        Dim uri As UndoRedoInfomation = getUndoRedoInfo(cmdAreaTblPg, EditControlType.AreaSize)
        If wsDlg.ShowDialog() = DialogResult.OK Then

            ' The dialog's default indexer returns the chosen size for each area type; the labels
            ' then show the sizes now stored in ProfileInfo.
            _profileData.ProfileInfo.UpdateAreaSize(CommandDefinitionTable.AreaTypes.ReadArea, _
                                                    wsDlg(CommandDefinitionTable.AreaTypes.ReadArea))

            _profileData.ProfileInfo.UpdateAreaSize(CommandDefinitionTable.AreaTypes.WriteArea, _
                                                    wsDlg(CommandDefinitionTable.AreaTypes.WriteArea))

            LabelRDSize.Text = _profileData.ProfileInfo.RdAreaSize.ToString()
            LabelWRSize.Text = _profileData.ProfileInfo.WrAreaSize.ToString()
            addUndo(uri)
            setGridData(selectedPageNo, GridUpdateType.AreaSizeChange)
        End If

        wsDlg.Dispose()
        wsDlg = Nothing
    End Sub

    Private Sub TimUpdate_Tick(sender As Object, e As EventArgs) Handles TimUpdate.Tick
        ' The timer is one-shot: it stops on its first tick, so each start produces exactly one
        ' ParaTypeChange refresh.
        TimUpdate.Stop()
        TimUpdate.Enabled = False
        setGridData(selectedPageNo, GridUpdateType.ParaTypeChange)
    End Sub

    Private Sub TabPgCtl_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabPgCtl.SelectedIndexChanged
        ' The tab control is hidden while the single grid container moves into the selected page
        ' and is refilled, then shown and focused at the end. Every page shows the same grid
        ' controls; only the data differs.
        TabPgCtl.Visible = False
        Dim cclinkBit_Word_SplitterDistance As Integer = 0

        If _isCCLink Then
            ' The CCLink IN bit/word splitter position is saved before the move and refill and
            ' restored afterwards.
            cclinkBit_Word_SplitterDistance = SplitContainerCCLinkIN.SplitterDistance
            ' The container keeps Dock Fill while it moves (the pages are of one size): under Mono
            ' a Dock None here shrank it to its designer size, and Fill set again laid nothing out.
            SplitContainerCCLinkGrid.Parent = TabPgCtl.SelectedTab
            SplitContainerCCLinkGrid.Dock = DockStyle.Fill
        Else

            SplitContainerGrid.Parent = TabPgCtl.SelectedTab
            SplitContainerGrid.Dock = DockStyle.Fill
        End If

        'タブ更新時の処理
        If Not _IsReloading Then
            ' The old page's edits are saved under the old page number before selectedPageNo
            ' changes. During a reload this is skipped, because cmdAreaTblPg still holds the
            ' previous profile's data and would overwrite the newly loaded page.
            _profileData.ProfileInfo.CmdTblPage(selectedPageNo) = cmdAreaTblPg
        End If
        selectedPageNo = TabPgCtl.SelectedIndex

        setGridData(selectedPageNo, GridUpdateType.PageChange)
        Dim gridState As GridStateInfo
        If _isCCLink Then
            ' In CCLink mode the two bit grids also get a PageChange state update, in addition to
            ' the grids setGridData handles.
            setGridState(DataGridViewCCLinkINBit, GridUpdateType.PageChange, gridState, Nothing)
            setGridState(DataGridViewCCLinkOUTBit, GridUpdateType.PageChange, gridState, Nothing)
            SplitContainerCCLinkIN.SplitterDistance = cclinkBit_Word_SplitterDistance
        End If

        TabPgCtl.Visible = True
        TabPgCtl.Focus()

    End Sub

    Private Sub SplitContainerGrid_DoubleClick(sender As Object, e As EventArgs) _
        Handles SplitContainerCCLinkGrid.DoubleClick
        Dim sc As SplitContainer = CType(sender, SplitContainer)
        ' Double-clicking centers the splitter using integer division: a width of 801 gives 400.
        sc.SplitterDistance = sc.Width \ 2
    End Sub

    Private Sub SplitContainer1_DoubleClick(sender As Object, e As EventArgs) Handles SplitContainer1.DoubleClick
        ' Double-clicking resets this splitter to a fixed 225 pixels.
        SplitContainer1.SplitterDistance = 225
    End Sub


    Private Sub SplitContainer2_DoubleClick(sender As Object,
                                            e As EventArgs) _
        Handles _
             SplitContainerCCLinkIN.DoubleClick, SplitContainerCCLinkOUT.DoubleClick

        Dim sc As SplitContainer = CType(sender, SplitContainer)
        ' The IN and OUT containers reset to half their height, for example 300 for a height of
        ' 601.
        sc.SplitterDistance = sc.Height \ 2
    End Sub
    Private Sub SplitContainerCCLinkINOUT_SplitterMoved(sender As Object, e As SplitterEventArgs) _
      Handles SplitContainerCCLinkIN.SplitterMoved, SplitContainerCCLinkOUT.SplitterMoved
        ' The IN and OUT bit/word splitters are kept aligned: moving either one copies its
        ' distance to the other.
        If Not _isCCLink Then
            Exit Sub
        End If
        Dim scCCLink As SplitContainer = DirectCast(sender, SplitContainer)
        If scCCLink.Equals(SplitContainerCCLinkIN) Then
            SplitContainerCCLinkOUT.SplitterDistance = scCCLink.SplitterDistance
        ElseIf scCCLink.Equals(SplitContainerCCLinkOUT) Then
            SplitContainerCCLinkIN.SplitterDistance = scCCLink.SplitterDistance
        End If
    End Sub
#End Region

    Private Sub Initialize()

        ' Selecting tab 0 raises SelectedIndexChanged only if the index actually changes. The
        ' explicit setGridData with Init therefore refreshes the grids even when tab 0 was already
        ' selected.
        TabPgCtl.SelectedIndex = 0
        selectedPageNo = 0

        setGridData(selectedPageNo, GridUpdateType.Init)

    End Sub

    Public Sub ReloadProfileForm()
        ' _IsReloading stays True throughout, so the tab-change handler raised by Initialize does
        ' not save stale data over the new profile. The register list and address-to-D-Reg map are
        ' rebuilt first; autocomplete and paste checks read that map.
        _IsReloading = True
        allRegInfo = CreateModelRegisterList(_profileData.ConnectionInfo)
        hashAdrDreg = CreateHashAdrDreg(_profileData.ConnectionInfo, allRegInfo)

        SetConnectTreeNode()
        SetRegisterTree(Me._profileData.ConnectionInfo.ModbusMaster.MasterInfo)

        ' Without a saved status object, setGridAdrItem gets False in place of the
        ' ProfileSettingEdit setting.
        If IsNothing(_prfstatus) Then
            setGridAdrItem(False)
        Else
            setGridAdrItem(_prfstatus.ProfileSettingEdit)
        End If

        Initialize()
        _IsReloading = False
    End Sub
    ''' <summary>
    ''' Builds the grid right-click menu. Its items reuse the main Edit menu's click handlers and
    ''' copy their texts, so the right-click and main menu commands behave the same. The texts are
    ''' copied once, so later changes to the main items are not reflected. The menu is attached to
    ''' each grid in SetDefaultProfileGrid and to text editors in EditingControlShowing.
    ''' </summary>
    Private Sub CreateGridContextMenu()
        CutShortMenuItem = New ToolStripMenuItem
        AddHandler CutShortMenuItem.Click, AddressOf CutToolStripItem_Click
        CutShortMenuItem.Text = CutToolStripMenuItem.Text
        CutShortMenuItem.Visible = True
        CopyShortMenuItem = New ToolStripMenuItem
        AddHandler CopyShortMenuItem.Click, AddressOf CopyToolStripItem_Click
        CopyShortMenuItem.Text = CopyToolStripMenuItem.Text
        CopyShortMenuItem.Visible = True
        PasteShortMenuItem = New ToolStripMenuItem
        AddHandler PasteShortMenuItem.Click, AddressOf PasteToolStripItem_Click
        PasteShortMenuItem.Text = PasteToolStripMenuItem.Text
        PasteShortMenuItem.Visible = True
        DeleteShortMenuItem = New ToolStripMenuItem
        AddHandler DeleteShortMenuItem.Click, AddressOf DeleteToolStripMenuItem_Click
        DeleteShortMenuItem.Text = DeleteToolStripMenuItem.Text
        DeleteShortMenuItem.Visible = True
        InsertRowShortMenuItem = New ToolStripMenuItem
        AddHandler InsertRowShortMenuItem.Click, AddressOf InsertRowToolStripMenuItem_Click
        InsertRowShortMenuItem.Text = InsertRowToolStripMenuItem.Text
        InsertRowShortMenuItem.Visible = True
        DeleteRowShortMenuItem = New ToolStripMenuItem
        AddHandler DeleteRowShortMenuItem.Click, AddressOf DeleteRowToolStripMenuItem_Click
        DeleteRowShortMenuItem.Text = DeleteRowToolStripMenuItem.Text
        DeleteRowShortMenuItem.Visible = True
        GridContextMenu = New ContextMenuStrip
        GridContextMenu.Items.Add(CutShortMenuItem)
        GridContextMenu.Items.Add(CopyShortMenuItem)
        GridContextMenu.Items.Add(PasteShortMenuItem)
        GridContextMenu.Items.Add(DeleteShortMenuItem)
        GridContextMenu.Items.Add(InsertRowShortMenuItem)
        GridContextMenu.Items.Add(DeleteRowShortMenuItem)
        GridContextMenu.Visible = False
        AddHandler GridContextMenu.Opening, AddressOf GridContextMenu_Opening
    End Sub
    Private Sub GridContextMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs)
        ' A pending cell edit is committed before any command runs from the menu. The grid that
        ' was right-clicked then gets focus, so handlers that look up their grid with getFocusGrid
        ' act on it. Any exception while finding that grid is swallowed, and the menu opens
        ' anyway.
        GridDataCommit()
        Try
            Dim titleContextMenuStrip As ContextMenuStrip = DirectCast(sender, ContextMenuStrip)
            Dim dgv As DataGridView = DirectCast(titleContextMenuStrip.SourceControl, DataGridView)
            dgv.Focus()
        Catch ex As Exception

        End Try


    End Sub

    Private Sub SetDefaultProfileGrid(ByRef targetGrid As DataGridView)
        ' After the shared ProfileForm defaults, columns 1, 2, 5 and 6 are locked and shown gray.
        ' Columns 3, 4, 7 and 8 stay editable. Sorting by header is enabled on columns 1, 3 and 4
        ' only outside CCLink mode, which is the mode the header-click handler tests.
        DataGridViewDefaultSetting(targetGrid, DefaultGridType.ProfileForm)
        targetGrid.Columns(1).[ReadOnly] = True
        targetGrid.Columns(2).[ReadOnly] = True
        targetGrid.Columns(5).[ReadOnly] = True
        targetGrid.Columns(6).[ReadOnly] = True
        targetGrid.Columns(1).DefaultCellStyle.BackColor = Color.LightGray
        targetGrid.Columns(2).DefaultCellStyle.BackColor = Color.LightGray
        targetGrid.Columns(5).DefaultCellStyle.BackColor = Color.LightGray
        targetGrid.Columns(6).DefaultCellStyle.BackColor = Color.LightGray
        If Not _isCCLink Then

            targetGrid.Columns(1).SortMode = DataGridViewColumnSortMode.Programmatic
            targetGrid.Columns(3).SortMode = DataGridViewColumnSortMode.Programmatic
            targetGrid.Columns(4).SortMode = DataGridViewColumnSortMode.Programmatic
        End If

        targetGrid.ContextMenuStrip = GridContextMenu
    End Sub

    ''' <summary>
    ''' Restores saved column widths and display positions by column name. Nothing happens for a
    ''' Nothing list, and entries whose name the grid lacks are skipped.
    ''' </summary>
    Private Sub setGridColProperty(ByRef targetGrid As DataGridView, colInfoList As List(Of ProfileSettings.GridColumnsInfo))
        If IsNothing(colInfoList) Then
            Exit Sub
        End If

        colInfoList.OrderBy(Function(a) a.ColIndex)
        Dim beforeColIdx As Integer = -1
        For Each colInfo As ProfileSettings.GridColumnsInfo In colInfoList

            If Not IsNothing(targetGrid.Columns(colInfo.ColName)) Then
                targetGrid.Columns(colInfo.ColName).Width = colInfo.ColWidth
                targetGrid.Columns(colInfo.ColName).DisplayIndex = colInfo.DisplayIndex
            End If
        Next

    End Sub
    ''' <summary>
    ''' Captures every column's name, width and display position in column collection order;
    ''' setGridColProperty applies this list back.
    ''' </summary>
    Private Function getGridColProperty(targetGrid As DataGridView) As List(Of ProfileSettings.GridColumnsInfo)
        Dim colInfoList As List(Of ProfileSettings.GridColumnsInfo) = _
            New List(Of ProfileSettings.GridColumnsInfo)
        Dim colInfo As ProfileSettings.GridColumnsInfo
        For Each col As DataGridViewColumn In targetGrid.Columns
            colInfo = New ProfileSettings.GridColumnsInfo
            colInfo.ColName = col.Name
            colInfo.ColWidth = col.Width
            colInfo.DisplayIndex = col.DisplayIndex
            colInfoList.Add(colInfo)
        Next

        Return colInfoList
    End Function


    ''' <summary>
    ''' The central refresh for all grid updates, whose type is passed through to setGridState. It
    ''' reloads cmdAreaTblPg from the stored page, so edits that changed cmdAreaTblPg must write it
    ''' back to CmdTblPage before calling. Index 0 is the read area and index 1 the write area
    ''' throughout.
    ''' </summary>
    Private Sub setGridData(ByVal pageNo As Integer,
                                    ByVal updateType As GridUpdateType,
                                    Optional ByVal selectedRdCmdData As CommandDefinitionTable = Nothing,
                                    Optional ByVal selectedWrCmdData As CommandDefinitionTable = Nothing)
        cmdAreaTblPg = _profileData.ProfileInfo.CmdTblPage(pageNo)


        ' Both areas are passed through ChangeFixedDetail with the current KoteiDataDetails
        ' setting and the master's protocols before display.
        cmdAreaTblPg(0) = ProfileInfo.ChangeFixedDetail(cmdAreaTblPg(0), cmdAreaTblPg(0),
                                                            _prfstatus.KoteiDataDetails, _
                                                            _profileData.ConnectionInfo.ModbusMaster.Protcols)

        cmdAreaTblPg(1) = ProfileInfo.ChangeFixedDetail(cmdAreaTblPg(1), cmdAreaTblPg(1),
                                                            _prfstatus.KoteiDataDetails, _
                                                            _profileData.ConnectionInfo.ModbusMaster.Protcols)
        '選択行を優先とする為にここで取得しておく
        Dim inGridState As GridStateInfo = GetGridState(_areaIN_DataGridView, cmdAreaTblPg(0), selectedRdCmdData)
        ' The focused grid is also noted before the refill so that focus can be restored
        ' afterwards.
        Dim outGridState As GridStateInfo = GetGridState(_areaOUT_DataGridView, cmdAreaTblPg(1), selectedWrCmdData)

        Dim targetGrid As DataGridView = getFocusGrid()

        If (_isCCLink) Then
            '_ccLinkBitRowCount 1回目の表示時(bit行の表示)
            _ccLinkBitRowCount = 0
            ' In CCLink mode each area is filled twice, bit rows and then word rows. The offset is
            ' reset to 0 before each area's bit pass so that nothing carries over from the other
            ' area.
            setProfileToGrid(CommandDefinitionTable.AreaTypes.ReadArea, cmdAreaTblPg(0), _
                             CommandDefinitionTable.CommandDefineTypes.Bit, pageNo)
            setProfileToGrid(CommandDefinitionTable.AreaTypes.ReadArea, cmdAreaTblPg(0), _
                             CommandDefinitionTable.CommandDefineTypes.Word, pageNo)

            _ccLinkBitRowCount = 0
            setProfileToGrid(CommandDefinitionTable.AreaTypes.WriteArea, cmdAreaTblPg(1), _
                              CommandDefinitionTable.CommandDefineTypes.Bit, pageNo)
            setProfileToGrid(CommandDefinitionTable.AreaTypes.WriteArea, cmdAreaTblPg(1), _
                             CommandDefinitionTable.CommandDefineTypes.Word, pageNo)

        Else
            ' Outside CCLink mode, each area is filled in one pass with CommandDefineTypes.All.
            setProfileToGrid(CommandDefinitionTable.AreaTypes.ReadArea, cmdAreaTblPg(0), _
                             CommandDefinitionTable.CommandDefineTypes.All, pageNo)

            setProfileToGrid(CommandDefinitionTable.AreaTypes.WriteArea, cmdAreaTblPg(1), _
                             CommandDefinitionTable.CommandDefineTypes.All, pageNo)
        End If

        setGridState(_areaIN_DataGridView, updateType, inGridState, cmdAreaTblPg(0))
        setGridState(_areaOUT_DataGridView, updateType, outGridState, cmdAreaTblPg(1))

        If Not IsNothing(targetGrid) Then
            ' After the refill, the previously focused grid regains focus, its bit-row offset is
            ' recomputed, and the selection-change handling runs so menus and related views match
            ' the new data.
            targetGrid.Focus()
            setCCLinkBitRowCount(targetGrid)
            gridSelectedChanged(targetGrid)
        End If


    End Sub
End Class

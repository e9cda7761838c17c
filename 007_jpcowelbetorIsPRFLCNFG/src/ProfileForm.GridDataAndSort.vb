' Fills, edits, sorts and commits the command-table grids of the read and write areas, using
' separate bit grids when _isCCLink is set, and builds the connection and D-Reg tree views. Data
' flows from cmdAreaTblPg, one CommandTablePage per area (index 0 read, 1 write), into the grids
' through setProfileToGrid. Edited cells flow back into the same entries through
' canSetGridInputValue and exeGridInputParaSign, where a grid row plus _ccLinkBitRowCount gives
' the CommandTable index. Sorting and parameter-type changes write cmdAreaTblPg back into
' _profileData.ProfileInfo.CmdTblPage(selectedPageNo) before the grids are redrawn. The grid event
' handlers are detached while cells are written in code and attached again in Finally blocks.
Partial Public Class ProfileForm
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' 指定されたプロファイルデータをDataGridViewに設定する(Sub Form.Loadから呼ばれる)
    ''' </summary>
    ''' <param name="areaIndex">エリア区分</param>
    Private Sub setProfileToGrid(ByVal areaIndex As CommandDefinitionTable.AreaTypes, _
                                 ByVal setPrflData As CommandTablePage, _
                                 ByVal TargetType As CommandDefinitionTable.CommandDefineTypes, _
                                 ByVal PageNo As Integer)

        Dim targetGrid As DataGridView
        Dim selectedRowIndex As Integer = 0
        Dim selectedColIndex As Integer = 0
        ' dispCount is the number of extra summary rows added to a CC-Link grid outside detail
        ' mode: 1 for a word grid, 2 for a bit grid.
        Dim dispCount As Integer = 1
        ' By default there is one grid row per table entry; the CC-Link branch below replaces this
        ' count.
        Dim AddRowCount As Integer = setPrflData.CommandTable.Count

        ' Bit-type tables go to the CC-Link bit grids and every other type goes to the area grids,
        ' chosen separately for the read area and for any other area.
        If areaIndex = CommandDefinitionTable.AreaTypes.ReadArea Then
            If TargetType = CommandDefinitionTable.CommandDefineTypes.Bit Then
                targetGrid = Me.DataGridViewCCLinkINBit
                dispCount = 2
            Else
                targetGrid = Me._areaIN_DataGridView
            End If
        Else
            If TargetType = CommandDefinitionTable.CommandDefineTypes.Bit Then
                targetGrid = Me.DataGridViewCCLinkOUTBit
                dispCount = 2
            Else
                targetGrid = Me._areaOUT_DataGridView
            End If
        End If
        ' For CC-Link, the row count comes from GetDataCount for the shown type, plus the summary
        ' rows when not in detail mode. For example, a bit count of 10 gives 12 rows. The default
        ' column to focus is 3.
        If Me._isCCLink Then
            selectedColIndex = 3
            If TargetType = CommandDefinitionTable.CommandDefineTypes.Bit Then
                AddRowCount = setPrflData.GetDataCount(CommandDefinitionTable.CommandDefineTypes.Bit, Me._prfstatus.KoteiDataDetails)
            Else
                AddRowCount = setPrflData.GetDataCount(CommandDefinitionTable.CommandDefineTypes.Word, Me._prfstatus.KoteiDataDetails)
            End If
            If Me._prfstatus.KoteiDataDetails = False Then
                'CCLink 詳細データでない場合
                AddRowCount += dispCount '基本情報行
            End If
            targetGrid.RowHeadersWidth = 80
        End If
        ' Row headers are shown only for CC-Link, where they hold the LN labels set in the loop.
        targetGrid.RowHeadersVisible = Me._isCCLink

        Try

            '現在の選択セル情報を保存
            RemoveHandler targetGrid.CellValidating, AddressOf dgvCmdArea_CellValidating
            ' Handlers are detached so the bulk cell writes below do not run validation,
            ' value-change or selection logic. The Finally block attaches them again.
            RemoveHandler targetGrid.CurrentCellDirtyStateChanged, AddressOf dgvCmdArea_CurrentCellDirtyStateChanged
            RemoveHandler targetGrid.CellValueChanged, AddressOf dgvCmdArea_CellValueChanged
            RemoveHandler targetGrid.SelectionChanged, AddressOf dgvCmdArea_SelectionChanged
            RemoveHandler targetGrid.CellEnter, AddressOf dgvCmdArea_CellEnter
            targetGrid.SuspendLayout()
            ' The current cell is remembered so it can be restored after the rows are rebuilt.
            ' With no current cell, it stays at row 0 and column 0, or column 3 for CC-Link.
            If IsNothing(targetGrid.CurrentCell) = False Then
                selectedRowIndex = targetGrid.CurrentCell.RowIndex
                selectedColIndex = targetGrid.CurrentCell.ColumnIndex
            End If

            ' The rows are rebuilt from the table, so an open edit is dropped: under Mono an edit that
            ' cannot end (a refused value's) keeps a removed cell current through Rows.Clear.
            targetGrid.CancelEdit()
            targetGrid.Rows.Clear()
            ' Setting RowCount after Clear creates blank rows. The loop fills them in order
            ' through rowIndex, which advances only for entries that pass the type filter.
            targetGrid.RowCount = AddRowCount
            Dim rowIndex As Integer = 0
            Dim beforeWordPosSet As Boolean = False
            Dim Bit運転情報のWN = 1
            Dim 運転情報の総BC数 As Integer = 0
            Dim AddRowCount_kotei As Integer = 0
            ' Outside CC-Link detail mode, Bit運転情報のWN and 運転情報の総BC数 become the number of Bit-type
            ' entries in KoteiList.Kotei and KoteiList.Kotei_cclink. They are read after GetKotei
            ' has been called with the model, protocols and pattern flag.
            If Me._isCCLink AndAlso Me._prfstatus.KoteiDataDetails = False Then
                '固定詳細データでない場合にビット数を求める
                Dim KoteiDefine As List(Of CommandDefinitionTable) = KoteiList.GetKotei(Me._profileData.ConnectionInfo.ModbusMaster.MasterInfo.Model, _
                                                                                     Me._profileData.ConnectionInfo.ModbusMaster.Protcols, _
                                                                                     Me._profileData.ProfileInfo.PatternExist)

                Bit運転情報のWN = (From n In KoteiList.Kotei Where n.Type = CommandDefinitionTable.CommandDefineTypes.Bit).Count
                運転情報の総BC数 = (From n In KoteiList.Kotei_cclink Where n.Type = CommandDefinitionTable.CommandDefineTypes.Bit).Count
            End If


            ' 通常Dは0 numbers consecutive PNO_PTN_PNAME rows. The first takes its own DregNum and
            ' each later one adds 1; for example, 100 gives 100, 101, 102. While it is still 0,
            ' the next such row takes its own DregNum again.
            Dim 通常Dは0 As Integer = 0
            For index As Integer = 0 To setPrflData.CommandTable.Count - 1
                '1.Wordビット混在している場合の表示フィルタリング 
                If (TargetType < CommandDefinitionTable.CommandDefineTypes.NONE) Then
                    ' Only a concrete type below NONE filters. Entries of Type 0 always pass, and
                    ' a skipped entry does not consume a grid row.
                    If Not setPrflData.CommandTable(index).Type = 0 _
                        And Not (setPrflData.CommandTable(index).Type = TargetType) Then
                        '指定されたタイプと合わない場合、処理させない 
                        Continue For
                    End If
                End If

                If Me._isCCLink Then
                    ' The default label is offset by the bit count. For example, with Bit運転情報のWN =
                    ' 3, rowIndex 2 is labelled "4".
                    Dim LN As String = (rowIndex + Bit運転情報のWN - 1).ToString
                    ' Outside detail mode, row 0 (and the last row of a bit grid) is a summary row
                    ' whose label covers a range. AddRowCount_kotei carries the running start
                    ' number. For example, Kcount 3 from start 0 gives "0-2" and moves the start
                    ' to 3, while Kcount 1 gives a single number.
                    If Me._prfstatus.KoteiDataDetails = False And _
                        (rowIndex = 0 Or (TargetType = CommandDefinitionTable.CommandDefineTypes.Bit And rowIndex = targetGrid.Rows.Count - 1)) Then
                        Dim Kcount As Integer = Bit運転情報のWN
                        ' The last row uses the total bit count. In a one-row grid, row 0 is also
                        ' the last row, so it takes this count too.
                        If rowIndex = targetGrid.Rows.Count - 1 Then
                            Kcount = 運転情報の総BC数
                        End If

                        If Kcount = 1 Then
                            LN = (AddRowCount_kotei + Kcount - 1).ToString
                        Else
                            LN = AddRowCount_kotei.ToString + "-" + (AddRowCount_kotei + Kcount - 1).ToString
                        End If
                        AddRowCount_kotei = AddRowCount_kotei + Kcount
                    Else
                        ' Ordinary rows advance the running number by one, but their label is the
                        ' LN value computed above.
                        AddRowCount_kotei = AddRowCount_kotei + 1
                    End If
                    targetGrid.Rows(rowIndex).HeaderCell.Value = LN
                End If

                'ビット単位表示可能で、ビットPOSがゼロ以外で、しかも固定値以外　の場合は、先頭のビットスイッチのセルをグレーアウト
                If setPrflData.CommandTable(index).Type = CommandDefinitionTable.CommandDefineTypes.Bit _
                    And setPrflData.CommandTable(index).BitPos > 0 _
                    And setPrflData.CommandTable(index).IsFixed = False Then
                    ' For a bit entry that is not the first bit of its word (BitPos > 0) and not
                    ' fixed, the type checkbox is greyed out and locked, so only BitPos 0 can
                    ' switch the type.
                    targetGrid(0, rowIndex).Style.BackColor = Color.LightGray
                    targetGrid(0, rowIndex).ReadOnly = True
                End If

                ' A fixed row is locked as a whole; the cells below still receive values for
                ' display.
                If setPrflData.CommandTable(index).IsFixed Then
                    'Fixedは、色付けと読み取り専用
                    targetGrid.Rows(rowIndex).DefaultCellStyle.BackColor = fixedRowBackColor
                    targetGrid.Rows(rowIndex).ReadOnly = True
                End If

                If setPrflData.CommandTable(index).IsFixed Then
                    ' In detail mode, fixed rows show every column: 0 bit flag, 1 WordPos, 2
                    ' BitPos, 3 address, 4 sign, 5 name, 6 DregMark, 7 D-Reg number, 8 bit
                    ' position.
                    If Me._prfstatus.KoteiDataDetails Then
                        targetGrid(0, rowIndex).Value = (setPrflData.CommandTable(index).Type = CommandDefinitionTable.CommandDefineTypes.Bit)
                        targetGrid(1, rowIndex).Value = setPrflData.CommandTable(index).WordPos
                        targetGrid(3, rowIndex).Value = setPrflData.CommandTable(index).Address
                        targetGrid(2, rowIndex).Value = IIf(setPrflData.CommandTable(index).BitPos = CommandDefinitionTable.BITPOS_NONE, "-", setPrflData.CommandTable(index).BitPos)

                        'モデル情報が取得できた場合は、P-Regキー名を取得し、表示
                        Dim modelInfo As RegisterManager.DRegisterInfo = Nothing
                        ' The lookup with False runs only for keys starting with "PNO_". When it
                        ' is skipped or leaves DregMark unset, the block below falls back to the
                        ' resource text.
                        If setPrflData.CommandTable(index).KeyName.StartsWith("PNO_") AndAlso getModelInfoByCommandDifinitionTable(setPrflData.CommandTable(index), False, modelInfo) Then
                            targetGrid(5, rowIndex).Value = modelInfo.pName
                            targetGrid(6, rowIndex).Value = modelInfo.DregMark
                            targetGrid(4, rowIndex).Value = modelInfo.pMark

                            Dim dregNum As Integer = setPrflData.CommandTable(index).DregNum

                            If setPrflData.CommandTable(index).KeyName.Equals("PNO_PTN_PNAME") Then
                                If 通常Dは0 = 0 Then
                                    通常Dは0 = setPrflData.CommandTable(index).DregNum
                                Else
                                    通常Dは0 += 1
                                End If
                                dregNum = 通常Dは0
                            End If

                            ' DREGNUM_NONE is shown as an empty cell, not as a number.
                            targetGrid(7, rowIndex).Value = IIf(dregNum = CommandDefinitionTable.DREGNUM_NONE, String.Empty, dregNum)
                            targetGrid(8, rowIndex).Value = IIf(setPrflData.CommandTable(index).BitPos = CommandDefinitionTable.BITPOS_NONE, "-", setPrflData.CommandTable(index).BitPos)
                        End If

                        'パラメータサインがすべて未定義の場合は、設定されているP-Reg名称を登録
                        If IsNothing(modelInfo.DregMark) Then
                            ' The display name is the resource string stored under the entry's
                            ' KeyName, and the other parameter columns are emptied.
                            targetGrid(5, rowIndex).Value = My.Resources.ResourceManager.GetString(setPrflData.CommandTable(index).KeyName)
                            targetGrid(6, rowIndex).Value = String.Empty
                            targetGrid(4, rowIndex).Value = String.Empty
                            targetGrid(7, rowIndex).Value = String.Empty
                            targetGrid(8, rowIndex).Value = String.Empty
                        End If

                    ElseIf Me._isCCLink Then
                        ' For CC-Link outside detail mode, only the first fixed row shows its
                        ' WordPos; beforeWordPosSet latches after it, so later fixed rows leave
                        ' column 1 blank.
                        If beforeWordPosSet = False Then
                            beforeWordPosSet = True
                            targetGrid(1, rowIndex).Value = setPrflData.CommandTable(index).WordPos
                        End If
                    Else
                        targetGrid(1, rowIndex).Value = setPrflData.CommandTable(index).WordPos
                    End If
                Else
                    ' Editable rows always show type, word position, bit position and address from
                    ' the entry itself.
                    targetGrid(0, rowIndex).Value = (setPrflData.CommandTable(index).Type = CommandDefinitionTable.CommandDefineTypes.Bit)
                    targetGrid(1, rowIndex).Value = setPrflData.CommandTable(index).WordPos
                    targetGrid(3, rowIndex).Value = setPrflData.CommandTable(index).Address
                    targetGrid(2, rowIndex).Value = IIf(setPrflData.CommandTable(index).BitPos = CommandDefinitionTable.BITPOS_NONE, "-", setPrflData.CommandTable(index).BitPos)
                    ' A DregPos of &HFF means no bit position. It is shown blank when the row has
                    ' no key name and as "-" when a key is set.
                    If setPrflData.CommandTable(index).DregPos = &HFF Then
                        If String.IsNullOrEmpty(setPrflData.CommandTable(index).KeyName) Then
                            targetGrid(8, rowIndex).Value = String.Empty
                        Else
                            targetGrid(8, rowIndex).Value = "-"
                        End If
                    Else
                        targetGrid(8, rowIndex).Value = setPrflData.CommandTable(index).DregPos
                    End If

                    targetGrid(7, rowIndex).Value = IIf(setPrflData.CommandTable(index).DregNum = CommandDefinitionTable.DREGNUM_NONE, String.Empty, setPrflData.CommandTable(index).DregNum)

                    'モデル情報が取得できた場合は、D-Regキー名を取得し、表示
                    Dim modelInfo As RegisterManager.DRegisterInfo = Nothing
                    ' If the model lookup fails, columns 4 to 6 stay blank. rowIndex is still
                    ' advanced, so later entries keep their own rows.
                    If getModelInfoByCommandDifinitionTable(setPrflData.CommandTable(index), True, modelInfo) Then
                        targetGrid(5, rowIndex).Value = modelInfo.pName
                        targetGrid(6, rowIndex).Value = modelInfo.DregMark
                        targetGrid(4, rowIndex).Value = modelInfo.pMark
                    Else
                        rowIndex = rowIndex + 1
                        Continue For
                    End If
                End If
                rowIndex = rowIndex + 1
            Next
            If Me._isCCLink Then
                ' On CC-Link grids, column 0 is locked on every row, on top of any per-row
                ' settings above.
                For rowc As Integer = 0 To targetGrid.RowCount - 1
                    'ビットは読み取り専用
                    targetGrid(0, rowc).ReadOnly = True
                Next
            End If
            targetGrid.ResumeLayout()

        Catch ex As Exception
            Throw
        Finally
            ' The saved cell is restored only if it still lies inside the new grid. Otherwise the
            ' first row is used at column 3 for CC-Link or column 0 otherwise. An empty grid gets
            ' no current cell.
            If targetGrid.RowCount > selectedRowIndex And targetGrid.ColumnCount > selectedColIndex Then
                targetGrid.CurrentCell = targetGrid(selectedColIndex, selectedRowIndex)
            ElseIf targetGrid.RowCount > 0 And targetGrid.ColumnCount > 0 Then
                If Me._isCCLink Then
                    targetGrid.CurrentCell = targetGrid(3, 0)
                Else
                    targetGrid.CurrentCell = targetGrid(0, 0)
                End If
            End If
            'イベントの追加
            AddHandler targetGrid.CellValidating, AddressOf dgvCmdArea_CellValidating
            ' Attaching the handlers here in Finally restores them whether the rebuild succeeded
            ' or threw.
            AddHandler targetGrid.CurrentCellDirtyStateChanged, AddressOf dgvCmdArea_CurrentCellDirtyStateChanged
            AddHandler targetGrid.CellValueChanged, AddressOf dgvCmdArea_CellValueChanged
            AddHandler targetGrid.SelectionChanged, AddressOf dgvCmdArea_SelectionChanged
            AddHandler targetGrid.CellEnter, AddressOf dgvCmdArea_CellEnter
        End Try

    End Sub


    ''' <summary>
    ''' Grid上の選択行のパラメータ種別を変更（表示している場合は即時反映）
    ''' </summary>
    Private Sub ChangeSetParaType(ByVal areaIndex As CommandDefinitionTable.AreaTypes, _
                                  ByVal rowIndex As Integer, _
                                  ByVal changedValue As Boolean)

        ' This receives the entry's row index after ChangeParaType has run, and that row is then
        ' made current.
        Dim rowIndexAfterExeChangeSetParaType As New Integer

        '選択行のパラメータ種別を変更する
        cmdAreaTblPg(areaIndex).ChangeParaType(rowIndex, changedValue, rowIndexAfterExeChangeSetParaType)
        Dim grid As DataGridView = getTargetGrid(areaIndex)
        ' The current column is kept and only the row moves to follow the changed entry.
        grid.CurrentCell = grid(grid.CurrentCell.ColumnIndex, rowIndexAfterExeChangeSetParaType)

        '表示を全クリアしてから、表示する
        Me._profileData.ProfileInfo.CmdTblPage(Me.selectedPageNo) = Me.cmdAreaTblPg

        ' The page is stored back in the profile first. TimUpdate is then enabled and started; the
        ' grid is not redrawn in this method.
        TimUpdate.Enabled = True
        TimUpdate.Start()
    End Sub


    ''' <summary>
    ''' 指定された値がGridに入力値として設定可能かをチェック
    ''' </summary>
    ''' <param name="targetGrid">入力値チェック対象のDataGridView</param>
    ''' <param name="e">入力値の情報</param>
    ''' <returns>Gridに値が設定可能な場合、true。設定不可の場合false</returns>
    Private Function canSetGridInputValue(ByVal targetGrid As DataGridView, _
                                          ByVal e As DataGridViewCellValidatingEventArgs) As Boolean

        ' result records an input error, and the function returns its inverse, so True means the
        ' value may be set.
        Dim result As Boolean = False

        Dim columnIndex As Integer = e.ColumnIndex
        Dim areaIndex As Integer = getTargetAreaType(targetGrid)
        ' The grid row is offset by _ccLinkBitRowCount to reach the matching CommandTable entry.
        Dim rowIndex As Integer = e.RowIndex + Me._ccLinkBitRowCount

        Select Case columnIndex
            ' Columns 0, 1, 2, 3 and 5 have empty cases, so any value there is accepted.
            Case 0
            Case 7
                ' CheckDRegNo receives the entry's current DregNum, the typed text and whether the
                ' entry has an address.
                Dim flg As Boolean = False
                If cmdAreaTblPg(areaIndex).CommandTable(rowIndex).Address = CommandDefinitionTable.ADDRESS_NONE Then
                    flg = False
                Else
                    flg = True
                End If
                Dim cmdDefTbl As CommandDefinitionTable = cmdAreaTblPg(areaIndex).CommandTable(rowIndex)
                Dim result7 As Boolean = CheckDRegNo(cmdDefTbl.DregNum, e.FormattedValue.ToString, flg)
                If result7 = False Then
                    result = True
                End If
            Case 8

                ' The three flags for CheckBitNo are: the address is set, the key name is set, and
                ' the D-Reg has a source parameter. The third is only evaluated when an address
                ' exists.
                Dim flg8_1 As Boolean = False
                Dim flg8_2 As Boolean = False
                Dim flg8_3 As Boolean = False

                If cmdAreaTblPg(areaIndex).CommandTable(rowIndex).Address = CommandDefinitionTable.ADDRESS_NONE Then
                    flg8_1 = False
                Else
                    flg8_1 = True
                    flg8_3 = isExistDregSourcePara(cmdAreaTblPg(areaIndex).CommandTable(rowIndex).Address, cmdAreaTblPg(areaIndex).CommandTable(rowIndex).KeyName)
                End If

                If String.IsNullOrEmpty(cmdAreaTblPg(areaIndex).CommandTable(rowIndex).KeyName) Then
                    flg8_2 = False
                Else
                    flg8_2 = True
                End If

                Dim cmdDefTbl As CommandDefinitionTable = cmdAreaTblPg(areaIndex).CommandTable(rowIndex)
                Dim result8 As Boolean = CheckBitNo(cmdDefTbl.DregPos, e.FormattedValue.ToString, flg8_1, flg8_2, flg8_3)
                If result8 = False Then
                    result = True
                End If
            Case 3   'アドレス
            Case 2   'ビ　ッ　ト   
            Case 1   'Ｗ　Ｐ　Ｏ　Ｓ     
            Case 5   '設定パラメータ名   
            Case 4   '設定パラメータサイン
                ' The parameter sign is checked and applied in one step; a refused sign marks the
                ' input as an error.
                If Not exeGridInputParaSign(targetGrid, areaIndex, rowIndex, e.FormattedValue.ToString) Then
                    result = True
                End If
        End Select

        Return Not (result)

    End Function


    ''' <summary>
    ''' 入力されたコマンド対応表パラメータサインをセルに設定する。
    ''' </summary>
    ''' <param name="targetGrid">対象のDataGridView</param>
    ''' <param name="areaIndex">エリア区分</param>
    ''' <param name="rowIndex">行インデックス</param>
    ''' <param name="inputValue">設定するパラメータサイン文字列</param>
    ''' <returns>設定に成功した場合はtrue、失敗はfalseを返す</returns>
    Private Function exeGridInputParaSign(ByVal targetGrid As DataGridView, ByVal areaIndex As Integer, ByVal rowIndex As Integer, ByVal inputValue As String) As Boolean
        Dim autoCompList As AutoCompleteStringCollection
        Dim scrollDregListIndex As Integer
        Dim targetModel As ModelDRegInfo

        Try

            ' CellValueChanged is detached so the writes to columns 4 to 8 do not re-enter its
            ' handler. Finally attaches it again on every return path, including the early False
            ' returns.
            RemoveHandler targetGrid.CellValueChanged, AddressOf dgvCmdArea_CellValueChanged

            ' An empty sign clears the entry: no key name, DREGNUM_NONE and DregPos &HFF. Grid
            ' cells are addressed at rowIndex minus _ccLinkBitRowCount, which reverses the mapping
            ' used by the caller.
            If String.IsNullOrEmpty(inputValue) Then
                '未入力の場合、初期化する
                cmdAreaTblPg(areaIndex).CommandTable(rowIndex).KeyName = String.Empty
                cmdAreaTblPg(areaIndex).CommandTable(rowIndex).DregNum = CommandDefinitionTable.DREGNUM_NONE
                cmdAreaTblPg(areaIndex).CommandTable(rowIndex).DregPos = &HFF
                targetGrid(7, rowIndex - Me._ccLinkBitRowCount).Value = String.Empty
                targetGrid(8, rowIndex - Me._ccLinkBitRowCount).Value = String.Empty

                targetGrid(6, rowIndex - Me._ccLinkBitRowCount).Value = String.Empty
                targetGrid(5, rowIndex - Me._ccLinkBitRowCount).Value = String.Empty
                targetGrid(4, rowIndex - Me._ccLinkBitRowCount).Value = String.Empty
            Else
                '入力されたタイプ１のアドレスより、D-Regリストの情報を取得する。
                If hashAdrDreg.ContainsKey(cmdAreaTblPg(areaIndex).CommandTable(rowIndex).Address) Then
                    ' The entry's address must have D-Reg information in hashAdrDreg; otherwise
                    ' the sign is refused.
                    targetModel = CType(hashAdrDreg(cmdAreaTblPg(areaIndex).CommandTable(rowIndex).Address), ModelDRegInfo)
                Else
                    Return False
                End If

                'D-Regリストの要素数が0の場合は、エラー
                If IsNothing(targetModel.dRegAllList) Then
                    Return False
                End If

                'D-Regのパラメータサインより、対象のD-Regリストのインデックスを取得する。
                scrollDregListIndex = RegisterManager.FindRegIndexByParaSign(targetModel.dRegAllList, inputValue)

                'D-Regが見つからなかった場合、エラー
                If scrollDregListIndex = -1 Then
                    Return False
                End If

                '対象のD-Regリストより、入力区分に合わせた指定されたパラメータ名称リスト情報を対象に取得する。
                autoCompList = IIf(areaIndex = CommandDefinitionTable.AreaTypes.ReadArea, _
                                   targetModel.readAutoCompList, _
                                   targetModel.writeAutoCompList)

                '指定されたパラメータのパラメータサインがパラメータサインリストに存在しない場合、エラー
                If autoCompList.Contains(targetModel.dRegAllList(scrollDregListIndex).pMark) = False Then
                    ' A sign that exists in dRegAllList is still refused when it is not in the
                    ' read or write candidate list for this area.
                    Return False
                End If
                ' On acceptance, the key name is stored first, and GetShowDRegNo is then given the
                ' list position and area along with the entry's DregNum and DregPos.
                cmdAreaTblPg(areaIndex).CommandTable(rowIndex).KeyName = targetModel.dRegAllList(scrollDregListIndex).DregKeyName

                RegisterManager.GetShowDRegNo(targetModel.dRegAllList, _
                                              scrollDregListIndex, _
                                              areaIndex, _
                                              cmdAreaTblPg(areaIndex).CommandTable(rowIndex).DregNum, _
                                              cmdAreaTblPg(areaIndex).CommandTable(rowIndex).DregPos)

                If Not IsNothing(targetGrid.EditingControl) Then
                    ' The text being edited is replaced by the listed pMark, so the committed cell
                    ' holds the sign exactly as listed.
                    targetGrid.EditingControl.Text = targetModel.dRegAllList(scrollDregListIndex).pMark
                End If

                targetGrid(7, rowIndex - Me._ccLinkBitRowCount).Value = cmdAreaTblPg(areaIndex).CommandTable(rowIndex).DregNum
                ' Here a DregPos of &HFF is shown as an empty cell. Column 4 is not written,
                ' because it receives the edited value itself.
                targetGrid(8, rowIndex - Me._ccLinkBitRowCount).Value = IIf(cmdAreaTblPg(areaIndex).CommandTable(rowIndex).DregPos = &HFF, String.Empty, cmdAreaTblPg(areaIndex).CommandTable(rowIndex).DregPos)

                targetGrid(6, rowIndex - Me._ccLinkBitRowCount).Value = targetModel.dRegAllList(scrollDregListIndex).DregMark
                targetGrid(5, rowIndex - Me._ccLinkBitRowCount).Value = targetModel.dRegAllList(scrollDregListIndex).pName
            End If

            Return True

        Finally

            AddHandler targetGrid.CellValueChanged, AddressOf dgvCmdArea_CellValueChanged
        End Try
    End Function


    ''' <summary>
    ''' コマンド対応表アドレスを設定する。
    ''' </summary>
    ''' <param name="isAllAdr">対象のアドレスにアドレス'0x40'を含む場合はtrue、含まない場合はfalse</param>
    Private Sub setGridAdrItem(ByVal isAllAdr As Boolean)
        ' The address list from the connection info is converted to one DataTable, which is shared
        ' by every grid whose column 3 is a combo box.
        Dim adrList As New List(Of Byte)
        adrList.AddRange(_profileData.ConnectionInfo.GetAdrList)
        Dim dt As DataTable = CreateAdrDataTable(adrList)

        If TypeOf _areaIN_DataGridView.Columns(3) Is DataGridViewComboBoxColumn Then
            setDataGridView_AddressCombo(Me._areaIN_DataGridView, dt)
        End If
        If TypeOf _areaOUT_DataGridView.Columns(3) Is DataGridViewComboBoxColumn Then
            setDataGridView_AddressCombo(Me._areaOUT_DataGridView, dt)
        End If
        ' The bit grids are touched only for CC-Link.
        If Me._isCCLink Then
            If TypeOf DataGridViewCCLinkINBit.Columns(3) Is DataGridViewComboBoxColumn Then
                setDataGridView_AddressCombo(Me.DataGridViewCCLinkINBit, dt)
            End If
            If TypeOf DataGridViewCCLinkOUTBit.Columns(3) Is DataGridViewComboBoxColumn Then
                setDataGridView_AddressCombo(Me.DataGridViewCCLinkOUTBit, dt)
            End If
        End If

    End Sub

    ''' <summary>
    ''' アドレスをコンボボックス表示するのに適した形式のDataTableに加工する
    ''' </summary>
    Private Sub setDataGridView_AddressCombo(ByRef DataGridView As DataGridView, ByVal adrDataTable As DataTable)
        ' All rows are removed before column 3 is rebound, so the grid has to be filled again
        ' afterwards.
        DataGridView.RowCount = 0
        Dim dCol As DataGridViewComboBoxColumn = DirectCast(DataGridView.Columns(3), DataGridViewComboBoxColumn)
        ' New cells are created as AddressComboCell. The table's first column is displayed and its
        ' second column is stored as the cell value.
        dCol.CellTemplate = New AddressComboCell()
        dCol.DataSource = adrDataTable
        dCol.DisplayMember = adrDataTable.Columns(0).ColumnName
        dCol.ValueMember = adrDataTable.Columns(1).ColumnName
    End Sub

    ''' <summary>
    ''' コマンドの内容をコミットする。
    ''' </summary>
    ''' <returns> false:エラーあり true:エラーなし</returns>
    ''' <remarks>1セル以上に入力エラーがあった場合、コミットに失敗する。</remarks>
    Public Function GridDataCommit() As Boolean
        ' The flag is cleared first, and the result is its inverse after the simulated Enter keys,
        ' so an error raised during the resulting validation makes the commit fail.
        Me.gridValidatingErrFlg = False
        'DataGridViewのメソッドを実行するため、リフレクションを利用する。
        '入力中の状態で別のタブへ変更しようとした場合を想定し、一度セルの編集モードを解除する処理のイベントを実行する。
        With GetType(DataGridView)
            'メソッドの実行に必要なバインド属性のフラグを設定
            Dim flg As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or _
                                                 Reflection.BindingFlags.NonPublic Or _
                                                 Reflection.BindingFlags.InvokeMethod


            'READ領域タブ対応表.入力中のセルがある場合、編集モードを解除
            If Me._areaIN_DataGridView.IsCurrentCellDirty Then
                ' OnKeyDown is a protected method, so it is invoked through reflection with
                ' NonPublic binding. gridEnterKeyFlg is set before each call, and only grids with
                ' a dirty current cell receive the key.
                Me.gridEnterKeyFlg = True
                .InvokeMember("OnKeyDown", flg, Nothing, Me._areaIN_DataGridView, New Object() {New KeyEventArgs(Keys.Enter)})
            End If

            'WRITE領域タブ対応表.入力中のセルがある場合、編集モードを解除
            If Me._areaOUT_DataGridView.IsCurrentCellDirty Then
                Me.gridEnterKeyFlg = True
                .InvokeMember("OnKeyDown", flg, Nothing, Me._areaOUT_DataGridView, New Object() {New KeyEventArgs(Keys.Enter)})
            End If

            ' The CC-Link bit grids are committed the same way, but only when _isCCLink is set.
            If Me._isCCLink Then
                '入力中のセルがある場合、編集モードを解除
                If Me.DataGridViewCCLinkINBit.IsCurrentCellDirty Then
                    Me.gridEnterKeyFlg = True
                    .InvokeMember("OnKeyDown", flg, Nothing, Me.DataGridViewCCLinkINBit, New Object() {New KeyEventArgs(Keys.Enter)})
                End If

                If Me.DataGridViewCCLinkOUTBit.IsCurrentCellDirty Then
                    Me.gridEnterKeyFlg = True
                    .InvokeMember("OnKeyDown", flg, Nothing, Me.DataGridViewCCLinkOUTBit, New Object() {New KeyEventArgs(Keys.Enter)})
                End If
            End If
        End With

        Return Not Me.gridValidatingErrFlg
    End Function

#Region "ソート"
    ''' <summary>
    ''' 選択された列をソート用の項目にする
    ''' </summary>
    ''' <param name="targetGrid">対象のDataGridView</param>
    ''' <param name="colIndex">対象の列のインデックス</param>
    Private Sub SortRows(ByVal targetGrid As DataGridView, ByVal colIndex As Integer)
        ' The page is stored in the profile before sorting as well as after it.
        Me._profileData.ProfileInfo.CmdTblPage(Me.selectedPageNo) = Me.cmdAreaTblPg
        Dim selIN As CommandDefinitionTable = Nothing
        Dim sortType As SortOrder
        Dim selOUT As CommandDefinitionTable = Nothing

        ' The entries under the current cells of the read and write grids are kept, so setGridData
        ' can select them again once the order changes.
        If Not IsNothing(Me.cmdAreaTblPg) Then
            If IsNothing(Me._areaIN_DataGridView.CurrentCell) = False And IsNothing(Me.cmdAreaTblPg(0)) = False Then
                selIN = Me.cmdAreaTblPg(0).CommandTable(Me._areaIN_DataGridView.CurrentCell.RowIndex + Me._ccLinkBitRowCount)
            End If
            If IsNothing(Me._areaOUT_DataGridView.CurrentCell) = False And IsNothing(Me.cmdAreaTblPg(1)) = False Then
                selOUT = Me.cmdAreaTblPg(1).CommandTable(Me._areaOUT_DataGridView.CurrentCell.RowIndex + Me._ccLinkBitRowCount)
            End If
        End If


        ' The sort is abandoned when there is no grid, the column is out of range, or the column
        ' is not set to programmatic sorting.
        If targetGrid Is Nothing OrElse _
            targetGrid.Columns.Count <= colIndex Then
            Exit Sub
        ElseIf targetGrid.Columns(colIndex).SortMode <> DataGridViewColumnSortMode.Programmatic Then
            Exit Sub
        End If

        ' The order is always Ascending. Every programmatic column's glyph is cleared before the
        ' chosen column's glyph is set.
        sortType = SortOrder.Ascending
        Dim column As DataGridViewColumn
        For Each column In targetGrid.Columns
            If column.SortMode = DataGridViewColumnSortMode.Programmatic Then
                column.HeaderCell.SortGlyphDirection = SortOrder.None
            End If
        Next

        targetGrid.Columns(colIndex).HeaderCell.SortGlyphDirection = sortType
        ' The read grid updates SortRead. Any other grid updates SortWrite.
        If targetGrid.Equals(Me._areaIN_DataGridView) Then
            Dim sortAfterType As Integer = GetSortValue(Me._prfstatus.SortRead, colIndex, sortType)
            If Me._prfstatus.SortRead <> sortAfterType Then
                Me._prfstatus.SortRead = sortAfterType
                Me.isChgReadSort = True
                ' When the sort key changes, the last undo entry is read, flagged and written back
                ' to its slot, so undo and redo know the sort changed.
                If UndoData.Count > 0 Then
                    Dim tmpUD As UndoRedoInfomation = UndoData.Last
                    tmpUD.isChgReadSort = True
                    UndoData(UndoData.Count - 1) = tmpUD
                End If
            End If
        Else
            Dim sortAfterType As Integer = GetSortValue(Me._prfstatus.SortWrite, colIndex, sortType)
            If Me._prfstatus.SortWrite <> sortAfterType Then
                Me._prfstatus.SortWrite = sortAfterType
                Me.isChgWriteSort = True
                If UndoData.Count > 0 Then
                    Dim tmpUD As UndoRedoInfomation = UndoData.Last
                    tmpUD.isChgWriteSort = True
                    UndoData(UndoData.Count - 1) = tmpUD
                End If
            End If
        End If
        ' Both area pages are re-sorted with their stored keys, not only the one for the clicked
        ' grid.
        Me.cmdAreaTblPg(0).SortOfData(CType(Me._prfstatus.SortRead, CommandTablePage.SortColumn))
        Me.cmdAreaTblPg(1).SortOfData(CType(Me._prfstatus.SortWrite, CommandTablePage.SortColumn))

        Me._profileData.ProfileInfo.CmdTblPage(Me.selectedPageNo) = Me.cmdAreaTblPg
        ' The grids are redrawn as a sort update, with the remembered entries passed in to select
        ' again.
        Call Me.setGridData(Me.selectedPageNo, GridUpdateType.SortData, selIN, selOUT)
    End Sub
#End Region

    Private Sub gridSelectedChanged(ByVal targetGrid As DataGridView)
        '編集メニューの有効･無効を設定する。
        Me.updateEnableEditMenu(targetGrid)
        Me.updateEnableUndoRedoMenu()

        ' Unless the change came from a right click, selecting column 4, 7 or 8 selects the whole
        ' current row. The selection handlers are detached while this runs so ClearSelection does
        ' not re-enter them.
        If Me.rightClick_flg <> 1 AndAlso Not IsNothing(targetGrid.CurrentCell) _
            AndAlso (targetGrid.CurrentCell.ColumnIndex = 4 _
            Or targetGrid.CurrentCell.ColumnIndex = 7 _
            Or targetGrid.CurrentCell.ColumnIndex = 8) Then

            RemoveHandler targetGrid.SelectionChanged, AddressOf dgvCmdArea_SelectionChanged
            RemoveHandler targetGrid.CellEnter, AddressOf dgvCmdArea_CellEnter
            targetGrid.ClearSelection()
            targetGrid.Rows(targetGrid.CurrentCell.RowIndex).Selected = True
            AddHandler targetGrid.CellEnter, AddressOf dgvCmdArea_CellEnter
            AddHandler targetGrid.SelectionChanged, AddressOf dgvCmdArea_SelectionChanged
        End If
        ' rightClick_flg is reset on every call, so the right-click case affects only one
        ' selection change.
        Me.rightClick_flg = 0
    End Sub

    Private Function isExistDregSourcePara(ByVal address As Byte, ByVal keyName As String) As Boolean

        ' Returns False at the first missing piece: no table, empty key name, unknown address, no
        ' show list, or a key not found. Unlike exeGridInputParaSign, it searches dRegShowList,
        ' not dRegAllList.
        If IsNothing(hashAdrDreg) Then
            Return False
        ElseIf String.IsNullOrEmpty(keyName) Then
            Return False
        ElseIf Not Me.hashAdrDreg.ContainsKey(address) Then
            Return False
        End If

        Dim scrollDregListIndex As Integer
        Dim targetModel As ModelDRegInfo = CType(hashAdrDreg(address), ModelDRegInfo)

        If IsNothing(targetModel.dRegShowList) Then
            Return False
        End If

        '対象のD-Regのキー名より、対象のD-Regリストのインデックスを取得する。
        scrollDregListIndex = RegisterManager.FindRegIndexByKeyName(targetModel.dRegShowList, keyName)

        'D-Regが見つからなかった場合、エラー
        If scrollDregListIndex = -1 Then
            Return False
        End If

        Return targetModel.dRegShowList(scrollDregListIndex).IsExistSourcePara()
    End Function


#Region "レジスタツリー関連"
    ''' <summary>
    ''' 接続ツリーノードの作成設定
    ''' </summary>
    Private Sub SetConnectTreeNode()

        ' The tree is rebuilt from scratch with a single root node made from the connection info,
        ' then fully expanded.
        MapTreeView.Nodes.Clear()
        MapTreeView.ImageList = ModelReference.GetImageList()
        MapTreeView.HideSelection = False       ' 選択ノードがフォーカスを失った場合に強調表示されるか否か
        MapTreeView.ShowNodeToolTips = True     ' キャプションとしてノードのテキストの全てが表示可能な場合にツールチップを表示する
        MapTreeView.ShowRootLines = False       ' ルートノードの左側に線が表示されるか否か
        Me.MapTreeView.Nodes.Add(Module_ProfileForm.CreateConnectTreeNode(Me._profileData.ConnectionInfo))
        Me.MapTreeView.ExpandAll()

    End Sub


    ''' <summary>
    ''' D-Register情報の設定
    ''' </summary>
    Private Sub SetRegisterTree(ByVal connectData As Connection)

        Dim regModel As ModelReference.ModelInfomation = ModelReference.GetModelInfo(connectData.Model)
        ' An unknown model leaves the register tree untouched.
        If IsNothing(regModel) Then
            Exit Sub
        End If

        Me.RegTree.Model = regModel.ModelName
        Me.RegTree.Address = connectData.Address
        Me.RegTree.TreeViewRegister.Nodes.Clear()

        '選択された接続データの情報より、表示するD-Regの情報を取得する。
        Dim selectedRegInfo As ModelDRegInfo
        ' The model is set before IsSameModel is used as the Find predicate. When nothing matches,
        ' Find returns the default value, tNode is Nothing, and the tree is left cleared.
        selectedRegInfo.model = connectData.Model
        selectedRegInfo = Me.allRegInfo.Find(AddressOf selectedRegInfo.IsSameModel)

        If IsNothing(selectedRegInfo.tNode) Then
            Exit Sub
        End If

        '対象のD-Regリストを設定する。
        Me.RegTree.DRegList = selectedRegInfo.dRegShowList
        ' The show list and its node are installed together, then the tree is expanded with its
        ' top node selected.
        Me.RegTree.TreeViewRegister.Nodes.Add(selectedRegInfo.tNode)
        Me.RegTree.TreeViewRegister.ExpandAll()
        Me.RegTree.TreeViewRegister.SelectedNode = Me.RegTree.TreeViewRegister.TopNode
    End Sub


#End Region

End Class

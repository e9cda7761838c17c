' Decides whether ladder commands may be placed, pasted, shifted or partly removed on the ladder
' grid, switches menu and toolbar items on or off, supplies autocomplete word lists, and performs
' undo and redo. Most checks read the current sheet through LadderCampasData(SelectSheetType) and
' resolve command metadata through substanceOwner.GetCommandInfo or GetCoreCommandInfo.
' CanArrangementCommand chains CanArrangementConnectLine, CanArrangePutCommand and, in insert
' mode, IsCanRightAway, which in turn reuses CanArrangePutCommand. The selection-based
' IsCanLeftAway repeats the single-cell overload. The Is…Data checks also set their menu items'
' Enabled state. Undo and redo move cloned sheet snapshots between _undoData and _redoData.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class LadderForm
    Inherits Form


#Region "設定処理"
#Region "　オートコンプリート"
#Region "ＣＮＴビット（オートコンプリート用）"
    ''' <summary>
    ''' Builds a word list of four signs, each looked up by parameter name through
    ''' GetParaSignByName; DLLVer and dllType are forwarded unchanged, so the defaults (empty string
    ''' and -1 cast to DLLType) reach the lookup as they are.
    ''' </summary>
    Private Function GetCNTBitAutoComplete(Optional ByVal DLLVer As String = "", Optional ByVal dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType)) As AutoCompleteStringCollection
        Dim lstWord As New AutoCompleteStringCollection
        lstWord.Add(GetParaSignByName("PNO_CNT1_BIT", DLLVer, dllType))
        lstWord.Add(GetParaSignByName("PNO_CNT2_BIT", DLLVer, dllType))
        lstWord.Add(GetParaSignByName("PNO_CNT3_BIT", DLLVer, dllType))
        lstWord.Add(GetParaSignByName("PNO_CNT4_BIT", DLLVer, dllType))
        Return lstWord
    End Function
#End Region

#Region "ＴＩＭビット_BK（オートコンプリート用）"
    ''' <summary>
    ''' Same pattern as the counter list, but with two backup-timer parameter names, so the
    ''' collection always holds exactly two entries.
    ''' </summary>
    Private Function GetTIMBit_BKAutoComplete(Optional ByVal DLLVer As String = "", Optional ByVal dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType)) As AutoCompleteStringCollection
        Dim lstWord As New AutoCompleteStringCollection
        lstWord.Add(GetParaSignByName("PNO_TIM1_BIT_BK", DLLVer, dllType))
        lstWord.Add(GetParaSignByName("PNO_TIM2_BIT_BK", DLLVer, dllType))
        Return lstWord
    End Function
#End Region

#Region "ＣＮＴビット_BK（オートコンプリート用）"
    ''' <summary>
    ''' Same pattern with two backup-counter parameter names; the order of the Add calls is the
    ''' order the words appear in the collection.
    ''' </summary>
    Private Function GetCNTBit_BKAutoComplete(Optional ByVal DLLVer As String = "", Optional ByVal dllType As IL5A_Host.DLLType = CType(-1, IL5A_Host.DLLType)) As AutoCompleteStringCollection
        Dim lstWord As New AutoCompleteStringCollection
        lstWord.Add(GetParaSignByName("PNO_CNT1_BIT_BK", DLLVer, dllType))
        lstWord.Add(GetParaSignByName("PNO_CNT2_BIT_BK", DLLVer, dllType))
        Return lstWord
    End Function
#End Region

#End Region
#End Region
#Region "ラダーエディタ"
#Region "ユーティリティー"

#Region "プログラムチェックボタン"
    ''' <summary>
    ''' Only the first VScrollBar found among GridLadder's child controls is switched; the loop
    ''' stops right after it, and nothing happens if the grid has no vertical scroll bar.
    ''' </summary>
    Private Sub SetEnabledGridScrolBar(ByVal isEnabled As Boolean)
        For Each ctl As Control In GridLadder.Controls
            If TypeOf ctl Is VScrollBar Then
                Dim vsb As VScrollBar = CType(ctl, VScrollBar)
                vsb.Enabled = isEnabled
                Exit Sub
            End If
        Next
    End Sub

#End Region

#Region "メニューアイテム設定有効・無効処理"
    Private Sub SetEnabledLadderProgramMenuBar(ByVal isEnabled As Boolean)
        ' A missing menu list is treated as nothing to update rather than an error.
        If IsNothing(LadProg_MenuBarList) Then
            Exit Sub
        End If
        For Each item As ToolStripMenuItem In LadProg_MenuBarList
            ' Undo and Redo are only switched on when history exists; Continue For leaves them
            ' disabled and skips the series check below for that item. IsExistUndoData and
            ' IsExistRedoData also set the menu item's Enabled themselves.
            If item.Name.Equals(Me.UndoToolStripMenuItem.Name) Then
                If isEnabled Then
                    If Not IsExistUndoData() Then
                        item.Enabled = False
                        Continue For
                    End If
                End If
            ElseIf item.Name.Equals(Me.RedoToolStripMenuItem.Name) Then
                If isEnabled Then
                    If Not IsExistRedoData() Then
                        item.Enabled = False
                        Continue For
                    End If
                End If

            End If
            ' Disabling always applies to every item, including Undo and Redo; only enabling is
            ' conditional.
            item.Enabled = isEnabled
            ' The series check sits inside the loop, so after each item is enabled, the item at
            ' index 15 is forced off again for the R3, FA3000 and L10A series. That index only
            ' works when the list holds at least sixteen items.
            Dim noChecks As IL5A_Host.DLLType() = New IL5A_Host.DLLType() {IL5A_Host.DLLType.R3, IL5A_Host.DLLType.FA3000, IL5A_Host.DLLType.L10A}
            If noChecks.Contains(IL5A_Host.ModelDLLReference.GetSeriesByModel(substanceOwner.L5A_DataSystem.GetModel(), substanceOwner.L5A_DataSystem.GetSYS_TYPE1)) Then
                LadProg_MenuBarList(15).Enabled = False
            End If
        Next

    End Sub

    Private Sub SetEnabledLadderProgramEditToolBar(ByVal isEnabled As Boolean)
        If IsNothing(LadProg_EditToolBarList) Then
            Exit Sub
        End If
        ' The paste button is the only button whose enabling depends on state: it turns on only
        ' when IsExistPasteData reports clipboard data, while disabling applies to all buttons
        ' alike.
        For Each item As ToolStripButton In LadProg_EditToolBarList
            If item.Name.Equals(PasteToolStripButton.Name) Then
                If isEnabled = True Then
                    If Not IsExistPasteData() Then
                        item.Enabled = False
                    Else
                        item.Enabled = isEnabled
                    End If
                Else
                    item.Enabled = isEnabled
                End If
            Else
                item.Enabled = isEnabled
            End If

        Next
    End Sub

    Private Sub SetEnabledLadderMonitorMenuBar(ByVal isEnabled As Boolean)
        If IsNothing(LadMoni_MenuBarList) Then
            Exit Sub
        End If
        ' Monitor menu items have no per-item conditions; all of them take the same state.
        For Each item As ToolStripMenuItem In LadMoni_MenuBarList
            item.Enabled = isEnabled
        Next
    End Sub
#End Region

#Region "位置取得処理"
#Region "グリッドロケーション取得"
    Private Function GetGridLocation() As System.Drawing.Point
        Dim gd_location As System.Drawing.Point = GridLadder.Location
        Dim pg As TabPage
        ' Any sheet type other than InputOperation or OutputOperation maps to the user tab page.
        If SelectSheetType = Base.sheetType.InputOperation Then
            pg = TabPageInput
        ElseIf SelectSheetType = Base.sheetType.OutputOperation Then
            pg = TabPageOutPut
        Else
            pg = TabPageUser
        End If
        ' The grid location is relative to its tab page, so the page offset is added to express it
        ' in the page's parent coordinates; for example, a grid at (5,10) on a page at (4,22)
        ' yields (9,32).
        gd_location.X += pg.Location.X
        gd_location.Y += pg.Location.Y
        Return gd_location
    End Function

#End Region
#End Region

#Region "ラダー作成、カット処理"

#Region "配置可能判定"
    ''' <summary>
    ''' Runs the placement rules in a fixed order and stops at the first failure: wiring may not
    ''' touch the outer columns, I/O commands must respect the right edge, insert mode must find
    ''' enough free cells to the right, and overwrite mode may not put a non-8 command on a row
    ''' whose column 0 holds command 8.
    ''' </summary>
    Private Function CanArrangementCommand(ByVal LadCampasData As IL5A_LAD.LadderClass, ByVal CommandNo As Integer, _
                                          ByVal CommandName As String, ByVal RowIndex As Integer, ByVal ColIndex As Integer) As Boolean
        '関数名を判定内容に即したものに：→CanArrangementConnectLine
        If Not CanArrangementConnectLine(CommandNo, ColIndex) Then
            Return False
        End If

        '入出力コマンドが右はしに配置できる・できないというのは右詰めにされていない・されているという判定
        '→CanArrangePutCommand
        If Not CanArrangePutCommand(CommandNo, CommandName, ColIndex) Then
            Return False
        End If
        ' In insert mode, placing a command pushes existing cells right, so IsCanRightAway is
        ' asked whether the circuit has UseCellNum free cells to absorb the shift. Command 8 is
        ' exempt from this check.
        If _editMode = GridEditMode.insert Then
            Dim cmdinfo As IL5A_LAD.TS_LADDER_COMMAND? = substanceOwner.GetCommandInfo(CommandNo, CommandName, "", CType(-1, IL5A_Host.DLLType))

            If Not CommandNo.Equals(8) Then
                If Not Me.IsCanRightAway(RowIndex, ColIndex, cmdinfo.Value.UseCellNum) Then
                    Return False
                End If

            End If
        End If
        If _editMode = GridEditMode.overWrite Then
            If Not CommandNo.Equals(8) Then
                ' Command 8 in column 0 marks the whole row (IsLoadedComment uses the same test),
                ' so no other command may be overwritten onto such a row.
                If LadCampasData.CellInfo(RowIndex, 0).commandNo.Equals(8) Then
                    Return False
                End If
            End If
        End If
        Return True
    End Function

    Private Function CanAddORLine(ByVal LadCampasData As IL5A_LAD.LadderClass, ByVal RowIndex As Integer, _
                                  ByVal ColIndex As Integer) As Boolean
        ' An OR line links a row to the row above, so row 0 has no partner. Rows beyond 200 are
        ' rejected, the same limit IsOverRow uses.
        If RowIndex - 1 < 0 Or RowIndex > 200 Then
            Return False
        End If
        ' The check below reads ColIndex + 1, so column 10 and above are refused before that
        ' neighbour is read.
        If ColIndex >= 10 Then
            Return False
        End If
        ' The row above must not be a command-8 row.
        If LadCampasData.CellInfo(RowIndex - 1, ColIndex).commandNo = 8 Then
            Return False
        End If
        ' myOrder is a cell's offset inside its command (IsFragmentCommand computes the start
        ' column as col - myOrder), so myOrder(col) < myOrder(col+1) means both cells belong to
        ' one multi-cell command. For example, a 3-cell command on columns 2–4 has offsets 0,1,2,
        ' and an OR at column 2 would split it. This is refused unless the right-hand cell above
        ' is a second-argument command.
        If Not Base.IsSecondArgCmd(LadCampasData.CellInfo(RowIndex - 1, ColIndex + 1).commandNo) _
            AndAlso (LadCampasData.CellInfo(RowIndex - 1, ColIndex).myOrder < LadCampasData.CellInfo(RowIndex - 1, ColIndex + 1).myOrder _
            Or LadCampasData.CellInfo(RowIndex, ColIndex).myOrder < LadCampasData.CellInfo(RowIndex, ColIndex + 1).myOrder) Then
            Return False
        End If

        Return True
    End Function

#Region "配置可能判定（コマンド）"
    ''' <summary>
    ''' 配線コマンドや入出力コマンドが配置できるかを判定します
    ''' </summary>
    ''' <param name="CommandNo">コマンドNo</param>
    ''' <param name="ColIndex">コマンドを設定する列位置</param>
    ''' <returns>True:配置可、False:配置不可</returns>
    ''' <remarks>
    ''' <history>
    ''' 2011/10/06
    ''' </history>
    ''' </remarks>
    Private Function CanArrangementConnectLine(ByVal CommandNo As Integer, ByVal ColIndex As Integer) As Boolean


        ' Only command 1 (wiring) is restricted. It must have a neighbour on both sides, so with
        ' 12 grid columns it is allowed only on columns 1 through 10.
        If CommandNo <> 1 Then

            ' 配線コマンドではない時
            Return True
        End If

        ' ※最左はし、最右はしには配置できない
        If ColIndex <= 0 Or ColIndex >= GridLadder.ColumnCount - 1 Then
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' LadderMakeErr flips the meaning of the edge test: input commands must stay out of the
    ''' right-edge zone and output commands must sit in it. Unknown commands and NO_IO commands are
    ''' always allowed.
    ''' </summary>
    Private Function CanArrangePutCommand(ByVal CommandNo As Integer, ByVal CommandName As String, ByVal ColIndex As Integer) As Boolean
        Dim LadderMakeErr As Boolean = False
        Dim cmdinfo As IL5A_LAD.TS_LADDER_COMMAND? = substanceOwner.GetCommandInfo(CommandNo, CommandName, "", CType(-1, IL5A_Host.DLLType))
        If Not cmdinfo.HasValue Then
            Return True
        End If
        If cmdinfo.Value.CmdPutType = IL5A_LAD.InputOrOutPut.NO_IO Then

            Return True
        ElseIf cmdinfo.Value.CmdPutType = IL5A_LAD.InputOrOutPut.INPUT Then
            LadderMakeErr = False
        Else
            LadderMakeErr = True
        End If
        ' The edge zone starts at ColumnCount - UseCellNum. For example, with 12 columns and a
        ' 2-cell command it starts at column 10, so an output command is allowed at 10 but not at
        ' 9, and an input command is refused at 10.
        If ColIndex >= GridLadder.ColumnCount - cmdinfo.Value.UseCellNum Then

            Return LadderMakeErr
        End If
        Return Not LadderMakeErr
    End Function
    ''' <summary>
    ''' Returns True at the first cell whose command on the current sheet is an OUTPUT command.
    ''' Cells without command info are skipped, and an empty list yields False.
    ''' </summary>
    Private Function isExistOutputCmdInArea(ByVal CellList() As IList(Of DataGridViewCell)) As Boolean

        Dim cmdinfo As IL5A_LAD.TS_LADDER_COMMAND?
        For Each cell As DataGridViewCell In CellList
            cmdinfo = substanceOwner.GetCoreCommandInfo(LadderCampasData(SelectSheetType), cell.RowIndex, cell.ColumnIndex, 0, "", CType(-1, IL5A_Host.DLLType))
            If Not cmdinfo.HasValue Then
                Continue For
            End If
            If cmdinfo.Value.CmdPutType = IL5A_LAD.InputOrOutPut.OUTPUT Then

                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Matching ignores case under the current culture. On a hit, the ByRef name is replaced with
    ''' the list's own spelling, so the caller continues with the canonical casing (typing "abc"
    ''' against an entry "ABC" returns True and sets "ABC"). A missing list means the register type
    ''' has no valid names.
    ''' </summary>
    Private Function CanSetInputRegister(ByVal regType As IL5A_LAD.InputRegisterType, ByRef InputRegName As String) As Boolean
        Dim lst As AutoCompleteStringCollection = GetAutoCompleteListByRegType(regType)
        If IsNothing(lst) Then
            Return False
        End If
        For Each word As String In lst
            If word.Equals(InputRegName, StringComparison.CurrentCultureIgnoreCase) Then
                InputRegName = word
                Return True
            End If
        Next
        Return False

    End Function
#End Region


#End Region

#Region "貼付処理"

#Region "クリップボード値取得"

#Region "行・列数範囲内判定処理"
    ''' <summary>
    ''' 貼付行が範囲外かをチェックします
    ''' </summary>
    ''' <param name="plusRow">貼付行数</param>
    ''' <param name="selectedRow">選択行No</param>
    ''' <returns>True：範囲外、False：範囲内</returns>
    ''' <remarks></remarks>
    Private Function IsOverRow(ByVal plusRow As Integer, Optional ByVal selectedRow As Integer = -1) As Boolean
        ' Without selectedRow, all pasted rows count as new. With selectedRow, only the part that
        ' reaches past the _useRowNo rows already in use counts. For example, with _useRowNo 150,
        ' pasting 20 rows at row 140 adds 10 (total 160, within 200), while pasting 20 at row 190
        ' adds 60 (total 210, over).
        Dim targetRow As Integer
        Dim isReturnVal As Boolean = False
        If selectedRow = -1 Then
            targetRow = plusRow
        Else
            targetRow = selectedRow + plusRow
            If targetRow <= _useRowNo Then
                targetRow = 0
            Else
                targetRow -= _useRowNo
            End If
        End If
        If _useRowNo + targetRow > 200 Then
            isReturnVal = True
        End If

        Return isReturnVal
    End Function

    ''' <summary>
    ''' 貼付列が範囲外かをチェックします
    ''' </summary>
    ''' <param name="plusColumn">貼付列数</param>
    ''' <param name="selectedColumn">選択列No</param>
    ''' <returns>True：範囲外、False：範囲内</returns>
    ''' <remarks></remarks>
    Private Function IsOverColumn(ByVal plusColumn As Integer, ByVal selectedColumn As Integer) As Boolean
        ' Same column bound as IsCanPasteRightEdge: pasting 4 columns at column 8 sums to 12,
        ' which is over 11.
        Dim isReturnVal As Boolean = False

        If plusColumn + selectedColumn > 11 Then
            isReturnVal = True
        End If
        Return isReturnVal
    End Function

#End Region

#Region "Loadedコマンド判定処理"
    ''' <summary>
    ''' Loadedコマンドの上に配置できるかの判定をします
    ''' </summary>
    ''' <param name="rowIndex">選択行</param>
    ''' <param name="isPaste">貼付判定か？</param>
    ''' <returns>
    ''' True：ConnectコマンドがあればTrue
    ''' False：ConnectコマンドがなければFalse
    ''' </returns>
    ''' <remarks></remarks>
    Private Function IsLoadedORConnect(ByVal rowIndex As Integer, Optional ByVal isPaste As Boolean = True) As Boolean
        ' Row 0 has no row above, so it can never be joined from above.
        Dim isReturnVal As Boolean = False

        If rowIndex = 0 Then
            Return isReturnVal
        End If
        With LadderCampasData(SelectSheetType)
            ' A vertical link exists where a cell of this row has isUpLine and the cell above has
            ' isDownLine. The scan stops one column short of the last index.
            For i As Integer = 0 To .CellInfo.GetUpperBound(1) - 1
                If .CellInfo(rowIndex, i).isUpLine = True Then
                    If .CellInfo(rowIndex - 1, i).isDownLine = True Then
                        isReturnVal = True
                        Exit For
                    End If
                End If
            Next
        End With

        ' For pasting, a link alone is not enough: the clipboard must also hold at least one cell
        ' with a command. A missing clipboard yields False. Exit For leaves only the column loop,
        ' but the result stays True once set.
        If isPaste Then
            If isReturnVal = True Then
                isReturnVal = False
                If Not _clipData Is Nothing Then
                    For row As Integer = 0 To _clipData.CellInfo.GetUpperBound(0)
                        For col As Integer = 0 To _clipData.CellInfo.GetUpperBound(1)
                            If substanceOwner.IsExistCellCommand(_clipData.CellInfo(row, col), True, True) Then
                                isReturnVal = True
                                Exit For
                            End If
                        Next
                    Next
                End If
            End If
        End If
        Return isReturnVal
    End Function

    Private Function IsLoadedComment(ByVal selectedList As IList(Of DataGridViewCell)) As Boolean
        Dim startRow As Integer
        Dim endRow As Integer
        Dim top As Integer
        Dim bottom As Integer
        Dim isReturnVal As Boolean = False

        ' Expects a non-empty selection ordered so the first cell is the top row and the last cell
        ' the bottom row; every row in between is scanned for command 8 in column 0.
        top = selectedList(0).RowIndex
        endRow = selectedList.Count - 1
        bottom = selectedList(endRow).RowIndex
        For startRow = top To bottom
            If Not Me.LadderCampasData(SelectSheetType).CellInfo(startRow, 0).commandNo.Equals(8) Then

                ' コメントでなければ次行
                Continue For
            End If

            ' コメントが見つかった場合
            isReturnVal = True
            Exit For
        Next
        Return isReturnVal
    End Function


#End Region

#Region "一部コマンドの削除（範囲選択など）"
    Private Function IsFragmentCommand(ByVal selectedList As IList(Of DataGridViewCell), Optional ByVal cutCopyFlag As Boolean = False) As Boolean


        '
        '   条件.一行以上選択されている          必須！
        '   　＆カット＆コピー処理でない
        '   
        '   条件.コマンド
        '   　利用セル数が1のセルのみでない
        '   ＆利用セル数がマイナス値でない
        '   　すべてのセルで利用されていない
        '       [選択左端（利用セルが末端）]
        '       ①：選択範囲内に利用セルが含まれていない
        '       ②：選択左端の利用セルが二セル目からの選択と竸合していない
        '       [選択右端（利用セルが先頭）]
        '       ③：選択範囲内に利用セルが含まれていない
        '       ④：選択右端の利用セルの末端が選択範囲内である
        '
        ' [例] ※セル数を"_"で表し、カーソルを|で表す（対象はすべてエレメント）
        '                    1            1
        '   ___|    ①   |  ___|    ②   ____|    ③   |____|    ④   |
        '   　（左端）      （左端）      　（右端）      　（右端）
        '
        ' <結論>
        '   非選択セルを含む選択範囲
        '   非選択セルと選択セルを含む利用セルを含む選択範囲ならば、
        '   一部コマンドの削除を行う
        '

        Dim isReturnVal As Boolean = False

        ' A single-cell selection is never treated as a fragment for delete, but cut and copy
        ' still check it, since a lone cell can sit inside a wider command.
        If Not cutCopyFlag AndAlso selectedList.Count = 1 Then
            Return isReturnVal
        End If
        Dim endIndex As Integer = selectedList.Count - 1
        Dim top As Integer
        Dim bottom As Integer
        Dim left As Integer
        Dim right As Integer

        ' The selection box is taken from the first and last cells only, so the list must run from
        ' top-left to bottom-right.
        top = selectedList(0).RowIndex
        bottom = selectedList(endIndex).RowIndex
        left = selectedList(0).ColumnIndex
        right = selectedList(endIndex).ColumnIndex
        isReturnVal = IsFragmentCommand(top, bottom, left, right)

        Return isReturnVal
    End Function

    Private Function IsFragmentCommand(ByVal startRow As Integer, ByVal endRow As Integer, _
                                       ByVal startColumn As Integer, ByVal endColumn As Integer) As Boolean
        Dim isReturnVal As Boolean = False

        ' Scans every cell in the box. A command is fragmented when its first or last used column
        ' falls outside [startColumn, endColumn]. Exit For leaves only the column loop, but a True
        ' result is never reset.
        For row As Integer = startRow To endRow
            For col As Integer = startColumn To endColumn
                ' [例]上記条件.コマンドの条件より大きな条件を判断している
                Dim cmdinfo As IL5A_LAD.TS_LADDER_COMMAND? = substanceOwner.GetCoreCommandInfo(Me.LadderCampasData(SelectSheetType), row, col, 0, "", CType(-1, IL5A_Host.DLLType))
                ' .UseCellNum が条件に適合するか？
                If Not cmdinfo Is Nothing AndAlso cmdinfo.Value.UseCellNum = 1 Then
                    ' 単一選択コマンドの時（判定をしない）
                    Continue For
                ElseIf Not cmdinfo Is Nothing AndAlso cmdinfo.Value.UseCellNum < 0 Then
                    ' マイナス選択コマンドの時（判定をしない）
                    Continue For
                ElseIf cmdinfo Is Nothing Then
                    ' モードバス入力レジスタの時
                    isReturnVal = True
                    Exit For
                End If

                ' Start edge is the cell's column minus its offset inside the command; the end
                ' edge adds UseCellNum - 1 except for command 0. For example, a 3-cell command on
                ' columns 4–6 selected over columns 5–8 gives start 4 < 5, so the result is True.
                Dim startEdge As Integer = col - Me.LadderCampasData(SelectSheetType).CellInfo(row, col).myOrder
                Dim endEdge As Integer = startEdge
                If Not cmdinfo.Value.CmdNo.Equals(0) Then
                    ' [例]上記条件の※セル数を表している
                    endEdge += cmdinfo.Value.UseCellNum - 1
                End If

                If startEdge < startColumn OrElse startEdge > endColumn OrElse _
                        endEdge < startColumn OrElse endEdge > endColumn Then
                    ' 選択セルに利用セル先頭
                    ' 選択セルに利用セル末端
                    ' が選択範囲外にある
                    isReturnVal = True
                    Exit For
                End If

            Next
        Next
        Return isReturnVal
    End Function
#End Region

#Region "取消－再実行データがあるかのチェック"

#Region "取消データがあるかどうかのチェック"
    ''' <summary>
    ''' Besides answering, this sets UndoToolStripMenuItem.Enabled to the same value. A missing list
    ''' and an empty list both count as no history.
    ''' </summary>
    Private Function IsExistUndoData() As Boolean
        Dim isReturnVal As Boolean = False
        If Not _undoData Is Nothing AndAlso _undoData.Count > 0 Then
            isReturnVal = True
        End If
        UndoToolStripMenuItem.Enabled = isReturnVal
        Return isReturnVal
    End Function
#End Region

#Region "再実行データがあるかのチェック"
    ''' <summary>
    ''' Mirror of IsExistUndoData for the redo list; it also updates RedoToolStripMenuItem.Enabled.
    ''' </summary>
    Private Function IsExistRedoData() As Boolean
        Dim isReturnVal As Boolean = False
        If Not _redoData Is Nothing AndAlso _redoData.Count > 0 Then
            isReturnVal = True
        End If
        RedoToolStripMenuItem.Enabled = isReturnVal
        Return isReturnVal
    End Function
#End Region

#End Region

#Region "貼付データがあるかのチェック"
    ''' <summary>
    ''' A missing _clipData gives False. The result is also written to
    ''' PasteToolStripMenuItem.Enabled, so one call refreshes both the menu item and, through
    ''' SetEnabledLadderProgramEditToolBar, the paste button.
    ''' </summary>
    Private Function IsExistPasteData() As Boolean
        Dim isReturnVal As Boolean = False
        If Not _clipData Is Nothing Then
            If _clipData.RowComment.Length >= 0 OrElse _
                    _clipData.CellInfo.GetUpperBound(0) >= 0 Then
                isReturnVal = True
            End If
        End If
        PasteToolStripMenuItem.Enabled = isReturnVal
        Return isReturnVal
    End Function
#End Region


    ''' <summary>
    ''' [貼付機能]貼付が可能かをチェックします
    ''' </summary>
    ''' <param name="pasteColumn">貼付列数</param>
    ''' <param name="selectedColumn">選択列No</param>
    ''' <returns>True：右端まで貼付可能　False：貼付不能処理</returns>
    ''' <remarks></remarks>
    Private Function IsCanPasteRightEdge(ByVal pasteColumn As Integer, ByVal selectedColumn As Integer) As Boolean
        ' Three cases by how far the pasted block reaches: past the right limit (refused), exactly
        ' to it (its last column lands on index 10), or short of it. Only the clipboard's last
        ' column is inspected.
        Dim col As Integer
        Dim row As Integer
        Dim result As IL5A_LAD.TS_LADDER_COMMAND?
        Dim isReturnVal As Boolean = False
        If pasteColumn + selectedColumn > 11 Then   ' 貼付不可:選択列＋貼付列が右端をまたいでいるとき
            Return isReturnVal
        ElseIf pasteColumn + selectedColumn = 11 Then ' 特定の貼付：貼付列＋選択列が右端と一致しているとき
            ' When the block ends on the edge, at least one row of its last column must hold an
            ' output command, an OR (0), wiring (1) or command 8. A block ending with only input
            ' commands is refused, matching the input-side rule in CanArrangePutCommand.
            col = _clipData.CellInfo.GetUpperBound(1)
            For row = 0 To _clipData.CellInfo.GetUpperBound(0)
                result = substanceOwner.GetCoreCommandInfo(_clipData, row, col, 0, "", CType(-1, IL5A_Host.DLLType))

                If result.HasValue AndAlso result.Value.CmdPutType = IL5A_LAD.InputOrOutPut.OUTPUT Then
                    ' 貼付の最右端が出力コマンドの時
                    isReturnVal = True
                    Exit For
                ElseIf _clipData.CellInfo(row, col).commandNo.Equals(0) Then
                    ' 貼付の最右端がＯＲの時
                    isReturnVal = True
                    Exit For
                ElseIf _clipData.CellInfo(row, col).commandNo.Equals(1) Then
                    ' 貼付の最右端が配線の時
                    isReturnVal = True
                    Exit For
                ElseIf _clipData.CellInfo(row, col).commandNo.Equals(8) Then
                    ' 貼付の最右端がコメントの時
                    isReturnVal = True
                    Exit For
                End If
            Next row
        ElseIf pasteColumn + selectedColumn < 11 Then ' 選択列＋貼付列が右端に届かないとき
            ' When the block stops short of the edge, an output command in its last column would
            ' end up away from the right edge, which CanArrangePutCommand forbids, so that case is
            ' refused.
            isReturnVal = True
            col = _clipData.CellInfo.GetUpperBound(1)
            For row = 0 To _clipData.CellInfo.GetUpperBound(0)
                result = substanceOwner.GetCoreCommandInfo(_clipData, row, col, 0, "", CType(-1, IL5A_Host.DLLType))

                If result.HasValue AndAlso result.Value.CmdPutType = IL5A_LAD.InputOrOutPut.OUTPUT Then
                    ' 貼付の最右端が出力コマンドの時
                    isReturnVal = False
                    Exit For
                End If
            Next
        End If
        Return isReturnVal
    End Function
#End Region

#Region "ずらし処理（コマンドを右詰めで移動させようとした時）"
    ''' <summary>
    ''' コマンドを右詰めで移動する時、連続して使用できるセル数かを返します
    ''' </summary>
    ''' <param name="rowIndex">行位置</param>
    ''' <param name="columnIndex">移動する列位置</param>
    ''' <param name="moveCount">移動するセル数</param>
    ''' <returns>True：使用可能 False：使用不能</returns>
    ''' <remarks></remarks>
    Private Function IsCanRightAway(ByVal rowIndex As Integer, ByVal columnIndex As Integer, ByVal moveCount As Integer) As Boolean
        ' Works across the whole circuit: lineList(0) and lineList(1) are its first and last rows,
        ' and discardList holds the free columns on the right. The check fails early if fewer free
        ' columns exist than moveCount.
        Dim isReturnVal As Boolean = True
        Dim discardList As IList(Of Integer)
        Dim lineList As IList(Of Integer) = Me._LadderCampasData(SelectSheetType).GetLinkRowAreaInOneCircuit(rowIndex, columnIndex)

        discardList = GetRightDiscardColumnList(lineList(0), lineList(1), True)

        If discardList.Count < moveCount Then
            ' 右側の空セル数が移動するセル数より少なければ移動できない
            isReturnVal = False

        Else
            Dim startStartColumn As Integer = -1
            ' Searches from the next-to-last column leftwards to columnIndex for the rightmost
            ' column holding an input command in any circuit row. It stays -1 if none is found.
            For col As Integer = Me._LadderCampasData(SelectSheetType).CellInfo.GetUpperBound(1) - 1 To columnIndex Step -1


                For i As Integer = lineList(0) To lineList(1)
                    Dim cmdinfo As IL5A_LAD.TS_LADDER_COMMAND? = substanceOwner.GetCoreCommandInfo(Me._LadderCampasData(SelectSheetType), i, col, 0, "", CType(-1, IL5A_Host.DLLType))

                    If cmdinfo.HasValue AndAlso cmdinfo.Value.CmdPutType = IL5A_LAD.InputOrOutPut.INPUT Then
                        ' セルに入力コマンドがあればその列を記憶する
                        startStartColumn = col
                        Exit For
                    End If
                Next
                If Not startStartColumn < 0 Then
                    ' 入力コマンドが見つかったら終了
                    Exit For
                End If
            Next

            Dim discardCnt As Integer = 0

            ' Counts free columns at or right of columnIndex. The last column is left out when the
            ' rightmost input command, shifted by moveCount, would reach it. For example, with
            ' last index 10, input at column 8 and moveCount 3, 8+3 ≥ 10, so column 10 is not
            ' counted.
            For col As Integer = 0 To discardList.Count - 1
                If discardList(col) >= columnIndex Then
                    If discardList(col) = Me._LadderCampasData(SelectSheetType).CellInfo.GetUpperBound(1) AndAlso (startStartColumn + moveCount >= Me._LadderCampasData(SelectSheetType).CellInfo.GetUpperBound(1)) Then
                        ' 右端列は数えない
                    Else
                        discardCnt += 1
                    End If
                End If
            Next
            If discardCnt < moveCount Then
                ' 右端列短い
                isReturnVal = False
            ElseIf discardCnt = moveCount Then
                '
                ' 右側の空セル全てに空判定を行う
                '
                Dim i As Integer
                ' With exactly enough space, the loop walks left from the last column while
                ' columns are free. i ends on the first occupied column, or -1 when every column
                ' is free.
                For i = LadderCampasData(Me.SelectSheetType).CellInfo.GetUpperBound(1) To 0 Step -1
                    Dim isMayBe As Boolean = False
                    For j As Integer = 0 To discardList.Count - 1
                        If i.Equals(discardList(j)) Then
                            isMayBe = True
                            Exit For
                        End If
                    Next

                    If Not isMayBe Then
                        ' IF 現在セル位置が存在しなかった場合

                        ' 判定終了
                        Exit For
                    End If
                Next
                ' If that occupied column lies right of the insert point, each command in it,
                ' across the circuit rows, must still pass CanArrangePutCommand at that column.
                ' Exit For ends only the row scan.
                If i > columnIndex Then
                    Dim cnum As Integer
                    Dim cName As String
                    For row As Integer = lineList(0) To lineList(1)
                        cnum = Me.LadderCampasData(SelectSheetType).CellInfo(row, i).commandNo
                        cName = Me.LadderCampasData(SelectSheetType).CellInfo(row, i).CustomName

                        If Not CanArrangePutCommand(cnum, cName, i) Then
                            ' 配置できないコマンドが存在する
                            isReturnVal = False

                            ' 判定終了
                            Exit For
                        End If

                    Next
                End If
            End If


            ' Other rows of the circuit must not have a multi-cell command crossing columnIndex,
            ' since shifting only this row would split it. This scan can only turn the result to
            ' False.
            For row As Integer = lineList(0) To lineList(1)
                If rowIndex.Equals(row) Then
                    ' 同じ行ならば継続

                    Continue For

                End If
                Dim cmdinfo As IL5A_LAD.TS_LADDER_COMMAND? = substanceOwner.GetCoreCommandInfo(Me.LadderCampasData(SelectSheetType), row, columnIndex, 0, "", CType(-1, IL5A_Host.DLLType))
                If 1 < cmdinfo.Value.UseCellNum Then

                    ' 複数セルを使うコマンドが該当列に存在する
                    isReturnVal = False
                    ' 判定終了

                    Exit For
                End If

            Next
        End If

        Return isReturnVal
    End Function
    ''' <summary>
    ''' コマンドを左詰めで移動する時、連続して使用できるセル数かを返します
    ''' </summary>
    ''' <param name="rowIndex">行位置</param>
    ''' <param name="columnIndex">移動する列位置</param>
    ''' <returns>True：使用可能 False：使用不能</returns>
    ''' <remarks></remarks>
    Private Function IsCanLeftAway(ByVal rowIndex As Integer, ByVal columnIndex As Integer) As Boolean
        ' An output command is always accepted, without consulting the free-column table.
        Dim isReturnVal As Boolean = True
        Dim discardDictionary As IDictionary(Of Integer, IList(Of Integer))


        Dim cmdinfo As IL5A_LAD.TS_LADDER_COMMAND? = substanceOwner.GetCoreCommandInfo(Me.LadderCampasData(SelectSheetType), rowIndex, columnIndex, 0, "", CType(-1, IL5A_Host.DLLType))
        If cmdinfo.HasValue AndAlso cmdinfo.Value.CmdPutType = IL5A_LAD.InputOrOutPut.OUTPUT Then
            Return isReturnVal
        End If

        ' Otherwise the cell is accepted only when its column appears among the left-free columns
        ' that GetLeftDiscardColumnList reports for this row within the circuit's row range. A row
        ' missing from the dictionary means refusal.
        Dim lineList As IList(Of Integer) = Me._LadderCampasData(SelectSheetType).GetLinkRowAreaInOneCircuit(rowIndex, columnIndex)
        discardDictionary = Me.GetLeftDiscardColumnList(lineList(0), lineList(1))
        isReturnVal = False
        If discardDictionary.ContainsKey(rowIndex) Then
            Dim cellList As IList(Of Integer) = discardDictionary(rowIndex)
            For discardRow As Integer = 0 To cellList.Count - 1
                Dim discardColumn As Integer = cellList(discardRow)
                If discardColumn.Equals(columnIndex) Then
                    isReturnVal = True
                    Exit For
                End If
            Next
        End If

        Return isReturnVal
    End Function

#Region "全選択処理が可能かどうか"
    ''' <summary>
    ''' 選択範囲内が左詰めができるかをチェック
    ''' </summary>
    ''' <param name="selectedList">選択範囲リスト</param>
    ''' <returns>True：左詰め可能
    '''          False：左詰め不能</returns>
    ''' <remarks></remarks>
    Private Function IsCanLeftAway(ByVal selectedList As IList(Of DataGridViewCell)) As Boolean
        ' Every selected row must accept every selected column. A cell that cannot shift left
        ' still counts when the whole circuit it belongs to lies inside the selected rows. cnt
        ' starts at 0 because VB zero-initialises Integer locals.
        Dim isReturnVal As Boolean = True
        Dim isUseArea As IList(Of Integer) = Nothing
        Dim cnt As Integer

        Dim endRow As Integer
        Dim top As Integer
        Dim bottom As Integer

        endRow = selectedList.Count - 1
        top = selectedList(0).RowIndex
        bottom = selectedList(endRow).RowIndex
        For row As Integer = top To bottom
            Dim list As IList(Of Integer) = _LadderCampasData(SelectSheetType).GetOneCircuitRowArea(row)
            ' A row whose circuit range equals the last recorded isUseArea was already judged with
            ' that circuit and is skipped.
            If Not isUseArea Is Nothing Then
                If list(0).Equals(isUseArea(0)) Then
                    If list(1).Equals(isUseArea(1)) Then
                        ' 判定済みの回路ならば次行
                        Continue For
                    End If
                End If

            End If
            For col As Integer = selectedList(0).ColumnIndex To selectedList(endRow).ColumnIndex
                If IsCanLeftAway(row, col) Then
                    cnt += 1
                Else
                    '左詰めができない時は、回路の利用範囲がすべて選択されている場合に限り可
                    isUseArea = _LadderCampasData(SelectSheetType).GetLinkRowAreaInOneCircuit(row, col)
                    If isUseArea(0) >= selectedList(0).RowIndex _
                            AndAlso isUseArea(1) <= selectedList(endRow).RowIndex Then
                        cnt += 1
                    End If
                End If

            Next
            ' All columns passed only when cnt equals the column span. For example, columns 2–5
            ' need cnt 4, since 4 - 1 = 5 - 2.
            If cnt - 1 <> selectedList(endRow).ColumnIndex - selectedList(0).ColumnIndex Then
                isReturnVal = False
                Exit For
            End If
            cnt = 0
        Next
        ' A selection covering column 0 through the last column and exactly the last recorded
        ' circuit's rows is accepted even if the per-row test failed.
        If selectedList(0).ColumnIndex = 0 AndAlso _
                selectedList(endRow).ColumnIndex = Me._LadderCampasData(SelectSheetType).CellInfo.GetUpperBound(1) AndAlso _
                Not isUseArea Is Nothing AndAlso _
                selectedList(0).RowIndex = isUseArea(0) AndAlso selectedList(endRow).RowIndex = isUseArea(1) Then
            ' 回路全体が選択されている場合は可
            isReturnVal = True
        End If

        Return isReturnVal
    End Function
#End Region

#End Region

#End Region

#Region "操作"
    Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.Click
        ' The backup lets the catch block put the sheets back if any step below throws.
        Dim bakupLadCampasData() As IL5A_LAD.LadderClass = CloneCampasData(LadderCampasData)
        Dim index As Integer
        Dim CampasData() As IL5A_LAD.LadderClass
        Dim pindex As Integer
        Try
            '　現在の状況を再実行データに保存する
            _redoData.Add(CloneCampasData(LadderCampasData))
            RedoToolStripMenuItem.Enabled = True
            '　取消を実行する
            index = _undoData.Count - 1
            CampasData = CloneCampasData(_undoData(index))
            ' Each sheet is replaced with a clone inside the existing array, so LadderCampasData
            ' keeps the same array object and the undo entry is not shared with the live sheets.
            For pindex = 0 To LadderCampasData.Length - 1
                LadderCampasData(pindex) = CType(CampasData(pindex).Clone, IL5A_LAD.LadderClass)
            Next pindex
            _undoData.RemoveAt(index)
            If _undoData Is Nothing OrElse _undoData.Count = 0 Then
                UndoToolStripMenuItem.Enabled = False
            End If
            ' Row numbers are redrawn before the grid refresh because the restored sheets may have
            ' a different number of used rows.
            DrawRowNo()
            GridLadder.Refresh()

        Catch ex As Exception
            ' On failure, the sheets are rebuilt from the entry backup as a new cloned array.
            LadderCampasData = CloneCampasData(bakupLadCampasData)
        End Try
    End Sub

    Private Sub RedoToolStripMenuIem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripMenuItem.Click
        Dim bakupLadCampasData() As IL5A_LAD.LadderClass = CloneCampasData(LadderCampasData)
        Dim index As Integer
        Dim CampasData() As IL5A_LAD.LadderClass
        Dim pindex As Integer
        Try
            '　現在の状況を取消データに保存する
            SetUndoData(True, False)
            '　再実行を実行する
            index = _redoData.Count - 1
            CampasData = CloneCampasData(_redoData(index))
            ' Same per-sheet clone copy as in Undo, so the redo entry is not shared with the live
            ' sheets.
            For pindex = 0 To LadderCampasData.Length - 1
                LadderCampasData(pindex) = CType(CampasData(pindex).Clone, IL5A_LAD.LadderClass)
            Next pindex
            ' The newest redo entry is consumed; the Redo item is switched off once the list is
            ' empty.
            _redoData.RemoveAt(index)
            If _redoData Is Nothing OrElse _redoData.Count = 0 Then
                RedoToolStripMenuItem.Enabled = False

            End If
            DrawRowNo()
            GridLadder.Refresh()
        Catch ex As Exception
            LadderCampasData = CloneCampasData(bakupLadCampasData)
        End Try
    End Sub

#End Region

#End Region

#End Region
#End Region

End Class

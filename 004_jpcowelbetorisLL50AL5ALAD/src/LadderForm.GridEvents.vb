' Handles the ladder grid's user input, painting and periodic communication for a form that edits
' or monitors a ladder program. Timer ticks, the mode combo and the one-scan button build request
' commands through the owner's host and pass them to substanceOwner.CommRequested; CommCount is
' incremented only when a request is accepted, and the mode controls are rolled back when it is
' not. Drag-drop and mouse-down place commands or registers into the sheet picked by
' SelectSheetType in LadderCampasData, then call DrawRowNo and the text box helpers. CellPainting
' draws every cell itself from that same sheet data, and RowPostPaint lays each row's comment over
' the finished row.
Imports System.Drawing.Drawing2D
Imports System.Runtime.InteropServices
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class LadderForm
    Inherits System.Windows.Forms.Form


#Region "Misc Functions"

    ''' <summary>
    ''' コアコマンド名からCNTBKコマンド名を取得する
    ''' </summary>
    ''' <remarks></remarks>
    Private Function getCommNameByCntBKName(ByVal CntName As String) As String
        ' Maps the two counter bit names to their count names, for example "PNO_CNT1_BIT_BK" to
        ' "PNO_COUNTER1_CNT_BK". Any other input, Nothing included, falls to Case Else and yields
        ' String.Empty, so the first assignment of the input is always overwritten.
        getCommNameByCntBKName = CntName
        Select Case CntName
            Case "PNO_CNT1_BIT_BK"
                getCommNameByCntBKName = "PNO_COUNTER1_CNT_BK"
            Case "PNO_CNT2_BIT_BK"
                getCommNameByCntBKName = "PNO_COUNTER2_CNT_BK"
            Case Else
                getCommNameByCntBKName = String.Empty
        End Select
    End Function

    ''' <summary>
    ''' CNTBKコマンド名からコアコマンド名を取得する
    ''' </summary>
    ''' <remarks></remarks>
    Private Function getCntBKNameByCommName(ByVal CommName As String) As String
        ' The inverse of getCommNameByCntBKName: each of the two count names maps back to its bit
        ' name, so a round trip returns the original name. Any other input yields String.Empty.
        getCntBKNameByCommName = CommName
        Select Case CommName
            Case "PNO_COUNTER1_CNT_BK"
                getCntBKNameByCommName = "PNO_CNT1_BIT_BK"
            Case "PNO_COUNTER2_CNT_BK"
                getCntBKNameByCommName = "PNO_CNT2_BIT_BK"
            Case Else
                getCntBKNameByCommName = String.Empty
        End Select
    End Function

#End Region

#Region "Ladder Mode"

    ''' <summary>
    ''' Puts the combo back to the last confirmed mode in _LadderModeValue and enables it again. The
    ''' one-scan button is enabled only when that mode isn't RunMode, which matches the state the
    ''' controls had before the rejected request disabled them.
    ''' </summary>
    Private Sub rollbackLadderMode()
        SetComboLadderMode(_LadderModeValue, True)
        cboLadderMode.Enabled = True
        If _LadderModeValue = ModeLadder.RunMode Then
            btn1Scan.Enabled = False
        Else
            btn1Scan.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' ステータスバーに、エラー情報を設定します
    ''' </summary>
    ''' <param name="LadderErrorLabel">設定対象のステータスバーラベル</param>
    ''' <param name="ErrorState">エラー情報</param>
    ''' <param name="CheckBit">調査するエラーBit</param>
    ''' <remarks></remarks>
    Private Sub SetLadderErrorState(ByRef LadderErrorLabel As ToolStripBaseLabel, ByVal ErrorState As Integer, ByVal CheckBit As Integer)
        ' Tests a single bit. With ErrorState 6 and CheckBit 2, 6 And 2 = 2 > 0, so the label
        ' turns white on red. With CheckBit 1, 6 And 1 = 0, so it shows the neutral gray colors.
        If (ErrorState And CheckBit) > 0 Then
            LadderErrorLabel.ForeColor = Color.White
            LadderErrorLabel.BackColor = Color.Red
        Else
            LadderErrorLabel.ForeColor = Color.DarkSlateGray
            LadderErrorLabel.BackColor = Color.LightGray
        End If
    End Sub
#End Region

#Region "Timer Event"

    ''' <summary>
    ''' 通信タイマイベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Timer_CommCycle_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer_CommCycle.Tick
        ' Work runs only once NextTime is due. NextTime is advanced from its own previous value
        ' and not from Now. If ticks fell behind by several intervals, it stays in the past, and
        ' the following ticks act again until it catches up.
        If NextTime <= Now Then
            '次回動作時刻を設定
            NextTime = NextTime.AddSeconds(LadderMonitor_StatusStrip.CommunicationInterval)
            'タイマOKではあるが、モニター中でない場合何もしないで終了
            If _ActivateMonitor = False Or _host.IsExecuteComm = True Then
                Exit Sub
            End If
            ' Builds the cyclic request from the CommCycle entry of _CommExecType, tags it with
            ' the LADDER source ID and keeps it in the shared CommRequest field.
            CommRequest = _myOwner.Host.GetCommunicationRequestCommand(_CommExecType(CommType.CommCycle), L5A_MNG.IL5A_Host.CommSourceIDType.LADDER)
            Dim RequestSucceed As Boolean = substanceOwner.CommRequested(CommRequest)
            'ステータス表示
            If LadderMonitor_StatusStrip.Status <> StatusStripMonitor.CommunicationStatus.OFF Then
                If CommCount > 0 Then
                    LadderMonitor_StatusStrip.Status = StatusStripMonitor.CommunicationStatus.Delay
                Else
                    LadderMonitor_StatusStrip.Status = StatusStripMonitor.CommunicationStatus.Send
                End If
            End If
            'リクエストに成功した時のみ通信中フラグインクリメント
            If RequestSucceed = True Then
                '通信中
                CommCount += 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' 通信待機タイマイベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Timer_CommWait_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Casts the sender to Timer so the handler can stop whichever timer raised it. The method
        ' has no Handles clause, so it runs only through a handler attached elsewhere.
        Dim t As Timer
        t = CType(sender, Timer)

        ' Asks for the current ladder mode at priority 1. The timer is disabled only after the
        ' request is accepted, so a rejected request is tried again on the next tick.
        CommRequest = _myOwner.Host.GetCommunicationRequestCommand(_CommExecType(CommType.GetLadderMode), L5A_MNG.IL5A_Host.CommSourceIDType.LADDER)
        CommRequest.priority = 1
        Dim RequestSucceed As Boolean = substanceOwner.CommRequested(CommRequest)
        If RequestSucceed Then
            CommCount += 1
            t.Enabled = False
        End If
    End Sub

    Private Sub Timer_GridPainting(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Stops Timer_GridPaint before invalidating, so each start of that timer gives exactly one
        ' deferred repaint of the whole grid.
        Timer_GridPaint.Stop()
        GridLadder.Invalidate()
    End Sub

#End Region

#Region "Comm Schedule"
    '---------------------------------------------------------------------------
    ' Name      : CommunicationIntervalChanged
    ' Function  : 通信間隔変更時に行う処理
    ' Argument  : None
    ' Return    : None
    '---------------------------------------------------------------------------
    Private Sub CommunicationIntervalChanged()
        ' Setting NextTime to Now makes the next Timer_CommCycle tick send at once. Later cycles
        ' are counted from that point using the new interval.
        NextTime = Now
    End Sub

    '---------------------------------------------------------------------------
    ' Name      : cboLadderMode_SelectedValueChanged
    ' Function  : ラダーモード変更時に行う処理
    ' Argument  : ComboBox                                   sender                      
    ' Argument  : EventArgs                                  e                           
    ' Return    : None
    '---------------------------------------------------------------------------
    Private Sub cboLadderMode_SelectedValueChanged(sender As System.Object, e As System.EventArgs)

        ' These three checks guard the chain down to the first address entry, whose Data carries
        ' the mode value. If any link is missing, the selection is silently ignored.
        If IsNothing(_CommExecType(CommType.SetLadderMode)) Then Return
        If IsNothing(_CommExecType(CommType.SetLadderMode)._CommMode(0)) Then Return
        If IsNothing(_CommExecType(CommType.SetLadderMode)._CommMode(0).AdrList(0)) Then Return
        ' Choosing the mode that is already confirmed sends nothing and leaves the controls
        ' enabled.
        If cboLadderMode.ComboBox.SelectedValue.Equals(CInt(_LadderModeValue)) = True Then Return
        ' Both mode controls stay disabled while the request is outstanding. In this method they
        ' come back only through rollbackLadderMode when the request is rejected.
        cboLadderMode.Enabled = False
        btn1Scan.Enabled = False
        ' The combo's value is converted with ToString, so an integer mode is sent as its decimal
        ' text.
        _CommExecType(CommType.SetLadderMode)._CommMode(0).AdrList(0).Data = cboLadderMode.ComboBox.SelectedValue.ToString
        CommRequest = _myOwner.Host.GetCommunicationRequestCommand(_CommExecType(CommType.SetLadderMode), L5A_MNG.IL5A_Host.CommSourceIDType.LADDER)
        ' Mode changes go out at priority 1, the same priority as the GetLadderMode poll.
        CommRequest.priority = 1
        Dim RequestSucceed As Boolean = substanceOwner.CommRequested(CommRequest)
        ' A rejected request restores the previous mode and controls. An accepted one is counted
        ' as outstanding in CommCount.
        If Not RequestSucceed Then
            rollbackLadderMode()
        Else
            CommCount += 1
        End If
    End Sub

    '---------------------------------------------------------------------------
    ' Name      : btn1Scan_Click
    ' Function  : 1スキャン実行のクリック時に発生する処理
    ' Argument  : Object                                     sender                      
    ' Argument  : EventArgs                                  e                           
    ' Return    : None
    '---------------------------------------------------------------------------
    Private Sub btn1Scan_Click(sender As System.Object, e As System.EventArgs)

        ' Uses the same guard chain as the combo handler, because it writes into the same
        ' SetLadderMode address entry.
        If IsNothing(_CommExecType(CommType.SetLadderMode)) Then Exit Sub
        If IsNothing(_CommExecType(CommType.SetLadderMode)._CommMode(0)) Then Exit Sub
        If IsNothing(_CommExecType(CommType.SetLadderMode)._CommMode(0).AdrList(0)) Then Exit Sub
        cboLadderMode.Enabled = False
        btn1Scan.Enabled = False
        ' Always requests Scan1Mode, whatever the combo shows. Unlike the combo path, no priority
        ' is set on this request.
        _CommExecType(CommType.SetLadderMode)._CommMode(0).AdrList(0).Data = CInt(ModeLadder.Scan1Mode).ToString
        CommRequest = _myOwner.Host.GetCommunicationRequestCommand(_CommExecType(CommType.SetLadderMode), L5A_MNG.IL5A_Host.CommSourceIDType.LADDER)
        Dim RequestSucceed As Boolean = substanceOwner.CommRequested(CommRequest)
        'コマンド実行が失敗した時の処理
        If Not RequestSucceed Then
            ' On rejection, the combo and button go back to their state for the confirmed mode.
            rollbackLadderMode()
        Else
            CommCount += 1
        End If
    End Sub
#End Region

#Region "Debug Ladder Init Function"

    ''' <summary>
    ''' 初期化処理（デバック モード時）
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitLadderDebug()
        ' Builds the grid through InitLadderMonitorGrid, then tints the cells, clears the
        ' selection and disables the grid so it can be viewed but not used. The caption appends
        ' _nimoniccTextPath to the monitor title.
        InitLadderMonitorGrid()
        Me.GridLadder.DefaultCellStyle.BackColor = Color.LemonChiffon
        Me.GridLadder.ClearSelection()
        Me.GridLadder.Enabled = False
        Me.Text = My.Resources.LadderMonitor & " " & _nimoniccTextPath
    End Sub

#End Region

#Region "Ladder Area DragDrop Func"

    Private Sub GridLadder_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridLadder.DragOver
        ' Only DRegisterInfo payloads are judged here. Other data returns without touching Effect.
        If (e.Data.GetDataPresent(GetType(L5A_MNG.IL5A_Host.DRegisterInfo))) = False Then
            Exit Sub
        End If
        Dim myDataGridView As DataGridView = CType(sender, DataGridView)
        ' Screen coordinates from the event are converted to grid client coordinates before
        ' hit-testing. A negative index means the pointer is over a header or outside the cells,
        ' and those positions are ignored.
        Dim pt As Point = myDataGridView.PointToClient(New System.Drawing.Point(e.X, e.Y))

        Dim col As Integer = GridLadder.HitTest(pt.X, pt.Y).ColumnIndex
        Dim row As Integer = GridLadder.HitTest(pt.X, pt.Y).RowIndex
        If col < 0 Or row < 0 Then Exit Sub
        ' A register can be dropped only onto a cell that already holds a command on the active
        ' sheet, as judged by IsExistCellCommand. The register type is then looked up from
        ' regdata.pNo through PAR_GetType.
        If substanceOwner.IsExistCellCommand(LadderCampasData(CType(SelectSheetType, Int32)).CellInfo(row, col), False, False) = True Then
            'ラダーエリアのセルがドラッグオーバーした時に発生するイベント
            'dropするデータの形式をチェック更新レジスタのデータなら受ける。
            'そうでない場合拒否するマウスカーソルの形を変える
            Dim regdata As L5A_MNG.IL5A_Host.DRegisterInfo = CType(e.Data.GetData(GetType(L5A_MNG.IL5A_Host.DRegisterInfo)), L5A_MNG.IL5A_Host.DRegisterInfo)
            Dim nRegType As Integer = 0
            substanceOwner.Host.PAR_GetType(regdata.pNo, nRegType, substanceOwner.L5A_DataSystem.PARA_VER, L5A_MNG.IL5A_Host.DLLType.NONE)
            ' The comparison runs as (nRegType = L5A_DLL_TYPE.Cnt) = True. Registers of that type
            ' are refused, and every other type shows copy or link feedback.
            If nRegType = L5A_DLL_TYPE.Cnt = True Then
                e.Effect = DragDropEffects.None
            Else
                e.Effect = DragDropEffects.Copy Or DragDropEffects.Link
            End If
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub GridLadder_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridLadder.DragEnter
        ' On entry, only a command payload is accepted. A register drag gets its per-cell feedback
        ' from DragOver instead.
        If (e.Data.GetDataPresent(GetType(L5A_MNG.IL5A_LAD.TS_LADDER_COMMAND))) Then
            e.Effect = DragDropEffects.Copy Or DragDropEffects.Link
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub GridLadder_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles GridLadder.DragDrop

        Dim myDataGridView As DataGridView = CType(sender, DataGridView)
        Dim pt As Point = myDataGridView.PointToClient(New System.Drawing.Point(e.X, e.Y))
        Dim col As Integer = myDataGridView.HitTest(pt.X, pt.Y).ColumnIndex
        Dim row As Integer = myDataGridView.HitTest(pt.X, pt.Y).RowIndex
        ' Drops outside the cells are ignored before any payload is read.
        If col < 0 Or row < 0 Then Exit Sub
        ' Command drops go through Input_LadderCommand on the active sheet, and the OutCellNo it
        ' is given then feeds GetPlaceSetTextBox. Register drops go through SetRegisterValue.
        If (e.Data.GetDataPresent(GetType(L5A_MNG.IL5A_LAD.TS_LADDER_COMMAND))) Then
            'コマンドがドラッグされた場合
            Dim SelectCommand As L5A_MNG.IL5A_LAD.TS_LADDER_COMMAND = CType(e.Data.GetData(GetType(L5A_MNG.IL5A_LAD.TS_LADDER_COMMAND)), L5A_MNG.IL5A_LAD.TS_LADDER_COMMAND)
            Dim OutCellNo As Integer = -1
            Dim OutDisplayCellCount As Integer = 0
            If Input_LadderCommand(LadderCampasData(CType(SelectSheetType, Int32)), SelectCommand, row, col, OutCellNo) = True Then

                ' Commands flagged isCountSpecialProc get no register text box. For other
                ' commands, GetPlaceSetTextBox finds where the box goes, -1 means there is no
                ' place, and SetTextToLadderGrid shows txtRegister there.
                If (SelectCommand.SpecialProcess And CommandSpecialProcess.isCountSpecialProc) = 0 Then
                    OutCellNo = GetPlaceSetTextBox(LadderCampasData(CType(SelectSheetType, Int32)), row, OutCellNo, 0)
                    If OutCellNo <> -1 Then
                        SetTextToLadderGrid(LadderCampasData(CType(SelectSheetType, Int32)), txtRegister, OutCellNo, row)
                    End If
                End If
                '規制レジスタボックス以外設定化の死守チェック完了後セル以外値設定で再描画する
                DrawRowNo()
            Else
                'コマンド追加に失敗した時の処理
                DeleteInputTextBox()
                ' When placement fails, any open input text box is removed before the message
                ' tells the user the position was wrong.
                _myOwner.NeptuneMsgBox(My.Resources.MSG_I_MistakeCmdInputPlace, MsgBoxStyle.Exclamation)
            End If
        ElseIf e.Data.GetDataPresent(GetType(L5A_MNG.IL5A_Host.DRegisterInfo)) Then
            'コマンド以外をドラッグされた時は、レジスタボックス以外
            Dim SelectDRegisterInfo As L5A_MNG.IL5A_Host.DRegisterInfo = CType(e.Data.GetData(GetType(L5A_MNG.IL5A_Host.DRegisterInfo)), L5A_MNG.IL5A_Host.DRegisterInfo)
            ' Writes the register's sDRegMark into the drop cell. On success only that cell is
            ' invalidated, and on failure a message is shown.
            If SetRegisterValue(SelectDRegisterInfo.sDRegMark, row, col, True) Then
                myDataGridView.InvalidateCell(GridLadder(col, row))
            Else
                _myOwner.NeptuneMsgBox(My.Resources.MSG_I_MistakeDeviceInputValue, MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub
#End Region

#Region "Ladder Area KeyDown Proc"

    Private Sub GridLadder_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridLadder.KeyDown
        ' Ctrl+Space switches to whole-row selection and Tab switches back to cell selection. The
        ' SelectionMode left by these keys later decides whether Delete clears cells or removes
        ' rows.
        If e.KeyCode = Keys.Space And e.Control = True Then
            '行を選択する
            GridLadder.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            GridLadder.CurrentRow.Selected = True
        ElseIf e.KeyCode = Keys.Tab Then
            GridLadder.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
            'タブキーでセルを選択した場合には、必ずPrevewフラグOFFは、SelectionChangedイベントで呼ばれる"GridLadder_SelectionChanged"
            GridLadder.CurrentCell.Selected = True
        End If
        '挿入キー押下で上書き⇔挿入モードの切り替え
        If e.KeyCode = Keys.Insert Then
            ' Insert toggles between overwrite and insert mode and shows the current choice in
            ' lblEditMode.
            If _editMode = GridEditMode.overWrite Then
                _editMode = GridEditMode.insert
                lblEditMode.Text = My.Resources.EditMode_Insert
            Else
                _editMode = GridEditMode.overWrite
                lblEditMode.Text = My.Resources.EditMode_Superscription
            End If
        End If
        '選択セルの内容を削除（※複数選択可）
        If e.KeyCode = Keys.Delete Then
            ' Delete reuses the context-menu handlers and passes Nothing as their event argument,
            ' so those handlers must not read e.
            If (GridLadder.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect) Then
                DeleteToolStripMenuItem_Click(sender, Nothing)
            ElseIf (GridLadder.SelectionMode = DataGridViewSelectionMode.FullRowSelect) Then
                DeleteRowToolStripMenuItem_Click(sender, Nothing)
            End If
        End If
        '「Enter」キーでレジスタテキストボックスの表示 [2006/06/22]
        If e.KeyCode = Keys.Enter Then
            ' The key is marked handled whether or not CanEditFlg allows the text box, so the grid
            ' does no further Enter processing of its own.
            e.Handled = True
            If CanEditFlg Then
                ShowInputTextBox(GridLadder.CurrentCell.RowIndex, GridLadder.CurrentCell.ColumnIndex)
            End If
        End If
    End Sub

#End Region

#Region "Ladder Area RightClick"
    Private Sub GridLadder_CellMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridLadder.CellMouseDown
        ' Under Mono the keys go to the closed window after a message box until the grid takes the focus.
        GridLadder.Focus()

        ' Clicks on column headers are ignored. Clicks in the row header column, index -1,
        ' continue only for the right button.
        If e.RowIndex < 0 Then Return
        'ステップカラムのマウス操作は無視
        If e.ColumnIndex < 0 And e.Button <> Windows.Forms.MouseButtons.Right Then Return

        ' A Ctrl+left click toggles MultiSelect off and back on, then returns without placing a
        ' command. If Shift is also held, it returns before the toggle.
        If (Control.ModifierKeys And Keys.Control) = Keys.Control AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
            'シフトキーが押されているか調べる
            If ((Control.ModifierKeys And Keys.Shift) = Keys.Shift) Then
                Return
            End If
            GridLadder.MultiSelect = False
            GridLadder.MultiSelect = True
            Return
        End If

        ' A right click on a cell that isn't selected first makes that cell the only selection and
        ' the current cell. A right click on the row header makes column 0 current and selects the
        ' whole row.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            If e.ColumnIndex >= 0 Then
                '右クリックされたセルが単選択されていない場合
                If IsSelectedCell(e.RowIndex, e.ColumnIndex) = False Then
                    ''セル選択解除後、該当セルを選択状態にする
                    CellSelect(e.RowIndex, e.RowIndex, e.ColumnIndex, e.ColumnIndex)
                    'フォーカスを該当セルに移動
                    GridLadder.CurrentCell = GridLadder(e.ColumnIndex, e.RowIndex)
                End If
            Else
                'ステップカラムを右クリックされたときの処理
                '該当行を選択状態にする
                GridLadder.CurrentCell = GridLadder(0, e.RowIndex)
                GridLadder.CurrentRow.Selected = True
            End If
            '２オペランド用コマンドの設定処理
            '[2006.03.01] FireHazard対策
            ShortCutMenu_Ladder = Me.SetShortCutMenu_Ladder(ShortCutMenu_Ladder, LadderCampasData(CType(SelectSheetType, Int32)), e.RowIndex, e.ColumnIndex)
            '右クリック用の右クリックメニュー、表示（選択中のセルがある場合)
            If ShortCutMenu_Ladder.Visible = True Then
                ' The menu opens at the mouse only when SetShortCutMenu_Ladder has left it Visible
                ' and there is a selection. Any open input text box is removed first.
                If (GetSelectedCells() Is Nothing) = False Then
                    '改善　0092
                    DeleteInputTextBox()
                    ShortCutMenu_Ladder.Show(Control.MousePosition)
                End If
            End If
        End If

        If (e.Button = Windows.Forms.MouseButtons.Left) Then
            ' A left click places the palette command in SelectCmdNo. Zero means no command is
            ' armed, and the handler then does nothing more.
            If SelectCmdNo = 0 Then Return
            Dim coreCmd As TS_LADDER_COMMAND?

            ' custom_ladder_name is passed to the lookup. For a custom ladder command that
            ' resolves, a copy of the struct gets that name as both display sign and sign, and the
            ' copy is stored back into the Nullable.
            coreCmd = substanceOwner.GetCommandInfo(SelectCmdNo, custom_ladder_name, "", L5A_MNG.IL5A_Host.DLLType.NONE)

            If Base.IsCustomLadderCommand(SelectCmdNo) AndAlso coreCmd.HasValue Then
                '入力値上書き
                Dim buf As TS_LADDER_COMMAND = coreCmd.Value
                buf.CmdDisplaySign = custom_ladder_name
                buf.CmdSign = custom_ladder_name
                coreCmd = buf
            End If

            ' If the command can't be resolved, the click ends without placing anything.
            If coreCmd Is Nothing Then Exit Sub

            Dim OutCellNo As Integer = -1
            Dim OutDisplayCellCount As Integer = 0

            If Input_LadderCommand(LadderCampasData(CType(SelectSheetType, Int32)), coreCmd, e.RowIndex, e.ColumnIndex, OutCellNo) = True Then
                Dim myDataGridView As DataGridView = CType(sender, DataGridView)
                ' Unlike the drop path, GetPlaceSetTextBox runs even for count-special commands,
                ' and the old text box is removed whenever a place is found.
                OutCellNo = GetPlaceSetTextBox(LadderCampasData(CType(SelectSheetType, Int32)), e.RowIndex, OutCellNo, 0)
                If OutCellNo <> -1 Then

                    'テキストボタンの場所がわかったらテキストエリアを表示する。
                    DeleteInputTextBox()
                    ' _forcusColumn and _forcusRow are recorded only when the text box is shown.
                    ' CellMouseUp then moves the current cell to that position after the grid has
                    ' finished its own mouse-down handling.
                    If (coreCmd.Value.SpecialProcess And CommandSpecialProcess.isCountSpecialProc) = 0 Then
                        SetTextToLadderGrid(LadderCampasData(CType(SelectSheetType, Int32)), txtRegister, OutCellNo, e.RowIndex)
                        _forcusColumn = OutCellNo
                        _forcusRow = e.RowIndex
                    End If
                End If
                '規制レジスタボックス以外設定化の死守チェック完了後セル以外値設定で再描画する
                DrawRowNo()
            Else
                'コマンド追加に失敗した時の処理
                DeleteInputTextBox()
                _myOwner.NeptuneMsgBox(My.Resources.MSG_I_MistakeCmdInputPlace, MsgBoxStyle.Exclamation)
            End If
        End If
    End Sub

    Private Sub GridLadder_CellMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridLadder.CellMouseUp

        ' Applies the position recorded on mouse down, if there is one. Both markers are then
        ' reset to -1, so a later mouse up changes nothing unless a new position is recorded.
        If _forcusColumn >= 0 AndAlso _forcusRow >= 0 Then
            GridLadder.CurrentCell = GridLadder(_forcusColumn, _forcusRow)
        End If
        _forcusColumn = -1
        _forcusRow = -1
    End Sub

#End Region

#Region "Ladder Area DoubleClick Proc"

    Private Sub GridLadder_CellMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles GridLadder.CellMouseDoubleClick
        ' The register text box opens on a double-click only when no palette command is armed.
        ' Unlike the Enter key, this path doesn't check CanEditFlg.
        If SelectCmdNo = 0 Then ShowInputTextBox(e.RowIndex, e.ColumnIndex)
    End Sub
#End Region

#Region "Ladder Area Mouse Event"
    Private Sub GridLadder_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GridLadder.CellMouseEnter
        ' The cursor follows the armed palette command each time the pointer enters a cell. It
        ' goes back to the default cursor when the pointer leaves the grid.
        Me.Cursor = GetCmdPaletteCursol(SelectCmdNo)
    End Sub
    Private Sub GridLadder_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridLadder.MouseLeave
        Me.Cursor = New Cursor(Cursors.Default.Handle)
    End Sub
#End Region

#Region "Ladder Area Comment"
    '----------------------------------------------------------------------
    ' Function  : GridLadder_RowPostPaint
    ' Title     : gridLadder表示行イベント着弾関数
    ' Argument  : sender     in            DataGridView.RowPostPaintイベントから渡される
    '           : e          in            DataGridView.RowPostPaintイベントから渡される
    ' Return    : None
    '----------------------------------------------------------------------
    Private Sub GridLadder_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles GridLadder.RowPostPaint
        ' Runs after the row's cells are painted, so the comment is drawn on top of the ladder
        ' symbols. Rows whose comment is Nothing or empty are skipped.
        If Not String.IsNullOrEmpty(LadderCampasData(CType(SelectSheetType, Int32)).RowComment(e.RowIndex)) Then
            Dim textSize As Size = TextRenderer.MeasureText(LadderCampasData(CType(SelectSheetType, Int32)).RowComment(e.RowIndex), CommentFont)
            ' The text starts at the left edge of the first column, shifted by the horizontal
            ' scroll, and is centered vertically. For example, a row 40 high with text 14 high
            ' starts at Top + 13.
            Dim x2 As Single = GridLadder.RowHeadersWidth - GridLadder.HorizontalScrollingOffset
            Dim y2 As Single = e.RowBounds.Top + (e.RowBounds.Height - textSize.Height) / 2
            ' The visible columns' widths are summed here: Mono's GetColumnsWidth(Visible) gives 0, which clipped the comment away.
            Dim x3 As Single = GridLadder.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).Sum(Function(c) c.Width) - GridLadder.HorizontalScrollingOffset
            Dim y3 As Single = e.RowBounds.Height
            Dim rect As New RectangleF(x2, y2, x3, y3)
            ' A rectangle for clipping only the affected area
            Dim rectFirstClip As RectangleF = rect
            ' Save the clip bounds so we can restore them after painting.
            Dim containerGrid As RectangleF = e.Graphics.ClipBounds
            ' Use the existing value for the width in the clipping rectangle
            Dim RowHeaderWidth As Integer = 0
            RowHeaderWidth = GridLadder.RowHeadersWidth
            ' Narrows the clip on the left so the comment never covers the row header. With a
            ' header 50 wide and a scroll offset of 30, rect.X is 20, the width shrinks by 30 and
            ' X becomes 50, so the right edge stays where it was.
            rectFirstClip.Width = rectFirstClip.Width - (RowHeaderWidth - rectFirstClip.X)
            ' Set the clip behind the row header.
            rectFirstClip.X = RowHeaderWidth
            ' The narrowed clip is in force only for the DrawString call. The saved bounds are
            ' restored afterwards so later painting in this event isn't cut.
            e.Graphics.SetClip(rectFirstClip)
            ' Draw the text.
            e.Graphics.DrawString(LadderCampasData(CType(SelectSheetType, Int32)).RowComment(e.RowIndex), CommentFont, CommentBrush, rect)
            ' restore the one-time-clip to the original clip bounds
            e.Graphics.SetClip(containerGrid)
        End If
    End Sub
#End Region

#Region "Ladder Area Paint"

    ''' <summary>
    ''' ラダー描画
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridLadder_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles GridLadder.CellPainting
        'RowIndexのチェックを行う(GridLadder.RowCount<=e.RowIndex)
        If (e.ColumnIndex >= 0 AndAlso e.RowIndex >= 0 AndAlso (e.PaintParts And DataGridViewPaintParts.Border) = DataGridViewPaintParts.Border) Then
            ' Paints every part except the focus rectangle first, then the dashed border and the
            ' edge rails, then the focus on top. Handled is set at the end so the grid doesn't
            ' paint over the custom drawing.
            e.Paint(e.ClipBounds, e.PaintParts And Not DataGridViewPaintParts.Focus)

            Dim myPen As Pen = New Pen(CELL_BORDER_COLOR)
            myPen.DashStyle = DashStyle.Dash
            e.Graphics.DrawRectangle(myPen, e.CellBounds)
            myPen.Dispose()
            ' The first column gets a 3-pixel line at its left edge and the last column one at its
            ' right edge, forming the two vertical rails of the ladder.
            If (e.ColumnIndex = 0 Or e.ColumnIndex = GridLadder.ColumnCount - 1) Then
                Dim p As New Pen(Color.DarkGray, 3)
                Dim x As Integer
                If (e.ColumnIndex = 0) Then
                    x = e.CellBounds.X
                Else
                    x = e.CellBounds.X + e.CellBounds.Width
                End If
                e.Graphics.DrawLine(p, x, e.CellBounds.Y, x, (e.CellBounds.Y + e.CellBounds.Height))
                p.Dispose()
            End If
            e.Paint(e.ClipBounds, (e.PaintParts And DataGridViewPaintParts.Focus))
            Dim myCellRect As Rectangle
            Dim tmpCmdInfo As TS_LADDER_COMMAND?

            'コマンドを描画
            myCellRect = New Rectangle(e.CellBounds.Location.X, e.CellBounds.Location.Y, e.CellBounds.Width, CELL_HEIGHT_NORMAL)
            ' Drawing is limited to CELL_HEIGHT_NORMAL from the cell's top, whatever the row
            ' height. The layers go in this order: command, option, OR connection, register name,
            ' and the monitor value only when detail display is checked.
            DrawCommand(LadderCampasData(CType(SelectSheetType, Int32)).CellInfo(e.RowIndex, e.ColumnIndex), myCellRect, e.Graphics)
            With substanceOwner
                ' The option layer uses the core command info for this cell position, which may
                ' differ from what DrawCommand resolves from commandNo and CustomName.
                tmpCmdInfo = .GetCoreCommandInfo(LadderCampasData(CType(SelectSheetType, Int32)), e.RowIndex, e.ColumnIndex, 0, "", L5A_MNG.IL5A_Host.DLLType.NONE)
                'オプションを描画
                DrawOption(tmpCmdInfo, LadderCampasData(CType(SelectSheetType, Int32)).CellInfo(e.RowIndex, e.ColumnIndex).myOrder, myCellRect, e.Graphics)
                DrawORConnectLine(LadderCampasData(CType(SelectSheetType, Int32)).CellInfo(e.RowIndex, e.ColumnIndex), myCellRect, e.Graphics)
                DrawRegisterName(LadderCampasData(CType(SelectSheetType, Int32)).CellInfo(e.RowIndex, e.ColumnIndex).commandNo, LadderCampasData(CType(SelectSheetType, Int32)).CellInfo(e.RowIndex, e.ColumnIndex).CustomName, LadderCampasData(CType(SelectSheetType, Int32)).CellInfo(e.RowIndex, e.ColumnIndex).regesterName, myCellRect, e.Graphics)
                If DetailDisplayToolStripMenuItem.Checked = True Then
                    DrawMonitorValue(LadderCampasData(CType(SelectSheetType, Int32)).CellInfo(e.RowIndex, e.ColumnIndex).commandNo, LadderCampasData(CType(SelectSheetType, Int32)).CellInfo(e.RowIndex, e.ColumnIndex).CustomName, LadderCampasData(CType(SelectSheetType, Int32)).CellInfo(e.RowIndex, e.ColumnIndex).MonitorValue, LadderCampasData(CType(SelectSheetType, Int32)).CellInfo(e.RowIndex, e.ColumnIndex).RegType, myCellRect, e.Graphics)
                End If
                e.Handled = True
            End With
        End If
    End Sub
    ''' <summary>
    ''' GridLadderがスクロールされた社の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GridLadder_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles GridLadder.Scroll
        ' Any scroll removes the input text box. Horizontal scrolls invalidate the whole grid,
        ' because RowPostPaint places comments using HorizontalScrollingOffset.
        DeleteInputTextBox()
        If e.ScrollOrientation = ScrollOrientation.HorizontalScroll Then
            GridLadder.Invalidate()
        End If
    End Sub

#End Region

#Region "Selection Changeed"
    Private Sub GridLadder_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridLadder.SelectionChanged
        ' On the program form, and only while _typeSetFlag is set, the row insert and delete items
        ' are enabled. This handler never disables them.
        If _formType = ShowFormType.LadderProgramForm Then
            If _typeSetFlag Then
                Dim b As Boolean = True
                '行挿入、行削除
                InsertRowToolStripMenuItem.Enabled = b
                DeleteRowToolStripMenuItem.Enabled = b
            End If
        End If

    End Sub

#End Region

#Region "Paint Ladder Cell"

    ''' <summary>
    ''' コマンドの描画処理を行う
    ''' </summary>
    ''' <param name="drawCellInfo">描画を行うセル情報</param>
    ''' <param name="drawRect">描画範囲</param>
    ''' <param name="g">描画を行う器</param>
    ''' <returns>
    ''' </returns>
    ''' <remarks></remarks>
    Private Function DrawCommand( _
                            ByVal drawCellInfo As CellInfomation, _
                            ByVal drawRect As Rectangle, _
                            ByVal g As Graphics _
                            ) As Boolean

        With drawCellInfo
            ' A cell whose commandNo is 0 draws nothing and returns True.
            If .commandNo <> 0 Then
                'コマンドコードから、コマンド情報を生成する。

                Dim cmdInfo As TS_LADDER_COMMAND? = substanceOwner.GetCommandInfo(.commandNo, .CustomName, "", L5A_MNG.IL5A_Host.DLLType.NONE)


                ' A command that can't be resolved still returns True. False can come only from
                ' DrawCommandName.
                If cmdInfo Is Nothing Then Return True
                Dim MonitorValue As Double = 0
                ' The monitor text is parsed as decimal first and falls back to
                ' ChangeValueHexToDec. So "12" is read as twelve, while "1A" goes through the hex
                ' converter.
                If Double.TryParse(.MonitorValue, MonitorValue) = False Then
                    MonitorValue = ChangeValueHexToDec(.MonitorValue)
                End If

                Dim alreadyDraw As Boolean = False

                ' On the monitor form, commands whose MonitorImg is neither -1 nor -2 show their
                ' monitor image when active. That means a value of 1 or more normally, or exactly
                ' 0 for commands flagged isNegativeLogic.
                If FormType = ShowFormType.LadderMonitor And cmdInfo.Value.MonitorImg <> -2 And cmdInfo.Value.MonitorImg <> -1 Then
                    If (cmdInfo.Value.SpecialProcess And CommandSpecialProcess.isNegativeLogic) > 0 Then
                        If (MonitorValue = 0) Then
                            g.DrawImageUnscaled(ImageListMonitor.Images(cmdInfo.Value.MonitorImg), drawRect)
                            alreadyDraw = True
                        End If
                    Else
                        If (MonitorValue >= 1) Then
                            g.DrawImageUnscaled(ImageListMonitor.Images(cmdInfo.Value.MonitorImg), drawRect)
                            alreadyDraw = True
                        End If
                    End If
                End If
                ' If no monitor image was drawn, the normal CmdImage is drawn, but only for
                ' indexes 0 through 8.
                If alreadyDraw = False Then
                    If cmdInfo.Value.CmdImage > -1 And cmdInfo.Value.CmdImage <= 8 Then
                        g.DrawImageUnscaled(ImageListLadder.Images(cmdInfo.Value.CmdImage), drawRect)
                    End If
                End If

                ' The name is drawn over whichever image was drawn, and a failure there is passed
                ' on as False.
                If (Not (Me.DrawCommandName(cmdInfo.Value.CmdDisplaySign, drawRect, g, .CustomName))) Then
                    Return False
                End If

            End If
        End With
        Return True
    End Function

    ''' <summary>
    ''' オプションを描画する
    ''' </summary>
    ''' <param name="coreCmdInfo">描画するコマンド情報</param>
    ''' <param name="MyOrder">描くオペレーション値</param>
    ''' <param name="drawRect">描画範囲</param>
    ''' <param name="g">描画を行う器</param>
    ''' <returns>
    ''' </returns>
    ''' <remarks></remarks>
    Private Function DrawOption(ByVal coreCmdInfo As TS_LADDER_COMMAND?, ByVal MyOrder As Integer, ByVal drawRect As Rectangle, ByVal g As Graphics) As Boolean

        ' Returns False without drawing when there is no command info. Otherwise it returns True,
        ' even when nothing is drawn.
        If coreCmdInfo.HasValue = False Then
            Return False
        End If


        ' Options are drawn only on cells whose order is outputPoint.
        If MyOrder = CellOrderType.outputPoint Then

            With coreCmdInfo.Value
                ' Draws an upward arrow in a 14 by 14 box offset 4,3 from the cell. The vertical
                ' stem sits at X + 11 from Y + 3 to Y + 17, and the two diagonals run from (X + 4,
                ' Y + 10) and (X + 18, Y + 10) up to the tip at (X + 11, Y + 3).
                If .IsStandUpCmd Then
                    ''立ち上がりコマンド
                    Dim dP As Pen = New Pen(OptionBrush, 1)
                    ''描画線始点(上)
                    Dim startLineTopY As Single = drawRect.Y + 3
                    Dim startLineTopX As Single = drawRect.X + 4
                    ''描画線終点(上)
                    Dim endLineTopX As Single = drawRect.X + 18
                    Dim endLineBottomY As Single = drawRect.Y + 17

                    '縦の線の描画
                    g.DrawLine(dP, (startLineTopX + endLineTopX) / 2, startLineTopY, (startLineTopX + endLineTopX) / 2, endLineBottomY)
                    '左横の線を引く
                    g.DrawLine(dP, startLineTopX, (startLineTopY + endLineBottomY) / 2, (startLineTopX + endLineTopX) / 2, startLineTopY)
                    '右横の線を引く
                    g.DrawLine(dP, endLineTopX, (startLineTopY + endLineBottomY) / 2, (startLineTopX + endLineTopX) / 2, startLineTopY)
                    dP.Dispose()
                End If

                ' The data type label, INT or BIT, is drawn at offset 20,4. Any other data type
                ' gets no label.
                If .CmdDataType = IL5A_LAD.LADDERCMD_DATATYPE.iword Then
                    '対象レジスタがINT型である
                    Dim myx As Single = drawRect.X + 20
                    Dim myy As Single = drawRect.Y + 4
                    g.DrawString("INT", OptionFont, OptionBrush, myx, myy)
                ElseIf .CmdDataType = IL5A_LAD.LADDERCMD_DATATYPE.bit Then
                    '対象レジスタがBIT型である
                    Dim myx As Single = drawRect.X + 20
                    Dim myy As Single = drawRect.Y + 4
                    g.DrawString("BIT", OptionFont, OptionBrush, myx, myy)
                End If

            End With

        End If

        Return True

    End Function
    ''' <summary>
    ''' コマンド文字列を描画する
    ''' </summary>
    ''' <param name="cmdName">描画する文字列</param>
    ''' <param name="drawRect">描画範囲</param>
    ''' <param name="g">描画を行う器</param>
    ''' <returns>
    ''' </returns>
    ''' <remarks></remarks>
    Private Function DrawCommandName(ByVal cmdName As String, _
                                     ByVal drawRect As Rectangle, _
                                     ByVal g As Graphics, ByVal CustomLaddername As String) As Boolean

        Dim iStart As Single = 0.0F
        Dim jStart As Single = 0.0F
        Dim displayCMDName As String

        ' A name equal to No draws nothing and counts as success.
        If cmdName.Equals(No) Then Return True

        ' Names containing "Disp_" are treated as resource keys and looked up in the resource
        ' manager. An exception during the lookup makes the function return False, which
        ' DrawCommand passes on.
        If cmdName.IndexOf("Disp_") >= 0 Then
            Try
                displayCMDName = My.Resources.ResourceManager.GetString(cmdName)
            Catch ex As Exception
                Return False
            End Try
        Else
            displayCMDName = cmdName
        End If
        ' Any custom name that isn't Nothing, even an empty one, replaces the resolved name
        ' completely.
        If Not IsNothing(CustomLaddername) Then
            displayCMDName = CustomLaddername
        End If
        'TextRenderer.MeasureText で文字列サイズを取得
        Dim sz As Size = Windows.Forms.TextRenderer.MeasureText(displayCMDName, CommandFont)
        '表示する文字列の中心にdrawRectを持ってくる
        jStart = CSng(drawRect.Y + (drawRect.Height - sz.Height) / 2)
        iStart = CSng(drawRect.X + (drawRect.Width - sz.Width) / 2)
        g.DrawString(displayCMDName, CommandFont, CommandBrush, iStart, jStart)

        Return True

    End Function

#End Region

End Class

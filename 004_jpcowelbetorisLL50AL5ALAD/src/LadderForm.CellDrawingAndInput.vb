' Draws register names, monitor values and OR connection lines into ladder grid cells, and runs
' the in-place TextBox editor for register names and row comments. SetTextToLadderGrid places a
' TextBox over a cell, stores the row, column and edit kind in its Tag and saves the starting text
' in BeforeTextValue. Enter, Escape or validation then call txtInput_Fixation, which writes
' through SetRegisterValue, removes the box and can chain to the next input cell found by
' GetPlaceSetTextBox. While a box is open CanEditFlg is False and the grid scroll bar, menu bar
' and edit tool bar are disabled until fixation succeeds. Command metadata from
' substanceOwner.GetCommandInfo decides layout and editability, and SetAutoComplete builds the
' per-register-type suggestion lists the editor uses.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class LadderForm
    Inherits Form

#Region "ラダープログラム実行画面のセル描画"

    ''' <summary>
    ''' LDレジスタ名描画
    ''' </summary>
    ''' <param name="commandNo">コマンド番号</param>
    ''' <param name="commandName">コマンド名</param>
    ''' <param name="registerName">LDレジスタ名</param>
    ''' <param name="drawRect">描画範囲座標</param>
    ''' <param name="g">外部で発行されたGraphicsオブジェクト(e.graphics)
    '''                 (Onpaintイベントハンドラで受領されたオブジェクト(寿命がイベントハンドラコード実行の間に制約される))</param>
    ''' <returns>Ture:処理完了 / False: 表示エラー(Formにロック掛け)</returns>
    ''' <remarks></remarks>
    Private Function DrawRegisterName(ByVal commandNo As Integer, ByVal commandName As String, ByVal registerName As String, _
                    ByVal drawRect As Rectangle, ByVal g As Graphics) As Boolean


        ' 文字描画座標
        Dim x As Single = 0
        Dim y As Single = 0
        Dim textSize As Size
        ' コマンド実行パラメータを取得
        Dim cmdInfo As TS_LADDER_COMMAND? = Nothing


        ' Every exit of this function returns True, so callers never see the False case described
        ' in the header; an empty name simply draws nothing.
        If String.IsNullOrEmpty(registerName) Then
            Return True
        End If


        ' "空"セルは対象外
        If commandNo = 0 Then
            ' Command number 0 is an empty cell, which has no register label even if a name is
            ' stored.
            Return True
        End If

        ' ラダープログラム実行画面用コマンド情報を取得
        cmdInfo = substanceOwner.GetCommandInfo(commandNo, commandName, "", DLLType.none)
        ' エラー
        If cmdInfo.HasValue = False Then
            ' Without command info there is no SpecialProcess flag to choose the vertical layout,
            ' so the cell is left blank.
            Return True
        End If

        ' TextRenderer measures in whole pixels with the same font used for drawing, so the
        ' centring below matches the drawn text width.
        textSize = TextRenderer.MeasureText(registerName, RegisterFont)

        ' Bit 1024 of SpecialProcess selects vertical centring; without it the name sits 5 pixels
        ' below the cell top. Example: Y=20, Height=40, text height 12 gives y = 20 + (40-12)/2 =
        ' 34 when the bit is set, or 25 when it is not.
        If (cmdInfo.Value.SpecialProcess And 1024) = 0 Then
            ' レジスタ名上寄せ
            y = drawRect.Y + 5
        Else
            ' レジスタ名中央表示
            y = drawRect.Y + (drawRect.Height - textSize.Height) / 2
        End If
        ' レジスタ名全体中央表示
        x = drawRect.X + (drawRect.Width - textSize.Width) / 2


        ' 描画
        g.DrawString(registerName, RegisterFont, RegisterBrush, x, y)

        Return True
    End Function

    ''' <summary>
    ''' LDレジスタ内容描画
    ''' </summary>
    ''' <param name="commandNo">コマンド番号</param>
    ''' <param name="commandName">コマンド名</param>
    ''' <param name="MonitorValue">LDレジスタ内容</param>
    ''' <param name="drawRect">描画範囲座標</param>
    ''' <param name="g">外部で発行されたGraphicsオブジェクト(e.graphics)
    '''                 (Onpaintイベントハンドラで受領されたオブジェクト(寿命がイベントハンドラコード実行の間に制約される))</param>
    ''' <returns>Ture:処理完了 / False: 表示エラー(Formにロック掛け)</returns>
    ''' <remarks></remarks>
    Private Function DrawMonitorValue(ByVal commandNo As Integer, ByVal commandName As String, ByVal MonitorValue As String, ByVal InputRegType As InputRegisterType, _
                    ByVal drawRect As Rectangle, ByVal g As Graphics) As Boolean

        ' ラダープログラム実行画面用コマンド情報を取得
        Dim cmdInfo As TS_LADDER_COMMAND? = substanceOwner.GetCommandInfo(commandNo, commandName, "", DLLType.none)
        ' エラー
        If cmdInfo.HasValue = False Then
            ' Like DrawRegisterName, every path returns True; each guard below only suppresses
            ' drawing.
            Return True
        End If

        ' 特別処理でモニタレジスタ表示しない場合も対象外
        If cmdInfo.Value.MonitorImg <> -1 Then
            ' A MonitorImg of -1 marks commands that show the monitored value as text; any other
            ' value means the value is not drawn as text here.
            Return True
        End If

        ' タイマクロックは対象外
        If InputRegType = InputRegisterType.TimerClock Then
            ' Timer clock registers are skipped even when a monitor string is supplied.
            Return True
        End If

        ' モニタ値なしは対象外
        If String.IsNullOrEmpty(MonitorValue) Then
            Return True
        End If


        Dim x As Single = 0
        Dim y As Single = 0
        Dim textSize As Size
        textSize = TextRenderer.MeasureText(MonitorValue, MonitorFont)
        ' レジスタ値表示座標設定
        y = drawRect.Y + POST_DRAW_MONITOR_Y
        x = drawRect.X + (drawRect.Width - textSize.Width) / 2

        ' 描画
        g.DrawString(MonitorValue, MonitorFont, MonitorBrush, x, y)

        Return True
    End Function

    ''' <summary>
    ''' OR接続線表示
    ''' </summary>
    ''' <param name="cellInfo">セル情報オブジェクト</param>
    ''' <param name="drawRect">描画範囲座標</param>
    ''' <param name="g">外部で発行されたGraphicsオブジェクト(e.graphics)
    '''                 (Onpaintイベントハンドラで受領されたオブジェクト(寿命がイベントハンドラコード実行の間に制約される))</param>
    ''' <returns>Ture:処理完了 / False: 表示エラー(Formにロック掛け)</returns>
    ''' <remarks></remarks>
    Private Function DrawORConnectLine(ByVal cellInfo As CellInfomation, ByVal drawRect As Rectangle, ByVal g As Graphics) As Boolean
        ' ライン情報取得
        If (cellInfo.isUpLine = True And cellInfo.isDownLine = True) Then
            ' 上下両方
            ' ラダープログラム実行画面用コマンド情報を取得
            Dim cmdInfo As TS_LADDER_COMMAND? = substanceOwner.GetCommandInfo(LadderCommand.CONNECT_UP_DOWN, "", "", DLLType.none)
            ' 取得できた場合のみ描画
            If cmdInfo.HasValue Then
                ' The three branches are exclusive and checked in order, so a cell with both flags
                ' gets only the combined up-down image, never the separate up and down images; a
                ' cell with neither flag draws no line.
                g.DrawImageUnscaled(ImageListLadder.Images(cmdInfo.Value.CmdImage), drawRect)
            End If
        ElseIf cellInfo.isUpLine = True Then
            ' 上段
            ' ラダープログラム実行画面用コマンド情報を取得
            Dim cmdInfo As TS_LADDER_COMMAND? = substanceOwner.GetCommandInfo(LadderCommand.CONNECT_UP, "", "", DLLType.none)
            ' 取得できた場合のみ描画
            If cmdInfo.HasValue Then
                g.DrawImageUnscaled(ImageListLadder.Images(cmdInfo.Value.CmdImage), drawRect)
            End If
        ElseIf cellInfo.isDownLine = True Then
            ' 下段
            ' ラダープログラム実行画面用コマンド情報を取得
            Dim cmdInfo As TS_LADDER_COMMAND? = substanceOwner.GetCommandInfo(LadderCommand.CONNECT_DOWN, "", "", DLLType.none)
            ' 取得できた場合のみ描画
            If cmdInfo.HasValue Then
                g.DrawImageUnscaled(ImageListLadder.Images(cmdInfo.Value.CmdImage), drawRect)
            End If
        End If

        'ブレークポイント表示 >>
        If FormType = ShowFormType.LadderMonitor Then
            ' The extra image is drawn only on the monitor screen with the detail display menu
            ' item present and checked; the Nothing check keeps an absent menu item from throwing.
            If (IsNothing(DetailDisplayToolStripMenuItem) = False AndAlso DetailDisplayToolStripMenuItem.Checked = True) Then
                If cellInfo.isDownLine Then

                    ' The rectangle starts at the bottom edge of the cell and is 19 pixels high,
                    ' so the image lands in the space just below a cell whose line runs downward.
                    Dim cellSpaseRect As New Rectangle
                    cellSpaseRect.X = drawRect.X
                    cellSpaseRect.Y = drawRect.Y + drawRect.Height
                    cellSpaseRect.Width = drawRect.Width
                    cellSpaseRect.Height = 19

                    ' DrawImageUnscaled uses only the rectangle's location, so the image keeps its
                    ' own size regardless of the 19-pixel height.
                    g.DrawImageUnscaled(My.Resources._004GIF, cellSpaseRect)

                End If
            End If
        End If
        'ブレークポイント表示 <<

        Return True
    End Function

    ''' <summary>
    ''' Clears every row header first so rows that were numbered before and are now past the last
    ''' used row lose their number, then numbers only the rows in use.
    ''' </summary>
    Public Sub DrawRowNo()
        'Control.Update()通る度に初期化
        For index As Integer = 0 To GridLadder.Rows.Count - 1
            GridLadder.Rows(index).HeaderCell.Value = String.Empty
        Next
        ' MaxInputRow of the selected sheet gives the count of rows to number; with 3 the headers
        ' become 001, 002 and 003, and 0 leaves every header empty.
        _useRowNo = LadderCampasData(SelectSheetType).MaxInputRow()


        For index As Integer = 0 To _useRowNo - 1
            ' 行番号
            GridLadder.Rows(index).HeaderCell.Value = (index + 1).ToString("000")
        Next

    End Sub

#End Region

    ''' <summary>
    ''' A resize can reset the grid's controls, so their enabled state is re-applied, but only while
    ''' editing is allowed; while an input TextBox is open CanEditFlg is False and nothing is
    ''' changed.
    ''' </summary>
    Private Sub GridLadder_SizeChanged(sender As Object, e As System.EventArgs) Handles GridLadder.SizeChanged
        If CanEditFlg = True Then
            SetEnabledGridScrolBar(CanEditFlg)
            SetEnabledLadderProgramMenuBar(CanEditFlg)
            SetEnabledLadderProgramEditToolBar(CanEditFlg)
        End If
    End Sub

    ''' <summary>
    ''' GridLadderのプロパティ設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetGridLadderPropaty()
        ' Fixes the grid shape: 11 columns by 200 rows, no user resizing, adding, deleting or
        ' reordering, and read-only cells because editing happens in a separate TextBox.
        With GridLadder
            .Location = New Point(0, 0)
            .Dock = DockStyle.Fill
            .CellBorderStyle = DataGridViewCellBorderStyle.None
            .DefaultCellStyle.WrapMode = DataGridViewTriState.True

            ' 表全体のヘッダーは無し
            .ColumnHeadersVisible = False
            ' 行選択時の色
            .RowsDefaultCellStyle.SelectionBackColor = CELL_SELECTION_BACKCOLOR
            ' 通常は編集読み取り専用
            .ReadOnly = True
            ' 行とコラムのリサイズ設定
            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            ' 行と列の追加、削除無効
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            ' 列の順番変更無効
            .AllowUserToOrderColumns = False

            ' 列数設定(変更不能)
            .ColumnCount = 11
            ' 行数設定(変更不能)
            .RowCount = 200


            ' 行高さ設定(初期値)
            For i As Integer = 0 To .RowCount - 1
                ' Every row starts at CELL_HEIGHT_NORMAL; column widths are likewise set to
                ' CELL_WIDTH, which the editor also uses for its TextBox width.
                .Rows(i).Height = CELL_HEIGHT_NORMAL
            Next

            ' 列幅設定(初期値)
            For intCol As Integer = 0 To .Columns.Count - 1
                .Columns(intCol).Width = CELL_WIDTH
            Next

            ' 行ヘッダーの幅
            .RowHeadersWidth = ROW_HEADER_WIDTH
            ' ヘッダースタイルを非表示->row deader item selected -> blue
            .EnableHeadersVisualStyles = False
            ' Turning off header visual styles lets the row header use the same selection and back
            ' colours as the cells.
            .RowHeadersDefaultCellStyle.SelectionBackColor = .RowsDefaultCellStyle.SelectionBackColor
            ' back color -> gray
            .RowHeadersDefaultCellStyle.BackColor = .RowsDefaultCellStyle.BackColor
            .RowHeadersDefaultCellStyle.SelectionForeColor = .RowsDefaultCellStyle.SelectionForeColor
            .RowsDefaultCellStyle.ForeColor = .RowsDefaultCellStyle.ForeColor

            ' ユーザーによる行リサイズを不可にする
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            ' no data ,la... ,background -> Black
            .BackgroundColor = Color.White

        End With
    End Sub
    ''' <summary>
    ''' Remembers the current cell per tab in a Static Hashtable keyed by the grid parent's Name,
    ''' moves the grid to the given tab, and restores that tab's remembered cell or cell (0, 0) if
    ''' none was stored.
    ''' </summary>
    Private Sub ChangeMdiParentTab(ByVal MdiTab As Windows.Forms.TabPage)

        Static MouseSelectedCell As New Hashtable
        Dim selectedKey As String
        Dim rowIndex As Integer
        Dim colIndex As Integer

        selectedKey = GridLadder.Parent.Name
        ' Remove before Add avoids the duplicate-key exception Hashtable.Add throws when the tab
        ' was stored before; Remove on a missing key does nothing.
        MouseSelectedCell.Remove(selectedKey)
        MouseSelectedCell.Add(selectedKey, GridLadder.CurrentCell)

        GridLadder.Parent = MdiTab
        selectedKey = GridLadder.Parent.Name

        ' The cell saved for the tab being opened is restored.
        rowIndex = 0
        colIndex = 0
        If MouseSelectedCell.ContainsKey(selectedKey) Then
            rowIndex = DirectCast(MouseSelectedCell(selectedKey), DataGridViewCell).RowIndex
            colIndex = DirectCast(MouseSelectedCell(selectedKey), DataGridViewCell).ColumnIndex
        End If


        ' 選択中セル解除
        CellSelect(rowIndex, rowIndex, colIndex, colIndex)
        ' The current cell is first moved away from the target so that setting it back always
        ' changes it and re-applies the selection; when the target is already the bottom-right
        ' cell, its left neighbour is used as the detour instead.
        If (GridLadder.CurrentCell.ColumnIndex = GridLadder.ColumnCount - 1 And GridLadder.CurrentCell.RowIndex = GridLadder.RowCount - 1) Then
            ' 右下端を選択中の場合：一度その左隣のセルに変更（再描画によって無効化を防ぐ）
            GridLadder.CurrentCell = GridLadder(GridLadder.ColumnCount - 2, GridLadder.RowCount - 1)
        Else
            ' 右下端以外を選択中の場合：一度右下端セルに変更（再描画によって無効化を防ぐ）
            GridLadder.CurrentCell = GridLadder(GridLadder.ColumnCount - 1, GridLadder.RowCount - 1)
        End If

        ' 再描画によって無効化されたセル選択を再設定
        GridLadder.CurrentCell = GridLadder(colIndex, rowIndex)

        ' On the monitor screens the highlighted selection is cleared after the current cell is
        ' restored, so only the current-cell position is kept.
        If (FormType = ShowFormType.LadderMonitor Or FormType = ShowFormType.LadderDebugMonitor) Then
            ' モニタリング中は選択状態の解除も行う
            ' （ラダー編集時に選択状態になっている状態で　モニタリングを行った場合は選択状態を保持する）
            GridLadder.ClearSelection()
        End If


    End Sub
    ''' <summary>
    ''' Opens the in-place editor for one cell and returns True when a TextBox was created; it
    ''' returns False for column -1, missing command info or an empty command, and leaves txtInput
    ''' untouched then.
    ''' </summary>
    Private Function SetTextToLadderGrid(ByVal LadCampasData As LadderClass, ByRef txtInput As TextBox, ByVal colIndex As Integer, ByVal rowIndex As Integer) As Boolean

        If colIndex = -1 Then
            Return False
        End If
        ' コマンド実行パラメータを取得
        Dim cmdInfo As TS_LADDER_COMMAND? = substanceOwner.GetCommandInfo(LadCampasData.CellInfo(rowIndex, colIndex).commandNo, LadCampasData.CellInfo(rowIndex, colIndex).CustomName, "", DLLType.none)
        ' エラー
        If cmdInfo.HasValue = False Then
            Return False
        End If
        ' 何もなし
        If cmdInfo.Value.CmdNo = LadderCommand.NONE Then
            Return False
        End If

        ' 何かある場合
        Dim txtLocation As Point
        ' InputInfomation in the Tag carries the row, column and edit kind to txtInput_Fixation,
        ' which reads them after the user finishes.
        Dim info As New InputInfomation()
        Dim cnMenu As ContextMenuStrip
        info.ColIndex = colIndex
        info.RowIndex = rowIndex
        txtLocation = GetGridLocation()

        ' TextBoxのインスタンス化
        txtInput = New TextBox
        txtInput.Name = "txtInput"

        '17:デバイス変会期能追加 >>
        Dim pasteMenu As New ToolStripMenuItem
        ' The menu item stays hidden; it exists so the Ctrl+V shortcut on the TextBox is routed
        ' through pasteContextItem_Click, which filters clipboard text before pasting.
        pasteMenu.Text = "paste"
        pasteMenu.ShortcutKeys = CType((Keys.Control Or Keys.V), Keys)
        pasteMenu.Visible = False
        AddHandler pasteMenu.Click, AddressOf pasteContextItem_Click

        cnMenu = New ContextMenuStrip
        cnMenu.Items.Add(pasteMenu)
        txtInput.ContextMenuStrip = cnMenu
        ' The context menu is not owned by the TextBox, so it is disposed explicitly when the
        ' TextBox is disposed.
        AddHandler txtInput.Disposed, Sub(s As Object, ev As EventArgs) cnMenu.Dispose()
        '17:デバイス変会期能追加 <<

        ' Validatingイベントの追加
        AddHandler txtInput.Validating, AddressOf txtInput_Validating
        ' KeyDownイベントの追加
        AddHandler txtInput.KeyDown, AddressOf txtInput_KeyDown

        ' A comment command edits the whole row comment: IME is on unless the status disables it,
        ' and the box spans all columns starting at column 0 of the row.
        If cmdInfo.Value.CmdNo = LadderCommand.COMMENT Then

            Dim imeenable As System.Windows.Forms.ImeMode = Windows.Forms.ImeMode.On
            If _myOwner.L5AStatus.DisableImeMode = True Then
                imeenable = Windows.Forms.ImeMode.Disable
            End If

            ' コメントの編集
            txtInput.ImeMode = imeenable
            ' Width covers all 11 columns; the location adds the grid's offset from
            ' GetGridLocation to the column-0 cell rectangle so the box sits in form coordinates.
            txtInput.Width = CELL_WIDTH * GridLadder.ColumnCount
            txtInput.Location = New Point(GridLadder.GetCellDisplayRectangle(0, rowIndex, True).X + txtLocation.X, GridLadder.GetCellDisplayRectangle(0, rowIndex, True).Y + txtLocation.Y)

            txtInput.Text = LadCampasData.RowComment(rowIndex)

            ' TextBoxの値格納
            info.IsCellRange = False
            ' IsCellRange False marks this box as a comment edit, which changes validation, the
            ' error message and whether Enter chains to another cell.
            txtInput.Tag = info

            ' 現在の値を一時保持
            BeforeTextValue = txtInput.Text

            GridLadder.CurrentCell = GridLadder(0, rowIndex)
        Else
            ' レジスタ名の編集
            txtInput.ImeMode = Windows.Forms.ImeMode.Disable

            ' Register names are typed with IME disabled, one cell wide, with suggestions from the
            ' list matching the cell's register type; a type with no list gives Nothing and no
            ' suggestions.
            txtInput.Width = CELL_WIDTH
            txtInput.AutoCompleteMode = AutoCompleteMode.Suggest
            txtInput.AutoCompleteSource = AutoCompleteSource.CustomSource
            txtInput.AutoCompleteCustomSource = GetAutoCompleteListByRegType(LadCampasData.CellInfo(rowIndex, colIndex).RegType)
            ' TextBoxの設置座標・初期値設定

            GridLadder.CurrentCell = GridLadder(colIndex, rowIndex)
            ' セルの位置座標取得
            Dim cellBounds As Rectangle = GridLadder.GetCellDisplayRectangle(colIndex, rowIndex, True)
            'グリッドの座標分補正
            cellBounds.X = cellBounds.X + txtLocation.X
            ' GetCellDisplayRectangle is relative to the grid, so the grid offset is added to
            ' place the box on the form.
            cellBounds.Y = cellBounds.Y + txtLocation.Y
            ' 表示座標
            If (cmdInfo.Value.SpecialProcess And 1024) = 0 Then
                ' Bit 1024 mirrors DrawRegisterName: without it the box sits at the cell top, with
                ' it the box is centred vertically using the TextBox's own height.
                txtInput.Location = New Point(cellBounds.X, cellBounds.Y)
            Else
                ' レジスタ名中央表示
                txtInput.Location = New Point(cellBounds.X, CInt(cellBounds.Y + (cellBounds.Height - txtInput.Height) / 2))
            End If
            txtInput.Text = LadCampasData.CellInfo(rowIndex, colIndex).regesterName

            ' TextBoxの値格納
            info.IsCellRange = True
            ' BeforeTextValue, saved just below, is what Escape restores and what SetRegisterValue
            ' compares against to decide whether to save undo data.
            txtInput.Tag = info

            ' 現在の値を一時保持
            BeforeTextValue = txtInput.Text
        End If

        ' FormにTextBoxを追加
        Controls.Add(txtInput)
        ' The TextBox is added to the form, not the grid, so it is brought to the front to appear
        ' above the grid and then focused for typing.
        txtInput.BringToFront()

        ' TextBoxのキャレットをセット
        txtInput.Focus()

        ' 初期不能(txtinput表示中)
        CanEditFlg = False
        ' Grid scrolling, menus and edit tools stay disabled until txtInput_Fixation succeeds, so
        ' the cell under the box cannot move or change while it is open.
        SetEnabledGridScrolBar(CanEditFlg)
        SetEnabledLadderProgramMenuBar(CanEditFlg)
        SetEnabledLadderProgramEditToolBar(CanEditFlg)

        Return True
    End Function


    ''' <summary>
    ''' A sheet change sets isSheetCancelFlg to skip exactly one commit; the flag is reset here and
    ''' the box keeps focus with its text selected.
    ''' </summary>
    Private Sub txtInput_Validating(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim targetTextBox As TextBox = DirectCast(sender, TextBox)

        ' シート変更でのキャンセルの場合は確定処理を行わない
        If isSheetCancelFlg = True Then
            isSheetCancelFlg = False
            ' 再選択ができるように対策
            targetTextBox.SelectAll()
            targetTextBox.Focus()
            Return
        End If

        txtInput_Fixation(targetTextBox, False)
        ' Row numbers are recomputed after every commit attempt because a new register name or
        ' comment can change the highest used row.
        DrawRowNo()
    End Sub

    Private Sub txtInput_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            ' enterはフレームから消える
            Dim targetTextBox As TextBox = DirectCast(sender, TextBox)
            ' Enter commits with chaining enabled, so a valid non-empty register name opens the
            ' next input cell of the same command.
            txtInput_Fixation(targetTextBox, True)
            DrawRowNo()

        ElseIf e.KeyCode = Keys.Escape Then

            Dim targetTextBox As TextBox = DirectCast(sender, TextBox)
            ' Escape puts the saved text back and commits it without chaining; if that text fails
            ' validation the box stays open with the error message.
            targetTextBox.Text = BeforeTextValue
            txtInput_Fixation(targetTextBox, False)
            DrawRowNo()

        End If

    End Sub

    ''' <summary>
    ''' Commits the box's text: on success the box is removed and disposed and editing re-enabled;
    ''' on failure the box stays open and focused so the user must correct the value.
    ''' </summary>
    Private Function txtInput_Fixation(ByRef txtInput As TextBox, ByVal isShowNextTextBox As Boolean) As Boolean
        Dim info As InputInfomation = DirectCast(txtInput.Tag, InputInfomation)

        ' 変更後のデータを格納
        If SetRegisterValue(txtInput.Text, info.RowIndex, info.ColIndex, info.IsCellRange) Then

            ' 再描画
            GridLadder.InvalidateRow(info.RowIndex)

            Dim isSetTextBox As Boolean = False
            ' TextBoxを自動で開く場合、編集セル以降に入力中のTextBoxが有るかを確認

            If (String.IsNullOrEmpty(txtInput.Text) = False) Then
                isSetTextBox = True
            End If

            ' Formからのtxtinput削除
            Controls.Remove(txtInput)
            ' txtinput解放
            txtInput.Dispose()

            ' グリッドにフォーカス
            GridLadder.Focus()
            ' 編集可能
            CanEditFlg = True
            SetEnabledGridScrolBar(CanEditFlg)
            SetEnabledLadderProgramMenuBar(CanEditFlg)
            SetEnabledLadderProgramEditToolBar(CanEditFlg)

            ' 次のTextBoxを表示
            If (isShowNextTextBox And info.IsCellRange) Then
                If isSetTextBox Then
                    'TextBoxを設置する座標値
                    Dim placeX As Integer = GetPlaceSetTextBox(LadderCampasData(SelectSheetType), info.RowIndex, info.ColIndex, LadderCampasData(SelectSheetType).CellInfo(info.RowIndex, info.ColIndex).myOrder + 1)
                    If placeX <> -1 Then
                        ' 次のTextBoxを表示
                        SetTextToLadderGrid(LadderCampasData(SelectSheetType), txtRegister, placeX, info.RowIndex)
                    End If
                End If

            End If
            ' The chained SetTextToLadderGrid replaces txtRegister with a new TextBox and disables
            ' editing again.
            Return True
        Else
            'コメント行の終端文字まで含めてエラーとする
            If info.IsCellRange Then
                ' 現在の値に置き換え
                txtInput.Text = BeforeTextValue
            Else
                ' 文字列全選択
                txtInput.SelectAll()
            End If
            ' 再選択ができるように対策
            txtInput.Focus()
            ' 再描画
            GridLadder.InvalidateRow(info.RowIndex)

            ' Register-name failures revert to the saved text, comment failures keep the text
            ' selected, and each kind shows its own message.
            If (info.IsCellRange = True) Then
                _myOwner.NeptuneMsgBox(My.Resources.MSG_I_MistakeDeviceInputValue, MsgBoxStyle.Exclamation)
            Else
                _myOwner.NeptuneMsgBox(My.Resources.MSG_I_OverLengthComment, MsgBoxStyle.Exclamation)
            End If

            Return False
        End If
    End Function

    '17:デバイス変会期能追加 >>
    Private Sub pasteContextItem_Click(sender As Object, e As EventArgs)
        Dim val As String = String.Empty
        Dim result As Boolean = True
        If My.Computer.Clipboard.ContainsText Then
            val = My.Computer.Clipboard.GetText()


            If txtRegister.ImeMode = Windows.Forms.ImeMode.Disable Then
                ' ASCII 半角
                result = StringCheck.IsHankaku(val)
            End If


            If result = True Then
                txtRegister.Paste()
            End If


        End If
    End Sub
    '17:デバイス変会期能追加 <<

    Private Function SetRegisterValue(ByVal InputValue As String, ByVal RowIndex As Integer, ByVal ColIndex As Integer, ByVal isCellRange As Boolean) As Boolean
        ' レジスタ名変更
        If (isCellRange = True) Then
            ' An empty name clears the cell's register without validation; undo is saved only if
            ' there was a previous name, so clearing an already empty cell records nothing.
            If String.IsNullOrEmpty(InputValue) = True Then
                If (String.IsNullOrEmpty(BeforeTextValue) = False) Then
                    ' Undoデータを保存 変更前のtextboxの中身が空でない場合のみ
                    SetUndoData(True, True)
                End If

                ' 値の更新
                LadderCampasData(SelectSheetType).CellInfo(RowIndex, ColIndex).regesterName = InputValue
                Return True

            End If

            ' コマンド実行パラメータを取得
            Dim cmdInfo As TS_LADDER_COMMAND? = substanceOwner.GetCommandInfo(LadderCampasData(SelectSheetType).CellInfo(RowIndex, ColIndex).commandNo, LadderCampasData(SelectSheetType).CellInfo(RowIndex, ColIndex).CustomName, "", DLLType.none)
            ' エラー
            If cmdInfo.HasValue = False Then
                Return (False)
            End If

            'FMマークチェックだけ実行:非デバイス,データレジスタは編集不能
            If (cmdInfo.Value.SpecialProcess And 1) > 0 Then
                Return (False)
            End If

            'ラダー->プラグイン
            Dim result As Boolean = CanSetInputRegister(LadderCampasData(SelectSheetType).CellInfo(RowIndex, ColIndex).RegType, InputValue)

            If result = True Then

                If InputValue.Equals(BeforeTextValue) = False Then
                    ' Undoデータを保存 変更前のtext box の中身と現在でおくなったら
                    SetUndoData(True, True)
                End If

                ' 値の更新
                LadderCampasData(SelectSheetType).CellInfo(RowIndex, ColIndex).regesterName = InputValue

            Else
                Return False
            End If
        Else
            ' コメント変更
            If String.IsNullOrEmpty(InputValue) = True Then

                For col As Integer = 0 To GridLadder.ColumnCount - 1
                    ' 値の更新
                    LadderCampasData(SelectSheetType).CellInfo(RowIndex, col) = New CellInfomation()
                    LadderCampasData(SelectSheetType).RowComment(RowIndex) = String.Empty
                Next

            ElseIf StringCheck.GetByteCount(InputValue) <= POST_DRAW_MONITOR_Y Then
                ' Undo is saved only for a real change to a comment that was not empty before.
                If InputValue.Equals(BeforeTextValue) = False And String.IsNullOrEmpty(BeforeTextValue) = False Then
                    ' Undoデータを保存
                    SetUndoData(True, True)
                End If


                ' 値の更新
                LadderCampasData(SelectSheetType).RowComment(RowIndex) = InputValue


            Else
                Return False
            End If
        End If
        ' 確定処理
        Return True
    End Function

    ''' <summary>
    ''' Finds the grid column of the next editable part of the command containing the given cell, or
    ''' -1 when the core command is unknown or no later part is editable.
    ''' </summary>
    Private Function GetPlaceSetTextBox(ByVal LadCampasData As LadderClass, ByVal RowIndex As Integer, ByVal ColIndex As Integer, Optional ByVal FindStartColIndex As Integer = 0) As Integer
        '新規入力時のTextBoxを表示すべき座標を返す(NG:-1)
        Dim cmdInfo As TS_LADDER_COMMAND? = Nothing
        Dim cmdStructArray() As String
        'コア実行パラメータを取得
        Dim coreRes As TS_LADDER_COMMAND? = substanceOwner.GetCoreCommandInfo(LadCampasData, RowIndex, ColIndex, 0, "", DLLType.none)
        'エラー
        If coreRes.HasValue = False Then
            Return (-1)
        End If

        ' CmdStruct lists the command's parts separated by underscores, one per cell; each part's
        ' command info tells whether that cell takes input.
        cmdStructArray = Split(coreRes.Value.CmdStruct, "_")
        Dim intCmdNo As Integer
        For index As Integer = FindStartColIndex To cmdStructArray.Length - 1
            intCmdNo = GetInputCommandNo(cmdStructArray(index), coreRes.Value.CmdNo, index)
            cmdInfo = substanceOwner.GetCommandInfo(intCmdNo, coreRes.Value.CmdDisplaySign, "", DLLType.none)
            '表示用、モニタ値表示場所用のレジスタでなければ格納
            If (cmdInfo.Value.SpecialProcess And 1) = 0 Then
                ' Subtracting myOrder gives the command's first column, and adding the part index
                ' gives the target column. Example: ColIndex 5, myOrder 1 and the first editable
                ' part at index 2 give 5 - 1 + 2 = 6.
                Return (ColIndex - LadCampasData.CellInfo(RowIndex, ColIndex).myOrder + index)
            End If

        Next

        Return (-1)
    End Function

    ''' <summary>
    ''' Opens the editor only for a selected, non-empty cell whose command is not a plain connect
    ''' line and not a display-only register.
    ''' </summary>
    Private Sub ShowInputTextBox(ByVal rowIndex As Integer, ByVal colIndex As Integer)
        ' セルを選択中でなければ抜ける
        If rowIndex = -1 Or colIndex = -1 Then
            Return
        End If

        ' 何もないセルなら抜ける
        If LadderCampasData(SelectSheetType).CellInfo(rowIndex, colIndex).commandNo = LadderCommand.NONE Then
            Return
        End If

        ' コマンド実行パラメータを取得
        Dim cmdInfo As TS_LADDER_COMMAND? = substanceOwner.GetCommandInfo(LadderCampasData(SelectSheetType).CellInfo(rowIndex, colIndex).commandNo, LadderCampasData(SelectSheetType).CellInfo(rowIndex, colIndex).CustomName, "", DLLType.none)
        ' エラー
        If cmdInfo.HasValue = False Then
            Return
        End If
        ' コメントでない場合、端子部分を編集中は×、編集可能があるコメント部分は〇
        If cmdInfo.Value.CmdNo = LadderCommand.CONNECT Then
            Return
        End If
        '固定表示用のレジスタの場合×
        If (cmdInfo.Value.SpecialProcess And 1) = 1 Then
            Return
        End If


        ' レジスタ名編集
        SetTextToLadderGrid(LadderCampasData(SelectSheetType), txtRegister, colIndex, rowIndex)
    End Sub

#Region "IME Mode"
    ''' <summary>
    ''' Commits the first open input box with chaining enabled; if that commit opens a chained box,
    ''' the new one stays open because the loop exits after the first match.
    ''' </summary>
    Private Sub DeleteInputTextBox()
        ' 入力中のTextBox削除
        For Each ctrl As Control In Controls
            If ctrl.Name.Equals("txtInput") Then
                txtInput_Fixation(DirectCast(ctrl, TextBox), True)
                DrawRowNo()
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' Changes the IME mode of the first open input box, if any; without one the call does nothing.
    ''' </summary>
    Public Sub SetIMEMode(ByVal ime As ImeMode)

        ' 選択中ならime変更
        For Each ctrl As Control In Controls
            If ctrl.Name.Equals("txtInput") Then
                ctrl.ImeMode = ime
                Exit For
            End If
        Next
    End Sub
#End Region

#Region "新規入力時のオートコンプリート"

    ''' <summary>
    ''' Returns the suggestion list for a register type, or Nothing for NONE and any unlisted type,
    ''' which leaves the TextBox without suggestions.
    ''' </summary>
    Public Function GetAutoCompleteListByRegType(ByVal regType As InputRegisterType) As AutoCompleteStringCollection
        Select Case regType
            Case InputRegisterType.NONE 'なし
                Return Nothing
            Case InputRegisterType.L_Register 'L レジスタ
                Return LDRegList
            Case InputRegisterType.S_Register 'S レジスタ
                Return STRegList
            Case InputRegisterType.AtInput_Register '@ レジスタ(入力用)
                Return APPRegInputList
            Case InputRegisterType.AtOutput_Register '@ レジスタ(出力用)
                Return APPRegOutputList
            Case InputRegisterType.TimerClock 'タイマ レジスタ
                Return TimeClockRegList
            Case InputRegisterType.CNT 'カウンタ レジスタ
                Return TIMBitRegList
            Case InputRegisterType.TT '特殊 T/C レジスタ
                Return CNTBitRegList

            Case InputRegisterType.TT_BK 'TIMBk(タイマビットメモリバックアップ)レジスタ 
                Return TIMBit_BKRegList
            Case InputRegisterType.CT_BK 'CNTBk(カウンタビットメモリバックアップ)レジスタ 
                Return CNTBit_BKRegList

            Case Else

                Return Nothing

        End Select

    End Function

    ' オートコンプリート一覧を取得
    ''' <summary>
    ''' オートコンプリート一覧を取得
    ''' </summary>
    ''' <param name="paraVer">プラグインがサポートするパラメータバージョン</param>
    ''' <param name="nept">ネプチューンリソース(nothingの場合アクティブプラグインのネプチューンリソースを使用する)</param>
    ''' <param name="dllType">DLLタイプ(nothingの場合アクティブプラグイン種別)</param>
    ''' <remarks></remarks>
    Public Sub SetAutoComplete(ByVal paraVer As String, Optional ByVal nept As NeptuneResource = Nothing, Optional ByVal dllType As DLLType = DLLType.none)

        ' 各レジスタごとのオートコンプリートに表示すべきレジスタ名一覧：リスト新規生成
        LDRegList = New AutoCompleteStringCollection
        STRegList = New AutoCompleteStringCollection
        APPRegInputList = New AutoCompleteStringCollection
        APPRegOutputList = New AutoCompleteStringCollection
        TimeClockRegList = New AutoCompleteStringCollection
        TIMBitRegList = New AutoCompleteStringCollection
        CNTBitRegList = New AutoCompleteStringCollection
        TIMBit_BKRegList = New AutoCompleteStringCollection
        CNTBit_BKRegList = New AutoCompleteStringCollection

        ' With no resource given, the active resource from substanceOwner is used for the L, S and
        ' @ register lists.
        If IsNothing(nept) Then
            nept = substanceOwner.Nept
        End If

        ' AutoCompleteの更新
        LDRegList.AddRange(substanceOwner.GetMarkListForEnabledBit(RegisterEnabledBit.LRegisterEnabledBit, nept, True))
        STRegList.AddRange(substanceOwner.GetMarkListForEnabledBit(RegisterEnabledBit.SRegisterEnabledBit, nept, True))

        ' Input and output @ lists come from the same enabled-bit set and differ only in the last
        ' argument passed to GetMarkListForEnabledBit.
        APPRegInputList.AddRange(substanceOwner.GetMarkListForEnabledBit(RegisterEnabledBit.APPRegisterEnabledBit, nept, True))
        APPRegOutputList.AddRange(substanceOwner.GetMarkListForEnabledBit(RegisterEnabledBit.APPRegisterEnabledBit, nept, False))


        ' These lists depend on the parameter version and DLL type, not on the resource passed in.
        TimeClockRegList = GetTimeClockAutoComplete(paraVer, dllType)
        TIMBitRegList = GetTIMBitAutoComplete(paraVer, dllType)
        CNTBitRegList = GetCNTBitAutoComplete(paraVer, dllType)

        TIMBit_BKRegList = GetTIMBit_BKAutoComplete(paraVer, dllType)
        CNTBit_BKRegList = GetCNTBit_BKAutoComplete(paraVer, dllType)

    End Sub

    '16:ギャップラダー（タイマTn限定版） >>
    ' サンプリングクロックレジスタオートコンプリート一覧作成
    Private Function GetTimeClockAutoComplete(Optional ByVal DLLVer As String = "", Optional ByVal dllType As DLLType = DLLType.none) As AutoCompleteStringCollection

        ' Holds five clock signs looked up by parameter name for the given version and DLL type,
        ' in the order the comments list.
        Dim list As New AutoCompleteStringCollection

        list.Add(GetParaSignByName("PNO_SMPCLK", DLLVer, dllType)) 'サンプリングクロックの最小単位となる高速クロック
        list.Add(GetParaSignByName("PNO_CLK1", DLLVer, dllType)) '0.1秒クロック
        list.Add(GetParaSignByName("PNO_CLK2", DLLVer, dllType)) '0.2秒クロック
        list.Add(GetParaSignByName("PNO_CLK10", DLLVer, dllType)) '1秒クロック
        list.Add(GetParaSignByName("PNO_CLK60", DLLVer, dllType)) '1分クロック

        Return (list)
    End Function

    '<Tn>レジスタオートコンプリート一覧作成(タイマレジスタのビット(Tn))
    Private Function GetTIMBitAutoComplete(Optional ByVal DLLVer As String = "", Optional ByVal dllType As DLLType = DLLType.none) As AutoCompleteStringCollection
        ' Holds the bit signs of timers 1 to 4, each looked up by parameter name for the given
        ' version and DLL type.
        Dim list As New AutoCompleteStringCollection
        list.Add(GetParaSignByName("PNO_TIM1_BIT", DLLVer, dllType))
        list.Add(GetParaSignByName("PNO_TIM2_BIT", DLLVer, dllType))
        list.Add(GetParaSignByName("PNO_TIM3_BIT", DLLVer, dllType))
        list.Add(GetParaSignByName("PNO_TIM4_BIT", DLLVer, dllType))
        Return (list)
    End Function
    '16:ギャップラダー（タイマTn限定版） <<
#End Region

End Class

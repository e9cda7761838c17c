' Handles the events, timer and constructor of a register tuning form that shows trend graphs and
' two register grids and exchanges data through the owner's host. The constructor allocates the
' trend, register, label and command arrays, clears every pending-send timestamp to
' DateTime.MinValue, then maps designer controls into the lookup arrays. On each due interval the
' timer tick rebuilds the Send_N address list from the cycle commands, the Send_R addresses and
' the Move_Reg addresses, and submits it through MyOwner.CommRequested. The tick also sends a
' one-shot request for each stored timestamp that is set and reached. Grid events convert a cell
' to a data index (column \ 2 + row * 4) and hand the work to DeleteGridCell, SetDregister and
' DataSetWindowRun.
Imports System.Drawing.Printing
Imports Microsoft.VisualBasic.PowerPacks.Printing
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class RegisterTuning
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts the value for the selected text into the first address of the chosen command's first
    ''' comm mode, builds a MEMTOOL request from it and returns whatever CommRequested reports. It
    ''' changes the shared _CommExecType entry and the CommRequest field, so a later request for the
    ''' same command type sends this value again.
    ''' </summary>
    Private Function LoopComboboxValueChanged(ByVal SelectedText As String, _
                                              ByVal CommType As MonitorCommTypes, _
                                              ByVal Param As IL5A_Host.TS_PARAMETER_TABLE) As Boolean
        With _CommExecType(CommType)._CommMode(0).AdrList(0)
            ' GetSelectionValue turns the displayed combo text into its value, which is stored as
            ' text in the address entry.
            .Data = Param.GetSelectionValue(SelectedText).ToString
            CommRequest = _myOwner.Host.GetCommunicationRequestCommand(_CommExecType(CommType), IL5A_Host.CommSourceIDType.MEMTOOL)
            Return MyOwner.CommRequested(CommRequest)
        End With
    End Function

    ''' <summary>全削除ボタン押下時のイベントハンドラ</summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub ButtonAllDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonAllDel.Click
        Dim X As Integer
        Dim Y As Integer

        ' Only an explicit Yes goes on; No or closing the dialog leaves every cell as it is.
        If MyOwner.NeptuneMsgBox(My.Resources.MSG_Q_BtnAllDel, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
            Return
        End If

        ' Runs through 24 slots, four per row over six rows. For I = 9: X = 9 Mod 4 = 1 and Y =
        ' Fix(9 / 4) = 2, so DeleteGridCell(2, 2) clears the even-numbered column of the second
        ' pair in row 2.
        For I As Integer = 0 To 23
            X = I Mod 4
            Y = Fix(I / 4)
            '1点削除のロジックを流用
            DeleteGridCell(X * 2, Y)
        Next
    End Sub

    ''' <summary>トレンドグラフクリア</summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub ClearTrendToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                  ByVal e As System.EventArgs) Handles ClearTrendToolStripMenuItem.Click
        '現在時刻を基準に表示
        GraphTimeSetting(Now)

        'グラフクリア
        PictureBoxArea.Image.Dispose()
        ' Once the old bitmap is released, the grid scale and then the trend scale are redrawn,
        ' and the time labels are refreshed last so they follow the base time just taken from Now.
        Me.DrawGridScale()
        Me.SetTrendScale()

        '時間の再表示
        SetTrendTime()
    End Sub

    ''' <summary>通信（1秒毎）</summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub Timer_CommCycle_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
        Timer_CommCycle.Tick

        ' NextTime advances by one interval from its own previous value, not from Now. If a tick
        ' comes late the later ticks catch up one step each: with NextTime at 10:00:00, a 1 s
        ' interval and a tick at 10:00:03, NextTime becomes 10:00:01 and the next tick fires
        ' again.
        If NextTime <= Now Then
            '次の更新時間
            NextTime = NextTime.AddSeconds(StatusStripMonitor1.CommunicationInterval)

            ' The schedule has already moved on, so a skipped cycle is not retried. Exit Sub also
            ' leaves the whole handler, so the timed one-shot sends below wait for a later tick.
            If Not _ActivateWindow Or MyOwner.Host.IsExecuteComm Then Exit Sub

            '######  共通  ######
            'I3以降で共通R/Wの読込みに変更になった
            'ノーマルモードでは、サイクリック通信にレジスタデータのサイクル通信も含める
            'CommCycleCommandCount = トレンドデータ、警報データ、制御アニメーション(必須物)
            ReDim Preserve _CommExecType(CommType.Send_N)._CommMode(0).AdrList( _
            CommCycleCommandCount - 1)

            ' The ReDim above trims Send_N back to its CommCycleCommandCount fixed commands each
            ' cycle, so addresses appended on earlier ticks don't pile up. The Send_R addresses
            ' then go straight after them: with 3 cycle commands and 5 Send_R entries the list
            ' grows to 8 and the copy fills slots 3 to 7.
            If RegisterDataKoteiCount > 0 Then
                ReDim Preserve _CommExecType(CommType.Send_N)._CommMode(0).AdrList( _
                CommCycleCommandCount + _
                _CommExecType(CommType.Send_R)._CommMode(0).AdrList.Length - 1)

                Array.ConstrainedCopy(_CommExecType(CommType.Send_R)._CommMode(0).AdrList, 0, _
                                      _CommExecType(CommType.Send_N)._CommMode(0).AdrList, CommCycleCommandCount, _
                                      _CommExecType(CommType.Send_R)._CommMode(0).AdrList.Length)
            End If

            ' The final layout is [cycle commands][Send_R][Move_Reg], and the Move_Reg offset
            ' always counts the Send_R length. With 3, 5 and 2 entries the list grows to 10 and
            ' Move_Reg fills slots 8 and 9.
            If RegisterDataMoveCount > 0 Then
                '指定レジスタ
                ReDim Preserve _CommExecType(CommType.Send_N)._CommMode(0).AdrList( _
                CommCycleCommandCount + _
                _CommExecType(CommType.Send_R)._CommMode(0).AdrList.Length + _
                _CommExecType(CommType.Move_Reg)._CommMode(0).AdrList.Length - 1)

                Array.ConstrainedCopy(_CommExecType(CommType.Move_Reg)._CommMode(0).AdrList, _
                                      0, _
                                      _CommExecType(CommType.Send_N)._CommMode(0).AdrList, _
                                      CommCycleCommandCount + _
                                      _CommExecType(CommType.Send_R)._CommMode(0).AdrList.Length, _
                                      _CommExecType(CommType.Move_Reg)._CommMode(0).AdrList.Length)
            End If

            CommRequest = _myOwner.Host.GetCommunicationRequestCommand(_CommExecType(CommType.Send_N), IL5A_Host.CommSourceIDType.MEMTOOL)
            ' CommCount is raised for each accepted cycle request. When it is already above zero
            ' the status shows Delay instead of Send, and an OFF status is never overwritten here.
            If MyOwner.CommRequested(CommRequest) Then
                If Not StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.OFF Then
                    If CommCount > 0 Then
                        StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.Delay
                    Else
                        StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.Send
                    End If
                End If
                CommCount += 1
            End If
        End If

        '移動モード
        If TimeMoveMode <> DateTime.MinValue And TimeMoveMode <= Now Then
            ' A stamp of DateTime.MinValue means nothing is pending. Each block below resets its
            ' stamp before sending, so a due request goes out once and later ticks don't repeat
            ' it.
            TimeMoveMode = DateTime.MinValue
            ' The outgoing command reuses the first address entry of the matching response
            ' command. The AutoMan, RemoteLocal and AutoTuning blocks follow the same pattern.
            Me._CommExecType(CommType.Send_MoveMode)._CommMode(0).AdrList(0) = Me._CommExecType(CommType.Response_MoveMode)._CommMode(0).AdrList(0)
            CommRequest = MyOwner.Host.GetCommunicationRequestCommand(_CommExecType(CommType.Send_MoveMode), IL5A_Host.CommSourceIDType.MEMTOOL)
            MyOwner.CommRequested(CommRequest)
        End If

        'CAM
        If TimeCAM <> DateTime.MinValue And TimeCAM <= Now Then
            TimeCAM = DateTime.MinValue
            ' The CAM read is sent as already configured, with no address copied in first.
            CommRequest = MyOwner.Host.GetCommunicationRequestCommand(_CommExecType(CommType.Get_CAM), IL5A_Host.CommSourceIDType.MEMTOOL)
            MyOwner.CommRequested(CommRequest)
        End If

        'AutoMan
        If TimeAutoMan <> DateTime.MinValue And TimeAutoMan <= Now Then
            TimeAutoMan = DateTime.MinValue
            Me._CommExecType(CommType.Send_AutoMan)._CommMode(0).AdrList(0) = Me._CommExecType(CommType.Response_AutoMan)._CommMode(0).AdrList(0)
            CommRequest = MyOwner.Host.GetCommunicationRequestCommand(_CommExecType(CommType.Send_AutoMan), IL5A_Host.CommSourceIDType.MEMTOOL)
            MyOwner.CommRequested(CommRequest)
        End If

        'RemoteLocal
        If TimeRemoteLocal <> DateTime.MinValue And TimeRemoteLocal <= Now Then
            TimeRemoteLocal = DateTime.MinValue
            Me._CommExecType(CommType.Send_RemoteLocal)._CommMode(0).AdrList(0) = Me._CommExecType(CommType.Response_RemoteLocal)._CommMode(0).AdrList(0)
            CommRequest = MyOwner.Host.GetCommunicationRequestCommand(_CommExecType(CommType.Send_RemoteLocal), IL5A_Host.CommSourceIDType.MEMTOOL)
            MyOwner.CommRequested(CommRequest)
        End If

        'AutoTunning
        If TimeAutoTuning <> DateTime.MinValue And TimeAutoTuning <= Now Then
            TimeAutoTuning = DateTime.MinValue
            Me._CommExecType(CommType.Send_AutoTuning)._CommMode(0).AdrList(0) = Me._CommExecType(CommType.Response_AutoTuning)._CommMode(0).AdrList(0)
            CommRequest = MyOwner.Host.GetCommunicationRequestCommand(_CommExecType(CommType.Send_AutoTuning), IL5A_Host.CommSourceIDType.MEMTOOL)
            MyOwner.CommRequested(CommRequest)
        End If

        'バルブ最大単位
        If TimeValve <> DateTime.MinValue And TimeValve <= Now Then
            TimeValve = DateTime.MinValue
            ' The valve read, like the CAM read, sends the stored command with no extra setup.
            CommRequest = MyOwner.Host.GetCommunicationRequestCommand(_CommExecType(CommType.Get_NBU), IL5A_Host.CommSourceIDType.MEMTOOL)
            MyOwner.CommRequested(CommRequest)
        End If

        'データセット
        If TimeDataSetWindow <> DateTime.MinValue And TimeDataSetWindow <= Now Then
            TimeDataSetWindow = DateTime.MinValue
            ' The set-window command takes its first address entry from the Set_Set command before
            ' it is sent.
            Me._CommExecType(CommType.Set_SetWindow)._CommMode(0).AdrList(0) = Me._CommExecType(CommType.Set_Set)._CommMode(0).AdrList(0)
            CommRequest = MyOwner.Host.GetCommunicationRequestCommand(_CommExecType(CommType.Set_SetWindow), IL5A_Host.CommSourceIDType.MEMTOOL)
            MyOwner.CommRequested(CommRequest)
        End If
    End Sub

    ''' <summary>コンボボックス変更・チェンジボックス変更処理</summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub DataGridView_CellDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles _
        DataGridView_Kotei.CellDoubleClick, _
        DataGridView_Kahen.CellDoubleClick

        ' One handler serves both the fixed and the changing grid, so the sender decides which
        ' grid is used.
        Dim DataGridView As DataGridView = DirectCast(sender, DataGridView)

        Dim X As Integer = DataGridView.CurrentCellAddress.X
        Dim Y As Integer = Fix(X / 2) + DataGridView.CurrentCellAddress.Y * 4

        ' Columns come in pairs. A double click on an even column does nothing, while an odd
        ' column opens the set window for that cell.
        Select Case e.ColumnIndex Mod 2
            Case 0 ' コンボボックス
            Case 1 ' テキストボックス

                'RUN/SPセットウィンドウ起動
                If IsNothing(DataGridView.Item(DataGridView.CurrentCellAddress.X - 1, _
                                               DataGridView.CurrentCellAddress.Y).Value) Then Exit Sub
                ' The window opens only when both the cell to the left and the clicked cell hold a
                ' value.
                If IsNothing(DataGridView.Item(DataGridView.CurrentCellAddress.X, _
                                               DataGridView.CurrentCellAddress.Y).Value) Then Exit Sub

                Me.DataSetWindowRun(DataGridView.CurrentCellAddress.X, _
                                    DataGridView.CurrentCellAddress.Y, _
                                    DataGridView)
                Exit Sub

            Case Else

        End Select
    End Sub

    ''' <summary>
    ''' Builds the arrays before InitializeComponent and fills them after it, because the control
    ''' references only exist once InitializeComponent has run.
    ''' </summary>
    Public Sub New()
        TrendData = New IL5A_MNT.DataTrend(TrendDataMax - 1) {}
        RegisterData_Kotei = New IL5A_MNT.DataRegister(RegisterMax - 1) {}
        RegisterData_Move = New IL5A_MNT.DataRegister(RegisterMax - 1) {}
        TrendDegital = New TrendData(7) {}
        ' VB array bounds are upper indexes, so this creates TrendDegital.Length + 1 brushes, that
        ' is 9 (indexes 0 to 8).
        _TrendBrushes = New Brush(TrendDegital.Length) {}
        ' A jagged array of four label rows. Each row is sized to 11 entries further down with
        ' ReDim Preserve.
        _lbl = New Label(3)() {}
        _lblTime = New Label(6) {}
        Minus = 0
        DPHash = New Hashtable
        ' Makes 22 command slots, indexes 0 to 21, which the CommType indexes used in this form
        ' select from.
        _CommExecType = New IL5A_Host.CommExecType(21) {}
        RecComplete = True
        ' All seven one-shot timestamps start at MinValue, so the timer sends nothing until some
        ' code sets a time.
        TimeMoveMode = DateTime.MinValue
        TimeCAM = DateTime.MinValue
        TimeAutoMan = DateTime.MinValue
        TimeRemoteLocal = DateTime.MinValue
        TimeAutoTuning = DateTime.MinValue
        TimeValve = DateTime.MinValue
        TimeDataSetWindow = DateTime.MinValue

        InitializeComponent()

        '初期化 
        For I As Integer = 0 To TrendDataMax - 1
            TrendData(I) = New IL5A_MNT.DataTrend
        Next

        For I As Integer = 0 To RegisterData_Kotei.Length - 1
            RegisterData_Kotei(I) = New IL5A_MNT.DataRegister
            ' Each register starts with a one-element parameter table, so its Param array is never
            ' Nothing.
            RegisterData_Kotei(I).Param = New IL5A_Host.TS_PARAMETER_TABLE(0) {}
        Next

        For I As Integer = 0 To RegisterData_Move.Length - 1
            RegisterData_Move(I) = New IL5A_MNT.DataRegister
            RegisterData_Move(I).Param = New IL5A_Host.TS_PARAMETER_TABLE(0) {}
        Next

        TuningData = New IL5A_MNT.DataTuning()

        ' The eight trend controls are collected into one array so code elsewhere can reach them
        ' by index.
        TrendDegital(0) = TrendData1
        TrendDegital(1) = TrendData2
        TrendDegital(2) = TrendData3
        TrendDegital(3) = TrendData4
        TrendDegital(4) = TrendData5
        TrendDegital(5) = TrendData6
        TrendDegital(6) = TrendData7
        TrendDegital(7) = TrendData8

        ReDim Preserve _lbl(0)(10)
        ReDim Preserve _lbl(1)(10)
        ReDim Preserve _lbl(2)(10)
        ReDim Preserve _lbl(3)(10)

        _lbl(0)(0) = LabelTrendScale1_2
        _lbl(0)(1) = LabelTrendScale1_3
        _lbl(0)(2) = LabelTrendScale1_4
        _lbl(0)(3) = LabelTrendScale1_5
        _lbl(0)(4) = LabelTrendScale1_6
        _lbl(0)(5) = LabelTrendScale1_7
        _lbl(0)(6) = LabelTrendScale1_8
        _lbl(0)(7) = LabelTrendScale1_9
        _lbl(0)(8) = LabelTrendScale1_10
        _lbl(0)(9) = LabelTrendScale1_11
        _lbl(0)(10) = LabelTrendScale1_12

        _lbl(1)(0) = LabelTrendScale2_2
        _lbl(1)(1) = LabelTrendScale2_3
        _lbl(1)(2) = LabelTrendScale2_4
        _lbl(1)(3) = LabelTrendScale2_5
        _lbl(1)(4) = LabelTrendScale2_6
        _lbl(1)(5) = LabelTrendScale2_7
        _lbl(1)(6) = LabelTrendScale2_8
        _lbl(1)(7) = LabelTrendScale2_9
        _lbl(1)(8) = LabelTrendScale2_10
        _lbl(1)(9) = LabelTrendScale2_11
        _lbl(1)(10) = LabelTrendScale2_12

        ' The point labels are stored in reverse: index 0 holds LabelTrendPoint1_11 and index 10
        ' holds LabelTrendPoint1_1. The scale rows above run in ascending order.
        _lbl(2)(0) = LabelTrendPoint1_11
        _lbl(2)(1) = LabelTrendPoint1_10
        _lbl(2)(2) = LabelTrendPoint1_9
        _lbl(2)(3) = LabelTrendPoint1_8
        _lbl(2)(4) = LabelTrendPoint1_7
        _lbl(2)(5) = LabelTrendPoint1_6
        _lbl(2)(6) = LabelTrendPoint1_5
        _lbl(2)(7) = LabelTrendPoint1_4
        _lbl(2)(8) = LabelTrendPoint1_3
        _lbl(2)(9) = LabelTrendPoint1_2
        _lbl(2)(10) = LabelTrendPoint1_1

        _lbl(3)(0) = LabelTrendPoint2_11
        _lbl(3)(1) = LabelTrendPoint2_10
        _lbl(3)(2) = LabelTrendPoint2_9
        _lbl(3)(3) = LabelTrendPoint2_8
        _lbl(3)(4) = LabelTrendPoint2_7
        _lbl(3)(5) = LabelTrendPoint2_6
        _lbl(3)(6) = LabelTrendPoint2_5
        _lbl(3)(7) = LabelTrendPoint2_4
        _lbl(3)(8) = LabelTrendPoint2_3
        _lbl(3)(9) = LabelTrendPoint2_2
        _lbl(3)(10) = LabelTrendPoint2_1

        _lblTime(0) = LabelTrendTime1
        _lblTime(1) = LabelTrendTime2
        _lblTime(2) = LabelTrendTime3
        _lblTime(3) = LabelTrendTime4
        _lblTime(4) = LabelTrendTime5
        _lblTime(5) = LabelTrendTime6
        _lblTime(6) = LabelTrendTime7

        ' Called only after the arrays and label tables are filled, so it can rely on them.
        SetParameter()

        'イベント追加 
        AddHandler StatusStripMonitor1.CommunicationIntervalChanged, _
            AddressOf CommunicationIntervalChanged

        'アイドル開始時
        AddHandler Application.Idle, AddressOf Application_Idle

        ' PreData gets two-element arrays (indexes 0 and 1) for the remote/local and auto-tuning
        ' values.
        PreData = New PreviewData
        ReDim PreData.PreR_L(1)
        ReDim PreData.PreAutoTuning(1)


    End Sub

    ''' <summary>トレンドデータ保存</summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub SaveTrendDataToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                     ByVal e As System.EventArgs) Handles _
        SaveTrendDataToolStripMenuItem.Click

        TrendDataSave()

    End Sub

    ' 印刷
    Friend Sub PrintToolStripMenuItem_Click(ByVal sender As Object, _
                                            ByVal e As System.EventArgs) Handles _
      PrintToolStripMenuItem.Click
        ' 現在のフォームを印刷します。
        PrintForm1.Form = Me
        ' The form sends straight to the printer, and the dialog starts in landscape.
        PrintForm1.PrintAction = Drawing.Printing.PrintAction.PrintToPrinter
        PrintDialog1.PrinterSettings.DefaultPageSettings.Landscape = True
        If PrintDialog1.ShowDialog(Me) = DialogResult.OK Then
            ' LabelTrendTime1 is raised before the client area is printed, and the remaining time
            ' labels are raised after printing.
            LabelTrendTime1.BringToFront()
            PrintForm1.PrinterSettings = PrintDialog1.PrinterSettings
            PrintForm1.Print(Me, PrintForm.PrintOption.ClientAreaOnly)
            LabelTrendTime2.BringToFront()
            LabelTrendTime3.BringToFront()
            LabelTrendTime4.BringToFront()
            LabelTrendTime5.BringToFront()
            LabelTrendTime6.BringToFront()
            LabelTrendTime7.BringToFront()
        End If
    End Sub


    ''' <summary>レジスタ（変化）へのドロップ</summary>
    Private Sub DataGridView_Kahen_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGridView_Kahen.DragDrop
        ' Reads the dragged register info that DragOver has already checked is present.
        Dim info As IL5A_Host.DRegisterInfo = DirectCast(e.Data.GetData(GetType(IL5A_Host.DRegisterInfo)), IL5A_Host.DRegisterInfo)
        Dim pt As Point
        Dim hti As DataGridView.HitTestInfo

        pt.X = e.X
        pt.Y = e.Y
        pt = DataGridView_Kahen.PointToClient(pt)

        hti = DataGridView_Kahen.HitTest(pt.X, pt.Y)

        Dim DataIndex As Integer
        ' Both indexes are zero or more only when the drop lands on a cell. Drops on headers or
        ' empty space are ignored.
        If hti.ColumnIndex >= 0 And hti.RowIndex >= 0 Then
            ' Maps the cell to a data index: column 5, row 2 gives Fix(5 / 2) + 2 * 4 = 2 + 8 =
            ' 10.
            DataIndex = Fix(hti.ColumnIndex / 2) + hti.RowIndex * 4
            If IsNothing(DataGridView_Kahen.Item(hti.ColumnIndex, hti.RowIndex).Value) Then
                DataGridView_Kahen.Item(hti.ColumnIndex, hti.RowIndex).Value = info.sDRegMark
            Else
                ' An occupied cell is cleared through the usual single-cell delete before the new
                ' register mark is written.
                DeleteGridCell(hti.ColumnIndex, hti.RowIndex)
                DataGridView_Kahen.Item(hti.ColumnIndex, hti.RowIndex).Value = info.sDRegMark
            End If
            Dim iMode As Integer
            MyOwner.Host.PAR_GetType(info.pNo, iMode, USE_PARA_VER, IL5A_Host.DLLType.NONE)

            ' The register is stored at the computed index, and then the decimal-point data for
            ' all changing registers is fetched again.
            Me.SetDregister(info, DataIndex)

            Me.GetDP_FromDPType_ALL(MonitorCommTypes.KahenRegister)

            '新規データに伴うタグ変更
            DataGridView_Kahen.Item(hti.ColumnIndex, hti.RowIndex).Tag = DataIndex
        End If

    End Sub

    ''' <summary>
    ''' Chooses the drag cursor. The effect starts as None and becomes Copy only when every check
    ''' passes.
    ''' </summary>
    Private Sub DataGridView_Kahen_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles DataGridView_Kahen.DragOver
        '現在のマウス ポインタ位置を取得。
        Dim pt As Point
        pt.X = e.X
        pt.Y = e.Y

        'マウス ポインタの位置をクライアント座標に変換。
        pt = DataGridView_Kahen.PointToClient(pt)

        'データグリッド上のどの位置にドラッグされているかを取得。
        Dim hti As DataGridView.HitTestInfo = DataGridView_Kahen.HitTest(pt.X, pt.Y)

        Dim info As IL5A_Host.DRegisterInfo = DirectCast(e.Data.GetData(GetType(IL5A_Host.DRegisterInfo)), IL5A_Host.DRegisterInfo)

        'ドロップ方向指示アイコンを設定。
        e.Effect = DragDropEffects.None

        'ドロップ可なら、（色々判定後決定）
        If hti.Type = DataGridViewHitTestType.Cell AndAlso e.Data.GetDataPresent(GetType(IL5A_Host.DRegisterInfo)) Then

            'ドロップ許可判定(R/WACCES)
            If (info.RegisterEnabledBit And 2) = 2 Then
                ' Bit value 2 of RegisterEnabledBit must be set, and only the even columns 0, 2, 4
                ' and 6 accept a drop.
                Select Case hti.ColumnIndex
                    Case 0, 2, 4, 6
                        e.Effect = DragDropEffects.Copy

                        ' 変更不能レジスターの検証
                        Dim n As Integer = info.pNo
                        Dim iMode As Integer = 0
                        _myOwner.Host.PAR_GetType(n, iMode, USE_PARA_VER, IL5A_Host.DLLType.NONE)

                        ' A register whose parameter type comes back as 8 is refused, even in a
                        ' valid column.
                        If (iMode = 8) Then
                            e.Effect = DragDropEffects.None
                        End If
                    Case Else
                        e.Effect = DragDropEffects.None
                End Select
            End If
        End If

    End Sub

    Private Sub DataGridView_Kahen_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView_Kahen.KeyDown
        ' With the Delete key, every selected cell, in either column of a pair, is passed to
        ' DeleteGridCell.
        If e.KeyCode = Keys.Delete Then
            Dim DataGridView As DataGridView = DataGridView_Kahen

            With DataGridView
                '選択されているセルなら
                If .SelectedCells.Count > 0 Then
                    For I As Integer = 0 To .SelectedCells.Count - 1
                        '全て削除
                        DeleteGridCell(.SelectedCells(I).ColumnIndex, .SelectedCells(I).RowIndex)
                    Next
                Else
                End If
            End With
        End If

    End Sub

    ''' <summary>レジスタ一覧 フォーカスを無くす</summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub DataGridView_Kahen_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView_Kahen.Leave
        ' Clears the selection when focus leaves, so a later Delete key press can't act on cells
        ' that are no longer in view.
        Me.DataGridView_Kahen.ClearSelection()
    End Sub

    Private Sub DataGridView_Kotei_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGridView_Kotei.Leave
        '固定の場合は選択を外す
        DataGridView_Kotei.ClearSelection()

    End Sub

    ''' <summary>レジスタモニター表示</summary>
    ''' <param name="sender">イベント発生元</param>
    ''' <param name="e">イベントデータ</param>
    Private Sub RegisterMonitorToolStripMenuItem_Click(ByVal sender As System.Object, _
                                                       ByVal e As System.EventArgs) Handles _
        RegisterMonitorToolStripMenuItem.Click

        ' The menu item's checked state controls whether the register panel is shown. The layout
        ' and graph are redrawn afterwards because the plot area changes size.
        If CType(sender, System.Windows.Forms.ToolStripMenuItem).Checked = True Then
            Me.SplitContainer1.Panel2Collapsed = False
        Else
            Me.SplitContainer1.Panel2Collapsed = True
        End If
        Me.FormResized()
        GraphReWrite()

    End Sub

    ''' <summary>変化点通信コマンドアドレス設定</summary>
    ''' <param name="CommExec">変化点通信コマンド</param>
    Private Sub SetKahenRegisterAddress(ByRef CommExec As IL5A_Host.CommExecType)
        '配列複数化
        ReDim CommExec._CommMode(0)
        ' Resets the command to one comm mode with one address slot for a broadcast register read.
        ' ByRef makes the changes reach the caller's variable.
        CommExec.Type = IL5A_Host.CommunicationTypes.CommDRMRegister
        CommExec._CommMode(0).CommFuncCode = IL5A_Host.CommFuncCode.REG_BROADREAD
        ReDim CommExec._CommMode(0).AdrList(0)
    End Sub
End Class

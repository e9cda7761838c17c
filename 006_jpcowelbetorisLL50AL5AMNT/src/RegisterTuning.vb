' Drives a form that runs either as a tuning screen or as a register monitor, chosen by isTuning
' before the form loads. Load sizes the window, sets menus and the display format, initialises the
' trend, loop and bar graph views, picks the sampling interval, resolves a DP number for each
' address entry and starts a 100 ms communication timer. The operation combo boxes record their
' current index on Enter, then write the new choice through LoopComboboxValueChanged and restore
' that index if the write reports failure. Closing can ask to save trend data, stores the chosen
' format back on the owner, writes the XML output and stops the timer.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_General

Partial Public Class RegisterTuning
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These combo boxes share two handlers: Enter records the selection in PreData, and
    ''' SelectionChangeCommitted disables the box, sends the write and reverts to the PreData index
    ''' when the write fails.
    ''' </summary>
    Friend WithEvents ComboboxMove As NeptuneComboBox
    Friend WithEvents ComboBoxAutoMan As NeptuneComboBox
    Friend WithEvents ComboboxCAM As NeptuneComboBox
    Friend WithEvents ComboBoxValve As NeptuneComboBox
    Friend WithEvents ComboBoxAutoTuning As NeptuneComboBox
    Friend WithEvents ComboBoxRemoteLocale As NeptuneComboBox
    Friend WithEvents ComboBoxLoop As NeptuneComboBox
    Friend WithEvents ToolStripProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents LabelMove As System.Windows.Forms.Label
    Friend WithEvents LabelValve As System.Windows.Forms.Label
    Friend WithEvents LabelAutoTuning As System.Windows.Forms.Label
    Friend WithEvents LabelRemoteLocal As System.Windows.Forms.Label
    Friend WithEvents LabelLoop As System.Windows.Forms.Label
    Friend WithEvents LabelAutoMan As System.Windows.Forms.Label
    Friend WithEvents LabelCAM As System.Windows.Forms.Label
    Friend WithEvents ColorDialogBackColor As System.Windows.Forms.ColorDialog
    Friend WithEvents ErrorProviderV_AT As System.Windows.Forms.ErrorProvider
    Friend WithEvents CSVOutput_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrendData8 As TrendData
    Friend WithEvents TrendData7 As TrendData
    Friend WithEvents TrendData6 As TrendData
    Friend WithEvents TrendData5 As TrendData
    Friend WithEvents TrendData4 As TrendData
    Friend WithEvents TrendData3 As TrendData
    Friend WithEvents TrendData2 As TrendData
    Friend WithEvents TrendData1 As TrendData

    '画面のデータを取得
    Public WriteOnly Property GetDataFromDataSet As String
        Set(ByVal value As String)
            ' The value is stored before DataSetWindowDataSet is called so that call runs with it
            ' in place; with no getter, assigning this property is the only way to trigger that
            ' call.
            _ReturnDataset = value
            DataSetWindowDataSet()
        End Set
    End Property

    '画面のデータを取得してるかの判定値
    Public Property DataSetWindowIsRun As Boolean
        Get
            Return _DataSetWindow_IsRun
        End Get
        Set(value As Boolean)
            _DataSetWindow_IsRun = value
        End Set
    End Property

#Region "IL5A_RegisterTuning メンバー"
#Region "Prop"

    ''' <summary>
    ''' True makes the form a tuning screen (tuning title, Minus set to 1, trend save prompt on
    ''' close, redraw on resize); False makes it the register monitor with trend menus disabled.
    ''' </summary>
    Public Property isTuning As Boolean
        Get
            Return _isTuning
        End Get
        Set(value As Boolean)
            _isTuning = value
        End Set
    End Property

    Public Property MyOwner As Base
        Get
            Return _myOwner
        End Get
        Set(value As Base)
            _myOwner = value
        End Set
    End Property

    Public Property USE_PARA_VER As String
        Get
            Return _USE_PARA_VER
        End Get
        Set(value As String)
            _USE_PARA_VER = value
        End Set
    End Property

    ''' <summary>
    ''' Returns and replaces the TrendData array itself, so changes a caller makes to its elements
    ''' are seen by the form.
    ''' </summary>
    Public Property TrendData_Property As L5A_MNG.IL5A_MNT.DataTrend()
        Get
            Return TrendData
        End Get
        Set(value As L5A_MNG.IL5A_MNT.DataTrend())
            TrendData = value
        End Set
    End Property


#End Region

#Region "Event"
    Public Event FormOpenCancel As FormOpenCancelEventHandler

    Private Sub RegisterTuning_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        ' Resize calls Application.DoEvents only once this flag is set, which means only after the
        ' form has first been displayed.
        _IsShown = True
    End Sub

    Private Sub RegisterTuning_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When the MDI parent is closing, this child cancels its own close, so none of the save,
        ' format and XML steps below run in that case.
        If e.CloseReason = CloseReason.MdiFormClosing Then
            e.Cancel = True
            Exit Sub
        End If

        If isTuning Then
            ' Yes saves first and the close is cancelled if the save returns False; Cancel keeps
            ' the form open; No falls through and closes without saving.
            Select Case MyOwner.NeptuneMsgBox(My.Resources.MSG_N_TrendSave, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question)
                Case MsgBoxResult.Yes
                    If Not TrendDataSave() Then
                        e.Cancel = True
                        Exit Sub
                    End If
                Case MsgBoxResult.Cancel
                    e.Cancel = True
                    Exit Sub
            End Select
        End If

        ' The owner keeps the chosen format so the next Load can restore the hex menu check from
        ' MyOwner.GetFormat.
        If FormatHexToolStripMenuItem.Checked Then
            MyOwner.GetFormat = Base.Format.HexFormat
        Else
            MyOwner.GetFormat = Base.Format.DecimalFormat
        End If

        '独自項目XML出力
        XMLFileOutPut()

        ' Stops the communication cycle timer started at the end of Load before the closing
        ' message is shown.
        Timer_CommCycle.Stop()
        MyOwner.NeptuneMsgBox(My.Resources.MSG_N_FormClosing, MsgBoxStyle.Information)

    End Sub
#End Region

#Region "Method"
    ''' <summary>
    ''' For one comm type, fills the DP of each entry in the address list of its first comm mode
    ''' (_CommMode(0)) from that entry's TE_PARA_DP; it returns at once if the mode array or the
    ''' address list is Nothing.
    ''' </summary>
    Private Sub GetDP_FromDPType_ALL(i As MonitorCommTypes)
        Dim ii As Integer
        ' i never changes inside the loop, so this condition only decides whether the listed write
        ' types and Abort are skipped as a whole; the loop itself ends through the ii counter
        ' below.
        Do While Not i = MonitorCommTypes.AutoManWrite And Not i = MonitorCommTypes.AutoTuningWrite And _
            Not i = MonitorCommTypes.CAMWrite And Not i = MonitorCommTypes.DataSetWindowWrite And _
            Not i = MonitorCommTypes.DPParamRead And Not i = MonitorCommTypes.MoveModeWrite And _
            Not i = MonitorCommTypes.RemoteLocalWrite And Not i = MonitorCommTypes.ValveWrite And Not i = MonitorCommTypes.Abort

            If IsNothing(_CommExecType(i)._CommMode) Then Return
            If IsNothing(_CommExecType(i)._CommMode(0).AdrList) Then Return
            _CommExecType(i)._CommMode(0).AdrList(ii).DP = _
                GetDP_FromDPType(_CommExecType(i)._CommMode(0).AdrList(ii).TE_PARA_DP)
            ii += 1
            ' After the last entry ii is reset and the loop exits, so each address entry is
            ' visited once per call.
            If ii > _CommExecType(i)._CommMode(0).AdrList.Length - 1 Then
                ii = 0
                Exit Do
            End If
        Loop
    End Sub

    ''' <summary>
    ''' Looks for the first DPParam row whose DPType matches and returns its DPNum; with no table or
    ''' no match it falls back to the DP type number itself for 0 to 4 and to 5 otherwise, e.g. an
    ''' unlisted DPType 3 gives 3 and an unlisted 7 gives 5.
    ''' </summary>
    Private Function GetDP_FromDPType(DPType As L5A_MNG.IL5A_Host.TE_PARA_DP) As Integer
        Dim Result As Integer = -1
        If Not IsNothing(DPParam) Then
            For ii As Integer = 0 To UBound(DPParam)
                'DP設定テーブルから対象のDPType有無を確認
                If DPParam(ii).DPType = DPType Then
                    Result = DPParam(ii).DPNum
                    Exit For
                End If
            Next
        End If
        ' A row whose DPNum is -1 is treated the same as no match, because -1 is also the
        ' not-found marker.
        If Result = -1 Then
            'DPの設定なしの場合、同一usrIDのDPを設定と考える
            Select Case DPType
                Case 0
                    Result = 0
                Case 1
                    Result = 1
                Case 2
                    Result = 2
                Case 3
                    Result = 3
                Case 4
                    Result = 4
                Case Else
                    Result = 5
            End Select
        End If

        Return Result
    End Function

#End Region
#End Region

    Private Sub RegisterTuning_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Minus offsets the trend index read in the loop combo handler, e.g. with DataCount 10 it
        ' reads TrendData(9).
        If isTuning Then Minus = 1
        '前データがある場合に再起動した場合の不具合を防ぐためにここで初期化
        CreateCommList()

        Call FormResized()

        'タイトル表示設定
        If isTuning Then
            Me.Text = My.Resources.TuningTitle
        Else
            Me.Text = My.Resources.RegisterTitle
            ' In register mode the minimum size is set before the size so the window can be shrunk
            ' to RegisterHeight while keeping its current width, and the trend panel of the split
            ' container is collapsed.
            Me.MinimumSize = New System.Drawing.Size(Me.Width, RegisterHeight)
            SplitContainer1.Panel1Collapsed = True
            Me.Size = New System.Drawing.Size(Me.Width, RegisterHeight)
        End If

        ' Only the hex case changes the menu checks and status label; for decimal they are left as
        ' they are.
        If MyOwner.GetFormat = Base.Format.HexFormat Then
            FormatHexToolStripMenuItem.Checked = True
            FormatDecimalToolStripMenuItem.Checked = False
            ToolStripStatusLabelShowMode.Text = My.Resources.ShowMode_16
        End If

        If isTuning Then
            '調整画面の場合
            RegisterMonitorToolStripMenuItem.Checked = True
        Else
            ' The register monitor has no trend view, so the trend, print, clipboard and save
            ' items are turned off and the register monitor item is unchecked.
            ClearTrendToolStripMenuItem.Enabled = False
            RegisterMonitorToolStripMenuItem.Enabled = False
            RegisterMonitorToolStripMenuItem.Checked = False
            PrintToolStripMenuItem.Enabled = False
            CopyClipboadToolStripMenuItem.Enabled = False
            SaveTrendDataToolStripMenuItem.Enabled = False
        End If

        'レジスタトレンド用の機能またはシステムデータの場合CSV出力可能
        CSVOutput_ToolStripMenuItem.Enabled = False
        ' The CSV item always starts disabled here; HasSystemdata only decides whether it is
        ' shown.
        CSVOutput_ToolStripMenuItem.Visible = _myOwner.L5AStatus.HasSystemdata

        '-----------------------------------------
        'トレンド・ループ・バーグラフ 初期化処理
        '-----------------------------------------
        Call TrendDataSetting()     ' トレンド機能の初期設定 
        Call setTrendBrushes()      ' ブラシの設定
        Call DrawGridScale()        ' グリッドソースケールを再設定
        Call SetTrendScale()        ' トレンド機能の初期設定
        Call SetTrendTime()         ' トレンド機能の初期設定
        Call SetScaleData()         ' トレンド機能の初期設定
        ' The UP DLL type has its own background colour setting in the tuning settings.
        If IsDLLTypeUP(MyOwner.DLLType) Then
            PictureBoxArea.BackColor = System.Drawing.Color.FromArgb(MyOwner.MonitorSetting.TuningSetting.BackColor_UP)
        Else
            PictureBoxArea.BackColor = System.Drawing.Color.FromArgb(MyOwner.MonitorSetting.TuningSetting.BackColor)
        End If
        Call GridSetting()          ' グリッド表示データの初期設定
        Call LoopDataSetting()      ' ループ機能の初期設定
        Call BarGraphScaleSetting() ' バーグラフ機能の初期設定
        ' The interval comes from one of four settings: UP or other DLL type, each for tuning or
        ' register monitor.
        If IsDLLTypeUP(MyOwner.DLLType) Then
            If isTuning Then
                StatusStripMonitor1.CommunicationInterval = MyOwner.MonitorSetting.TuningSetting.Standard.SamplingInterval_UP

            Else
                StatusStripMonitor1.CommunicationInterval = MyOwner.MonitorSetting.RegisterMonitorSetting.Standard.SamplingInterval_UP

            End If
        Else
            If isTuning Then
                StatusStripMonitor1.CommunicationInterval = MyOwner.MonitorSetting.TuningSetting.Standard.SamplingInterval
            Else
                StatusStripMonitor1.CommunicationInterval = MyOwner.MonitorSetting.RegisterMonitorSetting.Standard.SamplingInterval
            End If
        End If

        ' Digital trend change handlers are attached only in tuning mode.
        If isTuning Then
            For ii As Integer = 0 To TrendDegital.Length - 1
                AddHandler TrendDegital(ii).TrendDegitalDataChanged, AddressOf TrendDegitalDataChanged
            Next
        End If

        'ステータスバーのDate設定
        Call SetStatusBarDate()

        '周期残り時間チェック用変数初期処理
        Dim NowTime As Date = getCycleStartTime()

        'グラフに表示している時間設定
        GraphTimeSetting(NowTime)

        'DP設定
        Dim i As Integer
        ' Every comm type index is passed in; GetDP_FromDPType_ALL itself skips the write and
        ' abort types.
        For i = 0 To _CommExecType.Length - 1
            GetDP_FromDPType_ALL(i)
        Next

        ' The timer ticks every 100 ms and NextTime starts at the graph start time that
        ' GraphTimeSetting derived from the cycle start time.
        Timer_CommCycle.Interval = 100

        NextTime = GraphTime.GraphStartTime
        Timer_CommCycle.Start()

        ToolStripSeparator6.Visible = True

        ' Tells the host that the register menu is checked while this form is open.
        _myOwner.Host.SetRegisterMenuChecked(True)
    End Sub


    ''' <summary>
    ''' In tuning mode the graph is rebuilt here only on maximize or on the restore that follows a
    ''' maximize, tracked by MaxResizeFlg; drag resizes are handled once in ResizeEnd instead.
    ''' </summary>
    Private Sub RegisterTuning_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        '最大化時リサイズしない
        If _IsShown Then Application.DoEvents()
        If isTuning Then
            If Me.WindowState = FormWindowState.Maximized Then
                RegisterTuning_SizeChage()
                MaxResizeFlg = True
            ElseIf (Me.WindowState = FormWindowState.Normal) And MaxResizeFlg Then
                RegisterTuning_SizeChage()
                MaxResizeFlg = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Layout of the split container is suspended for the whole drag so it is not recalculated on
    ''' every size step.
    ''' </summary>
    Private Sub RegisterTuning_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        'リサイズ中止処理（リサイズ中は描画しない）
        SplitContainer1.SuspendLayout()
    End Sub

    Private Sub RegisterTuning_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        'リサイズ中止停止（リサイズ終了後再描画）
        SplitContainer1.ResumeLayout()
        ' Layout is resumed first so the size change works from the final dimensions.
        RegisterTuning_SizeChage()
    End Sub

    ''' <summary>
    ''' Public entry for resizing and redrawing the graph; it does nothing in register mode.
    ''' </summary>
    Public Sub RegisterTuning_SizeChage()
        'サイズにそった幅高さ等を再設定
        If isTuning Then
            Call FormResized()
            '再描画
            Call GraphReWrite()
        End If
    End Sub

    Private Sub ComboboxMove_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboboxMove.Enter, ComboboxCAM.Enter, ComboBoxAutoMan.Enter, ComboBoxRemoteLocale.Enter, ComboBoxAutoTuning.Enter, ComboBoxValve.Enter
        ' Saves the index shown before the user changes it, so a failed write in
        ' SelectionChangeCommitted can put it back.
        Dim myCombo As NeptuneComboBox = DirectCast(sender, NeptuneComboBox)

        If myCombo.Equals(Me.ComboboxMove) Then
            PreData.PreS_R = myCombo.SelectedIndex
        ElseIf myCombo.Equals(Me.ComboboxCAM) Then
            PreData.PreCAM = myCombo.SelectedIndex
        ElseIf myCombo.Equals(Me.ComboBoxAutoMan) Then
            PreData.PreAutoMan = myCombo.SelectedIndex
        ElseIf myCombo.Equals(Me.ComboBoxRemoteLocale) Then
            ' Remote/Local and auto tuning keep one previous value for loop 0 and one for any
            ' other loop.
            If TuningData.LoopNum = 0 Then
                PreData.PreR_L(0) = myCombo.SelectedIndex
            Else
                PreData.PreR_L(1) = myCombo.SelectedIndex
            End If

        ElseIf myCombo.Equals(Me.ComboBoxAutoTuning) Then
            If TuningData.LoopNum = 0 Then
                PreData.PreAutoTuning(0) = myCombo.SelectedIndex
            Else
                PreData.PreAutoTuning(1) = myCombo.SelectedIndex
            End If

        ElseIf myCombo.Equals(Me.ComboBoxValve) Then
            PreData.PreV_AT = myCombo.SelectedIndex
        ElseIf myCombo.Equals(Me.ComboBoxLoop) Then
            PreData.PreLoopNum = myCombo.SelectedIndex
        End If
    End Sub


    ''' <summary>
    ''' Chooses the parameter table entry for the Move, CAM and AutoMan combos from the UP DLL type,
    ''' the cascade or two-loop control mode and the loop combo index, e.g. a non-UP two-loop mode
    ''' with loop index 1 gives param(42) for AutoMan; any other combo gets a new empty table.
    ''' </summary>
    Private Function GetParamUPUT(Combo As ComboBox) As TS_PARAMETER_TABLE
        Dim Result As New TS_PARAMETER_TABLE
        Dim UP As Boolean = IsDLLTypeUP(MyOwner.DLLType)

        'レジスタトレンド用組み合わせID取得
        If Combo.Equals(ComboboxMove) Then
            If UP Then
                Result = param(37)
            Else
                If IsCTLMD_2LP(TuningData.CtrlMode) Then
                    If ComboBoxLoop.SelectedIndex = 0 Then
                        Result = param(31)
                    Else
                        Result = param(41)
                    End If
                Else
                    Result = param(31)
                End If
            End If
        ElseIf Combo.Equals(ComboboxCAM) Then
            If UP Then
                If CheckCascadeType(TuningData.CtrlMode) Then
                    Result = param(39)
                Else
                    Result = param(38)
                End If
            Else
                Result = param(10)
            End If
        ElseIf Combo.Equals(ComboBoxAutoMan) Then
            If UP Then
                Result = param(40)
            Else
                If IsCTLMD_2LP(TuningData.CtrlMode) Then
                    If ComboBoxLoop.SelectedIndex = 0 Then
                        Result = param(11)
                    Else
                        Result = param(42)
                    End If
                Else
                    Result = param(11)
                End If
            End If

        End If
        Return Result
    End Function


    '2012/09/28 Move,CAM,AutoMan,LocalReMote,ATコンボ変更時の処理
    Private Sub LoopComboBox_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxLoop.SelectionChangeCommitted, ComboboxMove.SelectionChangeCommitted, ComboboxCAM.SelectionChangeCommitted, ComboBoxAutoMan.SelectionChangeCommitted, ComboBoxRemoteLocale.SelectionChangeCommitted, ComboBoxAutoTuning.SelectionChangeCommitted, ComboBoxValve.SelectionChangeCommitted
        Dim myCombo As NeptuneComboBox = DirectCast(sender, NeptuneComboBox)

        ' The changed combo is locked while its write runs; the code below re-enables it only when
        ' the write fails.
        If Not myCombo.Equals(Me.ComboBoxLoop) Then myCombo.Enabled = False

        'メソッドに振り分け
        If myCombo.Equals(Me.ComboboxMove) Then

            'すでに書き込みまで行っている場合は、ロック
            If IsCTLMD_2LP(TuningData.CtrlMode) Then
                ' In two-loop control modes the first address of the write is replaced with the
                ' entry for the selected loop before writing.
                If TuningData.LoopNum = 0 Then
                    _CommExecType(MonitorCommTypes.MoveModeWrite)._CommMode(0).AdrList(0) = getWindowOpenComm("PNO_S_R")
                Else
                    _CommExecType(MonitorCommTypes.MoveModeWrite)._CommMode(0).AdrList(0) = getWindowOpenComm("PNO_S_R_L2")
                End If
            End If
            ' A False result means the write did not go through, so the box is re-enabled and its
            ' previous index restored.
            If Not LoopComboboxValueChanged(myCombo.SelectedItem.ToString, MonitorCommTypes.MoveModeWrite, GetParamUPUT(myCombo)) Then
                Me.ComboboxMove.Enabled = True
                myCombo.SelectedIndex = PreData.PreS_R
            End If
        ElseIf myCombo.Equals(Me.ComboboxCAM) Then
            '9
            If Not LoopComboboxValueChanged(myCombo.SelectedItem.ToString, MonitorCommTypes.CAMWrite, GetParamUPUT(myCombo)) Then
                Me.ComboboxCAM.Enabled = True
                myCombo.SelectedIndex = PreData.PreCAM
            End If
        ElseIf myCombo.Equals(Me.ComboBoxAutoMan) Then
            '11
            'すでに書き込みまで行っている場合は、ロック
            If IsCTLMD_2LP(TuningData.CtrlMode) Then
                If TuningData.LoopNum = 0 Then
                    _CommExecType(MonitorCommTypes.AutoManWrite)._CommMode(0).AdrList(0) = getWindowOpenComm("PNO_A_M_L1")
                Else
                    _CommExecType(MonitorCommTypes.AutoManWrite)._CommMode(0).AdrList(0) = getWindowOpenComm("PNO_A_M_L2")
                End If
            End If
            If Not LoopComboboxValueChanged(myCombo.SelectedItem.ToString, MonitorCommTypes.AutoManWrite, GetParamUPUT(myCombo)) Then
                Me.ComboBoxAutoMan.Enabled = True
                myCombo.SelectedIndex = PreData.PreAutoMan
            End If
        ElseIf myCombo.Equals(Me.ComboBoxRemoteLocale) Then
            '10
            If TuningData.LoopNum = 0 Then
                _CommExecType(MonitorCommTypes.RemoteLocalWrite)._CommMode(0).AdrList(0) = getWindowOpenComm("PNO_R_L_L1")
                If Not LoopComboboxValueChanged(myCombo.SelectedItem.ToString, MonitorCommTypes.RemoteLocalWrite, param(13)) Then
                    Me.ComboBoxRemoteLocale.Enabled = True
                    myCombo.SelectedIndex = PreData.PreR_L(0)
                End If
            Else
                _CommExecType(MonitorCommTypes.RemoteLocalWrite)._CommMode(0).AdrList(0) = getWindowOpenComm("PNO_R_L_L2")
                If Not LoopComboboxValueChanged(myCombo.SelectedItem.ToString, MonitorCommTypes.RemoteLocalWrite, param(14)) Then
                    Me.ComboBoxRemoteLocale.Enabled = True
                    myCombo.SelectedIndex = PreData.PreR_L(1)
                End If
            End If

        ElseIf myCombo.Equals(Me.ComboBoxAutoTuning) Then
            '12
            If TuningData.LoopNum = 0 Then
                ' Auto tuning follows the same per-loop pattern with param(15) or param(16).
                _CommExecType(MonitorCommTypes.AutoTuningWrite)._CommMode(0).AdrList(0) = getWindowOpenComm("PNO_AT_L1")
                If Not LoopComboboxValueChanged(myCombo.SelectedItem.ToString, MonitorCommTypes.AutoTuningWrite, param(15)) Then
                    Me.ComboBoxAutoTuning.Enabled = True
                    myCombo.SelectedIndex = PreData.PreAutoTuning(0)
                End If
            Else
                _CommExecType(MonitorCommTypes.AutoTuningWrite)._CommMode(0).AdrList(0) = getWindowOpenComm("PNO_AT_L2")
                If Not LoopComboboxValueChanged(myCombo.SelectedItem.ToString, MonitorCommTypes.AutoTuningWrite, param(16)) Then
                    Me.ComboBoxAutoTuning.Enabled = True
                    myCombo.SelectedIndex = PreData.PreAutoTuning(1)
                End If
            End If

        ElseIf myCombo.Equals(Me.ComboBoxValve) Then
            ' Clears any earlier error mark on the valve combo before a new write.
            ErrorProviderV_AT.Clear()
            '13
            If Not LoopComboboxValueChanged(myCombo.SelectedItem.ToString, MonitorCommTypes.ValveWrite, param(12)) Then
                Me.ComboBoxValve.Enabled = True
                myCombo.SelectedIndex = PreData.PreV_AT
            End If

        ElseIf myCombo.Equals(Me.ComboBoxLoop) Then
            '8
            If String.IsNullOrEmpty(TrendData(DataCount - Minus).GetData(0)) Then
                '変更できない状態の場合は、ComboBoxを元に戻す
                ComboBoxLoop.SelectedIndex = PreData.PreLoopNum
                ComboBoxLoop.NepTuneComboBox_SelectUndo()
            Else
                ' LoopNum is set before ComboboxSelectChange uses it, and PreLoopNum is updated
                ' last so later reverts return to this loop.
                TuningData.LoopNum = ComboBoxLoop.SelectedIndex
                'コンボの値が変わった場合に各データを更新する処理を行う
                Call ComboboxSelectChange(TuningData.LoopNum)
                PreData.PreLoopNum = ComboBoxLoop.SelectedIndex
            End If
        End If

    End Sub


    Private Sub RegisterTuning_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        'Hostに通知
        If _myOwner.Host.GetRegisterMenuChecked() Then _myOwner.Host.VisibleWindow(TypeSubWindow.RegisterMonitor) = True
        _ActivateWindow = True

    End Sub

    Private Sub RegisterTuning_DeActivated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        _ActivateWindow = False

        ' On deactivation a request with fixed source and function values is passed to the owner's
        ' CommRequested.
        Dim CommSoc As New L5A_MNG.IL5A_Host.uCommRequest
        CommSoc.SourceId = 1
        CommSoc.SourceId_Kbn = &H7FFFFFFE
        CommSoc.FuncCode = &H7FFFFFFE

        MyOwner.CommRequested(CommSoc)

    End Sub

End Class

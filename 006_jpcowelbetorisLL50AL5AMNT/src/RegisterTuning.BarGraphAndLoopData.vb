' Takes each received monitor frame and turns it into tuning-screen state and display.
' SetTrendDataClass stamps the current TrendData slot with the receive time and walks the mode-0
' address list in three index ranges: cycle commands decoded by key name into TuningData, a fixed
' frame and a variable frame. The fixed and variable handlers both get the change table built by
' GetChangeDataList. UpdateMonitorData then sequences the trend redraw, register refresh, bar
' graph and SetLoopData. SetLoopData pushes TuningData into the combo boxes and labels.
' BarGraphScaleSetting, BarGraphLineDraw and PointSet share one layout rule: a margin of 5/110 of
' the control size at each end, with values scaled by the current loop's ScaleMin/ScaleMax or by a
' fixed 0..1000 range.
Imports System.Resources
Imports jp.co.welbetor.[is].LL50A.L5A_MNT.LL50ACommon
Imports jp.co.welbetor.[is].LL50A.L5A_MNG


Partial Public Class RegisterTuning
    Inherits System.Windows.Forms.Form

#Region "定数宣言"
#End Region

#Region "変数宣言"


#End Region

#Region "コントロール"
#End Region


#Region "独自関数"
    ''' <summary>
    ''' Index ranges of AdrList: [0, CommCycleCommandCount) are decoded here by KeyName, the next
    ''' RegisterDataKoteiCount entries go to the fixed-frame handler, and everything after goes to
    ''' the variable-frame handler. SetHashTable is computed once before the loop so both frame
    ''' handlers see the same change set, which may be Nothing.
    ''' </summary>
    Private Sub SetTrendDataClass(ByVal CommReceive As IL5A_Host.uCommReceive, ByVal CommType As MonitorCommTypes)
        Dim adrlist() As CommList
        Dim i As Integer
        Dim SetHashTable As Hashtable


        ' Evaluated once and passed to every SetHardData call below, so each display update within
        ' one frame uses the same DLL-type branch.
        Dim IsUP As Boolean = IsDLLTypeUP(MyOwner.DLLType) 'UPかどうか

        '取得した時間
        TrendData(DataCount).GetTime = CommReceive.ReceivedTime
        '変化するデータの変数をセット
        SetHashTable = GetChangeDataList(CommType)
        ' An empty address list runs no iterations, leaving only the receive time written into
        ' TrendData(DataCount).
        For i = 0 To _CommExecType(CommType)._CommMode(0).AdrList.Length - 1

            adrlist = _CommExecType(CommType)._CommMode(0).AdrList
            If i < CommCycleCommandCount Then
                '同一周期のトレンドアイテムと同コマンドバッファ番号のトレンドアイテム
                With adrlist(i)
                    ' For selection-type keys, the raw nData is turned into a list index by
                    ' param(n).GetSelectionIndex. That index is stored in TuningData, and the
                    ' matching SelectionItems text is what gets displayed, so nData must map to a
                    ' valid selection or the SelectionItems lookup fails.
                    Select Case .KeyName
                        Case "PNO_LOAD_MAX"
                            ' Load and LoadMax are kept as raw numbers rather than selection
                            ' indexes; SetLoopData later formats them with the DP of param(35) and
                            ' param(36).
                            TuningData.LoadMax = .nData
                            setTrendDataClass_SetHardData(IsUP, .nData.ToString, .DP, LabelLoadMax.Enabled, 11, 8)
                        Case "PNO_LOAD"
                            TuningData.Load = .nData
                            setTrendDataClass_SetHardData(IsUP, .nData.ToString, .DP, LabelLoad.Enabled, 10, 7)
                        Case "PNO_S_R"
                            TuningData.RunStop = param(31).GetSelectionIndex(.nData)
                            SetHardData(IsUP, param(31).SelectionItems(param(31).GetSelectionIndex(.nData)).Item, .DP, 0, -1)
                        Case "PNO_C_A_M"
                            TuningData.CAM = param(10).GetSelectionIndex(.nData)
                            setTrendDataClass_SetHardData(IsUP, param(10).SelectionItems(param(10).GetSelectionIndex(.nData)).Item, .DP, ComboboxCAM.Visible, 4, -1)
                        Case "PNO_A_M_L1"
                            ' AutoMan follows the loop-1 key only while loop 1 is selected;
                            ' PNO_A_M_L2 fills it for loop 2. The display call runs for both keys
                            ' regardless of the selected loop.
                            If TuningData.LoopNum = 0 Then
                                TuningData.AutoMan = param(11).GetSelectionIndex(.nData)
                            End If
                            setTrendDataClass_SetHardData(IsUP, param(11).SelectionItems(param(11).GetSelectionIndex(.nData)).Item, .DP, ComboBoxAutoMan.Visible, 2, -1)
                        Case "PNO_V_AT"
                            TuningData.V_AT = param(12).GetSelectionIndex(.nData)
                            If ComboBoxValve.Visible Then
                                ' A raw value of 2 is shown as the fixed "VALV_ATERR" text with DP
                                ' 0 instead of a selection item; the display is skipped entirely
                                ' while the valve combo is hidden.
                                If .nData = 2 Then
                                    SetHardData(IsUP, "VALV_ATERR", 0, 9, 6)
                                Else
                                    SetHardData(IsUP, param(12).SelectionItems(param(12).GetSelectionIndex(.nData)).Item, .DP, 9, 6)
                                End If
                            End If
                            ' The error icon is set or cleared on every frame, independent of the
                            ' combo's visibility, so it tracks the latest V_AT value.
                            If .nData = 2 Then
                                ErrorProviderV_AT.SetIconAlignment(ComboBoxValve, ErrorIconAlignment.MiddleLeft)
                                ErrorProviderV_AT.SetError(ComboBoxValve, My.Resources.V_AT_ERR)
                            Else
                                ErrorProviderV_AT.Clear()
                            End If
                        Case "PNO_R_L_L1"
                            TuningData.RL(0) = param(13).GetSelectionIndex(.nData)
                            setTrendDataClass_SetHardData(IsUP, param(13).SelectionItems(param(13).GetSelectionIndex(.nData)).Item, .DP, ComboBoxRemoteLocale.Visible, 5, -1)
                        Case "PNO_R_L_L2"
                            TuningData.RL(1) = param(14).GetSelectionIndex(.nData)
                            ' Loop-2 Remote/Local is always stored, but only displayed in cascade
                            ' or two-loop control modes; the same rule applies to PNO_AT_L2.
                            If CheckCascadeType(TuningData.CtrlMode) Or IsCTLMD_2LP(TuningData.CtrlMode) Then
                                SetHardData(IsUP, param(14).SelectionItems(param(14).GetSelectionIndex(.nData)).Item, .DP, 6, -1)
                            End If
                        Case "PNO_AT_L1"
                            TuningData.AutoTuning(0) = param(15).GetSelectionIndex(.nData)
                            SetHardData(IsUP, param(15).SelectionItems(param(15).GetSelectionIndex(.nData)).Item, .DP, 7, 4)
                        Case "PNO_AT_L2"
                            TuningData.AutoTuning(1) = param(16).GetSelectionIndex(.nData)
                            If CheckCascadeType(TuningData.CtrlMode) Or IsCTLMD_2LP(TuningData.CtrlMode) Then
                                SetHardData(IsUP, param(16).SelectionItems(param(16).GetSelectionIndex(.nData)).Item, .DP, 8, 5)
                            End If
                        Case "PNO_RST_PRG_LOC_REM"
                            TuningData.RST_PRG_LOC_REM = param(37).GetSelectionIndex(.nData)
                            SetHardData(IsUP, param(37).SelectionItems(param(37).GetSelectionIndex(.nData)).Item, .DP, -1, 0)
                        Case "PNO_UP_A_M_L1"
                            TuningData.UP_A_M_L(0) = param(38).GetSelectionIndex(.nData)
                            ' The L1 entry passes Not CheckCascadeType and the L2 entry passes
                            ' CheckCascadeType, so for a given CtrlMode exactly one of the pair
                            ' receives a True flag.
                            setTrendDataClass_SetHardData(IsUP, param(38).SelectionItems(param(38).GetSelectionIndex(.nData)).Item, .DP, Not CheckCascadeType(TuningData.CtrlMode), -1, 1)
                        Case "PNO_UP_A_M_L2"
                            TuningData.UP_A_M_L(1) = param(39).GetSelectionIndex(.nData)
                            setTrendDataClass_SetHardData(IsUP, param(39).SelectionItems(param(39).GetSelectionIndex(.nData)).Item, .DP, CheckCascadeType(TuningData.CtrlMode), -1, 2)
                        Case "PNO_LSP_CAS"
                            TuningData.LSP_CAS = param(40).GetSelectionIndex(.nData)
                            setTrendDataClass_SetHardData(IsUP, param(40).SelectionItems(param(40).GetSelectionIndex(.nData)).Item, .DP, CheckCascadeType(TuningData.CtrlMode), -1, 3)
                        Case "PNO_S_R_L2"
                            If TuningData.LoopNum = 1 Then
                                TuningData.RunStop = param(41).GetSelectionIndex(.nData)
                            End If
                            SetHardData(IsUP, param(41).SelectionItems(param(41).GetSelectionIndex(.nData)).Item, .DP, 1, -1)
                        Case "PNO_A_M_L2"
                            If TuningData.LoopNum = 1 Then
                                TuningData.AutoMan = param(42).GetSelectionIndex(.nData)
                            End If
                            setTrendDataClass_SetHardData(IsUP, param(42).SelectionItems(param(42).GetSelectionIndex(.nData)).Item, .DP, ComboBoxAutoMan.Visible, 3, -1)
                        Case Else
                            ' Any key not listed above is treated as bar-graph data, and the
                            ' frame's source kind is passed along with it.
                            setTrendDataClass_BarGraph(.KeyName, .DP, .nData, CommReceive.SourceId_Kbn)
                    End Select
                End With
            ElseIf i < CommCycleCommandCount + RegisterDataKoteiCount Then
                '自分のトレンドアイテムを含む同周期のトレンドアイテム(固定フレーム)
                setTrendDataClass_Kotei(CommType, _CommExecType(CommType)._CommMode(0).AdrList(i), SetHashTable, i)
            Else
                '自分のトレンドアイテムと同コマンドバッファ番号のトレンドアイテム(可変フレーム)
                setTrendDataClass_Kahen(CommType, _CommExecType(CommType)._CommMode(0).AdrList(i), SetHashTable, i)
            End If
        Next

    End Sub

    ''' <summary>
    ''' 変更があったトレンドデータを取得します。
    ''' なにも変化がない場合はNothingを返します。
    ''' 大項目キー名をキー名として変化している値を返します。
    ''' </summary>
    ''' <param name="CommType"></param>
    ''' <returns>HashTable</returns>
    ''' <remarks></remarks>
    Private Function GetChangeDataList(ByVal CommType As MonitorCommTypes) As HashTable
        ' Walks the fixed-frame range of CommType and compares each entry with the same 0-based
        ' position in SpecifiedTrend_01's list. For example, with CommCycleCommandCount = 4, i = 4
        ' is compared with SpecifiedTrend_01 entry 0. The comparison is by string: the stored Data
        ' against nData.ToString.
        Dim adrList() As CommList
        Dim i As Integer
        Dim iIdx As Integer
        Dim ChangeList As HashTable = Nothing


        For i = CommCycleCommandCount To CommCycleCommandCount + RegisterDataKoteiCount - 1
            adrList = _CommExecType(CommType)._CommMode(0).AdrList
            ' An entry is counted as changed only when SpecifiedTrend_01 already holds a previous
            ' Data value; a Nothing previous value is never reported.
            iIdx = i - CommCycleCommandCount

            '前回のデータと比較
            If Not IsNothing(_CommExecType(MonitorCommTypes.SpecifiedTrend_01).
                    _CommMode(0).AdrList(iIdx).Data) AndAlso
                Not _CommExecType(MonitorCommTypes.SpecifiedTrend_01).
                    _CommMode(0).AdrList(iIdx).Data.Equals(adrList(i).nData.ToString) Then
                ' The table is created only on the first difference, so the result stays Nothing
                ' when nothing changed. Hashtable.Add throws if two fixed-frame entries share a
                ' KeyName.
                If ChangeList Is Nothing Then
                    ChangeList = New Hashtable
                End If
                ChangeList.Add(adrList(i).KeyName, adrList(i).nData)
            End If
        Next i

        Return ChangeList
    End Function

    ''' <summary>
    ''' チューニング画面モニタ表示更新関数
    ''' </summary>
    ''' <param name="CommReceive">L5A_MNGから送られてきたデータパテーン。SourceID_Kbnに応じて制御を分ける</param>
    ''' <remarks></remarks>
    Private Sub UpdateMonitorData(ByVal CommReceive As uCommReceive, ByVal Commtype As MonitorCommTypes)
        ' The trend is redrawn only for Specified_Tr frames while isTuning is set. The register
        ' view is refreshed for every frame. Local-source frames skip the bar graph and call
        ' SetLoopData(False), which leaves the SP/PV/output labels unchanged.
        If isTuning And CommReceive.SourceId_Kbn = SourceKbn.Specified_Tr Then
            UpdateTrendData()
            PictureBoxArea.Refresh()    'パネルデータ波表示
        End If
        UpdateRegisterMonitor(Commtype) 'レジスタ更新
        If CommReceive.SourceId_Kbn <> SourceKbn.Local Then
            UpdateBarGraph()    '棒グラフ表示
        End If
        If CommReceive.SourceId_Kbn <> SourceKbn.Local Then
            SetLoopData(True)      'ループ情報表示関数
        Else
            SetLoopData(False)      'ループ情報表示関数
        End If
    End Sub

    ''' <summary>
    ''' フォームのサイズ自動変更内容
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FormResized()
        'フォーム表示サイズ変更時、スプリッターの幅を変える(縦)
        If Me.WindowState <> FormWindowState.Minimized Then
            ' Skipped while minimized, when the containers no longer have the visible layout's
            ' size. The bottom pane is kept 289 px tall, the right pane 114 px wide, and
            ' SplitContainer2 uses DegitalSplit.
            SplitContainer1.SplitterDistance = SplitContainer1.Height - 289
            SplitContainer2.SplitterDistance = DegitalSplit
            SplitContainer3.SplitterDistance = SplitContainer3.Width - 114
        End If

    End Sub

    ''' <summary>
    ''' 棒グラフの表示スケールの設定をする関数
    ''' </summary>
    ''' <remarks>Loadと同時に起動</remarks>
    Private Sub BarGraphScaleSetting()
        ' Uses the same geometry as the vertical branch of BarGraphLineDraw so the scale labels
        ' line up with its lines. For a 220 px bar: LimitY = 10, Height = 210 (zero line), then
        ' LimitY = 7 (top line); Label2 lands at bar Y + 8, Label4 at bar Y + 211, Label3 midway,
        ' and Label1 spans Label2 to Label4.
        Dim LimitY As Single
        Dim Height As Single

        LimitY = PictureBoxSPBAR.Height / 110 * 5
        Height = PictureBoxSPBAR.Height - LimitY
        LimitY = LimitY - 3

        LabelBarScale2.Location = New Point(LabelBarScale2.Location.X, CInt(PictureBoxSPBAR.Location.Y + LimitY) + 1)
        LabelBarScale4.Location = New Point(LabelBarScale4.Location.X, CInt(PictureBoxSPBAR.Location.Y + Height) + 1)
        LabelBarScale3.Location = New Point(LabelBarScale3.Location.X, LabelBarScale2.Location.Y + (LabelBarScale4.Location.Y - LabelBarScale2.Location.Y) / 2)
        LabelBarScale1.Location = New Point(LabelBarScale1.Location.X, LabelBarScale2.Location.Y)
        LabelBarScale1.MinimumSize = New Size(2, LabelBarScale4.Location.Y - LabelBarScale2.Location.Y)

    End Sub

    ''' <summary>
    ''' The backing bitmap is created once, at the client size at first use, and reused afterwards.
    ''' A later resize does not recreate it. Each call returns a new Graphics on that bitmap, and
    ''' the Bitmap constructor throws if the client area has zero width or height.
    ''' </summary>
    Private Function AutoGraphics(ByVal picSource As PictureBox) As Graphics

        If picSource.Image Is Nothing Then
            picSource.Image = New Bitmap(picSource.ClientRectangle.Width, picSource.ClientRectangle.Height)
        End If
        AutoGraphics = Graphics.FromImage(picSource.Image)

    End Function

    ''' <summary>
    ''' Redraws the whole bar on a white background. Vertical bars use the current loop's
    ''' ScaleMin/ScaleMax and grow upward from the bottom line; horizontal bars use a fixed 0..1000
    ''' range and grow right from the left margin. rect2 stays empty, so when the value sits exactly
    ''' on the zero line no fill and no value line are drawn.
    ''' </summary>
    Private Sub BarGraphLineDraw(ByVal BarGraph As PictureBox, ByVal TateYoko As TateYoko, ByVal sglData As Single, ByVal GraphColor As Brush)
        Dim GraphDraw As Graphics
        Dim rect As New Rectangle
        Dim rect2 As New Rectangle
        Dim ValueY As Single
        Dim ScaleY As Single
        Dim BaseY As Single
        Dim ZeroY As Single
        Dim ScaleBase As Single
        Dim DataY As Single
        Dim DataX As Single

        GraphDraw = AutoGraphics(BarGraph)
        GraphDraw.Clear(Color.White)

        If TateYoko = TateYoko.Tate Then
            BaseY = BarGraph.Height / 110 * 5
            ZeroY = BarGraph.Height - BaseY
            BaseY = BaseY - 3
            ScaleY = ZeroY - BaseY
            ' Both branches reduce to ScaleBase = ZeroY + ScaleY / (max - min) * min, so ScaleMin
            ' always maps to ZeroY. Example for a 220 px bar: ZeroY = 210, BaseY = 7, ScaleY =
            ' 203. With min -100, max 100 and data 50: ScaleBase = 108.5 and DataY = 57.75, giving
            ' a fill of about (0, 58, width, 152).
            If TuningData.ScaleMin(TuningData.LoopNum) < 0 And TuningData.ScaleMax(TuningData.LoopNum) >= 0 Then
                ValueY = Math.Abs(TuningData.ScaleMax(TuningData.LoopNum)) + Math.Abs(TuningData.ScaleMin(TuningData.LoopNum))
                ScaleBase = ZeroY - ScaleY / ValueY * Math.Abs(TuningData.ScaleMin(TuningData.LoopNum))
            Else
                ValueY = TuningData.ScaleMax(TuningData.LoopNum) - TuningData.ScaleMin(TuningData.LoopNum)
                ScaleBase = ZeroY + ScaleY / ValueY * TuningData.ScaleMin(TuningData.LoopNum)
            End If

            DataY = ScaleBase - (ScaleY / ValueY * sglData)
            ' Values below ScaleMin give DataY below the zero line, and the bar is then drawn
            ' downward from ZeroY instead.
            If DataY < ZeroY Then
                rect = New Rectangle(0, CType(DataY, Int32), BarGraph.Width, CType(ZeroY - DataY, Int32))
            ElseIf DataY > ZeroY Then
                rect = New Rectangle(0, CType(ZeroY, Int32), BarGraph.Width, CType(DataY - ZeroY, Int32))
            End If
            If rect <> rect2 Then
                GraphDraw.FillRectangle(GraphColor, rect)
                GraphDraw.DrawLine(Pens.Black, 0, DataY, BarGraph.Width, DataY)
            End If
            GraphDraw.DrawLine(Pens.Black, 0, ZeroY, BarGraph.Width, ZeroY)
            GraphDraw.DrawLine(Pens.Black, 0, BaseY, BarGraph.Width, BaseY)
        Else
            ' In horizontal mode ZeroY is the left margin and BaseY the right limit. For a 220 px
            ' width: ZeroY = 10, BaseY = 207, ScaleY = 197, so data 500 gives DataX = 108.5, and
            ' negative data extends left of the margin.
            ZeroY = BarGraph.Width / 110 * 5
            BaseY = BarGraph.Width - ZeroY
            BaseY = BaseY - 3
            ScaleY = BaseY - ZeroY

            ValueY = CType(1000, Single)
            DataX = ZeroY + (ScaleY / ValueY * sglData)
            If DataX > ZeroY Then
                rect = New Rectangle(CType(ZeroY, Int32), 0, CType(DataX - ZeroY, Int32), BarGraph.Height)
            ElseIf DataX < ZeroY Then
                rect = New Rectangle(CType(DataX, Int32), 0, CType(ZeroY - DataX, Int32), BarGraph.Height)
            End If
            If rect <> rect2 Then
                GraphDraw.FillRectangle(GraphColor, rect)
                GraphDraw.DrawLine(Pens.Black, DataX, 0, DataX, BarGraph.Height)
            End If

            GraphDraw.DrawLine(Pens.Black, ZeroY, 0, ZeroY, BarGraph.Height)
            GraphDraw.DrawLine(Pens.Black, BaseY, 0, BaseY, BarGraph.Height)
        End If

        ' The drawing went into the Image bitmap, so Refresh is needed for the PictureBox to show
        ' it.
        BarGraph.Refresh()

    End Sub

    ''' <summary>
    ''' 下記のループ情報を更新する関数
    ''' </summary>
    ''' <remarks>
    ''' 今回は入力された値があらかじめ該当するボックスに代入されているため更新のみとなってます(Boxに設定する場合は代入も必要)
    ''' ・MAN/AUTO/CAS/RCAS
    ''' ・ループ名称　(ループ一覧でループ名変更)=>未対応　CSVデータを更新しているが、リアルタイムに更新確認されていない
    ''' ・A/M
    ''' ・R/L
    ''' ・CAM//RUN
    ''' ・V_AT
    ''' </remarks>



    ''' <summary>
    ''' 各パラメーターに応じてデータのセットを行う関数
    ''' </summary>
    ''' <param name="ChangeFlg">Bytedataの更新はTureのときのみ行われる</param>
    ''' <remarks></remarks>
    Private Sub SetLoopData(ByVal ChangeFlg As Boolean)

        'RUN/STOP/RESET/PROG/LOCAL/Remote
        If ComboboxMove.DroppedDown = False And ComboboxMove.Enabled = True Then

            ' A combo is overwritten only when it is enabled and not dropped down, so a list the
            ' user has open is never changed under them. UP models show RST_PRG_LOC_REM here, but
            ' PreS_R always records RunStop.
            If IsDLLTypeUP(MyOwner.DLLType) Then
                ComboboxMove.SelectedIndex = TuningData.RST_PRG_LOC_REM
            Else
                ComboboxMove.SelectedIndex = TuningData.RunStop
            End If

            PreData.PreS_R = TuningData.RunStop
        End If

        'CAM
        If ComboboxCAM.DroppedDown = False And ComboboxCAM.Enabled = True Then
            ' For UP models the CAM combo shows UP_A_M_L of loop 2 in cascade mode and of loop 1
            ' otherwise. PreCAM still records TuningData.CAM in both paths.
            If IsDLLTypeUP(MyOwner.DLLType) Then
                If CheckCascadeType(TuningData.CtrlMode) Then
                    ComboboxCAM.SelectedIndex = TuningData.UP_A_M_L(1)
                Else
                    ComboboxCAM.SelectedIndex = TuningData.UP_A_M_L(0)
                End If
            Else
                ComboboxCAM.SelectedIndex = TuningData.CAM
            End If

            PreData.PreCAM = TuningData.CAM
        End If

        'AUTO/MAN

        If ComboBoxAutoMan.DroppedDown = False And ComboBoxAutoMan.Enabled = True Then
            ' For UP models this combo shows LSP_CAS instead of AutoMan, while PreAutoMan records
            ' AutoMan.
            If IsDLLTypeUP(MyOwner.DLLType) Then
                ComboBoxAutoMan.SelectedIndex = TuningData.LSP_CAS
            Else
                ComboBoxAutoMan.SelectedIndex = TuningData.AutoMan
            End If
            PreData.PreAutoMan = TuningData.AutoMan
        End If

        'Remote Local
        If IsDLLTypeUP(MyOwner.DLLType) = False Then
            ' Remote/Local is not shown for UP models at all. The index and its PreData slot
            ' follow LoopNum, so only the selected loop's slot is refreshed.
            If ComboBoxRemoteLocale.DroppedDown = False And ComboBoxRemoteLocale.Enabled = True Then
                If TuningData.LoopNum = 0 Then
                    ComboBoxRemoteLocale.SelectedIndex = TuningData.RL(0)
                    PreData.PreR_L(0) = TuningData.RL(0)
                Else
                    ComboBoxRemoteLocale.SelectedIndex = TuningData.RL(1)
                    PreData.PreR_L(1) = TuningData.RL(1)
                End If
            End If
        End If

        'AutoTuningJidou
        If ComboBoxAutoTuning.DroppedDown = False And ComboBoxAutoTuning.Enabled = True Then
            If TuningData.LoopNum = 0 Then
                ComboBoxAutoTuning.SelectedIndex = TuningData.AutoTuning(0)
                PreData.PreAutoTuning(0) = TuningData.AutoTuning(0)
            Else
                ComboBoxAutoTuning.SelectedIndex = TuningData.AutoTuning(1)
                PreData.PreAutoTuning(1) = TuningData.AutoTuning(1)
            End If
        End If

        'ValveAT
        If ComboBoxValve.DroppedDown = False And ComboBoxValve.Enabled = True Then
            ComboBoxValve.SelectedIndex = TuningData.V_AT
            PreData.PreV_AT = TuningData.V_AT
        End If


        '出力値が変わった場合にEasy_MonitorのOutの値を変化させる関数
        If ChangeFlg = True Then
            ' In two-loop mode the SP, PV and output columns are found by key through
            ' TrendKeyIndexHash. Otherwise fixed columns are used: SP/PV at 0/1 for loop 1 and 2/3
            ' for loop 2, with outputs always at 4 and 5. Values come from row DataCount - Minus.
            If IsCTLMD_2LP(TuningData.CtrlMode) Then
                ' -1 means the label is not updated. Outside the Is2LPHC case intOut2 is never
                ' assigned, so the second output label keeps its old text.
                Dim intSP As Integer = -1
                Dim intPV As Integer = -1
                Dim intOut1 As Integer = -1
                Dim intOut2 As Integer = -1

                If Is2LPHC(TuningData.CTL_TYPE_L1, TuningData.CTL_TYPE_L2) Then
                    If TuningData.LoopNum = 0 Then
                        intSP = CInt(TrendKeyIndexHash("PNO_CSP_L1"))
                        intPV = CInt(TrendKeyIndexHash("PNO_PV_L1"))
                        intOut1 = CInt(TrendKeyIndexHash("PNO_HOUT_L1"))
                        intOut2 = CInt(TrendKeyIndexHash("PNO_COUT_L1"))
                    Else
                        intSP = CInt(TrendKeyIndexHash("PNO_CSP_L2"))
                        intPV = CInt(TrendKeyIndexHash("PNO_PV_L2"))
                        intOut1 = CInt(TrendKeyIndexHash("PNO_HOUT_L2"))
                        intOut2 = CInt(TrendKeyIndexHash("PNO_COUT_L2"))
                    End If
                ElseIf TuningData.LoopNum = 0 Then
                    intSP = CInt(TrendKeyIndexHash("PNO_CSP_L1"))
                    intPV = CInt(TrendKeyIndexHash("PNO_PV_L1"))
                    intOut1 = CInt(TrendKeyIndexHash("PNO_OUT_L1"))
                Else
                    intSP = CInt(TrendKeyIndexHash("PNO_CSP_L2"))
                    intPV = CInt(TrendKeyIndexHash("PNO_PV_L2"))
                    intOut1 = CInt(TrendKeyIndexHash("PNO_OUT_L2"))
                End If

                If intSP >= 0 Then
                    LabelLoopSPValue.Text = SetDataFromDP(TrendData(DataCount - Minus).GetData(intSP), TrendData(DataCount - Minus).GetDP(intSP))
                End If
                If intPV >= 0 Then
                    LabelLoopPVValue.Text = SetDataFromDP(TrendData(DataCount - Minus).GetData(intPV), TrendData(DataCount - Minus).GetDP(intPV))
                End If
                If intOut1 >= 0 Then
                    LabelLoopOut1Value.Text = SetDataFromDP(TrendData(DataCount - Minus).GetData(intOut1), TrendData(DataCount - Minus).GetDP(intOut1))
                End If
                If intOut2 >= 0 Then
                    LabelLoopOut2Value.Text = SetDataFromDP(TrendData(DataCount - Minus).GetData(intOut2), TrendData(DataCount - Minus).GetDP(intOut2))
                End If
            Else
                If TuningData.LoopNum = 0 Then
                    LabelLoopSPValue.Text = SetDataFromDP(TrendData(DataCount - Minus).GetData(0), TrendData(DataCount - Minus).GetDP(0))
                    LabelLoopPVValue.Text = SetDataFromDP(TrendData(DataCount - Minus).GetData(1), TrendData(DataCount - Minus).GetDP(1))
                Else
                    LabelLoopSPValue.Text = SetDataFromDP(TrendData(DataCount - Minus).GetData(2), TrendData(DataCount - Minus).GetDP(2))
                    LabelLoopPVValue.Text = SetDataFromDP(TrendData(DataCount - Minus).GetData(3), TrendData(DataCount - Minus).GetDP(3))
                End If
                LabelLoopOut1Value.Text = SetDataFromDP(TrendData(DataCount - Minus).GetData(4), TrendData(DataCount - Minus).GetDP(4))
                LabelLoopOut2Value.Text = SetDataFromDP(TrendData(DataCount - Minus).GetData(5), TrendData(DataCount - Minus).GetDP(5))
            End If

        End If
        'Load
        LabelLoadValue.Text = SetDataFromDP(TuningData.Load.ToString, GetDP_FromDPType(param(35).dpType)) & "%"
        ' The load labels are refreshed on every call, whatever ChangeFlg is, using the decimal
        ' places of param(35) and param(36) and a trailing percent sign.
        LabelLoadMaxValue.Text = SetDataFromDP(TuningData.LoadMax.ToString, GetDP_FromDPType(param(36).dpType)) & "%"

    End Sub


    ''' <summary>
    ''' Fills the eleven scale labels of each loop (label sets 2 and 3) with evenly spaced values
    ''' from ScaleMin to ScaleMax.
    ''' </summary>
    Private Sub SetScaleData()
        Dim i, c As Integer
        With TuningData
            For i = 0 To 1
                For c = 0 To 9
                    Dim plus As Integer

                    ' The step uses integer division after multiplying. For min 0, max 1000 and c
                    ' = 3, plus = 300, so label 3 shows 300 before decimal formatting; c = 0
                    ' always gives ScaleMin.
                    plus = .ScaleMax(i) - .ScaleMin(i)

                    If c <> 0 Then
                        plus = plus * c \ 10
                    Else
                        plus = 0
                    End If

                    ' Only DecimalPoint values 1 to 5 are formatted through SetDataFromDP; 0 or 6
                    ' and above print the plain integer.
                    If .DecimalPoint(i) < 6 And .DecimalPoint(i) > 0 Then
                        _lbl(i + 2)(c).Text = SetDataFromDP(CStr(plus + .ScaleMin(i)), CInt(.DecimalPoint(i)))
                    Else
                        _lbl(i + 2)(c).Text = (plus + .ScaleMin(i)).ToString
                    End If
                Next
                ' The top label takes ScaleMax directly, so it is exact even when the stepped
                ' values were truncated.
                If .DecimalPoint(i) < 6 And .DecimalPoint(i) > 0 Then
                    _lbl(i + 2)(10).Text = SetDataFromDP(CStr(.ScaleMax(i)), CInt(.DecimalPoint(i)))
                Else
                    _lbl(i + 2)(10).Text = .ScaleMax(i).ToString
                End If
            Next
        End With
    End Sub

    ''' <summary>
    ''' Maps a time and value to a pixel in PictureBoxArea. X is the elapsed share of the GraphTime
    ''' window times the width, computed in Decimal so the fraction is not truncated before scaling.
    ''' GraphEndTime must differ from GraphStartTime, otherwise Decimal.Divide throws. X is not
    ''' clamped, so times outside the window fall outside 0..width.
    ''' </summary>
    Private Function PointSet(ByVal XLinetime As Date, ByVal YLineData As Single, ByVal scaleNo As Integer) As Point
        Dim DataLength As Integer
        Dim LengPVTime As Integer
        Dim LimitX As Integer
        Dim LimitY As Single
        Dim Height As Single
        Dim division As Single
        Dim outdivision As Single
        Dim ScaleBase As Single
        Dim ValueY As Single
        Dim resultPoint As New Point

        DataLength = DateDiff(DateInterval.Second, GraphTime.GraphStartTime, GraphTime.GraphEndTime)
        LengPVTime = DateDiff(DateInterval.Second, GraphTime.GraphStartTime, XLinetime)

        LimitX = Me.PictureBoxArea.Width

        resultPoint.X = Convert.ToInt32(Decimal.Divide(Decimal.Multiply(LimitX, LengPVTime), DataLength))

        'Yの計算を行う
        '縦軸の1目盛り幅を求める。目盛りは11個

        'recTrend.Heightをトレンドのグラフエリアのサイズに変更
        LimitY = PictureBoxArea.Height / 110 * 5
        ' Top and bottom limits: for a 220 px area the margin is 10, giving a top of 8, a bottom
        ' of 211 and a usable span of 203. These differ slightly from the bar graph's -3/0
        ' offsets.
        Height = LimitY
        LimitY = PictureBoxArea.Height - LimitY
        Height = Height - 2
        LimitY = LimitY + 1
        division = LimitY - Height
        '計算
        If scaleNo = 99 Then
            ' scaleNo 99 selects a fixed 0..1000 range with 0 on the bottom line instead of a
            ' loop's scale.
            ValueY = CType(1000, Single)
            ScaleBase = LimitY

        ElseIf TuningData.ScaleMin(scaleNo) < 0 And TuningData.ScaleMax(scaleNo) >= 0 Then
            ' As in the bar graph, both branches put ScaleMin on the bottom line. Example: min 0,
            ' max 1000, data 500 gives ScaleBase 211 and Y = 211 - 101.5 = 109.5, which the
            ' conversion rounds to 110.
            ValueY = Math.Abs(TuningData.ScaleMax(scaleNo)) + Math.Abs(TuningData.ScaleMin(scaleNo))
            If ValueY = 0 Then
                ScaleBase = LimitY
            Else
                ScaleBase = LimitY - (division / ValueY * Math.Abs(TuningData.ScaleMin(scaleNo)))
            End If
        Else
            ValueY = TuningData.ScaleMax(scaleNo) - TuningData.ScaleMin(scaleNo)
            If ValueY = 0 Then
                ScaleBase = LimitY
            Else
                ScaleBase = LimitY + (division / ValueY * TuningData.ScaleMin(scaleNo))
            End If
        End If

        ' With a zero-width scale (max equal to min) every value is placed on the bottom line
        ' rather than dividing by zero.
        If ValueY = 0 Then
            outdivision = ScaleBase
        Else
            outdivision = ScaleBase - (division / ValueY * YLineData)
        End If
        ' Y is clamped to the range 0 to Height - 3, so out-of-range values are drawn at the top
        ' or bottom edge.
        If outdivision < 0 Then
            outdivision = 0
        ElseIf outdivision > PictureBoxArea.Height - 3 Then
            outdivision = PictureBoxArea.Height - 3
        End If

        resultPoint.Y = CType(outdivision, Int32)


        Return resultPoint
    End Function


#End Region


End Class

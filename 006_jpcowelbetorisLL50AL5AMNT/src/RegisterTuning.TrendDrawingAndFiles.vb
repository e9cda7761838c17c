' Draws the tuning form's bar graphs and trend chart, stores the form's settings and writes the
' recorded samples to a CSV file. Each new sample sits at TrendData(DataCount - Minus).
' UpdateTrendData either draws it onto the chart or, once its time passes GraphEndTime, slides the
' time window and rebuilds the whole picture through GraphReWrite. That rebuild runs
' DrawGridScale, SetTrendScale, SetTrendTime and then a full drawPictGraph. UpdateBarGraph draws
' the same latest sample as bars. XMLFileOutPut copies colors, the sampling interval and 24
' register key names into the owner's settings before asking the host to save them, while
' TrendDataSave gets a path from the user and FileSave writes the header sections and one row per
' sample.
Partial Public Class RegisterTuning
    Inherits System.Windows.Forms.Form


#Region "BarGraph描画"
    ''' <summary>
    ''' BarGraphの更新を行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub UpdateBarGraph()
        ' In this mode the SP, PV and output columns are found by key name through
        ' TrendKeyIndexHash, and LoopNum 0 picks the L1 keys while any other value picks the L2
        ' keys. In the other mode fixed columns are used: 0 and 1 for loop 0, or 2 and 3
        ' otherwise, for SP and PV, with 4 and 5 for the two outputs.
        If IsCTLMD_2LP(TuningData.CtrlMode) Then
            Dim i As Integer = 0
            Dim sp As String = String.Empty
            Dim pv As String = String.Empty
            Dim out1 As String = String.Empty
            Dim out2 As String = String.Empty

            Dim spColor As Brush = Brushes.Green
            Dim pvColor As Brush = Brushes.Blue

            If TuningData.LoopNum = 0 Then
                sp = "PNO_CSP_L1"
                pv = "PNO_PV_L1"
            Else
                sp = "PNO_CSP_L2"
                spColor = Brushes.Pink
                pv = "PNO_PV_L2"
                pvColor = Brushes.Orange
            End If


            i = CInt(TrendKeyIndexHash.Item(sp))
            ' An empty value makes no draw call for that bar. Non-empty text goes through CSng,
            ' which throws if the text is not numeric.
            If Not String.IsNullOrEmpty(TrendData(DataCount - Minus).GetData(i)) Then
                BarGraphLineDraw(PictureBoxSPBAR, TateYoko.Tate, CSng(TrendData(DataCount - Minus).GetData(i)), _TrendBrushes(i))
            End If
            i = CInt(TrendKeyIndexHash.Item(pv))
            If Not String.IsNullOrEmpty(TrendData(DataCount - Minus).GetData(i)) Then
                BarGraphLineDraw(PictureBoxPVBAR, TateYoko.Tate, CSng(TrendData(DataCount - Minus).GetData(i)), _TrendBrushes(i))
            End If

            ' When Is2LPHC holds for the two control types, two outputs are shown: the HOUT and
            ' COUT keys of the selected loop. Otherwise only one output key is set, out2 stays
            ' empty, and the OUT2 bar is not drawn.
            If Is2LPHC(TuningData.CTL_TYPE_L1, TuningData.CTL_TYPE_L2) Then
                If TuningData.LoopNum = 0 Then
                    out1 = "PNO_HOUT_L1"
                    out2 = "PNO_COUT_L1"
                Else
                    out1 = "PNO_HOUT_L2"
                    out2 = "PNO_COUT_L2"
                End If
            Else
                If TuningData.LoopNum = 0 Then
                    out1 = "PNO_OUT_L1"
                Else
                    out1 = "PNO_OUT_L2"
                End If
            End If

            If Not String.IsNullOrEmpty(out1) Then
                i = CInt(TrendKeyIndexHash.Item(out1))
                If Not String.IsNullOrEmpty(TrendData(DataCount - Minus).GetData(i)) Then
                    BarGraphLineDraw(PictureBoxOUT1BAR, TateYoko.Yoko, CSng(TrendData(DataCount - Minus).GetData(i)), _TrendBrushes(i))
                End If
            End If

            ' out2 is empty in the single-output case, so this block is skipped there.
            If Not String.IsNullOrEmpty(out2) Then
                i = CInt(TrendKeyIndexHash.Item(out2))
                If Not String.IsNullOrEmpty(TrendData(DataCount - Minus).GetData(i)) Then
                    BarGraphLineDraw(PictureBoxOUT2BAR, TateYoko.Yoko, CSng(TrendData(DataCount - Minus).GetData(i)), _TrendBrushes(i))
                End If
            End If

        Else
            ' Only SP and PV depend on the loop here. The output bars always read columns 4 and 5.
            If TuningData.LoopNum = 0 Then
                If Not String.IsNullOrEmpty(TrendData(DataCount - Minus).GetData(0)) Then
                    BarGraphLineDraw(PictureBoxSPBAR, TateYoko.Tate, CSng(TrendData(DataCount - Minus).GetData(0)), _TrendBrushes(0))
                End If
                If Not String.IsNullOrEmpty(TrendData(DataCount - Minus).GetData(1)) Then
                    BarGraphLineDraw(PictureBoxPVBAR, TateYoko.Tate, CSng(TrendData(DataCount - Minus).GetData(1)), _TrendBrushes(1))
                End If
            Else
                If Not String.IsNullOrEmpty(TrendData(DataCount - Minus).GetData(2)) Then
                    BarGraphLineDraw(PictureBoxSPBAR, TateYoko.Tate, CSng(TrendData(DataCount - Minus).GetData(2)), _TrendBrushes(2))
                End If
                If Not String.IsNullOrEmpty(TrendData(DataCount - Minus).GetData(3)) Then
                    BarGraphLineDraw(PictureBoxPVBAR, TateYoko.Tate, CSng(TrendData(DataCount - Minus).GetData(3)), _TrendBrushes(3))
                End If
            End If

            If Not String.IsNullOrEmpty(TrendData(DataCount - Minus).GetData(4)) Then
                BarGraphLineDraw(PictureBoxOUT1BAR, TateYoko.Yoko, CSng(TrendData(DataCount - Minus).GetData(4)), _TrendBrushes(4))
            End If
            If Not String.IsNullOrEmpty(TrendData(DataCount - Minus).GetData(5)) Then
                BarGraphLineDraw(PictureBoxOUT2BAR, TateYoko.Yoko, CSng(TrendData(DataCount - Minus).GetData(5)), _TrendBrushes(5))
            End If

        End If
    End Sub
#End Region

#Region "UpdateTrendData"

    ''' <summary>
    ''' Runs on the latest sample at DataCount - Minus. If that sample is later than GraphEndTime,
    ''' the window start moves forward, DataLeftCount is advanced and the whole graph is rebuilt.
    ''' Otherwise drawPictGraph(True) adds to the existing picture. In both cases the digital
    ''' readouts are refreshed afterwards.
    ''' </summary>
    Private Sub UpdateTrendData()

        If TrendData(DataCount - Minus).GetTime > GraphTime.GraphEndTime Then

            ' The shift is two thirds of the current span. For example, a window from 10:00:00 to
            ' 10:05:00 spans 300 s and gives 200 s, so the new start is 10:03:20. CInt rounds any
            ' fractional result.
            Dim shiftSeconds As Integer = CInt(GraphTime.GraphEndTime.Subtract(GraphTime.GraphStartTime).TotalSeconds / 3 * 2)

            '測定器日時を超えた規定秒数の後ろにデータが存在する場合・・・
            GraphTimeSetting(GraphTime.GraphStartTime.AddSeconds(shiftSeconds))
            ' The scan starts at the old DataLeftCount because earlier samples already lie left of
            ' the window. If no sample is at or after the new start, DataLeftCount keeps its old
            ' value.
            For i As Integer = DataLeftCount To DataCount - 1
                If TrendData(i).GetTime >= GraphTime.GraphStartTime Then
                    DataLeftCount = i
                    Exit For
                End If
            Next
            GraphReWrite()
        Else
            ' The incremental draw is skipped until at least two samples exist.
            If DataCount > 1 Then
                '2件目以降
                drawPictGraph(True)
            End If
        End If

        ' Readout i shows column i of the latest sample, formatted by SetDataFromDP with that
        ' column's GetDP value. Each sample therefore needs at least as many columns as
        ' TrendDegital has entries.
        For i As Integer = 0 To TrendDegital.Length - 1
            TrendDegital(i).TrendValue = SetDataFromDP(TrendData(DataCount - Minus).GetData(i), TrendData(DataCount - Minus).GetDP(i))
        Next

    End Sub
    ''' <summary>
    ''' PictureBoxArea.Image must already exist, or Dispose throws, so DrawGridScale has to have run
    ''' once before this. The old bitmap is disposed before DrawGridScale assigns a new one, and the
    ''' labels are positioned before the full redraw.
    ''' </summary>
    Private Sub GraphReWrite()
        PictureBoxArea.Image.Dispose()
        DrawGridScale()
        SetTrendScale()
        SetTrendTime()
        drawPictGraph(False)
    End Sub

    ''' <summary>
    ''' Places two columns of 11 scale labels (_lbl(2) and _lbl(3)) and two columns of tick marks
    ''' (_lbl(0) and _lbl(1)) on the horizontal grid lines. It repeats DrawGridScale's margin
    ''' arithmetic, so both methods must change together or the labels drift off the lines.
    ''' </summary>
    Public Sub SetTrendScale()
        Dim PctPositionY As Integer
        Dim HeightGap As Single
        Dim tempY As Single
        Dim TrendScaleYStart(1) As Single
        Dim TrendScaleXStart(1) As Single
        Dim GraphDrawAreaHeight As Single
        Dim MarginY As Single
        Dim MarginXStart As Single
        Dim MarginXEnd As Single

        PctPositionY = PictureBoxArea.Location.Y
        GraphDrawAreaHeight = PictureBoxArea.Height * 0.05

        HeightGap = (PictureBoxArea.Height - (GraphDrawAreaHeight * 2)) / 10

        For i As Integer = 0 To 1
            ' The first label column starts 40 pixels left of the panel's centre and the second 55
            ' pixels to its right of that. For example, a panel width of 200 gives x = 60 and x =
            ' 115.
            TrendScaleXStart(i) = CSng(SplitContainer3.Panel2.Width / 2 - 40 + i * 55)
        Next

        'もともとのPictureBoxGraph.Image用のMargin
        MarginY = CSng(PictureBoxArea.Height / 110 * 5)
        ' MarginY is 5/110 of the height. For a height of 440 it is 20, which puts the top line at
        ' 18 and the bottom line at 421, with gaps of 40.3 pixels. These match the values in
        ' DrawGridScale.
        MarginXStart = MarginY
        MarginXEnd = PictureBoxArea.Height - MarginY
        MarginXStart = MarginXStart - 2
        MarginXEnd = MarginXEnd + 1

        HeightGap = (MarginXEnd - MarginXStart) / 10
        For j As Integer = 2 To 3
            For i As Integer = 0 To 10
                ' The index 10 - i puts label 10 on the top line and label 0 on the bottom one, so
                ' label 0 goes with the lowest scale value. Each 37 by 11 label is centred on its
                ' line by subtracting half its height and adding 1.
                _lbl(j)(10 - i).SetBounds(CInt(TrendScaleXStart(j - 2)), CInt(MarginXStart + HeightGap * i - _lbl(j)(0).Height / 2 + 1), 37, 11)
            Next
        Next

        For j As Integer = 0 To 1
            For i As Integer = 0 To 10
                ' Tick marks are not reversed: tick i sits on line i, 10 pixels left of its scale
                ' column. This uses column x, which all labels in a column share.
                _lbl(j)(i).SetBounds(_lbl(j + 2)(0).Location.X - 10, CInt(MarginXStart + HeightGap * i), 7, 2)
            Next
        Next

        GraphDrawAreaHeight = GraphDrawAreaHeight - 5

        ' 位置合わせ用のダミーLableのサイズを設定します
        ' ダミーのため非表示ですが最小値を設定しグリッド線と位置を合わせ基準とさせます
        LabelTrendScale1_1.Location = _lbl(0)(0).Location
        ' Tick 0 is on the top line and tick 10 on the bottom one, so the dummy height set below
        ' equals the full grid span.
        LabelTrendScale2_1.Location = _lbl(1)(0).Location

        ' dumy 1
        LabelTrendScale1_1.MinimumSize = New Size(0, _lbl(0)(10).Location.Y - _lbl(0)(0).Location.Y)

        ' dumy 2
        LabelTrendScale2_1.MinimumSize = New Size(0, _lbl(1)(10).Location.Y - _lbl(1)(0).Location.Y)

    End Sub
    ''' <summary>
    ''' Creates a new bitmap the size of PictureBoxArea and draws the vertical and horizontal grid
    ''' lines onto it. GraphReWrite disposes the previous image before calling this.
    ''' </summary>
    Private Sub DrawGridScale()


        Dim GraphDrawAreaHeight As Single
        Dim MarginY As Single
        Dim MarginXStart As Single
        Dim MarginXEnd As Single
        Dim gridScale As Single
        Dim g As Graphics
        Dim HeightGap As Single
        Dim p As Pen

        GraphDrawAreaHeight = PictureBoxArea.Height * 0.05

        PictureBoxArea.Image = New Bitmap(PictureBoxArea.Width, PictureBoxArea.Height)
        g = Graphics.FromImage(PictureBoxArea.Image)

        '//　Grid線描画//

        '縦線
        gridScale = CSng(PictureBoxArea.Width / 6)
        ' The loop draws five inner lines, splitting the width into six columns. For example, a
        ' width of 600 puts lines at x = 100 through 500, and the edges get no line.
        For i As Integer = 1 To 5
            g.DrawLine(Pens.Gray, _
                 gridScale * i, 0, _
                 gridScale * i, PictureBoxArea.Height)
        Next

        'もともとのPictureBoxGraph.Image用のMargin
        MarginY = CSng(PictureBoxArea.Height / 110 * 5)

        ' This must match SetTrendScale exactly, because the labels are placed with the same
        ' numbers.
        MarginXStart = MarginY
        MarginXEnd = PictureBoxArea.Height - MarginY
        MarginXStart = MarginXStart - 2
        MarginXEnd = MarginXEnd + 1

        '横線
        p = Pens.Gray
        '最上
        g.DrawLine(p, 0, MarginXStart, PictureBoxArea.Width, MarginXStart)
        ' With the top line drawn above, these ten lines make eleven in total, and the last one
        ' lands on MarginXEnd.
        HeightGap = (MarginXEnd - MarginXStart) / 10
        For i As Integer = 1 To 10
            g.DrawLine(p, 0, MarginXStart + HeightGap * i, PictureBoxArea.Width, MarginXStart + HeightGap * i)
        Next
        ' Only the Graphics is released here. The bitmap stays on PictureBoxArea.
        g.Dispose()
    End Sub
#End Region

#Region "ファイル保存/設定保存"

    ''' <summary>
    ''' Chooses one of four groups of settings fields: UP type or not, crossed with tuning or
    ''' register monitor. The tuning groups also store the trend colors and the background as ARGB
    ''' integers, while the monitor groups store only the interval and key names. RegisterData_Move
    ''' and the key-name arrays must hold at least 24 entries.
    ''' </summary>
    Private Sub XMLFileOutPut()

        If IsDLLTypeUP(_myOwner.DLLType) Then
            'UP固有taskが使える機器の処理
            If isTuning Then
                ' The loop is bounded by the Colors length, so TrendDegital needs at least that
                ' many entries.
                For i As Integer = 0 To MyOwner.MonitorSetting.TuningSetting.TrendColors_UP.Colors.Length - 1
                    MyOwner.MonitorSetting.TuningSetting.TrendColors_UP.Colors(i) = TrendDegital(i).TrendColor.ToArgb()
                Next
                MyOwner.MonitorSetting.TuningSetting.Standard.SamplingInterval_UP = StatusStripMonitor1.CommunicationInterval

                For i As Integer = 0 To 23
                    ' A Nothing or empty key name is stored as String.Empty, so unused slots never
                    ' hold Nothing.
                    If String.IsNullOrEmpty(RegisterData_Move(i).DRegInfo.KeyName) Then
                        MyOwner.MonitorSetting.TuningSetting.Standard.RegisterKeyName_UP(i) = String.Empty
                    Else
                        MyOwner.MonitorSetting.TuningSetting.Standard.RegisterKeyName_UP(i) = RegisterData_Move(i).DRegInfo.KeyName
                    End If
                Next
                MyOwner.MonitorSetting.TuningSetting.BackColor_UP = PictureBoxArea.BackColor.ToArgb
            Else
                MyOwner.MonitorSetting.RegisterMonitorSetting.Standard.SamplingInterval_UP = StatusStripMonitor1.CommunicationInterval
                For i As Integer = 0 To 23
                    If String.IsNullOrEmpty(RegisterData_Move(i).DRegInfo.KeyName) Then
                        MyOwner.MonitorSetting.RegisterMonitorSetting.Standard.RegisterKeyName_UP(i) = String.Empty
                    Else
                        MyOwner.MonitorSetting.RegisterMonitorSetting.Standard.RegisterKeyName_UP(i) = RegisterData_Move(i).DRegInfo.KeyName
                    End If
                Next


            End If
        Else
            'Upの記載のないtaskを利用する機器の処理
            If isTuning Then
                For i As Integer = 0 To MyOwner.MonitorSetting.TuningSetting.TrendColors.Colors.Length - 1
                    MyOwner.MonitorSetting.TuningSetting.TrendColors.Colors(i) = TrendDegital(i).TrendColor.ToArgb()
                Next
                MyOwner.MonitorSetting.TuningSetting.Standard.SamplingInterval = StatusStripMonitor1.CommunicationInterval

                For i As Integer = 0 To 23
                    If String.IsNullOrEmpty(RegisterData_Move(i).DRegInfo.KeyName) Then
                        MyOwner.MonitorSetting.TuningSetting.Standard.RegisterKeyName(i) = String.Empty
                    Else
                        MyOwner.MonitorSetting.TuningSetting.Standard.RegisterKeyName(i) = RegisterData_Move(i).DRegInfo.KeyName
                    End If
                Next
                MyOwner.MonitorSetting.TuningSetting.BackColor = PictureBoxArea.BackColor.ToArgb
            Else
                MyOwner.MonitorSetting.RegisterMonitorSetting.Standard.SamplingInterval = StatusStripMonitor1.CommunicationInterval
                For i As Integer = 0 To 23
                    If String.IsNullOrEmpty(RegisterData_Move(i).DRegInfo.KeyName) Then
                        MyOwner.MonitorSetting.RegisterMonitorSetting.Standard.RegisterKeyName(i) = String.Empty
                    Else
                        MyOwner.MonitorSetting.RegisterMonitorSetting.Standard.RegisterKeyName(i) = RegisterData_Move(i).DRegInfo.KeyName
                    End If
                Next
            End If

        End If



        ' This runs on every branch, so the settings are written in both tuning and monitor mode.
        _myOwner.Host.SaveProperty()
    End Sub

    ''' <summary>
    ''' Returns False when the dialog is cancelled or the file could not be written.
    ''' </summary>
    Private Function TrendDataSave() As Boolean

        '初期フォルダの設定
        SaveFileDialog1.InitialDirectory = MyOwner.FolderInfo.TuningFolder
        SaveFileDialog1.Title = My.Resources.SaveTitle
        SaveFileDialog1.Filter = My.Resources.CloseMsg_CSVFilter
        SaveFileDialog1.DefaultExt = TrendDataExt
        ' The file name is cleared so the dialog does not show the previous choice.
        SaveFileDialog1.FileName = ""

        '[ファイル名]欄が初期設定でブランクであればOK.Click時はそのまま閉じる。
        Dim DR As DialogResult = SaveFileDialog1.ShowDialog

        ' True comes back only when the user confirms and FileSave succeeds. A cancel and a write
        ' error both give False.
        If DR = System.Windows.Forms.DialogResult.OK Then
            Dim fileName As String = SaveFileDialog1.FileName
            If Not FileSave(fileName) Then Return False
        Else
            Return False
        End If
        Return True

    End Function
    ''' <summary>
    ''' The loop over i from 0 to 11 sends each pass to one Case, so the Case numbers set the file
    ''' layout. The sections are the title, a second fixed line, a header row with its value row, a
    ''' blank line, the trend info block, another blank line, and the data header followed by one
    ''' row per sample. The file is overwritten and uses the system default encoding.
    ''' </summary>
    Private Function FileSave(ByVal FilePath As String) As Boolean
        Dim objWrite As IO.StreamWriter = Nothing
        Try
            ToolStripProgressBar.Visible = True
            ' Maximum equals the last row index j. With DataCount 0 it stays 0, as Maximum cannot
            ' be negative, and only the headers are written.
            ToolStripProgressBar.Maximum = Math.Max(DataCount - 1, 0)
            '書き込みファイルを開く
            objWrite = New IO.StreamWriter(FilePath, False, System.Text.Encoding.Default)

            Dim AllString As String
            Dim ContModeString As String
            Dim ContCTLTypeString As String = ""
            Dim CSVTrendInfoData As String
            Dim CSVLoop As Integer = 1

            Dim strScalePt As String = String.Empty
            Dim strLoopNum As String = String.Empty
            Dim strScaleMin As String = String.Empty
            Dim strScaleMax As String = String.Empty
            Dim strUnit As String = String.Empty
            Dim strTrendName As String = String.Empty

            For i As Integer = 0 To 11

                Select Case i
                    Case 0
                        objWrite.WriteLine(My.Resources.CSVTitle)
                    Case 1
                        objWrite.WriteLine(My.Resources.CSVNeptune)
                    Case 2
                        ContModeString = My.Resources.CSVControlMode
                        ' If the control-mode label is blank, the column name is left empty but
                        ' its comma stays, so later columns keep their positions.
                        If String.IsNullOrEmpty(LabelContModeValue.Text.Trim()) Then
                            ContModeString = String.Empty
                        End If
                        objWrite.WriteLine(My.Resources.CSVModel & "," & My.Resources.CSVAddress & "," & My.Resources.CSVSerialAddress & "," & My.Resources.CSVLoop & "," & ContModeString & "," & My.Resources.CSVControlType)
                    Case 3
                        CSVLoop = 1
                        CSVTrendInfoData = String.Empty
                        ContCTLTypeString = getCSVControlType(TuningData.ContType)
                        ' The loop count is 2 in cascade or two-loop mode and 1 otherwise.
                        If CheckCascadeType(TuningData.CtrlMode) Or IsCTLMD_2LP(TuningData.CtrlMode) Then
                            CSVLoop = 2
                        End If
                        objWrite.WriteLine(LabelModel.Text & "," & MyOwner.IPAddress & _
                                                   "," & MyOwner.SerialAddress & _
                                                   "," & CSVLoop & _
                                                   "," & LabelContModeValue.Text & "," & ContCTLTypeString)
                    Case 4, 8
                        objWrite.WriteLine("")
                    Case 5
                        objWrite.WriteLine(My.Resources.CSVTrendInfo)
                    Case 6
                        objWrite.WriteLine( _
                           My.Resources.CSVTrendNo & "," & _
                           My.Resources.CSVLoopNo & "," & _
                           My.Resources.CSVData & "," & _
                           My.Resources.CSVScalePoint & "," & _
                           My.Resources.CSVUnit & "," & _
                           My.Resources.CSVColor & "," & _
                           My.Resources.CSVScaleMin & "," & _
                           My.Resources.CSVScaleMax _
                           )
                    Case 7
                        'データ項目ごとの名称を取得し、CSVへ書き込む
                        strScalePt = String.Empty
                        strLoopNum = String.Empty
                        strScaleMin = String.Empty
                        strScaleMax = String.Empty
                        strTrendName = String.Empty
                        strUnit = String.Empty
                        ' Trend numbers in the file start at 1. TrendData(0) and TrendData(1) are
                        ' read for every trend, so any exception raised here ends in the Catch
                        ' below with False returned. Scale min and max are quoted so commas inside
                        ' them stay in one column.
                        For j As Integer = 1 To TrendDegital.Length
                            getCSVTrendInfo(TrendDegital(j - 1).LoopString, _
                                            TrendData(0).GetDP(j - 1), _
                                            TrendData(1).GetDP(j - 1), _
                                            TrendDegital(j - 1).TrendColor, _
                                            strLoopNum, _
                                            strUnit, _
                                            strScaleMin, _
                                            strScaleMax, _
                                            strScalePt, _
                                            strTrendName)

                            objWrite.WriteLine( _
                                My.Resources.CSVTrendNo & j & "," & _
                                strLoopNum & "," & _
                                TrendDegital(j - 1).TrendName & "," & _
                                strScalePt & "," & _
                                strUnit & "," & _
                                strTrendName & "," & _
                                """" & strScaleMin & """" & "," & _
                                """" & strScaleMax & """" _
                                )
                        Next
                    Case 9
                        objWrite.WriteLine(My.Resources.CSVTrendData)
                    Case 10

                        'ヘッダー部 データ部 トレンドデータ部の初期化
                        AllString = My.Resources.CSVDate & "," & _
                        My.Resources.CSVTime & "," & _
                        My.Resources.CSVTrend & "1," & _
                        My.Resources.CSVTrend & "2," & _
                        My.Resources.CSVTrend & "3," & _
                        My.Resources.CSVTrend & "4," & _
                        My.Resources.CSVTrend & "5," & _
                        My.Resources.CSVTrend & "6"

                        ' The header always names eight trend columns, while each data row writes
                        ' GetData.Length values. The columns line up only when a sample carries
                        ' eight values. getCSVTrenddataHeader then appends the hardware column
                        ' names.
                        AllString &= "," & My.Resources.CSVTrend & "7," & _
                            My.Resources.CSVTrend & "8"

                        'Hard系Read
                        AllString &= getCSVTrenddataHeader()
                        objWrite.WriteLine(AllString)

                    Case 11
                        For j As Integer = 0 To DataCount - 1
                            AllString = String.Empty
                            ' The comma inside the format splits date and time into the two header
                            ' columns. In .NET custom formats, "/" and ":" are replaced by the
                            ' current culture's separators.
                            AllString = Format(TrendData(j).GetTime, "yyyy/MM/dd,HH:mm:ss")

                            AllString = AllString & ","         'セパレータ保存

                            'データ項目保存
                            For k As Integer = 0 To TrendData(j).GetData.Length - 1
                                ' Each value is quoted and formatted by SetDataFromDP. Commas go
                                ' only between values, because the separator after the time is
                                ' already written.
                                AllString = AllString & """" & SetDataFromDP(TrendData(j).GetData(k), TrendData(j).GetDP(k)) & """"
                                If k < (TrendData(j).GetData.Length - 1) Then
                                    AllString = AllString & ","
                                End If

                            Next

                            'Hardデータラベル 書き込み ※桁数違い
                            If IsDLLTypeUP(MyOwner.DLLType) Then
                                For m As Integer = 0 To TrendData(j).HardData_UP.Length - 1
                                    ' For the UP type only entries 7 and 8 are formatted with
                                    ' their DP values, and the other entries are written as
                                    ' stored. Each field starts with a comma because the data
                                    ' values above end without one.
                                    If m = 7 Or m = 8 Then
                                        AllString = AllString & ",""" & SetDataFromDP(TrendData(j).HardData_UP(m), TrendData(j).HardData_UP_DP(m)) & """"
                                    Else
                                        AllString = AllString & ",""" & TrendData(j).HardData_UP(m) & """"
                                    End If
                                Next
                                For n As Integer = 0 To TrendData(j).KoteiGrid_UP.Length - 1
                                    ' Empty entries are written as "" without formatting, and
                                    ' non-empty ones go through SetDataFromDP.
                                    If String.IsNullOrEmpty(TrendData(j).KoteiGrid_UP(n)) Then
                                        AllString = AllString & ",""" & TrendData(j).KoteiGrid_UP(n) & """"
                                    Else
                                        AllString = AllString & ",""" & SetDataFromDP(TrendData(j).KoteiGrid_UP(n), TrendData(j).KoteiGrid_UP_DP(n)) & """"
                                    End If
                                Next
                            Else
                                For m As Integer = 0 To TrendData(j).HardData_UT.Length - 1
                                    ' For the other type the formatted entries are 10 and 11.
                                    If m = 10 Or m = 11 Then
                                        AllString = AllString & ",""" & SetDataFromDP(TrendData(j).HardData_UT(m), TrendData(j).HardData_UT_DP(m)) & """"
                                    Else
                                        AllString = AllString & ",""" & TrendData(j).HardData_UT(m) & """"
                                    End If
                                Next
                                For n As Integer = 0 To TrendData(j).KoteiGrid_UT.Length - 1
                                    If String.IsNullOrEmpty(TrendData(j).KoteiGrid_UT(n)) Then
                                        AllString = AllString & ",""" & TrendData(j).KoteiGrid_UT(n) & """"
                                    Else
                                        AllString = AllString & ",""" & SetDataFromDP(TrendData(j).KoteiGrid_UT(n), TrendData(j).KoteiGrid_UT_DP(n)) & """"
                                    End If
                                Next
                            End If

                            objWrite.WriteLine(AllString)

                            'プログレスバーの更新
                            ToolStripProgressBar.Value = j
                        Next

                End Select

            Next
            '開いたファイルを閉じる
            objWrite.Close()
            ' The Finally block still runs after this return. It hides the progress bar and closes
            ' the writer again, and a second Close on a StreamWriter does not throw.
            Return True

        Catch ex As Exception
            ' The user is told, and the caller gets False, so a failed write is not taken as saved.
            MyOwner.NeptuneMsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        Finally
            ' The bar is hidden on both success and failure.
            ToolStripProgressBar.Visible = False
            If objWrite IsNot Nothing Then
                objWrite.Close()
            End If
        End Try

    End Function

#End Region

End Class

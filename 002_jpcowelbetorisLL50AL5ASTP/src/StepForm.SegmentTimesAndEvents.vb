' Keeps a step-pattern grid and its setpoint graphs in step with segment parameters held by the
' host, for the pattern and segment recorded in _ptnInfo. Each value is reached by turning a
' parameter key name into a number with PAR_GetParameterNoByName and then reading or writing it
' per pattern and segment with PTN_GetParameter and PTN_SetParameter, with
' ExPeriodNumberToGlobalNumber and ExGlobalNumberToPeriodNumber converting between grid text and
' plain numbers. changeSEG_TSP redraws graph points through wiringTSP and, for time-type segments,
' lets changeSoak_ramp choose between copying a soak time and recomputing a ramp time with
' DispCalculationTime. RefleshTimeEvent then rebuilds the running totals through dispSegTime. Grid
' rows are placed relative to _paramSEGRow, shifted down one row when _ptnInfo.PRG_PTN2_TRA is 1.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class StepForm
    Inherits System.Windows.Forms.Form

    ' 自分の呼び出し元 保持用


#Region "パターン情報"

#End Region




#Region "処理用の関数"


    ''' <summary>
    ''' SEG_TIMEを計算して書き込み処理
    ''' </summary>
    ''' <returns>成否</returns>
    ''' <remarks></remarks>
    Private Function DispCalculationTime(ByVal iPTnNo As Integer, ByVal iSegNo As Integer) As Boolean

        '成否
        Dim RetValue As Boolean
        ' Computes a segment's time in seconds from its ramp value and the distance between its
        ' start and target setpoints, stores it as PNO_SEG_TIME, and shows it as minutes.seconds
        ' in the segment-time row. Example for segment 2: previous TSP 100, this TSP 250, ramp 5
        ' gives 150 / 5 * 60 = 1800 s, shown as "30.00".
        Dim parNo As Integer = 0
        Dim getTime As String = "0"
        Dim iMin As Integer
        Dim iSec As Integer


        Dim rampTime As String = "0"

        '指定パラメーター№のパラメーター番号を取得する
        _myOwner.Host.PAR_GetParameterNoByName("PNO_SEG_TMRT", parNo, PARA_VER)
        '傾斜時間を取得
        _myOwner.Host.PTN_GetParameter(parNo, rampTime, PARA_VER, , iPTnNo, iSegNo)
        Dim Dv As Double = MyOwner.Host.ExPeriodNumberToGlobalNumber(rampTime)
        ' A negative ramp value stops here, before anything is written.
        If Dv < 0 Then
            Return False
        End If

        Dim ramp_target As String

        ' With a zero ramp, getTime stays "0", so PNO_SEG_TIME is written as 0.
        If rampTime <> 0 Then


            'ターゲットレート（傾斜開始）パラメーター参照
            Dim tsp As String = ""
            _myOwner.Host.PAR_GetParameterNoByName("PNO_SEG_TSP", parNo, PARA_VER)
            _myOwner.Host.PTN_GetParameter(parNo, tsp, PARA_VER, , iPTnNo, iSegNo)
            tsp = MyOwner.Host.ExPeriodNumberToGlobalNumber(tsp)

            ' A segment's start point is SSP1 for segment 1 and the previous segment's TSP for
            ' every later segment; the same rule is used in checkSoak_ramp and wiringTSP.
            If iSegNo = 1 Then
                Dim ssp As String = ""
                _myOwner.Host.PAR_GetParameterNoByName("PNO_PTN_SSP1", parNo, PARA_VER)
                _myOwner.Host.PTN_GetParameter(parNo, ssp, PARA_VER, , iPTnNo, iSegNo)
                ssp = MyOwner.Host.ExPeriodNumberToGlobalNumber(ssp)
                getTime = (Math.Abs(CDbl(ssp) - CDbl(tsp)) / Math.Abs(Dv) * 60).ToString
            Else
                Dim tsp1 As String = ""
                _myOwner.Host.PAR_GetParameterNoByName("PNO_SEG_TSP", parNo, PARA_VER)
                _myOwner.Host.PTN_GetParameter(parNo, tsp1, PARA_VER, , iPTnNo, iSegNo - 1)
                tsp1 = MyOwner.Host.ExPeriodNumberToGlobalNumber(tsp1)
                getTime = (Math.Abs(CDbl(tsp1) - CDbl(tsp)) / Math.Abs(Dv) * 60).ToString

            End If
            ' Rounds to whole seconds so that the CInt below and the value stored by the host are
            ' integers.
            getTime = (CDbl(getTime)).ToString("F0")
        End If

        ' Caps the time at 59999 s, shown as "999.59" (999 min 59 s).
        If CInt(getTime) > 59999 Then
            getTime = "59999"
        End If

        ramp_target = getTime

        '傾斜時間（自動算出）へ書き込み処理
        MyOwner.Host.PAR_GetParameterNoByName("PNO_SEG_TIME", parNo, PARA_VER)
        MyOwner.Host.PTN_SetParameter(parNo, ramp_target, PARA_VER, 0, iPTnNo, iSegNo)

        ' The value the host now holds, rather than the one just computed, is what gets shown in
        ' the grid.
        MyOwner.Host.PTN_GetParameter(parNo, getTime, PARA_VER, , iPTnNo, iSegNo)

        iMin = CInt(getTime) \ 60
        iSec = CInt(getTime) Mod 60
        ' Packs minutes and seconds into one decimal figure: 150 s becomes 2 + 30 * 0.01,
        ' formatted "2.30".
        getTime = (iMin + (iSec * 0.01)).ToString("0.00")
        getTime = MyOwner.Host.ExGlobalNumberToPeriodNumber(getTime)
        DataGridViewSEG.Rows(_paramSEGRow + 1 + _ptnInfo.PRG_PTN2_TRA).Cells(iSegNo + 1).Value = getTime

        Return RetValue

    End Function


    ''' <summary>
    ''' 時間の累積
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub dispSegTime(ByVal StartSEG As Integer)
        ' Rebuilds the running-total row (_paramSEGRow - 1) from StartSEG up to the last used
        ' segment. Segment n's own time is read from column n + 1 of the segment-time row and
        ' added to the total held in column n, and the sum goes into column n + 1, so columns must
        ' be filled left to right.
        Dim parNO As Integer = 0
        Dim targetNO As Double

        Dim OBJ_segtime As String
        Dim Tpt_t As String
        Dim Seg_t As String
        Dim Seg_t1 As String
        Dim Seg_d As Double
        Dim Tpt_t1 As Double = 0.0
        Dim resultTime As Double
        Dim ResultStr As String
        Dim ResultStr2 As String

        targetNO = 0.0

        '先頭行のStartSeg から使用SEG数まで計算

        For stCol As Integer = StartSEG To _ptnInfo.PTN_USE_SEG

            '初期表示として'0'を
            OBJ_segtime = 0.0.ToString

            ' Segment 1 has no earlier total, so it adds its own time to 0; later segments read
            ' the total written on the previous pass.
            If stCol > 1 Then
                OBJ_segtime = DataGridViewSEG.Rows(_paramSEGRow - 1).Cells(stCol).Value.ToString

            End If

            If String.IsNullOrEmpty(OBJ_segtime) = False Then
                Tpt_t = OBJ_segtime
                OBJ_segtime = MyOwner.Host.ExGlobalNumberToPeriodNumber(OBJ_segtime)
                Tpt_t = MyOwner.Host.ExGlobalNumberToPeriodNumber(Tpt_t)
                _myOwner.Host.TimeFormatChange(0, OBJ_segtime, Tpt_t, False)
                Seg_t = DataGridViewSEG.Rows(_paramSEGRow + 1 + _ptnInfo.PRG_PTN2_TRA).Cells(stCol + 1).Value.ToString
                Seg_t1 = MyOwner.Host.ExPeriodNumberToGlobalNumber(Seg_t)
                ' A segment time that does not parse as a number ends the whole loop, leaving
                ' later totals unchanged.
                If Not Double.TryParse(Seg_t1, Seg_d) Then
                    Exit Sub
                End If
                Seg_t = MyOwner.Host.ExGlobalNumberToPeriodNumber(Seg_t)
                Seg_t1 = MyOwner.Host.ExGlobalNumberToPeriodNumber(Seg_t1)
                _myOwner.Host.TimeFormatChange(0, Seg_t, Seg_t1, False)
                resultTime = CDbl(Tpt_t) + CDbl(Seg_t1)
                ResultStr = resultTime.ToString
                ResultStr2 = ResultStr
                _myOwner.Host.TimeFormatChange(0, ResultStr, ResultStr2, False)
                DataGridViewSEG.Rows(_paramSEGRow - 1).Cells(stCol + 1).Value = ResultStr

            End If
        Next

    End Sub


    ''' <summary>
    ''' TSP−TSP2とSSPを比較してsoak/rampを決定する
    ''' </summary>
    ''' <param name="SegmentNo"></param>
    ''' <remarks></remarks>
    Private Function changeSoak_ramp(ByVal SegmentNo As Integer) As Boolean

        ' Soak (start point equals TSP): converts the "min.sec" value in the cell one row below
        ' the segment-time row into seconds, stores it as PNO_SEG_TIME and shows the stored value
        ' back in the time row, returning True. Ramp: recomputes the time with DispCalculationTime
        ' and returns False.
        Dim TIME_Pno As Integer = 0
        Dim timeInt As Integer = 0
        Dim tmpStrTime As Double = 0.0
        Dim state As Integer = checkSoak_ramp(SegmentNo)

        If state = 0 Then  'soakの時にTMRTをクリアする
            Dim LineNo As Integer = 2
            ' The second pattern row shifts every row down by one; LineNo - 1 then lands on the
            ' same time row that DispCalculationTime writes.
            If _ptnInfo.PRG_PTN2_TRA = 1 Then
                LineNo = 3
            End If

            ' A "-" cell means there is no time to copy, so nothing is written but the segment
            ' still counts as soak.
            If DataGridViewSEG.Rows(_paramSEGRow + LineNo).Cells(SegmentNo + 1).Value.Equals("-") = False Then

                Dim tmpTime As String = DataGridViewSEG.Rows(_paramSEGRow + LineNo).Cells(SegmentNo + 1).Value.ToString
                tmpTime = MyOwner.Host.ExPeriodNumberToGlobalNumber(tmpTime)
                ' "2.30" becomes 2 * 60 + 0.30 * 100 = 150 seconds.
                timeInt = Fix(tmpTime)
                tmpStrTime = (CDbl(tmpTime) - timeInt) * 100
                tmpTime = ((timeInt * 60) + tmpStrTime).ToString '' hh.mm -> sec
                '' 傾斜時間へset
                MyOwner.Host.PAR_GetParameterNoByName("PNO_SEG_TIME", TIME_Pno, PARA_VER)
                MyOwner.Host.PTN_SetParameter(TIME_Pno, tmpTime, PARA_VER, 0, _ptnInfo.CurrentPattern, SegmentNo)

                '' 計算されるため読込む
                Dim timeStr As String = Nothing

                ' Reads the time back, as DispCalculationTime does, so the grid shows what the
                ' host stored.
                MyOwner.Host.PAR_GetParameterNoByName("PNO_SEG_TIME", TIME_Pno, PARA_VER)
                MyOwner.Host.PTN_GetParameter(TIME_Pno, timeStr, PARA_VER, , _ptnInfo.CurrentPattern, SegmentNo)
                timeInt = CInt(timeStr) \ 60
                tmpStrTime = CInt(timeStr) Mod 60
                timeStr = (timeInt + (tmpStrTime * 0.01)).ToString("0.00")
                timeStr = MyOwner.Host.ExGlobalNumberToPeriodNumber(timeStr)

                DataGridViewSEG.Rows(_paramSEGRow + LineNo - 1).Cells(SegmentNo + 1).Value = timeStr

            End If
            Return True
        Else
            DispCalculationTime(_ptnInfo.CurrentPattern, SegmentNo)
            Return False
        End If

    End Function

    ''' <summary>
    ''' SSP・TSP・TSP2のsoak・rampのチェック
    ''' </summary>
    ''' <param name="SegmentNo"></param>
    ''' <remarks></remarks>
    Private Function checkSoak_ramp(ByVal SegmentNo As Integer) As Integer

        ' Returns 0 when the segment's start point (SSP1 for segment 1, the previous segment's TSP
        ' otherwise) equals its TSP, and 1 when they differ. Both values are parsed straight from
        ' the host text with Double.Parse, so text that is not numeric raises an exception.
        Dim TSP_Pno As Integer = 0
        Dim tstr As String = ""


        '' 直前のTSP2を求める
        Dim SegS As Double = 0.0
        Dim Seg_T As Double = 0.0

        '' segment 1の場合はS.S.P1の値
        If SegmentNo = 1 Then
            Dim tmpK As String = ""
            _myOwner.Host.PAR_GetParameterNoByName("PNO_PTN_SSP1", TSP_Pno, PARA_VER)
            _myOwner.Host.PTN_GetParameter(TSP_Pno, tstr, PARA_VER, , _ptnInfo.CurrentPattern, SegmentNo)
        Else    '' Segment2以降はSegmentNO-1のTSP2
            _myOwner.Host.PAR_GetParameterNoByName("PNO_SEG_TSP", TSP_Pno, PARA_VER)
            _myOwner.Host.PTN_GetParameter(TSP_Pno, tstr, PARA_VER, , _ptnInfo.CurrentPattern, SegmentNo - 1)

        End If
        SegS = Double.Parse(tstr)

        _myOwner.Host.PAR_GetParameterNoByName("PNO_SEG_TSP", TSP_Pno, PARA_VER)
        _myOwner.Host.PTN_GetParameter(TSP_Pno, tstr, PARA_VER, , _ptnInfo.CurrentPattern, SegmentNo)

        Seg_T = Double.Parse(tstr)

        '' TSP=TSP2=Soak


        If SegS = Seg_T Then
            Return 0
        Else
            Return 1
        End If


    End Function

    'voip対応
    'Soak時に設定していたタイムイベントをクリアする 
    Private Sub changePTN_SSP1()

        ' Acts only for time-type segments (PROG_SEGT = 1) whose segment 1 time is not 65535. When
        ' segment 1 turns out to be a ramp, changeSoak_ramp recomputes its time, the pattern
        ' information is reloaded, and selectTimeEvent runs for every time event of every used
        ' segment.
        Dim segtr As String = Nothing
        Dim parNo As Integer = 0
        Dim Tnum As Integer
        Dim BeginNum As Integer

        If _ptnInfo.PROG_SEGT <> 1 Then    ''セグメントタイプが時間でない場合は戻る
            Exit Sub
        End If

        '' SEG_TIMEが65535の場合は値を初期化する必要ないため戻る
        MyOwner.Host.PAR_GetParameterNoByName("PNO_SEG_TIME", parNo, PARA_VER)
        MyOwner.Host.PTN_GetParameter(parNo, segtr, PARA_VER, , _ptnInfo.CurrentPattern, 1)
        Tnum = Integer.Parse(segtr)
        If Tnum = 65535 Then
            Exit Sub
        End If

        'ssp1がsoakにセットされた場合　soakにした時に
        'リセットした時間設定をクリアする


        BeginNum = 1
        ' getPatternInformation runs before the loop so PTN_USE_SEG reflects the current pattern.
        If Not changeSoak_ramp(1) Then   '' ssp1がrampの場合falseとなる
            getPatternInformation(Me._ptnInfo) ' segment数などの情報取得

            For iSeg As Integer = BeginNum To _ptnInfo.PTN_USE_SEG
                Tnum = MyOwner.getMaxTimeEvent()
                For iTEn As Integer = 1 To Tnum
                    selectTimeEvent(iSeg, iTEn)
                Next
            Next

        End If

    End Sub
    '対応end


    ''' <summary>
    ''' TimeEventに合わせてパラメータの値の表示を変える
    ''' </summary>
    ''' <param name="iSegNo">segment番号</param>
    ''' <param name="iTimeEventNo">time event番号</param>
    ''' <returns>マーカー表示パターン</returns>
    ''' <remarks></remarks>
    Private Function selectTimeEvent(ByVal iSegNo As Integer, ByVal iTimeEventNo As Integer) As Integer
        ' Returns a marker pattern for one time event of one segment from its TSC, TOF, TON and
        ' segment-time values. A TSC other than 0 or 1 hands off to selectTimeEvent2. Otherwise,
        ' with segment time 100: TOF 0 or above 100 gives 1, TOF 100 gives 2; with TOF 40, TON
        ' below 40 or above 100 gives 6, TON 100 gives 5, and TON 70 gives 10.
        Dim TOF_data As Integer
        Dim TON_data As Integer
        Dim SEG_T As Integer
        Dim tmpstr As String = Nothing
        Dim tsc_str As String
        Dim Tsc_str_ As String
        Dim Tof_str As String
        Dim Tof_str_ As String
        Dim Ton_str As String
        Dim Ton_str_ As String
        Dim seg_f As String
        Dim seg_f_ As String

        Dim Pno1 As Integer = 0


        tsc_str = "PNO_SEG_TSC"
        ' Key names are built by appending the event number, e.g. event 3 reads "PNO_SEG_TSC3".
        Tsc_str_ = tsc_str + iTimeEventNo.ToString
        MyOwner.Host.PAR_GetParameterNoByName(Tsc_str_, Pno1, PARA_VER)
        MyOwner.Host.PTN_GetParameter(Pno1, tmpstr, PARA_VER, , _ptnInfo.CurrentPattern, iSegNo)

        If CInt(tmpstr) <> 0 AndAlso CInt(tmpstr) <> 1 Then

            Return selectTimeEvent2(iSegNo, iTimeEventNo)
        End If

        Tof_str = "PNO_SEG_TOF"
        Tof_str_ = Tof_str + iTimeEventNo.ToString
        MyOwner.Host.PAR_GetParameterNoByName(Tof_str_, Pno1, PARA_VER)
        MyOwner.Host.PTN_GetParameter(Pno1, tmpstr, PARA_VER, , _ptnInfo.CurrentPattern, iSegNo)

        TOF_data = Integer.Parse(tmpstr)

        Ton_str = "PNO_SEG_TON"
        Ton_str_ = Ton_str + iTimeEventNo.ToString
        MyOwner.Host.PAR_GetParameterNoByName(Ton_str_, Pno1, PARA_VER)
        MyOwner.Host.PTN_GetParameter(Pno1, tmpstr, PARA_VER, , _ptnInfo.CurrentPattern, iSegNo)

        TON_data = Integer.Parse(tmpstr)

        seg_f = "PNO_SEG_TIME"
        seg_f_ = seg_f
        MyOwner.Host.PAR_GetParameterNoByName(seg_f_, Pno1, PARA_VER)
        MyOwner.Host.PTN_GetParameter(Pno1, tmpstr, PARA_VER, , _ptnInfo.CurrentPattern, iSegNo)

        SEG_T = Integer.Parse(tmpstr)

        '0, 1backsラグ判定
        If CInt(TOF_data) = 0 Then
            Return 1
        ElseIf CInt(TOF_data) > CInt(SEG_T) Then
            Return 1
        ElseIf CInt(TOF_data) = CInt(SEG_T) Then
            Return 2

        End If

        'TONとSEG_TIMEの比較
        If CInt(TON_data) < CInt(TOF_data) Then
            Return 6
        ElseIf CInt(TON_data) > CInt(SEG_T) Then
            Return 6
        ElseIf CInt(TON_data) = CInt(SEG_T) Then
            Return 5
        End If
        Return 10

    End Function

    ''' <summary>
    ''' TimeEventに合わせてパラメータの値の表示を変える
    ''' </summary>
    ''' <param name="iSegNo">segment番号</param>
    ''' <param name="iTimeEventNo">time event番号</param>
    ''' <returns>マーカー表示パターン</returns>
    ''' <remarks></remarks>
    Private Function selectTimeEvent2(ByVal iSegNo As Integer, ByVal iTimeEventNo As Integer) As Integer
        ' Marker pattern used when TSC is neither 0 nor 1; TON is checked first here. With segment
        ' time 100: TON 0, TON above 100 or TON equal to TOF gives 4, and TON 100 gives 3. With
        ' TON 30: TOF 20 gives 7, TOF 100 gives 8, and TOF 60 gives 9.
        Dim TOF_data As Integer
        Dim TON_data As Integer
        Dim SEG_T As Integer
        Dim tmpstr As String = Nothing
        Dim Tof_str As String
        Dim Tof_str_ As String
        Dim Ton_str As String
        Dim Ton_str_ As String
        Dim seg_f As String
        Dim seg_f_ As String

        Dim Pno1 As Integer = 0


        seg_f = "PNO_SEG_TIME"
        seg_f_ = seg_f
        MyOwner.Host.PAR_GetParameterNoByName(seg_f_, Pno1, PARA_VER)
        MyOwner.Host.PTN_GetParameter(Pno1, tmpstr, PARA_VER, , _ptnInfo.CurrentPattern, iSegNo)

        SEG_T = Integer.Parse(tmpstr)

        Tof_str = "PNO_SEG_TOF"
        Tof_str_ = Tof_str + iTimeEventNo.ToString
        MyOwner.Host.PAR_GetParameterNoByName(Tof_str_, Pno1, PARA_VER)
        MyOwner.Host.PTN_GetParameter(Pno1, tmpstr, PARA_VER, , _ptnInfo.CurrentPattern, iSegNo)

        TOF_data = Integer.Parse(tmpstr)

        Ton_str = "PNO_SEG_TON"
        Ton_str_ = Ton_str + iTimeEventNo.ToString
        MyOwner.Host.PAR_GetParameterNoByName(Ton_str_, Pno1, PARA_VER)
        MyOwner.Host.PTN_GetParameter(Pno1, tmpstr, PARA_VER, , _ptnInfo.CurrentPattern, iSegNo)

        TON_data = Integer.Parse(tmpstr)


        '0, 1backsラグ判定
        If CInt(TON_data) = 0 Then
            Return 4
        ElseIf CInt(TON_data) > CInt(SEG_T) Then
            Return 4
        ElseIf CInt(TON_data) = CInt(TOF_data) Then
            Return 4
        ElseIf CInt(TON_data) = CInt(SEG_T) Then
            Return 3
        ElseIf CInt(TON_data) > CInt(SEG_T) Then
            Return 3
        End If

        'TOFとSEG_TIMEの比較
        If CInt(TOF_data) < CInt(TON_data) Then
            Return 7
        ElseIf CInt(TOF_data) = CInt(SEG_T) Then
            Return 8
        End If
        Return 9


    End Function

    ''' <summary>
    ''' Handles a change to the current segment's TSP. That value is both the current segment's end
    ''' point and the next segment's start point, so both graph points are redrawn and, for
    ''' time-type segments, both segments' soak/ramp state is re-evaluated. A segment whose time
    ''' reads 65535 is skipped.
    ''' </summary>
    Private Sub changeSEG_TSP()
        Dim seg_f As String
        Dim seg_f_ As String
        Dim Pno1 As Integer = 0
        Dim tmpstr As String = Nothing
        Dim TSP_data As Integer
        Dim i As Integer = 0


        seg_f = "PNO_SEG_TIME"
        seg_f_ = seg_f
        MyOwner.Host.PAR_GetParameterNoByName(seg_f_, Pno1, PARA_VER)
        MyOwner.Host.PTN_GetParameter(Pno1, tmpstr, PARA_VER, , _ptnInfo.CurrentPattern, _ptnInfo.CurrentSegment)


        TSP_data = Integer.Parse(tmpstr)

        If TSP_data = 65535 Then
            Exit Sub
        End If

        wiringTSP(_ptnInfo.CurrentSegment, GraphDataCol)

        ' For segment types other than time, only the graph points are updated.
        If _ptnInfo.PROG_SEGT <> 1 Then '' Segmentタイプが時間でない場合は現在のSegment+1の値も確認

            MyOwner.Host.PAR_GetParameterNoByName(seg_f_, Pno1, PARA_VER)
            MyOwner.Host.PTN_GetParameter(Pno1, tmpstr, PARA_VER, , _ptnInfo.CurrentPattern, _ptnInfo.CurrentSegment + 1)

            TSP_data = Integer.Parse(tmpstr)

            If TSP_data = 65535 Then
                Exit Sub
            End If

            wiringTSP(_ptnInfo.CurrentSegment + 1, GraphDataCol)


        Else    '' Segmentタイプが時間の時は現在のSegmentの傾斜時間を参照してsoak-rampチェック

            'TMRTにソークがあれば入る()。
            '現在のセグメントタイプにより変更された場合はパラメータ表示を更新する必要がある( changeSoak_rampの返り値Falseの場合、更新)
            i = 0
            ' i counts how many of the two segments came out as ramps; any ramp makes the running
            ' totals get rebuilt.
            If changeSoak_ramp(_ptnInfo.CurrentSegment) = False Then
                i = 1

            End If

            MyOwner.Host.PAR_GetParameterNoByName(seg_f_, Pno1, PARA_VER)
            MyOwner.Host.PTN_GetParameter(Pno1, tmpstr, PARA_VER, , _ptnInfo.CurrentPattern, _ptnInfo.CurrentSegment + 1)

            TSP_data = Integer.Parse(tmpstr)

            If TSP_data <> 65535 Then
                wiringTSP(_ptnInfo.CurrentSegment + 1, GraphDataCol)

                ' The next segment is only checked when its time is not 65535.
                If changeSoak_ramp(_ptnInfo.CurrentSegment + 1) = False Then
                    i = i + 1
                End If
            End If
            '20160623追記　変数ｉがTMRTにソークがあったときと、
            'TSPがあった時(changeSoak_rampがFalseの時)　4行の更新で５行に書き込まれない不具合があったための修正
            'もし変数ｉが1以上になっている場合、４行の更新をするプロセスを起動する

            If i > 0 Then '' 表示更新
                RefleshTimeEvent()


            End If


        End If

    End Sub

    ''' <summary>
    ''' Redraws the second setpoint series for the current and next segment; wiringTSP itself skips
    ''' a segment whose time reads 65535.
    ''' </summary>
    Private Sub changeSEG_TSP2()


        wiringTSP(_ptnInfo.CurrentSegment, GraphDataCol2)

        wiringTSP(_ptnInfo.CurrentSegment + 1, GraphDataCol2)

    End Sub

    ''' <summary>
    ''' Writes one segment's target into a graph list where index 0 is the start point and index k
    ''' is segment k's TSP. List(Of Double).Equals compares references, so only GraphDataCol itself
    ''' selects SSP1/TSP and any other list selects SSP2/TSP2.
    ''' </summary>
    Private Sub wiringTSP(ByVal iSegNo As Integer, ByRef GraphData As List(Of Double))
        Dim seg_f As String
        Dim seg_f_ As String
        Dim Pno1 As Integer = 0
        Dim strSSPno As String = ""
        Dim strTSPno As String = ""
        Dim tmpstr As String = Nothing
        Dim TSP_data As Integer
        Dim dblTSPstart As Double = 0.0 'TSP-start
        Dim dblTSP As Double 'TSP


        If GraphData.Equals(GraphDataCol) = True Then
            strSSPno = "PNO_PTN_SSP1"
            strTSPno = "PNO_SEG_TSP"
        Else
            strSSPno = "PNO_PTN_SSP2"
            strTSPno = "PNO_SEG_TSP2"
        End If

        'SEG_TIME
        seg_f = "PNO_SEG_TIME"
        seg_f_ = seg_f
        MyOwner.Host.PAR_GetParameterNoByName(seg_f_, Pno1, PARA_VER)
        MyOwner.Host.PTN_GetParameter(Pno1, tmpstr, PARA_VER, , _ptnInfo.CurrentPattern, iSegNo)

        TSP_data = Integer.Parse(tmpstr)
        ' A segment time of 65535 leaves the graph unchanged.
        If TSP_data = 65535 Then
            Exit Sub
        End If

        'TSP-start
        If iSegNo = 1 Then     ' Segmentが1の時のTSP-Start）はSSP
            MyOwner.Host.PAR_GetParameterNoByName(strSSPno, Pno1, PARA_VER)
            MyOwner.Host.PTN_GetParameter(Pno1, tmpstr, PARA_VER, , _ptnInfo.CurrentPattern, iSegNo)
            dblTSPstart = MyOwner.Host.ExPeriodNumberToGlobalNumber(tmpstr)
        ElseIf iSegNo > 1 Then ' Segmentが2以降の時のTSP-Start）は真前のSEGのTSP
            MyOwner.Host.PAR_GetParameterNoByName(strTSPno, Pno1, PARA_VER)
            MyOwner.Host.PTN_GetParameter(Pno1, tmpstr, PARA_VER, , _ptnInfo.CurrentPattern, iSegNo - 1)
            dblTSPstart = MyOwner.Host.ExPeriodNumberToGlobalNumber(tmpstr)
        Else
            ' A segment below 1 leaves the graph untouched.
            Return
        End If

        'TSP
        MyOwner.Host.PAR_GetParameterNoByName(strTSPno, Pno1, PARA_VER)
        MyOwner.Host.PTN_GetParameter(Pno1, tmpstr, PARA_VER, , _ptnInfo.CurrentPattern, iSegNo)
        dblTSP = CDbl(MyOwner.Host.ExPeriodNumberToGlobalNumber(tmpstr))

        ' The start point is only used to seed an empty list.
        If GraphData.Count = 0 Then GraphData.Add(dblTSPstart)
        ' Appends when the list ends just before this segment (count 3, segment 3), replaces an
        ' existing point and refreshes the grid when it already holds one (count 3, segment 2),
        ' and does nothing when earlier points are missing.
        If GraphData.Count = iSegNo Then
            GraphData.Add(dblTSP)
        ElseIf GraphData.Count > iSegNo Then
            GraphData(iSegNo) = dblTSP
            DataGridViewSEG.Refresh()
        End If
        Exit Sub
    End Sub


    ''' <summary>
    ''' Rebuilds the running totals for the whole pattern after a change to a segment time.
    ''' </summary>
    Private Sub RefleshTimeEvent()
        Dim parNO As Integer = 0
        Dim targetNO As String = Nothing


        '対応 VOIP対応
        For iSeg As Integer = _ptnInfo.CurrentSegment To _ptnInfo.PTN_USE_SEG
            Dim Tnum As Integer
            Tnum = MyOwner.getMaxTimeEvent()  ' 全イベント数

            For iTEn As Integer = 1 To Tnum
            Next
        Next

        ' Starts at segment 1 so every total is recomputed from the first segment onward.
        dispSegTime(1)

    End Sub

    ''' <summary>
    ''' True only for the PNO_SEG_TMRT parameter of a segment whose start point equals its TSP.
    ''' </summary>
    Private Function IsTMRT_Sork(ByVal paramInfo As ParameterInfomation, ByVal SegmentNo As Integer) As Boolean
        Dim Result As Boolean = False

        If paramInfo.paraKeyName.Equals("PNO_SEG_TMRT") Then
            If checkSoak_ramp(SegmentNo) = 0 Then
                Result = True
            End If
        End If

        Return Result
    End Function

    ''' <summary>
    ''' Changes a TMRT parameter into its soak form: clears attribute bits 3 to 7 and bit 31, then
    ''' sets bits 5 and 7 (e.g. &amp;H1F becomes &amp;H07, then &amp;HA7), sets zero decimal places
    ''' and flags it with TMRT_Sork.
    ''' </summary>
    Private Function convert_TMRT_SorkAttribute(ByVal paramInfo As ParameterInfomation, ByVal SegmentNo As Integer) As ParameterInfomation
        Dim ParameterAttributes As Integer

        ParameterAttributes = paramInfo.ParaAttr And &H7FFFFF07
        paramInfo.ParaAttr = ParameterAttributes Or &HA0

        paramInfo.ParaDecimalPoint = 0
        paramInfo.TMRT_Sork = True

        'Soakの場合、小数点以下を表示しない
        Dim iParamValue As Double
        ' Double.Parse raises an exception for non-numeric data; a non-negative value is rounded
        ' to a whole number (12.6 becomes "13"), while a negative one keeps its text.
        iParamValue = Double.Parse(paramInfo.ParaData)
        If iParamValue >= 0 Then
            paramInfo.ParaData = iParamValue.ToString("0")
        End If
        Return paramInfo
    End Function

    ''' <summary>
    ''' Rebuilds a whole graph list as [start point, TSP of segment 1 … TSP of the last used
    ''' segment], so three used segments give four points. The list is cleared first, so a list that
    ''' is neither GraphDataCol nor GraphDataCol2 ends up empty.
    ''' </summary>
    Private Sub RefleshGraph(ByRef GraphData As List(Of Double))
        GraphData.Clear()
        Dim segtr As String = ""
        Dim Pno As Integer = 0
        Dim strSSPno As String = ""
        Dim strTSPno As String = ""

        If GraphData.Equals(GraphDataCol) = True Then
            strSSPno = "PNO_PTN_SSP1"
            strTSPno = "PNO_SEG_TSP"
        ElseIf GraphData.Equals(GraphDataCol2) = True Then
            strSSPno = "PNO_PTN_SSP2"
            strTSPno = "PNO_SEG_TSP2"
        Else
            Exit Sub
        End If

        MyOwner.Host.PAR_GetParameterNoByName(strSSPno, Pno, PARA_VER)
        ' The start point is read with segment 1 as the segment argument.
        MyOwner.Host.PTN_GetParameter(Pno, segtr, PARA_VER, , _ptnInfo.CurrentPattern, 1)
        GraphData.Add(CDbl(MyOwner.Host.ExPeriodNumberToGlobalNumber(segtr)))

        For Sno As Integer = 1 To _ptnInfo.PTN_USE_SEG
            MyOwner.Host.PAR_GetParameterNoByName(strTSPno, Pno, PARA_VER)
            MyOwner.Host.PTN_GetParameter(Pno, segtr, PARA_VER, , _ptnInfo.CurrentPattern, Sno)
            GraphData.Add(CDbl(MyOwner.Host.ExPeriodNumberToGlobalNumber(segtr)))
        Next
    End Sub

    Private Sub setTSPBackColor(ByVal BackColor As Color)

        ' Colours the first grid row from column 2 to the last column; columns 0 and 1 keep their
        ' colour.
        For stacol As Integer = 2 To DataGridViewSEG.ColumnCount - 1

            DataGridViewSEG.Rows(0).Cells(stacol).Style.BackColor = BackColor

        Next

    End Sub


    ''' <summary>
    ''' SSPの列番号を取得する処理
    ''' </summary>
    Private Function getStartCell() As Integer

        ' Returns the grid column of the SSP value for the host DLL type; a type other than CPL or
        ' SMZ gives 0.
        Dim stCellNum As Integer = 0
        Select Case MyOwner.DLLType
            Case IL5A_Host.DLLType.CPL    'CPL
                stCellNum = 11
            Case IL5A_Host.DLLType.SMZ    'SMZ
                stCellNum = 4
        End Select
        Return stCellNum

    End Function

    ''' <summary>
    ''' リフレッシュ対象のパラメータかチェック
    ''' </summary>
    ''' <returns>判定結果(True:対象,False:対象外))</returns>
    ''' <remarks></remarks>
    Private Function checkRefleshTimeEvent(ByVal sKeyName As String) As Boolean
        ' True when the key name is one of the TSC, TOF or TON keys numbered 1 to 16.
        ' Array.IndexOf matches exactly, so differences in case do not match.
        Dim strParaTsc = New String() {"PNO_SEG_TSC1", "PNO_SEG_TSC2", "PNO_SEG_TSC3", "PNO_SEG_TSC4", "PNO_SEG_TSC5", _
                                       "PNO_SEG_TSC5", "PNO_SEG_TSC6", "PNO_SEG_TSC7", "PNO_SEG_TSC8", "PNO_SEG_TSC9", _
                                       "PNO_SEG_TSC10", "PNO_SEG_TSC11", "PNO_SEG_TSC12", "PNO_SEG_TSC13", "PNO_SEG_TSC14", _
                                       "PNO_SEG_TSC15", "PNO_SEG_TSC16", "PNO_SEG_TOF1", "PNO_SEG_TOF2", "PNO_SEG_TOF3", _
                                       "PNO_SEG_TOF4", "PNO_SEG_TOF5", "PNO_SEG_TOF6", "PNO_SEG_TOF7", "PNO_SEG_TOF8", _
                                       "PNO_SEG_TOF9", "PNO_SEG_TOF10", "PNO_SEG_TOF11", "PNO_SEG_TOF12", "PNO_SEG_TOF13", _
                                       "PNO_SEG_TOF14", "PNO_SEG_TOF15", "PNO_SEG_TOF16", "PNO_SEG_TON1", "PNO_SEG_TON2", _
                                       "PNO_SEG_TON3", "PNO_SEG_TON4", "PNO_SEG_TON5", "PNO_SEG_TON6", "PNO_SEG_TON7", _
                                       "PNO_SEG_TON8", "PNO_SEG_TON9", "PNO_SEG_TON10", "PNO_SEG_TON11", "PNO_SEG_TON12", _
                                       "PNO_SEG_TON13", "PNO_SEG_TON14", "PNO_SEG_TON15", "PNO_SEG_TON16"}

        If Array.IndexOf(strParaTsc, sKeyName) < 0 Then
            Return False
        End If
        Return True
    End Function

#End Region
End Class

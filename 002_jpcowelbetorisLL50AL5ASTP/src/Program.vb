' Shows one pattern's parameters in two grids: a segment grid with one column per segment, and a
' status grid with one row per parameter. RefresheDataGridview picks the grid from the selected
' tab. Segment values then flow through DataGridViewSEGData into DispSetValueSEG and the TIME/TMRT
' read-only routines, and status values flow through DataGridViewSTATSetting into
' DispSetValueSTAT. The shared flag _calcelDGVEvent mutes DataGridView_CellEnter while cells are
' filled. Outside that window, CellEnter loads _editParam and the range label for the cell
' entered. Pattern tabs are added only after addPtnTabCheck agrees, and DeletePTTab rebuilds all
' of them.
Partial Public Class StepForm
    Inherits Form

    ''' <summary>
    ''' Setting Parent to Nothing and then to the selected tab moves both labels onto whichever tab
    ''' is showing, and BringToFront keeps them drawn above that tab's grid.
    ''' </summary>
    Public Sub RefresheDataGridview(ByVal ReSettingDataGridView As Boolean)
        Dim ChangeReadOnly As Boolean
        Label3.Parent = Nothing
        Label3.Parent = TabMenu.SelectedTab
        lblSettingZoon.Parent = Nothing
        lblSettingZoon.Parent = TabMenu.SelectedTab
        Label3.BringToFront()
        lblSettingZoon.BringToFront()

        ' True only when TabPage3 is selected. It decides both which menu items are enabled and
        ' whether the segment grid or the status grid is refreshed.
        ChangeReadOnly = TabMenu.SelectedTab.Equals(TabPage3)
        ProgramPatternToolStripMenuItem.Enabled = ChangeReadOnly
        InsertSegmentToolStripMenuItem.Enabled = ChangeReadOnly
        DeleteSegmentToolStripMenuItem.Enabled = ChangeReadOnly
        AllSegmentToolStripMenuItem.Enabled = ChangeReadOnly
        DisableTimeEventToolStripMenuItem.Enabled = ChangeReadOnly
        DispPVEvent_ToolStripMenuItem.Enabled = ChangeReadOnly

        ' When asked, the segment grid is rebuilt for the pattern's maximum segment count before
        ' any values are written into it.
        If ReSettingDataGridView = True Then
            'seg設定
            DataGridViewSEGDefaultSetting(_ptnInfo.MaxSegumentByOnePattern)
        End If

        If ChangeReadOnly = True Then
            ' While this flag is set, DataGridView_CellEnter returns at once, so cells entered as
            ' values are written do not reload _editParam or the range label. It is cleared again
            ' after the redraw.
            _calcelDGVEvent = True

            ' Layout is suspended so the grid does not lay itself out again for every cell
            ' DisplaySEG writes.
            DataGridViewSEG.SuspendLayout()
            'PAS/PAT.SEG
            DisplaySEG(_ptnInfo.CurrentPattern)
            RefleshGraph(Me.GraphDataCol)
            RefleshGraph(Me.GraphDataCol2)
            DataGridViewSEG.ResumeLayout()
            ' The graph row (RowPostPaint) is drawn from the data above, so it is drawn again.
            DataGridViewSEG.InvalidateRow(0)

            _calcelDGVEvent = False
        Else

            'PAS/PAT-MD
            DisplaySTAT(_ptnInfo.CurrentPattern)
        End If

    End Sub
    Public Function addPtnTab(ByVal iPtno As Integer) As Boolean
        Dim objTP As New TabPage
        objTP.Tag = iPtno + 1
        objTP.Text = My.Resources.PTN_TAB.Replace("@Number@", (iPtno + 1).ToString)
        TabPattern.TabPages.Add(objTP)
        _myOwner.L5A_StepData.PatternNum.Remove(iPtno + 1)
        _myOwner.L5A_StepData.PatternNum.Add(iPtno + 1)
        Return True
    End Function
    ''' <summary>
    ''' Meant to run before addPtnTab. It returns False, after a warning, when a tab's Tag already
    ''' equals the one-based number, or when the user cancels the confirmation. Otherwise it returns
    ''' True.
    ''' </summary>
    Public Function addPtnTabCheck(ByVal iPtno As Integer) As Boolean

        For Each tabp As TabPage In TabPattern.TabPages
            If tabp.Tag.Equals(iPtno + 1) Then
                _myOwner.Host.NeptuneMsgBox(My.Resources.MSG_E_PTNNOCHK_USED, (MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation))
                Return False
            End If
        Next

        If _myOwner.Host.NeptuneMsgBox(My.Resources.MSG_Q_PTN_ADD, (MsgBoxStyle.OkCancel Or MsgBoxStyle.Question)) = MsgBoxResult.Cancel Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' The one-based pattern is deleted, _ptnInfo is read again, and the pattern tabs are rebuilt
    ''' from the fresh information, so the caller need not remove the tab itself.
    ''' </summary>
    Public Function DeletePTTab(ByVal iPtno As Integer) As Boolean
        _myOwner.DeletePattern(iPtno + 1, True)
        getPatternInformation(_ptnInfo)
        createPatternTab(_ptnInfo, 0)
        Return True

    End Function


    ''' <summary>
    ''' Segment挿入処理
    ''' </summary>
    ''' <param name="insPos">segment挿入位置</param>
    Private Sub segmentIns(ByVal insPos As Integer, ByVal insCount As Integer)
        ' The parameter number for "PNO_SEG_JC" is looked up once, then "71" is written insCount
        ' times, always at insPos. For insPos 3 and insCount 2, two writes go to segment 3, and an
        ' insCount of 0 writes nothing.
        Dim paramNo As Integer = 0

        _myOwner.Host.PAR_GetParameterNoByName("PNO_SEG_JC", paramNo, PARA_VER)
        For i As Integer = 0 To insCount - 1
            _myOwner.Host.PTN_SetParameter(paramNo, "71", PARA_VER, , _ptnInfo.CurrentPattern, insPos)
        Next

    End Sub

    ''' <summary>
    ''' Every pass writes "72" at delFrom, not at i, so the range only sets how many writes happen.
    ''' For 2 to 4 there are three writes, all at segment 2, and when delTo is below delFrom nothing
    ''' is written.
    ''' </summary>
    Private Sub segmentDel(ByVal delFrom As Integer, ByVal delTo As Integer)
        '削除したいSEGをデータクリア
        Dim paramNo As Integer = 0

        _myOwner.Host.PAR_GetParameterNoByName("PNO_SEG_JC", paramNo, PARA_VER)
        For i As Integer = delFrom To delTo
            _myOwner.Host.PTN_SetParameter(paramNo, "72", PARA_VER, , _ptnInfo.CurrentPattern, delFrom)
        Next
    End Sub


    ''' <summary>
    ''' PV EVENT数のカウントを取得する
    ''' </summary>
    ''' <param name="paraInfo"></param>
    ''' <returns></returns>
    ''' <remarks>1副pattern分のParameterInfomation[]を渡すことで、そのpatternにあるPV EVENT数を取得する。</remarks>
    Private Function checkPVEventCount(ByVal paraInfo() As L5A_MNG.IL5A_PAR.ParameterInfomation) As Integer
        ' Counts the entries whose key name begins with the SEG_PTYn prefix. An empty array gives
        ' 0.
        Dim cnt As Integer = 0
        For i As Integer = 0 To paraInfo.Length - 1
            If paraInfo(i).paraKeyName.StartsWith(SEG_PTYn) = True Then
                cnt = cnt + 1
            End If
        Next
        Return cnt
    End Function

    Private Sub setVisiblePVEvent(ByVal Visible As Boolean)
        ' Row 0 is skipped because it is the graph row, so _pveCount 3 toggles rows 1 to 3.
        For i As Integer = 0 To _pveCount - 1
            Me.DataGridViewSEG.Rows(i + 1).Visible = Visible
        Next
    End Sub


    ''' <summary>
    ''' 時間妥当性チェック
    ''' </summary>
    ''' <param name="SEG_TIME">時間値</param>
    ''' <returns>Boolean(True:適正　False:不正)</returns>
    Private Function setReadOnlyDataGridViewSEG_BySEGTIME(ByVal SEG_TIME As String, ByVal colIndex As Integer) As Boolean
        Dim segValue As String
        Dim isCorrect As Boolean = False
        Dim SEG_TIMEInteger As Integer = -1
        Dim paramRowIndex As Integer
        Dim EventMinRow As Integer

        ' The row at _paramSEGRow holds this segment's time cell. Its displayed text decides below
        ' whether the time-related rows under it are opened.
        segValue = DataGridViewSEG.Rows(_paramSEGRow).Cells(colIndex).Value.ToString

        ' A value counts as valid only if it parses as an integer from 0 to 59999. "60000", "abc"
        ' and an empty string all give False.
        If Integer.TryParse(SEG_TIME, SEG_TIMEInteger) Then
            isCorrect = (SEG_TIMEInteger >= 0 And SEG_TIMEInteger <= 59999)
        End If

        ' Rows from EventMinRow below the time row onward follow validity. When PRG_PTN2_TRA is 1
        ' the block shifts down by one row. For example, with _paramSEGRow 5 and PRG_PTN2_TRA 0,
        ' rows 7 to the last row are locked when the time is invalid and opened when it is valid.
        EventMinRow = 2
        If _ptnInfo.PRG_PTN2_TRA = 1 Then
            EventMinRow = 3
        End If

        '一旦　events以降をすべてReadOnly
        For paramRowIndex = _paramSEGRow + EventMinRow To DataGridViewSEG.Rows.Count - 1
            DataGridViewSEG.Rows(paramRowIndex).Cells(colIndex).ReadOnly = Not (isCorrect)
        Next

        '値が入っている場所だけ変更可
        If String.IsNullOrEmpty(segValue) = False Then
            ' Rows above the locked block are opened only when the time cell shows a value,
            ' whatever the validity check said.
            DataGridViewSEG.Rows(_paramSEGRow).Cells(colIndex).ReadOnly = False
            DataGridViewSEG.Rows(_paramSEGRow + 1).Cells(colIndex).ReadOnly = False
            If _ptnInfo.PRG_PTN2_TRA = 1 Then
                DataGridViewSEG.Rows(_paramSEGRow + 2).Cells(colIndex).ReadOnly = False
            End If
        End If

        '色変更
        For paramRowIndex = _paramSEGRow + EventMinRow To DataGridViewSEG.Rows.Count - 1
            If DataGridViewSEG.Rows(paramRowIndex).Cells(colIndex).ReadOnly = True Then
                ' Read-only cells get the background colour as their text colour, so their values
                ' disappear without being cleared. Editable cells get the normal colours back.
                DataGridViewSEG.Rows(paramRowIndex).Cells(colIndex).Style.ForeColor = DataGridViewSEG.DefaultCellStyle.BackColor
                DataGridViewSEG.Rows(paramRowIndex).Cells(colIndex).Style.SelectionForeColor = DataGridViewSEG.DefaultCellStyle.SelectionBackColor
            Else
                DataGridViewSEG.Rows(paramRowIndex).Cells(colIndex).Style.ForeColor = DataGridViewSEG.DefaultCellStyle.ForeColor
                DataGridViewSEG.Rows(paramRowIndex).Cells(colIndex).Style.SelectionForeColor = DataGridViewSEG.DefaultCellStyle.SelectionForeColor
            End If
        Next
        ' colIndex - 1 turns the grid column back into the segment number, since segment n sits in
        ' column n + 1.
        DispPVEvent(colIndex - 1)
        Return isCorrect

    End Function

    Private Function setReadOnlyDataGridViewSEG_BySEGTMRT(ByVal SEG_TMRT As String, ByVal colIndex As Integer) As Boolean
        Dim segValue As String
        Dim isCorrect As Boolean = False
        Dim SEG_TMRTInt As Double = -1
        Dim paramRowIndex As Integer
        Dim EventMinRow As Integer

        segValue = DataGridViewSEG.Rows(_paramSEGRow).Cells(colIndex).Value.ToString

        isCorrect = False

        ' TMRT only has to parse as a number that is not negative, with no upper bound. "-1" and
        ' "x" both fail.
        If Double.TryParse(SEG_TMRT, SEG_TMRTInt) Then
            isCorrect = (SEG_TMRTInt >= 0)
        End If

        ' The block that follows validity starts one row lower than in the TIME case, at 3 rows
        ' below, or 4 when PRG_PTN2_TRA is 1.
        EventMinRow = 3
        If _ptnInfo.PRG_PTN2_TRA = 1 Then
            EventMinRow = 4
        End If

        '一旦　TIME以降をすべてReadOnly
        For paramRowIndex = _paramSEGRow + EventMinRow To DataGridViewSEG.Rows.Count - 1
            DataGridViewSEG.Rows(paramRowIndex).Cells(colIndex).ReadOnly = Not (isCorrect)
        Next

        '値が入っている場所だけ変更可
        If String.IsNullOrEmpty(segValue) = False Then
            ' When a value is shown, the TMRT row and the row two below it are opened and the row
            ' between them is locked. With PRG_PTN2_TRA 1, the row directly below is opened too,
            ' so the locked row moves to +2 and the opened one to +3.
            DataGridViewSEG.Rows(_paramSEGRow).Cells(colIndex).ReadOnly = False
            If _ptnInfo.PRG_PTN2_TRA = 1 Then
                DataGridViewSEG.Rows(_paramSEGRow + 1).Cells(colIndex).ReadOnly = False
                DataGridViewSEG.Rows(_paramSEGRow + 2).Cells(colIndex).ReadOnly = True
                DataGridViewSEG.Rows(_paramSEGRow + 3).Cells(colIndex).ReadOnly = False
            Else
                DataGridViewSEG.Rows(_paramSEGRow + 1).Cells(colIndex).ReadOnly = True
                DataGridViewSEG.Rows(_paramSEGRow + 2).Cells(colIndex).ReadOnly = False
            End If
            ' The soak/ramp display of this segment is refreshed only when the TMRT cell is not
            ' empty.
            changeSoak_ramp(colIndex - 1)
        End If

        '色変更
        For paramRowIndex = _paramSEGRow + EventMinRow To DataGridViewSEG.Rows.Count - 1
            If DataGridViewSEG.Rows(paramRowIndex).Cells(colIndex).ReadOnly = True Then
                ' Same hiding rule as for TIME: read-only cells draw their text in the background
                ' colour.
                DataGridViewSEG.Rows(paramRowIndex).Cells(colIndex).Style.ForeColor = DataGridViewSEG.DefaultCellStyle.BackColor
                DataGridViewSEG.Rows(paramRowIndex).Cells(colIndex).Style.SelectionForeColor = DataGridViewSEG.DefaultCellStyle.SelectionBackColor
            Else
                DataGridViewSEG.Rows(paramRowIndex).Cells(colIndex).Style.ForeColor = DataGridViewSEG.DefaultCellStyle.ForeColor
                DataGridViewSEG.Rows(paramRowIndex).Cells(colIndex).Style.SelectionForeColor = DataGridViewSEG.DefaultCellStyle.SelectionForeColor
            End If
        Next
        DispPVEvent(colIndex - 1)

        Return isCorrect

    End Function


    ''' <summary>
    '''  STATパラメーター設定
    ''' </summary>
    ''' <param name="paraInfo"></param>
    ''' <remarks></remarks>
    Private Sub DataGridViewSTATSetting(ByVal paraInfo() As L5A_MNG.IL5A_PAR.ParameterInfomation, ByVal PatternNo As Integer)
        ' ByVal passes the array reference, so the ParaData values read here for segment 1 of
        ' PatternNo stay in the caller's array. An empty array leaves the grid with no rows.
        Dim index As Integer
        Dim rowIndex As Integer
        Dim paraCell As DataGridViewCell

        DataGridViewSTAT.Rows.Clear()

        For index = 0 To UBound(paraInfo)
            _myOwner.Host.PTN_GetParameter(paraInfo(index).paramNo, paraInfo(index).ParaData, PARA_VER, , PatternNo, 1)
            ' Parameters for which PAR_IsNotSkipPara returns False get no row, so row numbers need
            ' not match array indexes.
            If _myOwner.Host.PAR_IsNotSkipPara(paraInfo(index).paramNo, paraInfo(index).ParaAttr, paraLevl, _dllVersion) Then
                paraCell = New DataGridViewTextBoxCell
                '選択項目
                If (paraInfo(index).ParaType = 0) Or _
                   (paraInfo(index).ParaType = 9) Or _
                   (paraInfo(index).ParaType = 14) Then
                    paraCell = New DataGridViewComboBoxCell
                End If
                ' Rows.Add builds the new row's value cell from column 1's CellTemplate, so the
                ' template is swapped before each add. Selection types get a combo cell and all
                ' others a text cell.
                DataGridViewSTAT.Columns(1).CellTemplate = paraCell

                rowIndex = DataGridViewSTAT.Rows.Add(paraInfo(index).ParaDispName, "", paraInfo(index).ParaUnit, paraInfo(index).ParaMark)
                DataGridViewSTAT.Rows(rowIndex).HeaderCell.Value = paraInfo(index).ParaMark

                DispSetValueSTAT(paraInfo(index), rowIndex)
            End If
        Next

    End Sub

    ''' <summary>
    ''' STAT 設定値表示
    ''' </summary>
    ''' <param name="paraInfo"></param>
    ''' <remarks></remarks>
    Private Sub DispSetValueSTAT(ByVal paraInfo As L5A_MNG.IL5A_PAR.ParameterInfomation, ByVal rowIndex As Integer)
        Dim index As Integer
        Dim cb As DataGridViewComboBoxCell
        Dim setValue As String
        Dim isFahrenheit As Boolean
        Dim isUnitConvert As Boolean
        Dim unitPara As List(Of String)
        Dim keyname As String
        Dim itemValue As String
        Dim selectIndex As Integer
        Dim selectPeriodValue As String
        Dim VarAttr As Integer
        Dim isTimeFormat As Boolean
        Dim relayvalue As String

        ' Types 0, 9 and 14 are selection lists. The combo cell is built fresh on each call and
        ' put into the row, replacing whatever cell was there.
        If (paraInfo.ParaType = 0) Or _
           (paraInfo.ParaType = 9) Or _
           (paraInfo.ParaType = 14) Then
            cb = New DataGridViewComboBoxCell

            isUnitConvert = False
            isFahrenheit = False
            unitPara = L5A_MNG.IL5A_PAR.L5A_DataParameter.GetParaUnitRefer
            ' Only keys listed in the unit-reference table show their choices converted, using the
            ' Fahrenheit setting read from the unit parameter they refer to.
            If unitPara.Contains(paraInfo.paraKeyName) Then
                keyname = L5A_MNG.IL5A_PAR.L5A_DataParameter.GetUnitParaName(paraInfo.paraKeyName)
                isFahrenheit = L5A_MNG.IL5A_PAR.L5A_DataParameter.IsFahrenheitUnit(L5A_MNG.IL5A_PAR.L5A_DataParameter.GetUnitParameter(keyname, MyOwner.Host, _dllVersion))
                isUnitConvert = True
            End If

            For index = 0 To paraInfo.ParaSelectNum - 1
                If isUnitConvert = True Then
                    itemValue = L5A_MNG.IL5A_PAR.L5A_DataParameter.GetDispSelectionItem(paraInfo.ParaSelectItems(index).DispItem, isFahrenheit)
                Else
                    itemValue = paraInfo.ParaSelectItems(index).DispItem
                End If
                setValue = GetSeletionDispString(paraInfo.ParaSelectItems(index).Item, itemValue)
                cb.Items.Add(setValue)
            Next

            Me.DataGridViewSTAT(1, rowIndex) = cb
            selectIndex = paraInfo.GetSelectionIndex(paraInfo.ParaData)
            ' An empty choice list, or a value that matches no choice (index -1), leaves the cell
            ' without a value, as in the segment grid.
            If cb.Items.Count <> 0 And selectIndex >= 0 Then
                Me.DataGridViewSTAT(1, rowIndex).Value = cb.Items(selectIndex)
            End If

        ElseIf paraInfo.ParaType = 8 Then
            Me.DataGridViewSTAT(1, rowIndex).Value = paraInfo.ParaData

        ElseIf paraInfo.ParaType = 11 Then
            relayvalue = _myOwner.GetIrelayDispData(paraInfo.ParaData)
            Me.DataGridViewSTAT(1, rowIndex).Value = relayvalue

        Else

            ' The raw value is passed through the host's ExPeriodNumberToGlobalNumber conversion.
            ' Alignment is then chosen from that text, before ProcessingDivision changes it.
            selectPeriodValue = Trim(_myOwner.Host.ExPeriodNumberToGlobalNumber(paraInfo.ParaData))

            If IsNumeric(selectPeriodValue) Then
                Me.DataGridViewSTAT.Rows(rowIndex).Cells(1).Style.Alignment = DataGridViewContentAlignment.MiddleRight
            Else
                Me.DataGridViewSTAT.Rows(rowIndex).Cells(1).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
            End If


            ' Bits 3 to 7 of ParaAttr form the value's attribute: for ParaAttr &H2B, (&H2B And
            ' &HF8) is &H28 and shifting right by 3 gives 5.
            VarAttr = (paraInfo.ParaAttr And &HF8) >> 3

            _myOwner.Host.ProcessingDivision(VarAttr, selectPeriodValue, paraInfo.ParaData, _dllVersion)
            isTimeFormat = _myOwner.Host.IsTimeFormat(VarAttr)

            ' Decimal-point scaling is skipped for type 7 and for time-format values. The status
            ' grid always passes segment 1 here.
            If paraInfo.ParaType <> 7 And isTimeFormat = False Then
                selectPeriodValue = _myOwner.ChangeDecimalPoint(paraInfo.paramNo, selectPeriodValue, True, _ptnInfo.CurrentPattern, 1)
            End If

            Me.DataGridViewSTAT(1, rowIndex).Value = selectPeriodValue

        End If

    End Sub


    ''' <summary>
    ''' PAS/PAT更新値のバッファ領域のデータを取得＆表示する
    ''' </summary>
    ''' <param name="PatternNo"></param>
    ''' <param name="SegmentNo"></param>
    ''' <remarks></remarks>
    Private Sub DataGridViewSEGData(ByVal PatternNo As Integer, ByVal SegmentNo As Integer)
        ' paraInfo shares the array object with _paramSEGPRO, so the details read below, and any
        ' TMRT/soak conversion, are stored in _paramSEGPRO itself.
        Dim paraInfo() As L5A_MNG.IL5A_PAR.ParameterInfomation = _paramSEGPRO
        Dim index As Integer

        For index = 0 To UBound(paraInfo)
            With paraInfo(index)
                _myOwner.Host.PTN_GetParameterDetails(.paramNo, .ParaMark, .ParaDispName, .ParaData, _
                                                .ParaUnit, .paraKeyName, .ParaDCUName, 0.0, 0.0, _
                                                0, 0, 0, 0, _
                                                0, 0, 0, 0, _
                                                .ParaAttr, _
                                                PARA_VER, , PatternNo, SegmentNo)
                _myOwner.Host.PTN_GetDPReal(.paramNo, .ParaDecimalPoint, PARA_VER, , PatternNo, SegmentNo)
                ' A parameter that IsTMRT_Sork flags for this segment is replaced with its
                ' converted form before display.
                If IsTMRT_Sork(paraInfo(index), SegmentNo) = True Then
                    paraInfo(index) = convert_TMRT_SorkAttribute(paraInfo(index), SegmentNo)
                End If
            End With

            '表示
            DispSetValueSEG(paraInfo(index), _paramSEGRow + index, SegmentNo + 1)

            ' The read-only routines run right after the time or TMRT row is displayed, because
            ' they read that cell's new text at _paramSEGRow. PROG_SEGT decides which of the two
            ' rules applies.
            If _ptnInfo.PROG_SEGT = 0 And paraInfo(index).paraKeyName.Equals("PNO_SEG_TIME") = True Then
                setReadOnlyDataGridViewSEG_BySEGTIME(paraInfo(index).ParaData, SegmentNo + 1)
            ElseIf _ptnInfo.PROG_SEGT = 1 And paraInfo(index).paraKeyName.Equals("PNO_SEG_TMRT") = True Then
                setReadOnlyDataGridViewSEG_BySEGTMRT(paraInfo(index).ParaData, SegmentNo + 1)
            End If
        Next

    End Sub

    Private Sub SetPVEvent(ByVal PatternNo As Integer, _
                           ByVal SegmentNo As Integer, _
                           ByVal sPVEventKeyName As String, _
                           ByVal Row As Integer)

        Dim ParaNo As Integer = 0
        Dim ParaValue As String = ""
        Dim SelectItems As L5A_MNG.IL5A_Host.SelectionItem() = Nothing

        'PO No0から取得
        _myOwner.Host.PTN_GetALLSelectionNamesByName(sPVEventKeyName & 1.ToString, SelectItems, PARA_VER, , , PatternNo, SegmentNo)
        _myOwner.Host.PAR_GetParameterNoByName(sPVEventKeyName.ToString, ParaNo, PARA_VER)
        _myOwner.Host.PTN_GetParameter(ParaNo, ParaValue, PARA_VER, , PatternNo, SegmentNo)

        ' The column is SegmentNo + 1 and the row is one below Row, so SegmentNo 3 and Row 0 write
        ' to column 4, row 1. The stored value is one-based: "2" gives GetPVTY_Mark(1, True).
        Me.DataGridViewSEG.Item(2 + SegmentNo - 1, 1 + Row).Value = _myOwner.GetPVTY_Mark(CInt(ParaValue) - 1, True)
        Me.DataGridViewSEG.Item(2 + SegmentNo - 1, 1 + Row).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

    End Sub

    Private Sub DispSetValueSEG(ByVal paraInfo As L5A_MNG.IL5A_PAR.ParameterInfomation, ByVal row As Integer, ByVal col As Integer)
        Dim itemindex As Integer
        Dim editCtrl As System.Windows.Forms.DataGridViewComboBoxCell
        Dim selectPeriodValue As String
        Dim isTimeFormat As Boolean
        Dim AttribuirVal As Integer

        Select Case paraInfo.ParaType
            '選択項目
            Case 0, 9, 14
                ' The cell must already be a combo cell holding its choices, since it is cast
                ' without a check. An empty list or an unmatched value (-1) leaves the cell
                ' unchanged.
                editCtrl = Me.DataGridViewSEG.Rows(row).Cells(col)
                itemindex = paraInfo.GetSelectionIndex(paraInfo.ParaData)

                If editCtrl.Items.Count <> 0 And itemindex >= 0 Then
                    Me.DataGridViewSEG(col, row).Value = editCtrl.Items(itemindex)
                End If

            Case 8
                Me.DataGridViewSEG.Rows(row).Cells(col).Value = paraInfo.ParaData

            Case Else
                selectPeriodValue = Trim(_myOwner.Host.ExPeriodNumberToGlobalNumber(paraInfo.ParaData))

                If IsNumeric(selectPeriodValue) Then
                    Me.DataGridViewSEG.Rows(row).Cells(col).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                Else
                    Me.DataGridViewSEG.Rows(row).Cells(col).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If

                ' Formatting follows the status grid, but the segment passed for decimal-point
                ' scaling is col - 1: column 4 uses segment 3.
                AttribuirVal = (paraInfo.ParaAttr And &HF8) >> 3

                _myOwner.Host.ProcessingDivision(AttribuirVal, selectPeriodValue, paraInfo.ParaData, _dllVersion)
                isTimeFormat = MyOwner.Host.IsTimeFormat(AttribuirVal)

                If paraInfo.ParaType <> 7 And isTimeFormat = False Then
                    selectPeriodValue = _myOwner.ChangeDecimalPoint(paraInfo.paramNo, selectPeriodValue, True, _ptnInfo.CurrentPattern, col - 1)
                End If

                Me.DataGridViewSEG.Rows(row).Cells(col).Value = selectPeriodValue

        End Select
    End Sub


    Private Function GetParameterIndex(ByVal paraInfo() As L5A_MNG.IL5A_PAR.ParameterInfomation, ByVal KeyName As String) As Integer
        ' Returns the index of the first entry whose key matches exactly, with case counted, or -1
        ' when none matches or the array is empty.
        Dim index As Integer = -1
        Dim para_index As Integer

        '引数で渡されたKeyNameにてParameterIndexを取得する
        For para_index = 0 To UBound(paraInfo)
            If paraInfo(para_index).paraKeyName.Equals(KeyName) Then
                index = para_index
                Exit For
            End If
        Next
        Return index
    End Function

    Private Sub DataGridView_CellEnter(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridViewSEG.CellEnter, DataGridViewSTAT.CellEnter

        Dim txt As String
        Dim attilbute As Integer

        ' This handler is shared by both grids. It does nothing while the grids are being
        ' refilled.
        If _calcelDGVEvent Then
            Return
        End If

        Dim previusDGV As DataGridView = Me.DataGridViewSTAT
        Me.lblSettingZoon.Text = String.Empty

        Dim paraInfo() As L5A_MNG.IL5A_PAR.ParameterInfomation = Me._paramSTAT
        Dim rowIndex As Integer = e.RowIndex
        If sender.Equals(DataGridViewSEG) Then
            rowIndex = e.RowIndex - Me._paramSEGRow
            paraInfo = _paramSEGPRO
            ' Columns 0 and 1 of the segment grid hold no segment values. From column 2 on, the
            ' current segment becomes the column minus one, so column 2 is segment 1. This is set
            ' before the row checks, so entering the graph row still changes it.
            If e.ColumnIndex < 2 Then
                Exit Sub
            End If
            '最終列を開いた場合列選択
            _ptnInfo.CurrentSegment = e.ColumnIndex - 1
            previusDGV = Me.DataGridViewSEG
        End If

        ' In the segment grid, rows above the parameter block give a negative index and are
        ' ignored, as are rows past the end of the parameter array.
        If rowIndex < 0 Then   '最大セグメント数の行エラー対応
            Return
        End If

        If paraInfo.Length <= rowIndex Then  'Pattern番号orSegment番号に対し該当のデータが無い場合を対象
            Return
        End If

        ' The cell's parameter is cloned, so edits do not reach the grid's array. Only Flg_UpDate
        ' is carried over from the source, and the other flags start cleared.
        Me._editParam = paraInfo(rowIndex).Clone()
        Me._editParam.Flg_UpDate = False
        Me._editParam.IsModified = False
        Dim paramNo As Integer

        If paraInfo(rowIndex).Flg_UpDate Then
            Me._editParam.Flg_UpDate = True
        End If

        Me._editParam.TMRT_Sork = False

        Dim upperLimit As Double = 0.0
        Dim lowerLimit As Double = 0.0

        paramNo = _editParam.paramNo
        Dim upvalue As String = String.Empty
        Dim lowvalue As String = String.Empty
        ' Limits and details are read again for the current pattern and segment. For the status
        ' grid, that segment is whichever one a segment cell last set.
        _myOwner.Host.PTN_GetParameterDetails(paramNo, _editParam.ParaMark, _editParam.ParaDispName, _
                                              _editParam.ParaData, _editParam.ParaUnit, _editParam.paraKeyName, _
                                              _editParam.ParaDCUName, upperLimit, lowerLimit, 0, 0, 0, 0, 0, 0, 0, 0, _editParam.ParaAttr, PARA_VER, , _
                                              _ptnInfo.CurrentPattern, _ptnInfo.CurrentSegment)

        _myOwner.Host.PTN_GetDPReal(paramNo, _editParam.ParaDecimalPoint, PARA_VER, , _ptnInfo.CurrentPattern, _ptnInfo.CurrentSegment)

        Me.lblSettingZoon.Text = String.Empty

        ' A range is shown only for editable cells. Selection types 0, 9 and 14 and type 11 leave
        ' the label empty.
        If previusDGV.Item(e.ColumnIndex, e.RowIndex).ReadOnly = False Then
            If (_editParam.ParaType = 0) Or (_editParam.ParaType = 14) Then
                Me.lblSettingZoon.Text = String.Empty
            ElseIf _editParam.ParaType = 9 Then
                Me.lblSettingZoon.Text = String.Empty
            ElseIf _editParam.ParaType = 11 Then
                Me.lblSettingZoon.Text = String.Empty
            Else
                attilbute = (_editParam.ParaAttr And &HF8) >> 3

                ' A TMRT/soak parameter is formatted with the PTN_PNAME_MAXBYTE attribute, and
                ' _editParam is replaced with its converted form.
                If IsTMRT_Sork(_editParam, _ptnInfo.CurrentSegment) = True Then
                    attilbute = PTN_PNAME_MAXBYTE
                    _editParam = convert_TMRT_SorkAttribute(_editParam, _ptnInfo.CurrentSegment)
                End If


                ' Time-format limits go through ProcessingDivision: the upper one with the
                ' parameter's attribute and the lower one with attribute 4. Other limits are
                ' decimal-scaled first and then passed through ExPeriodNumberToGlobalNumber.
                If _myOwner.Host.IsTimeFormat(attilbute) = True Then
                    Dim wk As String = String.Empty
                    upvalue = upperLimit.ToString
                    lowvalue = lowerLimit.ToString

                    _myOwner.Host.ProcessingDivision(attilbute, upvalue, wk, _dllVersion)
                    _myOwner.Host.ProcessingDivision(4, lowvalue, wk, _dllVersion)

                Else
                    upvalue = _myOwner.ChangeDecimalPoint(paramNo, upperLimit.ToString, True, _ptnInfo.CurrentPattern, _ptnInfo.CurrentSegment)
                    lowvalue = _myOwner.ChangeDecimalPoint(paramNo, lowerLimit.ToString, True, _ptnInfo.CurrentPattern, _ptnInfo.CurrentSegment)

                    upvalue = _myOwner.Host.ExPeriodNumberToGlobalNumber(upvalue)
                    lowvalue = _myOwner.Host.ExPeriodNumberToGlobalNumber(lowvalue)

                End If
                ' The UPPER_DATA and LOWER_DATA placeholders in the SETTING_RANGE resource are
                ' replaced, for example with "100" and "0".
                txt = Replace(My.Resources.SETTING_RANGE, UPPER_DATA, upvalue)
                txt = Replace(txt, LOWER_DATA, lowvalue)

                Me.lblSettingZoon.Text = txt
            End If
        End If
    End Sub

    Private Sub ReturnEditValue(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs, ByVal dispValue As String, ByVal paraInfo As L5A_MNG.IL5A_PAR.ParameterInfomation)

        With paraInfo
            ' Cancelling validation keeps the cell in edit mode. The editor then gets back the
            ' parameter's previous value instead of the rejected input.
            e.Cancel = True
            Select Case .ParaType

                '選択項目
                Case 0, 9, 14
                    Dim cb As System.Windows.Forms.ComboBox

                    ' For selection types, ParaData must hold an integer string, since
                    ' Integer.Parse throws on anything else. The editor's selected item is set to
                    ' match it.
                    DirectCast(sender, System.Windows.Forms.DataGridView).EditingControl.Text = .ParaData
                    cb = (DirectCast(sender, System.Windows.Forms.DataGridView).EditingControl)
                    cb.SelectedIndex = .GetSelectionIndex(Integer.Parse(.ParaData))
                Case Else
                    ' The previous value comes from GetBeforeValue and is fully selected, so the
                    ' next keystroke replaces it.
                    dispValue = GetBeforeValue(paraInfo)
                    DirectCast(sender, System.Windows.Forms.DataGridView).EditingControl.Text = dispValue
                    DirectCast(DirectCast(sender, System.Windows.Forms.DataGridView).EditingControl, System.Windows.Forms.DataGridViewTextBoxEditingControl).Select(0, DirectCast(sender, System.Windows.Forms.DataGridView).EditingControl.Text.Length)
            End Select

        End With

    End Sub

End Class

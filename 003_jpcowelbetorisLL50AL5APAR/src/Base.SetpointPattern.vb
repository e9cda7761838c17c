' Builds the set-point pattern grid, with one column per segment and one row per pattern
' parameter, and draws the set-point graph over it. DataGridViewSPPTNDefaultSetting lays out the
' grid. It records the row and column indices (_INTTIMERowIndex, _SPPtnRowIndex, _SEGTIMERowIndex,
' _SPPtnColIndex) and the width table SPPTNDataGridViewColWidths that the later methods index
' into, so it must run first. GetSPParamList fills _SPParam with one parameter array per menu
' group, and SPPtnChangeProcess and DrawSPGraph do nothing while that list is empty. When a
' parameter changes, SPPtnChangeProcess either updates the graph data for a TSP value or, for a
' segment time, recomputes the cumulative times and redisplays the later segments through
' dispSPPTN. A segment time of -1 ends the pattern: later segments are blanked and locked, and the
' running sum and the graph stop there.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class Base
    Implements L5A_MNG.IL5A_PAR


#Region " Variables "
    '----------------------------------------------------------------------
    'Variables
    '----------------------------------------------------------------------

    '----------------------------------------------------------------------
    '50 SP
    '----------------------------------------------------------------------

#End Region


    '----------------------------------------------------------------------
    '
    'DataGridView Method
    '
    '----------------------------------------------------------------------


    Public Sub DataGridViewSPPTNDefaultSetting(ByVal DataGridView As DataGridView, ByVal paraInfo As L5A_MNG.IL5A_PAR.ParameterInfomation(), ByVal MaxSEG As Integer) Implements L5A_MNG.IL5A_PAR.DataGridViewSPPTNDefaultSetting
        ' Receives the row index of the first parameter row. The segment-column loop below
        ' addresses cells as colIdx plus the parameter's position in paraInfo, which relies on the
        ' parameter rows being added one after another.
        Dim colIdx As Integer = 0
        Dim RowIndex1 As Integer = 0

        'プログレス値、SEGが増える毎に時間の表示（積算）
        Dim pno_pgm_time As String = String.Empty
        Dim pno_pgm_time_seg1 As Integer = 0

        ' The register number of the first segment-time parameter is looked up only so its details
        ' can be read below. Of those details, only PARAUNIT is used, as the unit shown on the
        ' cumulative-time row.
        Call Host.PAR_GetParameterNoByName("PNO_UT_PTN_TIME_SEG1", pno_pgm_time_seg1, _dllVersion, CType(-1, L5A_MNG.IL5A_Host.DLLType))

        Dim reg As Integer = pno_pgm_time_seg1
        Dim PNO_NAME As String = ""
        Dim DOM_NAME As String = ""
        Dim PARAUNIT As String = ""
        Dim PARADATA As String = ""
        Dim LABELMARK As String = ""
        Dim DEFLTVAL As String = ""
        Dim SPINMIN As Double = 0
        Dim SPINMAX As Double = 0
        Dim SPDECDG As Integer = 0
        Dim RADIX As Integer = 0
        Dim BITNUM As Integer = 0
        Dim LEVL As Integer = 0
        Dim ACCS As Integer = 0
        Dim COND As Integer = 0
        Dim DEFAULTDISP As Integer = 0
        Dim SPPRMFLG As Integer = 0
        Dim REL_PARANO As Integer = 0
        Call Host.PAR_GetParameterDetails(reg, PNO_NAME, DOM_NAME, PARADATA, PARAUNIT, LABELMARK, DEFLTVAL, SPINMIN, SPINMAX, SPDECDG, RADIX, BITNUM, LEVL, ACCS, COND, DEFAULTDISP, SPPRMFLG, REL_PARANO, _dllVersion, CType(-1, L5A_MNG.IL5A_Host.DLLType))

        With DataGridView
            .SuspendLayout()
            ' Rows and columns are both cleared, so every call rebuilds the grid from scratch and
            ' any earlier cell values are lost.
            .Rows.Clear()
            .Columns.Clear()

            .AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.None
            .ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            .RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing

            .AllowUserToResizeColumns = False
            .AllowUserToResizeRows = False
            .MultiSelect = False
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
            .StandardTab = True

            .Columns.Add("name", My.Resources.NAME)
            .Columns.Add("unit", My.Resources.UNIT)

            .Columns(0).DefaultCellStyle.BackColor = Color.LightYellow
            .Columns(1).DefaultCellStyle.BackColor = Color.LightYellow

            .Columns(0).ReadOnly = True
            .Columns(1).ReadOnly = True

            .RowHeadersWidth = Cyousei_80

            .Columns(1).Frozen = True

            .Columns(0).Width = 170
            .Columns(1).Width = Cyousei_50

            ' Row 0 is a blank, read-only row 230 pixels tall and row 1 is the cumulative-time
            ' row, so parameter rows start at index 2. The expression _SPPtnRowIndex - 1, used
            ' elsewhere to reach the cumulative-time row, depends on this order.
            .Rows.Add("", "")
            .Rows(0).Height = 230
            .Rows(0).ReadOnly = True

            ' The cumulative-time row takes the column-header style and is frozen and read-only.
            ' Its index is kept in _INTTIMERowIndex so that calc_IntegrationTime can write into
            ' it.
            RowIndex1 = .Rows.Add(My.Resources.SEG_TIME, "")
            .Rows(RowIndex1).DefaultCellStyle = .ColumnHeadersDefaultCellStyle
            .Rows(RowIndex1).Frozen = True
            .Rows(RowIndex1).ReadOnly = True
            .Rows(RowIndex1).Cells("unit").Value = PARAUNIT
            _INTTIMERowIndex = RowIndex1

            Dim rowIndex As Integer
            ' Adds one row per parameter in paraInfo order, labelled with its display name and
            ' unit, with the trimmed mark as the row header and the parameter key in Tag.
            For rowIndex = 0 To UBound(paraInfo)
                RowIndex1 = .Rows.Add(paraInfo(rowIndex).ParaDispName, paraInfo(rowIndex).ParaUnit)
                .Rows(RowIndex1).HeaderCell.Value = removeMARK_SPPTN_SEG(paraInfo(rowIndex).ParaMark)
                .Rows(RowIndex1).Tag = paraInfo(rowIndex).paraKeyName
                ' For the first parameter, both colIdx and _SPPtnRowIndex become its row index,
                ' which is 2 after the two fixed rows above.
                If rowIndex = 0 Then
                    colIdx = RowIndex1
                End If
                If rowIndex = 0 Then
                    _SPPtnRowIndex = RowIndex1
                End If
                ' If several keys start with the segment-time prefix, the last one's row wins,
                ' because each match overwrites _SEGTIMERowIndex.
                If paraInfo(rowIndex).paraKeyName.StartsWith("PNO_UT_PTN_TIME_SEG") = True Then
                    _SEGTIMERowIndex = RowIndex1
                End If
            Next


            '------------------------------
            '     SP値の列生成
            '------------------------------

            _SPPtnColIndex = .Columns.Count

            Dim colname As String
            Dim addColIdx As Integer
            Dim i As Integer
            ' _SPPtnColIndex was set to the column count just before this loop, so it is 2, the
            ' index of the first segment column. MaxSEG = 3, for example, adds columns 2, 3 and 4,
            ' named SPPTN_SEG followed by 1, 2 and 3. A MaxSEG of zero or less adds no segment
            ' column.
            For i = 0 To (MaxSEG - 1)
                colname = SPPTN_SEG & (i + 1).ToString
                addColIdx = .Columns.Add(colname, colname)
                .Columns(addColIdx).Width = 75
                Dim colIdx2 As Integer
                For colIdx2 = 0 To paraInfo.Length - 1
                    ' A parameter with ParaType 0 gets a combo-box cell holding one empty item in
                    ' each segment column. Other types keep the default text cell.
                    If paraInfo(colIdx2).ParaType = 0 Then
                        Dim cmb As New DataGridViewComboBoxCell
                        cmb.Items.AddRange("")
                        .Rows(colIdx + colIdx2).Cells(addColIdx) = cmb
                    End If
                    ' Every segment cell starts read-only. dispSPPTN later sets ReadOnly on each
                    ' cell it fills according to whether the segment is enabled.
                    .Rows(colIdx + colIdx2).Cells(addColIdx).ReadOnly = True
                Next
            Next


            For i = 0 To .Columns.Count - 1
                .Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            '横スクロール対応で、ColWidthsの要素数を１つ増加
            ReDim SPPTNDataGridViewColWidths(.Columns.Count)
            '１つずつずらす
            SPPTNDataGridViewColWidths(0) = .RowHeadersWidth
            ' The width table is shifted by one place: element 0 is the row-header width and
            ' element i + 1 is the width of column i. With MaxSEG = 3 it holds six values: row
            ' header, 170, Cyousei_50, 75, 75 and 75.
            For i = 0 To .Columns.Count - 1
                SPPTNDataGridViewColWidths(i + 1) = .Columns(i).Width
            Next

            .ResumeLayout()
        End With

        Dim col As DataGridViewColumn
        For Each col In DataGridView.Columns
            col.SortMode = DataGridViewColumnSortMode.NotSortable
        Next
    End Sub

    ''' <summary>
    ''' SP-PTNの全ループのパラメータリストを取得する.
    ''' </summary>
    ''' <param name="menuPara">メニューパラメータリスト</param>
    ''' <param name="SheetIndex">シートID</param>
    ''' <param name="menuIndex">メニューID</param>
    ''' <remarks></remarks>
    Public Sub GetSPParamList(ByVal menuPara As L5A_MNG.IL5A_PAR.MenuParameter, ByVal SheetIndex As Integer, ByVal menuIndex As Integer) Implements L5A_MNG.IL5A_PAR.GetSPParamList

        Dim paraList() As String = Nothing
        Dim refKey As String = String.Empty
        Dim paraCount As Integer = 0

        Dim paraListData() As L5A_MNG.IL5A_PAR.ParameterInfomation
        ' _SPParam is replaced by a new empty list on every call. For any menu other than
        ' PNO_MENU_PROG it stays empty, so SPPtnChangeProcess and DrawSPGraph return at once.
        _SPParam = New List(Of L5A_MNG.IL5A_PAR.ParameterInfomation())
        _SPParam.Clear()
        If menuPara.MenuName <> "PNO_MENU_PROG" Then Exit Sub

        Dim dispLevl As Integer = GetDispLevl(_LEVLPARA)

        '各グループ中のパラメータリスト
        For i As Integer = 1 To menuPara.GroupNum
            paraCount = 0
            paraList = Nothing
            ' Keys are fetched by 1-based position until the host returns False. A group with no
            ' parameters leaves paraList as Nothing and paraCount at 0.
            While Host.PAR_GetParaInfoByScreen(SheetIndex, menuIndex, i, dispLevl, paraCount + 1, 0, refKey, 0, _dllVersion, False) = True
                ReDim Preserve paraList(paraCount)
                paraList(paraCount) = refKey
                paraCount += 1
            End While

            paraListData = Nothing
            If paraCount > 0 Then
                paraCount = 0
                ' Each screen key is matched against menuPara.paraInfo by key name. The first
                ' match is kept, in screen order, and keys without a match are dropped, so
                ' paraListData can be shorter than paraList or stay Nothing.
                For j = 0 To paraList.Length - 1
                    For Each para As L5A_MNG.IL5A_PAR.ParameterInfomation In menuPara.paraInfo
                        If para.paraKeyName = paraList(j) Then
                            ReDim Preserve paraListData(paraCount)
                            paraListData(paraCount) = para
                            paraCount += 1
                            Exit For
                        End If
                    Next
                Next

            End If
            ' One entry is added for every group, Nothing included, so _SPParam.Count equals
            ' GroupNum and group i sits at index i - 1.
            _SPParam.Add(paraListData)
        Next
    End Sub

    ''' <summary>
    ''' SP-PTN
    ''' </summary>
    ''' <param name="paraInfo"></param>
    ''' <param name="SheetIndex"></param>
    ''' <param name="menuIndex"></param>
    ''' <param name="TabGroupIndex"></param>
    ''' <param name="paraLevl"></param>
    ''' <param name="enabled_seg">legal TIME segment</param>
    ''' <param name="DataGridView"></param>
    ''' <remarks></remarks>
    Private Sub dispSPPTN(ByVal paraInfo As L5A_MNG.IL5A_PAR.ParameterInfomation(), ByVal SheetIndex As Integer, ByVal menuIndex As Integer, ByVal TabGroupIndex As Integer, ByVal paraLevl As Integer, ByRef enabled_seg As Boolean, ByRef DataGridView As System.Windows.Forms.DataGridView)
        Dim strKey As String = String.Empty
        Dim paraCount As Integer = 0
        Dim paraList() As String = Nothing

        Dim RowIndex As Integer
        Dim ColIndex As Integer
        '50 SP
        RowIndex = _SPPtnRowIndex
        Dim enableseg As Boolean = False
        ' Collects this group's keys in screen order, using the same positional enumeration as
        ' GetSPParamList.
        While Host.PAR_GetParaInfoByScreen(SheetIndex, menuIndex, TabGroupIndex, paraLevl, paraCount + 1, 0, strKey, 0, _dllVersion, False) = True
            ReDim Preserve paraList(paraCount)
            paraList(paraCount) = strKey
            paraCount += 1
        End While

        ' Groups after the first map to segment columns. With _SPPtnColIndex = 2, TabGroupIndex 2
        ' gives column 2 (the first segment) and TabGroupIndex 5 gives column 5.
        Dim ColSEGNUM As Integer = _SPPtnColIndex + TabGroupIndex - 2
        ' When the group has no keys, a disabled segment has its whole column cleared and locked,
        ' from the cumulative-time row (RowIndex - 1) down to the last row. An enabled segment is
        ' left untouched.
        If IsNothing(paraList) = True Then
            '次のSEG間の時間が設定してなければ、SP値の入力は不可
            If enabled_seg = False Then
                ' ColIndex walks rows here, not columns.
                For ColIndex = RowIndex - 1 To DataGridView.RowCount - 1
                    DataGridView.Item(ColSEGNUM, ColIndex).ReadOnly = Not enabled_seg
                    DataGridView.Item(ColSEGNUM, ColIndex).Value = ""
                Next
            End If

        Else
            Dim i As Integer
            For i = 0 To UBound(paraList)
                ' Keys not found in paraInfo, and parameters the host reports as skipped at this
                ' level, are passed over without advancing RowIndex.
                Dim idx2 As Integer = GetParameterIndex(paraInfo, paraList(i))

                If idx2 = -1 Then Continue For

                If Host.PAR_IsNotSkipPara(paraInfo(idx2).paramNo, paraInfo(idx2).ParaAttr, paraLevl, _dllVersion) = False Then Continue For

                'イベントエディットの禁止条件だったか？
                If enabled_seg = True Then
                    ' An enabled segment shows the parameter value through DispSetValue. A
                    ' disabled one has the cell blanked, and on the first parameter row the
                    ' cumulative-time cell above it is blanked too.
                    DispSetValue(paraInfo(idx2), RowIndex, ColSEGNUM, DataGridView)
                Else
                    DataGridView.Item(ColSEGNUM, RowIndex).Value = ""
                    If RowIndex = _SPPtnRowIndex Then
                        DataGridView.Item(ColSEGNUM, RowIndex - 1).Value = ""
                    End If
                End If

                DataGridView.Item(ColSEGNUM, RowIndex).ReadOnly = Not enabled_seg
                ' RowIndex advances only for parameters that pass both filters above. The cells
                ' filled therefore follow the grid's parameter rows only while those filters keep
                ' the same parameters in the same order.
                RowIndex += 1
                ' A segment time of -1 in this group marks the end of the pattern. This segment is
                ' still shown, but the flag turns enabled_seg off below.
                If paraInfo(idx2).paraKeyName.StartsWith("PNO_UT_PTN_TIME_SEG") = True Then
                    If paraInfo(idx2).ParaData = (-1).ToString Then
                        enableseg = True
                    End If
                End If

            Next
            ' enabled_seg is ByRef, so the caller's next call for a later group runs with the
            ' segment disabled. Once False, it is never set back to True here.
            If enableseg = True Then
                enabled_seg = False
            End If
        End If
    End Sub

    Public Sub SPPtnChangeProcess(ByRef SPGraphData As SPGraph, ByRef paraInfo() As L5A_MNG.IL5A_PAR.ParameterInfomation, ByVal parameterIndex As Integer, ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal MenuName As String, ByRef DataGridView As System.Windows.Forms.DataGridView)
        ' Nothing happens until GetSPParamList has filled _SPParam. Group 1 is not a segment
        ' group, so only groupNum 2 and up are handled.
        If _SPParam.Count > 0 And groupNum >= 2 Then
            DataGridView.Cursor = Cursors.WaitCursor
            ' A changed TSP value of this group's segment (groupNum - 1) only updates the graph
            ' data, so a repaint is enough. Any other parameter, including the segment time, also
            ' needs the cumulative times and later segments redone.
            If setTSPGraphData(SPGraphData, paraInfo(parameterIndex), (groupNum - 1)) Then
                DataGridView.Refresh()
            Else
                DataGridView.Refresh()
                ChangeUT_PTN_TIME_SEG(paraInfo, parameterIndex, sheetNo, menuIndex, groupNum, MenuName, DataGridView)
            End If
            DataGridView.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' TIME SEGエントリーで使用するProcessing
    ''' </summary>
    ''' <param name="paraInfo"></param>
    ''' <param name="parameterIndex"></param>
    ''' <param name="sheetNo"></param>
    ''' <param name="menuIndex"></param>
    ''' <param name="groupNum"></param>
    ''' <param name="MenuName"></param>
    ''' <param name="DataGridView"></param>
    ''' <remarks></remarks>
    Private Sub ChangeUT_PTN_TIME_SEG(ByRef paraInfo() As L5A_MNG.IL5A_PAR.ParameterInfomation, ByVal parameterIndex As Integer, ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal MenuName As String, ByRef DataGridView As System.Windows.Forms.DataGridView)
        Dim paraKeyName As String = paraInfo(parameterIndex).paraKeyName
        Dim EventEditEnabled As Boolean = True
        ' Only segment-time parameters affect later segments; any other key returns at once.
        If paraKeyName.StartsWith("PNO_UT_PTN_TIME_SEG") = False Then Exit Sub
        ' A time of "-1", after trimming, means the pattern ends at this segment, which disables
        ' every later segment.
        EventEditEnabled = (Trim(paraInfo(parameterIndex).ParaData) <> (-1).ToString)
        '
        'SEG@nの表示を更新
        '
        paraInfo = GetDispMenuParameter(MenuName)
        ' paraInfo has just been replaced with the reloaded menu parameters. Because the parameter
        ' is ByRef, the caller's array is replaced as well.
        If EventEditEnabled = True Then
            calc_IntegrationTime(paraInfo, groupNum - 1, DataGridView)
        Else
            ' While _SPPtnColIndex is 2, column groupNum is the same column that dispSPPTN
            ' computes as _SPPtnColIndex + groupNum - 2. This line clears that segment's
            ' cumulative time.
            DataGridView.Item(groupNum, _SPPtnRowIndex - 1).Value = ""
        End If

        ' When the current column is the last one, there are no later segments to redisplay.
        If _currentCol >= DataGridView.Columns.Count - 1 Then Exit Sub
        Dim dispLevl As Integer = GetDispLevl(_LEVLPARA)
        Dim idxSP As Integer
        ' The single EventEditEnabled variable is passed ByRef to every call, so a later segment
        ' whose time is -1 turns it off for every segment after it. Example: with groupNum 3 and
        ' groups 4 and 5 following, a -1 time in group 4 still shows group 4 but blanks and locks
        ' group 5.
        For idxSP = groupNum + 1 To _SPParam.Count
            'SPのパラメータ表示を更新する
            dispSPPTN(paraInfo, sheetNo, menuIndex, idxSP, dispLevl, EventEditEnabled, DataGridView)
        Next
    End Sub

    Private Sub calc_IntegrationTime(ByVal paraInfo() As L5A_MNG.IL5A_PAR.ParameterInfomation, ByVal StartSEG As Integer, ByRef DataGridView As System.Windows.Forms.DataGridView)
        'TIME SEG1～の和
        Dim TimeStr As String = "0.0"
        Dim seconds As String = "0"
        Dim TotalSeconds As Integer = 0
        Dim index As Integer = 0

        Dim i As Integer
        ' Sums the segment times in the order their keys appear in paraInfo, stopping at the first
        ' -1. Example with times 10, 20, -1 and StartSEG 2: segment 1 adds 10 but is not written;
        ' segment 2 brings the total to 30, which goes to column _SPPtnColIndex + 1; the -1 then
        ' ends the loop.
        For i = 0 To paraInfo.Length - 1
            If paraInfo(i).paraKeyName.StartsWith("PNO_UT_PTN_TIME_SEG") Then
                ' ParaData of each segment-time parameter must convert to an integer here.
                Dim val = CInt(paraInfo(i).ParaData)
                If val = -1 Then
                    Exit For
                End If
                TotalSeconds += val
                ' Cells for segments before StartSEG keep their value; only segment StartSEG and
                ' later are rewritten.
                If StartSEG <= index + 1 Then
                    seconds = TotalSeconds.ToString
                    TimeStr = seconds
                    ' The text written to the cell is whatever seconds holds after
                    ' Host.TimeFormatChange has run on it.
                    Call Host.TimeFormatChange(0, seconds, TimeStr, False)
                    DataGridView.Item(_SPPtnColIndex + index, _INTTIMERowIndex).Value = seconds
                End If
                index += 1
            End If
        Next
    End Sub

#Region " SP Graph "

    ''' <summary>
    ''' Applies one changed parameter to SPGraphData for segment segment_num. It returns True only
    ''' when the parameter was one of that segment's two TSP values.
    ''' </summary>
    Private Function setTSPGraphData(ByRef SPGraphData As SPGraph, ByVal paraInfo As L5A_MNG.IL5A_PAR.ParameterInfomation, ByVal segment_num As Integer) As Boolean
        Dim pno_tsp1 As String = "PNO_UT_PTN_TSP@n@_L1".Replace("@n@", segment_num.ToString)
        Dim pno_tsp2 As String = "PNO_UT_PTN_TSP@n@_L2".Replace("@n@", segment_num.ToString)
        Dim pno_time As String = "PNO_UT_PTN_TIME_SEG@n@".Replace("@n@", segment_num.ToString)

        If paraInfo.paraKeyName = pno_tsp1 Then
            ' The set point is stored as a scaled integer: ParaData "12.5" with DP(0) = 1 gives
            ' 125. DP(1) scales loop 2 in the same way.
            SPGraphData.TSP1(segment_num) = CInt(CDbl(paraInfo.ParaData) * 10 ^ SPGraphData.DP(0))
            Return True
        ElseIf paraInfo.paraKeyName = pno_tsp2 Then
            SPGraphData.TSP2(segment_num) = CInt(CDbl(paraInfo.ParaData) * 10 ^ SPGraphData.DP(1))
            Return True
        ElseIf paraInfo.paraKeyName = pno_time Then
            ' A segment time updates TIME and TIMEUnit but still returns False, so
            ' SPPtnChangeProcess goes on to recompute the cumulative times.
            SPGraphData.TIME(segment_num) = CInt(paraInfo.ParaData)
            SPGraphData.TIMEUnit = paraInfo.ParaUnit
        End If
        Return False
    End Function

    ''' <summary>
    ''' Reads one segment's two set points and its time from the host by key name, with no parameter
    ''' array. The scaling matches the function overload above.
    ''' </summary>
    Private Sub setTSPGraphData(ByRef SPGraphData As SPGraph, ByVal segment_num As Integer)
        Dim TSP1_param_number As String
        Dim TSP2_param_number As String
        Dim TIME_SEG_param_number As String

        TSP1_param_number = "PNO_UT_PTN_TSP@n@_L1".Replace("@n@", segment_num.ToString)
        TSP2_param_number = "PNO_UT_PTN_TSP@n@_L2".Replace("@n@", segment_num.ToString)
        TIME_SEG_param_number = "PNO_UT_PTN_TIME_SEG@n@".Replace("@n@", segment_num.ToString)

        Dim RegNO As Integer = 0
        Dim parameter As String = String.Empty
        Dim paramKeyValue As String = String.Empty
        'set TSP1.
        Call Host.PAR_GetParameterNoByName(TSP1_param_number, RegNO, _dllVersion, CType(-1, L5A_MNG.IL5A_Host.DLLType))
        ' The key name is first turned into a register number, and that number is used to read the
        ' value. RegNO and parameter are reused for all three keys.
        Call Host.PAR_GetParameter(RegNO, parameter, _dllVersion, CType(-1, L5A_MNG.IL5A_Host.DLLType))
        SPGraphData.TSP1(segment_num) = CInt(CDbl(parameter) * (10 ^ SPGraphData.DP(0)))

        'set TSP2.
        Call Host.PAR_GetParameterNoByName(TSP2_param_number, RegNO, _dllVersion, CType(-1, L5A_MNG.IL5A_Host.DLLType))
        Call Host.PAR_GetParameter(RegNO, parameter, _dllVersion, CType(-1, L5A_MNG.IL5A_Host.DLLType))
        SPGraphData.TSP2(segment_num) = CInt(CDbl(parameter) * (10 ^ SPGraphData.DP(1)))

        'set TIME_SEG.
        Call Host.PAR_GetParameterNoByName(TIME_SEG_param_number, RegNO, _dllVersion, CType(-1, L5A_MNG.IL5A_Host.DLLType))
        Call Host.PAR_GetParameter(RegNO, parameter, _dllVersion, CType(-1, L5A_MNG.IL5A_Host.DLLType))

        Dim PARANAME As String = "", COMMENT As String = "", DEFLTVAL As String = "", UNITSTR As String = ""
        Dim SPINMIN As Double = 0, SPINMAX As Double = 0
        Dim SPDECDG As Integer = 0, RADIX As Integer = 0, BITNUM As Integer = 0, LEVL As Integer = 0
        Dim ACCS As Integer = 0, COND As Integer = 0, DEFAULTDISP As Integer = 0, SPPRMFLG As Integer = 0
        Dim REL_PARANO As Integer = 0


        ' paramKeyValue sits in the fifth argument position, the one
        ' DataGridViewSPPTNDefaultSetting reads as PARAUNIT, so TIMEUnit receives the time unit.
        ' parameter is passed again in the fourth position and is read by CInt right after.
        Host.PAR_GetParameterDetails(RegNO, PARANAME, COMMENT, parameter, paramKeyValue, DEFLTVAL, UNITSTR, SPINMIN, SPINMAX, SPDECDG, RADIX, BITNUM, LEVL, ACCS, COND, DEFAULTDISP, SPPRMFLG, REL_PARANO, _dllVersion, CType(-1, L5A_MNG.IL5A_Host.DLLType))

        SPGraphData.TIME(segment_num) = CInt(parameter)
        SPGraphData.TIMEUnit = paramKeyValue

    End Sub

    Public Sub DrawSPGraph(ByVal SPGraphData As SPGraph, ByVal g As Graphics, ByVal penLP1 As Pen, ByVal penLP2 As Pen, ByVal f As Font, ByVal FirstDisplayedScrollingColumnIndex As Integer, ByVal FirstDisplayedScrollingColumnHiddenWidth As Integer, ByVal DrawOffset As Point, ByVal ColWidths() As Integer, ByVal Displayed() As Boolean)
        ' Nothing is drawn until _SPParam holds groups.
        If _SPParam.Count <= 0 Then Exit Sub
        Const WaveHeightPix As Integer = 30
        Dim drawLP2 As Boolean

        ' idx is the column just before the first displayed one. Drawing stops when idx is below 1
        ' or past the end of TSP1.
        Dim idx As Integer = FirstDisplayedScrollingColumnIndex - 1  '表示する１つ手前のインデックス
        If idx < 1 Then
            Exit Sub
        End If
        If SPGraphData.TSP1.Length <= idx Then
            Exit Sub
        End If

        Dim dotPen As New Pen(Color.LightGray)
        dotPen.Width = 1
        dotPen.DashStyle = Drawing2D.DashStyle.Dot
        ' Dotted grey guide lines at the PRH and PRL heights run from their points to the right
        ' end of the drawing area, DrawMinXPos + TotalDrawWidth.
        g.DrawLine(dotPen, SPGraphData.PointPRH.X + DrawOffset.X, SPGraphData.PointPRH.Y + DrawOffset.Y, SPGraphData.DrawMinXPos + SPGraphData.TotalDrawWidth + DrawOffset.X, SPGraphData.PointPRH.Y + DrawOffset.Y)
        g.DrawLine(dotPen, SPGraphData.PointPRL.X + DrawOffset.X, SPGraphData.PointPRL.Y + DrawOffset.Y, SPGraphData.DrawMinXPos + SPGraphData.TotalDrawWidth + DrawOffset.X, SPGraphData.PointPRL.Y + DrawOffset.Y)
        dotPen.Dispose()


        Dim prevY1 As Single
        Dim prevY2 As Single
        Dim drawXPos As Single = 0
        If DrawOffset.X = 0 Then
            ' With no horizontal offset, the labels start after the width held in ColWidths(0).
            drawXPos = ColWidths(0)
        End If
        g.DrawString("PRH1:" & SPGraphData.DispPRH(0), f, Brushes.Black, drawXPos + DrawOffset.X, SPGraphData.PointPRH.Y - SPGraphData.DispScaleFontHeight / 2 + DrawOffset.Y)
        g.DrawString("PRL1:" & SPGraphData.DispPRL(0), f, Brushes.Black, drawXPos + DrawOffset.X, SPGraphData.PointPRL.Y - SPGraphData.DispScaleFontHeight / 2 + DrawOffset.Y)


        Dim drawYPos As Single = SPGraphData.PointPRH.Y + (SPGraphData.PointPRL.Y - SPGraphData.PointPRH.Y) / 2 - SPGraphData.DispScaleFontHeight * 2 + DrawOffset.Y  '波の表示部分のY座標
        Dim markerXPos As Single = drawXPos + DrawOffset.X + 5  '１マス目のMarkerX座標

        'loop 1のmarkerのパスを描画
        Dim loop1Marker() As PointF = New PointF(5) {New PointF(markerXPos, drawYPos), New PointF(markerXPos + 10, drawYPos), New PointF(markerXPos + 20, drawYPos - WaveHeightPix \ 2), _
                                                     New PointF(markerXPos + 40, drawYPos + WaveHeightPix \ 2), New PointF(markerXPos + 50, drawYPos), New PointF(markerXPos + 60, drawYPos)}
        ' The legend marker is a six-point zigzag 60 pixels wide that rises 15 pixels
        ' (WaveHeightPix \ 2) and falls 15 pixels below its base line. Its TSP label follows 5
        ' pixels after the marker.
        g.DrawLines(penLP1, loop1Marker)

        g.DrawString(SPGraphData.Mark_TSP1, f, Brushes.Black, drawXPos + DrawOffset.X + 60 + 5, drawYPos - SPGraphData.DispScaleFontHeight / 2)

        ' Loop 2's marker sits four font heights below loop 1's. Its PRH2 and PRL2 labels are
        ' placed to the right of the PRH1 and PRL1 labels.
        drawLP2 = SPGraphData.EnabledLoop2()
        If drawLP2 = True Then
            Dim drawYPos2 As Single = SPGraphData.PointPRH.Y + (SPGraphData.PointPRL.Y - SPGraphData.PointPRH.Y) / 2 + SPGraphData.DispScaleFontHeight * 2 + DrawOffset.Y   '波の表示部分のY座標(2つ目）
            'loop 2のmarkerのパスを描画
            Dim loop2Marker() As PointF = New PointF(5) {New PointF(markerXPos, drawYPos2), New PointF(markerXPos + 10, drawYPos2), New PointF(markerXPos + 20, drawYPos2 - WaveHeightPix \ 2), _
                                                         New PointF(markerXPos + 40, drawYPos2 + WaveHeightPix \ 2), New PointF(markerXPos + 50, drawYPos2), New PointF(markerXPos + 60, drawYPos2)}
            g.DrawLines(penLP2, loop2Marker)

            g.DrawString(SPGraphData.Mark_TSP2, f, Brushes.Black, drawXPos + DrawOffset.X + 60 + 5, drawYPos2 - SPGraphData.DispScaleFontHeight / 2)
            If DrawOffset.X = 0 Then
                '先頭列の表示時はColWidths(2)を使わない
                drawXPos = ColWidths(0) + (ColWidths(1) \ 2)
            Else
                ' With an offset, the loop 2 labels start at half the sum of ColWidths(0) and
                ' ColWidths(2).
                drawXPos = (ColWidths(0) + ColWidths(2)) \ 2
            End If
            drawYPos = 0
            g.DrawString("PRH2:" & SPGraphData.DispPRH(1), f, Brushes.Black, drawXPos + DrawOffset.X, SPGraphData.PointPRH.Y - SPGraphData.DispScaleFontHeight / 2 + DrawOffset.Y)
            g.DrawString("PRL2:" & SPGraphData.DispPRL(1), f, Brushes.Black, drawXPos + DrawOffset.X, SPGraphData.PointPRL.Y - SPGraphData.DispScaleFontHeight / 2 + DrawOffset.Y)
        End If

        Dim i As Integer
        ' If any segment from 1 to idx has a time of -1, the pattern ends before the visible
        ' columns and no line is drawn.
        For i = 1 To idx
            If SPGraphData.TIME(i) = -1 Then
                Exit Sub
            End If
        Next
        ' A set point becomes a y-coordinate measured upward from PointPRL.Y. With PointPRL.Y =
        ' 200, DrawScaleHeight1 = 0.5, TSP1 = 240 and PRL(0) = 40, y = 200 - 0.5 * 200 = 100. This
        ' is the point for the segment just before the visible one.
        prevY1 = SPGraphData.PointPRL.Y - SPGraphData.DrawScaleHeight1 * ((SPGraphData.TSP1(idx - 1) - SPGraphData.PRL(0)))
        prevY2 = 0
        If drawLP2 Then
            prevY2 = SPGraphData.PointPRL.Y - SPGraphData.DrawScaleHeight2 * ((SPGraphData.TSP2(idx - 1) - SPGraphData.PRL(1)))
        End If

        Try
            Dim minPoint As New PointF(0, 0)
            Dim maxPoint As New PointF(0, 0)
            Dim minPoint2 As New PointF(0, 0)
            Dim maxPoint2 As New PointF(0, 0)

            minPoint.X = SPGraphData.DrawMinXPos - FirstDisplayedScrollingColumnHiddenWidth
            ' The line entering a partly hidden first column starts at the column's visible edge.
            ' Its y moves toward the next point in proportion to the hidden width: from y 100
            ' toward 60, with 30 of 75 pixels hidden, it starts at 100 - 40 * 30 / 75 = 84.
            minPoint.Y = prevY1 - ((prevY1 - (SPGraphData.PointPRL.Y - SPGraphData.DrawScaleHeight1 * (SPGraphData.TSP1(idx) - SPGraphData.PRL(0)))) * FirstDisplayedScrollingColumnHiddenWidth / ColWidths(FirstDisplayedScrollingColumnIndex + 1))
            ' The start x never goes left of DrawMinXPos.
            If minPoint.X < SPGraphData.DrawMinXPos Then
                minPoint.X = SPGraphData.DrawMinXPos
            End If
            If drawLP2 Then
                minPoint2.X = SPGraphData.DrawMinXPos - FirstDisplayedScrollingColumnHiddenWidth
                minPoint2.Y = prevY2 - ((prevY2 - (SPGraphData.PointPRL.Y - SPGraphData.DrawScaleHeight2 * (SPGraphData.TSP2(idx) - SPGraphData.PRL(1)))) * FirstDisplayedScrollingColumnHiddenWidth / ColWidths(FirstDisplayedScrollingColumnIndex + 1))
                If minPoint2.X < SPGraphData.DrawMinXPos Then
                    minPoint2.X = SPGraphData.DrawMinXPos
                End If
            End If

            Dim index As Integer = idx
            Dim i2 As Integer = idx + 1
            ' Walks the segment columns while Displayed marks them as on screen. ColWidths is read
            ' one place ahead (i2 + 1), the same one-place offset used for
            ' SPPTNDataGridViewColWidths.
            While Displayed(i2)  '画面表示範囲外ならば終了
                If SPGraphData.TSP1.Length <= index Then
                    Exit Sub
                End If
                ' Drawing ends at the end of TSP1 or at the first segment whose time is -1.
                If SPGraphData.TIME(index) = -1 Then
                    Exit Sub
                End If
                maxPoint.X = minPoint.X + ColWidths(i2 + 1)
                ' Only the first displayed column has its hidden part taken off the step width.
                If i2 = FirstDisplayedScrollingColumnIndex Then
                    maxPoint.X = maxPoint.X - FirstDisplayedScrollingColumnHiddenWidth  '隠れた部分を引く
                End If
                maxPoint.Y = SPGraphData.PointPRL.Y - SPGraphData.DrawScaleHeight1 * ((SPGraphData.TSP1(index) - SPGraphData.PRL(0)))

                If drawLP2 Then
                    maxPoint2.X = maxPoint.X
                    maxPoint2.Y = SPGraphData.PointPRL.Y - SPGraphData.DrawScaleHeight2 * ((SPGraphData.TSP2(index) - SPGraphData.PRL(1)))
                End If
                ' Each step draws one straight line per loop, and its end point becomes the next
                ' start, so the lines join into one continuous path.
                g.DrawLine(penLP1, minPoint.X + DrawOffset.X, minPoint.Y + DrawOffset.Y, maxPoint.X + DrawOffset.X, maxPoint.Y + DrawOffset.Y)
                If drawLP2 Then
                    g.DrawLine(penLP2, minPoint2.X + DrawOffset.X, minPoint2.Y + DrawOffset.Y, maxPoint2.X + DrawOffset.X, maxPoint2.Y + DrawOffset.Y)
                End If

                minPoint = maxPoint
                minPoint2 = maxPoint2
                index += 1
                i2 += 1
            End While
        Catch ex As Exception
            'スクロール時にエラーになることがあるため無視
        End Try

    End Sub

#End Region

End Class

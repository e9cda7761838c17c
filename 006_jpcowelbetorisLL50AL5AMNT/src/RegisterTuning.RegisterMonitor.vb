' Fills two register grids on the tuning form, fixed and variable, with received values, keeps the
' variable register's address lists matched to the grid, and runs the trend time axis, colors and
' status-bar clock. The variable list is edited only in its KahenRegister_Copy form. After each
' add or delete, KahenRegister is rebuilt from the copy and registered again with the host, so
' both lists keep the same length. UpdateRegisterMonitor reads each address entry's Data and
' writes it to the cell chosen by the entry's RegisterIndex, which also keys the
' RegisterData_Kotei and RegisterData_Move slots.
Option Strict Off
Option Explicit On

Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports jp.co.welbetor.[is].LL50A.L5A_MNT.LL50ACommon

Partial Public Class RegisterTuning
    Inherits System.Windows.Forms.Form

#Region "定数定義"
#End Region

#Region "メンバー変数"

#End Region

#Region "プライベート定義"

#Region "レジスターモニタ関連"
    ''' <summary>
    ''' Paints received data into both grids. RegisterIndex picks the cell, and the value goes in
    ''' the odd column to the right of its name. For example, index 10 gives pair 10 Mod 4 = 2 and
    ''' row Fix(10 / 4) = 2, so column 5 of row 2. The fixed grid always reads the KoteiRegister
    ''' list, and the variable grid reads the list chosen by Commtype.
    ''' </summary>
    Private Sub UpdateRegisterMonitor(ByVal Commtype As MonitorCommTypes)
        Dim RowIndex As Integer
        Dim Strdp As String
        Dim NextKeyIndex As Integer ' 次に表示すべきパラメータのインデックスを格納する変数
        Dim str_Result As String
        Dim r As Integer
        Dim DefA As Boolean = False

        If (FormatHexToolStripMenuItem.Checked = True) Then
            DefA = True
        End If

        Dim ColIndex As Integer, Row As Integer
        Dim RegisterIndex As Integer
        For AddressListIndex As Integer = 0 To _CommExecType(CType(MonitorCommTypes.KoteiRegister, Integer))._CommMode(0).AdrList.Length - 1
            With _CommExecType(CType(MonitorCommTypes.KoteiRegister, Integer))._CommMode(0).AdrList(AddressListIndex)
                ' Entries whose Data is Nothing are skipped, so their cell keeps its previous
                ' value.
                If Not IsNothing(.Data) Then
                    ColIndex = .RegisterIndex Mod 4
                    Row = Fix(.RegisterIndex / 4)

                    ' Bits 3–7 of Attr (mask &HF8, then shift right by 3) give the processing
                    ' division. For example, Attr &H1A becomes &H18 >> 3 = 3. Zero means no
                    ' division, and the value is then shown through ChangeValueHex.
                    RegisterIndex = (_myOwner.Host.DRegInfo(RegisterData_Kotei(.RegisterIndex).DRegInfo.pNo).Attr And &HF8) >> 3
                    If (RegisterIndex <> 0) Then
                        ' A nonzero division also needs non-empty Data; an empty string leaves the
                        ' cell untouched.
                        If Not String.IsNullOrEmpty(_CommExecType(CType(MonitorCommTypes.KoteiRegister, Integer))._CommMode(0).AdrList(AddressListIndex).Data) Then
                            ' The text first gets its decimal point from SetDataFromDP, and
                            ' ProcessingDivision then works on that text in str_Result.
                            Strdp = LL50ACommon.SetDataFromDP(.Data, .DP)
                            str_Result = Strdp
                            _myOwner.Host.ProcessingDivision(RegisterIndex, str_Result, "", USE_PARA_VER, False, False)
                            ' If str_Result still equals the decimal-point text, the cell shows
                            ' ChangeValueHex of the entry instead.
                            If (str_Result.Equals(Strdp)) Then
                                str_Result = ChangeValueHex(_CommExecType(CType(MonitorCommTypes.KoteiRegister, Integer))._CommMode(0).AdrList(AddressListIndex))
                            ElseIf (RegisterIndex = 3 And .DataType = IL5A_Host.TE_PARA_TYPE.REAL_TYPE) Then
                                ' Division 3 on a REAL value is zero-padded on the left to four
                                ' characters. "7" gives r = 3 and becomes "0007", and "45" becomes
                                ' "0045". Text of four or more characters gives r ≤ 0 and stays as
                                ' it is.
                                r = 4 - str_Result.Length()
                                Select Case r
                                    Case 1
                                        str_Result = "0" & str_Result
                                    Case 2
                                        str_Result = "00" & str_Result
                                    Case 3
                                        str_Result = "000" & str_Result
                                End Select
                            End If

                            ' Only the value column of the pair is written; the name column is
                            ' left alone.
                            DataGridView_Kotei(ColIndex * 2 + 1, Row).Value = str_Result
                            DataGridView_Kotei(ColIndex * 2 + 1, Row).ToolTipText = String.Empty
                        End If
                    Else
                        DataGridView_Kotei(ColIndex * 2 + 1, Row).Value = ChangeValueHex(_CommExecType(CType(MonitorCommTypes.KoteiRegister, Integer))._CommMode(0).AdrList(AddressListIndex))
                        ' When the shown text contains "E", the raw Data goes into the tooltip so
                        ' the unconverted value can still be seen.
                        If InStr(DataGridView_Kotei(ColIndex * 2 + 1, Row).Value.ToString, "E") > 0 Then
                            DataGridView_Kotei(ColIndex * 2 + 1, Row).ToolTipText = _CommExecType(CType(MonitorCommTypes.KoteiRegister, Integer))._CommMode(0).AdrList(AddressListIndex).Data
                        Else
                            DataGridView_Kotei(ColIndex * 2 + 1, Row).ToolTipText = String.Empty
                        End If
                    End If
                End If
            End With
        Next

        ' The variable list is painted only from this index on. For example, with 3 cycle commands
        ' and 5 fixed registers, painting starts at index 8.
        NextKeyIndex = CommCycleCommandCount + RegisterDataKoteiCount
        For AddressListIndex As Integer = NextKeyIndex To _CommExecType(CType(Commtype, Integer))._CommMode(0).AdrList.Length - 1
            With _CommExecType(CType(Commtype, Integer))._CommMode(0).AdrList(AddressListIndex)
                ' Unlike the fixed loop, both Nothing and empty Data are skipped before any
                ' branch.
                If Not String.IsNullOrEmpty(.Data) Then
                    ColIndex = .RegisterIndex Mod 4
                    Row = Fix(.RegisterIndex / 4)
                    ' String-typed registers show Data as received.
                    If (.DataType = IL5A_Host.TE_PARA_TYPE.INT_STR_TYPE) Then
                        DataGridView_Kahen(ColIndex * 2 + 1, Row).Value = .Data
                        DataGridView_Kahen(ColIndex * 2 + 1, Row).ToolTipText = String.Empty
                    ElseIf (.DataType = IL5A_Host.TE_PARA_TYPE.INT_SEL_TYPE) Then
                        ' Selection-typed registers map Data to an item of the slot's first
                        ' parameter table. A value with no match (-1) blanks the cell instead of
                        ' showing the raw code.
                        If (RegisterData_Move(.RegisterIndex).Param(0).GetSelectionIndex(.Data) = -1) Then
                            DataGridView_Kahen(ColIndex * 2 + 1, Row).Value = String.Empty
                            DataGridView_Kahen(ColIndex * 2 + 1, Row).ToolTipText = String.Empty
                        Else
                            DataGridView_Kahen(ColIndex * 2 + 1, Row).Value = RegisterData_Move(.RegisterIndex).Param(0).SelectionItems(RegisterData_Move(.RegisterIndex).Param(0).GetSelectionIndex(.Data)).Item
                            DataGridView_Kahen(ColIndex * 2 + 1, Row).ToolTipText = String.Empty
                        End If
                    Else
                        ' Other types take the same division, decimal-point and hex path as the
                        ' fixed grid, but read the attribute through RegisterData_Move.
                        RegisterIndex = (_myOwner.Host.DRegInfo(RegisterData_Move(.RegisterIndex).DRegInfo.pNo).Attr And &HF8) >> 3
                        If (RegisterIndex <> 0) Then
                            Strdp = LL50ACommon.SetDataFromDP(_CommExecType(CType(Commtype, Integer))._CommMode(0).AdrList(AddressListIndex).Data, _CommExecType(CType(Commtype, Integer))._CommMode(0).AdrList(AddressListIndex).DP)
                            str_Result = Strdp
                            _myOwner.Host.ProcessingDivision(RegisterIndex, str_Result, "", USE_PARA_VER, False, False)
                            If (str_Result.Equals(Strdp)) Then
                                str_Result = ChangeValueHex(_CommExecType(CType(Commtype, Integer))._CommMode(0).AdrList(AddressListIndex))
                            ElseIf (RegisterIndex = 3 And .DataType = IL5A_Host.TE_PARA_TYPE.REAL_TYPE) Then
                                r = 4 - str_Result.Length()
                                Select Case r
                                    Case 1
                                        str_Result = "0" & str_Result
                                    Case 2
                                        str_Result = "00" & str_Result
                                    Case 3
                                        str_Result = "000" & str_Result
                                End Select
                            End If

                            DataGridView_Kahen(ColIndex * 2 + 1, Row).Value = str_Result
                            DataGridView_Kahen(ColIndex * 2 + 1, Row).ToolTipText = String.Empty
                        Else

                            DataGridView_Kahen(ColIndex * 2 + 1, Row).Value = ChangeValueHex(_CommExecType(CType(Commtype, Integer))._CommMode(0).AdrList(AddressListIndex))

                            If InStr(DataGridView_Kahen(ColIndex * 2 + 1, Row).Value.ToString, "E") > 0 Then
                                DataGridView_Kahen(ColIndex * 2 + 1, Row).ToolTipText = _CommExecType(CType(Commtype, Integer))._CommMode(0).AdrList(AddressListIndex).Data
                            Else
                                DataGridView_Kahen(ColIndex * 2 + 1, Row).ToolTipText = String.Empty
                            End If

                        End If
                    End If

                End If
            End With
        Next

    End Sub

    ''' <summary>
    ''' Clears one register pair from the variable grid when either of its cells is deleted. The
    ''' slot comes from the pair column and the row: Col 5, Row 2 gives Fix(5 / 2) + 2 × 4 = 10, the
    ''' same index UpdateRegisterMonitor used to place it. Nothing happens if the chosen cell is
    ''' already empty.
    ''' </summary>
    Private Sub DeleteGridCell(ByVal Col As Integer, ByVal Row As Integer)

        If Not IsNothing(DataGridView_Kahen(Col, Row).Value) Then
            Dim n As Integer
            n = _
            Fix(Col / 2) + (Row * 4)
            DeleteGridData(n)

            DataGridView_Kahen(Col, Row).Value = Nothing

            ' Even columns are name cells and odd columns are value cells. Whichever one was
            ' chosen, its partner is cleared too, with the Tag reset on the name cell and the
            ' tooltip on the value cell.
            If Col Mod 2 = 0 Then
                DataGridView_Kahen(Col + 1, Row).ToolTipText = String.Empty
                DataGridView_Kahen(Col + 1, Row).Value = Nothing
                DataGridView_Kahen(Col, Row).Tag = Nothing
            Else
                DataGridView_Kahen(Col, Row).ToolTipText = String.Empty
                DataGridView_Kahen(Col - 1, Row).Value = Nothing
                DataGridView_Kahen(Col - 1, Row).Tag = Nothing
            End If

        End If
    End Sub
    ''' <summary>
    ''' Removes one variable register slot. It resets the slot's RegisterData_Move entry, removes
    ''' the slot's entry from KahenRegister_Copy, then rebuilds KahenRegister from the copy and
    ''' registers it again. The grid cells are cleared by DeleteGridCell, not here.
    ''' </summary>
    Public Sub DeleteGridData(ByVal Index2 As Integer)
        Dim i As Integer
        'メンバ変数より該当データを削除
        RegisterData_Move(Index2) = New IL5A_MNT.DataRegister
        ' Param gets one element so that code reading Param(0) on this slot, such as SetDregister,
        ' still finds it.
        ReDim RegisterData_Move(Index2).Param(0)

        Dim AddressListIndex2 As Integer

        ' List position and slot number differ because entries are appended in the order registers
        ' are added, so the entry is found by its RegisterIndex.
        For AddressListIndex As Integer = 0 To _CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList.Length - 1
            If _CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList(AddressListIndex).RegisterIndex = Index2 Then
                AddressListIndex2 = AddressListIndex
                Exit For
            End If
        Next

        ' The entry is removed in place: the found element is cleared, later elements shift down
        ' by one, and the array shrinks by one. For example, with 4 entries and position 1
        ' removed, positions 2 and 3 move to 1 and 2, and ReDim Preserve keeps upper bound 2.
        Array.Clear(_CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList, AddressListIndex2, 1)

        For i = AddressListIndex2 To _CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList.Length - 2
            _CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList(i) = _CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList(i + 1)
        Next

        ' Length − 2 is the new upper bound. It is −1 only when the last entry was removed, and
        ' the list then becomes Nothing instead of an empty array.
        If _CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList.Length - 2 >= 0 Then
            ReDim Preserve _CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList(_CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList.Length - 2)
        Else
            _CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList = Nothing
        End If

        ' The counter goes down by one per removal, matching the increase made when the register
        ' was added.
        RegisterDataMoveCount = RegisterDataMoveCount - 1

        ' KahenRegister follows the copy: it is Nothing when the copy is Nothing, otherwise a new
        ' array of the same length filled by ConstrainedCopy, which either copies every element or
        ' changes nothing.
        If IsNothing(_CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList) Then
            _CommExecType(CType(MonitorCommTypes.KahenRegister, Integer))._CommMode(0).AdrList = Nothing
        Else

            ReDim _CommExecType(CType(MonitorCommTypes.KahenRegister, Integer))._CommMode(0).AdrList(_CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList.Length - 1)
            Array.ConstrainedCopy(_CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList, 0, _CommExecType(CType(MonitorCommTypes.KahenRegister, Integer))._CommMode(0).AdrList, 0, _CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList.Length)

            ' The shorter list is registered again and its decimal-point settings are reloaded
            ' before UpdateRegisterMonitor next reads it.
            MyOwner.Host.SetCommunicationAddress(_CommExecType(CType(MonitorCommTypes.KahenRegister, Integer)), False, "", CType(-1, IL5A_Host.DLLType), Nothing)
            GetDP_FromDPType_ALL(MonitorCommTypes.KahenRegister)
        End If
    End Sub
#End Region

#Region "StatusSBar 関連"
    ''' <summary>
    ''' Refreshes the status-bar date and time each time it runs.
    ''' </summary>
    Private Sub Application_Idle()
        SetStatusBarDate()
    End Sub

    ''' <summary>
    ''' Takes the new cycle start time. While tuning, the graph time axis is reset to it and
    ''' redrawn, and NextTime is updated in either case.
    ''' </summary>
    Private Sub CommunicationIntervalChanged()
        Dim Temp As Date = getCycleStartTime()

        If isTuning Then
            GraphTimeSetting(Temp)
            GraphReWrite()
        End If

        NextTime = Temp
    End Sub

    Private Sub SetStatusBarDate()
        ' Both labels use the current culture's short date and time formats.
        Me.ToolStripStatusLabelDate.Text = Now.ToShortDateString
        Me.ToolStripStatusLabelTime.Text = Now.ToShortTimeString
    End Sub

#End Region

#Region "色設定"
    ''' <summary>
    ''' The brushes are rebuilt before the redraw so the graph uses the changed trend colors.
    ''' </summary>
    Private Sub TrendDegitalDataChanged()
        setTrendBrushes()
        GraphReWrite()
    End Sub

    ''' <summary>
    ''' The dialog opens on the current plot background, and the chosen color is applied only on OK.
    ''' </summary>
    Private Sub BackColorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BackColorToolStripMenuItem.Click
        Me.ColorDialogBackColor.AllowFullOpen = True
        Me.ColorDialogBackColor.AnyColor = False
        Me.ColorDialogBackColor.SolidColorOnly = False
        Me.ColorDialogBackColor.Color = Me.PictureBoxArea.BackColor
        If (Me.ColorDialogBackColor.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then
            Me.PictureBoxArea.BackColor = Me.ColorDialogBackColor.Color
        End If
    End Sub
#End Region

#Region "トレンド関連"
    ''' <summary>
    ''' Sets a time axis of six equal divisions starting at DefaultTime, each CommunicationInterval
    ''' × 60 seconds long, and writes the seven boundary labels. For example, an interval of 10
    ''' gives labels 600 s apart and a 3600 s span.
    ''' </summary>
    Private Sub GraphTimeSetting(ByVal DefaultTime As Date)
        Dim i As Integer

        GraphTime.GraphStartTime = DefaultTime
        GraphTime.GraphEndTime = GraphTime.GraphStartTime.AddSeconds(StatusStripMonitor1.CommunicationInterval * 60 * 6)

        For i = 0 To 6
            ' 通信周期によって表示形式を分ける
            If StatusStripMonitor1.CommunicationInterval > 240 Then
                ' An interval above 240 makes each division longer than 14400 s, so the six
                ' divisions cover more than a day and the labels also show month and day.
                _lblTime(i).Text = Format(GraphTime.GraphStartTime.AddSeconds(StatusStripMonitor1.CommunicationInterval * 60 * i), "MM/dd HH:mm")
            Else
                _lblTime(i).Text = Format(GraphTime.GraphStartTime.AddSeconds(StatusStripMonitor1.CommunicationInterval * 60 * i), TimeFormat2)
            End If
        Next i

        ' Label positions are worked out after the text is set, because SetTrendTime uses each
        ' label's current width.
        SetTrendTime()
    End Sub

    ''' <summary>
    ''' Sets both load readings to -1 and titles the mode and load labels from parameter names.
    ''' </summary>
    Private Sub LoopDataSetting()
        TuningData.Load = -1
        TuningData.LoadMax = -1

        Me.LabelContMode.Text = param(17).Name + ":"
        Me.LabelLoad.Text = param(35).Name + ":"
        Me.LabelLoadMax.Text = param(36).Name + ":"
    End Sub

    ''' <summary>
    ''' Spreads labels 1–5 across the plot at one-sixth steps, each centred on its boundary. For
    ''' example, width 600 gives px = 100, so label 2 is centred at x = 200. Label 6 is
    ''' right-aligned one pixel inside label 0's right edge, label 0 keeps its place, and all labels
    ''' sit one pixel below label 0's top.
    ''' </summary>
    Private Sub SetTrendTime()
        Dim px As Single
        Dim i As Integer

        px = CSng(Me.PictureBoxArea.Width / 6)
        For i = 1 To 5
            _lblTime(i).SetBounds(CInt(px * i - _lblTime(i).Width / 2), _lblTime(0).Location.Y + 1, _lblTime(i).Width, _lblTime(i).Height)
        Next

        _lblTime(6).SetBounds(_lblTime(0).Location.X + _lblTime(0).Size.Width - _lblTime(6).Width - 1, _lblTime(0).Location.Y + 1, _lblTime(6).Width, _lblTime(6).Height)
    End Sub

    ''' <summary>
    ''' Numbers trends from 1 and takes each color as an ARGB integer from the UP palette when the
    ''' owner's DLL type is an UP type, otherwise from the standard palette. Each palette needs at
    ''' least as many entries as TrendDegital.
    ''' </summary>
    Private Sub TrendDataSetting()
        Dim i As Integer
        For i = 0 To TrendDegital.Length - 1
            TrendDegital(i).TrendNo = i + 1

            If IsDLLTypeUP(MyOwner.DLLType) Then
                TrendDegital(i).TrendColor = Color.FromArgb(MyOwner.TrendColors_UP.Colors(i))
            Else
                TrendDegital(i).TrendColor = Color.FromArgb(MyOwner.TrendColors.Colors(i))
            End If
        Next i
    End Sub

#End Region

    ''' <summary>
    ''' Lays out both grids as four name/value column pairs, 77 and 52 pixels wide. It then builds
    ''' the address lists: the fixed list is filled and registered, and the variable list is copied
    ''' from its _Copy form in the same way as in DeleteGridData.
    ''' </summary>
    Private Sub GridSetting()

        Me.DataGridView_Kahen.AllowUserToResizeColumns = False
        Me.DataGridView_Kahen.AllowUserToResizeRows = False

        ' 1列目(String値)
        Me.DataGridView_Kotei.Columns(0).Width = 77
        ' 1列目(VALUE値)
        Me.DataGridView_Kotei.Columns(1).Width = 52
        ' 2列目(String値)
        Me.DataGridView_Kotei.Columns(2).Width = 77
        ' 2列目(VALUE値)
        Me.DataGridView_Kotei.Columns(3).Width = 52
        ' 3列目(String値)
        Me.DataGridView_Kotei.Columns(4).Width = 77
        ' 3列目(VALUE値)
        Me.DataGridView_Kotei.Columns(5).Width = 52
        ' 4列目(String値)
        Me.DataGridView_Kotei.Columns(6).Width = 77
        ' 4列目(VALUE値)
        Me.DataGridView_Kotei.Columns(7).Width = 52

        Me.DataGridView_Kotei.ColumnHeadersVisible = False
        Me.DataGridView_Kotei.RowHeadersVisible = False

        Me.DataGridView_Kotei.Rows.Clear()
        ' Six rows of four registers give the RegisterMax (24) slots per grid.
        Me.DataGridView_Kotei.Rows.Add(RegisterMax \ 4)
        Me.DataGridView_Kotei.AllowUserToResizeColumns = False
        Me.DataGridView_Kotei.AllowUserToResizeRows = False

        ' 1列目(String値)
        Me.DataGridView_Kahen.Columns(0).Width = 77
        ' 1列目(VALUE値)
        Me.DataGridView_Kahen.Columns(1).Width = 52
        ' 2列目(String値)
        Me.DataGridView_Kahen.Columns(2).Width = 77
        ' 2列目(VALUE値)
        Me.DataGridView_Kahen.Columns(3).Width = 52
        ' 3列目(String値)
        Me.DataGridView_Kahen.Columns(4).Width = 77
        ' 3列目(VALUE値)
        Me.DataGridView_Kahen.Columns(5).Width = 52
        ' 4列目(String値)
        Me.DataGridView_Kahen.Columns(6).Width = 77
        ' 4列目(VALUE値)
        Me.DataGridView_Kahen.Columns(7).Width = 52

        Me.DataGridView_Kahen.ColumnHeadersVisible = False
        Me.DataGridView_Kahen.RowHeadersVisible = False

        Me.DataGridView_Kahen.Rows.Clear()
        Me.DataGridView_Kahen.Rows.Add(RegisterMax \ 4)


        Me.DataGridView_Kahen.ClearSelection()

        Me.DataGridView_Kotei.ClearSelection()

        SetKoteiRegisterAddress(_CommExecType(CType(MonitorCommTypes.KoteiRegister, Integer)))
        _myOwner.Host.SetCommunicationAddress(_CommExecType(CType(MonitorCommTypes.KoteiRegister, Integer)), False, "", CType(-1, IL5A_Host.DLLType), Nothing)

        ' DataType is copied after host registration, so each fixed slot takes the type its
        ' address entry holds once that call has run.
        For i As Integer = 0 To _CommExecType(CType(MonitorCommTypes.KoteiRegister, Integer))._CommMode(0).AdrList.Length - 1
            RegisterData_Kotei(_CommExecType(CType(MonitorCommTypes.KoteiRegister, Integer))._CommMode(0).AdrList(i).RegisterIndex).DataType = _CommExecType(CType(MonitorCommTypes.KoteiRegister, Integer))._CommMode(0).AdrList(i).DataType
        Next i

        SetKahenRegister_CopyAddress(_CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer)))

        ' An empty copy list leaves KahenRegister as Nothing, and the type loop is skipped.
        If IsNothing(_CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList) Then
            _CommExecType(CType(MonitorCommTypes.KahenRegister, Integer))._CommMode(0).AdrList = Nothing
        Else

            ReDim _CommExecType(CType(MonitorCommTypes.KahenRegister, Integer))._CommMode(0).AdrList(_CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList.Length - 1)
            Array.ConstrainedCopy(_CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList, 0, _CommExecType(CType(MonitorCommTypes.KahenRegister, Integer))._CommMode(0).AdrList, 0, _CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList.Length)

            MyOwner.Host.SetCommunicationAddress(_CommExecType(CType(MonitorCommTypes.KahenRegister, Integer)), False, "", CType(-1, IL5A_Host.DLLType), Nothing)

            For i As Integer = 0 To _CommExecType(CType(MonitorCommTypes.KahenRegister, Integer))._CommMode(0).AdrList.Length - 1
                RegisterData_Move(_CommExecType(CType(MonitorCommTypes.KahenRegister, Integer))._CommMode(0).AdrList(i).RegisterIndex).DataType = _CommExecType(CType(MonitorCommTypes.KahenRegister, Integer))._CommMode(0).AdrList(i).DataType
            Next i
        End If

    End Sub

    ''' <summary>
    ''' Stores the register info in the fixed or variable slot, depending on the grid passed in, and
    ''' raises that grid's register count.
    ''' </summary>
    Private Sub SetDregister(ByVal Dreg As IL5A_Host.DRegisterInfo, ByVal Index As Integer, ByVal Grid As DataGridView)
        Dim AddressListIndex As Integer
        Dim Commtype As MonitorCommTypes

        If (Grid.Equals(DataGridView_Kotei)) Then
            Commtype = MonitorCommTypes.KoteiRegister
        Else
            Commtype = MonitorCommTypes.KahenRegister_Copy
        End If

        With _CommExecType(CType(Commtype, Integer))._CommMode(0)
            AddressListIndex = 0
        End With

        If (Grid.Equals(DataGridView_Kotei)) Then
            RegisterData_Kotei(Index).DRegInfo = Dreg
            RegisterDataKoteiCount = RegisterDataKoteiCount + 1
        Else
            RegisterData_Move(Index).DRegInfo = Dreg
            RegisterDataMoveCount = RegisterDataMoveCount + 1
        End If
    End Sub

    ''' <summary>
    ''' Adds a variable register. It appends an entry to KahenRegister_Copy, rebuilds and registers
    ''' KahenRegister, then fills the slot's info, type and parameter table. DeleteGridData undoes
    ''' these steps.
    ''' </summary>
    Private Sub SetDregister(ByVal Dreg As IL5A_Host.DRegisterInfo, ByVal Index As Integer)
        Dim AddressListIndex As Integer
        Dim ParamNo As Integer
        Dim tmp As Integer
        Dim tmp2 As Integer
        Dim tmp3 As Integer
        Dim IRelayNo As Integer

        With _CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0)
            If Not IsNothing(.AdrList) Then
                ' ReDim Preserve to upper bound Length keeps every entry and adds one at the end,
                ' so 3 entries become 4. A list that is Nothing starts with one element.
                ReDim Preserve .AdrList(.AdrList.Length)
            Else
                ReDim .AdrList(0)
            End If
            'アドレスオブジェクト
            If Dreg.IRelayFlg Then
                MyOwner.Host.PAR_GetIRelayNo(Dreg.pNo, IRelayNo, _USE_PARA_VER)
                MyOwner.Host.PAR_GetParaNoByIRelayNo(IRelayNo, ParamNo, tmp, tmp2, tmp3, "")
            End If
            ' The new entry is the last one, and only its KeyName and RegisterIndex are set here.
            AddressListIndex = .AdrList.Length - 1
            .AdrList(AddressListIndex).KeyName = Dreg.KeyName
            .AdrList(AddressListIndex).RegisterIndex = Index
        End With


        ReDim _CommExecType(CType(MonitorCommTypes.KahenRegister, Integer))._CommMode(0).AdrList(_CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList.Length - 1)
        Array.ConstrainedCopy(_CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList, 0, _CommExecType(CType(MonitorCommTypes.KahenRegister, Integer))._CommMode(0).AdrList, 0, _CommExecType(CType(MonitorCommTypes.KahenRegister_Copy, Integer))._CommMode(0).AdrList.Length)
        _myOwner.Host.SetCommunicationAddress(_CommExecType(CType(MonitorCommTypes.KahenRegister, Integer)), False, "", CType(-1, IL5A_Host.DLLType), Nothing)


        RegisterData_Move(Index).DRegInfo = Dreg
        ' The type is read from the last KahenRegister entry, which is the one just appended,
        ' after SetCommunicationAddress has run.
        RegisterData_Move(Index).DataType = _CommExecType(CType(MonitorCommTypes.KahenRegister, Integer))._CommMode(0). _
                                                    AdrList(_CommExecType(CType(MonitorCommTypes.KahenRegister, Integer))._CommMode(0).AdrList.Length - 1).DataType

        ' Param(0) must already exist; slots reset by DeleteGridData have one element.
        RegisterData_Move(Index).Param(0).KeyName = Dreg.KeyName

        ' For models matching the UT3_A or UP3_A patterns, the five listed keys load their tables
        ' with the last argument False, and all other cases use True.
        If (MyOwner.SYS_MODEL Like UT3_A Or MyOwner.SYS_MODEL Like UP3_A) And _
           (Dreg.KeyName.Equals("PNO_AT_L1") Or Dreg.KeyName.Equals("PNO_AL1_SEL_L1") Or _
            Dreg.KeyName.Equals("PNO_AL2_SEL_L1") Or Dreg.KeyName.Equals("PNO_AL3_SEL_L1") Or _
            Dreg.KeyName.Equals("PNO_AL4_SEL_L1")) Then
            MyOwner.Host.Set_TS_PARAMETER_TABLEs(RegisterData_Move(Index).Param, USE_PARA_VER, False)
        Else
            MyOwner.Host.Set_TS_PARAMETER_TABLEs(RegisterData_Move(Index).Param, USE_PARA_VER, True)
        End If
        ' The count goes up only after the tables are set, and DeleteGridData lowers the same
        ' counter.
        RegisterDataMoveCount = RegisterDataMoveCount + 1
    End Sub
#End Region

End Class

Imports jp.co.welbetor.[is].LL50A.L5A_MNG

''' <summary>
''' Base の補助処理(パラメータ画面・カスタムディスプレイのグリッド、入力、SP-PTNグラフ、印刷の各行)
''' </summary>
Partial Public Class Base
    Implements IL5A_PAR

    ''' <summary>
    ''' Sets up the menu keys that GetTabGroupCount checks and builds CUSTOMDISPLIST, one entry per
    ''' custom display item. The entries are added in a fixed order, and that order is what places
    ''' each key set at its list index.
    ''' </summary>
    Public Sub New()
        'グループ(タブ)を持つメニュー
        MenuSPMark = New String() {"PNO_MENU_SP"}
        ' GetTabGroupCount reads ParaPIDGNum(i) with the same i that matched MenuPIDMark(i).
        ' ParaPIDGNum must therefore have at least as many entries as MenuPIDMark, and the two
        ' must stay paired by position.
        MenuPIDMark = New String() {"PNO_MENU_PID"}
        ParaPIDGNum = New String() {"PNO_PIDG_R_L1"}

        'カスタムディスプレイの項目(CustomDisp.CustomDispItem の順)ごとのキー名(グループ番号を除く)
        CUSTOMDISPLIST = New List(Of CUSTOMDISP_GROUP)
        create_CustomdispList(CUSTOMDISPLIST, New String() {"PNO_PVDISP_DREG_CD"})
        create_CustomdispList(CUSTOMDISPLIST, New String() {"PNO_DATADISP_DREG_CD"})
        ' Bar display items carry two keys each (selection and type), while the other items carry
        ' one.
        create_CustomdispList(CUSTOMDISPLIST, New String() {"PNO_BARUPDISP_SEL_CD", "PNO_BARUPDISP_TYPE_CD"})
        create_CustomdispList(CUSTOMDISPLIST, New String() {"PNO_BARDOWNDISP_SEL_CD", "PNO_BARDOWNDISP_TYPE_CD"})
        ' Adds eight event entries, one per loop pass, with keys built by concatenation (ev = 3
        ' gives "PNO_EVENT3_RERAY_CD"). The list therefore ends with 13 entries: four display
        ' entries, eight events and the status loop.
        For ev As Integer = 1 To 8
            create_CustomdispList(CUSTOMDISPLIST, New String() {"PNO_EVENT" & ev.ToString & "_RERAY_CD"})
        Next
        create_CustomdispList(CUSTOMDISPLIST, New String() {"PNO_STS_LOOP_CD"})
    End Sub

#Region "グリッド"

    ''' <summary>
    ''' キー名のパラメータの添字を返す。無ければ-1
    ''' </summary>
    Public Function GetParameterIndex(ByVal paraInfo() As ParameterInfomation, ByVal key As String) As Integer
        ' A Nothing array gives the same -1 as a missing key. Nothing entries are skipped, and
        ' with duplicate key names the first match wins.
        If paraInfo Is Nothing Then Return -1
        For i As Integer = 0 To paraInfo.Length - 1
            If paraInfo(i) IsNot Nothing AndAlso paraInfo(i).paraKeyName = key Then Return i
        Next
        Return -1
    End Function

    ''' <summary>
    ''' パラメータグリッドの列(名称、設定値、単位、Dレジスタ)と動作の初期設定
    ''' </summary>
    Public Sub DataGridViewDefaultSetting(ByVal DataGridView As DataGridView)
        ' Clears rows and columns first, so each call rebuilds the grid from scratch instead of
        ' adding to it.
        With DataGridView
            .Rows.Clear()
            .Columns.Clear()
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .MultiSelect = False
            .AllowDrop = True
            .EditMode = DataGridViewEditMode.EditOnEnter
            .StandardTab = True
            .RowHeadersWidth = dgvColHedderWidth
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.DisableResizing
            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            Dim heads As String() = {My.Resources.NAME, My.Resources.VALUE, My.Resources.UNIT, My.Resources.DREGI_MARK}
            Dim widths As Integer() = {dgvColNameWidth, dgvColValueWidth, dgvColUnitWidth, dgvColDRegiWidth}
            ' Column i is compared with GridCol values, so the four headers and widths must stay
            ' in GridCol order. dgvColCount must not exceed the four entries in heads and widths.
            For i As Integer = 0 To dgvColCount - 1
                Dim col As New DataGridViewTextBoxColumn
                col.HeaderText = heads(i)
                col.Width = widths(i)
                col.SortMode = DataGridViewColumnSortMode.NotSortable
                ' Only the value column is editable and it alone keeps the white background. The
                ' name, unit and D register columns are read-only and yellow.
                col.ReadOnly = (i <> GridCol.COL_VALUE)
                If i = GridCol.COL_VALUE Then
                    col.MinimumWidth = widths(i)
                    ' The value column takes the grid's spare width but never shrinks below its
                    ' configured width.
                    col.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                End If
                If i <> GridCol.COL_VALUE Then col.DefaultCellStyle.BackColor = Color.LightYellow
                .Columns.Add(col)
            Next
        End With
    End Sub

    ''' <summary>
    ''' グリッドにメニューのグループのパラメータを表示する。
    ''' シート3(カスタムディスプレイ)は paraInfo の順、その他はホストの画面上の並び(表示レベル)。
    ''' </summary>
    ''' <param name="pKeyNameArray">行ごとのキー名(OUT)</param>
    Public Sub DataGridViewSetting(ByVal paraInfo() As ParameterInfomation, ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal DataGridView As DataGridView, ByRef pKeyNameArray() As String)
        Dim keys As New List(Of String)
        ' For sheet 3, rows follow the paraInfo order one to one. A Nothing entry still takes a
        ' row, so row positions stay aligned with paraInfo positions.
        If sheetNo = 3 Then
            If paraInfo IsNot Nothing Then
                For Each p As ParameterInfomation In paraInfo
                    keys.Add(If(p Is Nothing, String.Empty, p.paraKeyName))
                Next
            End If
        Else
            Dim paraLevel As Integer = GetDispLevl(_LEVLPARA)
            Dim key As String = String.Empty
            ' Asks the host for screen line keys.Count + 1, a 1-based line number, at the current
            ' display level. Each key returned is appended, and the loop stops at the first line
            ' the host reports as absent.
            While Host.PAR_GetParaInfoByScreen(sheetNo, menuIndex, groupNum, paraLevel, keys.Count + 1, 0, key, 0, _dllVersion)
                keys.Add(key)
            End While
        End If

        ' After this loop, row index r holds the parameter keyed by keys(r). That is how
        ' pKeyNameArray maps grid rows back to parameters.
        DataGridView.Rows.Clear()
        For row As Integer = 0 To keys.Count - 1
            DataGridView.Rows.Add()
            Dim idx As Integer = GetParameterIndex(paraInfo, keys(row))
            ' A key that is not in paraInfo still gets a row, left blank and read-only, so the row
            ' numbering stays in step with keys.
            If idx = -1 Then
                DataGridView.Rows(row).ReadOnly = True
                Continue For
            End If
            With paraInfo(idx)
                DataGridView.Rows(row).HeaderCell.Value = .ParaMark
                DataGridView(GridCol.COL_NAME, row).Value = .ParaDispName
                DataGridView(GridCol.COL_UNIT, row).Value = .ParaUnit
                Dim regStart, regEnd As Integer
                ' The host gives a zero-based register start, which is shown plus one with four
                ' digits. For example, regStart 41 is shown as "D0042".
                If Host.PAR_DRegNo(.paramNo, regStart, regEnd, _dllVersion) Then
                    DataGridView(GridCol.COL_DREGI, row).Value = "D" & (regStart + 1).ToString("0000")
                End If
                ' DispSetValue may replace the cell with a combo box cell. ReadOnly is therefore
                ' set afterwards, so that it applies to the cell actually in the grid.
                DispSetValue(paraInfo(idx), row, GridCol.COL_VALUE, DataGridView)
                DataGridView(GridCol.COL_VALUE, row).ReadOnly = Not .Flg_UpDate
            End With
        Next
        ' Handed back through the ByRef argument even when there are no rows, in which case the
        ' array is empty.
        pKeyNameArray = keys.ToArray()
    End Sub

    ''' <summary>
    ''' パラメータの設定値を表示形式に変換してセルに表示する。選択項目はコンボボックスのセル、
    ''' Iリレー/Dレジスタは背景色をつける(ドラッグの受け先の判定に使う)。
    ''' </summary>
    Private Sub DispSetValue(ByVal paraInfo As ParameterInfomation, ByVal RowIndex As Integer, ByVal ColIndex As Integer, ByVal DataGridView As DataGridView)
        With paraInfo
            ' Selection-type parameters replace the text cell with a combo box. Items are added in
            ' ParaSelectItems order, so the index from GetSelectionIndex is also the combo item
            ' index.
            If .ParaType = ParameterType.SelectionType Or .ParaType = ParameterType.UnitSelection Then
                Dim cmb As New DataGridViewComboBoxCell
                cmb.FlatStyle = FlatStyle.Flat
                If .ParaSelectItems IsNot Nothing Then
                    For Each item As IL5A_Host.SelectionItem In .ParaSelectItems
                        cmb.Items.Add(LL50ACommon.GetSeletionDispString(item.Item, item.DispItem))
                    Next
                End If
                DataGridView(ColIndex, RowIndex) = cmb
                ' Val turns text that is not numeric into 0 before the lookup. A negative index
                ' leaves the combo box with no value.
                Dim sel As Integer = .GetSelectionIndex(CInt(Val(.ParaData)))
                If sel >= 0 Then cmb.Value = cmb.Items(sel)
            Else
                DataGridView(ColIndex, RowIndex).Value = GetBeforeValue(paraInfo)
                ' Register-type cells are given their background color here. These colors are set
                ' only on this branch and come from stored ARGB integers.
                If .ParaType = ParameterType.IrelayDRegister Then
                    DataGridView(ColIndex, RowIndex).Style.BackColor = Color.FromArgb(_irelayBackcolor)
                ElseIf .ParaType = ParameterType.DRegister Then
                    DataGridView(ColIndex, RowIndex).Style.BackColor = Color.FromArgb(_dregbackcolor)
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' ParaTypeDivision の文字列の長さの判定: 文字列のバイト数が MaxLength 以下なら True
    ''' </summary>
    Private Function MaxBytes(ByVal str As String, ByVal MaxLength As Integer) As Boolean
        ' The comparison is inclusive, so a 10-byte string passes when MaxLength is 10.
        Return StringCheck.GetByteCount(str) <= MaxLength
    End Function

    ''' <summary>
    ''' Dレジスタのパラメータの入力候補: 設定範囲内(書込む値=番号+1)でツリーに出すDレジスタの記号
    ''' </summary>
    Private Function CreateDRegAutoCompleteCandidateList(ByVal nept As IL5A_Host.NeptuneResource, ByVal Upper As Integer, ByVal Lower As Integer, ByVal paramNo As Integer) As String()
        Dim list As New List(Of String)
        If nept IsNot Nothing Then
            For Each item As IL5A_Host.NeptuneResource.Item In nept.Items
                ' Skips items that have no D register address (-1), the item for this parameter
                ' itself, and items not shown in the parameter tree.
                If item.DRegisterAddress = -1 OrElse item.pNo = paramNo OrElse item.IsVisibleTree_Parameter <> 1 Then Continue For
                ' The range is checked against the address plus one, because the value written is
                ' the register number plus one. For example, address 99 is compared as 100 and is
                ' listed when Lower ≤ 100 ≤ Upper. A Nothing resource gives an empty array.
                If item.DRegisterAddress + 1 >= Lower AndAlso item.DRegisterAddress + 1 <= Upper Then list.Add(item.Mark)
            Next
        End If
        Return list.ToArray()
    End Function

#End Region

#Region "入力"

    ''' <summary>
    ''' 編集中のテキストのキー押下: 制御キー(Ctrl、削除、移動)の時はキー入力チェックをしない
    ''' </summary>
    Public Sub TextEditCtrl_Keydown(ByVal sender As Object, ByVal e As KeyEventArgs, ByRef blnKeyCtrlFlg As Boolean)
        ' Only the Ctrl and Alt modifiers set the flag. Any other key clears it, so the caller's
        ' flag always reflects the latest key press.
        blnKeyCtrlFlg = e.Control OrElse e.Alt
    End Sub

    ''' <summary>
    ''' 編集中のテキストの文字入力: 数値のパラメータは数字、符号、小数点、時刻の区切り
    ''' (16進表示は A-F も)だけを受け付ける
    ''' </summary>
    Public Sub TextEditCtrl_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs, ByVal paraInfo As ParameterInfomation)
        Select Case paraInfo.ParaType
            ' Enum, register and selection parameters accept any character, so no filtering is
            ' applied to them.
            Case ParameterType.EnumType, ParameterType.IrelayDRegister, ParameterType.DRegister, ParameterType.SelectionType, ParameterType.UnitSelection
                Return
        End Select
        ' Control characters such as Backspace pass, together with digits, '+', '-', '.', ',' and
        ' ':'.
        If Char.IsControl(e.KeyChar) OrElse Char.IsDigit(e.KeyChar) OrElse "+-.,:".IndexOf(e.KeyChar) >= 0 Then Return
        ' Bits 3 to 7 of ParaAttr are extracted, and the value 3 also admits the letters A to F in
        ' either case. For example, ParaAttr &H1A gives (&H18) >> 3 = 3.
        If (paraInfo.ParaAttr And &HF8) >> 3 = 3 AndAlso "ABCDEFabcdef".IndexOf(e.KeyChar) >= 0 Then Return
        ' Every other character is discarded.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' 編集中のテキストの変更: 数値のパラメータは全角の英数字を半角にする
    ''' </summary>
    Public Sub TextEditCtrl_TextChanged(ByVal sender As Object, ByVal e As EventArgs, ByVal paraInfo As ParameterInfomation)
        ' blnNumCheckFlg stops re-entry, because assigning txt.Text below raises TextChanged
        ' again.
        If blnNumCheckFlg OrElse paraInfo.ParaType = ParameterType.EnumType Then Return
        Dim txt As TextBox = DirectCast(sender, TextBox)
        Dim narrow As New System.Text.StringBuilder
        For Each c As Char In txt.Text
            ' Full-width characters U+FF01 to U+FF5E are shifted down by &HFEE0 to their ASCII
            ' forms. For example, full-width '１' (U+FF11) becomes '1' (U+0031).
            narrow.Append(If(c >= ChrW(&HFF01) AndAlso c <= ChrW(&HFF5E), ChrW(AscW(c) - &HFEE0), c))
        Next
        If narrow.ToString <> txt.Text Then
            blnNumCheckFlg = True
            ' The mapping replaces each character with exactly one character, so the saved caret
            ' offset is still valid after the text is replaced.
            Dim pos As Integer = txt.SelectionStart
            txt.Text = narrow.ToString
            txt.SelectionStart = pos
            blnNumCheckFlg = False
        End If
    End Sub

    ''' <summary>
    ''' 選択項目のドロップダウン: 一番長い項目が見える幅にする
    ''' </summary>
    Private Sub CBoxEditCtrl_DropDown(ByVal sender As Object, ByVal e As EventArgs)
        Dim cmb As ComboBox = DirectCast(sender, ComboBox)
        Dim width As Integer = cmb.Width
        For Each item As Object In cmb.Items
            ' The drop-down width is the widest item text plus a scroll bar width, but never less
            ' than the combo box's own width.
            width = Math.Max(width, TextRenderer.MeasureText(item.ToString, cmb.Font).Width + SystemInformation.VerticalScrollBarWidth)
        Next
        cmb.DropDownWidth = width
    End Sub

    ''' <summary>
    ''' メニュー(シート sheet の menu 番目)のグループ(タブ)の一覧
    ''' </summary>
    Friend Function GetMenuGroups(ByVal Parameter() As Parameter, ByVal sheet As Integer, ByVal menu As Integer) As GroupInformation()
        Dim rflg As Boolean
        ' The 0 passed as the group count is overwritten inside GetGroupParaNum, and the GroupR
        ' flag is discarded here. The result is Nothing when the menu index is out of range or the
        ' menu has no parameters.
        Return GetGroupParaNum(Parameter, Parameter(sheet).sheetIndex, sheet, menu, 0, rflg)
    End Function

#End Region

#Region "印刷・メニュー"

    ''' <summary>
    ''' メニューのグループの印刷(プレビュー)をホストに依頼する
    ''' </summary>
    Public Sub PrintParameterGropu(ByVal MenuName As String, ByVal GroupNum As Integer, ByVal Preview As Boolean)
        ' Only raises the event. The printing itself is done by whoever handles
        ' PrintParameterGroup.
        RaiseEvent PrintParameterGroup(MenuName, GroupNum, Preview)
    End Sub

    ''' <summary>
    ''' メニューの表示名(メニューのパラメータの名称。無ければキー名)
    ''' </summary>
    Friend Function GetMenuDispName(ByVal menuPara As MenuParameter) As String
        Dim sign As String = String.Empty, name As String = String.Empty
        ' Falls back to MenuName when the details call fails or the name is blank after trimming.
        If _host.PAR_GetParameterDetails(menuPara.paramNo, sign, name, , , , , , , , , , , , , , , , _dllVersion) AndAlso Not String.IsNullOrEmpty(Trim(name)) Then
            Return Trim(name)
        End If
        Return menuPara.MenuName
    End Function

#End Region

#Region "SP-PTN"

    ''' <summary>
    ''' SP-PTN表示部の行の記号: SEG1/SEG0 の部分を除く(例 "TSP_SEG1" → "TSP")
    ''' </summary>
    Private Function removeMARK_SPPTN_SEG(ByVal Mark As String) As String
        If Mark Is Nothing Then Return String.Empty
        ' Both markers are removed wherever they occur in the mark, not only at its end.
        Return Mark.Replace(SPPTN_HEADERREPLACE_SEG1, String.Empty).Replace(SPPTN_HEADERREPLACE_SEG0, String.Empty)
    End Function

    ''' <summary>
    ''' プログラムメニューのSEGグリッド: 列をつくり、SEG(グループ2以降)ごとに値を表示し、累積時間とグラフの情報を作る
    ''' </summary>
    Friend Sub SPPTNDataGridViewSetting(ByVal DataGridView As DataGridView, ByVal menuPara As MenuParameter, ByVal sheetNo As Integer, ByVal menuIndex As Integer)
        ' Fills the shared _SPParam. Every step below and getSPGraphScallingParameter read it, so
        ' this call must come first.
        GetSPParamList(menuPara, sheetNo, menuIndex)
        ' Exits unless entry 1 (the rows of group 1) exists. Entry 1 supplies the row layout for
        ' the SEG columns.
        If _SPParam.Count < 2 OrElse _SPParam(1) Is Nothing Then Exit Sub
        ' The number of SEG columns is _SPParam.Count - 1.
        DataGridViewSPPTNDefaultSetting(DataGridView, _SPParam(1), _SPParam.Count - 1)
        Dim dispLevl As Integer = GetDispLevl(_LEVLPARA)
        Dim enabled As Boolean = True
        ' Group numbers 2 through _SPParam.Count are shown one after another. The same enabled
        ' variable is passed to every group.
        For group As Integer = 2 To _SPParam.Count
            dispSPPTN(menuPara.paraInfo, sheetNo, menuIndex, group, dispLevl, enabled, DataGridView)
        Next
        calc_IntegrationTime(menuPara.paraInfo, 1, DataGridView)
        ' The graph starts after the row headers and the first two columns. For example, 60 + 120
        ' + 50 places it at x = 230.
        Dim drawLeft As Integer = DataGridView.RowHeadersWidth + DataGridView.Columns(0).Width + DataGridView.Columns(1).Width
        Dim segWidth As Integer = 0
        For c As Integer = _SPPtnColIndex To DataGridView.Columns.Count - 1
            segWidth += DataGridView.Columns(c).Width
        Next
        ' Uses a 15-pixel top and bottom margin, with the height of row 0 as the drawing height.
        _SPGraphData = getSPGraphScallingParameter(drawLeft, DataGridView.ColumnHeadersHeight, segWidth, DataGridView.Rows(0).Height, 15, DataGridView.Font.Height)
    End Sub

    ''' <summary>
    ''' SP-PTNグラフの情報: 各SEG(0=START)の目標値と時間、PVレンジ(ループ1/2)、描画位置
    ''' </summary>
    ''' <param name="DrawLeft">SEG1の左端のX座標</param>
    ''' <param name="DrawTop">描画領域の上端のY座標</param>
    ''' <param name="DrawWidth">SEGの幅の合計</param>
    ''' <param name="DrawHeight">描画領域の高さ</param>
    ''' <param name="Margin">上下の余白</param>
    ''' <param name="FontHeight">スケール表示の文字の高さ</param>
    Private Function getSPGraphScallingParameter(ByVal DrawLeft As Integer, ByVal DrawTop As Integer, ByVal DrawWidth As Integer, ByVal DrawHeight As Integer, ByVal Margin As Integer, ByVal FontHeight As Integer) As SPGraph
        Dim graph As New SPGraph
        ' With no _SPParam the graph is initialised for zero segments and no segment data is set.
        Dim count As Integer = If(_SPParam Is Nothing, 0, _SPParam.Count)
        graph.Initialized(count)
        Dim pno As Integer = -1
        ' The pattern type is 2 when a loop 2 TSP1 parameter exists on this controller, and 1
        ' otherwise.
        graph.PTN_TYPE = If(Host.PAR_GetParameterNoByName("PNO_UT_PTN_TSP1_L2", pno, _dllVersion), 2, 1)
        For lp As Integer = 0 To 1
            ' The value is reset to "0" before each lookup. If a lookup fails, that range stays at
            ' whatever Initialized left it.
            Dim value As String = "0"
            If Host.PAR_GetParameterNoByName("PNO_PV_RH_L" & (lp + 1).ToString, pno, _dllVersion) AndAlso Host.PAR_GetParameter(pno, value, _dllVersion) Then
                graph.PRH(lp) = CInt(Val(value))
                ' PRH keeps the raw integer for scaling, while DispPRH is the decimal-point text.
                ' For example, raw 13000 with 1 digit shows as "1300.0".
                graph.DispPRH(lp) = ChangeDecimalPoint(pno, Trim(value), True)
            End If
            value = "0"
            If Host.PAR_GetParameterNoByName("PNO_PV_RL_L" & (lp + 1).ToString, pno, _dllVersion) AndAlso Host.PAR_GetParameter(pno, value, _dllVersion) Then
                graph.PRL(lp) = CInt(Val(value))
                graph.DispPRL(lp) = ChangeDecimalPoint(pno, Trim(value), True)
            End If
            ' 目標値は設定値(小数点なし)のまま比べる
            graph.DP(lp) = 0
        Next
        ' Segment 0 is START, and each later index is a SEG.
        For segment As Integer = 0 To count - 1
            setTSPGraphData(graph, segment)
        Next
        Dim sign As String = String.Empty
        If Host.PAR_GetParameterNoByName("PNO_UT_PTN_TSP1_L1", pno, _dllVersion) Then Host.PAR_GetParameterDetails(pno, sign, , , , , , , , , , , , , , , , , _dllVersion)
        graph.Mark_TSP1 = Trim(sign)
        sign = String.Empty
        ' The loop 2 mark is read only when loop 2 is enabled, so otherwise it stays empty.
        If graph.EnabledLoop2() AndAlso Host.PAR_GetParameterNoByName("PNO_UT_PTN_TSP1_L2", pno, _dllVersion) Then Host.PAR_GetParameterDetails(pno, sign, , , , , , , , , , , , , , , , , _dllVersion)
        graph.Mark_TSP2 = Trim(sign)

        graph.DrawMargin = Margin
        graph.DrawMinXPos = DrawLeft
        graph.TotalDrawWidth = DrawWidth
        graph.DispScaleFontHeight = FontHeight
        ' The range top (PRH) sits Margin below DrawTop, and the range bottom (PRL) sits Margin
        ' above the drawing bottom.
        graph.PointPRH = New PointF(DrawLeft, DrawTop + Margin)
        graph.PointPRL = New PointF(DrawLeft, DrawTop + DrawHeight - Margin)
        ' Gives pixels per raw unit, and the divisor is never below 1, which also covers equal or
        ' reversed ranges. For example, 170 pixels over a range of 0 to 1000 gives 0.17.
        graph.DrawScaleHeight1 = CSng((graph.PointPRL.Y - graph.PointPRH.Y) / Math.Max(graph.PRH(0) - graph.PRL(0), 1))
        graph.DrawScaleHeight2 = CSng((graph.PointPRL.Y - graph.PointPRH.Y) / Math.Max(graph.PRH(1) - graph.PRL(1), 1))
        Return graph
    End Function

#End Region

End Class

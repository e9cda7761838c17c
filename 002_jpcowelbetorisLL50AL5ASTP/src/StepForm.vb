' Sets up the two grids of the step editing form, builds the pattern tabs from the host's
' pattern-use flags, and paints graph overlays onto the segment grid's rows.
' DataGridViewSEGDefaultSetting lays out the segment grid by row index: graph row 0, then the PV
' event rows, the SEG TIME row, and one row per _paramSEGPRO entry, with one column per segment
' after the frozen name and unit columns. The drawing methods take
' DataGridViewRowPostPaintEventArgs and rely on that layout. They turn range parameters read
' through MyOwner.Host into pixel positions with makeRange, then shift them by the frozen columns'
' widths and the horizontal scroll state (FirstScrollingColumnIndex,
' FirstDisplayedScrollingColumnHiddenWidth). DrawTimeEvent and DrawTIME use the same
' intTimeEventHeight and intTimeEventOffset_Y spacing, so each bar lines up with its TIME label.
Option Explicit On

#Region "Imports"


#End Region


Partial Public Class StepForm
    Inherits System.Windows.Forms.Form

#Region "Fields"

    'Ownerプロパティへの代入フィールド
    'Gridヘッダ背景色
    'パターン数
    '新規パターンカラム
    'Gridグラフドットデータ
    'グラフの縦幅

    'データ表示単位

    'Timeイベントの表示位置、大きさ

    '設定されているタイムイベント個数

    'SEGカラムの幅
    '先頭パラメータの行位置
    '最初のSEGカラム位置

    'パターン情報

#End Region

#Region "DataGridViewの設定"

    'DataGridViewSTATの初期設定を行う
    Private Sub DataGridViewSTATDefaultSetting()

        ' The STAT grid gets three text columns (name, value, unit) from resources; only the value
        ' column is editable, and only it keeps the default background.
        Dim MyGrid As DataGridView = DataGridViewSTAT

        With MyGrid
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

            .MultiSelect = False                                                '複数選択を禁止
            .SelectionMode = DataGridViewSelectionMode.CellSelect               'セル単位での選択
            .AllowUserToAddRows = False                                         'ユーザーによる行追加を禁止 
            .AllowUserToDeleteRows = False                                      'ユーザーによる行削除を禁止
            .EditMode = DataGridViewEditMode.EditOnEnter                        'オートエディットモード
            .StandardTab = True                                                 'Tabの移動順を並び順にする

            ' カラムのセット
            Dim ColumnHeads As String() = _
                {My.Resources.HEADER_NAME, My.Resources.HEADER_VALUE, My.Resources.HEADER_UNIT}
            Dim col As DataGridViewColumn
            ' Columns are created one at a time with a text-box template, so index i matches
            ' ColumnHeads(i); the value column (i = 1) is skipped when the header background is
            ' applied, which marks it as the editable one.
            For i As Integer = 0 To ColumnHeads.Length - 1
                col = New DataGridViewColumn
                col.CellTemplate = New DataGridViewTextBoxCell
                .Columns.Add(col) 'Columnの作成
                .Columns(i).Name = ColumnHeads(i) 'カラムの名前の設定
                If i <> 1 Then
                    .Columns(i).DefaultCellStyle.BackColor = HEADER_BACKCOLOR '背景色
                End If
            Next i
            .Columns(0).ReadOnly = True '項目名は編集不可
            .Columns(2).ReadOnly = True '単位は編集不可
            ' The rows carry the parameter mark in a fourth, hidden column (DataGridViewSTATCol.OCL_DATA).
            .Columns(.Columns.Add("OCL_DATA", "")).Visible = False

            .RowHeadersWidth = 170 'ヘッダーの幅
            .Columns(0).Width = 180 '項目名
            .Columns(1).Width = 120 '値
            .Columns(2).Width = 80 '単位

        End With

        ' Sorting is disabled on every column, including the hidden one, so a header click cannot
        ' reorder the rows.
        For Each column As DataGridViewColumn In DataGridViewSTAT.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

    End Sub

    'DataGridViewSEGの初期設定を行う
    Private Sub DataGridViewSEGDefaultSetting(ByVal MaxSegment As Integer)

        ' Handlers are detached before the grid is cleared and rebuilt, so the clearing, cell
        ' replacement and ReadOnly changes below do not reach the edit and validation handlers
        ' while the grid is half built; they are attached again at the end, so repeated calls
        ' never subscribe twice. RemoveHandler on a handler that is not attached does nothing, so
        ' the first call also works.
        RemoveHandler DataGridViewSEG.CellEndEdit, AddressOf DataGridView_CellEndEdit
        RemoveHandler DataGridViewSEG.CellEnter, AddressOf DataGridView_CellEnter
        RemoveHandler DataGridViewSEG.CellValidated, AddressOf DataGridView_CellValidated
        RemoveHandler DataGridViewSEG.CellValidating, AddressOf DataGridView_CellValidating
        RemoveHandler DataGridViewSEG.EditingControlShowing, AddressOf DataGridView_EditingControlShowing

        Dim ret As Integer = 0      '行追加時の戻り値
        Dim Row1Num As Integer = 0  '最終行上段行

        'PVEの設定数をカウントする
        _pveCount = checkPVEventCount(_paramSEGPRO)

        With DataGridViewSEG
            ' SuspendLayout defers layout until the ResumeLayout at the end of the With block, so
            ' the many row and column changes do not each trigger a relayout.
            .SuspendLayout()

            ' Everything is rebuilt from _paramSEGPRO and MaxSegment on each call, including the
            ' combo cells.
            .Rows.Clear()
            .Columns.Clear()

            .MultiSelect = False                                                '複数選択を禁止
            .SelectionMode = DataGridViewSelectionMode.CellSelect               'セル単位での選択
            .AllowUserToAddRows = False                                         'ユーザーによる行追加を禁止 
            .AllowUserToDeleteRows = False                                      'ユーザーによる行削除を禁止
            .EditMode = DataGridViewEditMode.EditOnEnter                        'オートエディットモード
            .StandardTab = True                                                 'Tabの移動順を並び順にする

            ' カラムのセット
            .Columns.Add("name", My.Resources.HEADER_NAME)
            ' Name (0) and unit (1) are the only fixed columns; every column added after them is a
            ' segment column.
            .Columns.Add("unit", My.Resources.HEADER_UNIT)
            .Columns(0).DefaultCellStyle.BackColor = HEADER_BACKCOLOR
            .Columns(1).DefaultCellStyle.BackColor = HEADER_BACKCOLOR

            .Columns(0).ReadOnly = True '項目名は編集不可
            .Columns(1).ReadOnly = True '単位は編集不可

            .RowHeadersWidth = 80    'データ表示行ヘッダー幅
            ' Freezing column 1 also freezes column 0, so name and unit stay put while the segment
            ' columns scroll; the drawing methods take these two widths plus the row header width
            ' as the left edge of the scrolling area.
            .Columns(1).Frozen = True '項目名と単位のカラムは固定

            .Columns(0).Width = 170
            .Columns(1).Width = 50

            ' 上段行設定  ************************************************************************
            ' 行項目追加
            .Rows.Add("", "")

            ' イベント部分行追加
            For TimeCounter As Integer = 0 To _pveCount - 1
                ' PV event rows follow the blank graph row 0, one per counted event, named
                ' HEADER_PVE plus a 1-based number; with _pveCount = 2 they become rows 1 and 2.
                ret = .Rows.Add(My.Resources.HEADER_PVE + (TimeCounter + 1).ToString())
                .Rows(ret).DefaultCellStyle = .ColumnHeadersDefaultCellStyle
                ' データ編集不可設定
                .Rows(ret).ReadOnly = True
            Next

            '表示非表示設定
            setVisiblePVEvent(DispPVEvent_ToolStripMenuItem.Checked)

            ' ************************************************************************
            'メインのデータ表示部分に関する設定 *************************************************
            ' 下段生成(SEG TIME設定)
            ret = .Rows.Add(My.Resources.SEG_TIME, "")
            ' The SEG TIME row comes right after the PV event rows (row 3 when _pveCount = 2);
            ' freezing it also freezes every row above it, so the graph and event rows never
            ' scroll vertically.
            .Rows(ret).DefaultCellStyle = .ColumnHeadersDefaultCellStyle
            .Rows(ret).Frozen = True
            ' データ編集不可設定
            .Rows(ret).ReadOnly = True

            '上段で使用する行を決定
            For i As Integer = 0 To UBound(_paramSEGPRO)
                'PNO_SEG_TMRT は単位を表示しない
                If _paramSEGPRO(i).paraKeyName.Equals("PNO_SEG_TMRT") Then
                    ' The blank unit is written into the _paramSEGPRO element itself, not only
                    ' into the grid row.
                    _paramSEGPRO(i).ParaUnit = ""
                End If

                '行追加
                ret = DataGridViewSEG.Rows.Add(_paramSEGPRO(i).ParaDispName, _paramSEGPRO(i).ParaUnit)

                'ヘッダーを設定
                DataGridViewSEG.Rows(ret).HeaderCell.Value = _paramSEGPRO(i).ParaMark

                'パラメータキー名を設定
                DataGridViewSEG.Rows(ret).Tag = _paramSEGPRO(i).paraKeyName

                ' Parameter rows are added in _paramSEGPRO order directly after SEG TIME, so
                ' _paramSEGRow = _pveCount + 2 (4 when _pveCount = 2) and _paramSEGPRO(k) always
                ' sits in row _paramSEGRow + k; the combo-cell loop below depends on this.
                If i = 0 Then
                    '先頭パラメータの行位置を設定
                    _paramSEGRow = ret
                End If

                '折りたたんでおく
                DataGridViewSEG.Rows(ret).Visible = False

                '使用するパラメータのみ表示
                For j As Integer = 0 To _paramSEG.Count - 1
                    ' A row is shown when any _paramSEG entry has the same paramNo; unmatched rows
                    ' stay hidden but keep their place, so the row index arithmetic still holds.
                    If _paramSEG(j).paramNo = _paramSEGPRO(i).paramNo Then
                        '表示
                        DataGridViewSEG.Rows(ret).Visible = True
                        Exit For
                    End If
                Next

                'SEG TIME は色変えも行う
                If _paramSEGPRO(i).paraKeyName.Equals("PNO_SEG_TIME") And _ptnInfo.PROG_SEGT = 1 Then
                    ' The SEG TIME parameter row takes the header background only when
                    ' _ptnInfo.PROG_SEGT is 1.
                    DataGridViewSEG.Rows(ret).DefaultCellStyle.BackColor = .ColumnHeadersDefaultCellStyle.BackColor
                End If

            Next

            ' 列追加
            '最初のカラム名に使用
            _seg1Col = .Columns.Count

            Dim g_strKey As String  'キーオブジェクト作成用
            ' _seg1Col is 2 because only name and unit exist at this point, so SEG n lives in
            ' column n + 1 (SEG1 in column 2); each segment column's name and header text are
            ' HEADER_SEG plus the 1-based number.
            For j As Integer = 0 To (MaxSegment - 1)

                'カラム追加
                g_strKey = My.Resources.HEADER_SEG + (j + 1).ToString()
                ret = .Columns.Add(g_strKey, g_strKey)
                .Columns(ret).Width = SEG_COLWIDTH

                'セル選択項目が必要なものは作成する
                For k As Integer = 0 To _paramSEGPRO.Length - 1
                    ' Parameters of ParaType 0 or 14 get a combo cell filled from
                    ' getSelectionItems, which replaces the default text cell at row _paramSEGRow
                    ' + k of this segment column; every parameter cell of the new column, combo or
                    ' text, is then made read-only.
                    If _paramSEGPRO(k).ParaType = 0 Or _paramSEGPRO(k).ParaType = 14 Then
                        Dim dgvCmb As New DataGridViewComboBoxCell
                        dgvCmb.Items.AddRange(getSelectionItems(_paramSEGPRO(k)))
                        .Rows(_paramSEGRow + k).Cells(ret) = dgvCmb
                    End If

                    '読み込み専用
                    .Rows(_paramSEGRow + k).Cells(ret).ReadOnly = True
                Next

            Next
            ' ************************************************************************

            '  行、列設定変更  ************************************************************************
            ' 上段(セグメントデータグラフ)設定
            .Rows(0).Height = GRAPH_HEIGHT '行の高さ設定
            ' データ編集不可設定
            .Rows(0).ReadOnly = True
            ' 下段(セグメント名等)設定
            ' ヘッダー背景色設定
            .Rows(1).DefaultCellStyle = .ColumnHeadersDefaultCellStyle
            ' データ編集不可設定
            .Rows(1).ReadOnly = True

            ' 列幅　とりあえず固定
            .AllowUserToResizeColumns = False
            ' Fixed column and row sizes keep row 0 at GRAPH_HEIGHT and the segment columns at
            ' SEG_COLWIDTH; the graph and bar drawing read these sizes back each time they paint.
            .AllowUserToResizeRows = False

            ' グリッド幅　とりあえず固定
            .Width = 749

            '背景色復元
            setTSPBackColor(System.Drawing.Color.FromArgb(PatternSetting.BackColor))

            ' Applies all row and column changes made since SuspendLayout in one layout pass.
            .ResumeLayout()
        End With

        ' Sorting is off on every column so a header click cannot change the fixed row order
        ' (graph, PV events, SEG TIME, parameters).
        For Each column As DataGridViewColumn In DataGridViewSEG.Columns
            column.SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        ' The handlers are attached only once the grid is complete, matching the RemoveHandler
        ' calls at the start.
        AddHandler DataGridViewSEG.CellEndEdit, AddressOf DataGridView_CellEndEdit
        AddHandler DataGridViewSEG.CellEnter, AddressOf DataGridView_CellEnter
        AddHandler DataGridViewSEG.CellValidated, AddressOf DataGridView_CellValidated
        AddHandler DataGridViewSEG.CellValidating, AddressOf DataGridView_CellValidating
        AddHandler DataGridViewSEG.EditingControlShowing, AddressOf DataGridView_EditingControlShowing


    End Sub

#End Region

#Region "タブコントロール生成(タブページ生成)"

    ''' <summary>
    ''' タブコントロールを表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TabPatternSetting()

        ' GetPTN_USE returns one use flag per pattern slot; the flag count is read back into
        ' strRetUseFlagCount and the number of used patterns into patternCount.
        Dim retUseFlag As Boolean() = Nothing   'GetPTN_USE
        Dim strRetUseFlagCount As Integer = 0   '配列の数
        patternCount = 0            '  パターン数

        'パターンを取得する
        retUseFlag = MyOwner.Host.GetPTN_USE(PARA_VER, strRetUseFlagCount, patternCount)


        ' With no used pattern, a single tab PT1 is made so a new pattern can be created;
        ' otherwise one tab is added per true flag, named PT plus the 1-based slot, so flags
        ' {True, False, True} give tabs PT1 and PT3.
        If patternCount = 0 Then

            ''初期生成時
            '     新規作成可能
            newPattern = New TabPage
            TabPattern.TabPages.Add(newPattern)
            newPattern.Text = "PT" & 1                      ' 文字列
            newPattern.ImageIndex = 1

        Else

            'パターンの存在するタブの生成
            For i As Integer = 0 To strRetUseFlagCount - 1

                If retUseFlag(i) = True Then

                    '     既存  プログラム配信データから送られてきた情報のみ基にタブ生成
                    newPattern = New TabPage
                    TabPattern.TabPages.Add(newPattern)
                    ' ImageIndex holds the zero-based slot i (PT3 gets 2).
                    newPattern.Text = "PT" & (i + 1)      ' 文字列
                    newPattern.ImageIndex = i

                End If
            Next

        End If

        If TabPattern.TabPages(0).ImageIndex = -1 Then
            '使用しているパターンがない場合
            TabPattern.TabPages.RemoveAt(0)
        End If

        ' The loop reads retUseFlag from 0 to _ptnInfo.MaxPattern - 1, so GetPTN_USE must return
        ' at least MaxPattern flags; every PTN_USE entry in that range is overwritten, so no flag
        ' survives from an earlier pattern set.
        For count As Integer = 0 To _ptnInfo.MaxPattern - 1
            '存在しないタブを全て偽に
            If retUseFlag(count) = True Then
                _ptnInfo.PTN_USE(count) = True
            Else
                _ptnInfo.PTN_USE(count) = False
            End If
        Next

    End Sub

#End Region

#Region "データグラフの表示"

    ''' <summary>
    ''' Gridに折れ線グラフを書き込む
    ''' </summary>
    ''' <param name="cGraphData">描画データ(時間リスト)</param>
    ''' <param name="e">座標の指定</param>
    ''' <param name="color">色の指定</param>
    ''' <param name="penWidth">線の太さの指定</param>
    ''' <param name="penStyle">線の形式の指定</param>
    ''' <remarks></remarks>
    Private Sub DrawGraph(ByVal cGraphData As List(Of Double), _
                                ByVal e As DataGridViewRowPostPaintEventArgs, _
                                ByVal color As Color, ByVal penWidth As Integer, ByVal penStyle As Drawing2D.DashStyle)

        '描画データがない場合
        If cGraphData Is Nothing Then
            Exit Sub
        End If

        ' Data index n is plotted at the right edge of grid column n + 1, so drawing starts from
        ' index LastTmpIndex - 1 (left edge of the visible area) and, for the partly hidden first
        ' segment, LastTmpIndex - 2.
        Dim LastTmpIndex As Integer = FirstScrollingColumnIndex   '元の開始インデックス

        '現時点より前のデータがない場合、処理終了
        If cGraphData.Count <= LastTmpIndex - 1 Then
            ' Nothing is drawn when the list does not reach index LastTmpIndex - 1.
            Exit Sub
        End If

        Dim strPVRH As String = ""    'PVR記憶用
        Dim strPVRL As String = ""    'PVR記憶用
        Dim strPVDP As String = ""    'PVR小数点位置記憶用  

        '使用するゾーン(L1/L2)に応じたパラメータ格納       
        If cGraphData.Equals(GraphDataCol) Then
            ' List(Of Double) does not override Equals, so this is a reference check: only the
            ' GraphDataCol list itself is scaled with the L1 range parameters, and any other list
            ' uses L2.
            strPVRH = "PNO_PV_RH_L1"
            strPVRL = "PNO_PV_RL_L1"
            strPVDP = "PNO_PV_DP_L1"
        Else
            strPVRH = "PNO_PV_RH_L2"
            strPVRL = "PNO_PV_RL_L2"
            strPVDP = "PNO_PV_DP_L2"
        End If

        'Y座標の値
        Dim Rect_P As Single = 0.0F   'MaxPvへのスケール(dot)
        Dim x As Single               'X座標
        Dim y As Single               'Y座標

        Dim ZeroP As Single = 0       '0pvの座標
        Dim MaxP As Single = 0        'MaxPV座標

        Dim iPvRh As Single        'PNO_RH
        Dim iPvRl As Single        'PNO_RL
        Dim iPvDp As Single        'PNO_DP
        Dim bParaInfo As New BaseParameter
        Dim iParamNo As Integer = 0
        Dim sParaData As String = Nothing

        'パラメータより最大・最小値を取得
        'PVRH,PVRL,PVDP
        MyOwner.Host.PAR_GetParameterNoByName(strPVRH, iParamNo, PARA_VER)
        ' Each range value is looked up by key name to get its parameter number, read with
        ' PTN_GetParameter and converted by ChangeDecimalPoint into a number; the raw text and
        ' number are also stored in bParaInfo for makeRange.
        MyOwner.Host.PTN_GetParameter(iParamNo, sParaData, PARA_VER, , 1, 1)
        bParaInfo.Parameter(strPVRH).paramNo = iParamNo
        bParaInfo.Parameter(strPVRH).ParaData = sParaData
        iPvRh = CSng(MyOwner.ChangeDecimalPoint(iParamNo, sParaData, True, 1, 1))
        MyOwner.Host.PAR_GetParameterNoByName(strPVRL, iParamNo, PARA_VER)
        MyOwner.Host.PTN_GetParameter(iParamNo, sParaData, PARA_VER, , 1, 1)
        bParaInfo.Parameter(strPVRL).paramNo = iParamNo
        bParaInfo.Parameter(strPVRL).ParaData = sParaData
        iPvRl = CSng(MyOwner.ChangeDecimalPoint(iParamNo, sParaData, True, 1, 1))
        MyOwner.Host.PAR_GetParameterNoByName(strPVDP, iParamNo, PARA_VER)
        MyOwner.Host.PTN_GetParameter(iParamNo, sParaData, PARA_VER, , 1, 1)
        bParaInfo.Parameter(strPVDP).paramNo = iParamNo
        bParaInfo.Parameter(strPVDP).ParaData = sParaData
        iPvDp = CSng(MyOwner.ChangeDecimalPoint(iParamNo, sParaData, True, 1, 1))

        ' makeRange fills Rect_P, ZeroP and MaxP from the header height and graph row height;
        ' below, a value v maps to y = MaxP - ZeroP * (v - iPvRl), so MaxP is the y of the lower
        ' range limit and ZeroP the pixels per unit. Example: MaxP = 100, ZeroP = 0.5, iPvRl = 0
        ' and v = 40 give y = 80.
        MyOwner.makeRange(bParaInfo, strPVRH, strPVRL, DataGridViewSEG.Columns(0).HeaderCell.Size.Height, DataGridViewSEG.Rows(0).Height, Rect_P, ZeroP, MaxP)

        '初めに描画する点の座標を設定
        x = DataGridViewSEG(0, 0).Size.Width + _
            DataGridViewSEG(1, 0).Size.Width + _
            DataGridViewSEG.Rows(0).HeaderCell.Size.Width

        ' x starts at the left edge of the scrolling segment area (row header plus the frozen name
        ' and unit columns); CSTART_DummyX keeps that edge so the line never starts over the
        ' frozen columns.
        Dim CSTART_DummyX As Single = x
        ' y is the value two points back, where the partly scrolled-out segment begins.
        y = MaxP - ZeroP * CSng(cGraphData(LastTmpIndex - 2) - iPvRl)  '末尾の値

        'ドットを描画する処理
        Try
            '前時刻との値
            Dim beforeVal As Single = ((y) - (MaxP - ZeroP * CSng(cGraphData(LastTmpIndex - 1) - iPvRl))) * DataGridViewSEG.FirstDisplayedScrollingColumnHiddenWidth / DataGridViewSEG(LastTmpIndex, 0).Size.Width

            ' beforeVal moves the first line's start along that segment by the hidden fraction of
            ' the first scrolling column: y = 80 at LastTmpIndex - 2, y = 60 at LastTmpIndex - 1,
            ' and 20 px hidden of a 50 px column give beforeVal = 20 * 20 / 50 = 8, so the line
            ' starts at y = 72. x is shifted left by the same hidden width and then clamped to the
            ' area's edge.
            x = x - DataGridViewSEG.FirstDisplayedScrollingColumnHiddenWidth
            '座標が負にならないようにする
            If x < CSTART_DummyX Then
                x = CSTART_DummyX
            End If

            '描画する点の個数分だけ繰り返す
            Dim Pnt_Count As Integer        '描画する点の個数

            Dim myPen As New Pen(color)
            myPen.Width = penWidth
            myPen.DashStyle = penStyle

            '最初の1点分は始点が前時刻の値になる
            e.Graphics.DrawLine(myPen, x, y - beforeVal, DataGridViewSEG(LastTmpIndex, 0).Size.Width + x - DataGridViewSEG.FirstDisplayedScrollingColumnHiddenWidth, MaxP - ZeroP * CSng(cGraphData(LastTmpIndex - 1) - iPvRl))
            ' x and y move to the point at index LastTmpIndex - 1, which the loop uses as the
            ' start of its first line.
            x = DataGridViewSEG(FirstScrollingColumnIndex, 0).Size.Width + x
            y = MaxP - ZeroP * CSng(cGraphData(LastTmpIndex - 1) - iPvRl)

            ' Line p (from 1) ends at the right edge of column LastTmpIndex + p with the value at
            ' index LastTmpIndex + p - 1.
            Pnt_Count = 1
            ' Stops at the first column that is not on screen, or when the data runs out. Any
            ' exception, including an index past the last column, is swallowed by the empty
            ' Catch and ends the drawing there.
            ' The column's Displayed is asked: Mono does not keep it for cells.
            While DataGridViewSEG.Columns(LastTmpIndex + Pnt_Count).Displayed
                ' Example: LastTmpIndex = 5 with 8 values draws lines p = 1 to 3 (indices 5 to 7)
                ' and stops at p = 4, because 8 <= 5 + 4 - 1.
                If cGraphData.Count <= LastTmpIndex + Pnt_Count - 1 Then
                    Exit While
                End If
                'Row0 Col i+1 に描画する
                e.Graphics.DrawLine(myPen, x - DataGridViewSEG.FirstDisplayedScrollingColumnHiddenWidth, y, DataGridViewSEG(LastTmpIndex + Pnt_Count, 0).Size.Width + x - DataGridViewSEG.FirstDisplayedScrollingColumnHiddenWidth, MaxP - ZeroP * CSng(cGraphData(LastTmpIndex + Pnt_Count - 1) - iPvRl))
                x = DataGridViewSEG(FirstScrollingColumnIndex + Pnt_Count, 0).Size.Width + x
                y = MaxP - ZeroP * CSng(cGraphData(LastTmpIndex + Pnt_Count - 1) - iPvRl)
                Pnt_Count += 1
            End While
            myPen.Dispose()

        Catch ex As System.Exception

        End Try
    End Sub

    ''' <summary>
    ''' 時間イベントを表示する
    ''' </summary>
    ''' <param name="iSegNo">セグメントの指定</param>
    ''' <param name="sScale">縮尺の指定</param>
    ''' <param name="sStartTime">開始時刻の指定</param>
    ''' <param name="sEndTime">終了時刻の指定</param>
    ''' <param name="e">座標の指定</param>
    ''' <param name="color">色の指定</param>
    ''' <remarks></remarks>
    Public Sub DrawTimeEvent(ByVal iSegNo As Integer, _
                                   ByVal sScale As Single, _
                                   ByVal sStartTime As Single, _
                                   ByVal sEndTime As Single, _
                                   ByVal Index As Integer, _
                                   ByVal e As DataGridViewRowPostPaintEventArgs, _
                                   ByVal color As Color)
        Dim x As Single = 0 ''描画開始点(X座標)
        Dim w As Single = 0 ''描画幅
        Dim col_st_x As Single ''カラム開始座標
        Dim col_st_y As Single ''カラム開始座標

        Dim LastTmpIndex As Integer = FirstScrollingColumnIndex   '元の開始インデックス

        ''表示されていないカラムなら処理をせずに終了
        If Not DataGridViewSEG.Columns(iSegNo + 1).Displayed Then
            ' The segment's column is iSegNo + 1; a bar whose column is not on screen is not
            ' drawn.
            Return
        End If

        ''描画位置の決定

        col_st_x = (DataGridViewSEG(0, 0).Size.Width + DataGridViewSEG(1, 0).Size.Width + _
                        DataGridViewSEG.Rows(0).HeaderCell.Size.Width)
        Dim CSTART_DummyX As Single = col_st_x ' left edge of the segment columns
        ' Bars are stacked by Index: y = Index * (intTimeEventHeight + intTimeEventOffset_Y) +
        ' header height + offset, so height 10, offset 4, header 20 and Index 2 give y = 2 * 14 +
        ' 20 + 4 = 52. DrawTIME puts label TIME i at the same y for Index i - 1.
        col_st_y = Index * (intTimeEventHeight + intTimeEventOffset_Y) + _
                    DataGridViewSEG.Columns(0).HeaderCell.Size.Height + _
                    intTimeEventOffset_Y

        ' col_st_x adds the widths of columns FirstScrollingColumnIndex + 1 through iSegNo + 1 to
        ' the left edge of the segment area.
        For i As Integer = FirstScrollingColumnIndex To iSegNo
            col_st_x += DataGridViewSEG(i + 1, 0).Size.Width
        Next

        ' Times are scaled to pixels by column width over sScale: width 60, sScale 10, sStartTime
        ' 2 and sEndTime 7 give a 12 px offset and a 30 px width; x is then moved left by the
        ' hidden part of the first scrolling column.
        x = col_st_x + DataGridViewSEG.Columns(iSegNo + 1).Width * sStartTime / sScale - DataGridViewSEG.FirstDisplayedScrollingColumnHiddenWidth
        w = DataGridViewSEG.Columns(iSegNo + 1).Width * (sEndTime - sStartTime) / sScale


        ' Bars narrower than about 1.5 px are widened to 1.501 and flagged as short. With the
        ' shifts here and the x += 1 below, a bar that starts on the column boundary ends up 1 px
        ' to the right (x = 100.2 with col_st_x = 100 gives 101.2), and any other bar keeps its x
        ' (110.4 stays 110.4).
        Dim f_fixflg As Boolean = False ''フラグ
        ''描画幅が1.5未満なら1.5に丸める(短いため)
        If w < 1.501 Then
            f_fixflg = True ''フラグ設定
            w = 1.5 + 0.001
            ''区切りセル直後なら一つずらす
            If CInt(x) = CInt(col_st_x) Then
                x += 1
            End If
            x -= 1

        End If

        ''1ずらす
        x += 1

        ' A bar that starts left of the segment columns is narrowed by the difference.
        If (x < CSTART_DummyX) Then
            ' Example: CSTART_DummyX = 250, x = 240 and w = 30 give w = 20 and x = 250; the bar is
            ' dropped when the remaining width rounds below zero.
            w -= CSTART_DummyX - x
            If CInt(w) < 0 Then
                Return
            End If

            x = CSTART_DummyX
        End If

        ' The minimum-width rule runs again because clipping can leave a sliver; the threshold
        ' here is 1.9, so a clipped bar under 1.9 px is also widened to 1.501 and flagged.
        If w < 1.9 Then
            f_fixflg = True ''フラグ設定
            w = 1.5 + 0.001
            ''区切りセル直後なら一つずらす
            If CInt(x) = CInt(col_st_x) Then
                x += 1
            End If
            x -= 1
        End If

        ''色の生成
        Dim solBrush As New SolidBrush(color)
        ''輪郭線の生成
        Dim outlinePen As New Pen(MyOwner.calcReverseColor(color))

        ''時間イベントの描画(矩形、輪郭含む)
        e.Graphics.FillRectangle(solBrush, CSng(x + 0.5), CSng(col_st_y + 0.5), CSng(w - 1.5), CSng(intTimeEventHeight - 0.5))

        ''短いなら上下の線を描画しない
        If f_fixflg Then
            '左右の線を描画するかチェック
            If (CInt(x) > CSTART_DummyX + 0.5) Then ' 左右の線を描画する
                ' A short bar gets only its left and right edges, and only when its x is clear of
                ' the segment area's start; otherwise it shows just its fill.
                e.Graphics.DrawLine(outlinePen, CSng(x + 0.5), CSng(col_st_y + 0.5), CSng(x + 0.5), CSng(col_st_y + 0.5) + CSng(intTimeEventHeight - 0.5))
                e.Graphics.DrawLine(outlinePen, CSng(x + 0.5) + CSng(w - 1.5), CSng(col_st_y + 0.5), CSng(x + 0.5) + CSng(w - 1.5), CSng(col_st_y + 0.5) + CSng(intTimeEventHeight - 0.5))
            End If
        Else '通常の描画処理
            ' The fill is inset 0.5 px and is 1.5 px narrower than w; the outline lines use the
            ' same offsets so they sit on the fill's edges.
            e.Graphics.DrawLine(outlinePen, CSng(x + 0.5), CSng(col_st_y + 0.5), CSng(x + 0.5) + CSng(w - 1.5), CSng(col_st_y + 0.5)) '上の線
            e.Graphics.DrawLine(outlinePen, CSng(x + 0.6), CSng(col_st_y + 0.5) + CSng(intTimeEventHeight - 0.5), CSng(x + 0.5) + CSng(w - 1.5), CSng(col_st_y + 0.5) + CSng(intTimeEventHeight - 0.5)) '下の線
            e.Graphics.DrawLine(outlinePen, CSng(x + 0.5) + CSng(w - 1.5), CSng(col_st_y + 0.5), CSng(x + 0.5) + CSng(w - 1.5), CSng(col_st_y + 0.5) + CSng(intTimeEventHeight - 0.5)) '右の線
            ' The left edge line is left out when the bar was clipped at the segment columns' left
            ' edge, so a clipped bar reads as continuing under the frozen columns.
            If x >= CSTART_DummyX + 0.5 Then '左の線
                e.Graphics.DrawLine(outlinePen, CSng(x + 0.5), CSng(col_st_y + 0.5), CSng(x + 0.5), CSng(col_st_y + 0.5) + CSng(intTimeEventHeight - 0.5))
            End If
        End If

        ' Brush and pen are created and disposed on each call, once per bar.
        solBrush.Dispose()
        outlinePen.Dispose()
    End Sub

    ''' <summary>
    ''' グラフの縦軸の項目(上限・下限)をグリッドに描く
    ''' </summary>
    ''' <param name="e">座標の指定</param>
    ''' <param name="iSegNum">文字色の指定</param>
    ''' <remarks></remarks>
    Private Sub DrawScale(ByVal e As DataGridViewRowPostPaintEventArgs, ByVal iSegNum As Integer)

        Dim iParamNo As Integer = 0
        Dim sParaData As String = ""

        'PRH1_UNIT
        MyOwner.Host.PAR_GetParameterNoByName("PNO_PV_RH_L1", iParamNo, PARA_VER)
        ' The L1 range values are read as raw text with PAR_GetParameter; the decimal point
        ' position goes straight through CInt, so that parameter must read as an integer.
        MyOwner.Host.PAR_GetParameter(iParamNo, sParaData, PARA_VER)
        Dim PVRHL1 As String = sParaData 'PVの上限・下限を記憶

        'PRL1_UNIT
        MyOwner.Host.PAR_GetParameterNoByName("PNO_PV_RL_L1", iParamNo, PARA_VER)
        MyOwner.Host.PAR_GetParameter(iParamNo, sParaData, PARA_VER)
        Dim PVRLL1 As String = sParaData 'PVの上限・下限を記憶

        'PVR小数点位置(使用するゾーンに応じて取得するパラメータシンボルが異なる)
        Dim iPVDPL1 As Integer         'PVR小数点位置記憶用
        MyOwner.Host.PAR_GetParameterNoByName("PNO_PV_DP_L1", iParamNo, PARA_VER)
        MyOwner.Host.PAR_GetParameter(iParamNo, sParaData, PARA_VER)
        iPVDPL1 = CInt(sParaData)

        Dim Rect_P As Single = 0.0F   'MaxPvへのスケール(dot)


        'Yの座標を格納する用
        Dim ZeroP As Single = 0
        'Xの座標を格納する用
        Dim LabelP_X As Single
        Dim MaxP As Single = 0

        Dim MaxPosY As Single
        Dim LowPosY As Single


        ''パラメータの作成
        Dim m_myParam As New BaseParameter
        ' A new BaseParameter carries the raw texts to makeRange, which is called with the same
        ' header and row heights as in DrawGraph.
        m_myParam.Parameter("PNO_PV_RH_L1").ParaData = PVRHL1.ToString
        m_myParam.Parameter("PNO_PV_RL_L1").ParaData = PVRLL1.ToString
        m_myParam.Parameter("PNO_PV_DP_L1").ParaData = iPVDPL1.ToString

        MyOwner.makeRange(m_myParam, "PNO_PV_RH_L1", "PNO_PV_RL_L1", DataGridViewSEG.Columns(0).HeaderCell.Size.Height, DataGridViewSEG.Rows(0).Height, Rect_P, ZeroP, MaxP)

        LabelP_X = DataGridViewSEG.Rows(0).HeaderCell.Size.Width
        ' The upper label goes at MaxP - ZeroP * Rect_P and the lower one at MaxP, the y where
        ' DrawGraph places the lower range limit; each string is drawn 5 px higher than that y.
        MaxPosY = MaxP - ZeroP * Rect_P
        LowPosY = MaxP

        ' Label text is DRAW_PRH1_UNIT, a colon, then the value formatted by
        ' ChangeDecimalPointByTemp with the decimal point position read above.
        e.Graphics.DrawString((DRAW_PRH1_UNIT & ":" + _
                                MyOwner.ChangeDecimalPointByTemp(iPVDPL1, "PNO_PV_RH_L1", _
                                                                 PVRHL1, True, 1, 1).ToString()), _
                                Font, Brushes.Black, _
                                CSng(LabelP_X), CSng(MaxPosY) - 5.0F)

        e.Graphics.DrawString((DRAW_PRL1_UNIT & ":" + _
                                MyOwner.ChangeDecimalPointByTemp(iPVDPL1, "PNO_PV_RH_L1", _
                                                                 PVRLL1, True, 1, 1).ToString()), _
                                Font, Brushes.Black, _
                                CSng(LabelP_X), CSng(LowPosY) - 5.0F)

        ' L2 labels are drawn only when _ptnInfo.PRG_PTN2_TRA is above zero, 85 px to the right of
        ' the L1 labels, reusing the same locals; here the decimal point position passes through
        ' ChangeDecimalPoint before CInt.
        If _ptnInfo.PRG_PTN2_TRA > 0 Then

            'PRH2_UNIT
            MyOwner.Host.PAR_GetParameterNoByName("PNO_PV_RH_L2", iParamNo, PARA_VER)
            MyOwner.Host.PAR_GetParameter(iParamNo, sParaData, PARA_VER)
            PVRHL1 = sParaData 'PVの上限・下限を記憶

            'PRL2_UNIT
            MyOwner.Host.PAR_GetParameterNoByName("PNO_PV_RL_L2", iParamNo, PARA_VER)
            MyOwner.Host.PAR_GetParameter(iParamNo, sParaData, PARA_VER)
            PVRLL1 = sParaData 'PVの上限・下限を記憶

            MyOwner.Host.PAR_GetParameterNoByName("PNO_PV_DP_L2", iParamNo, PARA_VER)
            MyOwner.Host.PAR_GetParameter(iParamNo, sParaData, PARA_VER)
            iPVDPL1 = CInt(MyOwner.ChangeDecimalPoint(iParamNo, sParaData, True, 1, 1))

            ''パラメータの作成
            m_myParam.Parameter("PNO_PV_RH_L2").ParaData = PVRHL1.ToString
            m_myParam.Parameter("PNO_PV_RL_L2").ParaData = PVRLL1.ToString
            m_myParam.Parameter("PNO_PV_DP_L2").ParaData = iPVDPL1.ToString

            ' This call overwrites Rect_P, ZeroP and MaxP with the L2 scale, so the L1 values are
            ' no longer available after it.
            MyOwner.makeRange(m_myParam, "PNO_PV_RH_L2", "PNO_PV_RL_L2", DataGridViewSEG.Columns(0).HeaderCell.Size.Height, DataGridViewSEG.Rows(0).Height, Rect_P, ZeroP, MaxP)

            LabelP_X += 85

            MaxPosY = MaxP - ZeroP * Rect_P
            LowPosY = MaxP

            e.Graphics.DrawString((DRAW_PRH2_UNIT & ":" + _
                                MyOwner.ChangeDecimalPointByTemp(iPVDPL1, "PNO_PV_RH_L2", _
                                                                 PVRHL1.ToString(), True, 1, 1).ToString()), _
                                Font, Brushes.Black, _
                                CSng(LabelP_X), CSng(MaxPosY) - 5.0F)

            e.Graphics.DrawString((DRAW_PRL2_UNIT & ":" + _
                                    MyOwner.ChangeDecimalPointByTemp(iPVDPL1, "PNO_PV_RL_L2", _
                                                                     PVRLL1.ToString(), True, 1, 1).ToString()), _
                                    Font, Brushes.Black, _
                                    CSng(LabelP_X), CSng(LowPosY) - 5.0F)

        End If

    End Sub

    ''' <summary>
    ''' Returns the index in L5A_StepData.PatternDatas of the first non-Nothing entry whose PTN_No
    ''' equals _ptnInfo.CurrentPattern, or -1 when none matches or the list is empty.
    ''' </summary>
    Private Function getPatternDatasIndex(ByVal TargetPatternNo As Integer) As Integer
        getPatternDatasIndex = -1

        For i As Integer = 0 To _myOwner.L5A_StepData.PatternDatas.Count - 1
            ' Empty slots are skipped so PTN_No is never read from Nothing.
            If IsNothing(_myOwner.L5A_StepData.PatternDatas(i)) Then
                Continue For
            End If

            If _myOwner.L5A_StepData.PatternDatas(i).PTN_No = _ptnInfo.CurrentPattern Then
                Return i
            End If
        Next

        Return getPatternDatasIndex

    End Function

    ''' <summary>
    ''' グラフのタイムイベントの文字を出す
    ''' </summary>
    ''' <param name="e">座標の指定</param>
    ''' <param name="iSegNum">文字色の指定</param>
    ''' <remarks></remarks>
    Private Sub DrawTIME(ByVal e As DataGridViewRowPostPaintEventArgs, _
                        ByVal iSegNum As Integer)
        Dim iMaxTimeEvent As Integer

        Dim fStringX As Single

        '描画開始座標
        fStringX = DataGridViewSEG.Rows(0).HeaderCell.Size.Width + DataGridViewSEG(0, 0).Size.Width
        ' Labels start at the left edge of the unit column, and the first one sits one offset
        ' below the column header, level with the first bar row.
        Dim fStringY As Single = DataGridViewSEG.Columns(0).HeaderCell.Size.Height + intTimeEventOffset_Y

        ' One label per time event, from TIME1 to the value of getMaxTimeEvent; label i uses the y
        ' that DrawTimeEvent computes for Index i - 1, and a maximum of 0 draws nothing.
        iMaxTimeEvent = MyOwner.getMaxTimeEvent()
        For i As Integer = 1 To iMaxTimeEvent
            e.Graphics.DrawString("TIME" & i.ToString, Font, Brushes.Black, CSng(fStringX), fStringY + CSng((i - 1) * (intTimeEventHeight + intTimeEventOffset_Y)))
        Next i

    End Sub
#End Region

End Class

' Builds and maintains the pattern side of the step-editing form. It covers the pattern tabs, the
' STAT grid (pattern settings and name) and the SEG grid (one column per segment), plus the Add,
' Delete and Copy Pattern menu commands. Pattern numbers live in the owner's
' L5A_StepData.PatternNum, with per-pattern data in PatternDatas; the menu handlers edit both,
' mark the data as modified, and then call createPatternTab, which rebuilds every tab and
' refreshes the grids. DisplaySEG clears all segment columns before filling only the used ones,
' and the flag _calcelDGVEvent is raised while cells are written programmatically. Both _ptnInfo
' and the grids are shared state that most methods read or refresh.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.CL5A_PAR
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.CL5A_Host

Partial Public Class StepForm
    Inherits System.Windows.Forms.Form

#Region "プロパティ"
    'MDI
    ''' <summary>
    ''' 現在のレベルを設定/取得する
    ''' </summary>
    ''' <returns>レベル</returns>
    ''' <remarks>
    ''' レベルが切り替わったときの処理
    ''' <list type="bullet">
    ''' <item>STAT表示を終わらせる</item>
    ''' <item>SEG表示をする</item>
    ''' <item>パラメータを変更する</item>
    ''' </list>
    ''' </remarks>
    Private paraLevl As Integer = 3
#End Region

#Region "フラグ系"
    ''' <summary>キーの離すタイミングを検査するフラグ</summary>
    ''' <remarks>Ctrlキーを押して動いている時には、Ctrlキーを離したことを検査する</remarks>
    Private blnKeyCtrlFlg As Boolean = False
    Private blnNumCheckFlg As Boolean = False

    Friend UpdateFlg As Boolean = False
    Private MenuLevlFlg As Boolean = False
    ''' <summary>リフレッシュフラグ</summary>
    ''' <remarks>
    ''' Falseの時はリフレッシュしないので、再描画されない
    ''' レイアウトのON/OFFを切り替える時にFalseにして再描画などを禁止してパフォーマンスを向上する
    ''' </remarks>
    Friend RefreshFlg As Boolean = True

    Friend _validationCancel As Boolean = False

#End Region

#Region "定数"
    ''' <summary>
    ''' タイトル、項目ヘッダの背景色
    ''' </summary>
    ''' <remarks></remarks>
    Private HEADER_BACKCOLOR As System.Drawing.Color = System.Drawing.Color.LightYellow
    ''' <summary>allSegFlgの初期値</summary>
    ''' <remarks></remarks>
    Private allSegViewFlg As Integer = 1 ' 1:TABが消え編集欄全体表示　0:TAB表示で編集欄小さくなる

    Private GRAPH_HEIGHT As Integer = 200


    Private DRAW_TMU As Integer = 120

    Private DRAW_PRH1_UNIT As String = ""
    Private DRAW_PRL1_UNIT As String = ""
    Private DRAW_PRH2_UNIT As String = ""
    Private DRAW_PRL2_UNIT As String = ""


    Private intTimeEventHeight As Integer = 10
    Private intTimeEventOffset_Y As Integer = 2
#End Region

    ''' <summary>
    ''' SEGのPVEパラメータの数
    ''' </summary>
    ''' <remarks>イベント表示に使います</remarks>
    Private _pveCount As Integer = 0

#Region "プロパティ"
#End Region

    Private _ptnNameFirstMouseDown As Boolean = False
    ''' <summary>
    ''' Set to True by clearSEG while it writes cell values and read-only states, then restored to
    ''' the value it had before, so a caller that had already set it keeps its own setting.
    ''' </summary>
    Private _calcelDGVEvent As Boolean = False

#Region "パターン関連"
    Friend Sub createPatternTab(ByVal PatternInfo As PatternInfo, ByVal dispPtnNo As Integer)
        Dim tp As TabPage

        ' Paired with ResumeLayout at the end of the method, so clearing and re-adding every page
        ' lays the control out once instead of once per page.
        TabPattern.SuspendLayout()
        ' Mono re-enters the emptied tab control when the focused control goes with its page.
        TabPattern.Focus()
        ' Every call discards all pages and rebuilds them from PatternNum, so tabs never drift
        ' from the pattern list.
        TabPattern.TabPages.Clear()


        '-------------------------------------
        ' 最初のタブ専用 Start
        '  １行目に全てのタブを作成すると、描画タイミングで遅くなるので１行目の端化分を意識的に作る
        '-------------------------------------
        If _myOwner.L5A_StepData.PatternNum.Count = 0 Then
            ' With no pattern at all, pattern 1 is created on the spot, so the form always has at
            ' least one tab to show.
            Dim menuPtn() As IL5A_PAR.MenuParameter = _myOwner.Host.GetAllMenuInfoByPTN(1, PARA_VER)
            _myOwner.L5A_StepData.PatternNum.Add(1)
            ' PatternNum and PatternDatas grow together, keeping PatternDatas' upper bound at
            ' PatternNum.Count - 1.
            ReDim Preserve _myOwner.L5A_StepData.PatternDatas(_myOwner.L5A_StepData.PatternNum.Count - 1)
            _myOwner.L5A_StepData.PatternDatas(_myOwner.L5A_StepData.PatternNum.Count - 1) = _myOwner.Host.GetParaDataDLLBySteoOne(1, menuPtn, PARA_VER, True)

            '画面上自動的に０行目が選択されてしまうので１を選択する
            TabPattern.SelectedIndex = 1
        End If
        '-------------------------------------
        ' 最初のタブ専用 End
        '-------------------------------------


        '-------------------------------------
        ' タブ作成 Start
        '-------------------------------------
        For i As Integer = 0 To _myOwner.L5A_StepData.PatternNum.Count - 1
            ' Sorting before the first read puts tabs in ascending pattern order; later iterations
            ' find the list already sorted. PatternDatas is not reordered with it, so other code
            ' finds entries there by PTN_No rather than by position.
            _myOwner.L5A_StepData.PatternNum.Sort()
            tp = New TabPage()
            ' The tab caption comes from the PTN_TAB resource with @Number@ replaced by the
            ' pattern number, e.g. pattern 3 puts "3" in place of @Number@.
            tp.Text = My.Resources.PTN_TAB.Replace("@Number@", _myOwner.L5A_StepData.PatternNum(i).ToString())
            ' The pattern number is kept on the page so a tab can be mapped back to its pattern
            ' regardless of its position.
            tp.Tag = _myOwner.L5A_StepData.PatternNum(i)
            TabPattern.TabPages.Add(tp)
        Next
        '-------------------------------------
        ' タブ作成 End
        '-------------------------------------

        If _myOwner.L5A_StepData.PatternNum.Count = 1 Then
            TabPattern.SelectedIndex = 1
        Else
            ' A requested number of 0 means a new creation; the lowest existing pattern number is
            ' shown because the list is sorted.
            If dispPtnNo = 0 Then
                '新規作成時
                dispPtnNo = _myOwner.L5A_StepData.PatternNum(0)
            End If

            ' Fallback for a number with no tab, e.g. PatternNum {2, 5} with dispPtnNo 7 selects
            ' pattern 2.
            If Array.IndexOf(_myOwner.L5A_StepData.PatternNum.ToArray(), dispPtnNo) < 0 Then
                '選択パターンナンバーがタブにない
                dispPtnNo = _myOwner.L5A_StepData.PatternNum(0)
            End If

            For i As Integer = 0 To _myOwner.L5A_StepData.PatternNum.Count - 1
                ' Because pages were added in sorted PatternNum order, loop index i is also the
                ' page index of that pattern's tab.
                If _myOwner.L5A_StepData.PatternNum(i) = dispPtnNo Then
                    '０行目のタブの時にタブコントロールのエリア外なのでレイアウトの設定をする為に通る関数の呼び出しが０起因のエラーが発生する
                    TabPattern.SelectedIndex = _myOwner.L5A_StepData.PatternNum.Count
                    TabPattern.SelectedIndex = i
                    Exit For
                End If
            Next
        End If

        TabPattern.ResumeLayout()

        ' Called with False here, whereas setSEG_ColWidth passes True after it changes the column
        ' layout.
        RefresheDataGridview(False)
    End Sub

#End Region


#Region "パターン状態表示"

    ''' <summary>
    ''' Shows the settings grid for one pattern using the STAT parameter list loaded by
    ''' getPatternParamInfo.
    ''' </summary>
    Public Sub DisplaySTAT(ByVal PatternNo As Integer)
        '####################################################
        '##　設定欄の表示
        '####################################################
        RefleshDataGridViewSTAT(_paramSTAT, PatternNo)

    End Sub

    Friend Sub RefleshDataGridViewSTAT(ByVal paramInfo() As IL5A_PAR.ParameterInfomation, ByVal PatternNo As Integer)
        ' Both texts are cleared first, so nothing from the previously shown pattern remains if
        ' the lookups below leave them unchanged.
        lblSettingZoon.Text = String.Empty
        txtPatternName.Text = String.Empty

        DataGridViewSTATSetting(paramInfo, PatternNo)

        ' The first cell is selected only when rows exist, so an empty grid does not raise an
        ' index error.
        If DataGridViewSTAT.RowCount <> 0 Then
            DataGridViewSTAT(1, 0).Selected = True
        End If

        'パターン名の表示
        Dim ptnNameNo As Integer = 0
        ' The pattern name parameter is found by name first; its number is then used to read the
        ' name stored on segment 1 of the pattern.
        _myOwner.Host.PAR_GetParameterNoByName("PNO_PTN_PNAME", ptnNameNo, PARA_VER)
        _myOwner.Host.PTN_GetParameter(ptnNameNo, txtPatternName.Text, PARA_VER, , PatternNo, 1)
    End Sub
#End Region

#Region "SEG表示用"
    ''' <summary>
    ''' Empties one segment column and makes it read-only, starting at row 1 so row 0 is left as it
    ''' is.
    ''' </summary>
    Private Sub clearSEG(ByVal SegmentNo As Integer)
        Dim colIdx As Integer
        Dim blnCalcel As Boolean
        ' The previous flag value is saved here and restored after the loop rather than reset to
        ' False.
        blnCalcel = _calcelDGVEvent
        _calcelDGVEvent = True
        '対象 セグ列数
        colIdx = SegmentNo - 1 + 2 '0 + 2   '　0始まりで1列単位だから＋１と SEG1の列は左隣の列の0始まりで１始まりなので更に+1
        '
        For rowIdx As Integer = 1 To DataGridViewSEG.RowCount - 1
            ' Column index is SegmentNo + 1, e.g. SEG 1 is column 2 and SEG 3 is column 4, because
            ' columns 0 and 1 come before the segment columns.
            DataGridViewSEG(colIdx, rowIdx).Value = Nothing
            DataGridViewSEG(colIdx, rowIdx).ReadOnly = True
        Next

        _calcelDGVEvent = blnCalcel
    End Sub


    ''' <summary>
    ''' セグメントの表示
    ''' </summary>
    ''' <param name="PatternNo">ptgentarget</param>
    ''' <remarks></remarks>
    Public Sub DisplaySEG(ByVal PatternNo As Integer)
        ' Commits any cell edit in progress before the columns are cleared and rewritten.
        DataGridViewSEG.EndEdit()

        '使用しているセグメントをクリア：Expandによって、セグ数が変わるから
        For i01 As Integer = 1 To _ptnInfo.MaxSegumentByOnePattern
            clearSEG(i01)
        Next
        Dim unitPNO As Integer = 0
        Dim unitName As String = ""

        '-------------------------------
        ' 使用中のセグメント数の取得 START
        ' Startパターンは今表示中のパターンを表示する
        ' 使用中の物はデータのあったセグまでを表示する
        '-------------------------------
        _ptnInfo.PTN_USE_SEG = _myOwner.Host.GetPTN_USE_SEG(PARA_VER, PatternNo)
        ' 物理パターン情報から取得する
        Dim disSeg As Integer
        ' Worked values: 0 used segments shows 1 column; 4 used with a maximum of 10 shows 5,
        ' leaving one empty column for entry; 10 of 10 shows 10.
        disSeg = 1

        If _ptnInfo.PTN_USE_SEG > 0 Then
            '使用中のセグメント数を表示する
            disSeg = _ptnInfo.PTN_USE_SEG

            If disSeg < _ptnInfo.MaxSegumentByOnePattern Then

                '使用中のセグに１クリエイトする
                disSeg += 1
            End If
        End If
        '-------------------------------
        ' 使用中のセグメント数の取得 END
        '-------------------------------


        '-------------------------------
        '使用中の物はデータのあったセグまでを表示する
        '-------------------------------
        For columIndex As Integer = 1 To disSeg
            ' Each shown column gets its data, then its PV-event rows, and, when PROG_SEGT is 1,
            ' the changeSoak_ramp handling.
            DataGridViewSEGData(PatternNo, columIndex)

            DispPVEvent(columIndex)

            If _ptnInfo.PROG_SEGT = 1 Then
                changeSoak_ramp(columIndex)
            End If
        Next

        '-----------------------------------------------------------------------
        ' ステイタスバー表示
        '-----------------------------------------------------------------------
        displayStatusBar_SEG(_ptnInfo.MaxSegument)


        '-------------------------------------
        ' MEAS時の表示UNITの取得
        '-------------------------------------
        Dim unit As String = String.Empty
        ' The unit is read for _ptnInfo.CurrentPattern and CurrentSegment rather than for
        ' PatternNo, and is written to column 1 of row _paramSEGRow - 1.
        _myOwner.Host.PAR_GetParameterNoByName("PNO_PTN_WT1", unitPNO, Me.PARA_VER)
        _myOwner.Host.PTN_GetUnitReal(unitPNO, unit, Me.PARA_VER, _ptnInfo.CurrentPattern, _ptnInfo.CurrentSegment)

        DataGridViewSEG(1, _paramSEGRow - 1).Value = unit
        dispSegTime(1)

        ' In all-segment mode every row except row 0 is hidden.
        If AllSegmentToolStripMenuItem.Checked Then
            For j As Integer = 1 To DataGridViewSEG.Rows.Count - 1
                DataGridViewSEG.Rows(j).Visible = False
            Next
        End If
    End Sub
#End Region


#Region "パラメータ情報の取得"
    ''' <summary>
    ''' Loads the parameter lists used by the grids: menu entry 0 gives the STAT list, and menu
    ''' entry 1 gives the SEG list, read once normally and once as _paramSEGPRO with the owner's
    ''' level forced to 3.
    ''' </summary>
    Friend Sub getPatternParamInfo()
        Dim menuPtn() As IL5A_PAR.MenuParameter = _myOwner.Host.GetAllMenuInfoByPTN(1, PARA_VER)

        ' The level is copied from Me._mLEVL_PARA and written back to the owner's LEVL_PARA
        ' afterwards, so the forced level 3 only applies to the reads in between.
        Dim tmpLevl As Integer

        '２．パターン　ステイタス
        _paramSTAT = _myOwner.GetDispMenuPTNParameter(menuPtn(0).MenuName, 1, 1, PARA_VER, False)

        '------------------------------------------------------------
        '３－１．パターン　セグメント情報　取り込み
        '------------------------------------------------------------
        _paramSEG = _myOwner.GetDispMenuPTNParameter(menuPtn(1).MenuName, 1, 1, PARA_VER, False)

        'レベル情報バックアップ
        tmpLevl = Me._mLEVL_PARA
        '再描画停止
        Me.RefreshFlg = False

        '【４】パターン　セグメント情報　取り込み
        '------------------------------------------------------------
        '生テーブルの内容をリフレッシュする（LEVL直下のテーブル情報取得）
        _myOwner.LEVL_PARA = 3
        ' This reads the same menu as _paramSEG, but at level 3, which the comment above describes
        ' as the table directly under LEVL.
        _paramSEGPRO = _myOwner.GetDispMenuPTNParameter(menuPtn(1).MenuName, 1, 1, PARA_VER, False)

        _myOwner.GetDispLevl(3)

        _myOwner.LEVL_PARA = tmpLevl
        '再描画開始
        Me.RefreshFlg = True
    End Sub
#End Region

    ''' <summary>
    ''' Builds display strings for the first ParaSelectNum choices and returns them as a combo-box
    ''' item collection; a temporary cell is used only to obtain an ObjectCollection to fill. A
    ''' count of 0 gives an empty collection.
    ''' </summary>
    Private Function getSelectionItems(ByVal paraInfo As IL5A_PAR.ParameterInfomation) As DataGridViewComboBoxCell.ObjectCollection
        Dim dgvCbC As New DataGridViewComboBoxCell()
        Dim strItem As String

        For i As Integer = 0 To paraInfo.ParaSelectNum - 1
            strItem = LL50ACommon.GetSeletionDispString(paraInfo.ParaSelectItems(i).Item, paraInfo.ParaSelectItems(i).DispItem)
            dgvCbC.Items.Add(strItem)
        Next

        Return dgvCbC.Items

    End Function

#Region "ステータスバー関係"
    ''' <summary>
    ''' Shows used versus maximum segments, where "used" sums the segment counts of every pattern
    ''' marked in use. For example, patterns 1 and 3 in use with 4 and 6 segments show 10.
    ''' </summary>
    Private Sub displayStatusBar_SEG(ByVal MaxSegment As Integer)
        Dim useSegment As Integer = 0

        ' This refreshes _ptnInfo.PTN_USE as a side effect, which later code reading _ptnInfo also
        ' sees.
        _ptnInfo.PTN_USE = _myOwner.Host.GetPTN_USE(PARA_VER)
        For i As Integer = 0 To _ptnInfo.MaxPattern - 1
            If _ptnInfo.PTN_USE(i) Then
                useSegment = useSegment + _myOwner.Host.GetPTN_USE_SEG(PARA_VER, i + 1)
            End If
        Next

        ToolStripStatusLabelSEG.Text = My.Resources.STATUSBAR_SEG.Replace("@USED_SEG@", useSegment.ToString).Replace("@MAX_SEG@", MaxSegment.ToString)


    End Sub

#End Region

#Region "セグ"
    ''' <summary>
    ''' すべてのセグメント表示の変更
    ''' </summary>
    ''' <param name="IsALLSEG_Display"></param>
    ''' <remarks></remarks>
    Private Sub setSEG_ColWidth(ByVal IsALLSEG_Display As Boolean)
        ' True hides the two leading columns and lets the segment columns share the width; False
        ' goes back to fixed-width segment columns of SEG_COLWIDTH.
        DataGridViewSEG.SuspendLayout()

        DataGridViewSEG.Columns(0).Visible = Not IsALLSEG_Display
        DataGridViewSEG.Columns(1).Visible = Not IsALLSEG_Display

        If IsALLSEG_Display Then
            ' Mono refuses Fill while any column is frozen, hidden ones included.
            DataGridViewSEG.Columns(1).Frozen = False
            DataGridViewSEG.Columns(0).Frozen = False
            DataGridViewSEG.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Else
            DataGridViewSEG.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            ' Only the segment columns from index 2 on get the fixed width; columns 0 and 1 keep
            ' their own width.
            For j As Integer = 2 To DataGridViewSEG.Columns.Count - 1
                DataGridViewSEG.Columns(j).Width = SEG_COLWIDTH
            Next
        End If
        'レイアウトが変わったのでリフレッシュ
        RefresheDataGridview(True)

        DataGridViewSEG.ResumeLayout()
    End Sub
#End Region

#Region "PVEvent"
    ''' <summary>
    ''' PVイベントの表示項目
    ''' </summary>
    ''' <param name="seg"></param>
    ''' <remarks></remarks>
    Private Sub DispPVEvent(ByVal seg As Integer)

        Dim PVEParaNo As Integer = 0
        Dim pvETy As String = ""

        Dim pveParainfoNo() As String = {
        "PNO_SEG_PTY1", "PNO_SEG_PTY2", "PNO_SEG_PTY3", "PNO_SEG_PTY4",
        "PNO_SEG_PTY5", "PNO_SEG_PTY6", "PNO_SEG_PTY7", "PNO_SEG_PTY8"}

        ' MaxPVE must not exceed the eight names in the table above, since i indexes that array
        ' directly.
        For i As Integer = 0 To _ptnInfo.MaxPVE - 1
            _myOwner.Host.PAR_GetParameterNoByName(pveParainfoNo(i), PVEParaNo, Me.PARA_VER)
            _myOwner.Host.PTN_GetParameter(PVEParaNo, pvETy, Me.PARA_VER, , _ptnInfo.CurrentPattern, seg)
            ' Cell position: column seg + 1 and row i + 1, e.g. segment 2 and event 1 land in
            ' column 3, row 1, matching clearSEG's column numbering.
            Me.DataGridViewSEG(2 + seg - 1, 1 + i).Value = _myOwner.GetPVTY_Mark(pvETy, True)
            Me.DataGridViewSEG(2 + seg - 1, 1 + i).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
        Next

    End Sub

#End Region


#Region "Init Process"


    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    ''' <summary>
    ''' Lets the user pick patterns to add and rebuilds the tabs once at least one was added.
    ''' </summary>
    Private Sub AddPatternToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AddPatternToolStripMenuItem.Click
        Dim execFlg As Boolean
        Dim retPTN As Integer = 0
        Dim menuPtn() As IL5A_PAR.MenuParameter
        Dim errMsg As String = ""
        Dim ptnCheck As List(Of Boolean)

        Dim segData() As IL5A_STP.PatternSelectData
        segData = _myOwner.GetSegmentData(PARA_VER)
        ' The checklist has one entry per possible pattern; pattern n is at index n - 1, and
        ' patterns that already have tabs start out checked.
        ptnCheck = New List(Of Boolean)

        For i As Integer = 0 To _ptnInfo.MaxPattern - 1
            ptnCheck.Add(False)
        Next

        For index As Integer = 0 To _myOwner.L5A_StepData.PatternNum.Count - 1
            ptnCheck(_myOwner.L5A_StepData.PatternNum(index) - 1) = True
        Next

        menuPtn = _myOwner.Host.GetAllMenuInfoByPTN(1, PARA_VER)

        execFlg = False
        Dim checkIdx As Integer = 0
        ' An OK that adds nothing shows the dialog again; only a successful add or a cancel leaves
        ' the loop.
        While True
            If _myOwner.ShowPatternSelectDialog(_myOwner.GetPTNBaseParameter(PARA_VER), _
                                                Nothing, _
                                                segData, _
                                                Nothing, _
                                                IL5A_STP.L5A_DataStep.PatternSelectType.PtnSelCheck, _
                                                ptnCheck, _
                                                Nothing, Me) = Windows.Forms.DialogResult.OK Then
                'チェックされたパターンのうち、追加可能なものをタブに追加する
                For i As Integer = 0 To ptnCheck.Count - 1

                    If ptnCheck(i) Then
                        If addPtnTabCheck(i) Then
                            ' Removing before adding keeps each number in PatternNum only once,
                            ' even if it was already present.
                            _myOwner.L5A_StepData.PatternNum.Remove(i + 1)
                            _myOwner.L5A_StepData.PatternNum.Add(i + 1)
                            ReDim Preserve _myOwner.L5A_StepData.PatternDatas(_myOwner.L5A_StepData.PatternNum.Count - 1)
                            _myOwner.L5A_StepData.PatternDatas(_myOwner.L5A_StepData.PatternNum.Count - 1) = _myOwner.Host.GetParaDataDLLBySteoOne(i + 1, menuPtn, PARA_VER, True)
                            execFlg = True
                            ' The loop runs in ascending order, so the last pattern added is the
                            ' one whose tab gets selected.
                            checkIdx = i + 1
                        End If
                    End If
                Next
                If execFlg Then
                    Exit While
                End If
            Else
                Exit While
            End If
        End While

        If execFlg Then
            _myOwner.ModifiedPTNData()
            ' Marks the data as modified before the tabs are rebuilt.
            createPatternTab(Me._ptnInfo, checkIdx)
        End If
    End Sub

    ''' <summary>
    ''' Lets the user check patterns to delete, asks for confirmation, and deletes each checked one.
    ''' </summary>
    Private Sub DelPatternToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DelPatternToolStripMenuItem.Click
        Dim execFlg As Boolean
        Dim ptnName As Integer = 0
        Dim ptnNameTxt As String = ""
        ' The array is indexed by pattern number minus 1; entries for patterns without a tab stay
        ' at their default values.
        Dim usePatternData(_ptnInfo.MaxPattern - 1) As IL5A_STP.PatternSelectData

        For Each i As Integer In MyOwner.L5A_StepData.PatternNum
            MyOwner.Host.PAR_GetParameterNoByName("PNO_PTN_PNAME", ptnName, PARA_VER)
            MyOwner.Host.PTN_GetParameter(ptnName, ptnNameTxt, PARA_VER, , i, 1)
            usePatternData(i - 1).PatternName = ptnNameTxt
            usePatternData(i - 1).SegNum = MyOwner.Host.GetPTN_USE_SEG(PARA_VER, i)
        Next

        execFlg = True
        ' A Cancel at the confirmation prompt goes back to the While test with execFlg still True,
        ' so the dialog reopens. Any other outcome sets execFlg to False and ends the loop.
        While execFlg
            Dim ptnCheck As New List(Of Boolean)
            If _myOwner.ShowPatternSelectDialog(_myOwner.GetPTNBaseParameter(PARA_VER), _
                                             Nothing, _
                                             usePatternData, _
                                             Nothing, _
                                             IL5A_STP.L5A_DataStep.PatternSelectType.PtnSelDelete, _
                                             ptnCheck, _
                                             Nothing, Me) = Windows.Forms.DialogResult.OK Then
                Dim blnCancel As Boolean = False
                ' blnCancel is True when at least one pattern is checked; an OK with nothing
                ' checked deletes nothing.
                For Each chk As Boolean In ptnCheck
                    If chk Then
                        blnCancel = True
                        Exit For
                    End If
                Next

                If blnCancel Then
                    'パターンが削除されますが良いですか？
                    If _myOwner.Host.NeptuneMsgBox(My.Resources.MSG_Q_PTN_DEL, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then
                        Continue While
                    End If

                    '削除
                    For j As Integer = 0 To ptnCheck.Count - 1
                        If ptnCheck(j) Then
                            ' DeletePTTab receives the zero-based index, i.e. pattern number minus
                            ' 1.
                            DeletePTTab(j)
                        End If
                    Next
                    _myOwner.ModifiedPTNData()
                    displayStatusBar_SEG(Me._ptnInfo.MaxSegument)
                End If
            End If
            execFlg = False
        End While
    End Sub

    ''' <summary>
    ''' Copies one pattern onto another. The dialog's two checklists give the source and
    ''' destination, and the first checked entry of each list is used.
    ''' </summary>
    Private Sub CopyPatternToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CopyPatternToolStripMenuItem.Click
        Dim segData() As IL5A_STP.PatternSelectData
        segData = _myOwner.GetSegmentData(PARA_VER)
        Dim retPTN As Integer = 0
        Dim tempPtn As Integer = 0


        While True

            retPTN = 0
            tempPtn = 0
            Dim ptnCheck As New List(Of Boolean)
            Dim tempPtnCheck As New List(Of Boolean)
            If _myOwner.ShowPatternSelectDialog(_myOwner.GetPTNBaseParameter(PARA_VER), _
                                                _myOwner.GetPTNBaseParameter(PARA_VER), _
                                                segData, _
                                                segData, _
                                                IL5A_STP.L5A_DataStep.PatternSelectType.PtnSelCopy, _
                                                ptnCheck, _
                                                Nothing, Me, tempPtnCheck, -1) = Windows.Forms.DialogResult.OK Then

                Dim currentNo As Integer = 0
                For Each chk As Boolean In ptnCheck
                    If chk Then
                        ' The first checked index becomes the zero-based source, e.g. {False,
                        ' False, True} gives 2, which is pattern 3. With nothing checked, it stays
                        ' 0, i.e. pattern 1.
                        retPTN = retPTN + currentNo
                        Exit For
                    Else
                        currentNo += 1
                    End If
                Next

                currentNo = 0
                For Each chk As Boolean In tempPtnCheck
                    If chk Then
                        tempPtn = tempPtn + currentNo
                        Exit For
                    Else
                        currentNo += 1
                    End If
                Next

                ' A rejected pair reopens the dialog; a cancel leaves without changing anything.
                If setCopyCheck(retPTN + 1, tempPtn + 1) Then
                    Exit While
                End If
            Else
                Exit Sub
            End If
        End While

        ' The owner copies the pattern first; the local PatternDatas entry is then rebuilt to
        ' match.
        _myOwner.CopyPTN(retPTN + 1, tempPtn + 1)

        Dim dstIdx As Integer = -1
        For i As Integer = 0 To UBound(_myOwner.L5A_StepData.PatternDatas)
            If _myOwner.L5A_StepData.PatternDatas(i).PTN_No = tempPtn + 1 Then
                dstIdx = i
                Exit For
            End If
        Next

        _myOwner.L5A_StepData.PatternNum.Remove(tempPtn + 1)
        _myOwner.L5A_StepData.PatternNum.Add(tempPtn + 1)
        ' When the destination has no entry yet, this grows PatternDatas by one slot and the
        ' copied pattern goes into that new last slot. Otherwise its existing entry is reused.
        If dstIdx < 0 Then
            ReDim Preserve _myOwner.L5A_StepData.PatternDatas(_myOwner.L5A_StepData.PatternDatas.Count)
            dstIdx = UBound(_myOwner.L5A_StepData.PatternDatas)
        End If

        ' retPTN is reused here to hold the source entry's array position instead of its
        ' zero-based pattern number.
        For i As Integer = 0 To UBound(_myOwner.L5A_StepData.PatternDatas)

            If _myOwner.L5A_StepData.PatternDatas(i).PTN_No = retPTN + 1 Then
                retPTN = i
                Exit For
            End If
        Next

        _myOwner.L5A_StepData.PatternDatas(dstIdx) = _myOwner.L5A_StepData.PatternDatas(retPTN).Clone

        ' The clone is stored first and PTN_No is then changed only on the destination entry, so the
        ' source entry keeps its own number.
        _myOwner.L5A_StepData.PatternDatas(dstIdx).PTN_No = tempPtn + 1


        ' The pattern information is refreshed before the tabs are rebuilt with the destination
        ' selected.
        getPatternInformation(Me._ptnInfo)
        createPatternTab(Me._ptnInfo, tempPtn + 1)
        displayStatusBar_SEG(_ptnInfo.MaxSegument)
        _myOwner.ModifiedPTNData()
    End Sub

    ''' <summary>
    ''' Returns True when copying pattern toolPtnNo onto tempPtnNo may go ahead. If the destination
    ''' is in use and the user agrees, its tab is deleted here before the copy runs.
    ''' </summary>
    Private Function setCopyCheck(ByVal toolPtnNo As Integer, ByVal tempPtnNo As Integer) As Boolean
        Dim useSeg As Integer
        Dim toolPtnSeg As Integer
        Dim tempPtnSeg As Integer
        Dim ptnUse() As Boolean

        '  既にパターン番号が同じ場合は次の処理をしない
        If toolPtnNo = tempPtnNo Then
            ' A copy onto itself is refused with a message, and the caller shows the dialog again.
            _myOwner.Host.NeptuneMsgBox(My.Resources.MSG_E_PTNCOPY_RETRY, MsgBoxStyle.Information)
            Return False
        End If

        useSeg = 0
        getPatternInformation(Me._ptnInfo)

        ' Total used segments across all used patterns, as in displayStatusBar_SEG, but based on
        ' the PTN_USE just refreshed by getPatternInformation.
        For i As Integer = 0 To _ptnInfo.MaxPattern - 1
            If _ptnInfo.PTN_USE(i) Then
                useSeg = useSeg + _myOwner.Host.GetPTN_USE_SEG(PARA_VER, i + 1)
            End If
        Next

        toolPtnSeg = _myOwner.Host.GetPTN_USE_SEG(PARA_VER, toolPtnNo)
        tempPtnSeg = _myOwner.Host.GetPTN_USE_SEG(PARA_VER, tempPtnNo)

        '####################
        '設定可能セグメント数を超えるかのチェック
        '####################
        If Not _myOwner.CheckOneSegNum(IL5A_STP.MaxSegCheckType.SEGTOTAL, Me._ptnInfo.CurrentPattern, toolPtnSeg, useSeg, tempPtnSeg) Then
            Return False
        End If

        ptnUse = _myOwner.Host.GetPTN_USE(PARA_VER)

        ' An in-use destination needs Yes to be overwritten; it is then deleted through
        ' DeletePTTab with its zero-based index.
        If ptnUse(tempPtnNo - 1) = True Then
            If _myOwner.Host.NeptuneMsgBox(My.Resources.MSG_Q_COPY, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Return False
            Else
                DeletePTTab(tempPtnNo - 1)
            End If

        End If
        Return True
    End Function

    ''' <summary>
    ''' Points the current cell at the first used pattern, e.g. PTN_USE {False, True, True} gives
    ''' pattern 2, and falls back to pattern 1 when none is used; the segment is always 1. ByRef
    ''' means the caller's PatternInfo is the one updated.
    ''' </summary>
    Private Sub InitCurrentCell(ByRef p As PatternInfo)

        Dim i As Integer

        p.CurrentPattern = 1

        For i = 0 To p.PTN_USE.Length - 1
            If p.PTN_USE(i) Then
                p.CurrentPattern = i + 1
                Exit For
            End If
        Next

        p.CurrentSegment = 1
    End Sub
#End Region

End Class

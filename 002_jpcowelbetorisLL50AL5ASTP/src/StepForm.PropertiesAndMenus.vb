Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class StepForm
    Inherits System.Windows.Forms.Form

#Region "プロパティ"
    ''' <summary>呼び出し元のプラグイン</summary>
    Public Property MyOwner() As Base
        Get
            Return _myOwner
        End Get
        Set(ByVal value As Base)
            _myOwner = value
        End Set
    End Property

    ''' <summary>パラメータ表のバージョン</summary>
    Public Property PARA_VER() As String
        Get
            Return _dllVersion
        End Get
        Set(ByVal value As String)
            _dllVersion = value
        End Set
    End Property

    ''' <summary>表示設定(色、イベント表示)</summary>
    Public Property PatternSetting() As PatternSettings
        Get
            Return _patternSettings
        End Get
        Set(ByVal value As PatternSettings)
            _patternSettings = value
        End Set
    End Property
#End Region

#Region "初期化"
    ''' <summary>
    ''' Load creates both graph lists first, because the tab, paint and graph-building code test or
    ''' index GraphDataCol. The two menu check states are copied from PatternSetting, so that
    ''' property must be assigned before the form loads.
    ''' </summary>
    Private Sub StepForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        GraphDataCol = New List(Of Double)
        GraphDataCol2 = New List(Of Double)
        Me.Text = My.Resources.FORM_TITLE
        DRAW_PRH1_UNIT = My.Resources.KEYNAME_PRH1
        DRAW_PRL1_UNIT = My.Resources.KEYNAME_PRL1
        DRAW_PRH2_UNIT = My.Resources.KEYNAME_PRH2
        DRAW_PRL2_UNIT = My.Resources.KEYNAME_PRL2
        DisableTimeEventToolStripMenuItem.Checked = PatternSetting.TimeEventVisible
        DispPVEvent_ToolStripMenuItem.Checked = PatternSetting.PVEventVisible

        ' Order matters here: these two calls fill _ptnInfo, and the cell setup, the segment
        ' grid's column count, the pattern tabs and the status bar all read it.
        getPatternParamInfo()
        getPatternInformation(_ptnInfo)
        InitCurrentCell(_ptnInfo)
        DataGridViewSTATDefaultSetting()
        DataGridViewSEGDefaultSetting(_ptnInfo.MaxSegumentByOnePattern)
        createPatternTab(_ptnInfo, _ptnInfo.CurrentPattern)
        displayStatusBar_SEG(_ptnInfo.MaxSegument)
    End Sub
#End Region

#Region "タブ"
    ''' <summary>
    ''' パターンのタブを選ぶと、編集欄(TabMenu)をそのタブへ移して表示する
    ''' </summary>
    Private Sub TabPattern_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPattern.SelectedIndexChanged
        ' Skips events raised before the owner is set and tabs without a Tag. The Tag holds the
        ' pattern number.
        If IsNothing(_myOwner) OrElse IsNothing(TabPattern.SelectedTab) OrElse IsNothing(TabPattern.SelectedTab.Tag) Then Exit Sub
        _ptnInfo.CurrentPattern = CInt(TabPattern.SelectedTab.Tag)
        ' Switching pattern always resets to segment 1. The single TabMenu control is moved onto
        ' the newly selected tab, so every pattern tab shares one editor.
        _ptnInfo.CurrentSegment = 1
        TabMenu.Parent = TabPattern.SelectedTab
        TabMenu.Dock = DockStyle.Fill
        RefresheDataGridview(False)
    End Sub

    Private Sub TabMenu_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabMenu.SelectedIndexChanged
        ' GraphDataCol stays Nothing until Load runs, so this skips refreshes raised while the
        ' form is still being built.
        If IsNothing(_myOwner) OrElse IsNothing(GraphDataCol) Then Exit Sub
        RefresheDataGridview(False)
    End Sub
#End Region

#Region "編集"
    Private Sub DataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
        ' Text cells get key and text-change handlers that check input. Combo cells get a
        ' drop-down handler. The editors are kept in fields so those handlers can reach them.
        If TypeOf e.Control Is DataGridViewTextBoxEditingControl Then
            TextEditCtrl = CType(e.Control, DataGridViewTextBoxEditingControl)
            ' KeyPress/TextChanged は Tag のパラメータ情報で入力を調べる
            TextEditCtrl.Tag = _editParam
            AddHandler TextEditCtrl.KeyPress, AddressOf TextEditCtrl_KeyPress
            AddHandler TextEditCtrl.TextChanged, AddressOf TextEditCtrl_TextChanged
        ElseIf TypeOf e.Control Is DataGridViewComboBoxEditingControl Then
            CBoxEditCtrl = CType(e.Control, DataGridViewComboBoxEditingControl)
            AddHandler CBoxEditCtrl.DropDown, AddressOf CBoxEditCtrl_DropDown
        End If
    End Sub

    Private Sub InsertSegmentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InsertSegmentToolStripMenuItem.Click
        ' EndEdit commits any cell still being edited, so the segment count and the insert both
        ' work on stored values rather than on text still in the editor.
        DataGridViewSEG.EndEdit()
        ' useSeg is the number of used segments in the current pattern. For example, with 5 in
        ' use, current segment 6 is refused with a message. Segment 3 goes on to the owner's count
        ' checks and the confirmation prompt.
        Dim useSeg As Integer = _myOwner.Host.GetPTN_USE_SEG(PARA_VER, _ptnInfo.CurrentPattern)
        ' 使用中のセグメントの前にだけ挿入できる
        If _ptnInfo.CurrentSegment > useSeg Then
            _myOwner.Host.NeptuneMsgBox(My.Resources.ERRMSG_SEGINS, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If Not _myOwner.CheckOnePatternSegNum(SegCheckType.InsertSegment, useSeg, _ptnInfo.CurrentPattern, 1, 0) Then Exit Sub
        If Not _myOwner.CheckOneSegNum(MaxSegCheckType.ADD, _ptnInfo.CurrentPattern, _ptnInfo.CurrentSegment, 0, 0) Then Exit Sub
        If _myOwner.Host.NeptuneMsgBox(My.Resources.MSG_Q_SEGINS, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then Exit Sub

        ' Inserts one segment at the current position. It then marks the pattern data modified and
        ' rebuilds the grid.
        segmentIns(_ptnInfo.CurrentSegment, 1)
        _myOwner.ModifiedPTNData()
        RefresheDataGridview(False)
    End Sub

    Private Sub DeleteSegmentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DeleteSegmentToolStripMenuItem.Click
        DataGridViewSEG.EndEdit()
        Dim useSeg As Integer = _myOwner.Host.GetPTN_USE_SEG(PARA_VER, _ptnInfo.CurrentPattern)
        ' A segment past the used ones is ignored silently, unlike insert. The start and end given
        ' to segmentDel are the same, so exactly one segment is removed.
        If _ptnInfo.CurrentSegment > useSeg Then Exit Sub
        If _myOwner.Host.NeptuneMsgBox(My.Resources.MSG_Q_SEGDEL, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) = MsgBoxResult.Cancel Then Exit Sub

        segmentDel(_ptnInfo.CurrentSegment, _ptnInfo.CurrentSegment)
        _myOwner.ModifiedPTNData()
        RefresheDataGridview(False)
    End Sub
#End Region

#Region "表示"
    Private Sub AllSegmentToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AllSegmentToolStripMenuItem.Click
        ' Column widths follow the menu's new check state.
        setSEG_ColWidth(AllSegmentToolStripMenuItem.Checked)
    End Sub

    Private Sub DisableTimeEventToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DisableTimeEventToolStripMenuItem.Click
        ' The setting is saved and the grid repainted. RowPostPaint reads this menu's check state
        ' to decide whether to draw time events.
        PatternSetting.TimeEventVisible = DisableTimeEventToolStripMenuItem.Checked
        DataGridViewSEG.Refresh()
    End Sub

    Private Sub DispPVEvent_ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DispPVEvent_ToolStripMenuItem.Click
        PatternSetting.PVEventVisible = DispPVEvent_ToolStripMenuItem.Checked
        ' The setting is saved, and the same check state is passed on to setVisiblePVEvent.
        setVisiblePVEvent(DispPVEvent_ToolStripMenuItem.Checked)
    End Sub

    ''' <summary>
    ''' パターン表示の色設定
    ''' </summary>
    Private Sub ProgramPatternToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProgramPatternToolStripMenuItem.Click
        Using dialog As New OptionDialog
            dialog.PatternSettings = PatternSetting
            ' On OK, the background colour is read back from PatternSetting and applied to the
            ' segment columns of row 0, and the grid is repainted for the line colours.
            If dialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                setTSPBackColor(System.Drawing.Color.FromArgb(PatternSetting.BackColor))
                DataGridViewSEG.Refresh()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' グラフ行(行0)に目盛、目標値の線、タイムイベントを描く
    ''' </summary>
    Private Sub DataGridViewSEG_RowPostPaint(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs) Handles DataGridViewSEG.RowPostPaint
        ' Only the graph row is decorated. It needs the owner, the graph list and at least one
        ' segment value column.
        If e.RowIndex <> DataGridViewSEGRow.ROW_GRAPH OrElse IsNothing(_myOwner) OrElse IsNothing(GraphDataCol) Then Exit Sub
        If DataGridViewSEG.ColumnCount <= DataGridViewSEGCol.COL_VALUE Then Exit Sub

        DrawScale(e, 0)
        DrawGraph(GraphDataCol, e, System.Drawing.Color.FromArgb(PatternSetting.Line1Color), 2, Drawing2D.DashStyle.Solid)
        ' The second line, dashed, is drawn only when PRG_PTN2_TRA is above 0.
        If _ptnInfo.PRG_PTN2_TRA > 0 Then
            DrawGraph(GraphDataCol2, e, System.Drawing.Color.FromArgb(PatternSetting.Line2Color), 2, Drawing2D.DashStyle.Dash)
        End If

        If Not DisableTimeEventToolStripMenuItem.Checked Then Exit Sub
        Dim maxTimeEvent As Integer = _myOwner.getMaxTimeEvent()
        ' With no time events configured, only the scale and lines are drawn.
        If maxTimeEvent = 0 Then Exit Sub
        DrawTIME(e, 0)
        ' Every used segment with a positive time draws each event n on lane n - 1. For example,
        ' segment time 300 with on 60 and off 0 gives a bar from 60 to 300. With on 400 and off 0,
        ' off becomes 300, and the event is skipped.
        For seg As Integer = 1 To _ptnInfo.PTN_USE_SEG
            Dim segTime As Single = GetSegmentValue("PNO_SEG_TIME", seg)
            If segTime <= 0 Then Continue For
            For n As Integer = 1 To maxTimeEvent
                ' オン時刻からオフ時刻(0 またはセグメント時間を超える時はセグメントの終わり)まで
                Dim onTime As Single = GetSegmentValue("PNO_SEG_TON" & n.ToString, seg)
                Dim offTime As Single = GetSegmentValue("PNO_SEG_TOF" & n.ToString, seg)
                If offTime <= 0 OrElse offTime > segTime Then offTime = segTime
                If onTime < 0 OrElse onTime >= offTime Then Continue For
                DrawTimeEvent(seg, segTime, onTime, offTime, n - 1, e, System.Drawing.Color.FromArgb(PatternSetting.TimeEventColor))
            Next
        Next
    End Sub

    ''' <summary>
    ''' The first segment column on screen: Mono does not freeze the name and unit columns, so its
    ''' FirstDisplayedScrollingColumnIndex starts at 0 where the drawing expects the first SEG column.
    ''' </summary>
    Private ReadOnly Property FirstScrollingColumnIndex() As Integer
        Get
            ' Math.Max keeps the index at COL_VALUE or above. For example, a reported 0 gives
            ' COL_VALUE, while 7 stays 7.
            Return Math.Max(DataGridViewSEG.FirstDisplayedScrollingColumnIndex, DataGridViewSEGCol.COL_VALUE)
        End Get
    End Property

    ''' <summary>
    ''' Returns -1 when the name has no parameter number, the read fails, or the text does not
    ''' parse. In RowPostPaint, a -1 segment time skips the segment, a -1 on time skips the event,
    ''' and a -1 off time becomes the segment end.
    ''' </summary>
    Private Function GetSegmentValue(ByVal keyName As String, ByVal seg As Integer) As Single
        Dim pno As Integer = 0
        Dim data As String = String.Empty
        Dim value As Single = -1
        ' AndAlso skips the read when the name lookup fails. Values always come from the current
        ' pattern.
        If _myOwner.Host.PAR_GetParameterNoByName(keyName, pno, PARA_VER) AndAlso _
           _myOwner.Host.PTN_GetParameter(pno, data, PARA_VER, , _ptnInfo.CurrentPattern, seg) Then
            If Not Single.TryParse(Trim(data), value) Then value = -1
        End If
        Return value
    End Function
#End Region

End Class

Imports jp.co.welbetor.[is].LL50A.L5A_MNG

''' <summary>
''' パラメータビュー画面: シートとメニューのツリー、メニューのグループのタブ、パラメータのグリッド。
''' 表示と入力の処理は Base(MyOwner)の編集処理が行う。
''' </summary>
Public Class ParameterForm

#Region "プロパティ"
    ''' <summary>
    ''' Every display and input step is delegated to this object, and Load calls it directly, so it
    ''' must be set before the form is shown.
    ''' </summary>
    Public Property MyOwner As Base
    Public Property MDI As IL5A_Host
    Public WriteOnly Property NeptResource As IL5A_Host.NeptuneResource
        Set(ByVal value As IL5A_Host.NeptuneResource)
            _nept = value
        End Set
    End Property
    Private _nept As IL5A_Host.NeptuneResource
    Public Property PARA_VER As String
    Public Property ParaData As L5A_DataParameter
    Public IrelayBackColor As Integer
    Public DRegBackColor As Integer
    ''' <summary>
    ''' Line colours of the two SP-PTN graph lines. A fully transparent value (alpha 0, as an unset
    ''' Color has) falls back to red and blue in RowPostPaint.
    ''' </summary>
    Public SPPTNLP1Color As Color
    Public SPPTNLP2Color As Color

    ''' <summary>入力レベル。表示中に変わった時は表示し直す</summary>
    Public Property LEVL_PARA As Integer
        Get
            Return _levlPara
        End Get
        Set(ByVal value As Integer)
            ' The value is stored first, because SetTitle and TreeViewSetting read _levlPara.
            ' Before the handle exists, Load builds the view itself, and once closing has begun
            ' nothing is refreshed. reLoadFlg makes TreeViewSetting reselect the current menu and
            ' tab.
            _levlPara = value
            If IsHandleCreated AndAlso Not CloseFlg Then
                SetTitle()
                reLoadFlg = True
                TreeViewSetting()
                reLoadFlg = False
            End If
        End Set
    End Property
    Private _levlPara As Integer

    ''' <summary>表示するシート(メニューとパラメータ)</summary>
    Public _Parameter As Parameter()
    Public Property Parameter As Parameter()
        Get
            Return _Parameter
        End Get
        Set(ByVal value As Parameter())
            ' Only stored here: the tree reflects a new array on the next TreeViewSetting call.
            _Parameter = value
        End Set
    End Property

    ''' <summary>ホストの状態。設定し直すと入力モード(IME)を反映する</summary>
    Public Property L5AStatus As IL5A_Host.L5AStatus
        Get
            Return _l5aStatus
        End Get
        Set(ByVal value As IL5A_Host.L5AStatus)
            _l5aStatus = value
            ' Nothing leaves the grid's IME mode as it was. Otherwise DisableImeMode chooses
            ' Disable, and anything else chooses NoControl.
            If _l5aStatus IsNot Nothing Then
                DataGridView1.ImeMode = If(_l5aStatus.DisableImeMode, ImeMode.Disable, ImeMode.NoControl)
            End If
        End Set
    End Property
    Private _l5aStatus As IL5A_Host.L5AStatus

    ''' <summary>入力レベルの名称(PNO_LEVL_PARAMETER の選択項目)</summary>
    Public paraDispLevl() As IL5A_Host.SelectionItem
    ''' <summary>
    ''' Set at FormClosing. After that, timer reloads and level changes no longer touch the view.
    ''' </summary>
    Public CloseFlg As Boolean
    ''' <summary>
    ''' Set by CellValidating when a normal grid value is accepted, then consumed by CellValidated
    ''' to start one reload. TreeViewSetting clears it.
    ''' </summary>
    Public UpdateFlg As Boolean
    ''' <summary>
    ''' True only while the LEVL_PARA setter rebuilds the tree, so the previous menu and tab are
    ''' selected again.
    ''' </summary>
    Public reLoadFlg As Boolean
    Public MdiCloseCommandFlg As Boolean
    Public WizardResult As MsgBoxResult = MsgBoxResult.No
#End Region

#Region "表示中のメニュー"
    ''' <summary>
    ''' Indices into _Parameter and its menuPara for the shown menu. A _sheet of -1 means no menu,
    ''' and most handlers return early in that case.
    ''' </summary>
    Private _sheet As Integer = -1
    Private _menu As Integer = -1
    ''' <summary>
    ''' Groups of the shown menu from MyOwner.GetMenuGroups, one per tab. Nothing means a single
    ''' "Group1" tab.
    ''' </summary>
    Private _groups As GroupInformation()
    ''' <summary>
    ''' True only while the program menu's second tab (SEG) is shown.
    ''' </summary>
    Private _spMode As Boolean
    ''' <summary>グリッドの行ごとのパラメータ(ドラッグの判定に使う)</summary>
    Private _rowInfo As ParameterInfomation()
    Private _keys As String()
    ''' <summary>
    ''' Index in the menu's paraInfo of the parameter under the current cell. A value of -1 makes
    ''' validation, edit-control setup and key handling do nothing.
    ''' </summary>
    Private _parameterIndex As Integer = -1
    ''' <summary>
    ''' Group of the current cell. In SEG mode it comes from the column, not from the tab.
    ''' </summary>
    Private _editGroup As Integer
    Private TextEditCtrl As DataGridViewTextBoxEditingControl
    Private CBoxEditCtrl As DataGridViewComboBoxEditingControl
    ''' <summary>
    ''' Passed to MyOwner's KeyDown handling. While it is True, KeyPress filtering is skipped.
    ''' </summary>
    Private blnKeyCtrlFlg As Boolean
    ''' <summary>
    ''' True while the tabs are rebuilt. The SelectedIndexChanged and CellEnter events raised by
    ''' Clear and Add are then ignored, so ShowGroup never runs on a half-built tab set.
    ''' </summary>
    Private _showing As Boolean
#End Region

    ''' <summary>
    ''' Order matters here. paraDispLevl must exist before SetTitle, and selecting a node in
    ''' TreeViewSetting raises AfterSelect, which builds the tabs and grid.
    ''' </summary>
    Private Sub ParameterForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        SplitContainer1.SplitterDistance = 180
        MyOwner.DataGridViewDefaultSetting(DataGridView1)
        Dim levels As IL5A_Host.SelectionItem() = Nothing
        ' If the host call fails or returns no names, the enum member names are used as both Item
        ' and DispItem.
        If MyOwner.Host.PAR_GetALLSelectionNamesByName("PNO_LEVL_PARAMETER", levels, PARA_VER) AndAlso levels IsNot Nothing AndAlso levels.Length > 0 Then
            paraDispLevl = levels
        Else
            paraDispLevl = [Enum].GetNames(GetType(IL5A_Host.LEVL_PARAMETER)).Select(Function(n) New IL5A_Host.SelectionItem With {.Item = n, .DispItem = n}).ToArray()
        End If
        SetTitle()
        TreeViewSetting()
        BottomDispSetting()
    End Sub

    Private Sub SetTitle()
        ' GetDispLevl is treated as one-based, so display level 1 reads paraDispLevl(0). Any
        ' out-of-range level gives an empty name in the title.
        Dim level As Integer = MyOwner.GetDispLevl(_levlPara) - 1
        Dim name As String = If(paraDispLevl IsNot Nothing AndAlso level >= 0 AndAlso level < paraDispLevl.Length, paraDispLevl(level).Item, String.Empty)
        Text = Replace(My.Resources.FORM_TITLE, "@LEVLDATA@", name)
    End Sub

    ''' <summary>
    ''' シートとメニューのツリーを作る。再読込(reLoadFlg)の時は表示中のメニューを選び直す。
    ''' </summary>
    Public Sub TreeViewSetting()
        ' The current sheet, menu and tab are captured before Clear, because selecting the new
        ' nodes changes them through AfterSelect.
        Dim sheet As Integer = _sheet, menu As Integer = _menu, tab As Integer = TabGroup.SelectedIndex
        Dim level As Integer = MyOwner.GetDispLevl(_levlPara)
        Dim selectNode As TreeNode = Nothing
        TreeViewMenu.BeginUpdate()
        TreeViewMenu.Nodes.Clear()
        If _Parameter IsNot Nothing Then
            For s As Integer = 0 To _Parameter.Length - 1
                Dim sheetNode As TreeNode = TreeViewMenu.Nodes.Add(_Parameter(s).sheetName)
                If _Parameter(s).menuPara Is Nothing Then Continue For
                For m As Integer = 0 To _Parameter(s).menuPara.Length - 1
                    Dim menuPara As MenuParameter = _Parameter(s).menuPara(m)
                    If menuPara.paraInfo Is Nothing Then Continue For
                    ' Menus without paraInfo, and menus the host skips at this level, get no node.
                    ' A sheet still gets its node even when none of its menus remain.
                    If Not MyOwner.Host.PAR_IsNotSkipPara(menuPara.paramNo, menuPara.MenuAttrib, level, PARA_VER) Then Continue For
                    Dim node As TreeNode = sheetNode.Nodes.Add(MyOwner.GetMenuDispName(menuPara))
                    ' AfterSelect reads {sheet, menu} from the Tag. Sheet nodes have no Tag, so
                    ' selecting one does nothing.
                    node.Tag = New Integer() {s, m}
                    ' The first menu node is the default. On reload, the node matching the old
                    ' position replaces it: with sheet 1 and menu 2 shown, node (0,0) is taken
                    ' first, then (1,2) overrides it.
                    If selectNode Is Nothing OrElse (reLoadFlg AndAlso s = sheet AndAlso m = menu) Then selectNode = node
                Next
            Next
        End If
        TreeViewMenu.ExpandAll()
        TreeViewMenu.EndUpdate()
        ' Reset so that events stay ignored until AfterSelect sets a real position. If there is no
        ' menu node to select, it stays -1 and the view stays empty.
        _sheet = -1
        If selectNode IsNot Nothing Then
            TreeViewMenu.SelectedNode = selectNode
            ' The old tab is restored only after AfterSelect has rebuilt the tabs, and only if
            ' that index still exists.
            If reLoadFlg AndAlso tab >= 0 AndAlso tab < TabGroup.TabCount Then TabGroup.SelectedIndex = tab
        End If
        ' Cleared so that a validation left over from the old view does not trigger a reload of
        ' the new one.
        UpdateFlg = False
    End Sub

    ''' <summary>
    ''' 画面下部の表示(操作の案内)と入力モード
    ''' </summary>
    Public Sub BottomDispSetting()
        StatusLabel.Text = My.Resources.TOOLTIP_TEXT
        ' Assigning the property to itself reapplies the IME mode to the grid.
        L5AStatus = _l5aStatus
    End Sub

    Private Sub TreeViewMenu_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles TreeViewMenu.AfterSelect
        Dim pos As Integer() = TryCast(e.Node.Tag, Integer())
        If pos Is Nothing Then Return
        _sheet = pos(0)
        _menu = pos(1)
        Dim menuPara As MenuParameter = _Parameter(_sheet).menuPara(_menu)
        _groups = MyOwner.GetMenuGroups(_Parameter, _sheet, _menu)
        _showing = True
        TabGroup.TabPages.Clear()
        ' The program menu always gets exactly two tabs, START and SEG, whatever its groups are.
        If menuPara.MenuName = "PNO_MENU_PROG" Then
            TabGroup.TabPages.Add(Base.SPPTN_START)
            TabGroup.TabPages.Add(Base.SPPTN_SEG)
        ElseIf _groups Is Nothing Then
            TabGroup.TabPages.Add("Group1")
        Else
            For Each g As GroupInformation In _groups
                TabGroup.TabPages.Add("Group" & g.GroupNum.ToString())
            Next
        End If
        _showing = False
        ' Copying needs at least two groups and is not offered for the program menu.
        ToolStripButtonCopy.Enabled = _groups IsNot Nothing AndAlso _groups.Length > 1 AndAlso menuPara.MenuName <> "PNO_MENU_PROG"
        ShowGroup()
    End Sub

    Private Sub TabGroup_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TabGroup.SelectedIndexChanged
        If Not _showing Then ShowGroup()
    End Sub

    ''' <summary>選択中のタブのグループ番号</summary>
    Private ReadOnly Property GroupNum As Integer
        Get
            ' Without group information, the group number is the tab index plus 1, and never below
            ' 1. Tab 0 gives 1, and no selection (-1) also gives 1.
            If _groups Is Nothing OrElse TabGroup.SelectedIndex < 0 OrElse TabGroup.SelectedIndex >= _groups.Length Then Return Math.Max(TabGroup.SelectedIndex + 1, 1)
            Return _groups(TabGroup.SelectedIndex).GroupNum
        End Get
    End Property

    ''' <summary>
    ''' 選択中のメニューのグループをグリッドに表示する。プログラムメニューのSEGタブはSEGの表とグラフ
    ''' </summary>
    Private Sub ShowGroup()
        If _sheet < 0 Then Return
        Dim menuPara As MenuParameter = _Parameter(_sheet).menuPara(_menu)
        Dim sheetNo As Integer = _Parameter(_sheet).sheetIndex
        ' The current parameter and labels are cleared; the next CellEnter fills them again.
        _parameterIndex = -1
        LblSettingRange.Text = String.Empty
        LblInitValue.Text = String.Empty
        ' SEG mode means the program menu with tab index 1 selected.
        _spMode = menuPara.MenuName = "PNO_MENU_PROG" AndAlso TabGroup.SelectedIndex = 1
        If _spMode Then
            MyOwner.SPPTNDataGridViewSetting(DataGridView1, menuPara, sheetNo, _menu)
            _rowInfo = Nothing
            DataGridView1.ClearSelection()
        Else
            MyOwner.DataGridViewDefaultSetting(DataGridView1)
            MyOwner.DataGridViewSetting(menuPara.paraInfo, sheetNo, _menu, GroupNum, DataGridView1, _keys)
            ' Each row key is mapped to its ParameterInfomation for drag checks. A key that
            ' GetParameterIndex does not find (negative index) falls back to entry 0.
            _rowInfo = _keys.Select(Function(k) menuPara.paraInfo(Math.Max(MyOwner.GetParameterIndex(menuPara.paraInfo, k), 0))).ToArray()
        End If
    End Sub

#Region "グリッドの編集"
    ''' <summary>
    ''' SEGの表のセルのグループ番号(列 SEGn → グループ n+1)と、グループ内の位置(0から)。SEGでなければ False
    ''' </summary>
    Private Function GetSPPTNCell(ByVal col As Integer, ByVal row As Integer, ByRef group As Integer, ByRef position As Integer) As Boolean
        ' The first row with a Tag marks the start of the SEG data. Rows above it, including graph
        ' row 0, and columns 0 and 1 are not SEG cells.
        Dim first As Integer = -1
        For r As Integer = 0 To DataGridView1.RowCount - 1
            If DataGridView1.Rows(r).Tag IsNot Nothing Then first = r : Exit For
        Next
        If first < 0 OrElse row < first OrElse col < 2 Then Return False
        ' The group is the column index itself and the position counts from the first data row.
        ' For example, column 3 at row first + 4 gives group 3, position 4.
        group = col
        position = row - first
        Return True
    End Function

    Private Sub DataGridView1_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        If _sheet < 0 OrElse _showing Then Return
        Dim menuPara As MenuParameter = _Parameter(_sheet).menuPara(_menu)
        Dim initValue As String = String.Empty, range As String = String.Empty
        Dim row As Integer = e.RowIndex
        ' Defaults for normal mode: the group comes from the tab and the row from the grid.
        ' GetSPPTNCell overwrites both in SEG mode.
        _editGroup = GroupNum
        _parameterIndex = -1
        ' For a SEG cell that is not data, _parameterIndex stays -1, so no editing handler acts on
        ' it.
        If _spMode AndAlso Not GetSPPTNCell(e.ColumnIndex, e.RowIndex, _editGroup, row) Then Return
        ' MyOwner fills in the range, the initial value and _parameterIndex. On failure, all three
        ' are cleared here.
        If MyOwner.DataGridView_CellEnter(e, row, menuPara.paraInfo, _Parameter(_sheet).sheetIndex, _menu, _editGroup, initValue, range, _parameterIndex) Then
            LblSettingRange.Text = range
            LblInitValue.Text = initValue
        Else
            _parameterIndex = -1
            LblSettingRange.Text = String.Empty
            LblInitValue.Text = String.Empty
        End If
    End Sub

    Private Sub DataGridView1_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        If _sheet < 0 OrElse _parameterIndex < 0 Then Return
        Dim menuPara As MenuParameter = _Parameter(_sheet).menuPara(_menu)
        Dim result As Base.CellValidatingResult = MyOwner.DataGridView_CellValidating(sender, e, menuPara.paraInfo(_parameterIndex))
        If result = Base.CellValidatingResult.OK Then
            ' Every accepted value marks the data as modified. A SEG value is applied to the grid
            ' and graph at once, while other values wait for the timer reload.
            If ParaData IsNot Nothing Then ParaData.Modified = True
            If _spMode Then
                MyOwner.SPPtnChangeProcess(MyOwner._SPGraphData, _Parameter(_sheet).menuPara(_menu).paraInfo, _parameterIndex, _Parameter(_sheet).sheetIndex, _menu, _editGroup, menuPara.MenuName, DataGridView1)
            Else
                ' 他のパラメータの表示(小数点位置など)が変わることがあるので、検証の後で表示し直す
                UpdateFlg = True
            End If
        End If
    End Sub

    Private Sub DataGridView1_CellValidated(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellValidated
        If UpdateFlg Then
            ' Cleared before starting, so each accepted value starts exactly one reload. The
            ' reload runs after the grid's validation events have returned.
            UpdateFlg = False
            UpdateTimer.Start()
        End If
    End Sub

    ''' <summary>書込んだ後、メニューのパラメータを読み直して表示する(選択中のセルは残す)</summary>
    Private Sub UpdateTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles UpdateTimer.Tick
        ' Stopped first so each Start gives a single reload.
        UpdateTimer.Stop()
        If _sheet < 0 OrElse CloseFlg Then Return
        ' ShowGroup rebuilds the rows, so the current cell is saved here. It is restored only if
        ' that row still exists.
        Dim cell As Point = DataGridView1.CurrentCellAddress
        ' The menu's paraInfo is replaced with freshly read display parameters, so derived
        ' displays such as decimal positions follow the new value.
        _Parameter(_sheet).menuPara(_menu).paraInfo = MyOwner.GetDispMenuParameter(_Parameter(_sheet).menuPara(_menu).MenuName)
        ShowGroup()
        If cell.Y >= 0 AndAlso cell.Y < DataGridView1.RowCount AndAlso cell.X >= 0 Then DataGridView1.CurrentCell = DataGridView1(cell.X, cell.Y)
    End Sub

    Private Sub DataGridView1_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        If _sheet < 0 OrElse _parameterIndex < 0 Then Return
        Dim para As ParameterInfomation = _Parameter(_sheet).menuPara(_menu).paraInfo(_parameterIndex)
        MyOwner.DataGridView_EditingControlShowing(sender, e, para, TextEditCtrl, CBoxEditCtrl)
        ' The grid reuses one editing control for many cells. Removing the handlers before adding
        ' them keeps one subscription of each.
        If TypeOf e.Control Is DataGridViewTextBoxEditingControl Then
            RemoveHandler TextEditCtrl.KeyDown, AddressOf TextEditCtrl_Keydown
            RemoveHandler TextEditCtrl.KeyPress, AddressOf TextEditCtrl_KeyPress
            RemoveHandler TextEditCtrl.TextChanged, AddressOf TextEditCtrl_TextChanged
            AddHandler TextEditCtrl.KeyDown, AddressOf TextEditCtrl_Keydown
            AddHandler TextEditCtrl.KeyPress, AddressOf TextEditCtrl_KeyPress
            AddHandler TextEditCtrl.TextChanged, AddressOf TextEditCtrl_TextChanged
        End If
    End Sub

    Private Sub TextEditCtrl_Keydown(ByVal sender As Object, ByVal e As KeyEventArgs)
        MyOwner.TextEditCtrl_Keydown(sender, e, blnKeyCtrlFlg)
    End Sub

    Private Sub TextEditCtrl_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        ' No filtering when KeyDown has set the flag or when the cell has no parameter.
        If blnKeyCtrlFlg OrElse _parameterIndex < 0 Then Return
        MyOwner.TextEditCtrl_KeyPress(sender, e, _Parameter(_sheet).menuPara(_menu).paraInfo(_parameterIndex))
    End Sub

    Private Sub TextEditCtrl_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        If _parameterIndex < 0 Then Return
        MyOwner.TextEditCtrl_TextChanged(sender, e, _Parameter(_sheet).menuPara(_menu).paraInfo(_parameterIndex))
    End Sub

    Private Sub DataGridView1_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        ' Grid data errors are handled by not throwing the exception.
        e.ThrowException = False
    End Sub

    Private Sub DataGridView1_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles DataGridView1.DragOver
        ' Drops are refused when no menu is shown or in SEG mode, where _rowInfo is Nothing.
        If _sheet < 0 OrElse _rowInfo Is Nothing Then
            e.Effect = DragDropEffects.None
            Return
        End If
        MyOwner.DataGridView_DragOver(sender, e, _rowInfo, _Parameter(_sheet).sheetIndex, _menu, GroupNum)
    End Sub

    Private Sub DataGridView1_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles DataGridView1.DragDrop
        MyOwner.DataGridView_DragDrop(sender, e, TextEditCtrl)
    End Sub

    ''' <summary>SEGの表の1行目(空行)にSP-PTNグラフを描く</summary>
    Private Sub DataGridView1_RowPostPaint(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs) Handles DataGridView1.RowPostPaint
        ' Drawn only after row 0 in SEG mode, when column widths are known and a scrolling column
        ' is on screen.
        If e.RowIndex <> 0 OrElse Not _spMode OrElse MyOwner.SPPTNDataGridViewColWidths Is Nothing OrElse DataGridView1.FirstDisplayedScrollingColumnIndex < 0 Then Return
        ' A VB upper bound of Columns.Count gives one extra element that stays False. With 10
        ' columns, indices run 0 to 10.
        Dim displayed(DataGridView1.Columns.Count) As Boolean
        For c As Integer = 0 To DataGridView1.Columns.Count - 1
            displayed(c) = DataGridView1.Columns(c).Displayed
        Next
        ' the frozen columns (name, unit) are not scrolling columns
        Dim frozen As Integer = DataGridView1.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Frozen).Select(Function(c) c.Index + 1).DefaultIfEmpty(0).Max()
        ' frozen is the last frozen index plus 1: frozen columns 0 and 1 give 2, and none gives 0.
        ' The first graph column is never a frozen one.
        Dim first As Integer = Math.Max(DataGridView1.FirstDisplayedScrollingColumnIndex, frozen)
        Using pen1 As New Pen(If(SPPTNLP1Color.A = 0, Color.Red, SPPTNLP1Color), 2), pen2 As New Pen(If(SPPTNLP2Color.A = 0, Color.Blue, SPPTNLP2Color), 2)
            ' The hidden width of the partly scrolled first column shifts the graph left to match
            ' the cells.
            MyOwner.DrawSPGraph(MyOwner._SPGraphData, e.Graphics, pen1, pen2, DataGridView1.Font, first,
                                DataGridView1.FirstDisplayedScrollingColumnHiddenWidth, Point.Empty, MyOwner.SPPTNDataGridViewColWidths, displayed)
        End Using
    End Sub
#End Region

#Region "印刷・コピー"
    ''' <summary>
    ''' One handler serves both items. Comparing the sender with the preview item chooses between
    ''' preview and print.
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PrintToolStripMenuItem.Click, PrintPreviewToolStripMenuItem.Click
        If _sheet < 0 Then Return
        Dim menuPara As MenuParameter = _Parameter(_sheet).menuPara(_menu)
        ' プログラムメニューは全グループ(START と SEG)を印刷する(0)
        MyOwner.PrintParameterGropu(menuPara.MenuName, If(menuPara.MenuName = "PNO_MENU_PROG", 0, GroupNum), Object.ReferenceEquals(sender, PrintPreviewToolStripMenuItem))
    End Sub

    ''' <summary>
    ''' グループのコピー(CopyDialog): コピー元のグループの各パラメータの値を、コピー先のグループの同じ位置のパラメータに設定する
    ''' </summary>
    Private Sub ToolStripButtonCopy_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolStripButtonCopy.Click
        If _sheet < 0 OrElse _groups Is Nothing Then Return
        ' Commits a pending edit so its value is in the host before it is copied.
        DataGridView1.EndEdit()
        Dim groupList As List(Of String) = _groups.Select(Function(g) g.GroupNum.ToString()).ToList()
        ' The dialog starts on the current tab, or on 0 when no tab is selected.
        Using dialog As New CopyDialog(Math.Max(TabGroup.SelectedIndex, 0), groupList)
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim host As IL5A_Host = MyOwner.Host
            Dim sheetNo As Integer = _Parameter(_sheet).sheetIndex
            Dim level As Integer = MyOwner.GetDispLevl(_levlPara)
            Dim source As Integer = CInt(dialog.CopySource)
            ' Positions are read from 1 upward until the host finds no parameter at that position
            ' in the source group. A source with 5 parameters copies positions 1 to 5 and stops at
            ' 6.
            Dim position As Integer = 1
            Dim srcKey As String = String.Empty
            While host.PAR_GetParaInfoByScreen(sheetNo, _menu, source, level, position, 0, srcKey, 0, PARA_VER)
                Dim srcPno As Integer = -1, value As String = String.Empty
                ' For each target group, the parameter at the same position receives the value
                ' only if the host accepts it for that parameter. Rejected or missing targets are
                ' skipped without a message.
                If host.PAR_GetParameterNoByName(srcKey, srcPno, PARA_VER) AndAlso host.PAR_GetParameter(srcPno, value, PARA_VER) Then
                    For Each target As String In dialog.CopyTargetIndexList
                        Dim dstKey As String = String.Empty, dstPno As Integer = -1
                        If host.PAR_GetParaInfoByScreen(sheetNo, _menu, CInt(target), level, position, 0, dstKey, 0, PARA_VER) AndAlso
                           host.PAR_GetParameterNoByName(dstKey, dstPno, PARA_VER) AndAlso host.PAR_IsNotLimitPara(dstPno, value, PARA_VER) Then
                            host.PAR_SetParameter(dstPno, value, PARA_VER)
                        End If
                    Next
                End If
                position += 1
            End While
        End Using
        ' The data is marked modified and reloaded even when nothing was written.
        If ParaData IsNot Nothing Then ParaData.Modified = True
        UpdateTimer.Start()
    End Sub
#End Region

    Private Sub ParameterForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' When the MDI parent closes the form, the wizard save question is not asked.
        MdiCloseCommandFlg = (e.CloseReason = CloseReason.MdiFormClosing)
        WizardResult = MsgBoxResult.No
        If _l5aStatus IsNot Nothing AndAlso _l5aStatus.OnWizard AndAlso Not MdiCloseCommandFlg Then
            ' Asked only during a wizard. Yes sets _WizardSave before the save event is raised.
            WizardResult = MyOwner.Host.NeptuneMsgBox(My.Resources.MSG_Q_WIZARD_SAVE, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            If WizardResult = MsgBoxResult.Yes Then
                MyOwner._WizardSave = True
                MyOwner.RaiseSaveWizard()
            End If
        End If
        ' Set last. From here on, the timer reload and the LEVL_PARA refresh no longer touch the
        ' closing form.
        CloseFlg = True
    End Sub

End Class

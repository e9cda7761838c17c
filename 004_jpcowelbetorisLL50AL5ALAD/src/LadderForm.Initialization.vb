' Builds and wires the editing and monitoring user interface of the ladder window: menu item
' arrays, the command palette tool strip with per-command cursors, the status strips, the run/stop
' mode combo box and the wait timers. InitLadderProgramForm and InitLadderMonitor are the two
' entry points, and each calls its own Init helpers in sequence. Several helpers take a strip
' ByRef and replace it with a new instance, so the form's field must be passed in and only used
' after the call returns. The palette number array, the button array and the image list are
' matched by index. GetPostingDregNameList collects the distinct symbol or comment names that
' appear in the ladder cells.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_FIL
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.IO
Imports System.Runtime.InteropServices


Partial Public Class LadderForm
    Inherits System.Windows.Forms.Form


#Region "Events"


#Region "Events"
''' <summary>
''' SizeChanged
''' </summary>
''' <param name="sender"></param>
''' <param name="e"></param>
''' <remarks></remarks>
Private Sub LadderForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
    ' Any open inline input box is removed when the form size changes, so an edit in progress is
    ' discarded rather than left over a cell that has moved.
    Call DeleteInputTextBox()
End Sub

''' <summary>
''' Resize event
''' </summary>
''' <param name="sender"></param>
''' <param name="e"></param>
''' <remarks></remarks>
Private Sub LadderForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    ' Resize fires during construction as well, so message pumping is skipped until the form has
    ' been shown.
    If _IsShowned = False Then Exit Sub
    Try
        ' DoEvents lets pending paint messages run during a resize drag, and any exception it
        ' raises is ignored so that resizing never fails.
        Application.DoEvents()
    Catch ex As Exception

    End Try
End Sub
#End Region


#End Region

#Region "Method"

#Region "LadderProgramForm"
''' <summary>
''' Ladder Program Formの初期化
''' </summary>
''' <remarks></remarks>
Private Sub InitLadderProgramForm()
    ' The menu and edit lists must be filled before the SetEnabled calls that follow them.
    Call InitLadderProgramFormMenuStrip()
    Call SetEnabledLadderProgramMenuBar(True)
    Call InitLadderProgramFormEditToolStrip()
    Call SetEnabledLadderProgramEditToolBar(True)
    ' The tool strip field is replaced inside this call, so it has to run before
    ' HOST.JoinToolStrip receives that field.
    Call InitLadderProgramFormToolStrip(LadderProgramForm_ToolStrip)
    HOST.JoinToolStrip(LadderProgramForm_ToolStrip)
    ' The status strip field is created here and only then added to Controls, and its SizeChanged
    ' handler reads this same field.
    Call InitLadderProgramFormStatusStrip(LadderProgramForm_StatusStrip)
    Me.Controls.Add(LadderProgramForm_StatusStrip)
    Call InitShortCutMenu_Ladder(ShortCutMenu_Ladder)
    GridLadder.AllowDrop = True
    GridLadder.SelectionMode = DataGridViewSelectionMode.RowHeaderSelect
    Call SetAutoComplete(_paraVer)
    Me.Text = My.Resources.LadderProgramForm
    '初期はオーバライトに設定
    _editMode = GridEditMode.overWrite
    ' Starts in overwrite mode with editing allowed, so a freshly opened program can be edited at
    ' once.
    CanEditFlg = True
End Sub

#Region "ToolStrip"
''' <summary>
''' Ladder Program Form MenuStripの初期化
''' </summary>
''' <remarks></remarks>
Private Sub InitLadderProgramFormMenuStrip()
    ' Eighteen slots (0 to 17) are filled in a fixed order, so any code that indexes this array
    ' depends on these positions.
    ReDim LadProg_MenuBarList(17)
    LadProg_MenuBarList(0) = UndoToolStripMenuItem
    LadProg_MenuBarList(1) = RedoToolStripMenuItem
    LadProg_MenuBarList(2) = CutToolStripMenuItem
    LadProg_MenuBarList(3) = CopyToolStripMenuItem
    LadProg_MenuBarList(4) = PasteToolStripMenuItem
    LadProg_MenuBarList(5) = DeleteToolStripMenuItem
    LadProg_MenuBarList(6) = InsertRowToolStripMenuItem
    LadProg_MenuBarList(7) = DeleteRowToolStripMenuItem
    LadProg_MenuBarList(8) = SelectAllToolStripMenuItem
    LadProg_MenuBarList(9) = FindToolStripMenuItem
    LadProg_MenuBarList(10) = ReplaceToolStripMenuItem
    LadProg_MenuBarList(11) = CommandPaletteToolStripMenuItem
    LadProg_MenuBarList(12) = CommandWindowToolStripMenuItem
    LadProg_MenuBarList(13) = ProgramCheckToolStripMenuItem
    LadProg_MenuBarList(14) = LadderProgramNameToolStripMenuItem
    LadProg_MenuBarList(15) = BurnoutToolStripMenuItem
    LadProg_MenuBarList(16) = ConstantSettingToolStripMenuItem
    LadProg_MenuBarList(17) = OptionsToolStripMenuItem
    ' The command palette and command window items start checked.
    CommandPaletteToolStripMenuItem.CheckState = CheckState.Checked
    CommandWindowToolStripMenuItem.CheckState = CheckState.Checked
End Sub
''' <summary>
''' Ladder Program Form Edit BarButtonの初期化
''' </summary>
''' <remarks></remarks>
Private Sub InitLadderProgramFormEditToolStrip()
    ' Four edit buttons fill slots 0 to 3; the loop below needs every slot filled, because a
    ' Nothing slot would fail at the MergeAction assignment.
    ReDim LadProg_EditToolBarList(3)
    LadProg_EditToolBarList(0) = CutToolStripButton
    LadProg_EditToolBarList(1) = CopyToolStripButton
    LadProg_EditToolBarList(2) = PasteToolStripButton
    LadProg_EditToolBarList(3) = DeleteToolStripButton
    Dim TSButton As ToolStripButton
    For Each TSButton In LadProg_EditToolBarList
        ' With Replace, each button takes the place of the matching item when this strip is merged
        ' into another strip.
        TSButton.MergeAction = MergeAction.Replace
    Next
    Call SetEnabledLadderProgramEditToolBar(True)
End Sub
''' <summary>
''' Ladder Program Form ToolStripの初期化 
''' </summary>
''' <remarks></remarks>
Private Sub InitLadderProgramFormToolStrip(ByRef ladFormToolStrip As ToolStrip)

    ' A new ToolStrip is assigned to the ByRef argument, so the caller's variable receives this
    ' instance and loses its old one.
    ladFormToolStrip = New ToolStrip()

    Call SetCmdPaletteNo(CmdPaletteNo)

    ' One button is made per palette number, and button i uses image i of ImageListPalette, so the
    ' image list order has to follow CmdPaletteNo.
    ReDim CmdPaletteButton(CmdPaletteNo.Length - 1)
    For icount As Integer = 0 To CmdPaletteButton.Length - 1
        ' CmdInfo.Value throws an InvalidOperationException if GetCommandInfo returns no value for
        ' a palette number.
        Dim CmdInfo As Nullable(Of TS_LADDER_COMMAND) = substanceOwner.GetCommandInfo(CmdPaletteNo(icount))
        CmdPaletteButton(icount) = New ToolStripButton()
        With CmdPaletteButton(icount)
            .Name = CmdInfo.Value.CmdNo.ToString
            .Tag = CmdInfo.Value.CmdNo
            ' MatchOnly lets a merge find these buttons without moving them, unlike the edit
            ' buttons, which use Replace.
            .MergeAction = MergeAction.MatchOnly
            .BackColor = Color.Transparent
            .Size = New System.Drawing.Size(16, 16)
            .Image = ImageListPalette.Images.Item(icount)
            .CheckOnClick = True
            .DisplayStyle = ToolStripItemDisplayStyle.Image
            ' The command name is used as a resource key for the tooltip; an unknown key gives
            ' Nothing, so the tooltip is empty.
            .ToolTipText = My.Resources.ResourceManager.GetString(CmdInfo.Value.CmdName)
            AddHandler .Click, AddressOf LadderProgramForm_ToolStripButton_Click
        End With
        ladFormToolStrip.Items.Add(CmdPaletteButton(icount))
    Next
    ' Palette slot 0 is checked and selected, and CmdPaletteNo(0) is 0, which GetCmdPaletteCursol
    ' maps to the default cursor.
    CmdPaletteButton(0).Checked = True
    SelectCmdNo = 0
    custom_ladder_name = String.Empty

End Sub
#End Region

#Region "StatusStrip"

Private Sub InitLadderProgramFormStatusStrip(ByRef ladFormStatusStrip As StatusStrip)
    '左端スペーサー
    lblLeftPadding = GetInitStatusLabel()
    lblLeftPadding.Text = String.Empty
    lblLeftPadding.AutoSize = False
    'ステップラベル
    lblStep_lbl = GetInitStatusLabel()
    lblStep_lbl.Text = My.Resources.StepNum_String
    '現在のステップ番号
    lblNowStep = GetInitStatusLabel()
    '区切り文字
    lblSlash_lbl = GetInitStatusLabel()
    lblSlash_lbl.Text = My.Resources.StepNumDelemiter
    '最大のステップ番号
    lblMaxStep = GetInitStatusLabel()

    ' The current step shown is the step count of the first two canvas entries plus one; for
    ' example, 10 and 5 give 16.
    Dim LadderTotalCount As Integer = _LadderCampasData(0).StepNum + _LadderCampasData(1).StepNum + 1
    Call SetStepNumber(LadderTotalCount, _myOwner.LadderData.MaxStepCnt)

    '編集モードラベル
    lblEditMode = GetInitStatusLabel()
    lblEditMode.Text = My.Resources.EditMode_Superscription
    lblEditMode_lbl = GetInitStatusLabel()
    lblEditMode_lbl.Text = My.Resources.EditMode_String

    lblRightBlank = GetInitStatusLabel()
    lblRightBlank.Text = String.Empty
    lblRightBlank.AutoSize = False

    ladFormStatusStrip = New StatusStrip()

    With ladFormStatusStrip

        .Padding = New Padding(0, 0, 0, 0)

        .Items.Add(lblLeftPadding)
        .Items.Add(lblStep_lbl)
        .Items.Add(lblNowStep)
        .Items.Add(lblSlash_lbl)
        .Items.Add(lblMaxStep)
        .Items.Add(lblEditMode_lbl)
        .Items.Add(lblEditMode)
        .Items.Add(lblRightBlank)


        .Dock = DockStyle.Bottom
        .Visible = True

        'グリップ分のサイズを変更
        lblRightBlank.Width = .SizeGripBounds.Width
        lblRightBlank.Height = .SizeGripBounds.Height

        ' Each resize of the strip recalculates the left padding width, which pushes the other
        ' labels to the right edge.
        AddHandler .SizeChanged, AddressOf SetLeftPaddingLabel

    End With

End Sub

Private Sub SetLeftPaddingLabel(ByVal Sender As Object, ByVal e As EventArgs)
    ' These guards allow the handler to fire before the strip field is assigned or before any
    ' items have been added.
    If IsNothing(LadderProgramForm_StatusStrip) Then Exit Sub
    If IsNothing(LadderProgramForm_StatusStrip.Items) Then Exit Sub
    If LadderProgramForm_StatusStrip.Items.Count < 1 Then Exit Sub
    If IsNothing(lblLeftPadding) Then Exit Sub

    Dim totalLabelsWidth As Integer = 0
    '１つ目のラベルはLadderPadding
    For icount As Integer = 1 To LadderProgramForm_StatusStrip.Items.Count - 1
        totalLabelsWidth += LadderProgramForm_StatusStrip.Items(icount).Width
    Next
    ' The sum is clamped to the strip width so the padding never becomes negative; a strip 800
    ' wide with 500 of labels gets 300 of padding, while 900 of labels gives 0.
    If LadderProgramForm_StatusStrip.Width <= totalLabelsWidth Then
        totalLabelsWidth = LadderProgramForm_StatusStrip.Width
    End If
    lblLeftPadding.Width = LadderProgramForm_StatusStrip.Width - totalLabelsWidth

End Sub

''' <summary>
''' ステップ数を表す数値の変更
''' </summary>
''' <param name="newStep">現在のステップ数値</param>
''' <remarks></remarks>
Public Sub SetStepNumber(ByVal newStep As Integer, ByVal maxStep As Integer)
    ' Both values are written as plain decimal text with no formatting.
    lblNowStep.Text = newStep.ToString()
    lblMaxStep.Text = maxStep.ToString()
End Sub

#End Region

#Region "Command Palette"
''' <summary>
''' CmdPaletteNoの初期化
''' </summary>
''' <remarks></remarks>
Private Sub SetCmdPaletteNo(ByRef CmdPaletteNo() As Integer)
    ' The array size comes from the number of names in the PaletteCommand enum, and indexes 0 to
    ' 14 are assigned below, so the enum needs at least 15 names or an assignment goes out of
    ' range.
    ReDim CmdPaletteNo(System.Enum.GetNames(GetType(PaletteCommand)).Length - 1)
    CmdPaletteNo(0) = 0
    CmdPaletteNo(1) = CommKbn_DIFFERENCE
    CmdPaletteNo(2) = 51
    CmdPaletteNo(3) = 52
    CmdPaletteNo(4) = ROW_HEADER_WIDTH
    CmdPaletteNo(5) = 54
    CmdPaletteNo(6) = 4
    CmdPaletteNo(7) = 13
    CmdPaletteNo(8) = 1
    CmdPaletteNo(9) = 5
    CmdPaletteNo(10) = 57
    CmdPaletteNo(11) = 58
    CmdPaletteNo(12) = 55
    CmdPaletteNo(13) = 56
    CmdPaletteNo(14) = 8
End Sub

''' <summary>
''' Get the cursol of the command.
''' </summary>
''' <param name="CommandNo">Commnad No</param>
''' <remarks></remarks>

Private Function GetCmdPaletteCursol(ByVal CommandNo As Integer) As Cursor

    ' Palette number 0 always uses the default cursor, without looking up the command.
    If CommandNo = 0 Then Return New Cursor(Cursors.Default.Handle)

    Dim CmdInfo As Nullable(Of TS_LADDER_COMMAND) = substanceOwner.GetCommandInfo(CommandNo, custom_ladder_name)
    ' The lookup passes custom_ladder_name as well, and an unknown command gets the default
    ' cursor.
    If Not CmdInfo.HasValue Then Return New Cursor(Cursors.Default.Handle)

    Dim cursol As Cursor
    Dim _CommandNo As Integer = 0

    ' A number with no PaletteCommand name borrows the cursor file of number 5.
    If (String.IsNullOrEmpty(System.Enum.GetName(GetType(PaletteCommand), CommandNo))) Then
        _CommandNo = 5
    Else
        _CommandNo = CommandNo
    End If

    Try
        'Set root path name.
        Dim cursolFile As String = CMDPALETTE_CURSOL_FORMAT.Replace(COMMAND_NO, _CommandNo.ToString("000"))

        ' The file is looked for in the Ladder subfolder of the common application data folder.
        Dim filePath As String = IO.Path.Combine(IO.Path.Combine(folderInfo.CommonAppDataFolder, "Ladder"), cursolFile)

        ' A missing file, and any exception, falls back to the default cursor, so a missing
        ' cursor file never stops the palette from working.
        If Not IO.File.Exists(filePath) Then
            cursol = New Cursor(Cursors.Default.Handle)
        Else
            cursol = New Cursor(filePath)
        End If

    Catch ex As Exception
        cursol = New Cursor(Cursors.Default.Handle)
    End Try

    Return cursol
End Function
#End Region

''' <summary>
''' 選択したGrid位置にカーソルを移動
''' </summary>
''' <param name="type">タブシートを選択</param>
''' <param name="row">移動した行</param>
''' <param name="column">移動した列</param>
''' <returns></returns>
''' <remarks></remarks>
Public Function SelectedGridCell(ByVal type As Base.sheetType, _
                                 ByVal row As Integer, ByVal column As Integer) As Boolean
    ' The tab index is set and then read back, so the result is False when the tab control ends on
    ' some other page.
    TabLadder.SelectedIndex = type
    If TabLadder.SelectedIndex = type Then
        ' The row and column must exist in GridLadder, or Rows and Cells throw for an out-of-range
        ' index.
        GridLadder.CurrentCell = GridLadder.Rows(row).Cells(column)
        Return True
    Else
        Return False
    End If

End Function

''' <summary>
''' Commnad Paletteの選択 
''' </summary>
''' <param name="index"></param>
''' <remarks></remarks>
Public Sub SelectCmdPaletteNo(ByVal index As Integer)
    ' Every button is unchecked first, so exactly one palette button is checked afterwards; index
    ' must be a valid button index.
    For icount As Integer = 0 To CmdPaletteButton.Length - 1
        CmdPaletteButton(icount).CheckState = CheckState.Unchecked
    Next
    SelectCmdNo = index

    CmdPaletteButton(index).Checked = True
    ' Clearing custom_ladder_name means the next cursor lookup uses only the command number.
    custom_ladder_name = String.Empty
End Sub


#End Region


#Region "LadderMonitor"
''' <summary>
''' LadderMonitor MenuStrip の初期化 
''' </summary>
''' <remarks></remarks>
Private Sub InitLadderMonitorMenuStrip()
    ' The array is sized from the MonitorMenuBar enum, but only slots 0 to 4 are filled here, so
    ' any further slots stay Nothing.
    ReDim LadMoni_MenuBarList(System.Enum.GetValues(GetType(MonitorMenuBar)).Length - 1)
    LadMoni_MenuBarList(0) = BodyOperationToolStripMenuItem
    LadMoni_MenuBarList(1) = DisplayFormatToolStripMenuItem
    LadMoni_MenuBarList(2) = FormatDecimalToolStripMenuItem
    LadMoni_MenuBarList(3) = FormatHexToolStripMenuItem
    LadMoni_MenuBarList(4) = DetailDisplayToolStripMenuItem
    BodyOperationToolStripMenuItem.CheckState = CheckState.Checked
End Sub


''' <summary>
''' Ladder Monitorの初期化
''' </summary>
''' <remarks></remarks>
Private Sub InitLadderMonitor()

    Call InitLadderMonitorMenuStrip()

    Call SetEnabledLadderMonitorMenuBar(True)

    Call InitLadderMonitorToolStrip(LadderMonitor_ToolStrip)

    Call InitLadderMonitorStatusStrip(LadderMonitor_StatusStrip)
    Me.Controls.Add(LadderMonitor_StatusStrip)

    'タイマーオブジェクト作成
    Call InitWaitTimer()
    'グリットの初期化
    Call InitLadderMonitorGrid()
    ' The grid is made read-only and takes the monitor background colour from the settings, which
    ' is stored as an ARGB integer.
    GridLadder.DefaultCellStyle.BackColor = Color.FromArgb(_ladderSetting.LadderMonitor_Backcolor)
    GridLadder.ClearSelection()
    GridLadder.ReadOnly = True
    If String.IsNullOrEmpty(_ProgramName) Then
        Me.Text = My.Resources.LadderMonitor
    Else
        Me.Text = My.Resources.LadderMonitor & Space(1) & _ProgramName
    End If

    ' The paint timer ticks every 1 ms once started, but it is created stopped, so painting waits
    ' until other code starts it.
    Timer_GridPaint = New Windows.Forms.Timer
    AddHandler Timer_GridPaint.Tick, AddressOf Timer_GridPainting
    Timer_GridPaint.Interval = 1
    Timer_GridPaint.Stop()

End Sub


#Region "ToolStrip"

Private Sub InitLadderMonitorToolStrip(ByRef ladMntToolStrip As ToolStrip)

    ' The labels and combo box are created before the parameter lookups, so an early Return still
    ' leaves them allocated, but nothing is added to the strip and the combo box is never bound.
    ladMntToolStrip = New ToolStrip
    lblOpeState_lbl = New ToolStripLabel
    lblOpeState_lbl.Text = My.Resources.OpeState_String

    cboLadderMode = New ToolStripComboBox

    Dim pno As Integer = 0
    If (Not HOST.PAR_GetParameterNoByName("PNO_LADDER_MODE", pno, _paraVer)) Then Return
    Dim selectValueMin As Double = 0
    Dim selectValueMax As Double = 0
    If (Not HOST.PAR_GetLimitValue(pno, selectValueMin, selectValueMax, _paraVer)) Then Return
    Dim selectName As String = String.Empty
    'LadderMode用　DropBoxリストの初期化
    cboRunList.Columns.Add("Display", GetType(String))  'Display
    cboRunList.Columns.Add("Value", GetType(Integer))  'Data

    cboStopList.Columns.Add("Display", GetType(String))  'Display
    cboStopList.Columns.Add("Value", GetType(Integer))  'Data

    ' Each selection value between the parameter limits gets a name from HOST, and if any lookup
    ' fails the rest of the strip is left unbuilt.
    For icount As Integer = CInt(selectValueMax) To CInt(selectValueMin)

        Dim RunDr As DataRow = cboRunList.NewRow()
        Dim StopDr As DataRow = cboStopList.NewRow()

        If (Not HOST.PAR_GetSelectionName(pno, icount, selectName, Nothing, _paraVer)) Then Exit Sub
        StopDr(0) = selectName
        StopDr(1) = icount
        cboStopList.Rows.Add(StopDr)
        ' Selection value 1 goes into the stop list only, so the run-mode combo box never offers
        ' it.
        If icount <> 1 Then
            RunDr(0) = selectName
            RunDr(1) = icount
            cboRunList.Rows.Add(RunDr)

        End If
    Next
    ' AcceptChanges marks the added rows as unchanged.
    cboRunList.AcceptChanges()
    cboStopList.AcceptChanges()

    With cboLadderMode
        .DropDownStyle = ComboBoxStyle.DropDownList
        ' The combo box is first bound before SelectedValueChanged is attached, so this first
        ' binding does not raise the handler.
        Call SetComboLadderMode(_LadderModeValue)
        AddHandler .ComboBox.SelectedValueChanged, AddressOf cboLadderMode_SelectedValueChanged
    End With
    ' The 1 Scan button handles clicks on its hosted control, not on the tool strip item.
    btn1Scan = New ToolStripBaseBotton()
    btn1Scan.Text = My.Resources.Exe1Scan_String
    AddHandler btn1Scan.Control.Click, AddressOf btn1Scan_Click

    lblLadderPErr = GetInitLadderErrorLabel()
    lblLadderPErr.Text = My.Resources.LadderErrorState_P_ERR
    lblLadderOver = GetInitLadderErrorLabel()
    lblLadderOver.Text = My.Resources.LadderErrorState_OVER

    With ladMntToolStrip.Items
        .Add(lblOpeState_lbl)
        .Add(cboLadderMode)
        .Add(btn1Scan)
        .Add(lblLadderPErr)
        .Add(lblLadderOver)
    End With

End Sub
#End Region

#Region "StatusStrip"
''' <summary>
''' Ladder Monitor StatusStripの初期化
''' </summary>
''' <param name="LadMntStatusStrip">StatusStrip|Output:StatusStrip|</param>
''' <remarks></remarks>
Private Sub InitLadderMonitorStatusStrip(ByRef LadMntStatusStrip As StatusStripMonitor)

    LadMntStatusStrip = New StatusStripMonitor
    ' The sampling interval from the settings is copied in before the change handler is attached,
    ' so this first value does not call CommunicationIntervalChanged.
    LadMntStatusStrip.CommunicationInterval = _ladderSetting.LadderMonitor_SamplingInterval
    AddHandler LadMntStatusStrip.CommunicationIntervalChanged, AddressOf CommunicationIntervalChanged


    lblLoad_lbl = GetInitStatusLabel()

    LadMntStatusStrip.Items.Add(lblLoad_lbl)

    ' The load label starts at "0.0" until real load values are set.
    Call SetLoadValue("0.0")

End Sub


#End Region

''' <summary>
''' Ladder Monitor メイン画面の初期化
''' </summary>
''' <remarks></remarks>
Private Sub InitLadderMonitorGrid()

    GridLadder.AllowDrop = False
    ' Detaching the editing handlers leaves the grid with no keyboard, click, drag or resize
    ' editing in monitor mode.
    RemoveHandler GridLadder.KeyDown, AddressOf GridLadder_KeyDown
    RemoveHandler GridLadder.CellMouseDoubleClick, AddressOf GridLadder_CellMouseDoubleClick
    RemoveHandler GridLadder.CellMouseDown, AddressOf GridLadder_CellMouseDown
    RemoveHandler GridLadder.CellMouseEnter, AddressOf GridLadder_CellMouseEnter
    RemoveHandler GridLadder.DragDrop, AddressOf GridLadder_DragDrop
    RemoveHandler GridLadder.DragEnter, AddressOf GridLadder_DragEnter
    RemoveHandler GridLadder.DragOver, AddressOf GridLadder_DragOver
    RemoveHandler GridLadder.MouseLeave, AddressOf GridLadder_MouseLeave
    RemoveHandler GridLadder.SizeChanged, AddressOf GridLadder_SizeChanged

End Sub

Private Function GetInitLadderErrorLabel() As ToolStripBaseLabel

    ' A plain Label supplies the centred bold, bordered look, and the ToolStripBaseLabel hosts it;
    ' both are kept at a fixed width of 120.
    Dim defLabel As New Label()
    With defLabel
        .TextAlign = ContentAlignment.MiddleCenter
        .AutoSize = False
        .Width = 120
        .BorderStyle = BorderStyle.Fixed3D
        .Font = New Drawing.Font(Control.DefaultFont.Name, 9, Drawing.FontStyle.Bold)
    End With

    Dim retLabel As New ToolStripBaseLabel(defLabel)
    retLabel.AutoSize = False
    retLabel.Width = 120

    ' The label is drawn in the error state given by the two zero arguments before it is added to
    ' the strip.
    Call SetLadderErrorState(retLabel, 0, 0)

    Return retLabel
End Function

''' <summary>
''' 運転モード表示コンボボックス変更イベント呼び出し
''' </summary>
''' <param name="LadderModeValue"></param>
''' <param name="isCommFalse"></param>
''' <remarks></remarks>
Private Sub SetComboLadderMode(ByVal LadderModeValue As ModeLadder, _
                               Optional ByVal isCommFalse As Boolean = False)
    Dim DataTable As DataTable
    ' Run mode binds to the run list, which lacks value 1, and every other mode binds to the stop
    ' list.
    If LadderModeValue = ModeLadder.RunMode Then
        DataTable = cboRunList
    Else
        DataTable = cboStopList
    End If
    Dim IsEvent As Boolean = False
    If Not IsNothing(cboLadderMode.ComboBox.DataSource) Then
        ' The change handler is detached when the data source switches or when isCommFalse is set,
        ' so rebinding does not look like a user selection.
        If Not cboLadderMode.ComboBox.DataSource.Equals(DataTable) Or isCommFalse Then
            RemoveHandler cboLadderMode.ComboBox.SelectedValueChanged, AddressOf cboLadderMode_SelectedValueChanged
            IsEvent = True
        End If
    End If

    cboLadderMode.ComboBox.DataSource = DataTable
    cboLadderMode.ComboBox.DisplayMember = DataTable.Columns(0).ColumnName
    cboLadderMode.ComboBox.ValueMember = DataTable.Columns(1).ColumnName

    ' Without isCommFalse the handler is attached again before the index is selected, so a
    ' selection made after a table switch does raise it.
    If IsEvent = True And isCommFalse = False Then
        AddHandler cboLadderMode.ComboBox.SelectedValueChanged, AddressOf cboLadderMode_SelectedValueChanged
    End If

    ' The row whose value equals the _LadderModeValue field is selected, and if no row matches,
    ' the selection is left as binding set it.
    For dataIndex As Integer = 0 To cboLadderMode.Items.Count - 1
        If DataTable.Rows(dataIndex)(1).Equals(CInt(_LadderModeValue)) Then
            cboLadderMode.SelectedIndex = dataIndex
        End If
    Next

    ' With isCommFalse the handler is attached only after the index is set, so the whole update
    ' stays silent.
    If isCommFalse = True Then
        AddHandler cboLadderMode.ComboBox.SelectedValueChanged, AddressOf cboLadderMode_SelectedValueChanged
    End If
End Sub

''' <summary>
''' 再接続・リセット待ちタイマーの作成
''' ・再接続の待ち時間　= 1秒(1000ミリ秒)
''' ・リセット後の待ち時間 = ユーザー設定　(初期3秒)
''' </summary>
''' <remarks></remarks>
Private Sub InitWaitTimer()

    Timer_CommFail = New Windows.Forms.Timer
    ' Both timers share Timer_CommWait_Tick, so the handler must use its sender to tell the
    ' reconnect wait from the reset wait.
    AddHandler Timer_CommFail.Tick, AddressOf Timer_CommWait_Tick

    Timer_ResetWait = New Windows.Forms.Timer
    AddHandler Timer_ResetWait.Tick, AddressOf Timer_CommWait_Tick

    Timer_CommFail.Interval = 1000
    Timer_CommFail.Enabled = False
    ' The reset wait setting is in seconds, and zero or less falls back to 3 seconds; for example,
    ' 5 gives an interval of 5000 ms.
    If _ladderSetting.LadderMonitor_WaitReset <= 0 Then
        Timer_ResetWait.Interval = 3 * 1000
    Else
        Timer_ResetWait.Interval = _ladderSetting.LadderMonitor_WaitReset * 1000
    End If
    Timer_ResetWait.Enabled = False

End Sub

#Region "LadderCampasへ書込みがあったレジスタリスト取得"
Private Function GetPostingDregNameList(ByVal AllLadCampasData() As LadderClass) As List(Of String)

    ' Names are kept in order of first appearance, with no duplicates.
    GetPostingDregNameList = New List(Of String)

    Dim reg_SymbolName As String = String.Empty
    Dim reg_USRCMTName As String = String.Empty
    For Each ladder As LadderClass In AllLadCampasData
        ' Every cell of the two-dimensional CellInfo array of every canvas entry is visited.
        For i As Integer = 0 To UBound(ladder.CellInfo, 1)
            For j As Integer = 0 To UBound(ladder.CellInfo, 2)
                If Not String.IsNullOrEmpty(ladder.CellInfo(i, j).regesterName) Then
                    'シンボル名を取得
                    reg_SymbolName = GetParaNameBySign(ladder.CellInfo(i, j).regesterName, _paraVer)
                    If ladder.CellInfo(i, j).RegType = InputRegisterType.TimerSym Then
                        ' Timerのコメント名
                        reg_SymbolName = getCommNameByTimeName(reg_SymbolName)
                    ElseIf ladder.CellInfo(i, j).RegType = InputRegisterType.CounterSym Then
                        ' Counterのコメント名
                        reg_SymbolName = getCommNameByCntName(reg_SymbolName)
                    ElseIf ladder.CellInfo(i, j).RegType = InputRegisterType.TimerBKSym Then
                        ' BackUp Timerのコメント名
                        reg_SymbolName = getCommNameByTimeBKName(reg_SymbolName)
                    ElseIf ladder.CellInfo(i, j).RegType = InputRegisterType.CounterBKSym Then
                        ' BackUp Counterのコメント名
                        reg_SymbolName = getCommNameByCntBKName(reg_SymbolName)
                    End If

                    ' Empty results are skipped, and Contains keeps each name only once.
                    If Not String.IsNullOrEmpty(reg_SymbolName) _
                        AndAlso Not GetPostingDregNameList.Contains(reg_SymbolName) Then

                        GetPostingDregNameList.Add(reg_SymbolName)
                    End If
                End If
            Next j
        Next i
    Next 'laddercamps分ループ
End Function
#End Region

#End Region


#End Region


End Class

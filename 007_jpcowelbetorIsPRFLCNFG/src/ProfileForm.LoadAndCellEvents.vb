''' <summary>
''' ProfileForm's start, end and grid events: the form shows the profile that MDIParent hands in
''' (ProfileData, PRFStatus, PRFProperty) and reports its close with ProfileFormResult.
''' </summary>
Partial Public Class ProfileForm
    Inherits System.Windows.Forms.Form

    Public Property ProfileData As L5ADeviceSheet
        Get
            Return _profileData
        End Get
        Set(ByVal value As L5ADeviceSheet)
            _profileData = value
        End Set
    End Property

    Public Property PRFStatus As PRFStatus
        Get
            Return _prfstatus
        End Get
        Set(ByVal value As PRFStatus)
            _prfstatus = value
        End Set
    End Property

    Public Property PRFProperty As PRFProperty
        Get
            Return _prfproperty
        End Get
        Set(ByVal value As PRFProperty)
            _prfproperty = value
        End Set
    End Property

    Private Sub ProfileForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        RaiseEvent ProfileForm_InitializeToolBar()
        Me.MainMenuStrip = Me.MenuStrip
        If IsNothing(_prfstatus) Then _prfstatus = New PRFStatus()
        If IsNothing(_prfproperty) Then _prfproperty = New PRFProperty()

        Dim protocol As ModbusMaster.OpennetworkProtcols = _profileData.ConnectionInfo.ModbusMaster.Protcols
        _isCCLink = (protocol = ModbusMaster.OpennetworkProtcols.CCLinkV1 Or protocol = ModbusMaster.OpennetworkProtcols.CCLinkV2)
        fixedRowBackColor = Color.LightYellow

        ' The grids of the protocol are shown on the first page; the page change moves them.
        If _isCCLink Then
            _areaIN_DataGridView = DataGridViewCCLinkINWord
            _areaOUT_DataGridView = DataGridViewCCLinkOUTWord
            SplitContainerGrid.Visible = False
            SplitContainerCCLinkGrid.Parent = TabPage1
            SplitContainerCCLinkGrid.Dock = DockStyle.Fill
            SetDefaultProfileGrid(DataGridViewCCLinkINBit)
            SetDefaultProfileGrid(DataGridViewCCLinkOUTBit)
        Else
            _areaIN_DataGridView = dgvReadArea
            _areaOUT_DataGridView = dgvWriteArea
            SplitContainerCCLinkGrid.Visible = False
        End If
        SetDefaultProfileGrid(_areaIN_DataGridView)
        SetDefaultProfileGrid(_areaOUT_DataGridView)
        If Not _isCCLink Then
            setGridColProperty(_areaIN_DataGridView, _prfproperty.ProfileSettings.GridReadColInfo)
            setGridColProperty(_areaOUT_DataGridView, _prfproperty.ProfileSettings.GridWriteColInfo)
        End If

        SetTableLayoutStyles()
        SplitContainer1.SplitterDistance = 225

        CreateGridContextMenu()
        KoteiDatadetailsToolStripMenuItem.Checked = _prfstatus.KoteiDataDetails
        LabelRDSize.Text = _profileData.ProfileInfo.RdAreaSize.ToString()
        LabelWRSize.Text = _profileData.ProfileInfo.WrAreaSize.ToString()

        InitializeUndoRedo()
        ReloadProfileForm()
        ChangeGridEditMode(False)
        RaiseEvent ProfileForm_ToolBarSetting()
    End Sub

    ''' <summary>
    ''' Row and column styles of the table layouts: grids and the tab control take the free space,
    ''' labels their own height (Mono does not apply these layout settings from the resources).
    ''' </summary>
    Private Sub SetTableLayoutStyles()
        For Each tlp As TableLayoutPanel In {TableLayoutPanelArea, TableLayoutPanelLeft, TableLayoutPanelRight,
                                             TableLayoutPanelCCLinkINBit, TableLayoutPanelCCLinkINWord, TableLayoutPanelCCLinkOUTBit, TableLayoutPanelCCLinkOUTWord}
            tlp.ColumnStyles.Clear()
            tlp.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
            tlp.RowStyles.Clear()
            For row As Integer = 0 To tlp.RowCount - 1
                Dim c As Control = tlp.GetControlFromPosition(0, row)
                tlp.RowStyles.Add(If(TypeOf c Is DataGridView OrElse TypeOf c Is TabControl,
                                     New RowStyle(SizeType.Percent, 100), New RowStyle(SizeType.AutoSize)))
            Next
        Next
    End Sub

    Private Sub ProfileForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If Not IsNothing(_profileData) AndAlso Not IsNothing(_areaIN_DataGridView) Then
            _profileData.ProfileInfo.CmdTblPage(selectedPageNo) = cmdAreaTblPg
            If Not _isCCLink AndAlso Not IsNothing(_prfproperty) Then
                _prfproperty.ProfileSettings.GridReadColInfo = getGridColProperty(_areaIN_DataGridView)
                _prfproperty.ProfileSettings.GridWriteColInfo = getGridColProperty(_areaOUT_DataGridView)
            End If
        End If
        RaiseEvent ProfileFormResult(_result, e)
    End Sub

    ''' <summary>Checks a typed cell (sign, D register number, bit number); a refused value keeps the cell in edit, an unchanged text changes nothing.</summary>
    Private Sub dgvCmdArea_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs) Handles _
        dgvReadArea.CellValidating, dgvWriteArea.CellValidating, DataGridViewCCLinkINBit.CellValidating,
        DataGridViewCCLinkINWord.CellValidating, DataGridViewCCLinkOUTBit.CellValidating, DataGridViewCCLinkOUTWord.CellValidating

        Dim grid As DataGridView = DirectCast(sender, DataGridView)
        If Not (grid.IsCurrentCellDirty OrElse grid.IsCurrentCellInEditMode) OrElse Not (e.ColumnIndex = 4 Or e.ColumnIndex = 7 Or e.ColumnIndex = 8) OrElse
           Equals(e.FormattedValue, grid(e.ColumnIndex, e.RowIndex).FormattedValue) Then
            gridEnterKeyFlg = False
            Return
        End If
        setCCLinkBitRowCount(grid)
        Dim uri As UndoRedoInfomation = getUndoRedoInfo(cmdAreaTblPg, If(getTargetAreaType(grid) = CommandDefinitionTable.AreaTypes.ReadArea, EditControlType.ReadGrid, EditControlType.WriteGrid))
        If canSetGridInputValue(grid, e) Then
            addUndo(uri)
            _profileData.ProfileInfo.CmdTblPage(selectedPageNo) = cmdAreaTblPg
        Else
            e.Cancel = True
            gridValidatingErrFlg = True
            NeptuneMsgBox(My.Resources.MSG_E_ERR_GRID_INPUTVALUE, MsgBoxStyle.Exclamation)
        End If
        gridEnterKeyFlg = False
    End Sub

    ''' <summary>The bit check box and the address combo take effect as soon as they change.</summary>
    Private Sub dgvCmdArea_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        dgvReadArea.CurrentCellDirtyStateChanged, dgvWriteArea.CurrentCellDirtyStateChanged, DataGridViewCCLinkINBit.CurrentCellDirtyStateChanged,
        DataGridViewCCLinkINWord.CurrentCellDirtyStateChanged, DataGridViewCCLinkOUTBit.CurrentCellDirtyStateChanged, DataGridViewCCLinkOUTWord.CurrentCellDirtyStateChanged

        Dim grid As DataGridView = DirectCast(sender, DataGridView)
        If grid.IsCurrentCellDirty AndAlso Not IsNothing(grid.CurrentCell) AndAlso
           (grid.CurrentCell.ColumnIndex = DgvColSetting.isBit Or grid.CurrentCell.ColumnIndex = DgvColSetting.address) Then
            ' Ending the edit (not only committing it) leaves no edited value behind for the rows
            ' that the change then rebuilds.
            grid.EndEdit()
        End If
    End Sub

    ''' <summary>Bit/word toggle (column 0) and unit address (column 3) of a row.</summary>
    Private Sub dgvCmdArea_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles _
        dgvReadArea.CellValueChanged, dgvWriteArea.CellValueChanged, DataGridViewCCLinkINBit.CellValueChanged,
        DataGridViewCCLinkINWord.CellValueChanged, DataGridViewCCLinkOUTBit.CellValueChanged, DataGridViewCCLinkOUTWord.CellValueChanged

        If e.RowIndex < 0 OrElse IsNothing(cmdAreaTblPg) Then Return
        Dim grid As DataGridView = DirectCast(sender, DataGridView)
        setCCLinkBitRowCount(grid)
        Dim areaIndex As CommandDefinitionTable.AreaTypes = getTargetAreaType(grid)
        Dim rowIndex As Integer = e.RowIndex + _ccLinkBitRowCount
        Dim cmdData As CommandDefinitionTable = cmdAreaTblPg(areaIndex).CommandTable(rowIndex)
        ' Fixed rows are read-only: a change there is the grid's own refill (fixed data details).
        If cmdData.IsFixed Then Return

        Select Case e.ColumnIndex
            Case DgvColSetting.isBit
                Dim toBit As Boolean = CBool(grid(e.ColumnIndex, e.RowIndex).Value)
                If toBit = (cmdData.Type = CommandDefinitionTable.CommandDefineTypes.Bit) Then Return
                ' A word holding a double word register cannot be split into bits.
                If toBit AndAlso cmdData.Type = CommandDefinitionTable.CommandDefineTypes.DoubleWord Then
                    NeptuneMsgBox(My.Resources.MSG_E_ERR_GRID_DOUBLEWORD, MsgBoxStyle.Exclamation)
                    Return
                End If
                addUndo(cmdAreaTblPg)
                ChangeSetParaType(areaIndex, rowIndex, toBit)
            Case DgvColSetting.address
                Dim value As Object = grid(e.ColumnIndex, e.RowIndex).Value
                If IsNothing(value) OrElse IsDBNull(value) Then Return
                Dim newAddress As Byte = CByte(value)
                If newAddress = cmdData.Address Then Return
                addUndo(cmdAreaTblPg)
                ' Another unit has other registers: the row's parameter is cleared.
                cmdData.DeleteParameter()
                cmdData.Address = newAddress
                _profileData.ProfileInfo.CmdTblPage(selectedPageNo) = cmdAreaTblPg
                TimUpdate.Enabled = True
                TimUpdate.Start()
        End Select
    End Sub

    Private Sub dgvCmdArea_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
        dgvReadArea.SelectionChanged, dgvWriteArea.SelectionChanged, DataGridViewCCLinkINBit.SelectionChanged,
        DataGridViewCCLinkINWord.SelectionChanged, DataGridViewCCLinkOUTBit.SelectionChanged, DataGridViewCCLinkOUTWord.SelectionChanged

        If IsNothing(cmdAreaTblPg) OrElse IsNothing(UndoData) Then Return
        setCCLinkBitRowCount(sender)
        gridSelectedChanged(DirectCast(sender, DataGridView))
    End Sub

    Private Sub dgvCmdArea_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles _
        dgvReadArea.CellEnter, dgvWriteArea.CellEnter, DataGridViewCCLinkINBit.CellEnter,
        DataGridViewCCLinkINWord.CellEnter, DataGridViewCCLinkOUTBit.CellEnter, DataGridViewCCLinkOUTWord.CellEnter

        If IsNothing(cmdAreaTblPg) OrElse IsNothing(UndoData) Then Return
        setCCLinkBitRowCount(sender)
        gridSelectedChanged(DirectCast(sender, DataGridView))
    End Sub

    ''' <summary>Enter ends an edit (checked by validating); Delete on a row clears its parameter.</summary>
    Private Sub dgvCmdArea_PreviewKeyDown(ByVal sender As Object, ByVal e As PreviewKeyDownEventArgs) Handles _
        dgvReadArea.PreviewKeyDown, dgvWriteArea.PreviewKeyDown, DataGridViewCCLinkINBit.PreviewKeyDown,
        DataGridViewCCLinkINWord.PreviewKeyDown, DataGridViewCCLinkOUTBit.PreviewKeyDown, DataGridViewCCLinkOUTWord.PreviewKeyDown

        Select Case e.KeyCode
            Case Keys.Enter
                gridEnterKeyFlg = True
            Case Keys.Delete
                If TypeOf sender Is DataGridView AndAlso Not DirectCast(sender, DataGridView).IsCurrentCellInEditMode _
                   AndAlso DeleteToolStripMenuItem.Enabled Then
                    deleteData(True, False)
                End If
        End Select
    End Sub

    ''' <summary>The D register number and bit number cells take digits only.</summary>
    Private Sub TextEditCtrl_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Dim grid As DataGridView = textEditCtl.EditingControlDataGridView
        If IsNothing(grid) OrElse IsNothing(grid.CurrentCell) Then Return
        If (grid.CurrentCell.ColumnIndex = DgvColSetting.dRegNo Or grid.CurrentCell.ColumnIndex = DgvColSetting.bitNo) _
           AndAlso Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub dgvCmdArea_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles _
        dgvReadArea.DataError, dgvWriteArea.DataError, DataGridViewCCLinkINBit.DataError,
        DataGridViewCCLinkINWord.DataError, DataGridViewCCLinkOUTBit.DataError, DataGridViewCCLinkOUTWord.DataError
        e.ThrowException = False
    End Sub

    ''' <summary>
    ''' Mono's combo box cell shows its value, not the DisplayMember of its list: the address
    ''' column shows the text of the address table ("-" for &amp;H40, "01" ...).
    ''' </summary>
    Private Sub dgvCmdArea_CellFormatting(ByVal sender As Object, ByVal e As DataGridViewCellFormattingEventArgs) Handles _
        dgvReadArea.CellFormatting, dgvWriteArea.CellFormatting, DataGridViewCCLinkINBit.CellFormatting,
        DataGridViewCCLinkINWord.CellFormatting, DataGridViewCCLinkOUTBit.CellFormatting, DataGridViewCCLinkOUTWord.CellFormatting

        Dim column As DataGridViewComboBoxColumn = TryCast(DirectCast(sender, DataGridView).Columns(e.ColumnIndex), DataGridViewComboBoxColumn)
        Dim table As DataTable = If(IsNothing(column), Nothing, TryCast(column.DataSource, DataTable))
        If IsNothing(table) OrElse IsNothing(e.Value) OrElse IsDBNull(e.Value) Then Return
        Dim row As DataRow = table.Rows.Cast(Of DataRow)().FirstOrDefault(Function(r) r(column.ValueMember).ToString() = e.Value.ToString())
        If Not IsNothing(row) Then
            e.Value = row(column.DisplayMember)
            e.FormattingApplied = True
        End If
    End Sub

    ''' <summary>
    ''' Mono ends the edit of a combo box cell by parsing the editor's text with the converter of
    ''' the cell's value (a Byte), not through its list ("-" does not parse, and the grid stays on
    ''' the cell): the address column's cells take the list's value of the chosen text. A text outside
    ''' the list, and a read-only cell (Mono begins edits there too), keep the cell's value.
    ''' </summary>
    Private Class AddressComboCell
        Inherits DataGridViewComboBoxCell
        Public Overrides Function ParseFormattedValue(ByVal formattedValue As Object, ByVal cellStyle As DataGridViewCellStyle,
            ByVal formattedValueTypeConverter As ComponentModel.TypeConverter, ByVal valueTypeConverter As ComponentModel.TypeConverter) As Object
            Dim row As DataRow = DirectCast(DataSource, DataTable).Rows.Cast(Of DataRow)().FirstOrDefault(Function(r) r(DisplayMember).Equals(formattedValue))
            Return If(IsNothing(row) OrElse [ReadOnly], Value, row(ValueMember))
        End Function
    End Class
End Class

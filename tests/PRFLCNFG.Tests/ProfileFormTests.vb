Imports System.Windows.Forms
Imports Xunit
Imports jp.co.welbetor.Is.PRFLCNFG

''' <summary>Edits in the profile window as MDIParent shows it (ProfileData, PRFStatus, PRFProperty handed in).</summary>
Public Class ProfileFormTests

    Private Shared Sub Pump(ByVal ms As Integer)
        Dim limit As DateTime = Now.AddMilliseconds(ms)
        Do While Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    <Fact>
    Public Sub AddressEdit_ClearsTheParameter_AndUndoBringsItBack()
        Dim form As ProfileForm = MenuTests.OpenNewProfile()
        ' (saved: nothing modified yet)
        form.PRFStatus.Modified = False
        Try
            Dim grid As DataGridView = form.dgvReadArea
            Dim row As Integer = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) "CSP".Equals(r.Cells(4).Value)).Index
            Dim wordPos As Byte = CByte(grid(1, row).Value)
            Dim tableRow = Function() form.ProfileData.ProfileInfo.RdPage(0).CommandTable.First(Function(c) c.WordPos = wordPos AndAlso Not c.IsFixed)

            ' "-" chosen in the cell's combo editor (the grid edits on entering a cell; under Mono the
            ' form's first combo editor binds its list and that puts the grid back on its first cell,
            ' so the cell is entered twice); moving on to the word cell ends the edit.
            grid.Focus()
            grid.CurrentCell = grid(3, row)
            grid.CurrentCell = grid(3, row)
            Dim combo As ComboBox = CType(grid.EditingControl, ComboBox)
            combo.SelectedIndex = combo.FindStringExact("-")
            grid.CurrentCell = grid(1, row)
            Assert.Equal(1, grid.CurrentCell.ColumnIndex)
            Pump(300)
            Dim edited As CommandDefinitionTable = tableRow()
            Assert.Equal(CByte(&H40), edited.Address)
            Assert.Equal(String.Empty, edited.KeyName)
            Assert.True(form.PRFStatus.Modified)

            grid.Focus()
            Assert.True(form.UndoToolStripMenuItem.Enabled)
            form.UndoToolStripMenuItem.PerformClick()
            Pump(300)
            Dim restored As CommandDefinitionTable = tableRow()
            Assert.Equal(CByte(1), restored.Address)
            Assert.Equal("PNO_CSP", restored.KeyName)
            Assert.True(form.RedoToolStripMenuItem.Enabled)
        Finally
            form.MdiParent.Dispose()
        End Try
    End Sub

    <Theory>
    <InlineData("PROFIBUS-DP")>
    <InlineData("CC-Link Ver.1")>
    Public Sub AnotherProfileTab_TheGridsFillItsPage_AndBackOnTheFirstTabAWordCellCanBeChosen(ByVal protocol As String)
        Dim form As ProfileForm = MenuTests.OpenNewProfile(protocol)
        Try
            Dim cclink As Boolean = protocol.StartsWith("CC-Link")
            Dim container As SplitContainer = If(cclink, form.SplitContainerCCLinkGrid, form.SplitContainerGrid)
            form.TabPgCtl.SelectedIndex = 1
            Pump(300)
            Assert.Same(form.TabPgCtl.SelectedTab, container.Parent)
            Assert.Equal(form.TabPgCtl.SelectedTab.DisplayRectangle.Size, container.Size)

            ' (on CC-Link the grid comes back on the summary row "0-383", whose address is none of the list's)
            form.TabPgCtl.SelectedIndex = 0
            Pump(300)
            Dim grid As DataGridView = If(cclink, form.DataGridViewCCLinkOUTWord, form.dgvWriteArea)
            grid.Focus()
            grid.CurrentCell = grid(ProfileForm.DgvColSetting.paraSign, 2)
            Assert.Equal(2, grid.CurrentCell.RowIndex)
        Finally
            form.MdiParent.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FixedDataDetails_ShowsFixedRows_AndHidingThemLeavesTheProfileAsItWas()
        Dim form As ProfileForm = MenuTests.OpenNewProfile()
        Try
            Dim rows = Function() form.ProfileData.ProfileInfo.RdPage(0).CommandTable.Select(Function(c) c.ExportToString()).ToList()
            Dim before As List(Of String) = rows()
            Dim shown As Integer = form.dgvReadArea.RowCount

            form.KoteiDatadetailsToolStripMenuItem.PerformClick()
            Pump(300)
            Assert.Equal(before.Count, form.dgvReadArea.RowCount)
            form.KoteiDatadetailsToolStripMenuItem.PerformClick()
            Pump(300)
            Assert.Equal(shown, form.dgvReadArea.RowCount)
            Assert.Equal(before, rows())
        Finally
            form.MdiParent.Dispose()
        End Try
    End Sub

    ''' <summary>"P" of unit 01 dropped on the sign cell of the grid's row (what the register tree hands DoDragDrop).</summary>
    Private Shared Sub DropP(ByVal grid As DataGridView, ByVal row As Integer)
        Dim registers As List(Of RegisterManager.DRegisterInfo) = RegisterManager.GetDRegisterList(Connection.Models.UT55A)
        Dim item As New DragItemInfo With {.address = 1, .dregInfo = registers(RegisterManager.FindRegIndexByKeyName(registers, "PNO_P"))}
        Dim cell As Drawing.Rectangle = grid.GetCellDisplayRectangle(ProfileForm.DgvColSetting.paraSign, row, False)
        Dim target As Drawing.Point = grid.PointToScreen(New Drawing.Point(cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2))
        Dim drop As New DragEventArgs(New DataObject(item), 0, target.X, target.Y, DragDropEffects.All, DragDropEffects.Copy)
        GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, New Object() {drop})
        Pump(300)
    End Sub

    <Fact>
    Public Sub RegistersDroppedOnEmptyRows_TakeUnitAndRegister_AlsoAfterAnotherSignCellWasClicked_AndTheGridMovesOn()
        Dim form As ProfileForm = MenuTests.OpenNewProfile()
        Try
            MenuTests.SetWordSizes(form, form.ProfileData.ProfileInfo.RdAreaSize, form.ProfileData.ProfileInfo.WrAreaSize + 2)
            Dim grid As DataGridView = form.dgvWriteArea
            Dim sign As Integer = ProfileForm.DgvColSetting.paraSign
            Dim first As Integer = grid.RowCount - 2
            Dim word As Byte = CByte(grid(1, first).Value)
            DropP(grid, first)
            Dim dropped As CommandDefinitionTable = form.ProfileData.ProfileInfo.WrPage(0).CommandTable.First(Function(c) c.WordPos = word)
            Assert.Equal("PNO_P", dropped.KeyName)
            Assert.Equal(CByte(1), dropped.Address)

            ' The A1 sign cell clicked, then the press on the register list that starts the next drag
            ' (the grid is refilled with the cell still in edit).
            grid.Focus()
            grid.CurrentCell = grid(sign, first - 1)
            Pump(200)
            form.RegTree.TreeViewRegister.Focus()
            DropP(grid, first + 1)
            Assert.Equal({"A1", "P", "P"}, {grid(sign, first - 1).Value, grid(sign, first).Value, grid(sign, first + 1).Value})
            Assert.Equal("01", grid(ProfileForm.DgvColSetting.address, first + 1).FormattedValue)
            ' The dropped row's address cell is in edit (the grid edits on entering a cell) on its unit,
            ' and a click on another cell moves there.
            Assert.Equal("01", grid.EditingControl.Text)
            grid.CurrentCell = grid(sign, first)
            Assert.Equal(first, grid.CurrentCell.RowIndex)
        Finally
            form.MdiParent.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub TypedUnknownSign_IsRefusedWithItsMessage_AndTheRowKeepsItsRegister()
        Dim form As ProfileForm = MenuTests.OpenNewProfile()
        ' The message box is answered as a user would; its title is kept.
        Dim shownMessages As New List(Of String)
        Dim answer As New Timer() With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso Not TypeOf f Is ProfileForm).ToList()
                                        shownMessages.Add(box.Text)
                                        box.Close()
                                    Next
                                End Sub
        Try
            Dim grid As DataGridView = form.dgvWriteArea
            Dim row As Integer = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) "A1".Equals(r.Cells(4).Value)).Index
            grid.Focus()
            grid.CurrentCell = grid(ProfileForm.DgvColSetting.paraSign, row)
            Pump(200)
            ' Entered and left unchanged, the sign cell changes nothing.
            form.PRFStatus.Modified = False
            If Not grid.IsCurrentCellInEditMode Then grid.BeginEdit(True)
            Assert.True(grid.EndEdit())
            Assert.False(form.PRFStatus.Modified)
            ' (the grid edits on entering a cell)
            If Not grid.IsCurrentCellInEditMode Then grid.BeginEdit(True)
            grid.EditingControl.Text = "XYZ"
            answer.Start()
            Assert.False(grid.EndEdit())
            answer.Stop()

            Assert.Equal(New String() {jp.co.welbetor.Is.PRFLCNFG.My.Resources.MSGBOX_TITLE_E}, shownMessages)
            Assert.Contains(form.ProfileData.ProfileInfo.WrPage(0).CommandTable, Function(c) c.KeyName = "PNO_A1")
            Assert.DoesNotContain(form.ProfileData.ProfileInfo.WrPage(0).CommandTable, Function(c) c.KeyName.Contains("XYZ"))
        Finally
            answer.Dispose()
            form.MdiParent.Dispose()
        End Try
    End Sub

End Class



''' <summary>Help - Table list: the files of the program's Table folder with their icons.</summary>
Public Class TableListTests
    <Fact>
    Public Sub TableList_ListsEveryTableFile()
        TestTables.Install()
        Dim folder As String = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "Table")
        Dim dialog As New TableListDialog()
        Try
            dialog.Show()
            Application.DoEvents()
            Dim names As List(Of String) = dialog.ListViewTableInfo.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).ToList()
            Assert.Equal(IO.Directory.GetFiles(folder).Select(Function(f) IO.Path.GetFileName(f)).OrderBy(Function(n) n), names.OrderBy(Function(n) n))
            Assert.Contains("Neptune_R1.03.01.txt", names)
            Assert.Equal(names.Count, dialog.ListViewTableInfo.SmallImageList.Images.Count)
        Finally
            dialog.Dispose()
        End Try
    End Sub
End Class

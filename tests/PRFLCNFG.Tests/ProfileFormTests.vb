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
        TestTables.Install()
        Dim sheet As L5ADeviceSheet = ProfileJobTests.NewProfile(ModbusMaster.OpennetworkProtcols.PROFIBUS_DP)
        Dim status As New PRFStatus()
        Dim form As New ProfileForm() With {.ProfileData = sheet, .PRFStatus = status, .PRFProperty = New PRFProperty()}
        Try
            form.Show()
            Pump(300)
            Dim grid As DataGridView = form.dgvReadArea
            Dim row As Integer = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) "CSP".Equals(r.Cells(4).Value)).Index
            Dim wordPos As Byte = CByte(grid(1, row).Value)
            Dim tableRow = Function() form.ProfileData.ProfileInfo.RdPage(0).CommandTable.First(Function(c) c.WordPos = wordPos AndAlso Not c.IsFixed)

            grid.Focus()
            grid.CurrentCell = grid(3, row)
            grid(3, row).Value = CByte(&H40)
            Pump(300)
            Dim edited As CommandDefinitionTable = tableRow()
            Assert.Equal(CByte(&H40), edited.Address)
            Assert.Equal(String.Empty, edited.KeyName)
            Assert.True(status.Modified)

            grid.Focus()
            Assert.True(form.UndoToolStripMenuItem.Enabled)
            form.UndoToolStripMenuItem.PerformClick()
            Pump(300)
            Dim restored As CommandDefinitionTable = tableRow()
            Assert.Equal(CByte(1), restored.Address)
            Assert.Equal("PNO_CSP", restored.KeyName)
            Assert.True(form.RedoToolStripMenuItem.Enabled)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FixedDataDetails_ShowsFixedRows_AndHidingThemLeavesTheProfileAsItWas()
        TestTables.Install()
        Dim sheet As L5ADeviceSheet = ProfileJobTests.NewProfile(ModbusMaster.OpennetworkProtcols.PROFIBUS_DP)
        Dim form As New ProfileForm() With {.ProfileData = sheet, .PRFStatus = New PRFStatus(), .PRFProperty = New PRFProperty()}
        Try
            form.Show()
            Pump(300)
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
            form.Dispose()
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

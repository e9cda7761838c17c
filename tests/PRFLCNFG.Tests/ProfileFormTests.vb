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
End Class

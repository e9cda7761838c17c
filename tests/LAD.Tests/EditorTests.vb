Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports Xunit

''' <summary>The editing jobs of the ladder editor, as a user runs them in the host (argument LAD).</summary>
Public Class EditorTests
    ''' <summary>
    ''' The expected text of sheet row 1 after ContactAndCoil: eleven cells as "command:register",
    ''' joined by spaces. The contact is at column 0, the coil at column 10, and the nine cells
    ''' between hold command 1 with no register.
    ''' </summary>
    Private Const CONTACT_ROW As String = "50:AT 1: 1: 1: 1: 1: 1: 1: 1: 1: 54:A1"

    ''' <summary>A contact and a coil placed from the palette, their registers typed</summary>
    Private Shared Sub ContactAndCoil(ByVal ed As Editor, ByVal row As Integer)
        ' Each TypeText fills the register of the cell just placed. Its True result is asserted,
        ' so a refused name fails the test here rather than at a later row comparison.
        ed.Place(50, row, 0)
        Assert.True(ed.TypeText("AT"))
        ' Column 5 is passed here, but the tests read the coil back at sheet column 10
        ' (CellInfo(row, 10) and the last cell of CONTACT_ROW).
        ed.Place(54, row, 5)
        Assert.True(ed.TypeText("A1"))
    End Sub

    <Fact>
    Public Sub OpensOnTheInputOutputAndUserSheets()
        Using ed As New Editor()
            ' Sheets 0, 1 and 2 each become the selected sheet type, and ed.Sheet is the very
            ' object stored at that index of LadderCampasData.
            For Each index As Integer In New Integer() {0, 1, 2}
                ed.OpenSheet(index)
                Assert.Equal(index, CInt(ed.Field("SelectSheetType")))
                Assert.Same(ed.Lad.LadderData.LadderCampasData(index), ed.Sheet)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub PlacesContactAndCoilWithTheirRegisters()
        Using ed As New Editor()
            ed.OpenSheet(0)
            ContactAndCoil(ed, 1)
            Assert.Equal(CONTACT_ROW, ed.Row(1))
            Assert.Equal(IL5A_LAD.InputRegisterType.BitInput, ed.Sheet.CellInfo(1, 0).RegType)
            Assert.Equal(IL5A_LAD.InputRegisterType.BitOutput, ed.Sheet.CellInfo(1, 10).RegType)
        End Using
    End Sub

    <Fact>
    Public Sub PlacesAnApplicationCommandChosenFromThePalette()
        Using ed As New Editor()
            ed.OnDialog("CommandInputDialog") = Sub(f)
                                                    Dim tree As Windows.Forms.TreeView = Editor.Find(Of Windows.Forms.TreeView)(f, "TreeCommand")
                                                    Dim all As New List(Of Windows.Forms.TreeNode)
                                                    ' Recursive walk so that nodes at any depth are
                                                    ' searched, not just the top level of the tree.
                                                    Dim walk As Action(Of Windows.Forms.TreeNodeCollection) = Sub(nodes)
                                                                                                                  For Each n As Windows.Forms.TreeNode In nodes
                                                                                                                      all.Add(n) : walk(n.Nodes)
                                                                                                                  Next
                                                                                                              End Sub
                                                    walk(tree.Nodes)
                                                    ' First throws if no node has Tag "150", so a
                                                    ' missing command fails the test here.
                                                    tree.SelectedNode = all.First(Function(n) "150".Equals(CStr(n.Tag)))
                                                    Editor.Find(Of Windows.Forms.Button)(f, "btnOK").PerformClick()
                                                End Sub
            ed.OpenSheet(0)
            ed.Place(5, 1, 0)
            Assert.True(ed.TypeText("PV"))
            Assert.True(ed.TypeText("SP1"))
            ' The chosen command 150 lands in column 8, and the two typed registers land in
            ' columns 9 and 10, each with command 9.
            Assert.Equal("1: 1: 1: 1: 1: 1: 1: 1: 150: 9:PV 9:SP1", ed.Row(1))
        End Using
    End Sub

    <Fact>
    Public Sub RefusesARegisterNameNotOfTheTable()
        Using ed As New Editor()
            ed.OpenSheet(0)
            ed.Place(50, 1, 0)
            ' The result is not asserted. The test checks the message and that the cell's register
            ' name stayed empty.
            ed.TypeText("NOSUCH")
            Assert.Contains(ed.Messages, Function(m) m.Contains("cannot be used here"))
            Assert.True(String.IsNullOrEmpty(ed.Sheet.CellInfo(1, 0).regesterName))
        End Using
    End Sub

    <Fact>
    Public Sub InsertsAndDeletesRows()
        Using ed As New Editor()
            ed.OpenSheet(0)
            ContactAndCoil(ed, 1)
            ' Selecting rows 1 to 2 makes the insert add two rows, so the contact row moves from 1
            ' to 3 and row 1 is left empty (command 0).
            ed.SelectCells(1, 2, 0, 10)
            ed.Menu("InsertRowToolStripMenuItem")
            Assert.Equal(CONTACT_ROW, ed.Row(3))
            Assert.Equal(0, ed.Sheet.CellInfo(1, 0).commandNo)
            ' Deleting the single row 1 pulls everything up by one, so the contact row goes from 3
            ' to 2.
            ed.SelectCells(1, 1, 0, 10)
            ed.Menu("DeleteRowToolStripMenuItem")
            Assert.Equal(CONTACT_ROW, ed.Row(2))
        End Using
    End Sub

    <Fact>
    Public Sub UndoesAndRedoesAnEdit()
        Using ed As New Editor()
            ed.OpenSheet(0)
            ContactAndCoil(ed, 1)
            ed.SelectCells(1, 1, 0, 10)
            ed.Menu("DeleteToolStripMenuItem")
            ' Delete clears the selected cells but keeps the row, so command 0 is read at the same
            ' place.
            Assert.Equal(0, ed.Sheet.CellInfo(1, 0).commandNo)
            ed.Menu("UndoToolStripMenuItem")
            ' Undo brings back the whole row text, registers included.
            Assert.Equal(CONTACT_ROW, ed.Row(1))
            ed.Menu("RedoToolStripMenuItem")
            Assert.Equal(0, ed.Sheet.CellInfo(1, 0).commandNo)
        End Using
    End Sub

    <Fact>
    Public Sub UndoKeepsTheLastFiveEdits()
        Using ed As New Editor()
            ed.OpenSheet(0)
            ContactAndCoil(ed, 1)
            ' Six inserts above the contact row push it from row 1 to row 7.
            For i As Integer = 1 To 6
                ed.SelectCells(1, 1, 0, 10)
                ed.Menu("InsertRowToolStripMenuItem")
            Next
            Assert.Equal(CONTACT_ROW, ed.Row(7))
            ' Five undos take back five of the six inserts, leaving the row at 2 (7 − 5). Undo is
            ' then disabled, so the history holds at most five edits.
            For i As Integer = 1 To 5
                ed.Menu("UndoToolStripMenuItem")
            Next
            Assert.Equal(CONTACT_ROW, ed.Row(2))
            Assert.False(DirectCast(ed.Field("UndoToolStripMenuItem"), Windows.Forms.ToolStripMenuItem).Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CopiesAndPastesARow()
        Using ed As New Editor()
            ed.OpenSheet(0)
            ContactAndCoil(ed, 1)
            ed.SelectCells(1, 1, 0, 10)
            ed.Menu("CopyToolStripMenuItem")
            ' Pasting needs only a top-left cell: selecting row 4 at column 0 is enough to lay
            ' down the full eleven cells.
            ed.SelectCells(4, 4, 0, 0)
            ed.Menu("PasteToolStripMenuItem")
            Assert.Equal(CONTACT_ROW, ed.Row(4))
            ed.SelectCells(4, 4, 0, 10)
            ' Cut clears the pasted cells, including the coil at column 10.
            ed.Menu("CutToolStripMenuItem")
            Assert.Equal(0, ed.Sheet.CellInfo(4, 10).commandNo)
        End Using
    End Sub

    ''' <summary>After the editor is activated twice (it shows its command window when activated) the host's Edit menu holds its own items, enabled</summary>
    <Fact>
    Public Sub HostEditMenuHoldsTheEditorsItemsAfterASecondActivation()
        Using ed As New Editor()
            ed.Form.Activate()
            Windows.Forms.Application.DoEvents()
            Dim edit As Windows.Forms.ToolStripMenuItem = DirectCast(ed.Host.MainMenuStrip.Items("EditMenu"), Windows.Forms.ToolStripMenuItem)
            Dim find As Windows.Forms.ToolStripItem = edit.DropDownItems("FindToolStripMenuItem")
            ' Same instance, not merely the same text: the host's Edit menu must hold the editor's
            ' own item after the menus merge.
            Assert.Same(ed.Field("FindToolStripMenuItem"), find)
            Assert.True(find.Enabled)
        End Using
    End Sub

    ''' <summary>The constants form maximized and closed: the editor is active again with its palette and command window</summary>
    <Fact>
    Public Sub PaletteShowsAgainWhenAMaximizedConstantsFormCloses()
        Using ed As New Editor()
            ed.HostMenu("ToolsMenu", "ConstantSettingToolStripMenuItem")
            ' The child opened by the Tools menu is the constants form, and it is maximized before
            ' closing. DoEvents lets the resize and activation messages run before the next step.
            ed.Host.ActiveMdiChild.WindowState = Windows.Forms.FormWindowState.Maximized
            Windows.Forms.Application.DoEvents()
            ed.Host.ActiveMdiChild.Close()
            Windows.Forms.Application.DoEvents()
            ' After the close, the editor form is again the active MDI child, with its tool strip
            ' and the host's command window visible.
            Assert.Same(ed.Form, ed.Host.ActiveMdiChild)
            Assert.True(DirectCast(ed.Field("LadderProgramForm_ToolStrip"), Windows.Forms.ToolStrip).Visible)
            Assert.True(ed.Host.VisibleWindow(IL5A_Host.TypeSubWindow.CmdInput))
        End Using
    End Sub

    ''' <summary>A row deleted, then the saved ladder opened (File) or the user ladder imported (Ladder): the rows it brings back are numbered</summary>
    <Fact>
    Public Sub NumbersTheRowsOfAnOpenedOrImportedLadder()
        Using ed As New Editor()
            ed.OpenSheet(0)
            ContactAndCoil(ed, 1)
            ContactAndCoil(ed, 2)
            ' Two rows are written, so the file and the export both hold rows 1 and 2.
            Dim saved As String = IO.Path.Combine(ed.Data, "saved.xml"), user As String = IO.Path.Combine(ed.Data, "user.pld")
            ed.AnswerFileDialog(saved)
            ed.HostMenu("FileMenu", "SaveLadderDataMenuItem")
            ed.AnswerFileDialog(user)
            ed.HostMenu("LadderMenu", "UserLadderExportMenuItem")
            ' Answer is set to "OK" for the prompts raised by opening and importing inside the
            ' loop.
            ed.Answer = "OK"
            For Each item As String() In {New String() {"FileMenu", "OpenLadderDataMenuItem", saved}, New String() {"LadderMenu", "UserLadderImportMenuItem", user}}
                ' Deleting row 1 first moves the second contact row up to 1. Row 2 is then checked
                ' again after the reload, to prove the file brought it back.
                ed.SelectCells(1, 1, 0, 10)
                ed.Menu("DeleteRowToolStripMenuItem")
                ed.AnswerFileDialog(item(2))
                ed.HostMenu(item(0), item(1))
                Assert.Equal(CONTACT_ROW, ed.Row(2))
                ' Header text is three digits and one-based: grid index 2 shows "003".
                Assert.Equal("003", ed.Grid.Rows(2).HeaderCell.Value)
            Next
        End Using
    End Sub
End Class

Imports System.Drawing
Imports System.Drawing.Printing
Imports System.IO
Imports System.Windows.Forms
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports Xunit

''' <summary>The editor's dialogs (Tools and Edit menus), print and saving, as a user runs them.</summary>
Public Class DialogTests

    ''' <summary>
    ''' Contact AT at column 0 and coil A1 at column 5 on the given row of the input sheet. The
    ''' later checks find the coil (54) at column 10.
    ''' </summary>
    Private Shared Sub ContactAndCoil(ByVal ed As Editor, ByVal row As Integer)
        ed.OpenSheet(0)
        ed.Place(50, row, 0)
        ed.TypeText("AT")
        ed.Place(54, row, 5)
        ed.TypeText("A1")
    End Sub

    <Fact>
    Public Sub ProgramNameRefusesAWrongNameAndTakesARightOne()
        Using ed As New Editor()
            Dim accepted As String = Nothing
            ' Tries a nine-character name first. OK must leave the dialog open while the closer
            ' records the "1 to 8 characters" message. Then a name with a space is accepted and
            ' read back from the ProgramName property.
            ed.OnDialog("ProgramNameSetDialog") = Sub(f)
                                                      Dim box As TextBox = Editor.Find(Of TextBox)(f, "txtLadderName")
                                                      Dim ok As Button = Editor.Find(Of Button)(f, "btnOK")
                                                      box.Text = "NINECHARS"
                                                      ok.PerformClick()
                                                      Assert.True(f.Visible)
                                                      box.Text = "LAD 01"
                                                      ok.PerformClick()
                                                      accepted = CStr(f.GetType().GetProperty("ProgramName").GetValue(f))
                                                  End Sub
            ' The modal dialog opens inside this click, and the actor timer runs the handler while
            ' the click waits.
            ed.Menu("LadderProgramNameToolStripMenuItem")
            Assert.Contains(ed.Messages, Function(m) m.Contains("1 to 8 characters"))
            Assert.Equal("LAD 01", accepted)
            ' The accepted name is stored in the ladder data.
            Assert.Equal("LAD 01", ed.Lad.LadderData.ProgramName)
        End Using
    End Sub

    <Fact>
    Public Sub ConstantsAreRangeChecked()
        Using ed As New Editor()
            ed.Menu("ConstantSettingToolStripMenuItem")
            ' The constants form opens as an MDI child and not as a modal dialog, so it is found
            ' among the host's children rather than through OnDialog.
            Dim form As Form = ed.Host.MdiChildren.Single(Function(f) f.GetType().Name = "ConstValueSetForm")
            Dim grid As DataGridView = Editor.Find(Of DataGridView)(form, "GridConstValue")
            ' The grid holds 30 constant rows.
            Assert.Equal(30, grid.RowCount)
            ' Edits constant 0 twice: first out of range, then 123. Moving the current cell to row
            ' 1 ends each edit, and DoEvents lets the closer answer any message box.
            For Each value As String In New String() {"99999", "123"}
                grid.CurrentCell = grid(0, 0)
                grid.BeginEdit(True)
                grid.EditingControl.Text = value
                grid.CurrentCell = grid(0, 1)
                Application.DoEvents()
            Next
            ' The form is closed before the checks, which read the stored data.
            form.Close()
            Application.DoEvents()
            Assert.Contains(ed.Messages, Function(m) m.Contains("out of range"))
            ' The out-of-range 99999 is refused and 123 is kept.
            Assert.Equal(123.0, ed.Lad.LadderData.ConstRegister(0).Data)
        End Using
    End Sub

    <Fact>
    Public Sub OptionsSetTheDoubleCoilCheck()
        Using ed As New Editor()
            ed.OnDialog("OptionSetDialog") = Sub(f)
                                                 ' The warning radio button sets the double-coil
                                                 ' check to warn.
                                                 Editor.Find(Of RadioButton)(f, "RadioCoilWorning").Checked = True
                                                 Editor.Find(Of Button)(f, "btnOK").PerformClick()
                                             End Sub
            ' The OK button's result is returned by ShowOptionSetDialog.
            Assert.Equal(DialogResult.OK, ed.Lad.ShowOptionSetDialog())
            ' The option is stored as an integer equal to IsWarning.
            Assert.Equal(CInt(IL5A_LAD.LadderOptionType.LadderOptions.IsWarning), ed.Lad.LadderSetting.LadderOption.DoubleCoil)
        End Using
    End Sub

    <Fact>
    Public Sub BurnoutKeepsTheCheckedTerminals()
        Using ed As New Editor()
            ' Because the check box is flipped from whatever state it has, the stored value must
            ' differ from the one before, whatever the starting state.
            Dim before As Integer = ed.Lad.LadderData.BurnOutData(0)
            ed.OnDialog("BurnOutInfoForm") = Sub(f)
                                                 Dim box As CheckBox = Editor.Find(Of CheckBox)(f, "chkLoop1PV_IN3")
                                                 box.Checked = Not box.Checked
                                                 Editor.Find(Of Button)(f, "btnOK").PerformClick()
                                             End Sub
            ed.Menu("BurnoutToolStripMenuItem")
            Assert.NotEqual(before, ed.Lad.LadderData.BurnOutData(0))
        End Using
    End Sub

    <Fact>
    Public Sub FindsARegister()
        Using ed As New Editor()
            ' The ladder is on row 3. Of its two registers, only the coil A1 matches the search.
            ContactAndCoil(ed, 3)
            Dim found As Integer = -1
            ed.OnDialog("RetrievalDialog") = Sub(f)
                                                 Editor.Find(Of RadioButton)(f, "rdoInputSheet").Checked = True
                                                 Editor.Find(Of TextBox)(f, "txtRtrvlString").Text = "A1"
                                                 Editor.Find(Of Button)(f, "btnRetrieval").PerformClick()
                                                 ' The hit count is read before the dialog closes.
                                                 found = Editor.Find(Of ListView)(f, "lstResult").Items.Count
                                                 f.Close()
                                             End Sub
            ed.Menu("FindToolStripMenuItem")
            Assert.Equal(1, found)
        End Using
    End Sub

    <Fact>
    Public Sub ReplacesARegister()
        Using ed As New Editor()
            ContactAndCoil(ed, 1)
            ed.OnDialog("ReplacementDialog") = Sub(f)
                                                   Editor.Find(Of RadioButton)(f, "rdoInputSheet").Checked = True
                                                   Editor.Find(Of TextBox)(f, "txtConditionString").Text = "AT"
                                                   Editor.Find(Of TextBox)(f, "txtReplaceString").Text = "A/M"
                                                   ' Replace All on the input sheet turns contact AT
                                                   ' into A/M.
                                                   Editor.Find(Of Button)(f, "btnReplaceAll").PerformClick()
                                                   f.Close()
                                               End Sub
            ed.Menu("ReplaceToolStripMenuItem")
            Assert.Equal("A/M", ed.Sheet.CellInfo(1, 0).regesterName)
        End Using
    End Sub

    <Fact>
    Public Sub ReplaceActsOnACellThatMatches()
        Using ed As New Editor()
            ContactAndCoil(ed, 1)
            ContactAndCoil(ed, 2)
            Dim done As Boolean = False
            ' The first Replace follows a Find Next for B9 that finds nothing. The second follows
            ' a Find Next that finds coil A1, but with the condition changed to AT.
            ed.OnDialog("ReplacementDialog") = Sub(f)
                                                   Dim condition As TextBox = Editor.Find(Of TextBox)(f, "txtConditionString")
                                                   Editor.Find(Of RadioButton)(f, "rdoInputSheet").Checked = True
                                                   Editor.Find(Of TextBox)(f, "txtReplaceString").Text = "A1"
                                                   ' Find Next finds nothing, then Replace
                                                   condition.Text = "B9"
                                                   Editor.Find(Of Button)(f, "btnFindNext").PerformClick()
                                                   Editor.Find(Of Button)(f, "btnReplace").PerformClick()
                                                   ' the coil A1 found, then Replace with another search text
                                                   condition.Text = "A1"
                                                   Editor.Find(Of Button)(f, "btnFindNext").PerformClick()
                                                   condition.Text = "AT"
                                                   Editor.Find(Of Button)(f, "btnReplace").PerformClick()
                                                   ' done is set only if every click in the handler
                                                   ' returned.
                                                   done = True
                                                   f.Close()
                                               End Sub
            ed.Menu("ReplaceToolStripMenuItem")
            Assert.True(done)
            ' Only the row-1 contact became A1. The row-2 contact keeps AT, so the second Replace
            ' changed one cell.
            Assert.Equal("A1", ed.Sheet.CellInfo(1, 0).regesterName)
            Assert.Equal("AT", ed.Sheet.CellInfo(2, 0).regesterName)
        End Using
    End Sub

    <Fact>
    Public Sub PrintsTheLadder()
        Using ed As New Editor()
            ContactAndCoil(ed, 1)
            ' An 850 x 1100 bitmap serves as the page, with margins 50 to 800 horizontally and 50
            ' to 1050 vertically.
            Using page As New Bitmap(850, 1100), g As Graphics = Graphics.FromImage(page)
                g.Clear(Color.White)
                Dim e As New PrintPageEventArgs(g, New Rectangle(50, 50, 750, 1000), New Rectangle(0, 0, 850, 1100), New PageSettings())
                ' The ladder data is cloned before printing. Print_Init runs before the first page
                ' is drawn.
                Dim data As IL5A_LAD.L5A_DataLadder = DirectCast(ed.Lad.LadderData.Clone(), IL5A_LAD.L5A_DataLadder)
                ed.Lad.Print_Init()
                ed.Lad.GetPrintPage(data, e, 100, 1000)
                ' dark pixels of the page in x1-x2, y1-y2
                Dim dark As Func(Of Integer, Integer, Integer, Integer, Integer) = Function(x1, x2, y1, y2) Enumerable.Range(y1, y2 - y1 + 1).Sum(Function(y) Enumerable.Range(x1, x2 - x1 + 1).Count(Function(x) page.GetPixel(x, y).R < 128))
                ' the coil of row 1: the last of 11 columns, at the right of the ladder's width (90-750)
                Dim inked As Integer = dark(700, 744, 186, 242)
                ' More than 20 dark pixels in the coil's area count as printed.
                Assert.True(inked > 20, "printed pixels: " & inked)
                ' the last page: the burnout table (2 rows from y 130) in two halves of the width,
                ' and the constants' title right below it (y 210)
                For i As Integer = 1 To 10
                    ' Draws further pages until HasMorePages is False, at most 10 of them. Each
                    ' page is cleared first, so the bitmap holds only the last page.
                    If Not e.HasMorePages Then Exit For
                    g.Clear(Color.White)
                    ed.Lad.GetPrintPage(data, e, 100, 1000)
                Next
                ' At x 420 (the middle of the ladder width) inside the burnout table, a dark pixel
                ' means the divider between its halves is there.
                Assert.True(page.GetPixel(420, 140).R < 128, "no divider at the middle of the burnout table")
                ' The area around y 210, below the burnout table, must hold the constants' title.
                inked = dark(90, 200, 205, 229)
                Assert.True(inked > 20, "constants' title pixels: " & inked)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub SavesAndOpensTheLadderThroughTheFileMenu()
        ' A GUID makes the file name unique. Finally deletes the file even when an assertion
        ' fails.
        Dim saved As String = Path.Combine(Path.GetTempPath(), "ladder_" & Guid.NewGuid().ToString("N") & ".xml")
        Try
            Using ed As New Editor()
                ContactAndCoil(ed, 1)
                ContactAndCoil(ed, 2)
                ' The answer is registered before the menu click, so the save dialog the menu
                ' opens gets this path.
                ed.AnswerFileDialog(saved)
                ed.HostMenu("FileMenu", "SaveLadderDataMenuItem")
            End Using
            ' A second editor with its own data folder opens the saved file, so the rows can only
            ' come from that file.
            Using ed As New Editor()
                ed.AnswerFileDialog(saved)
                ed.HostMenu("FileMenu", "OpenLadderDataMenuItem")
                ' The input sheet is selected so that Sheet reads it.
                ed.OpenSheet(0)
                Assert.Equal("AT", ed.Sheet.CellInfo(2, 0).regesterName)
                ' Row 2's coil is at column 10 as command 54.
                Assert.Equal(54, ed.Sheet.CellInfo(2, 10).commandNo)
            End Using
        Finally
            File.Delete(saved)
        End Try
    End Sub

    <Fact>
    Public Sub SavesAndReloadsTheLadder()
        Using ed As New Editor()
            ContactAndCoil(ed, 1)
            ' Writes Ladder.xml into the data folder. It is then read back by a separate
            ' L5A_DataLadder, without the editor.
            ed.Host.ForceSaveData(False)
            Dim saved As String = Path.Combine(ed.Data, "Ladder.xml")
            Dim loaded As New IL5A_LAD.L5A_DataLadder
            Assert.True(loaded.Load(saved))
            Assert.Equal("AT", loaded.LadderCampasData(0).CellInfo(1, 0).regesterName)
            Assert.Equal(54, loaded.LadderCampasData(0).CellInfo(1, 10).commandNo)
        End Using
    End Sub
End Class

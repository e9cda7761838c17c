Imports System.Windows.Forms
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports Xunit

''' <summary>The debug view of a mnemonic file, as the host opens it (RvsNimoniccPath, ShowLadderDebugForm).</summary>
Public Class MonitorTests

    Private Shared Function OpenDebugView(ByVal ed As Editor, ParamArray lines As String()) As Form
        Dim file As String = IO.Path.Combine(ed.Data, "prog.txt")
        ' With no lines given, a program with one input rung (LDL AT / OUTL A1), a second rung
        ' (LDNL A/M / SETL AT) and the input, user and output end markers is used.
        If lines.Length = 0 Then lines = {"LDL AT", "OUTL A1", "LDNL A/M", "SETL AT", "INENDL", "USER_START", "OUTENDL", "END"}
        IO.File.WriteAllLines(file, lines)
        ed.Lad.LadderMonitorData = New IL5A_LAD.L5A_DataLadder
        ed.Lad.RvsNimoniccPath = file
        ed.Lad.ShowLadderDebugForm()
        Application.DoEvents()
        ' Single throws if no MDI child, or more than one, has a title ending in prog.txt, so a
        ' missing or doubled view fails here.
        Return ed.Host.MdiChildren.Single(Function(f) f.Text.EndsWith("prog.txt"))
    End Function

    <Fact>
    Public Sub DebugViewShowsTheLadderOfAMnemonicFile()
        Using ed As New Editor()
            Dim view As Form = OpenDebugView(ed)
            Assert.True(view.Visible)
            Dim sheet As IL5A_LAD.LadderClass = ed.Lad.LadderMonitorData.LadderCampasData(0)
            ' Row text in the same "command:register" form as the editor tests, over columns 0 to
            ' 10.
            Dim row As Func(Of Integer, String) = Function(r) String.Join(" ", Enumerable.Range(0, 11).Select(Function(c) sheet.CellInfo(r, c).commandNo & ":" & sheet.CellInfo(r, c).regesterName))
            Assert.Equal("50:AT 1: 1: 1: 1: 1: 1: 1: 1: 1: 54:A1", row(0))
            ' The second rung reads an inverted contact of A/M at column 0. SETL AT gives 14:AT at
            ' column 10, with 55 just before it.
            Assert.Equal("51:A/M 1: 1: 1: 1: 1: 1: 1: 1: 55: 14:AT", row(1))
        End Using
    End Sub

    <Fact>
    Public Sub DebugViewShowsAMnemonicFileWithOnlyAnInputPart()
        Using ed As New Editor()
            ' A file with only the input part and END still opens, and its coil is placed at
            ' column 10.
            Assert.True(OpenDebugView(ed, "LDL AT", "OUTL A1", "INENDL", "END").Visible)
            Assert.Equal(54, ed.Lad.LadderMonitorData.LadderCampasData(0).CellInfo(0, 10).commandNo)
        End Using
    End Sub

    <Fact>
    Public Sub ClosingTheDebugViewKeepsTheEditorsCommandHelp()
        Using ed As New Editor()
            OpenDebugView(ed).Close()
            Application.DoEvents()
            ' The command help kept by the editor must still answer after the debug view closes.
            ' Command 50 gives help page 10.
            Assert.Equal(10, ed.Lad.GetLadderCommandHelpPage(ed.Lad.GetCommandInfo(50), False))
        End Using
    End Sub
End Class

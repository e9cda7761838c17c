Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports Xunit

''' <summary>Program check, compile and reverse compile of a ladder made in the editor.</summary>
Public Class CompileTests
    ''' <summary>
    ''' The expected input-sheet rows after MakeLadder. Each coil placed at column 5 or 6 ends up at
    ''' column 10. The compare appears as PV in column 0, the command in column 1 and SP in column
    ''' 2.
    ''' </summary>
    Private Shared ReadOnly Rows As String() = {
        "50:AT 1: 1: 1: 1: 1: 1: 1: 1: 1: 54:A1",
        "51:A/M 1: 1: 1: 1: 1: 1: 1: 1: 55: 14:AT",
        "12:PV 100: 9:SP 1: 1: 1: 1: 1: 1: 1: 54:A/M"}

    ''' <summary>Contact to coil, b-contact to SET, a compare (application command) to coil; the
    ''' host's ladder data allows 500 steps.</summary>
    Private Shared Sub MakeLadder(ByVal ed As Editor)
        ' Each TypeText fills the register box that the previous Place or Drop left open. Drop
        ' places the compare command (100), which takes two operands, so it is followed by two
        ' TypeText calls: PV first, then SP.
        ed.OpenSheet(0)
        ed.Place(50, 1, 0) : ed.TypeText("AT")
        ed.Place(54, 1, 5) : ed.TypeText("A1")
        ed.Place(51, 2, 0) : ed.TypeText("A/M")
        ed.Place(55, 2, 5) : ed.TypeText("AT")
        ed.Drop(100, 3, 0) : ed.TypeText("PV") : ed.TypeText("SP")
        ed.Place(54, 3, 6) : ed.TypeText("A/M")
        ' The program check below compiles against this step limit. The 12 steps counted further
        ' down fit well inside it.
        ed.Lad.LadderData.MaxStepCnt = 500
    End Sub

    ''' <summary>
    ''' Builds the same "commandNo:registerName" text as Editor.Row, joined over 11 columns with
    ''' spaces. It takes any sheet, so it also works on the reverse-compiled array. A blank cell
    ''' reads "1:".
    ''' </summary>
    Private Shared Function RowOf(ByVal sheet As IL5A_LAD.LadderClass, ByVal r As Integer) As String
        Return String.Join(" ", Enumerable.Range(0, 11).Select(Function(c) sheet.CellInfo(r, c).commandNo & ":" & sheet.CellInfo(r, c).regesterName))
    End Function

    <Fact>
    Public Sub CompilesToStepsAndReverseCompilesToTheSameLadder()
        Using ed As New Editor()
            MakeLadder(ed)
            ' The True argument is what this test and the double-coil test pass. CompileData is
            ' read only after this check succeeds.
            Assert.True(ed.Lad.ProgramCheck(ed.Lad.LadderData, True))
            Dim compiled As Byte() = ed.Lad.LadderData.CompileData
            ' LDL OUTL LDNL SETL LD LD GTL OUTL INENDL USER_START OUTENDL END: 4 bytes a step
            Assert.Equal(12 * 4, compiled.Length)
            ' A new L5A_DataLadder supplies empty sheets for the reverse compile to fill. The rows
            ' compared below therefore come from the bytes and not from the editor's own sheets.
            Dim back As IL5A_LAD.LadderClass() = New IL5A_LAD.L5A_DataLadder().LadderCampasData
            ' The source and target use the same DLL type and parameter version, read in FileRead
            ' mode.
            Assert.True(ed.Lad.IsConvCompDataToLadderCampasData(back, compiled, IL5A_Host.DLLType.UT5x, ed.Host.PARA_VER, ed.Host,
                                                                IL5A_Host.DLLType.UT5x, ed.Host.PARA_VER, IL5A_LAD.RvsCompileType.FileRead))
            ' Reverse-compiled rows start at row 0, while the editor's ladder starts at row 1,
            ' hence r + 1. Both must match the same expected text.
            For r As Integer = 0 To Rows.Length - 1
                Assert.Equal(Rows(r), RowOf(back(0), r))
                Assert.Equal(Rows(r), RowOf(ed.Lad.LadderData.LadderCampasData(0), r + 1))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub CompilesATimerAndACounterAndReverseCompilesThem()
        Using ed As New Editor()
            ed.OpenSheet(0)
            ed.Place(50, 1, 0) : ed.TypeText("AT")
            ' Places the timer (57), whose three operands are typed in order: CLK01, T1, SP.
            ed.Place(57, 1, 5) : ed.TypeText("CLK01") : ed.TypeText("T1") : ed.TypeText("SP")
            ed.Place(50, 2, 0) : ed.TypeText("A1")
            ' Places the counter (58), which takes two operands.
            ed.Place(58, 2, 5) : ed.TypeText("C1") : ed.TypeText("PV")
            ' The counter's second input row: a contact and lines up to the column before CNT, joined by an OR line.
            ed.Place(50, 3, 0) : ed.TypeText("A/M")
            ' Lines in columns 1 to 7 of row 3. The OR line placed next at column 7 replaces the
            ' last of them and joins row 3 to the counter row above.
            For c As Integer = 1 To 7 : ed.Place(1, 3, c) : Next
            ed.Place(4, 3, 7)
            ed.Lad.LadderData.MaxStepCnt = 500
            ' The editor's rows 1 to 3 are captured before the check, so the reverse-compiled rows
            ' can be compared with them as a whole.
            Dim rows As String() = Enumerable.Range(1, 3).Select(Function(r) RowOf(ed.Lad.LadderData.LadderCampasData(0), r)).ToArray()
            ' The timer placed at column 5 sits at column 7, and its operands fill columns 8 to
            ' 10.
            Assert.Equal("50:AT 1: 1: 1: 1: 1: 1: 57: 9:CLK01 9:T1 9:SP", rows(0))
            Assert.True(ed.Lad.ProgramCheck(ed.Lad.LadderData, True))
            Dim back As IL5A_LAD.LadderClass() = New IL5A_LAD.L5A_DataLadder().LadderCampasData
            Assert.True(ed.Lad.IsConvCompDataToLadderCampasData(back, ed.Lad.LadderData.CompileData, IL5A_Host.DLLType.UT5x, ed.Host.PARA_VER, ed.Host,
                                                                IL5A_Host.DLLType.UT5x, ed.Host.PARA_VER, IL5A_LAD.RvsCompileType.FileRead))
            ' Reverse-compiled rows 0 to 2 are compared with the editor's rows 1 to 3.
            Assert.Equal(rows, Enumerable.Range(0, 3).Select(Function(r) RowOf(back(0), r)).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub CompilesTwoRowsJoinedByAnOrLine()
        Using ed As New Editor()
            MakeLadder(ed)
            ' An OR line at row 2, column 0 joins the contacts of rows 1 and 2.
            ed.Place(4, 2, 0)
            ' Run aside, so a conversion that never ends fails the test instead of hanging it.
            Dim checked As Boolean
            Dim check As New Threading.Thread(Sub() checked = ed.Lad.ProgramCheck(ed.Lad.LadderData, False))
            ' Because the thread is a background thread, a conversion that never returns does not
            ' keep the test process alive.
            check.IsBackground = True
            check.Start()
            ' Join waits up to 20 s and returns False on a timeout. checked is read only after
            ' Join returns True, when the thread's write is done.
            Assert.True(check.Join(20000))
            Assert.True(checked)
        End Using
    End Sub

    <Fact>
    Public Sub ReportsADoubleCoilOrNotAsTheOptionsSay()
        Using ed As New Editor()
            MakeLadder(ed)
            ' Row 4 repeats row 1 (contact AT to coil A1), so coil A1 is driven twice.
            ed.Place(50, 4, 0) : ed.TypeText("AT")
            ed.Place(54, 4, 5) : ed.TypeText("A1")
            ed.Lad.LadderSetting.LadderOption.DoubleCoil = IL5A_LAD.LadderOptionType.LadderOptions.IsError
            ' With IsError the check fails, and the message-box closer records the "Double coil"
            ' text.
            Assert.False(ed.Lad.ProgramCheck(ed.Lad.LadderData, True))
            Assert.Contains(ed.Messages, Function(m) m.Contains("Double coil"))
            ed.Lad.LadderSetting.LadderOption.DoubleCoil = IL5A_LAD.LadderOptionType.LadderOptions.IsNoCheck
            ' The same ladder passes once the option is IsNoCheck. Only the option changed between
            ' the two checks.
            Assert.True(ed.Lad.ProgramCheck(ed.Lad.LadderData, True))
        End Using
    End Sub

    <Fact>
    Public Sub RefusesStepsTheCompileTableDoesNotHold()
        Using ed As New Editor()
            ' A mnemonic file whose middle line names a command the compile table does not have.
            Dim nimonicc As String = IO.Path.Combine(ed.Data, "n.txt")
            IO.File.WriteAllLines(nimonicc, {"LDL AT", "NOSUCH A1", "END"})
            Dim compiled As Byte() = Nothing
            ' The result must be False on that unknown command. 500 is the step limit.
            Assert.False(ed.Lad.ConvCompileData(compiled, nimonicc, String.Empty, IL5A_Host.DLLType.UT5x, ed.Host.PARA_VER, True, True, 500))
            ' Either message text is accepted.
            Assert.Contains(ed.Messages, Function(m) m.Contains("Undefined command") OrElse m.Contains("compile failed"))
        End Using
    End Sub
End Class

Imports Xunit
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

''' <summary>Save and load of the ladder and step data files, and the ladder sheet's row edits (part 001).</summary>
Public Class DataFileTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own folder, created in the constructor and deleted with its
    ''' contents in Dispose.
    ''' </summary>
    Private ReadOnly _dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "mngtests_" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        IO.Directory.CreateDirectory(_dir)
        Environment.SetEnvironmentVariable("LL50A_DATA", _dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.Directory.Delete(_dir, True)
    End Sub

    Private Shared Sub PutCommand(ByVal sheet As IL5A_LAD.LadderClass, ByVal row As Integer, ByVal col As Integer, ByVal cmd As Integer, ByVal reg As String)
        sheet.CellInfo(row, col).commandNo = cmd
        sheet.CellInfo(row, col).regesterName = reg
    End Sub

    <Fact>
    Public Sub LadderData_SavedAndLoaded_GivesTheSameLadder()
        Dim data As New IL5A_LAD.L5A_DataLadder
        PutCommand(data.LadderCampasData(0), 0, 0, 1, "DI1")
        PutCommand(data.LadderCampasData(2), 5, 10, 7, "DO1")
        data.LadderCampasData(2).RowComment(5) = "output"
        data.ProgramName = "PROG1"
        data.CompileData = New Byte() {1, 2, 3, 4}
        data.ConstRegister(3).Data = 12.5
        data.ConstRegister(3).DecimalPlace = 1
        data.BurnOutData(1) = 9
        data.Modified = True
        Dim path As String = IO.Path.Combine(_dir, "ladder.xml")
        Assert.True(data.Save(path))

        Dim back As New IL5A_LAD.L5A_DataLadder
        ' Modified is set to True before Load, so the final assert shows that a successful load
        ' clears it.
        back.Modified = True
        Assert.True(back.Load(path))
        Assert.Equal("DI1", back.LadderCampasData(0).CellInfo(0, 0).regesterName)
        Assert.Equal(7, back.LadderCampasData(2).CellInfo(5, 10).commandNo)
        Assert.Equal("output", back.LadderCampasData(2).RowComment(5))
        Assert.Equal("PROG1", back.ProgramName)
        Assert.Equal(New Byte() {1, 2, 3, 4}, back.CompileData)
        Assert.Equal(12.5, back.ConstRegister(3).Data)
        Assert.Equal(9, back.BurnOutData(1))
        Assert.False(back.Modified)
    End Sub

    <Fact>
    Public Sub LadderData_MissingOrBrokenFile_IsRefused()
        Dim data As New IL5A_LAD.L5A_DataLadder
        Assert.False(data.Load(IO.Path.Combine(_dir, "none.xml")))
        Dim broken As String = IO.Path.Combine(_dir, "broken.xml")
        ' The file is truncated XML, so parsing fails.
        IO.File.WriteAllText(broken, "<L5A_DataLadder><ProgramName>")
        data.ProgramName = "KEEP"
        Assert.False(data.Load(broken))
        ' A failed load keeps the object's existing values.
        Assert.Equal("KEEP", data.ProgramName)
    End Sub

    <Fact>
    Public Sub LadderSheet_InsertAndDeleteRows_MoveTheRowsAndKeepTheSize()
        Dim sheet As New IL5A_LAD.LadderClass
        PutCommand(sheet, 10, 0, 1, "A")
        PutCommand(sheet, 199, 0, 1, "LAST")
        sheet.RowComment(10) = "ten"

        ' Two rows inserted at 10 move row 10 to 12. The sheet stays at 200 rows, so row 199
        ' ("LAST") is pushed off the end.
        sheet.InsertRow(10, 2)
        Assert.Equal("A", sheet.CellInfo(12, 0).regesterName)
        Assert.Equal("ten", sheet.RowComment(12))
        Assert.Null(sheet.CellInfo(10, 0).regesterName)
        Assert.Equal(200, sheet.RowComment.Length)
        Assert.Equal(199, sheet.CellInfo.GetUpperBound(0))

        ' Deleting the two rows at 10 moves "A" back, but row 199 is empty: the row pushed out by
        ' the insert does not return.
        sheet.DeleteRow(10, 2)
        Assert.Equal("A", sheet.CellInfo(10, 0).regesterName)
        Assert.Equal("ten", sheet.RowComment(10))
        Assert.Null(sheet.CellInfo(199, 0).regesterName)
    End Sub

    <Fact>
    Public Sub LadderSheet_DeletePastTheEnd_LeavesTheSheetAsItWas()
        Dim sheet As New IL5A_LAD.LadderClass
        PutCommand(sheet, 198, 0, 1, "X")
        ' 198 + 5 runs past the 200 rows, so nothing is deleted.
        sheet.DeleteRow(198, 5)
        Assert.Equal("X", sheet.CellInfo(198, 0).regesterName)
    End Sub

    <Fact>
    Public Sub LadderSheet_ExportedAndImported_GivesTheSameSheet()
        Dim sheet As New IL5A_LAD.LadderClass
        PutCommand(sheet, 3, 4, 2, "M1")
        sheet.StepNum = 12
        Dim path As String = Nothing
        ' Export with path Nothing chooses a file itself and returns its path. That path lies
        ' under LL50A_DATA, set to _dir in the constructor.
        Assert.True(sheet.Export(path))
        Assert.StartsWith(_dir, path)
        Dim back As New IL5A_LAD.LadderClass
        Assert.True(back.Import(path))
        Assert.Equal("M1", back.CellInfo(3, 4).regesterName)
        Assert.Equal(12, back.StepNum)
    End Sub

    <Fact>
    Public Sub StepData_SavedAndLoaded_KeepsPatternNumbers()
        Dim data As New IL5A_STP.L5A_DataStep
        ' The default pattern list is cleared first, so the saved list holds exactly 3 and 5.
        data.PatternNum.Clear()
        data.PatternNum.Add(3)
        data.PatternNum.Add(5)
        data.PatternDatas(0).PTN_PNAME = "RAMP"
        data.PatternDatas(0).PTN_No = 3
        Dim path As String = IO.Path.Combine(_dir, "step.xml")
        Assert.True(data.Save(path))

        Dim back As New IL5A_STP.L5A_DataStep
        Assert.True(back.Load(path))
        Assert.Equal(New Integer() {3, 5}, back.PatternNum.ToArray())
        Assert.Equal("RAMP", back.PatternDatas(0).PTN_PNAME)
        Assert.Equal(3, back.PatternDatas(0).PTN_No)
        ' Loading a missing file returns False.
        Assert.False(back.Load(IO.Path.Combine(_dir, "none.xml")))
    End Sub
End Class

Imports System.IO
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports Xunit

''' <summary>User ladder files (.pld, zipped by the host) exported and imported as the host calls them.</summary>
Public Class UserLadderTests
    Private Const ROW0 As String = "50:AT 1: 1: 1: 1: 1: 1: 1: 1: 1: 54:A1"

    Private Shared Function Export(ByVal ed As Editor) As String
        ed.OpenSheet(0)
        ed.Place(50, 1, 0) : ed.TypeText("AT")
        ed.Place(54, 1, 5) : ed.TypeText("A1")
        ' MaxStepCnt is set to 500 before export, and the importing data sets the same value.
        ed.Lad.LadderData.MaxStepCnt = 500
        Dim file As String = Path.Combine(ed.Data, "user.pld")
        ed.AnswerFileDialog(file)
        ' The file dialog answer sets the target file. The call gets only the data folder and
        ' sheet 0.
        Assert.True(ed.Lad.UserLadderExport(ed.Data, ed.Lad.LadderData.LadderCampasData(0)))
        Assert.True(IO.File.Exists(file))
        Return file
    End Function

    <Fact>
    Public Sub ExportsAndImportsTheUserLadder()
        Using ed As New Editor()
            Dim file As String = Export(ed)
            Dim data As New IL5A_LAD.L5A_DataLadder With {.MaxStepCnt = 500}
            ed.AnswerFileDialog(file)
            Assert.True(ed.Lad.UserLadderImport(ed.Data, data))
            ' Row 1 of the imported sheet 0 equals the exported row, register names included.
            Assert.Equal(ROW0, String.Join(" ", Enumerable.Range(0, 11).Select(Function(c) data.LadderCampasData(0).CellInfo(1, c).commandNo & ":" & data.LadderCampasData(0).CellInfo(1, c).regesterName)))
        End Using
    End Sub

    <Fact>
    Public Sub ARefusedFileLeavesTheLadderAsItWas()
        Using ed As New Editor()
            ' Command 77 is planted at row 2, column 3 before the export. The test expects a file
            ' that carries it to be refused on import.
            ed.Lad.LadderData.LadderCampasData(0).CellInfo(2, 3).commandNo = 77
            Dim file As String = Export(ed)
            Dim data As New IL5A_LAD.L5A_DataLadder With {.MaxStepCnt = 500}
            data.LadderCampasData(0).RowComment(5) = "kept"
            ed.AnswerFileDialog(file)
            Assert.False(ed.Lad.UserLadderImport(ed.Data, data))
            Assert.Contains(ed.Messages, Function(m) m.Contains("cannot be imported"))
            ' A refused import leaves the target untouched: no cell is written, and the comment
            ' set before the import is still there.
            Assert.Equal(0, data.LadderCampasData(0).CellInfo(1, 0).commandNo)
            Assert.Equal("kept", data.LadderCampasData(0).RowComment(5))
        End Using
    End Sub
End Class

''' <summary>
''' Places a series contact one column to the right on the buffered row. SetDrawingData writes the
''' command number, the last record's register and the first field's register type into that cell.
''' </summary>
Friend Class AnalyzeLDANDL
    Inherits AnalyzeBase

    Friend Overrides Sub GetPosition(ByRef attribute As CircuitData.Attribute)
        MyBase.GetPosition(attribute)
        attribute.Column = attribute.Column + 1
        attribute.Row = attribute.RowBuffer
        ' Width grows only while a branch width is being tracked. After an AND-load has set it to
        ' 0 it stays 0.
        If attribute.Width > 0 Then
            attribute.Width = attribute.Width + 1
        End If
        attribute.UpdateColumnMax()
    End Sub
    Friend Overrides Function SetDrawingData(ByRef attribute As CircuitData.Attribute, _
                                     ByRef campasData As L5A_MNG.IL5A_LAD.LadderClass) As Boolean
        MyBase.SetDrawingData(attribute, campasData)
        Dim lastIndex As Integer = attribute.LineData.Count - 1

        Dim regTypeStructStr() As String
        Dim commandInfo As Base.TBL_RVSNIMONICC
        commandInfo = RvsTable.GetCommandInfo(attribute.LineData.Item(lastIndex).Command)
        regTypeStructStr = Split(commandInfo.RegTypeStruct, RvsNimoniccTable.DELIMITER)

        With campasData.CellInfo(attribute.Row, attribute.Column)
            .commandNo = commandInfo.CmdNo
            .regesterName = attribute.LineData.Item(lastIndex).Register
            .RegType = CInt(regTypeStructStr(0))
        End With
    End Function

End Class

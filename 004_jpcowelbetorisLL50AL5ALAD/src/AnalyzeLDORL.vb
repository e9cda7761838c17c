''' <summary>
''' Places an OR contact on the row under the current AND start, at that start's column. It then
''' draws a horizontal run to the branch's right edge and a vertical joint back up to the row above.
''' </summary>
Friend Class AnalyzeLDORL
    Inherits AnalyzeBase

    Friend Overrides Sub GetPosition(ByRef attribute As CircuitData.Attribute)
        MyBase.GetPosition(attribute)
        attribute.Row = attribute.AndStart(attribute.AndStartIndex).Y + 1
        attribute.Column = attribute.AndStart(attribute.AndStartIndex).X
        attribute.UpdateRowMax()
    End Sub
    Friend Overrides Function SetDrawingData(ByRef attribute As CircuitData.Attribute, _
                                     ByRef campasData As L5A_MNG.IL5A_LAD.LadderClass) As Boolean
        MyBase.SetDrawingData(attribute, campasData)
        Dim lastIndex As Integer = attribute.LineData.Count - 1

        Dim regTypeStructStr() As String
        Dim fillCount As Integer
        Dim commandInfo As Base.TBL_RVSNIMONICC
        commandInfo = RvsTable.GetCommandInfo(attribute.LineData.Item(lastIndex).Command)
        regTypeStructStr = Split(commandInfo.RegTypeStruct, RvsNimoniccTable.DELIMITER)

        With campasData.CellInfo(attribute.Row, attribute.Column)
            .commandNo = commandInfo.CmdNo
            .regesterName = attribute.LineData.Item(lastIndex).Register
            .RegType = CInt(regTypeStructStr(0))
        End With

        ' The fill length is Width-1 when a width is tracked; for example Width 3 fills two cells,
        ' ending at Column+2. Otherwise it is the gap from the AND start column to the first
        ' Item's X. The joint is drawn at the column where the fill stops.
        If attribute.Width = 0 Then
            fillCount = attribute.Item(0).X - attribute.AndStart(attribute.AndStartIndex).X
        Else
            fillCount = attribute.Width - 1
        End If

        While fillCount > 0
            fillCount = fillCount - 1
            attribute.Column = attribute.Column + 1
            campasData.CellInfo(attribute.Row, attribute.Column).commandNo = 1
        End While

        campasData.CellInfo(attribute.Row - 1, attribute.Column).isDownLine = True
        campasData.CellInfo(attribute.Row, attribute.Column).isUpLine = True
    End Function

End Class

''' <summary>
''' Joins a finished branch back into the block above. GetPosition pops one Item entry and restores
''' the row cursors. SetDrawingData extends the branch to the Item's column, fills empty cells with
''' horizontal lines and draws vertical lines up to the Item's row.
''' </summary>
Friend Class AnalyzeORLoad
    Inherits AnalyzeBase

    Friend Overrides Sub GetPosition(ByRef attribute As CircuitData.Attribute)
        MyBase.GetPosition(attribute)
        attribute.ItemIndex = attribute.ItemIndex - 1
        attribute.Row = attribute.RowBuffer
        attribute.RowBuffer = attribute.Item(attribute.ItemIndex).Y
    End Sub
    Friend Overrides Function SetDrawingData(ByRef attribute As CircuitData.Attribute, _
                                     ByRef campasData As L5A_MNG.IL5A_LAD.LadderClass) As Boolean
        MyBase.SetDrawingData(attribute, campasData)
        If attribute.Item(attribute.ItemIndex).X > attribute.Column Then
            attribute.Column = attribute.Item(attribute.ItemIndex).X
        End If
        Dim i As Integer = attribute.Column
        ' Walks left from Column, turning each empty cell (commandNo 0) into a line and widening
        ' Width, until it meets an occupied cell.
        While campasData.CellInfo(attribute.Row, i).commandNo = 0
            campasData.CellInfo(attribute.Row, i).commandNo = 1
            attribute.Width = attribute.Width + 1
            i = i - 1
        End While

        ' For Row 4 and Item Y 2, rows 4 and 3 get an up line at Column.
        For i = attribute.Row To attribute.Item(attribute.ItemIndex).Y + 1 Step -1
            campasData.CellInfo(i, attribute.Column).isUpLine = True
        Next

    End Function
End Class

''' <summary>
''' Like POP, moves the cursor to the row below the top saved branch point and clears the Item and
''' AndStart stacks, but it leaves PushCount unchanged so later instructions can reuse the entry.
''' SetDrawingData marks both up and down lines at that cell.
''' </summary>
Class AnalyzeSTCRD
    Inherits AnalyzeBase

    Friend Overrides Sub GetPosition(ByRef attribute As CircuitData.Attribute)
        MyBase.GetPosition(attribute)
        Dim index As Integer = attribute.PushCount - 1

        attribute.StartRow = attribute.PushBuffer(index).Y + 1
        attribute.RowBuffer = attribute.StartRow
        attribute.Row = attribute.StartRow

        attribute.Column = attribute.PushBuffer(index).X
        attribute.ItemClear()
        attribute.AndStartClear()
        ' When the new row equals RowMax, the push buffer is updated instead of RowMax.
        If attribute.RowMax = attribute.Row Then
            attribute.UpdatePushBuffer()
        Else
            attribute.UpdateRowMax()
        End If
    End Sub
    Friend Overrides Function SetDrawingData(ByRef attribute As CircuitData.Attribute, _
                            ByRef campasData As L5A_MNG.IL5A_LAD.LadderClass) As Boolean
        MyBase.SetDrawingData(attribute, campasData)
        campasData.CellInfo(attribute.Row, attribute.Column).isUpLine = True
        campasData.CellInfo(attribute.Row, attribute.Column).isDownLine = True
    End Function

End Class

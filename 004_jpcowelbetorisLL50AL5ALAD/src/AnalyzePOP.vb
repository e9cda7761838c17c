''' <summary>
''' Resumes drawing at the branch point saved by the last push and removes it from the push stack.
''' The new start row is one below the saved row, with the Item and AndStart stacks cleared.
''' SetDrawingData draws an up line at the new cursor to join it to the branch above.
''' </summary>
Class AnalyzePOP
    Inherits AnalyzeBase

    Friend Overrides Sub GetPosition(ByRef attribute As CircuitData.Attribute)
        MyBase.GetPosition(attribute)

        ' PushCount must be at least 1 here, since the top entry is read at PushCount-1 before the
        ' count is lowered.
        Dim index As Integer = attribute.PushCount - 1
        attribute.StartRow = attribute.PushBuffer(index).Y + 1
        attribute.RowBuffer = attribute.StartRow
        attribute.Row = attribute.StartRow
        attribute.Column = attribute.PushBuffer(index).X
        attribute.ItemClear()
        attribute.AndStartClear()
        attribute.UpdateRowMax()
        attribute.PushCount = attribute.PushCount - 1
    End Sub
    Friend Overrides Function SetDrawingData(ByRef attribute As CircuitData.Attribute, _
                            ByRef campasData As L5A_MNG.IL5A_LAD.LadderClass) As Boolean
        MyBase.SetDrawingData(attribute, campasData)

        campasData.CellInfo(attribute.Row, attribute.Column).isUpLine = True
    End Function

End Class

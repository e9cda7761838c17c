''' <summary>
''' Saves the current Column and StartRow as a branch point at index PushCount and grows the push
''' stack by one. POP and STCRD later return to that point. Nothing is drawn.
''' </summary>
Class AnalyzePUSH
    Inherits AnalyzeBase

    Friend Overrides Sub GetPosition(ByRef attribute As CircuitData.Attribute)
        MyBase.GetPosition(attribute)

        attribute.PushBuffer(attribute.PushCount).X = attribute.Column
        attribute.PushBuffer(attribute.PushCount).Y = attribute.StartRow
        attribute.PushCount = attribute.PushCount + 1
    End Sub
    Friend Overrides Function SetDrawingData(ByRef attribute As CircuitData.Attribute, _
                            ByRef campasData As L5A_MNG.IL5A_LAD.LadderClass) As Boolean
        MyBase.SetDrawingData(attribute, campasData)
    End Function

End Class

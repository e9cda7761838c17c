''' <summary>
''' Closes an AND-load block. GetPosition steps the AndStart stack back one entry and clears Width
''' to 0. SetDrawingData draws nothing beyond the empty base call.
''' </summary>
Friend Class AnalyzeANDLoad
    Inherits AnalyzeBase

    Friend Overrides Sub GetPosition(ByRef attribute As CircuitData.Attribute)
        MyBase.GetPosition(attribute)
        attribute.AndStartIndex = attribute.AndStartIndex - 1
        attribute.Width = 0
    End Sub
    Friend Overrides Function SetDrawingData(ByRef attribute As CircuitData.Attribute, _
                                     ByRef campasData As L5A_MNG.IL5A_LAD.LadderClass) As Boolean
        Return MyBase.SetDrawingData(attribute, campasData)
    End Function

End Class

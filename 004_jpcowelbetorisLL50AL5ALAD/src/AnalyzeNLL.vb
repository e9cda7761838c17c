
''' <summary>
''' Handles a record that ends the circuit. GetPosition resets Column to 0 and flags EndOfCircuit.
''' SetDrawingData writes one cell per CmdStruct field from column 0, giving only code-1 fields the
''' command number.
''' </summary>
Class AnalyzeNLL
    Inherits AnalyzeBase

    Friend Overrides Sub GetPosition(ByRef attribute As CircuitData.Attribute)
        MyBase.GetPosition(attribute)

        attribute.Column = 0
        attribute.EndOfCircuit = True
        attribute.UpdateRowMax()
    End Sub

    Friend Overrides Function SetDrawingData(ByRef attribute As CircuitData.Attribute, _
                                     ByRef campasData As L5A_MNG.IL5A_LAD.LadderClass) As Boolean
        MyBase.SetDrawingData(attribute, campasData)
        Dim cellInfo() As CellInfomation
        Dim targetCommand As Integer = attribute.LineData.Count - 1
        Dim commandInfo As Base.TBL_RVSNIMONICC = RvsTable().GetCommandInfo(attribute.LineData.Item(targetCommand).Command)
        Dim argsStruct() As String = Split(commandInfo.CmdStruct, RvsNimoniccTable.DELIMITER)

        ReDim Preserve cellInfo(argsStruct.Length - 1)
        For i As Integer = 0 To argsStruct.Count - 1
            cellInfo(i) = New CellInfomation()
            cellInfo(i).myOrder = i
            If Integer.Parse(argsStruct(i)).Equals(1) Then
                cellInfo(i).commandNo = commandInfo.CmdNo
            End If
        Next

        ' The record's Register text is stored as the comment for this row rather than as a cell's
        ' register.
        campasData.RowComment(attribute.Row) = attribute.LineData.Item(targetCommand).Register
        For i As Integer = 0 To cellInfo.Length - 1
            campasData.CellInfo(attribute.Row, i) = CType(cellInfo(i).Clone(), CellInfomation)
        Next

    End Function
End Class

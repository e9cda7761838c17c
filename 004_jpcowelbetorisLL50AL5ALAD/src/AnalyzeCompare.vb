
''' <summary>
''' Places a compare instruction, which spans several grid columns, one per field of its CmdStruct.
''' GetPosition uses InANDLoad to choose between extending the current row and opening a branch row.
''' It then sets Width to the field count. SetDrawingData builds one cell per field and copies
''' clones of them across the row from Column.
''' </summary>
Friend Class AnalyzeCompare
    Inherits AnalyzeBase

    Friend Overrides Sub GetPosition(ByRef attribute As CircuitData.Attribute)
        MyBase.GetPosition(attribute)
        ' The first element of a circuit keeps the cursor where it is. Later ones either start a
        ' branch one row under the current AND start (pushing an Item whose X keeps the previous
        ' Width) or move one column right and push a new AndStart at the new cursor.
        If Not attribute.StartOfCircuit Then
            If Not InANDLoad(attribute) Then
                attribute.Row = attribute.AndStart(attribute.AndStartIndex).Y + 1
                attribute.RowBuffer = attribute.Row
                attribute.Column = attribute.AndStart(attribute.AndStartIndex).X
                attribute.ItemIndex = attribute.ItemIndex + 1
                attribute.Item(attribute.ItemIndex).X = attribute.Width
                attribute.Item(attribute.ItemIndex).Y = attribute.AndStart(attribute.AndStartIndex).Y + 1
            Else
                attribute.Column = attribute.Column + 1
                attribute.Row = attribute.RowBuffer
                attribute.AndStartIndex = attribute.AndStartIndex + 1
                attribute.AndStart(attribute.AndStartIndex).X = attribute.Column
                attribute.AndStart(attribute.AndStartIndex).Y = attribute.Row
            End If
            attribute.RowBuffer = attribute.Row
        End If

        Dim lastIndex As Integer = attribute.LineData.Count - 1
        Dim argsStruct() As String
        Dim commandInfo As Base.TBL_RVSNIMONICC = RvsTable.GetCommandInfo(attribute.LineData.Item(lastIndex).Command)
        argsStruct = Split(commandInfo.CmdStruct, RvsNimoniccTable.DELIMITER)
        ' Width is the number of delimited fields, so a CmdStruct with three fields gives Width 3.
        attribute.Width = argsStruct.GetUpperBound(0) + 1
        attribute.UpdateRowMax()
        attribute.StartOfCircuit = False
    End Sub

    Friend Overrides Function SetDrawingData(ByRef attribute As CircuitData.Attribute, _
                                     ByRef campasData As L5A_MNG.IL5A_LAD.LadderClass) As Boolean
        MyBase.SetDrawingData(attribute, campasData)
        Dim cellInfo() As CellInfomation
        Dim lastIndex As Integer = attribute.LineData.Count - 1
        Dim argsStruct() As String
        Dim argsRegStruct() As String
        Dim regIndex As Integer
        Dim commandInfo As Base.TBL_RVSNIMONICC = RvsTable.GetCommandInfo(attribute.LineData.Item(lastIndex).Command)
        argsStruct = Split(commandInfo.CmdStruct, RvsNimoniccTable.DELIMITER)
        argsRegStruct = Split(commandInfo.RegTypeStruct, RvsNimoniccTable.DELIMITER)
        regIndex = 0
        ReDim Preserve cellInfo(argsStruct.Length - 1)
        ' Field code 1 is the command cell, which gets the register name only when it is the sole
        ' field. Code 2 gets commandNo 10. Any other code is an operand: commandNo 12 in the first
        ' position and 9 after it, with registers taken from LineData in order. For example,
        ' fields 0,1,0 give 12 with LineData(0), then CmdNo, then 9 with LineData(1).
        For i As Integer = 0 To argsStruct.Count - 1
            cellInfo(i) = New CellInfomation()
            cellInfo(i).myOrder = i
            cellInfo(i).RegType = CInt(argsRegStruct(i))
            If Integer.Parse(argsStruct(i)).Equals(1) Then
                cellInfo(i).commandNo = commandInfo.CmdNo
                If (argsStruct.Count - 1) = 0 Then
                    cellInfo(i).regesterName = attribute.LineData.Item(lastIndex).Register
                End If
            ElseIf Integer.Parse(argsStruct(i)).Equals(2) Then
                cellInfo(i).commandNo = 10
            Else
                cellInfo(i).commandNo = 12
                If i > 0 Then cellInfo(i).commandNo = 9
                cellInfo(i).regesterName = attribute.LineData.Item(regIndex).Register
                regIndex = regIndex + 1
            End If
        Next

        ' Column ends on the last written cell, for example c+2 for three cells from c, so the
        ' next instruction continues after it.
        Dim cellColumn As Integer = 0
        For i As Integer = 0 To cellInfo.Length - 1
            cellColumn = attribute.Column + i
            campasData.CellInfo(attribute.Row, cellColumn) = CType(cellInfo(i).Clone(), CellInfomation)
        Next
        attribute.Column = cellColumn
        attribute.UpdateColumnMax()
    End Function
End Class

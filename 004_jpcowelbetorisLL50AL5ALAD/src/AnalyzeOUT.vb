
''' <summary>
''' Places an output instruction right-aligned on the row where the current circuit part started.
''' GetPosition returns the row to StartRow, ends the circuit when no push is pending and advances
''' Column by the field count. SetDrawingData builds one cell per field and writes them so the last
''' lands in column 10. It then draws lines leftward to meet the logic already drawn, and optionally
''' a second row for a second-argument command.
''' </summary>
Friend Class AnalyzeOUT
    Inherits AnalyzeBase

    Friend Overrides Sub GetPosition(ByRef attribute As CircuitData.Attribute)
        MyBase.GetPosition(attribute)

        attribute.Row = attribute.StartRow
        If attribute.PushCount = 0 Then
            attribute.EndOfCircuit = True
        End If
        Dim acmd As Integer = attribute.LineData.Count - 1
        Dim argsStruct() As String
        Dim commandInfo As Base.TBL_RVSNIMONICC = RvsTable().GetCommandInfo(attribute.LineData.Item(acmd).Command)
        argsStruct = Split(commandInfo.CmdStruct, RvsNimoniccTable.DELIMITER)
        attribute.Column = attribute.Column + (argsStruct.GetUpperBound(0) + 1)
        attribute.UpdateColumnMax()

    End Sub
    Friend Overrides Function SetDrawingData(ByRef attribute As CircuitData.Attribute, _
                                    ByRef campasData As L5A_MNG.IL5A_LAD.LadderClass) As Boolean
        MyBase.SetDrawingData(attribute, campasData)

        Dim cellInfo() As CellInfomation
        Dim targetCommand As Integer = attribute.LineData.Count - 1
        Dim commandInfo As Base.TBL_RVSNIMONICC = RvsTable().GetCommandInfo(attribute.LineData.Item(targetCommand).Command)
        Dim argsStruct() As String = Split(commandInfo.CmdStruct, RvsNimoniccTable.DELIMITER)
        Dim argsRegStruct() As String = Split(commandInfo.RegTypeStruct, RvsNimoniccTable.DELIMITER)
        Dim haveSecoundArgs As Boolean = False
        Dim haveCustColumn As Boolean = False
        Dim regIndex As Integer = 0
        ReDim Preserve cellInfo(argsStruct.Length - 1)
        For i As Integer = 0 To argsStruct.Count - 1
            cellInfo(i) = New CellInfomation()
            cellInfo(i).myOrder = i
            cellInfo(i).RegType = CInt(argsRegStruct(i))
            If Integer.Parse(argsStruct(i)).Equals(1) Then
                cellInfo(i).commandNo = commandInfo.CmdNo

                ' A negative command number is offset by the register read as an integer. For
                ' example, CmdNo -5 with register "3" gives -5-(3-1) = -7.
                If commandInfo.CmdNo < 0 Then
                    cellInfo(i).commandNo = commandInfo.CmdNo - (CInt(attribute.LineData(targetCommand).Register) - 1)
                End If

                ' Custom commands take their name from the register without its first character.
                If Base.IsCustomLadderCommand(commandInfo.CmdNo) Then
                    cellInfo(i).CustomName = attribute.LineData.Item(targetCommand).Register.Substring(1)
                    haveCustColumn = True
                End If

                If (argsStruct.Count - 1) = 0 Then
                    cellInfo(i).regesterName = attribute.LineData.Item(targetCommand).Register
                End If
                ' The second-argument check uses the possibly offset command number, not CmdNo.
                If Base.IsSecondArgCmd(cellInfo(i).commandNo) Then haveSecoundArgs = True
            ElseIf Integer.Parse(argsStruct(i)).Equals(2) Then
                cellInfo(i).commandNo = 10
            ElseIf Integer.Parse(argsStruct(i)).Equals(3) Then
                cellInfo(i).commandNo = 14
                cellInfo(i).regesterName = attribute.LineData.Item(regIndex).Register
                regIndex = regIndex + 1
            ElseIf Integer.Parse(argsStruct(i)).Equals(4) Then
                cellInfo(i).commandNo = 15
                cellInfo(i).regesterName = attribute.LineData.Item(regIndex).Register
                regIndex = regIndex + 1
            Else
                cellInfo(i).commandNo = 12
                If i > 0 Then cellInfo(i).commandNo = 9
                cellInfo(i).regesterName = attribute.LineData.Item(regIndex).Register
                regIndex = regIndex + 1
            End If
        Next
        ' For a custom command, the last cell's register comes from the record at the current Line
        ' in AllData, not from LineData.
        If haveCustColumn Then
            Dim targetLine As Integer = attribute.Line
            cellInfo(argsStruct.Count - 1).regesterName = CType(attribute.AllData.Item(targetLine), CircuitData.TextRecord).Register
        End If

        ' Cells end at column 10, so three cells start at 8 and occupy 8, 9 and 10.
        Dim leftEnd As Integer = 10 - (cellInfo.Length - 1)

        For i As Integer = 0 To cellInfo.Length - 1
            campasData.CellInfo(attribute.Row, leftEnd + i) = CType(cellInfo(i).Clone(), CellInfomation)
        Next

        ' From the column left of the output, empty cells become lines until an up or down line,
        ' an occupied cell or the grid's first column is reached.
        leftEnd = leftEnd - 1
        For i As Integer = leftEnd To campasData.CellInfo.GetLowerBound(1) Step -1
            If campasData.CellInfo(attribute.Row, i).isUpLine Then Exit For
            If campasData.CellInfo(attribute.Row, i).isDownLine Then Exit For
            If Not campasData.CellInfo(attribute.Row, i).commandNo.Equals(0) Then Exit For
            campasData.CellInfo(attribute.Row, i).commandNo = 1
        Next


        ' A second-argument command also gets a line on SecondInRow, and up lines in the column
        ' left of the output from Row+1 down to SecondInRow. The cursor then moves to that row.
        If haveSecoundArgs Then
            For i As Integer = leftEnd To campasData.CellInfo.GetLowerBound(1) Step -1
                If campasData.CellInfo(attribute.SecondInRow, i).isUpLine Then Exit For
                If campasData.CellInfo(attribute.SecondInRow, i).isDownLine Then Exit For
                If Not campasData.CellInfo(attribute.SecondInRow, i).commandNo.Equals(0) Then Exit For
                campasData.CellInfo(attribute.SecondInRow, i).commandNo = 1
            Next
            For i As Integer = attribute.Row + 1 To attribute.SecondInRow
                campasData.CellInfo(i, leftEnd).isUpLine = True
            Next

            attribute.Row = attribute.SecondInRow
        End If

    End Function
End Class

''' <summary>
''' Places a load contact. A load at circuit start stays at the cursor. Later ones either continue
''' in series one column right, pushing a new AndStart, or open a branch row under the current AND
''' start, pushing an Item, as InANDLoad decides. SetDrawingData writes one cell at Row and Column.
''' </summary>
Friend Class AnalyzeLDL
    Inherits AnalyzeBase

    Friend Overrides Sub GetPosition(ByRef attribute As CircuitData.Attribute)
        MyBase.GetPosition(attribute)
        If Not attribute.StartOfCircuit Then
            If Not InANDLoad(attribute) Then
                ' Before a new branch opens, the current Item's X records the column reached so
                ' far, when there is a tracked width on a non-first Item.
                If attribute.ItemIndex > 0 And attribute.Width > 0 Then
                    attribute.Item(attribute.ItemIndex).X = attribute.Column
                End If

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
        ' A load always occupies one cell, so the width of the branch it starts restarts at 1.
        attribute.Width = 1
        attribute.UpdateColumnMax()
        attribute.UpdateRowMax()
        attribute.StartOfCircuit = False
    End Sub
    Friend Overrides Function SetDrawingData(ByRef attribute As CircuitData.Attribute, ByRef campasData As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_LAD.LadderClass) As Boolean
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

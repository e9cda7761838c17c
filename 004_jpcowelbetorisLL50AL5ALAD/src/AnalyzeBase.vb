' Common base for the per-instruction analyzers that lay mnemonic records out as a ladder grid.
' Each subclass overrides GetPosition to move the row/column cursor and the Item, AndStart and
' push stacks held in a CircuitData.Attribute. It also overrides SetDrawingData to write cells
' into the LadderClass grid at the Row and Column that cursor holds. The base versions are empty,
' so every MyBase call is a no-op. InANDLoad and ANB_ORBCheak look ahead through later commands to
' decide whether a load is placed to the right on the same row (True) or on a new row below the
' current AND start (False).
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports jp.co.welbetor.[is].LL50A.L5A_LAD.CircuitData

Public Class AnalyzeBase
    Implements Operation
    ''' <summary>
    ''' Command table that classifies mnemonics and supplies each command's field layout. Every
    ''' method below dereferences it, so it has to be assigned before any analyzer runs.
    ''' </summary>
    Private _rvsTable As RvsNimoniccTable
    Public Property RvsTable() As RvsNimoniccTable Implements Operation.RvsTable
        Get
            Return _rvsTable
        End Get
        Set(ByVal value As RvsNimoniccTable)
            _rvsTable = value
        End Set
    End Property

    Friend Overridable Sub GetPosition(ByRef attribute As Attribute) Implements Operation.GetPosition
    End Sub

    Friend Overridable Function SetDrawingData(ByRef attribute As Attribute, _
                                               ByRef campasData As L5A_MNG.IL5A_LAD.LadderClass) As Boolean Implements Operation.SetDrawingData
    End Function

    ''' <summary>
    ''' Scans forward from the current record until one command settles how the load just read
    ''' connects. AND-load gives True and OR-load gives False. A second-argument command also gives
    ''' False. A nested LDL or compare hands the decision to ANB_ORBCheak.
    ''' </summary>
    Friend Function InANDLoad(ByRef attribute As Attribute) As Boolean
        Dim result As Boolean = False
        Dim loopIndex As Integer = attribute.Line
        Dim circuitDatas As IList(Of TextRecord) = Nothing
        Dim upperIsCompare As Boolean = False
        Dim lowerCommand As String = String.Empty

        '最終行の命令もこの仮数で取られてしまうのでチェック
        If _rvsTable.IsCompare(attribute.LineData.Item(attribute.LineData.Count - 1).Command) = True Then
            upperIsCompare = True
        End If

        Do While attribute.GetNextCommand(circuitDatas)
            Dim loopLast As Integer = circuitDatas.Count - 1
            ' An AND-load or OR-load that directly follows a compare is treated as that compare's
            ' own block. It is remembered in lowerCommand and skipped, so only the first one not
            ' after a compare decides.
            If _rvsTable.IsANDLoad(circuitDatas.Item(loopLast).Command) Then
                If _rvsTable.IsCompare(lowerCommand) Then
                    lowerCommand = circuitDatas.Item(loopLast).Command
                    Continue Do
                End If

                result = True
                Exit Do
            ElseIf _rvsTable.IsORLoad(circuitDatas.Item(loopLast).Command) Then
                If _rvsTable.IsCompare(lowerCommand) Then
                    lowerCommand = circuitDatas.Item(loopLast).Command
                    Continue Do
                End If

                result = False
                Exit Do
            ElseIf _rvsTable.IsSecondArgs(circuitDatas.Item(loopLast).Command) Then
                ' Only the first second-argument command seen for the circuit moves SecondInRow,
                ' because SecondInRow still equals CircitStartRow at that point. It is moved to
                ' the row below the current AND start, and ItemIndex steps back one.
                If attribute.SecondInRow = attribute.CircitStartRow Then
                    attribute.SecondInRow = attribute.AndStart(attribute.AndStartIndex).Y + 1
                    attribute.ItemIndex = attribute.ItemIndex - 1
                End If
                result = False
                Exit Do
            ElseIf _rvsTable.IsLDL(circuitDatas.Item(loopLast).Command) OrElse _rvsTable.IsCompare(circuitDatas.Item(loopLast).Command) Then
                result = ANB_ORBCheak(attribute)

                Exit Do
            Else
                lowerCommand = circuitDatas.Item(loopLast).Command
            End If
        Loop
        ' Line is put back to its value on entry, so the lookahead leaves the caller's read
        ' position as it was, including anything ANB_ORBCheak advanced.
        attribute.Line = loopIndex
        Return result
    End Function

    ''' <summary>
    ''' Counts nested blocks, starting at depth 1 for the load that sent control here. Each LDL or
    ''' compare adds one, and each AND-load or OR-load not after a compare takes one away. An
    ''' AND-load that drives the depth below zero returns True. For example, AND-load then AND-load
    ''' goes 1→0→-1 and gives True. An OR-load that drives the depth below zero clears Width and
    ''' returns False.
    ''' </summary>
    Private Function ANB_ORBCheak(ByRef attribute As Attribute) As Boolean
        Dim result As Boolean = False
        Dim BlockDepth As Integer = 1
        Dim circuitDatas As IList(Of TextRecord) = Nothing
        Dim orIsCompare As Boolean = False
        Dim lowerCommand As String = String.Empty

        '最終行の命令もこの仮数で取られてしまうのでチェック
        If _rvsTable.IsCompare(attribute.LineData.Item(attribute.LineData.Count - 1).Command) = True Then
            orIsCompare = True
        End If


        Do While attribute.GetNextCommand(circuitDatas)
            Dim loopLast As Integer = circuitDatas.Count - 1
            If _rvsTable.IsANDLoad(circuitDatas.Item(loopLast).Command) Then
                If _rvsTable.IsCompare(lowerCommand) Then
                    lowerCommand = circuitDatas.Item(loopLast).Command
                    Continue Do
                End If
                BlockDepth = BlockDepth - 1
                ' When the last record of the line is a compare, an AND-load directly after an
                ' OR-load also ends the scan with True, whatever the depth.
                If BlockDepth < 0 OrElse (orIsCompare AndAlso _rvsTable.IsORLoad(lowerCommand)) Then
                    result = True
                    Exit Do
                End If
            End If

            If _rvsTable.IsORLoad(circuitDatas.Item(loopLast).Command) Then
                If _rvsTable.IsCompare(lowerCommand) Then
                    lowerCommand = circuitDatas.Item(loopLast).Command
                    Continue Do
                End If
                BlockDepth = BlockDepth - 1
                If BlockDepth < 0 Then
                    attribute.Width = 0
                    Exit Do
                End If
            End If

            If _rvsTable.IsLDL(circuitDatas.Item(loopLast).Command) OrElse _rvsTable.IsCompare(circuitDatas.Item(loopLast).Command) Then
                BlockDepth = BlockDepth + 1
            End If

            ' Like InANDLoad, a second-argument command ends the scan with False. Any other
            ' command is remembered in lowerCommand for the compare check.
            If _rvsTable.IsSecondArgs(circuitDatas.Item(loopLast).Command) Then
                If attribute.SecondInRow = attribute.CircitStartRow Then
                    attribute.ItemIndex = attribute.ItemIndex - 1
                    attribute.SecondInRow = attribute.AndStart(attribute.AndStartIndex).Y + 1
                End If
                result = False
                Exit Do
            Else
                lowerCommand = circuitDatas.Item(loopLast).Command
            End If
        Loop
        Return result
    End Function

End Class

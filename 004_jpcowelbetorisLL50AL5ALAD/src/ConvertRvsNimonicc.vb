' Converts a UTF-8 mnemonic text file into ladder drawing data held in LadderClass grids.
' GetLadderData reads the lines, and GetSplitTextLine turns each line into a TextRecord using the
' command marks from RvsNimoniccTable. GetSplitInOutData then cuts the records into input, user
' and output sections. Each section is fed record by record through a CircuitData.Attribute
' cursor, and FindOperation picks the analyzer that places the gathered records. SetNOP,
' SetUpLineToRight and SetDownLine then finish that grid with filler cells and vertical lines. On
' any exception, every grid is restored from clones taken before the work began.
Imports System.Text
Imports System.IO
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Public Class ConvertRvsNimonicc
    Private _paramaterVer As String
    Private _table As RvsNimoniccTable
    Public Sub New(ByVal dllType As IL5A_Host.DLLType, ByVal paramaterVer As String)
        _paramaterVer = paramaterVer
        _table = New RvsNimoniccTable(dllType, paramaterVer)
    End Sub
    ''' <summary>
    ''' ファイル→配列
    ''' </summary>
    ''' <param name="filePath">対象ファイルパス</param>
    ''' <returns>テキスト配列</returns>
    ''' <remarks></remarks>
    Private Function ReadFile(ByVal filePath As String) As String()
        ' Returns Nothing for a null or empty path. Read errors are not caught here; they reach
        ' the handler in GetLadderData.
        Dim textList As String() = Nothing
        If String.IsNullOrEmpty(filePath) Then
            Return textList
        End If
        textList = System.IO.File.ReadAllLines(filePath, Encoding.UTF8)
        Return textList
    End Function

    ''' <summary>
    ''' Yields one TextRecord per line. The first line that fits no mark throws MSG_N_NOT_COMMAND,
    ''' so one unknown line fails the whole file.
    ''' </summary>
    Private Function GetSplitTextLine(ByVal textList As String()) As ArrayList
        Dim commandList As ArrayList = Nothing
        If textList Is Nothing AndAlso textList.Count = 0 Then
            Return commandList
        End If
        For i As Integer = 0 To textList.Count - 1
            Dim str As String = textList(i).Trim()
            ' Any line beginning with SUB@ is cut down to the bare text SUB before matching.
            If (str.StartsWith("SUB@")) Then
                str = "SUB"
            End If
            ' index marks the end of the first word, which is compared with each mark below.
            Dim index As Integer = str.IndexOf(Space(1))
            If index = -1 Then
                index = str.Length
            End If
            Dim converted As Boolean = False
            ' Hashtable order is unspecified. When a line contains several marks, the first one
            ' enumerated that passes the tests below is used.
            For Each command As Base.TBL_RVSNIMONICC In _table.MapByCommandMark.Values
                If Not str.Contains(command.CmdMark) Then
                    Continue For
                End If
                Dim regValue As String = String.Empty
                ' On an exact first-word match, the register is every later word joined back with
                ' spaces and trimmed. For example, with mark CMD, the line "CMD A B" gives "A B".
                If command.CmdMark.Equals(str.Substring(0, index)) Then
                    Dim tokens As String() = str.Split(" "c)
                    regValue = tokens(0).Replace(command.CmdMark, String.Empty).Trim()
                    For j As Integer = 1 To tokens.Length - 1
                        If j >= 2 Then
                            regValue = regValue + Space(1)
                        End If
                        regValue = regValue + tokens(j)
                    Next
                    regValue = regValue.Trim()
                    ' A numeric register is blanked unless the command has a negative CmdNo or is
                    ' NLL. A plain mark followed by 5 gives an empty register, while NLL keeps 5.
                    If _table.IsMULTICMD(command.CmdNo) Then
                        ' do nothing
                    Else
                        If Not _table.IsNLL(command.CmdMark) Then
                            If IsNumeric(regValue) Then
                                regValue = String.Empty
                            End If
                        End If
                    End If
                    converted = True
                Else
                    ' Otherwise the mark only occurs inside the line. The line is accepted only if
                    ' deleting every copy of the mark leaves an integer, and the register stays
                    ' empty. With a mark AB, the line AB12 is accepted but ABX1 is not.
                    Dim outValue As Integer
                    If Integer.TryParse(str.Replace(command.CmdMark, String.Empty).Trim(), outValue) Then
                        converted = True
                    End If
                End If
                If converted Then
                    Dim element As New CircuitData.TextRecord
                    element.Command = command.CmdMark
                    element.Register = regValue
                    If commandList Is Nothing Then
                        commandList = New ArrayList
                    End If
                    commandList.Add(element)
                    Exit For
                End If
            Next
            If Not converted Then
                Throw New Exception(My.Resources.MSG_N_NOT_COMMAND)
            End If
        Next
        Return commandList
    End Function
    ''' <summary>
    ''' 配列に入力部と出力部と：部のArrayListを返す
    ''' </summary>
    ''' <param name="textList">分割処理対象データ</param>
    ''' <returns>入力部と出力部と：部のArrayListを配列にして返す</returns>
    ''' <remarks></remarks>
    Private Function GetSplitInOutData(ByVal textList As ArrayList) As ArrayList()
        ' Slot 0 gets the records up to and including the input marker, slot 1 up to the user
        ' marker and slot 2 up to the output marker. Records after the last marker are dropped. A
        ' marker seen twice overwrites its slot with the records since the previous marker.
        Dim retData As ArrayList() = New ArrayList(2) {}
        For i As Integer = 0 To retData.Count - 1
            retData(i) = Nothing
        Next
        If textList Is Nothing OrElse textList.Count = 0 Then
            Return retData
        End If
        Dim listItem As ArrayList = New ArrayList
        Dim element As CircuitData.TextRecord
        Dim nullElement As CircuitData.TextRecord
        For Each nullElement In textList
            element = nullElement
            listItem.Add(element)
            If _table.IsInputLadder(element.Command) Then
                retData(0) = CType(listItem.Clone, ArrayList)
                listItem = New ArrayList
            ElseIf _table.IsOutputLadder(element.Command) Then
                retData(2) = CType(listItem.Clone, ArrayList)
                listItem = New ArrayList
            ElseIf _table.IsUserLadder(element.Command) Then
                retData(1) = CType(listItem.Clone, ArrayList)
                listItem = New ArrayList
            End If
        Next
        'useとoutの隣り合わせの命令
        If retData(1) Is Nothing Then
            If retData(2) IsNot Nothing Then
                retData(1) = CType(retData(2).Clone, ArrayList)
            End If
            retData(2) = Nothing
        ElseIf retData(2) IsNot Nothing Then
            ' When both sections exist, their final records are swapped. For example, [U1,
            ' USERMARK] and [O1, OUTMARK] become [U1, OUTMARK] and [O1, USERMARK].
            Dim lastIndexOfUse As Integer = retData(1).Count - 1
            Dim backUse As CircuitData.TextRecord = CType(retData(1).Item(lastIndexOfUse), CircuitData.TextRecord)
            Dim lastIndexOfOut As Integer = retData(2).Count - 1
            Dim backOut As CircuitData.TextRecord = CType(retData(2).Item(lastIndexOfOut), CircuitData.TextRecord)
            retData(1).RemoveAt(lastIndexOfUse)
            retData(1).Add(backOut)
            retData(2).RemoveAt(lastIndexOfOut)
            retData(2).Add(backUse)
        End If
        Return retData
    End Function
    ''' <summary>
    ''' 命令オブジェクトの取得
    ''' </summary>
    ''' <param name="commandSign">命令式線図記号</param>
    ''' <returns>命令オブジェクト</returns>
    ''' <remarks></remarks>
    Private Function FindOperation(ByVal commandSign As String) As Operation
        ' The checks run in sequence and a later match overwrites an earlier one. A mark that fits
        ' several categories therefore gets the last, so IsOUT, which reads the output flag, wins
        ' over the number-based tests. Returns Nothing when no category fits, and the caller then
        ' keeps gathering records.
        Dim ret As Operation = Nothing
        Dim operationType As Type = Nothing
        If _table.IsLDL(commandSign) Then
            operationType = GetType(AnalyzeLDL)
        End If

        If _table.IsLDANDL(commandSign) Then
            operationType = GetType(AnalyzeLDANDL)
        End If

        If _table.IsLDORL(commandSign) Then
            operationType = GetType(AnalyzeLDORL)
        End If

        If _table.IsANDLoad(commandSign) Then
            operationType = GetType(AnalyzeANDLoad)
        End If

        If _table.IsORLoad(commandSign) Then
            operationType = GetType(AnalyzeORLoad)
        End If

        If _table.IsPUSH(commandSign) Then
            operationType = GetType(AnalyzePUSH)
        End If

        If _table.IsPOP(commandSign) Then
            operationType = GetType(AnalyzePOP)
        End If

        If _table.IsSTCRD(commandSign) Then
            operationType = GetType(AnalyzeSTCRD)
        End If

        If _table.IsCompare(commandSign) Then
            operationType = GetType(AnalyzeCompare)
        End If

        If _table.IsNLL(commandSign) Then
            operationType = GetType(AnalyzeNLL)
        End If

        If _table.IsOUT(commandSign) Then
            operationType = GetType(AnalyzeOUT)
        End If

        If Not operationType Is Nothing Then
            ret = CType(Activator.CreateInstance(operationType), Operation)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' コンバート前回路のコマンドNo間を空白にし、かつ横線NO(空白を除く) を持っていない場合その空白に NOP を入れる
    ''' </summary>
    ''' <param name="campasData">回路</param>
    ''' <remarks></remarks>
    Private Sub SetNOP(ByRef campasData As IL5A_LAD.LadderClass)
        ' Fills gaps within a row. An empty cell just after a command cell gets commandNo 1 if
        ' some later cell in the row has a command or a vertical line. For example, [5,0,0,7]
        ' becomes [5,1,1,7], while a trailing [5,0,0] is left as it is.
        Dim rowCount As Integer = campasData.CellInfo.GetUpperBound(0)
        Dim colCount As Integer = campasData.CellInfo.GetUpperBound(1)
        For i As Integer = 0 To rowCount
            Dim IsNext As Boolean = False
            For j As Integer = 0 To colCount
                If (IsNext AndAlso campasData.CellInfo(i, j).commandNo.Equals(0)) Then
                    If Not campasData.CellInfo(i, j).isUpLine AndAlso Not campasData.CellInfo(i, j).isDownLine Then
                        For k As Integer = j + 1 To colCount
                            If campasData.CellInfo(i, k).commandNo.Equals(0) Then
                                If Not campasData.CellInfo(i, k).isUpLine AndAlso Not campasData.CellInfo(i, k).isDownLine Then
                                    Continue For
                                End If
                            End If
                            campasData.CellInfo(i, j).commandNo = 1
                            Exit For
                        Next
                    Else
                        ' An empty cell that already carries a vertical line is marked too.
                        ' Continue For skips the reset below, so IsNext stays true for the next
                        ' cell.
                        campasData.CellInfo(i, j).commandNo = 1
                        Continue For
                    End If
                End If
                IsNext = False
                ' A cell filled above now has a nonzero number, so IsNext turns true again and
                ' filling carries on rightward. Command cells that carry vertical lines start no
                ' fill.
                If (Not campasData.CellInfo(i, j).commandNo.Equals(0)) Then
                    If Not campasData.CellInfo(i, j).isUpLine AndAlso Not campasData.CellInfo(i, j).isDownLine Then
                        IsNext = True
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' 右データがあるときは左に上線 , 裏面への線を追加
    ''' </summary>
    ''' <param name="campasData">回路</param>
    ''' <remarks></remarks>
    Private Sub SetUpLineToRight(ByRef campasData As IL5A_LAD.LadderClass)
        ' From row 1 down, scanning left to right, this sets isUpLine on the cell just left of a
        ' command that follows an empty or 8 cell. For example, row [0,0,5] marks column 1. Row 0,
        ' and a command at column 0, never cause a mark.
        Dim rowCount As Integer = campasData.CellInfo.GetUpperBound(0)
        Dim colCount As Integer = campasData.CellInfo.GetUpperBound(1)
        For i As Integer = 1 To rowCount
            Dim IsNext As Boolean = True
            For j As Integer = 0 To colCount
                If (campasData.CellInfo(i, j).commandNo.Equals(0) OrElse campasData.CellInfo(i, j).commandNo.Equals(8)) Then
                    '命令なしまたはANDLDL
                    IsNext = False
                Else
                    If Not IsNext AndAlso j > 0 Then
                        campasData.CellInfo(i, j - 1).isUpLine = True
                    End If
                    IsNext = True
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' 右データがあるときは左に上線 , 裏面への線を追加
    ''' </summary>
    ''' <param name="campasData">回路</param>
    ''' <remarks></remarks>
    Private Sub SetUpLineToLeft(ByRef campasData As IL5A_LAD.LadderClass)
        ' Mirror of the rightward scan: a command cell whose right neighbour is empty or 8 gets
        ' isUpLine itself. The rightmost column is never marked, because IsNext starts true. For
        ' example, row [5,0,0] marks column 0.
        Dim rowCount As Integer = campasData.CellInfo.GetUpperBound(0)
        Dim colCount As Integer = campasData.CellInfo.GetUpperBound(1)
        For i As Integer = 1 To rowCount
            Dim IsNext As Boolean = True
            For j As Integer = colCount To 0 Step -1
                If (campasData.CellInfo(i, j).commandNo.Equals(0) OrElse campasData.CellInfo(i, j).commandNo.Equals(8)) Then
                    '命令なしまたはANDLDL
                    IsNext = False
                Else
                    If Not IsNext Then
                        campasData.CellInfo(i, j).isUpLine = True
                    End If
                    IsNext = True
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' 奥へ向かう下線を表示する
    ''' </summary>
    ''' <param name="campasData">回路データ</param>
    ''' <remarks></remarks>
    Private Sub SetDownLine(ByRef campasData As IL5A_LAD.LadderClass)
        ' Works each column from bottom to top. If the cell below has isUpLine, this cell gets
        ' isDownLine, and an empty cell outside row 0 also takes isUpLine so the line keeps
        ' climbing. With row 3 marked, rows 2 and 1 empty and a command in row 0, rows 2 and 1 get
        ' both flags and row 0 gets only isDownLine.
        Dim rowCount As Integer = campasData.CellInfo.GetUpperBound(0)
        Dim colCount As Integer = campasData.CellInfo.GetUpperBound(1)
        For j As Integer = 0 To colCount
            Dim beforeExists As Boolean = False
            For i As Integer = rowCount To 0 Step -1
                If beforeExists Then
                    campasData.CellInfo(i, j).isDownLine = beforeExists
                    If i > 0 AndAlso campasData.CellInfo(i, j).commandNo.Equals(0) Then
                        campasData.CellInfo(i, j).isUpLine = beforeExists
                    End If
                End If
                beforeExists = campasData.CellInfo(i, j).isUpLine
            Next
        Next
    End Sub
    ''' <summary>
    '''  式線図を描画する配列を作成する。
    ''' </summary>
    ''' <param name="filePath">対象ファイルパス</param>
    ''' <param name="campasData">回路</param>
    ''' <returns>成功時はEmpty/失敗時エラーメッセージ</returns>
    ''' <remarks></remarks>
    Public Function GetLadderData(ByVal filePath As String, ByRef campasData() As IL5A_LAD.LadderClass) As String

        ' Section i is drawn into campasData(i), so there must be an entry for each non-empty
        ' section, up to three. Every grid is cloned first so that a failure can roll all of them
        ' back.
        Dim ret As String = String.Empty
        Dim oldLadder() As IL5A_LAD.LadderClass = Nothing
        For i As Integer = 0 To campasData.Length - 1
            ReDim Preserve oldLadder(i)
            oldLadder(i) = CType(campasData(i).Clone(), IL5A_LAD.LadderClass)
        Next
        Try
            Dim textList As String() = ReadFile(filePath)
            ' An empty or missing file, or one that yields no records, returns
            ' MSG_N_READ_NIMONICC_FILE.
            If textList Is Nothing OrElse textList.Count = 0 Then
                ret = My.Resources.MSG_N_READ_NIMONICC_FILE
                Return ret
            End If
            Dim splitData As ArrayList = GetSplitTextLine(textList)
            If splitData Is Nothing OrElse splitData.Count = 0 Then
                ret = My.Resources.MSG_N_READ_NIMONICC_FILE
                Return ret
            End If
            Dim convertData As ArrayList() = GetSplitInOutData(splitData)
            ' No input section and no user section counts as success, with nothing drawn.
            If convertData(0) Is Nothing AndAlso convertData(1) Is Nothing Then
                Return ret
            End If

            For roopIndex As Integer = 0 To convertData.Count - 1
                ' A fresh cursor is made for each section. Clear(0) empties AllData, so it must
                ' run before AllData is assigned.
                Dim dataItem As CircuitData.Attribute = New CircuitData.Attribute
                dataItem.Clear(0)
                dataItem.AllData = convertData(roopIndex)
                If dataItem.AllData Is Nothing Then
                    Continue For
                End If
                ' When FindOperation finds no analyzer, the record stays in LineData and the next
                ' one is appended. An analyzer thus receives every record since the last one
                ' placed, and LineData is replaced only after an analyzer has run.
                While dataItem.GetNextCommand(dataItem.LineData)
                    Dim index As Integer = dataItem.LineData.Count - 1
                    Dim targetOperation As Operation = FindOperation(dataItem.LineData(index).Command)
                    Dim beforeComamnd As String = dataItem.LineData(index).Command
                    If Not targetOperation Is Nothing Then
                        targetOperation.RvsTable = _table
                        targetOperation.GetPosition(dataItem)
                        targetOperation.SetDrawingData(dataItem, campasData(roopIndex))
                        dataItem.LineData = New List(Of CircuitData.TextRecord)
                    End If
                    ' BeforeCommand is updated for every record, including those not yet placed.
                    dataItem.BeforeCommand = beforeComamnd
                    ' A new circuit starts on the row below the deepest row used, so RowMax 4
                    ' restarts at row 5. Line is kept, so reading continues.
                    If dataItem.EndOfCircuit Then
                        Dim circuitStartAddress As Integer = dataItem.RowMax + 1
                        dataItem.Clear(circuitStartAddress)
                    End If
                End While
                '前
                SetNOP(campasData(roopIndex))
                '右データがあるときは
                '左に上線
                SetUpLineToRight(campasData(roopIndex))
                '裏面(奥)への線を追加
                SetDownLine(campasData(roopIndex))
            Next
        Catch ex As Exception
            ' Any failure, including the row and column limit exceptions raised by CircuitData,
            ' returns its message. Every grid is then restored from its clone, discarding partly
            ' drawn cells.
            ret = ex.Message
            If Not oldLadder Is Nothing Then
                For i As Integer = 0 To oldLadder.Length - 1
                    campasData(i) = CType(oldLadder(i).Clone(), IL5A_LAD.LadderClass)
                Next
            End If
        Finally
            ' The table is released after every call, so a new ConvertRvsNimonicc is needed for
            ' each conversion.
            _table = Nothing
        End Try
        Return ret
    End Function
End Class

' Runs checks on ladder sheets before mnemonics are generated, and compares two ladder data sets.
' Most checks walk a row range of one sheet's CellInfo grid across columns 0 to 10, classifying
' cells with IsExistCellCommand, GetCommandInfo or GetCoreCommandInfo. On the first problem they
' record the cell through AddErrListNimonicc into the errNimonicc array passed ByRef, then return
' False. A few checks fail without recording anything, and isNotDoubleCmdUT75A keeps scanning and
' can record many entries; getFewCellErrData picks the top-left entry from that array. Compare
' runs the program-name, burn-out, ladder and constant-register comparisons chosen by the compare
' type, gathers their difference rows in one list and copies them into the host error list.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class Base
    Implements IL5A_LAD

#Region "定数定義"

#End Region

#Region "ニーモニック生成の入力データチェック"

    '同一コマンドのコマンドチェック
    Private Function isNotDoubleCmdUT75A(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal AllLadCampasData() As LadderClass,
                                          ByVal CmdNoList As List(Of Integer), ByVal _OptionValue As Integer,
                                          ByVal ErrKeyName As String, ByVal MaxCount As Integer) As Boolean
        Dim tmpErrListL5k As New List(Of String)
        Dim tmpCellDataRef As Nullable(Of TS_LADDER_COMMAND)
        Dim tmpCmdNo As Integer = 0
        Dim tmpCmdCount As Integer = 0
        isNotDoubleCmdUT75A = True
        ' The count restarts for each command number, so MaxCount limits each command across every
        ' sheet, row and column together.
        For j As Integer = 0 To CmdNoList.Count - 1
            tmpCmdCount = 0
            For k As Integer = 0 To AllLadCampasData.Length - 1
                For tmpRowCnt As Integer = 0 To UBound(AllLadCampasData(k).CellInfo, 1)
                    For tmpColCnt As Integer = 0 To UBound(AllLadCampasData(k).CellInfo, 2)
                        'コマンド名の情報を取得
                        tmpCmdNo = AllLadCampasData(k).CellInfo(tmpRowCnt, tmpColCnt).commandNo
                        If tmpCmdNo = CmdNoList(j) Then
                            tmpCmdCount = tmpCmdCount + 1
                            ' Every occurrence past MaxCount is reported, not just the first. With
                            ' MaxCount 1 and three uses, the second and third cells in
                            ' sheet-row-column scan order each get an entry. The sheet index k
                            ' goes where other checks pass LadSheetType.
                            If tmpCmdCount > MaxCount Then
                                AddErrListNimonicc(errNimonicc, ErrKeyName, k, tmpRowCnt, tmpColCnt, _OptionValue)
                                ' A nonzero _OptionValue still records the entries but leaves the
                                ' result True.
                                If _OptionValue = 0 Then
                                    isNotDoubleCmdUT75A = False
                                End If
                            End If
                        End If
                    Next
                Next
            Next
        Next
        Return isNotDoubleCmdUT75A
    End Function

    '入力されたラダー命令が行に存在するかをチェック
    Public Function isCheckTargetRow(ByVal LadCampasData As LadderClass, ByVal CheckRowNo As Integer) As Boolean Implements IL5A_LAD.isCheckTargetRow
        Dim tmpCmdNo As Integer

        ' Any command number other than 0 and 8 in columns 0 to 10 makes the row count as used.
        For i As Integer = 0 To 10
            tmpCmdNo = LadCampasData.CellInfo(CheckRowNo, i).commandNo
            'NOP(ノーオペレーション)、Blackの場合は無視する
            If tmpCmdNo <> 0 And tmpCmdNo <> 8 Then
                Return True
            End If
        Next

        ' A row with no such command still counts as used when any of its cells has an up or down
        ' line.
        For i As Integer = 0 To 10
            'UP or DOWN 罫線が引かれていれば無視する
            If LadCampasData.CellInfo(CheckRowNo, i).isUpLine = True OrElse LadCampasData.CellInfo(CheckRowNo, i).isDownLine = True Then
                Return True
            End If
        Next

        ' False means every cell holds 0 or 8 and has no vertical line.
        Return False
    End Function

    '最もエラーセルの開始行と列番号を取得する
    Private Function getFewCellErrData(ByVal errNimonicc() As Nimonicc_ERROR_DATA) As Nimonicc_ERROR_DATA
        Dim ret As Nimonicc_ERROR_DATA

        ' errNimonicc must hold at least one entry, because element 0 seeds the search.
        ret = errNimonicc(0)
        For i As Integer = 1 To errNimonicc.Length - 1
            ' The smallest row wins, ties go to the smaller column, and a full tie keeps the
            ' earlier entry. For entries at (4,7), (2,9) and (2,3) the result is (2,3); only
            ' ErrRowNo and ErrColNo are compared.
            If ret.ErrRowNo > errNimonicc(i).ErrRowNo Then
                ret = errNimonicc(i)
            ElseIf ret.ErrRowNo = errNimonicc(i).ErrRowNo Then
                If ret.ErrColNo > errNimonicc(i).ErrColNo Then
                    ret = errNimonicc(i)
                End If
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Stops at the first cell in the row range that lacks a required register name and reports it
    ''' under ErrKeyName, which defaults to ERMSG100.
    ''' </summary>
    Private Function isInputRegisterName(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal LadCampasData As LadderClass, ByVal StartRowNo As Integer, ByVal EndRowNo As Integer, ByVal LadSheetType As Integer, Optional ByVal ErrKeyName As String = "ERMSG100") As Boolean
        Dim tmpCellDataRef As Nullable(Of TS_LADDER_COMMAND)

        'レジスタ情報が必要なラダー命令のレジスタ情報が入力済か確認
        tmpCellDataRef = Nothing
        For i As Integer = StartRowNo To EndRowNo
            For j As Integer = 0 To 10
                'コマンドの属性情報を取得する
                tmpCellDataRef = GetCommandInfo(LadCampasData.CellInfo(i, j).commandNo, LadCampasData.CellInfo(i, j).CustomName, "", CType(-1, IL5A_Host.DLLType))
                ' A cell whose command number has no attribute record fails the check without
                ' adding an error entry.
                If Not tmpCellDataRef.HasValue Then
                    isInputRegisterName = False
                    Exit Function
                End If

                'レジスタ名称が必要なラダー命令でレジスタ名称が入力されていなかったら、エラー扱い
                If (tmpCellDataRef.Value.SpecialProcess And 1) = 0 Then
                    If String.IsNullOrEmpty(LadCampasData.CellInfo(i, j).regesterName) = True Then

                        '警告が発生したセルを中央にして、表示されるように設定
                        AddErrListNimonicc(errNimonicc, ErrKeyName, LadSheetType, i, j, 0)
                        isInputRegisterName = False
                        Exit Function
                    End If
                End If
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' Only cells with a nonzero RegType are checked, and their register name must appear in the
    ''' form's autocomplete list for that RegType.
    ''' </summary>
    Private Function isAppropriateRegisterName(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal LadCampasData As LadderClass, ByVal StartRowNo As Integer, ByVal EndRowNo As Integer, ByVal LadSheetType As Integer, ByVal tmpLadderForm As LadderForm, Optional ByVal ErrKeyName As String = "ERMSG100") As Boolean
        Dim tmpCellDataRef As Nullable(Of TS_LADDER_COMMAND)
        tmpCellDataRef = Nothing
        Dim AllowAutoComp As AutoCompleteStringCollection = Nothing

        '各セルの入力がオートコンプリート一覧内に存在するかチェック。存在しなければエラー
        For i As Integer = StartRowNo To EndRowNo
            For j As Integer = 0 To 10
                If LadCampasData.CellInfo(i, j).RegType <> 0 Then
                    ' An empty name fails here without an error entry, unlike the list miss below.
                    If String.IsNullOrEmpty(LadCampasData.CellInfo(i, j).regesterName) = True Then
                        Return False
                    End If
                    AllowAutoComp = tmpLadderForm.GetAutoCompleteListByRegType(LadCampasData.CellInfo(i, j).RegType)
                    ' IndexOf needs a matching entry; -1 records the cell and ends the check.
                    If AllowAutoComp.IndexOf(LadCampasData.CellInfo(i, j).regesterName) = -1 Then
                        AddErrListNimonicc(errNimonicc, ErrKeyName, LadSheetType, i, j, 0)
                        isAppropriateRegisterName = False
                        Exit Function
                    End If
                End If
            Next
        Next

        Return True
    End Function

    '開始行が出力コマンドであるかをチェック
    Private Function isExistPutCmdStartRow(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal LadCampasData As LadderClass, ByVal StartRowNo As Integer, ByVal putType As InputOrOutPut, ByVal LadSheetType As Integer) As Boolean
        Dim tmpCellDataRef As Nullable(Of TS_LADDER_COMMAND)
        Dim StartColNo As Integer

        StartColNo = 0
        tmpCellDataRef = Nothing

        '入力、出力時の開始列を設定
        If putType = InputOrOutPut.InputCmd Then
            StartColNo = 0
        ElseIf putType = InputOrOutPut.OutputCmd Then
            StartColNo = 10
        End If

        tmpCellDataRef = GetCoreCommandInfo(LadCampasData, StartRowNo, StartColNo, 0, "", CType(-1, IL5A_Host.DLLType))
        ' Missing attribute info fails without an error entry.
        If Not tmpCellDataRef.HasValue Then
            isExistPutCmdStartRow = False
            Exit Function
        End If

        'NOP(ノーオペレーション)以外(属性情報が出力であればこれでOK)
        With tmpCellDataRef.Value
            ' The start cell passes only if its command number is not 1 and its attribute put type
            ' matches the requested side. For example, an input-type command in column 10 fails an
            ' output check and is reported at that cell.
            If .CmdNo <> 1 And tmpCellDataRef.Value.CmdPutType = putType Then
                Return True
            End If
        End With

        'エラー処理する
        AddErrListNimonicc(errNimonicc, "ERMSG100", LadSheetType, StartRowNo, StartColNo, 0)

        Return False
    End Function

    '隙間なく出力されているかチェック(下段のチェックは行わない)
    Private Function isNotInterruptedLine(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal LadCampasData As LadderClass, ByVal StartRowNo As Integer, ByVal EndRowNo As Integer, ByVal LadSheetType As Integer) As Boolean

        '隙間なく出力されているかチェック
        For i As Integer = StartRowNo To EndRowNo
            ' Columns stop at 9 because each cell is compared with its right neighbour j+1, and
            ' column 10 is the last.
            For j As Integer = 0 To 9
                'エラー処理する
                If IsExistCellCommand(LadCampasData.CellInfo(i, j), True, False) AndAlso (LadCampasData.CellInfo(i, j).isUpLine = False _
                    And LadCampasData.CellInfo(i, j).isDownLine = False And Not IsExistCellCommand(LadCampasData.CellInfo(i, j + 1), True, False)) Then
                    AddErrListNimonicc(errNimonicc, "ERMSG100", LadSheetType, i, j + 1, 0)
                    isNotInterruptedLine = False
                    Exit Function
                End If
            Next
        Next

        Return True
    End Function

    '隙間なく出力されているかチェック
    Private Function isNotInterruptedORLine(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal LadCampasData As LadderClass, ByVal StartRowNo As Integer, ByVal EndRowNo As Integer, ByVal LadSheetType As Integer) As Boolean

        '隙間なく出力されているかチェック
        For i As Integer = StartRowNo To EndRowNo
            For j As Integer = 0 To 9
                'エラー処理する
                If LadCampasData.CellInfo(i, j).isDownLine = True Then
                    ' A down line on row 199 or later fails outright, since the code treats 199 as
                    ' the last row and there is nothing below to join.
                    If i >= 199 Then
                        AddErrListNimonicc(errNimonicc, "ERMSG100", LadSheetType, i, j, 0)
                        isNotInterruptedORLine = False
                        Exit Function
                    ElseIf Not IsExistCellCommand(LadCampasData.CellInfo(i + 1, j), True, False) And Not IsExistCellCommand(LadCampasData.CellInfo(i + 1, j + 1), True, False) And LadCampasData.CellInfo(i + 1, j).isDownLine = False Then
                        AddErrListNimonicc(errNimonicc, "ERMSG100", LadSheetType, i + 1, j, 0)
                        isNotInterruptedORLine = False
                        Exit Function
                    End If
                End If
            Next
        Next

        Return True
    End Function

    '余計なラインが無いかをチェック
    Private Function isNotExtraLine(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal LadCampasData As LadderClass, ByVal StartRowNo As Integer, ByVal EndRowNo As Integer, ByVal LadSheetType As Integer) As Boolean
        Dim ExistCmd As Boolean

        ExistCmd = False

        '行開始処理の最終行のNOP(ノーオペレーション)はチェックしない
        For i As Integer = StartRowNo + 1 To EndRowNo
            ' ExistCmd records whether the cell just left of the current one held a command, and
            ' an empty cell resets it.
            ExistCmd = False
            For j As Integer = 0 To 10
                If Not IsExistCellCommand(LadCampasData.CellInfo(i, j), True, False) Then
                    ExistCmd = False
                    Continue For
                End If

                '余計なラインが無いかをチェック
                If LadCampasData.CellInfo(i, j).commandNo = 1 Then

                    '1列目にORラインがあればエラー処理
                    If j = 0 Then
                        AddErrListNimonicc(errNimonicc, "ERMSG100", LadSheetType, i, j, 0)
                        isNotExtraLine = False
                        Exit Function
                    End If

                    ' A command-1 cell right after an empty cell is allowed only when that empty
                    ' cell has an up or down line. For example, in row 6 an unlined empty column 2
                    ' followed by command 1 at column 3 reports (6,3).
                    If ExistCmd = False Then
                        If LadCampasData.CellInfo(i, j - 1).isUpLine = False And LadCampasData.CellInfo(i, j - 1).isDownLine = False Then
                            AddErrListNimonicc(errNimonicc, "ERMSG100", LadSheetType, i, j, 0)
                            isNotExtraLine = False
                            Exit Function
                        End If
                    End If

                End If

                ExistCmd = True
            Next
        Next

        Return True
    End Function

    ''' <summary>
    ''' For rows after StartRowNo, checks that each run of adjacent command cells is tied to an up
    ''' line.
    ''' </summary>
    Private Function isNotConnectCommand(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal LadCampasData As LadderClass, ByVal StartRowNo As Integer, ByVal EndRowNo As Integer, ByVal LadSheetType As Integer) As Boolean
        Dim ExistCmd As Boolean
        Dim ExistUpLine As Boolean

        ExistCmd = False
        ExistUpLine = False

        '一番最後の行をチェック時にエラー
        If StartRowNo >= 199 Then Return True

        '行開始処理の最終行のNOP(ノーオペレーション)はチェックしない
        For i As Integer = StartRowNo + 1 To EndRowNo
            ExistCmd = False
            ExistUpLine = False
            For j As Integer = 0 To 10
                ' An empty cell, or column 10 whatever it holds, closes the current run, and the
                ' closing cell is retested with the second argument False.
                If Not IsExistCellCommand(LadCampasData.CellInfo(i, j), True, False) Or j = 10 Then

                    ExistUpLine = IsExistCellCommand(LadCampasData.CellInfo(i, j), False, False)

                    ' If that retest passes while no up line was seen in the run, the run is
                    ' reported at the closing cell. Both flags then reset for the next run.
                    If ExistUpLine = True AndAlso ExistCmd = False Then
                        AddErrListNimonicc(errNimonicc, "ERMSG100", LadSheetType, i, j, 0)
                        isNotConnectCommand = False
                        Exit Function
                    End If

                    ExistUpLine = False
                    ExistCmd = False
                    Continue For
                End If

                ExistUpLine = True

                ' An up line on a run cell, or on the cell to its left, marks the run as
                ' connected.
                If LadCampasData.CellInfo(i, j).isUpLine = True Then
                    ExistCmd = True
                End If

                If j > 0 AndAlso LadCampasData.CellInfo(i, j - 1).isUpLine = True Then
                    ExistCmd = True
                End If

            Next
        Next

        Return True
    End Function

    '引数が存在するかをチェック
    Private Function isExistCommandAllCol(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal LadCampasData As LadderClass, ByVal LadSheetType As Integer, ByVal StartRowNo As Integer, Optional ByVal EndColNo As Integer = 11) As Boolean

        ' The default EndColNo of 11 covers columns 0 to 10. isNotArgsCmdError passes the command
        ' column to check only the columns left of it, and 0 checks nothing.
        For i As Integer = 0 To EndColNo - 1
            If Not IsExistCellCommand(LadCampasData.CellInfo(StartRowNo, i), True, False) Then

                ' The first empty column is the one reported.
                AddErrListNimonicc(errNimonicc, "ERMSG100", LadSheetType, StartRowNo, i, 0)
                isExistCommandAllCol = False
                Exit Function
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Each cell with a down line is treated as the top-left corner of a frame. The frame's top and
    ''' bottom rows must not consist only of command 1 between the corner and the frame's right
    ''' column.
    ''' </summary>
    Private Function isNotExistOnlyNOPElement(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal LadCampasData As LadderClass, ByVal StartRowNo As Integer, ByVal EndRowNo As Integer, ByVal LadSheetType As Integer) As Boolean
        Dim UndoRow As Integer = 0
        Dim UndoCol As Integer = 0
        Dim tmpisStartRowCheck As Boolean = False

        For i As Integer = StartRowNo To EndRowNo
            For j As Integer = 0 To 10

                '現在の出力枠が正しい構成かをチェック
                If LadCampasData.CellInfo(i, j).isDownLine = True Then

                    If isGetSquareElement(LadCampasData, i, j, UndoRow, UndoCol, tmpisStartRowCheck) Then
                        ' The top row is checked only when every row from just below it down to
                        ' the bottom row has an up line in the right column, as reported by
                        ' isGetSquareElement.
                        If tmpisStartRowCheck Then
                            '縦方向の出力枠構成の場合は、各行の列数をチェック
                            If Not isCommandNopOnlyFromArea(LadCampasData, i, j + 1, UndoCol) Then
                                AddErrListNimonicc(errNimonicc, "ERMSG100", LadSheetType, i, j, 0)
                                Return False
                            End If
                        End If

                        '最終行の列数をチェック
                        If Not isCommandNopOnlyFromArea(LadCampasData, UndoRow, j + 1, UndoCol) Then
                            AddErrListNimonicc(errNimonicc, "ERMSG100", LadSheetType, i, j, 0)
                            Return False
                        End If
                    End If
                End If
            Next
        Next

        Return True
    End Function

    '終了行、終了列を特定した後、開始行がNOP(ノーオペレーション)のみで構成されているかをチェック
    Private Function isGetSquareElement(ByVal LadCampasData As LadderClass, ByVal StartRowNo As Integer, ByVal StartColNo As Integer, ByRef EndRowNo As Integer, ByRef EndColNo As Integer, ByRef isStartRowCheck As Boolean) As Boolean
        Dim RowCnt As Integer

        ' The walk goes down column StartColNo from the row below the corner while cells have up
        ' lines. It ends at the first row whose next column holds a command, or at row 199.
        RowCnt = StartRowNo + 1
        EndRowNo = -1
        EndColNo = -1
        isStartRowCheck = True

        '最終行の判断
        Do While LadCampasData.CellInfo(RowCnt, StartColNo).isUpLine = True
            If IsExistCellCommand(LadCampasData.CellInfo(RowCnt, StartColNo + 1), True, False) Then
                EndRowNo = RowCnt
                Exit Do
            End If
            If RowCnt = 199 Then
                Exit Do
            End If
            RowCnt = RowCnt + 1
        Loop

        '最終行が出力枠の場合は無視
        If EndRowNo = -1 Then
            isGetSquareElement = False
            Exit Function
        End If

        '終了行の列を求める
        For i As Integer = StartColNo + 1 To 10
            If LadCampasData.CellInfo(EndRowNo, i).isUpLine = True Then
                EndColNo = i
                Exit For
            End If
        Next

        If EndColNo = -1 Then
            isGetSquareElement = False
            Exit Function
        End If

        '下段の罫線が全て引かれてない場合は、その次行のチェックを行わない
        For i As Integer = EndRowNo To StartRowNo + 1 Step -1
            If LadCampasData.CellInfo(i, EndColNo).isUpLine = False Then
                isStartRowCheck = False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' Returns True as soon as a cell in StartColNo..EndColNo has a command number other than 1. It
    ''' returns False when all are 1 or the range is empty, and EndColNo is only read.
    ''' </summary>
    Private Function isCommandNopOnlyFromArea(ByVal LadCampasData As LadderClass, ByVal RowNo As Integer, ByVal StartColNo As Integer, ByRef EndColNo As Integer) As Boolean
        For i As Integer = StartColNo To EndColNo
            If LadCampasData.CellInfo(RowNo, i).commandNo <> 1 Then
                isCommandNopOnlyFromArea = True
                Exit Function
            End If
        Next
        Return False
    End Function

    '引数を必要とするコマンドで、引数が適正なパラメータで設定されているかチェックを行う
    Private Function isNotArgsCmdError(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal LadCampasData As LadderClass, ByVal StartRowNo As Integer, ByVal EndRowNo As Integer, ByVal LadSheetType As Integer) As Boolean
        Dim argsStartRowNo As Integer = 0

        '引数を必要とするコマンドを全て取得する
        For i As Integer = StartRowNo To EndRowNo
            For j As Integer = 0 To 10
                'コマンドが引数を必要とするコマンドであれば
                If IsSecondArgCmd(LadCampasData.CellInfo(i, j).commandNo) Then

                    '引数を必要なコマンドの引数開始行を取得する
                    argsStartRowNo = GetCmdArgsStartRowNo(LadCampasData, i, EndRowNo, j - 1)
                    ' -1 covers three cases: a command in column 0, a break in the up-line chain,
                    ' or no argument before EndRowNo. Each is reported at the command cell.
                    If argsStartRowNo = -1 Then
                        AddErrListNimonicc(errNimonicc, "ERMSG100", LadSheetType, i, j, 0)
                        Return False
                    End If

                    '引数コマンドが何故か使えないコマンドだったらエラー
                    If Not isExistCommandAllCol(errNimonicc, LadCampasData, LadSheetType, argsStartRowNo, j) Then
                        Return False
                    End If

                    '引数行に自身の行から接続されている場合はエラー
                    If isUpConnectRow(LadCampasData, argsStartRowNo, j - 1) Then
                        AddErrListNimonicc(errNimonicc, "ERMSG100", LadSheetType, argsStartRowNo, j, 0)
                        Return False
                    End If
                End If
            Next
        Next

        Return True
    End Function

    '引数を必要とするコマンドの引数開始行を取得する
    Private Function GetCmdArgsStartRowNo(ByVal LadCampasData As LadderClass, ByVal CmdRowNo As Integer, ByVal EndRowNo As Integer, ByVal searchColNo As Integer) As Integer
        '引数開始行を求める
        If searchColNo < 0 Then Return -1

        ' Each row below must have an up line in searchColNo, and the first such row that also
        ' holds a command is the argument row. Example: a command at (3,5) searches column 4;
        ' (4,4) is lined but empty and (5,4) is lined with a command, so 5 is returned.
        For i As Integer = CmdRowNo + 1 To EndRowNo
            '接続していないのに引数コマンドが記述されている場合はエラー
            If LadCampasData.CellInfo(i, searchColNo).isUpLine = False Then
                Return -1
            End If

            '判定列に引数開始コマンドが存在した
            If IsExistCellCommand(LadCampasData.CellInfo(i, searchColNo), True, False) Then
                Return i
            End If
        Next

        Return -1
    End Function

    '指定行の左隣から接続されているかを取得する
    Private Function isUpConnectRow(ByVal LadCampasData As LadderClass, ByVal targetRowNo As Integer, ByVal EndColNo As Integer) As Boolean

        '指定列までに罫線が引かれているかをチェックする
        For i As Integer = 0 To EndColNo - 1
            If LadCampasData.CellInfo(targetRowNo, i).isUpLine = True Then Return True
        Next

        Return False
    End Function

    ''' <summary>
    ''' Counts non-empty row comments across all sheets together, so the limit of 50 is for the
    ''' whole program. The 51st is reported with ERMSG103, passing the sheet index and comment row,
    ''' and ends the check.
    ''' </summary>
    Private Function isNotOverCommentNum(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal AllLadderCampasData() As LadderClass) As Boolean
        Dim CommentNum As Integer = 0

        For i As Integer = 0 To UBound(AllLadderCampasData)
            For j As Integer = 0 To AllLadderCampasData(i).RowComment.Length - 1
                If String.IsNullOrEmpty(AllLadderCampasData(i).RowComment(j)) = False Then
                    CommentNum = CommentNum + 1
                    If CommentNum > 50 Then
                        AddErrListNimonicc(errNimonicc, "ERMSG103", i, j, 0, 0)
                        isNotOverCommentNum = False
                        Exit Function
                    End If
                End If
            Next

        Next

        Return True
    End Function

    Private Function isNotOverCommandNum(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal LadCampasData As LadderClass, ByVal StartRowNo As Integer, ByVal EndRowNo As Integer, ByVal LadSheetType As Integer) As Boolean
        Dim CmdRawNum As Integer

        CmdRawNum = 0

        Dim tmpCellDataRef As Nullable(Of TS_LADDER_COMMAND)
        Dim loopCnt As Integer = 0
        tmpCellDataRef = Nothing

        '右側への展開命令が使用されている場合は行数にカウントしない
        For i As Integer = StartRowNo To EndRowNo
            For j As Integer = 0 To 10
                ' loopCnt skips the cells taken by a multi-cell command so it counts once:
                ' UseCellNum 3 at column 2 skips columns 3 and 4. It is not reset per row, so a
                ' command near column 10 carries its skip into the next row.
                If loopCnt > 0 Then
                    loopCnt = loopCnt - 1
                Else
                    If IsExistCellCommand(LadCampasData.CellInfo(i, j), False, False) Then
                        CmdRawNum = CmdRawNum + 1
                        ' Commands are counted with IsExistCellCommand using both flags False, and
                        ' the 126th in the range is reported with ERMSG104 at its cell.
                        If CmdRawNum > 125 Then
                            '最中央にして見えるように、セル位置の引数を変更
                            AddErrListNimonicc(errNimonicc, "ERMSG104", LadSheetType, i, j, 0)
                            isNotOverCommandNum = False
                            Exit Function
                        End If

                        tmpCellDataRef = GetCoreCommandInfo(LadCampasData, i, j, 0, "", CType(-1, IL5A_Host.DLLType))
                        loopCnt = tmpCellDataRef.Value.UseCellNum - 1
                    End If

                End If
            Next
        Next

        Return True
    End Function

    '選択されているファイルタイプのシートを返却
    Private Function GetSheetTypeByNimonicc(ByVal nimoniccData() As String, ByVal Index As Integer, ByVal isComment As Boolean) As sheetType
        Dim StartIndex As Integer
        Dim tmpControlWord() As String
        Dim GetIndexData As Integer

        ' The position of a matched word in this array is returned and converted to sheetType, so
        ' position 0, 1 or 2 decides the sheet.
        tmpControlWord = {CMD_INENDL, CMD_USERSTART, CMD_OUTENDL}
        GetIndexData = -1
        StartIndex = Index

        ' Outside comment mode, Index is a 1-based count of lines not starting with CMD_COMENT,
        ' and it is turned into that line's array position. If no such line exists, Index is used
        ' as a position unchanged.
        If isComment = False Then

            'コマンド数に入らない行数分をインデックス数に加算
            Dim tmpReadRelayIndx As Integer = 0
            For i = 0 To nimoniccData.Length - 1
                If nimoniccData(i).StartsWith(CMD_COMENT) = False Then
                    tmpReadRelayIndx = tmpReadRelayIndx + 1
                    If Index = tmpReadRelayIndx Then
                        StartIndex = i
                        Exit For
                    End If
                End If
            Next
        End If

        '制御文か否か探す処理
        For i = StartIndex To nimoniccData.Length - 1
            ' The first line from StartIndex that equals a control word decides the sheet.
            ' Example: lines {comment, A, B, CMD_OUTENDL} with Index 2 give StartIndex 2, and the
            ' method returns 2.
            GetIndexData = Array.IndexOf(tmpControlWord, nimoniccData(i))
            If GetIndexData <> -1 Then
                Return GetIndexData
            End If
        Next

        ' No control word at or after the start position means UserOperation.
        Return sheetType.UserOperation
    End Function

#End Region

#Region "比較関連"

    ''' <summary>
    ''' Compare types 0 and 2 run the program-name, burn-out and ladder comparisons, and types 1 and
    ''' 3 run the constant-register comparison. Every selected comparison runs even after an earlier
    ''' one fails, and the result is False if any of them did.
    ''' </summary>
    Public Function Compare(ByVal compareType As L5A_DataLadder.CompareType, ByVal compareFromData As L5A_DataLadder, ByVal compareToData As L5A_DataLadder,
                            ByVal FromDataSys As IL5A_Host.L5A_DataSystem, ByVal ToDataSys As IL5A_Host.L5A_DataSystem,
                            ByVal errorList As IL5A_Host.ErrorList) As Boolean Implements IL5A_LAD.Compare
        Dim itemList As IList(Of String())
        Dim result As Boolean = True
        ' itemList starts as Nothing; CompareOfProgramName creates it on the first difference
        ' through its ByRef parameter.
        itemList = Nothing

        'プログラム名称の比較
        If compareType = CType(2, L5A_DataLadder.CompareType) OrElse compareType = CType(0, L5A_DataLadder.CompareType) Then
            If Not CompareOfProgramName(compareFromData.ProgramName, compareToData.ProgramName, itemList) Then
                result = False
            End If
        End If

        Dim excludeSeries() As IL5A_Host.DLLType
        Dim tmpLadderData() As LadderClass
        Dim deleteCommentTable As Hashtable
        Dim deleteRows As IList(Of Integer)

        'バーンアウトの比較
        If compareType = CType(2, L5A_DataLadder.CompareType) OrElse compareType = CType(0, L5A_DataLadder.CompareType) Then
            ' Burn-out data is skipped when the from system's model and SYS_TYPE1 map to DLL type
            ' 1, 8 or 4.
            excludeSeries = {CType(1, IL5A_Host.DLLType), CType(8, IL5A_Host.DLLType), CType(4, IL5A_Host.DLLType)}
            If Not excludeSeries.Contains(IL5A_Host.ModelDLLReference.GetSeriesByModel(FromDataSys.GetModel(), FromDataSys.GetSYS_TYPE1())) _
                AndAlso Not CompareOfBurnOut(compareFromData.BurnOutData, compareToData.BurnOutData, itemList) Then
                result = False
            End If
        End If

        'ラダーデータの比較
        If compareType = CType(2, L5A_DataLadder.CompareType) OrElse compareType = CType(0, L5A_DataLadder.CompareType) Then
            tmpLadderData = Nothing
            deleteCommentTable = Nothing
            ' Ladder sheets are compared from Clone() results, so the comment removal for type 2
            ' runs on those results rather than on compareFromData's sheets.
            For sheetIdx As Integer = 0 To compareFromData.LadderCampasData.GetUpperBound(0)
                ' ReDim Preserve grows the array by one element per sheet.
                ReDim Preserve tmpLadderData(sheetIdx)
                tmpLadderData(sheetIdx) = CType(compareFromData.LadderCampasData(sheetIdx).Clone(), LadderClass)
                ' Type 2 also removes comments from each cloned sheet and stores the returned rows
                ' under that sheet's index; for other types the table stays Nothing.
                If compareType = CType(2, L5A_DataLadder.CompareType) Then
                    deleteRows = CommunicationForCommentDelete(tmpLadderData(sheetIdx))
                    If deleteCommentTable Is Nothing Then
                        deleteCommentTable = New Hashtable()
                    End If
                    deleteCommentTable.Add(sheetIdx, deleteRows)
                End If
            Next
            If Not CompareOfLadderData(tmpLadderData, compareToData.LadderCampasData, FromDataSys, ToDataSys, itemList, deleteCommentTable) Then
                result = False
            End If
        End If

        '定数レジスタの比較
        If compareType = CType(3, L5A_DataLadder.CompareType) OrElse compareType = CType(1, L5A_DataLadder.CompareType) Then
            If Not CompareOfConst(compareFromData.ConstRegister, compareToData.ConstRegister, itemList) Then
                result = False
            End If
        End If

        ' Difference rows are copied into errorList in the order the comparisons added them.
        If itemList IsNot Nothing Then
            For Each item As String() In itemList
                If errorList Is Nothing Then
                    errorList = New IL5A_Host.ErrorList()
                End If
                errorList.Add(item)
            Next
        End If

        Return result
    End Function

    Private Function CompareOfProgramName(ByVal fromValue As String, ByVal toValue As String,
                                                 ByRef itemList As IList(Of String())) As Boolean
        Dim result As Boolean = True
        ' Nothing on either side is treated as an empty name.
        If fromValue Is Nothing Then fromValue = String.Empty
        If toValue Is Nothing Then toValue = String.Empty
        ' String.CompareTo compares using the current culture, so only names that compare equal
        ' under that culture pass.
        If fromValue.CompareTo(toValue) <> 0 Then
            result = False
            If itemList Is Nothing Then
                itemList = New List(Of String())
            End If

            ' The row number is 1-based across the whole list, so with two rows already present
            ' the new row is numbered 3. The eight columns hold the number, the resource label,
            ' three blanks, the from name, a blank and the to name.
            Dim cnt As Integer = itemList.Count + 1
            itemList.Add(New String() {cnt.ToString(), My.Resources.ErrorTextOfProgramName, String.Empty, String.Empty,
                                       String.Empty, fromValue, String.Empty, toValue})
        End If

        Return result
    End Function

#End Region

End Class

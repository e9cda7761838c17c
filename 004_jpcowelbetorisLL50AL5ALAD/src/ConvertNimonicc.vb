' Converts one or more ladder sheets, each a grid of cells, into one flat array of mnemonic
' instruction lines. ConvNimoniccData walks each sheet row by row. For each circuit,
' GetNimoniccCircuitData steps right across the columns and emits each element's text from the
' mnemonic table. Where a vertical link leads down it hands off to SearchElementStartColIndex, and
' where one leads up to CircuitElementEnd; these add ORLDL, ANDLDL and PUSHL lines, and AddPUSHCmd
' later resolves each pushed fork column into STCRDL or POPL lines. All these methods share one
' NimoniccConvElement passed by reference, which holds the cursor, the push stack, the pending
' block counters and the flag state. SubOwner must be set before conversion, and the output ends
' with END followed by the bodies of any custom commands used.
Imports System.Text.RegularExpressions
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

''' <summary>
''' ニモニック変換
''' </summary>
''' <remarks></remarks>
Public Class ConvertNimonicc

#Region " 定数 "

    ''' <summary>ニモニック：ORLDL（OR LOAD操作）</summary>
    Const CMD_ORLDL As String = "ORLDL"

    ''' <summary>ニモニック：PUSHL（PUSH）</summary>
    Const CMD_PUSHL As String = "PUSHL"

    ''' <summary>ニモニック：POPL（POP）</summary>
    Const CMD_POPL As String = "POPL"

    ''' <summary>ニモニック：STCRDL（ＳとＣＲ操作）</summary>
    Const CMD_STCRDL As String = "STCRDL"

    ''' <summary>ニモニック：ANDLDL（AND LOAD操作）</summary>
    Const CMD_ANDLDL As String = "ANDLDL"

    ''' <summary>ニモニック：INENDL</summary>
    Const CMD_INENDL As String = "INENDL"

    ''' <summary>ニモニック：USER_START</summary>
    Const CMD_USER_START As String = "USER_START"

    ''' <summary>ニモニック：OUTENDL </summary>
    Const CMD_OUTENDL As String = "OUTENDL"

    ''' <summary>ニモニック：END / STOP </summary>
    Const CMD_END As String = "END"

    ''' <summary>ニモニック：NLL </summary>
    Const CMD_NLL As String = "NLL"
#End Region

    ''' <summary>オーナーインスタンス</summary>
    Private substanceOwner As Base

    Private NimoniccFilaPath As String = String.Empty

    ''' <summary>
    ''' Stays at -1 only until the constructor runs. It is passed to every command lookup and to the
    ''' mnemonic table lookup, so it selects which command and table set apply.
    ''' </summary>
    Private dllType As IL5A_Host.DLLType = -1

    ''' <summary>The table version being converted for (ConvNimoniccData's ParaVer)</summary>
    Private _targetParaVer As String = String.Empty

    ''' <summary>
    ''' The DLL type given here fixes the tables for the life of the instance; SubOwner must still
    ''' be set before ConvNimoniccData is called.
    ''' </summary>
    Public Sub New(ByVal setDllType As IL5A_Host.DLLType)
        Me.dllType = setDllType
    End Sub

    ''' <summary>
    ''' スーパークラスインスタンス設定用インターフェイス
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    WriteOnly Property SubOwner() As Base
        Set(ByVal Value As Base)
            ' Must be set before ConvNimoniccData, because row checks, command lookups, cell
            ' checks and custom command file paths all go through this owner.
            Me.substanceOwner = Value
        End Set
    End Property

    ''' <summary>
    ''' ニモニックに変換可能なLADDERのマクロ書式部分に変換する
    ''' </summary>
    ''' <param name="NimoniccData">ニモニック変換された文字列</param>
    ''' <param name="LadderCampasData">キャンパスデバイスデータ配列</param>
    ''' <returns>true:変換できた false:変換できないデータあり </returns>
    ''' <remarks></remarks>
    Public Function ConvNimoniccData(ByRef NimoniccData() As String, ByRef errNimonicc() As Base.Nimonicc_ERROR_DATA, _
                                     ByVal LadderCampasData() As LadderClass, ByVal ParaVer As String) As Boolean
        ' Stored so that the helpers that take no version parameter, such as IsExistPush and
        ' UpdateFLAGState, resolve commands against the same table version.
        _targetParaVer = ParaVer

        ' One marker per sheet position: INENDL follows sheet 0, USER_START follows sheet 1 and
        ' OUTENDL follows sheet 2. The caller's sheet array is therefore read in that order, with
        ' at most three entries.
        Dim cmd_bufAreaInfo(2) As String

        cmd_bufAreaInfo(0) = CMD_INENDL
        cmd_bufAreaInfo(1) = CMD_USER_START
        cmd_bufAreaInfo(2) = CMD_OUTENDL

        ' Shared by all sheets, so each custom command, keyed by number and display sign, is
        ' loaded and appended only once however often it is used.
        Dim customHash As New Hashtable

        ' A failing sheet stops the whole conversion. Lines already appended stay in NimoniccData,
        ' so callers must go by the return value and not by the array's contents.
        For i As Integer = 0 To LadderCampasData.Length - 1
            If GetNimoniccSheetData(NimoniccData, errNimonicc, LadderCampasData(i), i, ParaVer, customHash) = False Then
                Return False
            End If
            If AddNimoniccData(NimoniccData, cmd_bufAreaInfo(i)) = False Then
                Return False
            End If
        Next

        ' NimoniccData can still be Nothing here only if no sheet was processed and the caller
        ' passed Nothing in.
        If IsNothing(NimoniccData) Then
            Return False
        End If

        '終了コマンドセット
        If AddNimoniccData(NimoniccData, CMD_END) = False Then
            Return False
        End If

        ' Custom bodies follow END, one line per LF-separated piece. Hashtable enumeration does
        ' not follow insertion order, so the order of these bodies is not tied to their first use.
        For Each cmd As Object In customHash.Keys
            Dim buf() As String = Split(customHash(cmd).ToString(), vbLf)
            For j As Integer = 0 To buf.Length - 1
                If AddNimoniccData(NimoniccData, buf(j)) = False Then
                    Return False
                End If
            Next
        Next

        ' AddNimoniccData never reports failure, so True means every sheet converted and all
        ' markers, END and custom bodies were appended.
        Return True

    End Function


#Region "　ニモニック変換処理 "

    ''' <summary>
    ''' ニモニックに変換可能なLADDERの要素を取得する
    ''' </summary>
    ''' <param name="NimoniccData">ニモニック変換された文字列</param>
    ''' <returns>true:変換できた false:変換できないデータあり </returns>
    ''' <remarks></remarks>
    Private Function GetNimoniccSheetData(ByRef NimoniccData() As String, ByRef errNimonicc() As Base.Nimonicc_ERROR_DATA, _
                                          ByVal LadCampasData As LadderClass, ByVal LadSheetType As Integer, _
                                          ByVal ParaVer As String, ByRef customHash As Hashtable) As Boolean

        Dim ConvStatus As Boolean = True
        ' Advanced here only for skipped rows. Otherwise GetNimoniccCircuitData moves it, writing
        ' the next start row back through its ByRef startRowNo parameter.
        Dim rowNo As Integer = 0
        '変換制御情報初期化
        Do While rowNo < LadCampasData.MaxInputRow
            '行自体の有無の確認
            If substanceOwner.isCheckTargetRow(LadCampasData, rowNo) = False Then
                ' A row with no convertible elements is skipped. If its first cell holds command
                ' number 8 and it has a row comment, it still emits NLL, a space and that comment.
                If LadCampasData.CellInfo(rowNo, 0).commandNo = &H8 AndAlso String.IsNullOrEmpty(LadCampasData.RowComment(rowNo)) = False Then
                    AddNimoniccData(NimoniccData, CMD_NLL & Space(1) & LadCampasData.RowComment(rowNo))
                End If
                rowNo = rowNo + 1
                Continue Do
            End If

            ' A fresh element per circuit: cursor at column 0 of this row, flag LD, an empty push
            ' stack and zeroed counters.
            Dim bufNameData As NimoniccConvElement = New NimoniccConvElement(rowNo)

            ' On failure the element, passed by reference, holds the row and column where the walk
            ' stopped. These become the position of the ERMSG100 entry, with the sheet index given
            ' as the sheet type.
            If GetNimoniccCircuitData(bufNameData, NimoniccData, rowNo, LadCampasData, ParaVer, customHash) = False Then
                Base.AddErrListNimonicc(errNimonicc, "ERMSG100", LadSheetType, bufNameData.RowNo, bufNameData.ColNo, 0)
                Return False
            End If

        Loop

        Return True

    End Function

    ''' <summary>
    ''' ニモニックに変換可能な回路データを取得する
    ''' </summary>
    ''' <param name="ConvElement">ニモニック変換情報</param>
    ''' <param name="NimoniccData">ニモニック変換された文字列</param>
    ''' <param name="startRowNo">回路開始位置</param>
    ''' <returns>true:変換可能な回路 false:変換不可能な回路 </returns>
    ''' <remarks></remarks>
    Private Function GetNimoniccCircuitData(ByRef ConvElement As NimoniccConvElement, _
                                            ByRef NimoniccData() As String, _
                                            ByRef startRowNo As Integer, _
                                            ByVal LadCampasData As LadderClass, _
                                            ByVal ParaVer As String, _
                                            ByRef customHash As Hashtable) As Boolean

        Dim NimoniccString() As String = Nothing
        Dim NimoniccCMD As TS_LADDER_COMMAND?
        Dim ConvStatus, upLineCheck, downLineCheck As Boolean
        Dim localBeforeColNo As Integer = 0

        upLineCheck = False
        downLineCheck = False

        '変換可能な行範囲を取得
        Dim BeforeCircuitLine As IList(Of Integer) = LadCampasData.GetOneCircuitRowArea(ConvElement.RowNo)
        ' Row range of the circuit that contains the start row: index 0 is its first row and index
        ' 1 its last. IsExistPush treats rows past the last one as the circuit's edge.
        ConvElement.ConvertStartRowNo = BeforeCircuitLine(0)
        ConvElement.ConvertEndRowNo = BeforeCircuitLine(1)

        '変換制御情報初期化
        ConvElement.InitData()

        ' Walks while the cursor stays inside the grid. The cursor moves right along a row, down
        ' into branches through SearchElementStartColIndex, up through CircuitElementEnd, and back
        ' to pushed fork columns through AddPUSHCmd.
        Do While UBound(LadCampasData.CellInfo, 2) >= ConvElement.ColNo And UBound(LadCampasData.CellInfo, 1) >= ConvElement.RowNo

            NimoniccCMD = substanceOwner.GetCoreCommandInfo(LadCampasData, ConvElement.RowNo, ConvElement.ColNo, 0, _targetParaVer, dllType)
            ' FLAGState is passed by reference, so the table entry chosen for this element can
            ' switch the flag to AND for the elements that follow.
            NimoniccString = GetCommandNimonicc(LadCampasData, ConvElement.RowNo, ConvElement.ColNo, ConvElement.FLAGState, NimoniccCMD, ParaVer)

            ' Nothing means the element emits no text, either because no table entry matched or
            ' because the entry is @NO_CONVERT@. The walk still steps over the element.
            If IsNothing(NimoniccString) = False Then
                If AddNimoniccData(NimoniccData, NimoniccString) = False Then
                    Return False
                End If
                If Base.IsCustomLadderCommand(NimoniccCMD.Value.CmdNo) = True Then
                    For i As Integer = 0 To NimoniccData.Length - 1
                        ' Scans the whole array from its start. Only the first line where @LABEL@
                        ' occurs after position 0 is rewritten, to @ followed by the display sign.
                        If NimoniccData(i).IndexOf("@LABEL@") > 0 Then
                            NimoniccData(i) = NimoniccData(i).Replace("@LABEL@", "@" & NimoniccCMD.Value.CmdDisplaySign)
                            Exit For
                        End If
                    Next
                    ' The key is the command number, an underscore and the display sign. A file
                    ' that fails to load adds no key, so a later use of the same command tries the
                    ' load again.
                    Dim key As String = NimoniccCMD.Value.CmdNo.ToString() & "_" & NimoniccCMD.Value.CmdDisplaySign
                    If customHash.ContainsKey(key) = False Then
                        Dim path As String = substanceOwner.CreateCustomLadderFilePath(NimoniccCMD.Value.CmdDisplaySign)
                        Dim customCMD As New CustomLadderCommand
                        If customCMD.Load(path) = True Then
                            customHash.Add(key, customCMD.Nimonicc)
                        End If
                    End If
                End If
            End If

            '要素が出力コマンドであった場合
            If NimoniccCMD.Value.CmdPutType = InputOrOutPut.Output Then          '出力コマンドの場合

                '回路内に入力コマンドがない場合、ブロック変換する準備を行う
                If ConvElement.RowNo > startRowNo Then
                    ' An output reached on a row below the start row is rejected. Outputs on lower
                    ' branches pass this check because AddPUSHCmd moves both the cursor row and
                    ' startRowNo to the branch row first.
                    Return False
                End If

                ' Each output pops back to the most recent pushed fork column. EndResult means the
                ' stack is empty and the circuit is done; ContinuanceResult means the cursor now
                ' sits on the next branch row and the walk resumes there.
                Dim ret As PushResult = AddPUSHCmd(NimoniccData, ConvElement, startRowNo, LadCampasData)
                '入力要素以降の要素がなかった場合
                Select Case ret
                    Case PushResult.EndResult
                        Exit Do
                    Case PushResult.ErrorResult
                        Return False
                    Case PushResult.ContinuanceResult
                    Case Else
                        Exit Do
                End Select

                Continue Do

            End If

            If NimoniccCMD.Value.CmdNo = 0 Then

                ' Column whose vertical links decide whether the walk goes on: the element's first
                ' column (ColNo minus myOrder) plus its width.
                localBeforeColNo = ConvElement.ColNo - LadCampasData.CellInfo(ConvElement.RowNo, ConvElement.ColNo).myOrder + NimoniccCMD.Value.UseCellNum
                '次列のセル行チェック
                upLineCheck = LadCampasData.CellInfo(ConvElement.RowNo, localBeforeColNo).isUpLine
                downLineCheck = LadCampasData.CellInfo(ConvElement.RowNo, localBeforeColNo).isDownLine
                '列位置+1
                ConvElement.ColNo = ConvElement.ColNo + 1

                '次列にセル行がなかったら回路の終わりなのでチェック終了
                If upLineCheck = False And downLineCheck = False Then
                    ' An empty cell with no vertical link on either side means the row ended
                    ' before any output, so the circuit cannot be converted.
                    Return False
                End If

            Else

                '次列のセル行チェック
                localBeforeColNo = ConvElement.ColNo - LadCampasData.CellInfo(ConvElement.RowNo, ConvElement.ColNo).myOrder + NimoniccCMD.Value.UseCellNum - 1
                ' The -1 lands on the element's last column. Example: a 2-wide element entered at
                ' its second cell (myOrder 1) at column 5 checks column 5 - 1 + 2 - 1 = 5.
                upLineCheck = LadCampasData.CellInfo(ConvElement.RowNo, localBeforeColNo).isUpLine
                downLineCheck = LadCampasData.CellInfo(ConvElement.RowNo, localBeforeColNo).isDownLine
                '列位置+要素サイズ分
                ConvElement.ColNo += NimoniccCMD.Value.UseCellNum
                '次列にセル行がなかったら回路の終わりなのでチェック終了
                If upLineCheck = False And downLineCheck = False Then
                    ' With no link after the element, the walk simply continues right on the same
                    ' row.
                    Continue Do '(2015/2/12)要素幅の後に続くセル手入力対応
                End If

            End If

            '下行にセル行があったら回路クリアで次回路
            If downLineCheck = True Then

                ' Command at the column just after the element, since ColNo has already moved by
                ' its width. A second-argument command here clears startRowNo, so
                ' SearchElementStartColIndex treats the lower row as a new circuit start.
                Dim nextCMD As TS_LADDER_COMMAND? = substanceOwner.GetCoreCommandInfo(LadCampasData, ConvElement.RowNo, ConvElement.ColNo, 0, _targetParaVer, dllType)
                '2nd引数コマンドの場合、出力コマンドの前に置く（連続回路にしない）
                If Base.IsSecondArgCmd(nextCMD.Value.CmdNo) = True Then
                    startRowNo = -1
                End If

                '回路要素の検索
                ConvStatus = SearchElementStartColIndex(NimoniccData, ConvElement, LadCampasData, startRowNo)

                '回路要素の検索が失敗した場合
                If ConvStatus = False Then
                    Return False
                End If

                '上行にセル行があったらスタート位置を変更して次回路
            Else
                '回路要素の終了検索
                CircuitElementEnd(NimoniccData, ConvElement, LadCampasData, startRowNo)
            End If

        Loop

        ' Only an exit with the column still inside the grid counts as success. Running past the
        ' right edge means no output closed the circuit.
        If UBound(LadCampasData.CellInfo, 2) < ConvElement.ColNo Then
            Return False
        End If

        '次のスタート行を次の行に設定
        startRowNo = ConvElement.ConvertEndRowNo + 1

        Return True

    End Function

    ''' <summary>
    ''' 指定開始位置からのプッシュの存在を確認する
    ''' </summary>
    ''' <param name="LadCampasData">キャンパスデバイスデータ配列</param>
    ''' <returns>プッシュの有無</returns>
    ''' <remarks></remarks>
    Private Function IsExistPush(ByVal LadCampasData As LadderClass, _
                                  ByRef ConvElement As NimoniccConvElement) As PushState

        ' Scans right along the cursor row from the cursor column to classify what follows,
        ' without moving the cursor. An output reached through inputs gives ExistPush; an empty
        ' cell, or a row past the circuit, gives NotExistPush if nothing was passed and ErrorPush
        ' otherwise.
        Dim rowNo As Integer = ConvElement.RowNo
        Dim colNo As Integer = ConvElement.ColNo
        Dim BeforeCircuitLine As IList(Of Integer) = LadCampasData.GetOneCircuitRowArea(ConvElement.RowNo)           '要素終了位置取得
        Dim CommandData As TS_LADDER_COMMAND?
        Dim IsStartBranchRow As Boolean = False
        Dim NextInputCol As Integer

        '最大行は200
        Do While rowNo < 200

            '行終端なら処理終了
            If LadCampasData.CellInfo(rowNo, colNo).commandNo = 0 Or rowNo > ConvElement.ConvertEndRowNo Then
                ' Example: scanning from column 3, an empty cell at column 3 gives NotExistPush.
                ' Inputs at columns 3 and 4 followed by an empty cell at column 5 give ErrorPush,
                ' a branch that stops without an output.
                If colNo = ConvElement.ColNo Then
                    Return PushState.NotExistPush
                Else
                    Return PushState.ErrorPush
                End If
            Else
                CommandData = substanceOwner.GetCoreCommandInfo(LadCampasData, rowNo, colNo, 0, _targetParaVer, dllType)
                '要素が入力コマンドの場合
                If CommandData.Value.CmdPutType = InputOrOutPut.Input Then

                    ' Last column of the input element; an up link there means this row rejoins
                    ' the row above at that point.
                    NextInputCol = colNo - LadCampasData.CellInfo(rowNo, colNo).myOrder + CommandData.Value.UseCellNum - 1
                    '入力要素の次の列がの上行にセルあったらANDブロック設定
                    If LadCampasData.CellInfo(rowNo, NextInputCol).isUpLine = True Then
                        ' On a merge, EndColNo is widened to the element's end and Flg_LD is set.
                        ' CircuitElementEnd later turns this into an LD start and raises
                        ' ANDLDState by one.
                        Dim CheckWidth As Integer = colNo + CommandData.Value.UseCellNum - 1
                        If ConvElement.EndColNo < CheckWidth Then
                            ConvElement.EndColNo = CheckWidth
                            ConvElement.Flg_LD = True
                        End If
                        Return PushState.NotExistPush
                    Else
                        ' Only input elements move the scan, by their full width.
                        colNo = colNo + CommandData.Value.UseCellNum
                    End If
                ElseIf CommandData.Value.CmdPutType = InputOrOutPut.Output Then
                    Return PushState.ExistPush
                End If
            End If

        Loop

        If rowNo > BeforeCircuitLine(1) Then
            Return PushState.ErrorPush
        End If

    End Function

    ''' <summary>
    ''' プッシュ対象の行位置を記憶する
    ''' </summary>
    ''' <param name="ConvElement">ニモニック変換情報</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AddPushBuffer(ByRef ConvElement As NimoniccConvElement) As Boolean

        '注意： プッシュバッファは0インデックス
        ConvElement.PushCount += 1
        ' PushCount is incremented even for a rejected push. Up to 16 fork columns are kept: with
        ' 3 stored, the fourth goes to PushBuffer(3) and the buffer grows to four entries, while a
        ' seventeenth returns False.
        If ConvElement.PushCount <= 16 Then
            ReDim Preserve ConvElement.PushBuffer(ConvElement.PushCount - 1)
            ConvElement.PushBuffer(ConvElement.PushCount - 1) = ConvElement.ColNo
            Return True
        Else
            Return False
        End If

    End Function


    ''' <summary>
    ''' 回路のプッシュ位置を設定し回路要素の列開始位置を検索する
    ''' </summary>
    ''' <param name="ConvElement">ニモニック変換情報</param>
    ''' <param name="StartRowNo">回路の開始位置</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function UpdateMaxRowNo(ByRef ConvElement As NimoniccConvElement, ByVal StartRowNo As Integer) As Boolean

        ' Rows within MaxRowNo pass unchanged; the limit is checked only when a branch reaches a
        ' new lowest row.
        If ConvElement.RowNo <= ConvElement.MaxRowNo Then
            Return True
        End If

        ' -1 marks a circuit whose start row is not fixed yet, so there is nothing to measure
        ' from.
        If StartRowNo = -1 Then
            Return True
        End If

        ' A branch may reach at most 14 rows below the start row: with start 10, row 24 becomes
        ' the new MaxRowNo but row 25 fails.
        If ConvElement.RowNo - StartRowNo >= 15 Then
            Return False
        End If

        ConvElement.MaxRowNo = ConvElement.RowNo

        Return True

    End Function

    ''' <summary>
    ''' 回路のプッシュ位置を設定し回路要素の列開始位置を検索する
    ''' </summary>
    ''' <param name="NimoniccData">ニモニック変換された文字列</param>
    ''' <param name="ConvElement">ニモニック変換情報</param>
    ''' <param name="LadCampasData">キャンパスデバイスデータ配列</param>
    ''' <param name="StartRowNo">回路の開始位置</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SearchElementStartColIndex(ByRef NimoniccData() As String, _
                                                ByRef ConvElement As NimoniccConvElement, _
                                                ByVal LadCampasData As LadderClass, _
                                                ByRef StartRowNo As Integer) As Boolean

        ' Called when a vertical link leads down. It moves the cursor one row down and walks left
        ' from the column before the link to find where the lower branch begins. It then emits any
        ' ORLDL or ANDLDL owed by earlier branches and records this branch's span.
        Dim CommandData, BeforeCMDData As TS_LADDER_COMMAND?
        Dim upLineCheck, downLineCheck, LastFlg_LD As Boolean
        Dim BeforeColNo As Integer

        upLineCheck = False
        downLineCheck = False
        LastFlg_LD = False

        '行数+1
        ConvElement.RowNo = ConvElement.RowNo + 1
        'ブロック変換行とする
        If UpdateMaxRowNo(ConvElement, StartRowNo) = False Then
            Return False
        End If
        '前回路列記憶
        BeforeColNo = ConvElement.ColNo - 1
        '一行上の列の位置確認の為に-1
        Do
            ' Steps left one column per pass. Once an element is found, the cursor is moved to its
            ' first column, so the next pass starts just left of that element.
            ConvElement.ColNo = ConvElement.ColNo - 1

            '要素検索
            CommandData = substanceOwner.GetCoreCommandInfo(LadCampasData, ConvElement.RowNo, ConvElement.ColNo, 0, _targetParaVer, dllType)

            Select Case CommandData.Value.CmdNo
                Case 0 '要素なしだった場合
                    ' An empty cell right at the link column is a branch with no elements and ends
                    ' the search successfully. An empty cell after at least one element fails.
                    If LastFlg_LD = True Then
                        Return False
                    Else
                        '要素なしは終端
                        Return True
                    End If
                Case 1 'NOPの場合、FLAGは変化させない
                Case Else
                    ' Each element passed, other than NOP, moves the flag one step: OR becomes LD
                    ' and AND becomes OR, while LD stays LD.
                    If ConvElement.FLAGState = Base.FlagList.OR_FLG Then
                        ConvElement.FLAGState = Base.FlagList.LD_FLG
                    ElseIf ConvElement.FLAGState = Base.FlagList.AND_FLG Then
                        ConvElement.FLAGState = Base.FlagList.OR_FLG
                    End If
            End Select

            ' An element reaching column 0 has no left neighbour, so no up link is checked.
            If (ConvElement.ColNo - CommandData.Value.UseCellNum) < 0 Then
                upLineCheck = False
            Else
                '要素終端列の一つ左列（要素が2セル分の場合の1セル目）の上行にセルがあるか
                upLineCheck = LadCampasData.CellInfo(ConvElement.RowNo, ConvElement.ColNo - CommandData.Value.UseCellNum).isUpLine
            End If
            '検索要素が2セル分（AND等）の場合は戻り位置は入力コマンドの先頭にする
            ConvElement.ColNo = ConvElement.ColNo - CommandData.Value.UseCellNum + 1

            '先頭列なら終了
            If ConvElement.ColNo <= 0 Or upLineCheck = True Then
                ' Stops at the first column, or at an element whose left neighbour links up, where
                ' this branch joins the line above.
                Exit Do
            End If

            'フロー中なら検索要素をLDシンボルとしない（回路終端不正）
            LastFlg_LD = True

        Loop

        'AND記号の場合に回路終端が見つかったら警告（通常ありえない）
        If ConvElement.FLAGState = Base.FlagList.AND_FLG Then
            Return False
        End If

        '最初に回路終端が見つかったら開始設定
        If StartRowNo = -1 Then
            '列が先頭列でないならエラー
            If ConvElement.ColNo > 0 Then
                ' With no start fixed yet, the branch must reach column 0. It then becomes the
                ' circuit's start row and the counters are reset; downLineCheck is set only to
                ' keep ORLDState from being raised for it below.
                Return False
            End If
            StartRowNo = ConvElement.RowNo
            ConvElement.InitData()
            downLineCheck = True
        End If

        '上段回路のセル結合している場合、回路末尾にORLDLコマンドを出力する
        If ConvElement.BeforeCircuitEndColNo <= BeforeColNo Then

            '前回路の回路ORが決定している、かつ前回路の回路起点以降の場合
            Do
                ' ORLDState counts ORLD blocks still owed, and ORLD_CheckNum is the level down to
                ' which they may be emitted here; each ORLDL lowers the count by one. ANDLDState
                ' and ANDLD_CheckNum follow the same rule.
                If ConvElement.ORLDState > ConvElement.ORLD_CheckNum Then
                    AddNimoniccData(NimoniccData, CMD_ORLDL)
                    ConvElement.ORLDState -= 1
                End If

                ' Stops once the previous branch started at or right of the new branch's start
                ' column.
                If ConvElement.BeforeCircuitStartColNo <= ConvElement.ColNo Then
                    Exit Do
                End If

                ' An ANDLDL emitted here stores the current row in RowNo_Buffer. Otherwise the
                ' start row is stored and this column becomes the element start.
                If ConvElement.ANDLDState > ConvElement.ANDLD_CheckNum Then
                    AddNimoniccData(NimoniccData, CMD_ANDLDL)
                    ConvElement.ANDLDState -= 1
                    ConvElement.RowNo_Buffer = ConvElement.RowNo
                Else
                    ConvElement.RowNo_Buffer = StartRowNo
                    '回路要素の列開始位置を記憶
                    ConvElement.ElementStartColNo = ConvElement.ColNo
                End If

                ' With no more AND blocks pending than OR blocks, the thresholds drop by one so
                ' the next pass may emit one more of each. With both counters at zero there is
                ' nothing left to close.
                If ConvElement.ANDLDState <= ConvElement.ORLDState Then
                    If ConvElement.ANDLDState = 0 And ConvElement.ORLDState = 0 Then
                        Exit Do
                    ElseIf BeforeColNo >= ConvElement.ElementEndColNo Then
                        If ConvElement.ORLDState > 0 Then
                            ConvElement.ORLD_CheckNum = ConvElement.ORLDState - 1
                        End If

                        If ConvElement.ElementStartColNo <= ConvElement.ColNo Then
                            Continue Do
                        Else
                            If ConvElement.ANDLDState > 0 Then
                                ConvElement.ANDLD_CheckNum = ConvElement.ANDLDState - 1
                            End If
                        End If
                    Else
                        ' Blocks are still pending while the previous branch ended left of the
                        ' element's end column; they cannot be closed at this point, so the
                        ' circuit fails.
                        Return False
                    End If
                Else
                    If ConvElement.ANDLDState = 0 Then
                        Exit Do
                    Else
                        If ConvElement.ANDLDState > 0 Then
                            ConvElement.ANDLD_CheckNum = ConvElement.ANDLDState - 1
                        End If
                    End If
                End If

                '回路要素の列開始位置が現在検索中の要素列開始位置以降ならまだ前の回路があるのでループ
                If (ConvElement.ElementStartColNo > ConvElement.ColNo) Then
                    ' Repeats while the stored element start lies right of the new branch's start,
                    ' since an outer block may still need closing.
                    Continue Do
                Else
                    Exit Do
                End If
            Loop

        Else
            '前回路の開始が現在検索中の列以降の場合
            If ConvElement.BeforeCircuitStartColNo <= ConvElement.ColNo Then

                '回路要素終端の更新
                If ConvElement.ElementEndColNo < ConvElement.BeforeCircuitEndColNo Then
                    ' The element's end column grows to cover the previous branch's end.
                    ConvElement.ElementEndColNo = ConvElement.BeforeCircuitEndColNo
                End If

                '前回路がないか前回路より高い位置なら初期値を設定
                ConvElement.ANDLD_CheckNum = ConvElement.ANDLDState
                ' Thresholds equal to the counts mean none of the pending blocks may be emitted
                ' for this branch.
                ConvElement.ORLD_CheckNum = ConvElement.ORLDState
                '回路要素の列開始位置を記憶
                ConvElement.ElementStartColNo = ConvElement.ColNo
            Else
                '前回路の開始が現在検索中の列以降の場合は要素の間にあいており列位置不正なのでエラー
                Return False
            End If
        End If

        '開始行ではない場合、LDフラグを設定したらORLD数をインクリメントする
        If downLineCheck = False AndAlso ConvElement.FLAGState = Base.FlagList.LD_FLG Then
            ' A new lower branch that starts with LD opens one more OR block, which a later ORLDL
            ' closes.
            ConvElement.ORLDState += 1
        End If

        '現在の回路要素の終端をスタート終端とする
        ConvElement.BeforeCircuitStartColNo = ConvElement.ColNo
        ' This branch's span, from its first column to the column before the link, is what the
        ' next branch or merge compares against.
        ConvElement.BeforeCircuitEndColNo = BeforeColNo

        Return True

    End Function

    ''' <summary>
    ''' 指定された行開始位置から、該当列の回路要素がどこで終端するか検索する
    ''' </summary>
    ''' <param name="NimoniccData">ニモニック変換された文字列</param>
    ''' <param name="ConvElement">ニモニック変換情報</param>
    ''' <param name="LadCampasData">キャンパスデバイスデータ配列</param>
    ''' <param name="StartRowNo">回路の開始位置</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CircuitElementEnd(ByRef NimoniccData() As String, _
                                       ByRef ConvElement As NimoniccConvElement, _
                                       ByVal LadCampasData As LadderClass, _
                                       ByVal StartRowNo As Integer) As Boolean

        'ブロック変換中か
        Dim isConvBlock As Boolean = False

        ' Called when a vertical link leads up. Flg_LD is cleared so only IsExistPush can set it
        ' during this merge, and EndColNo starts at the column just left of the cursor.
        ConvElement.Flg_LD = False
        ConvElement.EndColNo = ConvElement.ColNo - 1

        '一行上の列の位置確認の為に-1
        Do
            ' Each row on the way up is checked for an output further right. Only the first one
            ' found stores the cursor column as a fork and marks the block, so one PUSHL is
            ' emitted however many rows have outputs.
            Select Case IsExistPush(LadCampasData, ConvElement)
                Case PushState.ErrorPush
                    Return False
                Case PushState.ExistPush
                    '最初にプッシュが見つかったらPUSHLコマンドを配置
                    ConvElement.Flg_LD = False
                    If isConvBlock = False Then
                        If AddPushBuffer(ConvElement) = False Then
                            '1回路内で17個以上のプッシュが存在した場合エラー
                            Return False
                        End If
                        isConvBlock = True
                    End If
            End Select

            '行が一行上がれば位置が左上に動くのでそこにセルがあるかしらべる
            ConvElement.RowNo = ConvElement.RowNo - 1

            '左上にセルがあれば入力要素だったので終端列更新
            If LadCampasData.CellInfo(ConvElement.RowNo, ConvElement.ColNo - 1).isUpLine = False Then
                ' The climb continues while the cell left of the cursor links up again, so the
                ' cursor ends on the top row of the merged column.
                Exit Do
            End If
        Loop

        '上段回路のセル結合している場合、回路末尾にORLDLコマンドを出力する
        If ConvElement.BeforeCircuitEndColNo < ConvElement.ColNo Then

            '前回路のほうが高い位置にある場合
            Dim isFirstAdd As Boolean = False
            ' At most one ORLDL is emitted before the loop; inside it, every pass after the first
            ' emits another.
            If ConvElement.ORLDState > ConvElement.ORLD_CheckNum Then
                AddNimoniccData(NimoniccData, CMD_ORLDL)
                ConvElement.ORLDState -= 1
            End If

            ' Repeats while more ORLD blocks are pending than rows between RowNo_Buffer and the
            ' cursor. Example: ORLDState 2 with RowNo 5 and RowNo_Buffer 4 gives 2 > 1, so another
            ' pass runs.
            Do '前回路の回路要素の開始列より現在のセルが大きい場合
                If isFirstAdd = True Then
                    AddNimoniccData(NimoniccData, CMD_ORLDL)
                    ConvElement.ORLDState -= 1
                End If
                isFirstAdd = True

                ' Within the element's end column, the ORLD threshold drops to let one more block
                ' close when this branch ends left of the cursor. Past the element's end, the
                ' thresholds and element start are cleared so counting restarts from AND.
                If ConvElement.ElementEndColNo >= ConvElement.ColNo Then
                    '回路要素の終端位置と前回路のそれが同じ列でないならＯＲＬＤ数を調整する
                    If ConvElement.EndColNo < ConvElement.ColNo Then
                        If ConvElement.ORLDState > 0 Then
                            ConvElement.ORLD_CheckNum = ConvElement.ORLDState - 1
                        Else
                            ConvElement.ORLD_CheckNum = 0
                            '仮　回路要素の行開始位置を記憶
                            ConvElement.RowNo_Buffer = StartRowNo
                        End If
                    End If
                Else '回路終端以降の位置なら再びANDからカウント
                    ConvElement.ANDLD_CheckNum = 0
                    ConvElement.ElementStartColNo = 0
                    ConvElement.ORLD_CheckNum = 0
                    '仮　回路要素の行開始位置を記憶
                    ConvElement.RowNo_Buffer = StartRowNo
                End If


                ' Closing an AND block may also lower the AND threshold, unless the OR threshold
                ' is 0 and only one AND block remains.
                If ConvElement.ANDLDState > ConvElement.ANDLD_CheckNum Then
                    AddNimoniccData(NimoniccData, CMD_ANDLDL)
                    ConvElement.ANDLDState -= 1
                    If ConvElement.ORLDState > ConvElement.ORLD_CheckNum Then
                        If (ConvElement.ANDLDState > ConvElement.ORLD_CheckNum) Then
                            If ConvElement.ORLD_CheckNum > 0 Or ConvElement.ANDLDState > 1 Then
                                ConvElement.ANDLD_CheckNum = ConvElement.ANDLDState - 1
                            End If
                        End If
                    Else
                        '回路要素の行開始位置を記憶
                        If ConvElement.RowNo_Buffer <= ConvElement.RowNo Then
                            ' The loop ends when RowNo_Buffer is no lower than the cursor row.
                            ' Otherwise the cursor row is stored so the next pass measures from
                            ' there.
                            Exit Do
                        Else
                            ConvElement.RowNo_Buffer = ConvElement.RowNo
                        End If
                    End If
                Else
                    '回路要素の行開始位置を記憶
                    If ConvElement.RowNo_Buffer <= ConvElement.RowNo Then
                        Exit Do
                    Else
                        ConvElement.RowNo_Buffer = ConvElement.RowNo
                    End If
                End If
            Loop While ConvElement.ORLDState > ConvElement.RowNo - ConvElement.RowNo_Buffer

        Else
            'ブロック変換されなかった場合、現在の列が前回路の終端列以上なら前回路の終端を要素終端列とする
            If ConvElement.ElementEndColNo < ConvElement.BeforeCircuitEndColNo Then
                ' With no block to close, the element end grows to the previous branch's end, and
                ' the element start becomes the column left of the cursor. The thresholds are set
                ' equal to the counts, so nothing is emitted.
                ConvElement.ElementEndColNo = ConvElement.BeforeCircuitEndColNo
            End If

            '現在回路要素の列終端位置を記憶
            ConvElement.ElementStartColNo = ConvElement.ColNo - 1
            '前回路がないか前回路より高い位置にある回路に取ってはＡＮＤＬＤの総数として何も取らないでいい
            ConvElement.ANDLD_CheckNum = ConvElement.ANDLDState
            ConvElement.ORLD_CheckNum = ConvElement.ORLDState
        End If

        'ＰＵＳＨＬコマンドを出力する
        If isConvBlock = True Then
            ' PUSHL comes after any ORLDL or ANDLDL of this merge and marks the fork whose column
            ' went into the push buffer.
            AddNimoniccData(NimoniccData, CMD_PUSHL)
            isConvBlock = False
        End If

        If ConvElement.Flg_LD = True Then
            ' A merge found by IsExistPush opens an AND block: the flag returns to LD, the
            ' previous span runs from the cursor column to EndColNo, and ANDLDState rises so a
            ' later ANDLDL closes it.
            ConvElement.FLAGState = Base.FlagList.LD_FLG
            ConvElement.Flg_LD = False

            '現在のセルの列をスタート列とする
            ConvElement.BeforeCircuitStartColNo = ConvElement.ColNo
            '現在のセルの列エンドをイニシャル値とする。
            ConvElement.BeforeCircuitEndColNo = ConvElement.EndColNo
            'ANDＬＤ値を＋１する
            ConvElement.ANDLDState += 1
        End If

        ' GetNimoniccCircuitData ignores this result.
        Return True

    End Function

    ''' <summary>
    ''' 指定回路の未処理のPUSH行を指定してそれに続くニモニックを設定する
    ''' </summary>
    ''' <param name="NimoniccData">ニモニック変換された文字列</param>
    ''' <param name="ConvElement">ニモニック変換情報</param>
    ''' <param name="StartRowNo">回路の開始位置</param>
    ''' <param name="LadCampasData">キャンパスデバイスデータ配列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function AddPUSHCmd(ByRef NimoniccData() As String, _
                                ByRef ConvElement As NimoniccConvElement, _
                                ByRef StartRowNo As Integer, _
                                ByVal LadCampasData As LadderClass) As PushResult

        ' Called at each output. It returns to the most recently pushed fork column and walks down
        ' from the cursor row to find the next branch that leads to an output.
        Dim isFirstAdd As Boolean = False

        '全てのPUSHを消化した場合
        If ConvElement.PushCount <= 0 Then
            Return PushResult.EndResult
        End If

        '処理すべきプッシュをテンポラリに保存しスタック位置を更新
        ConvElement.ColNo = ConvElement.PushBuffer(ConvElement.PushCount - 1)

        'プッシュ行検索
        Dim IsExistPushResult As PushState = PushState.NotExistPush
        ' The fork column is read from the top of the stack but removed only when POPL is emitted;
        ' the search starts one row below the cursor.
        Do

            '検索行進める
            ConvElement.RowNo = ConvElement.RowNo + 1

            'この回路内にPUSHが存在するかしらべる
            IsExistPushResult = IsExistPush(LadCampasData, ConvElement)

            Select Case IsExistPushResult

                ' Rows with a command at the fork column, or with a down link just left of it, are
                ' still part of the branch and are passed over.
                Case PushState.NotExistPush
                    'セルコマンド有？
                    If substanceOwner.IsExistCellCommand(LadCampasData.CellInfo(ConvElement.RowNo, ConvElement.ColNo), True, False) Then
                        Continue Do
                    ElseIf ConvElement.ColNo > 0 AndAlso LadCampasData.CellInfo(ConvElement.RowNo, ConvElement.ColNo - 1).isDownLine Then
                        'POPL解釈停止行はPUSHとする
                        Continue Do
                    Else

                        'プッシュ行変換後ならPOPLを配置
                        If isFirstAdd Then
                            ' After a branch has been taken, reaching a row with nothing more
                            ' below closes the fork: POPL is emitted and the column is popped.
                            ' Reaching such a row before any branch is an error.
                            AddNimoniccData(NimoniccData, CMD_POPL)
                            ConvElement.PushCount -= 1
                            Exit Do
                        Else
                            Return PushResult.ErrorResult
                        End If

                    End If

                Case PushState.ExistPush
                    'プッシュ行変換後ならSTCRDLを配置
                    If isFirstAdd Then
                        ' A second branch below the one just taken means the fork is still needed,
                        ' so STCRDL is emitted and the entry stays on the stack for the next
                        ' output.
                        AddNimoniccData(NimoniccData, CMD_STCRDL)
                        Exit Do
                    Else
                        isFirstAdd = True
                        ' The first branch with an output becomes the new start row. If nothing
                        ' links further down from the cell left of the fork, this is the last
                        ' branch, so POPL is emitted and the entry is popped at once.
                        StartRowNo = ConvElement.RowNo
                        If LadCampasData.CellInfo(ConvElement.RowNo, ConvElement.ColNo - 1).isDownLine = False Then
                            AddNimoniccData(NimoniccData, CMD_POPL)

                            ConvElement.PushCount -= 1
                            Exit Do
                        End If
                    End If

                Case Else
                    ' ErrorPush from IsExistPush aborts the circuit.
                    Return PushResult.ErrorResult

            End Select

        Loop

        '行設定
        ConvElement.RowNo = StartRowNo
        'AND回路に先頭までLDフラグを設定したらプッシュ終端までをループするための初期化を行う
        'フラグの現在状態を検索
        If UpdateFLAGState(ConvElement, LadCampasData) = False Then
            ' The cursor is moved to the chosen branch row first, so UpdateFLAGState reads that
            ' row.
            Return PushResult.ErrorResult
        End If

        ' An LD state restarts the block counters and spans for the new branch; InitData leaves
        ' the cursor and the push stack in place.
        If ConvElement.FLAGState = Base.FlagList.LD_FLG Then
            ConvElement.InitData()
        End If

        Return PushResult.ContinuanceResult

    End Function

    ''' <summary>
    ''' 指定回路内のフラグの現在状況を検索する
    ''' </summary>
    ''' <param name="ConvElement">ニモニック変換情報</param>
    ''' <param name="LadCampasData">キャンパスデバイスデータ配列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function UpdateFLAGState(ByRef ConvElement As NimoniccConvElement, _
                   ByVal LadCampasData As LadderClass) As Boolean

        ' Walks right from the cursor, dropping a row at each down link, to decide whether the
        ' branch starts with LD or continues as AND. The cursor itself is not moved.
        Dim rowNo As Integer = ConvElement.RowNo
        Dim colNo As Integer = ConvElement.ColNo
        Dim downLineCheck As Boolean = False
        Dim UseCellNum As Integer = 0

        Do While colNo <= UBound(LadCampasData.CellInfo, 2)
            downLineCheck = LadCampasData.CellInfo(rowNo, colNo).isDownLine
            If LadCampasData.CellInfo(rowNo, colNo).commandNo = 0 Then

                ' An empty cell on the starting row gives False; on a lower row it counts as a
                ' 1-wide AND gap.
                If rowNo = ConvElement.RowNo Then
                    Return False '要素なしならエラー
                Else
                    ConvElement.FLAGState = Base.FlagList.AND_FLG
                    '要素がなければ1セル分
                    UseCellNum = 1
                End If
            Else
                ' Any non-empty cell reached while the flag is not AND ends the search, keeping
                ' the flag as it stands.
                If ConvElement.FLAGState <> Base.FlagList.AND_FLG Then
                    Return True
                End If
                Dim CommandData As TS_LADDER_COMMAND? = substanceOwner.GetCoreCommandInfo(LadCampasData, rowNo, colNo, 0, _targetParaVer, dllType)

                '出力要素ならセル用の行を使わない
                If CommandData.Value.CmdPutType = InputOrOutPut.Output Then
                    Return True
                End If
                '要素幅を記憶
                UseCellNum = CommandData.Value.UseCellNum
            End If

            ' A down link moves to the next row and sets LD. Example: a down link at the fork
            ' column leading to a command one row down returns True with LD, and AddPUSHCmd then
            ' resets the counters.
            If downLineCheck = True Then
                rowNo = rowNo + 1
                ConvElement.FLAGState = Base.FlagList.LD_FLG
            Else
                ' Without a down link, a cell already right of the cursor column ends the walk;
                ' only the start column is stepped over, by its width.
                If ConvElement.ColNo < colNo Then
                    Return True
                Else
                    colNo = colNo + UseCellNum
                End If
            End If

        Loop

        ' Running off the right edge gives False.
        Return False

    End Function

    ''' <summary>
    ''' List(Of String)にデータを追加する
    ''' </summary>
    ''' <param name="NimoniccData">ニモニック変換された文字列</param>
    ''' <param name="InputData">追加データ</param>
    ''' <remarks></remarks>
    Private Function AddNimoniccData(ByRef nimoniccData() As String, ByVal InputData As String) As Boolean

        ' Grows the array by one and writes at the old length: length 3 becomes 4, with the new
        ' line at index 3. A Nothing array becomes a single element. Always returns True.
        Dim addNum As Integer = 0
        Dim oldRange As Integer = 0

        If IsNothing(nimoniccData) Then
            ReDim nimoniccData(0)
            addNum = 1
        End If

        oldRange = nimoniccData.Length - addNum
        ReDim Preserve nimoniccData(oldRange + 1 - 1)
        nimoniccData(oldRange) = InputData

        Return True

    End Function

    ''' <summary>
    ''' List(Of String)にデータを追加する
    ''' </summary>
    ''' <param name="nimoniccData">ニモニック変換された文字列の格納場所</param>
    ''' <param name="InputData">追加データバッファ</param>
    ''' <remarks></remarks>
    Private Function AddNimoniccData(ByRef nimoniccData() As String, ByVal InputData() As String) As Boolean

        Dim addNum As Integer = 0
        Dim oldRange As Integer = 0

        If IsNothing(nimoniccData) Then
            ReDim nimoniccData(0)
            addNum = 1
        End If

        ' Appends the whole block in one resize: a 3-line array plus 2 lines becomes 5, with the
        ' new lines at indexes 3 and 4. A Nothing array receives just the new lines.
        oldRange = nimoniccData.Length - addNum

        ReDim Preserve nimoniccData(oldRange + InputData.Length - 1)

        For i As Integer = 0 To InputData.Length - 1
            nimoniccData(oldRange + i) = InputData(i)
        Next

        Return True

    End Function

#End Region

#Region "　ニモニック文字列取得処理 "


    ''' <summary>
    ''' 回路要素に相当するニモニック表文字列を取得して返す
    ''' </summary>
    ''' <param name="LadCampasData">キャンパスデバイスデータ配列</param>
    ''' <param name="RowNo">要素の行位置</param>
    ''' <param name="ColNo">要素の列位置</param>
    ''' <param name="FlgState">実行フラグ状態</param>
    ''' <returns>ニモニック表文字列</returns>
    ''' <remarks></remarks>
    Private Function GetCommandNimonicc(ByVal LadCampasData As LadderClass, _
                                        ByVal RowNo As Integer, _
                                        ByVal ColNo As Integer, _
                                        ByRef FlgState As Base.FlagList, _
                                        ByVal CmdInfo As TS_LADDER_COMMAND?, _
                                        ByVal ParaVer As String) As String()

        Dim NimoniccStrArray() As String = Nothing
        Dim CellArea As Integer = 0
        Dim UseCellnum As Integer = 0
        Dim CellAreaInfo() As CellInfomation
        Dim nimoniccValue As String = String.Empty
        ' No command info means there is nothing to emit.
        If CmdInfo.HasValue = False Then
            Return Nothing
        End If

        ' First and last grid columns of the element. Example: entered at column 4 on its second
        ' cell (myOrder 1) with width 3, this gives CellArea 3 and UseCellnum 5.
        CellArea = ColNo - LadCampasData.CellInfo(RowNo, ColNo).myOrder
        UseCellnum = CellArea + CmdInfo.Value.UseCellNum - 1
        '要素に相当するニモニック定義文字列を取得
        nimoniccValue = Me.GetNimoniccValue(CmdInfo.Value.CmdNo, FlgState, ParaVer)

        ' A missing table entry and the @NO_CONVERT@ marker both give Nothing, which the caller
        ' treats as no output for this element.
        If IsNothing(nimoniccValue) Then
            Return Nothing
        End If
        If nimoniccValue.Equals("@NO_CONVERT@") Then
            Return Nothing
        End If

        ' One cell per element column, so @0@ in the template refers to the element's first cell,
        ' @1@ to its second, and so on.
        ReDim CellAreaInfo(UseCellnum - CellArea)

        For n As Integer = 0 To CellAreaInfo.Length - 1
            CellAreaInfo(n) = LadCampasData.CellInfo(RowNo, CellArea + n).Clone()
        Next

        'ニモニック変換文字列を取得
        NimoniccStrArray = Me.GetNimoniccDataForValue(nimoniccValue, CellAreaInfo)

        Return NimoniccStrArray

    End Function

    ''' <summary>
    ''' 指定コマンドに相当するニモニック表文字列を取得して返す
    ''' </summary>
    ''' <param name="commandNo">ニモニック変換元のコマンド値</param>
    ''' <param name="FlgState">実行フラグ状態</param>
    ''' <returns>ニモニック表文字列</returns>
    ''' <remarks></remarks>
    Private Function GetNimoniccValue(ByVal commandNo As Integer, _
                                      ByRef FlgState As Base.FlagList, _
                                      Optional ByVal ParaVer As String = "") As String

        '変換テーブル検索
        Dim NimoniccData() As Base.TBL_NIMONICC = Base.GetNimoniccTable(dllType, ParaVer)

        ' No table for this DLL type and version means no element can be converted.
        If IsNothing(NimoniccData) Then
            Return Nothing
        End If

        ' The first entry with a matching command number, and a flag value of NoRelation or equal
        ' to the current flag, wins; table order decides between entries for the same command.
        For cnt As Integer = 0 To NimoniccData.Length - 1

            '処理（Switch指定）
            With NimoniccData(cnt)
                If .CommandNo = commandNo Then

                    Select Case .FlgValue
                        Case Base.FlagList.NoRelation
                            ' Entries marked IsConvFlg_And switch the caller's flag to AND, which
                            ' changes the entries chosen for the elements after this one.
                            If .IsConvFlg_And Then
                                FlgState = Base.FlagList.AND_FLG
                            End If
                            Return .NimoniccValue

                        Case FlgState
                            If .IsConvFlg_And Then
                                FlgState = Base.FlagList.AND_FLG
                            End If
                            Return .NimoniccValue
                    End Select


                End If
            End With

        Next

        ' No entry matched this command and flag.
        Return Nothing

    End Function

    ''' <summary>
    ''' ニモニック定義書式からニモニック化文字列を取得する
    ''' </summary>
    ''' <param name="NimoniccValue">ニモニック定義書式</param>
    ''' <returns>ニモニック表文字列</returns>
    ''' <remarks></remarks>
    Private Function GetNimoniccDataForValue(ByVal NimoniccValue As String, ByVal CellAreaInfo() As CellInfomation) As String()

        Dim NimoniccStr() As String = Nothing
        Dim buff As String
        ' Placeholders are replaced before the template is split into lines at @CRLF@, and each
        ' line is then trimmed. If substitution fails, the empty result still splits into one
        ' empty line.
        buff = NimoniccValue
        buff = GetCellRegNameForNimonicc(buff, CellAreaInfo)

        'マクロ書式間の文字列を抜き出し配列に格納する
        NimoniccStr = Split(buff, "@CRLF@")

        '文字列の両端のスペースを削除する
        For i As Integer = 0 To NimoniccStr.Length - 1
            NimoniccStr(i) = NimoniccStr(i).Trim()
        Next

        Return NimoniccStr

    End Function

    ''' <summary>
    ''' ニモニック文字列テンプレートから@数値@の部分を対応するセルのデバイス名に差換えて返す
    ''' </summary>
    ''' <param name="NimoniccData">1回路分のニモニック文字列</param>
    ''' <param name="CellAreaInfo">セル情報配列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCellRegNameForNimonicc(ByVal NimoniccData As String, ByVal CellAreaInfo() As CellInfomation) As String

        Dim match As Match
        ' Matches single-digit placeholders @n@ and @n_BITBEFORE@, so only cells 0 to 9 of an
        ' element can be referenced.
        Dim masterDataRegex = New Regex("@[0-9]@|@[0-9]_BITBEFORE@")

        Dim cellno As Integer = 0
        Dim resolveRegName As String = String.Empty
        Dim retstr As String = NimoniccData

        match = masterDataRegex.Match(retstr)
        Do While match.Success

            ' The character after the opening @ is the cell index. A non-digit, or an index past
            ' the element's cells, makes the whole result empty.
            If Integer.TryParse(match.Value(1), cellno) = False Then
                Return String.Empty
            End If

            If cellno >= CellAreaInfo.Length Then
                Return String.Empty
            End If

            If Regex.IsMatch(match.Value, "@[0-9]_BITBEFORE@") Then
                Dim index As Integer = 0
                ' For the @n_BITBEFORE@ form, the digit comes from the register name: its fourth
                ' character for BitX_Memory and BitY_Memory registers, its last character
                ' otherwise. A non-digit there makes the whole result empty.
                If CellAreaInfo(cellno).RegType = InputRegisterType.BitX_Memory Or CellAreaInfo(cellno).RegType = InputRegisterType.BitY_Memory Then
                    If Integer.TryParse(CellAreaInfo(cellno).regesterName.Substring(3, 1), index) = False Then
                        Return String.Empty
                    End If
                Else
                    If Integer.TryParse(CellAreaInfo(cellno).regesterName(CellAreaInfo(cellno).regesterName.Length - 1), index) = False Then
                        Return String.Empty
                    End If
                End If
                resolveRegName = index.ToString

            Else
                ' The plain @n@ form becomes the cell's full register name. Example: template LD
                ' @0@ with cell 0 named X0001 gives LD X0001.
                resolveRegName = CellAreaInfo(cellno).regesterName
            End If

            ' Regex.Replace substitutes every occurrence of this placeholder at once. NextMatch
            ' keeps scanning the original template, so a repeated placeholder finds nothing left
            ' to change.
            retstr = Regex.Replace(retstr, match.Value, resolveRegName)

            match = match.NextMatch
        Loop

        Return retstr

    End Function

#End Region


#Region " ニモニック変換制御クラス "

    ''' <summary>
    ''' Working state for one circuit, passed by reference through every walk method. InitData
    ''' resets the spans, block counters and flag, but keeps the cursor, push stack, RowNo_Buffer,
    ''' MaxRowNo and circuit row range.
    ''' </summary>
    Private Structure NimoniccConvElement

        ''' <summary>
        ''' Cursor row, moved down by branch searches, up by merges and back to the branch row by
        ''' AddPUSHCmd.
        ''' </summary>
        Friend RowNo As Integer
        Friend ColNo As Integer
        ''' <summary>
        ''' Row stored while closing blocks; CircuitElementEnd compares it with the cursor row to
        ''' decide how many ORLDL lines to emit.
        ''' </summary>
        Friend RowNo_Buffer As Integer
        ''' <summary>
        ''' First column of the most recent branch, compared with the next branch's start.
        ''' </summary>
        Friend BeforeCircuitStartColNo As Integer
        ''' <summary>
        ''' Last column of the most recent branch.
        ''' </summary>
        Friend BeforeCircuitEndColNo As Integer
        ''' <summary>
        ''' End column of the branch being merged upward, widened by IsExistPush.
        ''' </summary>
        Friend EndColNo As Integer
        ''' <summary>
        ''' Column span of the current element block, used to decide whether pending ANDLD and ORLD
        ''' blocks may close.
        ''' </summary>
        Friend ElementStartColNo As Integer
        Friend ElementEndColNo As Integer
        ''' <summary>
        ''' Number of fork columns on the stack; the top entry is PushBuffer(PushCount - 1).
        ''' </summary>
        Friend PushCount As Integer
        ''' <summary>
        ''' Stack of fork columns, holding at most 16.
        ''' </summary>
        Friend PushBuffer As Integer()
        ''' <summary>
        ''' Thresholds: pending blocks are emitted only while the matching State count is above
        ''' these.
        ''' </summary>
        Friend ORLD_CheckNum As Integer
        Friend ANDLD_CheckNum As Integer
        ''' <summary>
        ''' Pending ORLD and ANDLD blocks, raised when a branch opens one and lowered as each ORLDL
        ''' or ANDLDL is emitted.
        ''' </summary>
        Friend ORLDState As Integer
        Friend ANDLDState As Integer
        ''' <summary>
        ''' Set by IsExistPush when a merge is found, and consumed at the end of CircuitElementEnd.
        ''' </summary>
        Friend Flg_LD As Boolean
        ''' <summary>
        ''' Current LD, AND or OR state used to pick table entries; changed by table entries, branch
        ''' searches and UpdateFLAGState.
        ''' </summary>
        Friend FLAGState As Base.FlagList
        ''' <summary>
        ''' Lowest row reached by the current block, held within a 15-row span by UpdateMaxRowNo.
        ''' </summary>
        Friend MaxRowNo As Integer
        ''' <summary>
        ''' Row range of the circuit, as reported by the ladder data.
        ''' </summary>
        Friend ConvertStartRowNo As Integer
        Friend ConvertEndRowNo As Integer

        ''' <summary>
        ''' Puts the cursor at column 0 of the start row. ColNo is set first, so the column fields
        ''' copied from it below are all 0.
        ''' </summary>
        Friend Sub New(ByVal StartRowNo As Integer)

            '要素情報初期化
            Me.RowNo = StartRowNo
            Me.ColNo = 0
            Me.RowNo_Buffer = StartRowNo
            Me.BeforeCircuitStartColNo = ColNo
            Me.BeforeCircuitEndColNo = ColNo

            Me.ElementStartColNo = ColNo
            Me.ElementEndColNo = ColNo
            Me.EndColNo = ColNo

            Me.PushCount = 0
            ' A one-element buffer whose slot stays unused until the first push.
            ReDim Me.PushBuffer(0)

            Me.ANDLD_CheckNum = 0
            Me.ANDLDState = 0
            Me.ORLDState = 0
            Me.ORLD_CheckNum = 0

            Me.Flg_LD = False
            Me.FLAGState = Base.FlagList.LD_FLG
            Me.MaxRowNo = StartRowNo

        End Sub

        ''' <summary>
        ''' Spans collapse onto the current cursor column rather than 0, so a reset mid-circuit
        ''' restarts counting from where the cursor stands.
        ''' </summary>
        Friend Sub InitData()

            '要素情報初期化
            '回路要素の列開始位置を記憶
            Me.ElementStartColNo = ColNo
            Me.ElementEndColNo = ColNo

            Me.BeforeCircuitStartColNo = ColNo
            Me.BeforeCircuitEndColNo = ColNo
            Me.EndColNo = ColNo

            Me.ANDLDState = 0
            Me.ORLDState = 0
            Me.ANDLD_CheckNum = 0
            Me.ORLD_CheckNum = 0

            Me.Flg_LD = False
            Me.FLAGState = Base.FlagList.LD_FLG

        End Sub

    End Structure

    ''' <summary>
    ''' Result of AddPUSHCmd; EndResult is 0, the enum's default value.
    ''' </summary>
    Public Enum PushResult
        'エラーリザルト
        ErrorResult = -1

        '終了リザルト
        EndResult

        '継続リザルト
        ContinuanceResult

    End Enum

    ''' <summary>
    ''' Result of IsExistPush, describing what lies to the right of the cursor on its row.
    ''' </summary>
    Public Enum PushState
        'エラープッシュ
        ErrorPush = -1

        '未存在プッシュ
        NotExistPush

        '存在プッシュ
        ExistPush
    End Enum

#End Region

    ''' <summary>
    ''' Writes the conversion state to NimoniccElementData.csv in the host temp folder. A header
    ''' call creates the file and writes only the column names; every other call appends one row in
    ''' the same column order, with FLAGState written by name.
    ''' </summary>
    Private Sub WriteConvElementData(ByVal isHedder As Boolean, ByVal convElement As NimoniccConvElement)

        Dim fileName As String = String.Empty
        Dim folderInfo As New IL5A_Host.FolderInfo()
        fileName = IO.Path.Combine(folderInfo.TempFolder, "NimoniccElementData.csv")

        Dim sw As IO.StreamWriter = Nothing

        Try

            If isHedder = True Then
                ' File.Create truncates an existing file, so each header call starts a new log.
                sw = New IO.StreamWriter(IO.File.Create(fileName), System.Text.Encoding.UTF8)
                sw.Write("RowNo")
                sw.Write(",ColNo")
                sw.Write(",MaxRowNo")
                sw.Write(",要素開始列")
                sw.Write(",前回路要素開始列")
                sw.Write(",要素最終列")
                sw.Write(",EndColNo")
                sw.Write(",前回路要素最終列")
                sw.Write(",RowNo_Buffer")
                sw.Write(",PushCount")
                sw.Write(",FlgLD")
                sw.Write(",ORLD_Check")
                sw.Write(",ANDLD_Check")
                sw.Write(",FlgORLD")
                sw.Write(",FlgANDLD")
                sw.Write(",FLAG")
                sw.Write(vbCrLf)
                Exit Sub
            End If

            sw = IO.File.AppendText(fileName)
            sw.Write(convElement.RowNo)
            sw.Write("," & convElement.ColNo)
            sw.Write("," & convElement.MaxRowNo)
            sw.Write("," & convElement.ElementStartColNo)
            sw.Write("," & convElement.BeforeCircuitStartColNo)
            sw.Write("," & convElement.ElementEndColNo)
            sw.Write("," & convElement.EndColNo)
            sw.Write("," & convElement.BeforeCircuitEndColNo)
            sw.Write("," & convElement.RowNo_Buffer)
            sw.Write("," & convElement.PushCount)
            sw.Write("," & convElement.Flg_LD)
            sw.Write("," & convElement.ORLD_CheckNum)
            sw.Write("," & convElement.ANDLD_CheckNum)
            sw.Write("," & convElement.ORLDState)
            sw.Write("," & convElement.ANDLDState)
            sw.Write("," & [Enum].GetName(GetType(Base.FlagList), convElement.FLAGState))
            sw.Write(vbCrLf)

        Catch ex As Exception
            ' Errors are rethrown unchanged; the Finally block still closes whichever writer was
            ' opened.
            Throw

        Finally

            If IsNothing(sw) = False Then
                sw.Close()
            End If
            sw = Nothing

        End Try

    End Sub

End Class

' Turns a packed ladder program back into mnemonic text lines, then matches its custom subroutine
' calls to custom ladder files on disk. ConvRvsCompile decodes each 4-byte record into one line,
' using the compile table and GetNimoniccByCompData, which resolves parameter operands through the
' host interface. For DLL type 6 only, convertGIFSUB_to_GIFSUBx tags each GIFSUB call with its
' argument count and extracts each called subroutine body. CheckCustomLadderNimonicc then matches
' those bodies to stored .lcf files, creating numbered ones when needed, and
' replaceCustomLabel2CustomLadderName swaps line-number labels for ladder names. A queue of custom
' ladder commands from canvas data is passed ByRef through these steps and may be replaced.
Option Strict On
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports System.Text.RegularExpressions

Public Class ConvertRvsCompile

#Region "プロパティ"
    '<summary>
    'L5A_HOSTインタフェースアクセス用（外部設定）
    '</summary>
    Public Property Host As IL5A_Host

#End Region

#Region "定数"
    ''' <summary>１コンパイルデータのバイト長</summary>
    Private Const ONECOMPILE_BYTEDATA_LEN As Integer = 4
#End Region

#Region "Enum"
    ''' <summary>
    ''' Abort comes only from CheckCustomLadderNimonicc, when the user declines auto-creation or no
    ''' free dummy name exists; ConvRvsCompile returns it at once, while Failed from that check does
    ''' not stop processing.
    ''' </summary>
    Enum ConvRvsCompileResult

        ''' <summary>処理結果　0=成功</summary>
        Success = 0

        ''' <summary>処理結果　1=エラー</summary>
        Failed = 1

        ''' <summary>処理結果　中止</summary>
        Abort = 2

    End Enum

#End Region

#Region "System_expression.xml"

    ''' <summary>
    ''' The Host parameter shadows the Host property here and is what operand lookup uses;
    ''' CheckCustomLadderNimonicc still uses the property for its prompt, so the property must be
    ''' set whenever that prompt can occur.
    ''' </summary>
    Public Function ConvRvsCompile(ByRef NimoniccData() As String, ByVal compileByteData() As Byte,
                                   ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String, ByVal Host As IL5A_Host,
                                   ByVal searchDLLType As IL5A_Host.DLLType, ByVal searchParaVer As String,
                                   ByVal RvsCompType As IL5A_LAD.RvsCompileType,
                                   ByRef CustomNimoniccHash As Hashtable,
                                   ByRef CustomQueueByCanvasData As Queue(Of CustomLadderCommand),
                                   ByVal HasSystemData As Boolean) As ConvRvsCompileResult

        Dim comp As Nullable(Of Base.TBL_COMPILE)
        Dim opeCode As Integer = 0
        Dim operand As Integer = 0
        ' nowPos is both the record index and the output line index, so line k always comes from
        ' record k.
        Dim nowPos As Integer
        Dim tblComp() As Base.TBL_COMPILE
        Dim ret As ConvRvsCompileResult

        'ニーモニッカルを初期化（クリア）
        NimoniccData = Nothing

        'コンパイルテーブル取得
        tblComp = Base.GetCompileTable(dllType, paraVer)
        'コンパイルデータが1行でない場合、ループする
        For nowPos = 0 To CInt(compileByteData.Length / ONECOMPILE_BYTEDATA_LEN) - 1
            '開始位置から１コンパイル分のデータスキャン
            operand = BitConverter.ToInt16(compileByteData, nowPos * ONECOMPILE_BYTEDATA_LEN)
            ' Each record holds an Int16 operand at offset 0 and an Int16 opcode at offset 2, read
            ' in machine byte order; record 3 reads bytes 12–13 and 14–15.
            opeCode = BitConverter.ToInt16(compileByteData, (nowPos * ONECOMPILE_BYTEDATA_LEN + 2))
            'コンパイルデータの終了チェック
            If opeCode = -1 And operand = -1 Then
                ' A record of two -1 values ends the data and anything after it is ignored; if it
                ' is the first record, NimoniccData stays Nothing and the method ends in Failed.
                Exit For
            End If
            'オペコードのニーモニック変換 & 引数取得
            comp = GetCompileCommand(opeCode, tblComp)
            ' An opcode with no usable table entry fails the whole conversion, and the partly
            ' built array is left in NimoniccData.
            If comp.HasValue = False Then
                Return ConvRvsCompileResult.Failed
            End If
            'ニーモニッカルデータ拡張（１つずつ）
            ReDim Preserve NimoniccData(nowPos)
            '        ニーモニクス文字列作成
            NimoniccData(nowPos) = GetNimoniccByCompData(comp.Value, operand, dllType, paraVer, Host, searchDLLType, searchParaVer, RvsCompType, nowPos)
            ' Nothing here means the operand kind is rejected, or a parameter could not be
            ' resolved outside Inline mode.
            If IsNothing(NimoniccData(nowPos)) = True Then
                Return ConvRvsCompileResult.Failed
            End If
        Next
        ' カスタムラダーのコンパイル処理追加 - 開始
        CustomNimoniccHash = New Hashtable
        ' Filled by convertGIFSUB_to_GIFSUBx with one entry per distinct subroutine label, then
        ' emptied by CheckCustomLadderNimonicc.
        Dim CustomQueueByNimonicc As New Queue(Of CustomLadderCommand)
        ' For DLL types other than 6 the lines come back unchanged and the hash stays empty, so
        ' the custom ladder steps below do nothing.
        NimoniccData = convertGIFSUB_to_GIFSUBx(NimoniccData, dllType, CustomNimoniccHash, CustomQueueByNimonicc, CustomQueueByCanvasData)
        'カスタムニーモニックとキャンパスの名前をチェックする
        ret = CheckCustomLadderNimonicc(CustomNimoniccHash, CustomQueueByNimonicc, NimoniccData, RvsCompType, CustomQueueByCanvasData, HasSystemData)

        ' Failed here means at least one body had no match among non-"_" files in the first pass;
        ' the lines are kept and labels are still replaced, and only LadderCommand is cleared.
        If ret = ConvRvsCompileResult.Failed Then
            LadderCommand.Clear()
        ElseIf ret = ConvRvsCompileResult.Abort Then
            ' Both Abort paths have already set NimoniccData to Nothing.
            Return ConvRvsCompileResult.Abort
        End If
        ' カスタムラダーのコンパイル処理追加 - 終了
        replaceCustomLabel2CustomLadderName(CustomNimoniccHash, NimoniccData)

        'オンライン比較モードではコンパイルを行わない。
        If IsNothing(NimoniccData) = True Then
            ' Reached when no record was decoded, or when the check cleared the lines.
            Return ConvRvsCompileResult.Failed
        End If
        '終了処理
        Return ConvRvsCompileResult.Success

    End Function

    ''' <summary>
    ''' Returns the first entry whose OpeCode matches. A matching entry with an empty mnemonic ends
    ''' the search as not found, even if a later entry has the same opcode. Nothing becomes an empty
    ''' Nullable.
    ''' </summary>
    Private Function GetCompileCommand(ByVal opeCode As Integer, ByVal compTable() As Base.TBL_COMPILE) As Nullable(Of Base.TBL_COMPILE)

        Dim tblComp As Base.TBL_COMPILE

        For Each tblComp In compTable
            If opeCode = tblComp.OpeCode Then
                If String.IsNullOrEmpty(tblComp.NimoniccCommand) = True Then
                    '該当するニーモニック変換データがなかった。
                    Return Nothing
                Else
                    Return tblComp
                End If
            End If
        Next

        Return Nothing

    End Function

    Private Function GetNimoniccByCompData(ByVal compData As Base.TBL_COMPILE, ByVal operand As Integer _
                                           , dllType As IL5A_Host.DLLType, ByVal paraVer As String _
                                           , ByVal Host As IL5A_Host _
                                           , ByVal searchDLLType As IL5A_Host.DLLType, ByVal searchParaVer As String _
                                           , ByVal RvsCompType As IL5A_LAD.RvsCompileType, row As Integer) As String

        Dim SubscriptStr As String = Nothing
        Dim nimonic As String = Nothing

        nimonic = compData.NimoniccCommand
        Select Case compData.Operand
            Case Base.OperandType.none
                Return Nothing
            Case Base.OperandType.なし
                Return nimonic
            Case Base.OperandType.CmdAfterValue
                nimonic &= operand.ToString()
            Case Base.OperandType.CmdAfterValueMinus
                nimonic &= (operand + 1).ToString
            Case Base.OperandType.CmdOperand
                'オペランド
                Dim Analog_text As String = String.Empty
                Dim ParaName As String = String.Empty
                Dim ParaNo As Integer = 0
                ' 11 is the area value before the lookup. Only areas 6 and 7 take the PTN path;
                ' all others take the PAR path.
                Dim paraArea As Integer = CType(11, IL5A_Host.TE_PARA_AREA)
                ' Resolution takes two steps. The operand is looked up in the search version and
                ' DLL type to get a parameter name; that name is then looked up in the target
                ' paraVer and dllType to get the parameter number there, whose details give the
                ' appended text. A failure at any step leaves the text empty.
                If Host.PAR_GetArea(operand, paraArea, searchParaVer, searchDLLType) Then
                    ParaName = String.Empty
                    If paraArea = 6 Or paraArea = 7 Then
                        ' In this search lookup the name comes back through the sixth argument; in
                        ' the target lookup below, the text comes back through the second.
                        If Host.PTN_GetParameterDetails(operand,
                                                     String.Empty, String.Empty, String.Empty, String.Empty, ParaName, String.Empty, Nothing, Nothing, Nothing,
                                                     Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, searchParaVer, searchDLLType, 1, 1) = False Then
                            ParaName = String.Empty
                        End If
                    Else
                        If Host.PAR_GetParameterDetails(operand,
                                                     String.Empty, String.Empty, String.Empty, String.Empty, ParaName, String.Empty, Nothing, Nothing, Nothing,
                                                     Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, searchParaVer, searchDLLType) = False Then
                            ParaName = String.Empty
                        End If
                    End If

                    If String.IsNullOrEmpty(ParaName) = False Then
                        If Host.PAR_GetParameterNoByName(ParaName, ParaNo, paraVer, dllType) Then
                            If Host.PAR_GetArea(ParaNo, paraArea, paraVer, dllType) Then
                                If paraArea = 6 Or paraArea = 7 Then
                                    If Host.PTN_GetParameterDetails(ParaNo, Analog_text,
                                                                         String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, Nothing, Nothing, Nothing,
                                                                         Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, paraVer, dllType, 1, 1) = False Then
                                        Analog_text = String.Empty
                                    End If
                                Else
                                    If Host.PAR_GetParameterDetails(ParaNo, Analog_text,
                                                                         String.Empty, String.Empty, String.Empty, String.Empty, String.Empty, Nothing, Nothing, Nothing,
                                                                         Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, paraVer, dllType) = False Then
                                        Analog_text = String.Empty
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
                ' Inline mode keeps the line with an empty operand, giving the mnemonic plus one
                ' trailing space; any other mode fails the line.
                If String.IsNullOrEmpty(Analog_text) Then
                    If RvsCompType = IL5A_LAD.RvsCompileType.Inline Then
                        Analog_text = String.Empty
                    Else
                        Return Nothing
                    End If
                End If
                nimonic &= Space(1) + Analog_text
            Case Base.OperandType.Order
                ' The 1-based row number is the label numbering that getCustomNimonicc and
                ' replaceCustomLabel2CustomLadderName turn back into an index by subtracting one.
                SubscriptStr = "@" & (row + 1).ToString()
                nimonic &= SubscriptStr
            Case Base.OperandType.LabelStep
                nimonic &= Space(1) & "@" & operand.ToString
            Case Base.OperandType.BitValue
                nimonic &= Space(1) & (operand + 1).ToString()
            Case Else
                Return Nothing
        End Select

        Return nimonic

    End Function

    ''' <summary>
    ''' The operand's index in searchNept gives a key name, that name gives the parameter number for
    ''' paraVer and dllType, and the area picks PTN or PAR details. An unknown operand or a failed
    ''' lookup returns Nothing.
    ''' </summary>
    Private Function GetParaSignByOperand(ByVal operand As Integer, ByVal searchNept As IL5A_Host.NeptuneResource _
                                        , dllType As IL5A_Host.DLLType, ByVal paraVer As String, ByVal Host As IL5A_Host) As String
        Dim Analog_text As String = Nothing
        Dim ParaNo As Integer = 0
        Dim itemCount As Integer = -1
        Dim paraArea As Integer

        itemCount = searchNept.GetIndexByParaNo(operand)
        If itemCount = -1 Then
            Return Nothing
        End If
        '変数名称→パラメータ№取得
        If Host.PAR_GetParameterNoByName(searchNept.Items(itemCount).KeyName, ParaNo, paraVer, dllType) = False Then
            Return Nothing
        End If
        paraArea = CType(11, IL5A_Host.TE_PARA_AREA)
        ' The result of this lookup is not checked; whatever value paraArea then holds decides the
        ' branch.
        Host.PAR_GetArea(ParaNo, paraArea, paraVer, dllType)
        If paraArea = 6 Or paraArea = 7 Then
            If Host.PTN_GetParameterDetails(ParaNo, Analog_text,
                                                 Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                 Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, paraVer, dllType, 1, 1) = False Then
                Return Nothing
            End If
        Else
            If Host.PAR_GetParameterDetails(ParaNo, Analog_text,
                                                 Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing,
                                                 Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, paraVer, dllType) = False Then
                Return Nothing
            End If
        End If
        Return Analog_text

    End Function

    ''' <summary>
    ''' Reads the two bytes at index in swapped order: bytes 0x01, 0x02 become 0x02, 0x01, which on
    ''' a little-endian machine is 0x0102, or 258. index+1 must lie within the array.
    ''' </summary>
    Private Function ConvertBytoToInt16(ByVal compileByteData As Byte(), ByVal index As Integer) As Integer

        Dim buff As Byte() = New Byte(1) {}

        ' １バイト型配列にコピー　（データ／開始位置／コピー先／コピー開始位置／コピー長）
        Array.Copy(compileByteData, index, buff, 0, buff.Length)

        ' 誤ったデータ構造を整理
        Array.Reverse(buff)

        ' 数値変換
        Return BitConverter.ToInt16(buff, 0)

    End Function

#End Region

    Public Function convertGIFSUB_to_GIFSUBx(Nimonicc As String(),
                                             dllType As IL5A_Host.DLLType,
                                             ByRef customHash As Hashtable,
                                             ByRef CustomQueuByNimonicc As Queue(Of CustomLadderCommand),
                                             CustomQueueByCanvasData As Queue(Of CustomLadderCommand)) As String()
        ' The canvas queue is copied, so dequeuing names here leaves the caller's queue untouched.
        Dim QueueByCanvasData As New Queue(Of CustomLadderCommand)(CustomQueueByCanvasData.ToArray()) 'copys queue
        ' Both outputs are cleared even when the early return below is taken.
        CustomQueuByNimonicc.Clear()

        Dim result As String() = Nothing
        '初期処理
        customHash.Clear()

        'For Neptune software この処理を行わない。
        If dllType <> 6 Then

            Return Nimonicc

        End If


        If IsNothing(Nimonicc) = True Then
            Return Nimonicc
        Else
            ReDim result(Nimonicc.Length - 1)
        End If
        result(0) = Nimonicc(0)
        For i As Integer = 1 To Nimonicc.Length - 1
            If Nimonicc(i).StartsWith("GIFSUB ") = True Then
                Dim ArgumentCount As Integer = 0

                ' x = 0 always succeeds, so n is always set. Example: with "LDARG2 ..." on the
                ' line before, x = 2 matches, giving "GIFSUB2 @17" and ArgumentCount 2.
                For x = 8 To 0 Step -1
                    ArgumentCount = x
                    If checkCustomLadderCommand(Nimonicc, i, x, result(i)) = True Then
                        Exit For
                    End If
                Next
                Dim Commands() As String
                Dim CustomFuncName As String
                ' The label is the second space-separated word, such as "@17"; a repeated label
                ' keeps the entry made for its first call.
                Commands = Split(Nimonicc(i), " ")
                CustomFuncName = Commands(1)

                If customHash.ContainsKey(CustomFuncName) = False Then
                    Dim CustomLadder() As String
                    CustomLadder = getCustomNimonicc(CustomFuncName, Nimonicc, i)

                    Dim CustomNimonicc As New CustomLadderCommand
                    CustomNimonicc.Name = String.Empty ' get by Nimonicc Information
                    CustomNimonicc.ArgumentCount = ArgumentCount
                    CustomNimonicc.Nimonicc = convertArrayNimonic2StringNimonicc(CustomLadder)

                    If QueueByCanvasData.Count > 0 Then
                        Dim CustomLadderCommandFromCanvas As CustomLadderCommand
                        ' Canvas entries are taken in order, one per new label; an entry whose
                        ' argument count differs is still used up, and the name stays empty.
                        CustomLadderCommandFromCanvas = QueueByCanvasData.Dequeue()
                        If CustomLadderCommandFromCanvas.ArgumentCount = CustomNimonicc.ArgumentCount Then
                            CustomNimonicc.Name = CustomLadderCommandFromCanvas.Name
                        End If
                    End If
                    CustomQueuByNimonicc.Enqueue(CustomNimonicc)
                    customHash.Add(CustomFuncName, CustomNimonicc)
                End If
            Else
                result(i) = Nimonicc(i)
            End If
        Next
        Return result
    End Function
    ''' <summary>　LDARG+LDARGIndex に続くニーモニックを確認する 
    ''' <para>　LDARG+LDARGIndex　の後にニーモニック「GIFSUB」を見つけた場合は
    ''' <para> 「GIFSUB」を 「GIFSUB@LDARGIndex@」に入れ替え戻り値に返す。
    ''' <para> trueを返す。</para>
    ''' <para> 「GIFSUB」以外を見つけた場合は何もせず falseを返す。</para>
    ''' </summary>
    ''' <param name="Nimonicc">ニーモニック全体</param>
    ''' <param name="i">「GIFSUB」が記録されているインデックス</param>
    ''' <param name="LDARGIndex">LDARG@n@のインデックス番号</param>
    ''' <param name="result">GIFSUB@n@が入るアレイ</param>
    ''' <returns></returns>
    Private Function checkCustomLadderCommand(Nimonicc As String(), i As Integer, LDARGIndex As Integer, ByRef result As String) As Boolean
        Dim Res As Boolean = False

        Dim searchStr As String
        searchStr = "LDARG@Index@ ".Replace("@Index@", LDARGIndex.ToString)
        ' Because Or evaluates both sides, Nimonicc(i - 1) is read even for index 0, so i must be
        ' at least 1.
        If LDARGIndex = 0 Or Nimonicc(i - 1).StartsWith(searchStr) = True Then
            Dim OldStr As String
            OldStr = "GIFSUB@Index@ ".Replace("@Index@", LDARGIndex.ToString)
            ' Replace changes every "GIFSUB " in the line, not just the first.
            result = Nimonicc(i).Replace("GIFSUB ", OldStr)
            Res = True
        End If
        Return Res
    End Function
    Private Function getCustomNimonicc(CustomFuncname As String, Nimonicc() As String, startIndex As Integer) As String()
        Dim result() As String = Nothing
        Dim SubCounter As Integer = 0
        Dim searchStr As String = "SUB" & CustomFuncname
        Dim CustomFuncnameLineNo As Integer = CInt(CustomFuncname.Replace("@", ""))
        ' Label "@17" means line index 16. Lines are collected from that index through the first
        ' "RTN", inclusive, scanning from the first line. A non-numeric label makes CInt
        ' throw.
        For i = 0 To Nimonicc.Length - 1
            If i = CustomFuncnameLineNo - 1 Then
                SubCounter += 1
            End If
            If SubCounter > 0 Then
                ReDim Preserve result(SubCounter - 1)
                result(SubCounter - 1) = Nimonicc(i)
                SubCounter += 1
            End If
            ' RTN ends the scan only once collecting has started, so an RTN above the label line
            ' is passed over.
            If SubCounter > 0 And Nimonicc(i) = "RTN" Then
                Exit For
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' For each queued body it first looks for a stored file whose name does not start with "_".
    ''' After the one-time Neptune prompt it also searches "_" files, and otherwise saves a new file
    ''' under the next free "_XXXX" name. Any body not found in the first pass makes the result
    ''' Failed, even if a file is found or created afterwards.
    ''' </summary>
    Private Function CheckCustomLadderNimonicc(ByRef customNimoniccHash As Hashtable, customQueueNimonicc As Queue(Of CustomLadderCommand), ByRef NimoniccData() As String, ByVal RvsCompType As IL5A_LAD.RvsCompileType, ByRef CustomHashByCanvasData As Queue(Of CustomLadderCommand), ByVal HasSystemData As Boolean) As ConvRvsCompileResult
        Dim result As ConvRvsCompileResult = ConvRvsCompileResult.Success
        If customNimoniccHash.Count = 0 Then
            Return ConvRvsCompileResult.Success
        End If

        Dim baseObj As New Base
        Dim Askuser As Boolean = False
        Dim folderInfo As New IL5A_Host.FolderInfo
        Dim customLadderclmFiles = New List(Of CustomLadderCommand)
        ' The file list is loaded once before the loop; files saved below are not added to it.
        For Each s In baseObj.GetListpathCustomLadderFiles(True)
            Dim l As New CustomLadderCommand
            If l.Load(s) Then
                customLadderclmFiles.Add(l)
            End If
        Next

        ' Count is read once and each pass dequeues one entry, so the loop empties the queue
        ' unless it exits early.
        For i = 0 To customQueueNimonicc.Count - 1
            Dim customLadderNimonic As CustomLadderCommand = customQueueNimonicc.Dequeue
            If findReplaceCustomladderCommandname(customLadderNimonic, customLadderclmFiles, True, CustomHashByCanvasData) = True Then
                Continue For
            End If
            result = ConvRvsCompileResult.Failed
            'check hasn't automaticly created custom ladder in Tia
            If RvsCompType = IL5A_LAD.RvsCompileType.Neptune And Askuser = False Then
                Askuser = True
                If HasSystemData = False AndAlso Host.NeptuneMsgBox(My.Resources.MSG_Q_CREATEAUTOCUSTOMLADDER, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2) = MsgBoxResult.No Then
                    result = ConvRvsCompileResult.Abort
                    NimoniccData = Nothing
                    Exit For
                End If
            End If
            If findReplaceCustomladderCommandname(customLadderNimonic, customLadderclmFiles, False, CustomHashByCanvasData) = True Then
                Continue For
            End If
            ' Create Dummy CustomLadderCommand
            Dim name As String = createDummyCustonLadderCommandName()
            ' An empty name means every name from "_0001" to "_FFFF" is already taken.
            If String.IsNullOrEmpty(name) Then
                NimoniccData = Nothing
                result = ConvRvsCompileResult.Abort
                Exit For
            End If
            Dim OldName As String = customLadderNimonic.Name
            Dim newCustomLadderNimonic As New CustomLadderCommand
            newCustomLadderNimonic = customLadderNimonic
            newCustomLadderNimonic.Name = name
            ' CreateSubFuncNimonicc gets the "@CRLF@"-joined body. The markers are then turned
            ' into real line breaks before the file is saved as name.lcf in the custom ladder
            ' folder.
            Dim newnimonicc As String = newCustomLadderNimonic.CreateSubFuncNimonicc(newCustomLadderNimonic.Name, customLadderNimonic.Nimonicc)
            newnimonicc = Replace(newnimonicc, "@CRLF@", vbCrLf)
            newCustomLadderNimonic.Nimonicc = newnimonicc
            Dim fName As String = IO.Path.Combine(folderInfo.CustomLadderFolder, newCustomLadderNimonic.Name & ".lcf")
            newCustomLadderNimonic.Save(fName)
            Continue For

        Next
        Return result
    End Function

    Private Function convertArrayNimonic2StringNimonicc(Nimonicc() As String) As String
        Dim Result As String = String.Empty
        For i = 1 To Nimonicc.Length - 1
            If i > 1 Then
                Result &= "@CRLF@"
            End If
            Result &= Nimonicc(i)
        Next
        Return Result
    End Function
    ''' <summary>
    ''' For each hash entry, its label is replaced in all lines by "@" plus the entry's Name as it
    ''' stands after CheckCustomLadderNimonicc.
    ''' </summary>
    Private Sub replaceCustomLabel2CustomLadderName(customHash As Hashtable, ByRef Nimonicc() As String)
        If IsNothing(Nimonicc) Then
            Exit Sub
        End If

        For Each key As String In customHash.Keys
            Dim customCommand As CustomLadderCommand = CType(customHash.Item(key), CustomLadderCommand)
            Dim CustomLadderName As String = "@" & customCommand.Name
            For i = 0 To Nimonicc.Length - 1
                ' Only a key found after the first character, and not followed by a digit ("@1" does
                ' not match "@17"), is replaced. With key "@17" and name
                ' "_0001", "GIFSUB2 @17" becomes "GIFSUB2 @_0001". Line index 16 then gets
                ' "@_0001" appended, unless it already holds an "@".
                If Regex.IsMatch(Nimonicc(i), "(?<=.)" & Regex.Escape(key) & "(?!\d)") Then
                    ' CInt throws if the key is not a number once "@" is removed.
                    Dim row As Integer = CInt(key.Replace("@", ""))
                    ' A match evaluator inserts the name literally, with no "$" substitution. This
                    ' replace has no lookbehind, so once a line qualifies, a key at its start is
                    ' replaced too.
                    Nimonicc(i) = Regex.Replace(Nimonicc(i), Regex.Escape(key) & "(?!\d)", Function(m) CustomLadderName)
                    If Nimonicc.Length > row AndAlso Nimonicc(row - 1).IndexOf("@") < 0 Then
                        Nimonicc(row - 1) &= CustomLadderName
                    End If
                End If
            Next
        Next

    End Sub
    ''' <summary>
    ''' Tries "_0001", "_0002" and so on up to "_FFFF" (num as four hex digits) and returns the
    ''' first whose .lcf path is not among the existing "_*.lcf" files. With _0001 and _0002 present
    ''' the result is "_0003"; num 10 gives "_000A". Returns an empty string when all 65535 are
    ''' taken.
    ''' </summary>
    Private Function createDummyCustonLadderCommandName() As String
        Dim num As Integer = 1
        Dim hostFolderInfo As New IL5A_Host.FolderInfo
        Dim files As List(Of String) = My.Computer.FileSystem.GetFiles(hostFolderInfo.CustomLadderFolder, FileIO.SearchOption.SearchTopLevelOnly, "_*.lcf").ToList()
        Dim resultName As String = String.Empty
        Dim CustomLadderFilePath As String
        While num < 65536
            Dim DummyFileName As String = "_" & num.ToString("X4")
            CustomLadderFilePath = System.IO.Path.Combine(hostFolderInfo.CustomLadderFolder, System.IO.Path.ChangeExtension(DummyFileName, ".lcf"))
            ' GetFiles returns full paths, so the candidate is built the same way; Contains
            ' compares exactly and is case-sensitive.
            If files.Contains(CustomLadderFilePath) Then
            Else
                resultName = DummyFileName
                Exit While
            End If
            num += 1
        End While
        Return resultName
    End Function

    Private Function findReplaceCustomladderCommandname(ByRef value As CustomLadderCommand, custFiles As List(Of CustomLadderCommand), WithoutAutoCreateCustomLadderFile As Boolean,
                                                        ByRef CustomHashByCanvasData As Queue(Of CustomLadderCommand)) As Boolean
        Dim result As Boolean = False
        Dim oldname As String = value.Name
        Dim QueueByCanvasData As New Queue(Of CustomLadderCommand)(CustomHashByCanvasData.ToArray())
        Dim isChanged As Boolean = False
        For i = 0 To custFiles.Count - 1
            ' Skipping "_" names keeps auto-created files out of the first pass in
            ' CheckCustomLadderNimonicc.
            If WithoutAutoCreateCustomLadderFile And custFiles(i).Name.StartsWith("_") Then
                Continue For
            End If
            ' With no LF, IndexOf returns -1, so the whole text is compared.
            Dim index As Integer = custFiles(i).Nimonicc.IndexOf(vbLf)
            Dim customLadderCommandNimonicc As String = Replace(custFiles(i).Nimonicc.Substring(index + 1), vbLf, "@CRLF@")
            If value.Nimonicc = customLadderCommandNimonicc And value.ArgumentCount = custFiles(i).ArgumentCount Then
                If result = False Then
                    value.Name = custFiles(i).Name
                End If
                result = True
                ' With no earlier name there is nothing to reconcile, so the first match wins.
                If String.IsNullOrEmpty(oldname) Then
                    Exit For
                End If

                If oldname = custFiles(i).Name Then
                    isChanged = True
                    value.Name = custFiles(i).Name
                    QueueByCanvasData.Clear()
                    ' Dequeuing empties the caller's queue while copying, so only the rebuilt copy
                    ' survives.
                    For j = 0 To CustomHashByCanvasData.Count - 1
                        Dim data As CustomLadderCommand = CustomHashByCanvasData.Dequeue
                        If data.Name = value.Name And data.ArgumentCount = value.ArgumentCount Then
                            Continue For
                        End If
                        QueueByCanvasData.Enqueue(data)
                    Next
                    Exit For
                End If

            End If

        Next
        ' Example: with an empty old name and a match on "_0003", canvas entries whose Name is
        ' empty get Expression "_0003".
        If result = True And isChanged = False Then
            QueueByCanvasData.Clear()
            For j = 0 To CustomHashByCanvasData.Count - 1
                Dim data As CustomLadderCommand = CustomHashByCanvasData.Dequeue
                If data.Name = oldname Then
                    data.Expression = value.Name
                End If
                QueueByCanvasData.Enqueue(data)
            Next
        End If
        ' When nothing matched, this is an unchanged copy of the caller's queue.
        CustomHashByCanvasData = QueueByCanvasData
        Return result
    End Function
End Class

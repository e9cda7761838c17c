' Compiles a text file of step mnemonics into a list of opcode and operand pairs, and then packs
' those pairs into a byte image. The constructor stores the parameter version and DLL type and
' fetches the compile table that every later lookup uses. ConvCompileClass reads the file and
' normalises each line into label and command entries (KIRIDASI) tagged with their source row. It
' then runs every grammar check so that all errors are gathered into ErrList, and only when
' ErrList is still Nothing does ExeCompile resolve each command to a table row and an operand.
' GetCompDataByClass takes the array that call produced and writes two bytes of operand and two
' bytes of opcode per step.
Option Explicit On
Public Class ConvertCompile
    ''' <summary>
    ''' One normalised source item: a label (text starting with @) or a command with its operand
    ''' text, with tabs, comments and extra spaces already removed. RowNo is the 1-based line number
    ''' in the file, so a line holding both a label and a command yields two entries with the same
    ''' RowNo, and every error report uses it.
    ''' </summary>
    Private Structure KIRIDASI
        Public RowNo As Integer
        Public CmdData As String
    End Structure

    Private Const AT_MARK As String = "@"
    ''' <summary>
    ''' Mnemonic keywords matched against entry text. Most checks compare them case-sensitively with
    ''' StartsWith or Equals, so only upper-case source satisfies those checks, while IsJumpCommand,
    ''' SplitLabelCommand and several lookups upper-case the source first.
    ''' </summary>
    Private Const CMD_SUB As String = "SUB"
    Private Const CMD_GO As String = "GO"
    Private Const CMD_GIF As String = "GIF"
    Private Const CMD_GOSUB As String = "GOSUB"
    Private Const CMD_GIFSUB As String = "GIFSUB"
    Private Const CMD_END As String = "END"
    Private Const CMD_RTN As String = "RTN"
    Private Const CMD_NLL As String = "NLL"
    Private Const CMD_GIFSUB0 As String = "GIFSUB0"
    Private Const CMD_GIFSUB1 As String = "GIFSUB1"
    Private Const CMD_GIFSUB2 As String = "GIFSUB2"
    Private Const CMD_GIFSUB3 As String = "GIFSUB3"
    Private Const CMD_GIFSUB4 As String = "GIFSUB4"
    Private Const CMD_GIFSUB5 As String = "GIFSUB5"
    Private Const CMD_GIFSUB6 As String = "GIFSUB6"
    Private Const CMD_GIFSUB7 As String = "GIFSUB7"
    Private Const CMD_GIFSUB8 As String = "GIFSUB8"

    ''' <summary>
    ''' Numbered conditional sub-calls. IsJumpCommand treats them as jump commands,
    ''' CheckUndefinedSub verifies only their targets, and GetOperand resolves their label against a
    ''' 'SUB@name' entry rather than a plain @ label.
    ''' </summary>
    Private _customCMD As String() = {CMD_GIFSUB0, CMD_GIFSUB1, CMD_GIFSUB2, _
                                      CMD_GIFSUB3, CMD_GIFSUB4, CMD_GIFSUB5, _
                                      CMD_GIFSUB6, CMD_GIFSUB7, CMD_GIFSUB8}

    ''' <summary>
    ''' Parameter version given to the constructor; it selects the compile table and is passed to
    ''' every Host parameter lookup.
    ''' </summary>
    Private ParaVer As String = String.Empty
    ''' <summary>
    ''' Each row holds a mnemonic, opcode, operand type and allowed operand range. Row order
    ''' matters, because IsExistCommand returns the first row that matches. If this is Nothing, both
    ''' public methods fail.
    ''' </summary>
    Private compTable As Base.TBL_COMPILE()
    ''' <summary>
    ''' Passed on to the table lookup and to Host.PAR_GetParameterNoBySign; it holds -1 only until
    ''' the constructor runs.
    ''' </summary>
    Private dllType As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DLLType = -1

    ''' <summary>
    ''' Fetches the compile table once through Base.GetCompileTable, so one instance compiles for a
    ''' single DLL type and parameter version.
    ''' </summary>
    Public Sub New(SetDllType As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.DLLType, ParameterVersion As String)

        ParaVer = ParameterVersion
        dllType = SetDllType
        compTable = Base.GetCompileTable(dllType, ParaVer)

    End Sub

    ''' <summary>
    ''' ニモニックデータをコンパイルする
    ''' </summary>
    ''' <param name="compileData">コンパイルデータを出力する配列</param>
    ''' <param name="ErrList">エラーメッセージリスト</param>
    ''' <param name="NimoniccFilePath">ニモニックデータの保管場所</param>
    ''' <param name="Host">パラメータ取得用変数</param>
    ''' <param name="CompileMaxStep">実装可能最大ステップ数</param>
    ''' <returns>True:成功 False:失敗</returns>
    ''' <remarks></remarks>
    Public Function ConvCompileClass(ByRef compileData As LadderConvert.COMPILE_DATA(), _
                                     ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                     ByVal NimoniccFilePath As String, _
                                     ByVal Host As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host, _
                                     ByVal CompileMaxStep As Integer) As Boolean

        Dim tmpNimonicc_courier As String() = Nothing 'ニモニックを格納
        Dim tmpKiridasi() As KIRIDASI = Nothing
        ' Cleared first so that an early failure leaves the caller with Nothing rather than an
        ' earlier result; a failure inside ExeCompile can still leave a partly filled array.
        compileData = Nothing

        'ニモニックデータ再取得
        tmpNimonicc_courier = ReadFile(NimoniccFilePath)
        ' ReadFile returns Nothing on any read exception, and this failure adds nothing to
        ' ErrList.
        If IsNothing(tmpNimonicc_courier) Then
            Return False
        End If

        ' Without a compile table no command can be resolved, so the source is not parsed at all.
        If IsNothing(compTable) Then
            Return False
        End If

        'コンパイル可能(エラー無)
        'コンパイルエラー　文法チェックしながら、コンパイルデータに切り出す
        ' "GO@AA"で形成されるニモニックをそれぞれ分解した文字列配列(以降Kiridasi)を生成。
        ' 次に、IsNoCompileErrで文法チェック。
        ' IsNoCompileErrでエラーが無かったら、ExeCompileを呼び出す。
        tmpKiridasi = GetKiridasiData(tmpNimonicc_courier, compTable)

        ' All checks run and append to ErrList, and success means ErrList is still Nothing
        ' afterwards. The caller must therefore pass Nothing in, because any entries already
        ' present make this call fail.
        If IsNoCompileErr(tmpKiridasi, ErrList, compTable, Host, CompileMaxStep) = False Then
            Return False
        End If

        '上記でエラー無なので、コンパイル実処理
        If ExeCompile(compileData, tmpKiridasi, ErrList, compTable, Host) = False Then
            ' ExeCompile reports ERMSG99 when a command has no table row or its operand resolves
            ' to -1, for example a GOSUB whose 'SUB @name' entry is not found.
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' ニモニックからコンパイルデータに変換
    ''' </summary>
    ''' <param name="compileClassData">コンパイルデータ</param>
    ''' <returns>byteデータ</returns>
    ''' <remarks></remarks>
    Public Function GetCompDataByClass(ByVal compileClassData As LadderConvert.COMPILE_DATA()) As Byte()

        ' Fixed 64 KiB buffer. Each step takes four bytes, so the buffer holds up to 16384 steps;
        ' a longer array would index past its end and throw.
        Dim newData(65535) As Byte
        Dim index As Integer = 0

        ' Either missing input gives Nothing rather than an empty array.
        If IsNothing(compTable) Then Return Nothing
        If IsNothing(compileClassData) Then Return Nothing
        ' Each step is written as operand then opcode, two bytes each, through SetInt16Data, which
        ' advances index by two per call.
        For Each ClassData As LadderConvert.COMPILE_DATA In compileClassData
            SetInt16Data(newData, ClassData.Operand, index)
            SetInt16Data(newData, ClassData.OpeCode, index)
        Next
        ' Trims the buffer to the bytes written. Three steps give index 12, so the array becomes 0
        ' to 11, and an empty input gives index 0 and an empty array.
        ReDim Preserve newData(index - 1)
        Return newData

    End Function

    ''' <summary>
    ''' ニモニックを解析可能なデータ(ニモニック、オペランドをステップ毎に切り出す)に分解
    ''' </summary>
    ''' <param name="NimoniccData"></param>
    ''' <param name="compTable"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetKiridasiData(ByVal NimoniccData As String(), ByVal compTable As Base.TBL_COMPILE()) As KIRIDASI()

        ' Comment delimiters: everything from the first carriage return or semicolon on a line
        ' onward is dropped.
        Dim spCom() As Char = {ControlChars.Cr, ";"c}
        Dim kiridasi() As KIRIDASI = Nothing
        Dim videText As String
        Dim begins As Integer
        Dim SplitCmdData As String
        Dim i As Integer
        Dim lastRowIndex As Integer
        Dim tmpNimonicc_courier As String

        lastRowIndex = 0
        videText = String.Empty
        SplitCmdData = String.Empty

        ' generate Array for Kiridasi() classes

        For i = 0 To UBound(NimoniccData)
            '１ステップのデータ作成
            ' replace tab key with space
            ' Cut out comment
            ' Remove after and before of string
            ' Change repeated spaces into single space
            tmpNimonicc_courier = NimoniccData(i).Replace(ControlChars.Tab, Space(1))

            ' Example: '@LOOP<tab>GO@LOOP ; wait' becomes '@LOOP GO@LOOP ; wait' after the tab
            ' replacement and '@LOOP GO@LOOP ' after this cut; the trim below removes the tail.
            begins = tmpNimonicc_courier.IndexOfAny(spCom)
            If begins >= 0 Then
                tmpNimonicc_courier = Left(tmpNimonicc_courier, begins)
            End If

            ' The trim comes before collapsing so that no leading or trailing space survives, and
            ' ConvSpaceOne then leaves exactly one space between tokens. Every later Split on a
            ' single space relies on this to avoid empty tokens.
            tmpNimonicc_courier = tmpNimonicc_courier.Trim
            tmpNimonicc_courier = ConvSpaceOne(tmpNimonicc_courier)
            'command checking and cutting out
            If tmpNimonicc_courier.Trim.Length > 0 Then
                'NLL command should be ignored in compiling
                If tmpNimonicc_courier.StartsWith(CMD_NLL) Then Continue For
                ' A line that starts with a label or SUB followed by a known command is stored as
                ' two entries, label first, both with this row number; '@LOOP GO@LOOP' becomes
                ' '@LOOP' and 'GO@LOOP'. If the remainder is not a known command, the whole line
                ' stays one entry and the checks judge it.
                If SplitLabelCommand(tmpNimonicc_courier, videText, SplitCmdData, compTable) Then
                    ReDim Preserve kiridasi(lastRowIndex)
                    kiridasi(lastRowIndex).CmdData = videText
                    kiridasi(lastRowIndex).RowNo = i + 1
                    lastRowIndex += 1
                    tmpNimonicc_courier = SplitCmdData.Trim
                End If
                ' The array grows by one element per entry with ReDim Preserve, so its length
                ' always equals the number of entries.
                ReDim Preserve kiridasi(lastRowIndex)
                kiridasi(lastRowIndex).CmdData = tmpNimonicc_courier
                kiridasi(lastRowIndex).RowNo = i + 1
                lastRowIndex += 1
            End If
        Next
        ' Nothing when the file had no non-empty, non-NLL line; IsNoCompileErr turns that into
        ' ERMSG901.
        Return kiridasi

    End Function

    ''' <summary>
    ''' Collapses each run of ASCII spaces into one, e.g. 'A   B' becomes 'A B'; all other
    ''' characters pass unchanged.
    ''' </summary>
    Private Function ConvSpaceOne(targetData As String) As String

        Dim videText As String = String.Empty
        Dim MaeShibMae As Boolean = False
        ' MaeShibMae records whether the previous character was a space, so only the first space
        ' of a run is copied.
        For begin = 0 To targetData.Length - 1
            Select Case targetData.Chars(begin)
                Case Space(1)
                    If MaeShibMae = False Then
                        videText += targetData.Chars(begin)
                        MaeShibMae = True
                    End If
                Case Else
                    videText += targetData.Chars(begin)
                    MaeShibMae = False
            End Select
        Next
        Return videText

    End Function

    ''' <summary>
    ''' 助成可能なコマンド(ラベルとコマンドも含めるの)かどうかの判定
    ''' </summary>
    ''' <param name="targetCmd">入力された存在するかしないコマンド</param>
    ''' <param name="FirstCmd">OutPut: 前のコマンド(ラベルとコマンドもの、後のコマンド)</param>
    ''' <param name="SecondCmd">OutPut: ２つめのコマンドもの</param>
    ''' <param name="compTable"></param>
    ''' <returns>可:判定結果(true/false)</returns>
    ''' <remarks></remarks>
    Private Function SplitLabelCommand(targetCmd As String, _
                                       ByRef FirstCmd As String, _
                                       ByRef SecondCmd As String, _
                                       compTable As Base.TBL_COMPILE()) As Boolean

        Dim start As Integer
        Dim namespase As Integer

        ' Only lines starting with @, or with SUB in any case, can carry a label before a command;
        ' any other line is left whole by the caller.
        If Left(targetCmd, 1) <> AT_MARK And _
           Left(UCase(targetCmd), 3) <> CMD_SUB Then
            Return False
        End If
        ' InStr is 1-based, so start is the position of the first @. Used as a 0-based Substring
        ' index, it begins the space search at the character just after the @.
        start = InStr(targetCmd, AT_MARK)
        If start > 0 Then
            namespase = InStr(targetCmd.Substring(start), Space(1))
            If namespase > 0 Then
                ' Worked example for 'SUB@S1 LD X': start is 4 and the space is 3 characters into
                ' 'S1 LD X'. FirstCmd is therefore the first 6 characters, 'SUB@S1', and SecondCmd
                ' starts at position 8, giving 'LD X'.
                FirstCmd = Trim(Left(targetCmd, start + namespase - 1))
                SecondCmd = Mid(targetCmd, start + namespase + 1)
                ' The split is accepted only when the text after the label is a command in the
                ' table. FirstCmd and SecondCmd are written even when False is returned, but the
                ' caller ignores them then.
                If IsExistCommand(SecondCmd, compTable) Then
                    Return True
                End If
            End If
        End If
        Return False

    End Function

    ''' <summary>
    ''' コマンドの存在チェック
    ''' </summary>
    ''' <param name="TargetCmdData">存在をチェックする文字列(ラベルとコマンド)</param>
    ''' <param name="compTable">テーブル</param>
    ''' <param name="Index">存在する場合、コマンドのインデックス値</param>
    ''' <returns>存在:true 存在しない:false</returns>
    ''' <remarks></remarks>
    Private Function IsExistCommand(TargetCmdData As String, _
                                    compTable As Base.TBL_COMPILE(), _
                                    Optional ByRef Index As Integer = -1) As Boolean
        Dim cmdary As String()
        Dim CmdRow As Integer
        Dim commandNimonic As String
        Dim tmpNimonic As String()
        ' Tries table rows in order and takes the first one that matches the first space-separated
        ' token of the entry, writing that row to Index. Because only the first token is examined,
        ' operands never affect which row is found.
        For CmdRow = 0 To UBound(compTable)
            cmdary = Split(TargetCmdData, Space(1))
            ' Rows whose value is glued to the mnemonic match when the token starts with the
            ' mnemonic and the rest is an integer within that row's MinOperand to MaxOperand. With
            ' mnemonic 'XX' and range 1 to 8, 'XX5' matches, while 'XX9' fails and the next row is
            ' tried. No Host is passed here.
            If compTable(CmdRow).Operand = Base.OperandType.CmdAfterValue Or _
               compTable(CmdRow).Operand = Base.OperandType.CmdAfterValueMinus Then
                If UCase(cmdary(0)).StartsWith(compTable(CmdRow).NimoniccCommand) Then
                    commandNimonic = cmdary(0).Substring(compTable(CmdRow).NimoniccCommand.Length)
                    If isEffectiveOperand(commandNimonic, compTable(CmdRow).Operand, compTable(CmdRow).MinOperand, compTable(CmdRow).MaxOperand) Then
                        Index = CmdRow
                        Return True
                    End If
                End If
            Else
                ' Every other row needs the upper-cased token to equal its mnemonic exactly.
                If compTable(CmdRow).NimoniccCommand.Equals(UCase(cmdary(0))) Then
                    Index = CmdRow
                    Return True
                Else
                    'GO,GIFのみ対応
                    If IsJumpCommand(compTable(CmdRow).NimoniccCommand, False) Then
                        ' A jump-type row also accepts a label glued to the token: 'go@loop' is
                        ' split at its first @, and 'GO' matches the GO row.
                        tmpNimonic = Split(cmdary(0), AT_MARK)
                        If UCase(tmpNimonic(0)).Trim.Equals(compTable(CmdRow).NimoniccCommand) Then
                            Index = CmdRow
                            Return True
                        End If
                    ElseIf compTable(CmdRow).NimoniccCommand.Equals(CMD_SUB) Then
                        ' The SUB row also accepts 'SUB@ID', case-sensitively. Reaching here means
                        ' the token is not exactly SUB, so it has at least four characters and
                        ' Substring(3, 1) is in range.
                        If cmdary(0).StartsWith(CMD_SUB) Then
                            If cmdary(0).Substring(CMD_SUB.Length, 1).Equals(AT_MARK) Then
                                Index = CmdRow
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
        Next
        ' No row matched, and Index is left unchanged.
        Return False
    End Function

    ''' <summary>
    ''' ニモニック解析を行ない、コンパイル可能判定
    ''' </summary>
    ''' <param name="kiridasiData"></param>
    ''' <param name="ErrList">エラーメッセージリスト</param>
    ''' <param name="compTable"></param>
    ''' <returns>True:コンパイル可能(エラー無し) False:コンパイル不可能(エラー有り)</returns>
    ''' <remarks></remarks>
    Private Function IsNoCompileErr(ByVal kiridasiData As KIRIDASI(), _
                               ByRef ErrList As Base.COMP_ERROR_DATA(), _
                               ByVal compTable As Base.TBL_COMPILE(), _
                               ByVal Host As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host, _
                               ByVal CompileMaxStep As Integer) As Boolean
        'ERMSG1 重複ラベル有り(SUBを除く終端ラベルは2つ以上使えない)
        'ERMSG2 重複SUB有り(終端SUBは2つ以上使えない)
        'ERMSG11 実装可能ステップ数超過

        Const CHK_LABEL_LENGTH As Integer = 1
        ' Each error key is 'ERMSG' followed by one of these numbers. Duplicate labels use 1,
        ' under the constant named CHK_LABEL_LENGTH, while label length is checked under 92.
        Const CHK_DUP_SUB_NO As Integer = 2
        Const CHK_STEP_OVER As Integer = 11
        Const CHK_UNDEFIND_COMMAND As Integer = 21
        Const CHK_ILLEGAL_LABLE_CHAR As Integer = 22
        Const CHK_ILLEGAL_COMMAND As Integer = 23
        Const CHK_ILLEGAL_LABEL As Integer = 24
        Const CHK_NO_EXIST_LABEL As Integer = 25
        Const CHK_NO_EXIST_END As Integer = 31
        Const CHK_BEFORE_SUB_FOR_END As Integer = 32
        Const CHK_EXIST_SUBEND As Integer = 33
        Const CHK_UNEFINED_LABEL As Integer = 41
        Const CHK_UNDEFINED_SUB As Integer = 51
        Const CHK_EXIST_MAIN_RTN As Integer = 52
        Const CHK_NO_EXIST_SUB_RTN As Integer = 61
        Const CHK_USE_SUB_GOSUB As Integer = 63
        Const CHK_BETWEEN_GO_MAIN_SUB As Integer = 71
        Const CHK_FIRST_CMD_SUB As Integer = 81
        Const CHK_OVER_LABEL_CHAR As Integer = 92

        ' An empty source is reported at row 1 and no other check runs, because they all index
        ' into the array.
        If kiridasiData Is Nothing Then
            Base.AddErrListCompile(ErrList, "ERMSG901", 1, 0)
            Return False
        End If

        ' チェック項目
        ' ・重複ラベルが存在しないか
        ' ・重複SUB IDが存在しないか
        ' ・最大ステップ数を超えていないか
        ' ・未定義のコマンドは存在しないか
        ' ・不正なラベル文字列が存在しないか
        ' ・不正なコマンドが存在しないか
        ' ・不正なラベルが存在しないか
        ' ・存在しないラベルが存在しないか
        ' ・END命令が存在するか
        ' ・SUB@を使用する場合、MAIN終端にSUB@より前にEND命を実装しているか
        ' ・SUB@を使用する場合、SUB@は１つの終端ID内に１つのみか
        ' ・未定義のラベルは存在しないか
        ' ・未定義のSUB IDは存在しないか
        ' ・MAINでRTN命令が存在するか
        ' ・SUB終端にRTN命令が存在するか
        ' ・SUBコール及びカスタムコマンドを使用しているか
        ' ・GOコマンドはMAIN部とSUB部を跨いでいないか
        ' ・最初のコマンドはSUB@では無いか
        ' ・ラベル文字数は11文字を超過していないか

        CheckDblLabel(ErrList, kiridasiData, "ERMSG" & CHK_LABEL_LENGTH)

        ' The checks run unconditionally in sequence and each appends its own entries, so one
        ' source can receive many errors, several of them possibly on the same row.
        CheckDblSub(ErrList, kiridasiData, "ERMSG" & CHK_DUP_SUB_NO)

        CheckOverStep(ErrList, kiridasiData, "ERMSG" & CHK_STEP_OVER, CompileMaxStep)

        CheckUndefindCommand(ErrList, kiridasiData, compTable, "ERMSG" & CHK_UNDEFIND_COMMAND, ParaVer, Host)

        CheckIllegalLableChar(ErrList, kiridasiData, "ERMSG" & CHK_ILLEGAL_LABLE_CHAR)

        CheckIllegalCommand(ErrList, kiridasiData, compTable, "ERMSG" & CHK_ILLEGAL_COMMAND)

        CheckIllegalLabel(ErrList, kiridasiData, "ERMSG" & CHK_ILLEGAL_LABEL)

        CheckNoExistLabel(ErrList, kiridasiData, "ERMSG" & CHK_NO_EXIST_LABEL)

        CheckNoExistEnd(ErrList, kiridasiData, "ERMSG" & CHK_NO_EXIST_END)

        CheckBeforeSubForEnd(ErrList, kiridasiData, "ERMSG" & CHK_BEFORE_SUB_FOR_END)

        CheckExistSubEnd(ErrList, kiridasiData, "ERMSG" & CHK_EXIST_SUBEND)

        CheckUndefinedLabel(ErrList, kiridasiData, "ERMSG" & CHK_UNEFINED_LABEL)

        CheckUndefinedSub(ErrList, kiridasiData, "ERMSG" & CHK_UNDEFINED_SUB)

        CheckExistMainRtn(ErrList, kiridasiData, "ERMSG" & CHK_EXIST_MAIN_RTN)

        CheckNoExistSubRtn(ErrList, kiridasiData, "ERMSG" & CHK_NO_EXIST_SUB_RTN)

        CheckUseSubGosub(ErrList, kiridasiData, "ERMSG" & CHK_USE_SUB_GOSUB)

        CheckBetweenGo_MainSub(ErrList, kiridasiData, "ERMSG" & CHK_BETWEEN_GO_MAIN_SUB)

        ' Only the first entry, label or command, is tested for starting with SUB@.
        If kiridasiData(0).CmdData.StartsWith(AddCmdATMark(CMD_SUB)) Then
            Base.AddErrListCompile(ErrList, "ERMSG" & CHK_FIRST_CMD_SUB, kiridasiData(0).RowNo, 0)
        End If

        CheckOverLabelChar(ErrList, kiridasiData, "ERMSG" & CHK_OVER_LABEL_CHAR)

        'エラーなしならコンパイル開始、コンパイルデータを構築 list = Nothingじゃなかったらエラーあり
        If ErrList Is Nothing Then
            ' ErrList stays Nothing only if no check called AddErrListCompile.
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' @aaaaaaaaaaaの重複検査
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckDblLabel(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                              ByVal kiridasi As KIRIDASI(), _
                              ByVal errKey As String)

        Dim cmdChekStep As Integer = 0
        Dim chekStep As Integer

        ' Compares every label entry with each later one and reports the row of the first
        ' identical later label. Three copies of '@A' therefore give two errors, at the second and
        ' third copies. The comparison is exact and case-sensitive, and 'SUB@' entries take no
        ' part because they do not start with @.
        For filter As Integer = 0 To UBound(kiridasi)
            If kiridasi(filter).CmdData.Chars(0) = AT_MARK Then
                For chekStep = filter + 1 To UBound(kiridasi)
                    If kiridasi(chekStep).CmdData.Chars(0) = AT_MARK Then
                        If kiridasi(filter).CmdData.Equals(kiridasi(chekStep).CmdData) Then
                            Base.AddErrListCompile(ErrList, errKey, kiridasi(chekStep).RowNo, 0)
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' @sub10の重複検査
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckDblSub(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                            ByVal kiridasi As KIRIDASI(), _
                            ByVal errKey As String)
        ' Considers entries of the form 'SUB @ID', where the text before the first @ trims to SUB
        ' and a space sits right before the @. For each one, it reports the first later entry of
        ' that form with the same text from the @ onward. Entries written 'SUB@ID' without the
        ' space are skipped.
        Dim targetEndSubRow, targetEndSubRowTmp As Integer
        Dim savedEndSubID, savedEndSubIDTmp As String
        Dim subChkRow As Integer
        Dim cmdChekRow As Integer

        savedEndSubID = String.Empty
        savedEndSubIDTmp = String.Empty
        targetEndSubRow = 0
        targetEndSubRowTmp = 0

        '重複SUB検査
        ' Kiridasiの保存されているコマンドを順番に検査
        For subChkRow = 0 To UBound(kiridasi)
            ' ラベルの存在しているスポットはAt Mark（@）の位置もゲットする
            targetEndSubRow = InStr(kiridasi(subChkRow).CmdData, AT_MARK)
            ' @の前に「SUB」あり
            If targetEndSubRow <> 0 AndAlso UCase(Left(kiridasi(subChkRow).CmdData, targetEndSubRow - 1)).Trim.Equals(CMD_SUB) Then
                ' At Markの前にスペースが必ずある（SUB @）ことを検査する、なければ次の文字列行へ
                If kiridasi(subChkRow).CmdData.Chars(targetEndSubRow - 2) <> Space(1) Then
                    ' targetEndSubRow is the 1-based position of @, so Chars(targetEndSubRow - 2)
                    ' is the character just before it. In 'SUB @S1' the @ is at 5, and index 3
                    ' holds the space.
                    Continue For
                End If
                ' 同じの文字列検査訳（@A10まで）、MAIN部分は判定対象外
                savedEndSubID = Mid(kiridasi(subChkRow).CmdData, targetEndSubRow)
                ' Kiridasiを全部検査する
                For cmdChekRow = subChkRow + 1 To UBound(kiridasi)
                    ' Later entries qualify the same way: the text before their first @ must trim
                    ' to SUB.
                    targetEndSubRowTmp = InStr(kiridasi(cmdChekRow).CmdData, AT_MARK)
                    If targetEndSubRowTmp <> 0 AndAlso UCase(Left(kiridasi(cmdChekRow).CmdData, targetEndSubRowTmp - 1)).Trim = CMD_SUB Then
                        ' 何でここに検査するかというと、次のラインに同じ文字列があることは全然可能を考えてる
                        ' スペースと関係なく
                        ' 「SUBXXXXX」ということに思っても忘れてはいけません！
                        If kiridasi(cmdChekRow).CmdData.Chars(targetEndSubRow - 2) <> Space(1) Then
                            Continue For
                        End If
                        ' 後ろ部分の文字列もゲットし、同じの文字列かどうかを確認する
                        savedEndSubIDTmp = Mid(kiridasi(cmdChekRow).CmdData, targetEndSubRowTmp)
                        ' 同じとなる場合、エラー判定
                        If savedEndSubID.Equals(savedEndSubIDTmp) Then
                            ' Only the first duplicate per outer entry is reported; a third copy
                            ' is reported when the second copy becomes the outer entry.
                            Base.AddErrListCompile(ErrList, errKey, kiridasi(cmdChekRow).RowNo, 0)
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' 最大ステップ数の検査
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckOverStep(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                              ByVal kiridasi As KIRIDASI(), _
                              ByVal errKey As String, _
                              ByVal CompileMaxStep As Integer)


        ' Counts only non-label entries, because labels compile to no step. On the first count
        ' above CompileMaxStep it adds one error and stops, and that error carries CompileMaxStep
        ' where a source row would go. With a limit of 3, the fourth command triggers it.
        Dim stepCount As Integer = 0
        Dim cmdChekRow As Integer
        For cmdChekRow = 0 To UBound(kiridasi)
            If Not (kiridasi(cmdChekRow).CmdData.Chars(0) = AT_MARK) Then
                stepCount = stepCount + 1
                If stepCount > CompileMaxStep Then
                    Base.AddErrListCompile(ErrList, errKey, CompileMaxStep, 0)
                    Exit Sub
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' 未定義コマンドの存在検査
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="compTable"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckUndefindCommand(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                     ByVal kiridasi As KIRIDASI(), _
                                     ByVal compTable As Base.TBL_COMPILE(), _
                                     ByVal errKey As String, _
                                     ByVal paraVer As String, _
                                     ByVal Host As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host)
        ' For every entry other than a subroutine start, confirms that the command exists in the
        ' table, has enough tokens and, for operand-taking types, has a valid operand.
        Dim temp As String()
        Dim subCount As Integer
        Dim tableIndex As Integer
        Dim maxCmdCount As Integer
        Dim cmpChkRow As Integer
        Dim commandParameter As String

        temp = Nothing
        subCount = 0 : tableIndex = 0

        For cmpChkRow = 0 To UBound(kiridasi)
            ' Subroutine start entries are left to the SUB checks; this prefix test is
            ' case-sensitive.
            If kiridasi(cmpChkRow).CmdData.StartsWith("SUB@") Then
                Continue For
            End If
            '' Check this Nimoni command is starting with at mark.
            If kiridasi(cmpChkRow).CmdData.IndexOf(AT_MARK) = 0 Then
                ' A pure label needs one token and never reaches the operand test, because
                ' maxCmdCount stays 1.
                maxCmdCount = 1
            Else

                ' Unknown commands are reported and skipped; tableIndex is only meaningful after a
                ' True result.
                If IsExistCommand(kiridasi(cmpChkRow).CmdData, compTable, tableIndex) Then
                    ' These four operand types need a second token, a command plus an operand or
                    ' label. Every other type is complete as one token.
                    If compTable(tableIndex).Operand = Base.OperandType.CmdOperand Or _
                        compTable(tableIndex).Operand = Base.OperandType.Order Or _
                        compTable(tableIndex).Operand = Base.OperandType.LabelStep Or _
                        compTable(tableIndex).Operand = Base.OperandType.BitValue Then
                        maxCmdCount = 2
                    Else
                        maxCmdCount = 1
                    End If
                Else
                    Base.AddErrListCompile(ErrList, errKey, kiridasi(cmpChkRow).RowNo, 0)
                    Continue For
                End If
            End If
            '' End of the section. Checking the whether Nimoni command has an at-mark at first of Nimoni command.

            '' If the nimoni command is a jump command, it should be separated to two part.
            If IsJumpCommand(kiridasi(cmpChkRow).CmdData, True) Then
                ' Jump commands may be written 'GO@L1' or 'GO @L1', and both are turned into
                ' separate tokens so the count below treats them alike.
                Dim target As String()
                Dim atMarkPoint As Integer
                target = Split(kiridasi(cmpChkRow).CmdData, Space(1))
                atMarkPoint = target(0).IndexOf(AT_MARK)
                '' case xxx@yyyy. separate the nimoni command to 
                '' Index 0 : xxx
                '' Index 1 : @yyyy
                If atMarkPoint >= 0 Then
                    ' Example: 'GO@L1' gives temp {'GO', '@L1'}, and any further space-separated
                    ' tokens are appended after them.
                    ReDim temp(1)
                    temp(0) = Left(target(0), atMarkPoint)
                    temp(1) = Mid(target(0), atMarkPoint + 1)
                    If target.Length > 1 Then
                        For subCount = 1 To target.Length - 1
                            ReDim Preserve temp(subCount + 1)
                            temp(subCount + 1) = target(subCount)
                        Next
                    End If

                    '' Case GO @yyyy. separate the nimoni command to
                    '' Index 0 : GO 
                    '' Index 1 : @yyyy
                Else
                    ' This form is already space-separated; 'GO @L1' splits to {'GO', '@L1'}.
                    temp = target.Clone
                End If
            Else
                temp = Split(kiridasi(cmpChkRow).CmdData, Space(1))
            End If
            ' A short entry is reported here, and for two-token types the operand test below still
            ' runs on it.
            If temp.Length < maxCmdCount Then
                '' too short, it does not have any operand or label.
                Base.AddErrListCompile(ErrList, errKey, kiridasi(cmpChkRow).RowNo, 0)
            End If

            If maxCmdCount = 1 Then
                Continue For
            End If

            ' The operand text is everything after the table mnemonic, trimmed; 'GO@L1' gives
            ' '@L1', and a mnemonic followed by ' X' gives 'X'.
            commandParameter = kiridasi(cmpChkRow).CmdData.Substring(compTable(tableIndex).NimoniccCommand.Length).Trim()
            ' Unlike the lookup in IsExistCommand, this call passes Host, so parameter-name
            ' operands are resolved here; with Host Nothing every such operand is rejected.
            If isEffectiveOperand(commandParameter, compTable(tableIndex).Operand, compTable(tableIndex).MinOperand, compTable(tableIndex).MaxOperand, Host) = False Then
                Base.AddErrListCompile(ErrList, errKey, kiridasi(cmpChkRow).RowNo, 0)
            End If

        Next
    End Sub

    ''' <summary>
    ''' 不正なラベル文字列が存在しないかのチェック
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckIllegalLableChar(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                      ByVal kiridasi As KIRIDASI(), _
                                      ByVal errKey As String)

        Dim temp As String() = Nothing
        Dim ch As String
        Dim checkChar As Char
        Dim i As Integer

        ' Inspects every space-separated token that starts with @. It reports the row at the first
        ' character that is not an ASCII digit, an ASCII letter, an underscore, an @ or a
        ' character StringCheck.IsZenkaku accepts. A label glued to a command, as in 'GO@L1', is
        ' not checked here because that token does not start with @.
        For cmdChekRow = 0 To UBound(kiridasi)
            temp = Split(kiridasi(cmdChekRow).CmdData, Space(1))
            For Each ch In temp
                If ch.Chars(0) = AT_MARK Then
                    For i = 0 To ch.Length - 1
                        checkChar = ch.Chars(i)
                        If (checkChar < "0" Or checkChar > "9") And _
                           (checkChar < "A" Or checkChar > "Z") And _
                           (checkChar < "a" Or checkChar > "z") And _
                              checkChar <> "_" And _
                              checkChar <> AT_MARK And _
                              StringCheck.IsZenkaku(checkChar) = False Then

                            Base.AddErrListCompile(ErrList, errKey, kiridasi(cmdChekRow).RowNo, 0)
                            ' Exit For leaves only the character loop, so a row with two bad label
                            ' tokens is reported twice.
                            Exit For
                        End If
                    Next
                End If
            Next
        Next
    End Sub


    ''' <summary>
    ''' 不正なコマンドが存在しないか
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="compTable"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckIllegalCommand(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                    ByVal kiridasi As KIRIDASI(), _
                                    ByVal compTable As Base.TBL_COMPILE(), _
                                    ByVal errKey As String)

        Dim errFlg As Boolean

        Dim temp As String() = Nothing
        Dim maxCmdCount As Integer = 0
        Dim tableIndex As Integer

        ' Reports entries with more tokens than their command takes, unless the first surplus
        ' token starts with @. For a two-token type, 'M X Y' is reported because 'Y' is surplus;
        ' the label line '@L1 @L2' passes here and is reported by CheckIllegalLabel instead.
        For cmpChkRow = 0 To UBound(kiridasi)
            ' A label entry allows one token.
            If kiridasi(cmpChkRow).CmdData.IndexOf(AT_MARK) = 0 Then
                maxCmdCount = 1
            Else

                If IsExistCommand(kiridasi(cmpChkRow).CmdData, compTable, tableIndex) Then
                    If compTable(tableIndex).Operand = Base.OperandType.CmdOperand Or _
                        compTable(tableIndex).Operand = Base.OperandType.Order Or _
                        compTable(tableIndex).Operand = Base.OperandType.LabelStep Or _
                        compTable(tableIndex).Operand = Base.OperandType.BitValue Then
                        maxCmdCount = 2
                    Else
                        maxCmdCount = 1
                    End If
                Else
                    ' Unknown commands were already reported by CheckUndefindCommand and are
                    ' skipped here.
                    Continue For
                End If
            End If
            temp = Split(kiridasi(cmpChkRow).CmdData, Space(1))
            If temp.Length > maxCmdCount Then
                errFlg = True
                If temp.Length > maxCmdCount Then
                    ' temp(maxCmdCount) is the first token beyond the allowed count, and an @ at
                    ' its start is tolerated.
                    If temp(maxCmdCount).IndexOf(AT_MARK) = 0 Then
                        errFlg = False
                    End If
                End If
                If errFlg = True Then
                    Base.AddErrListCompile(ErrList, errKey, kiridasi(cmpChkRow).RowNo, 0)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' 不正なラベルが存在しないか
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckIllegalLabel(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                  ByVal kiridasi As KIRIDASI(), _
                                  ByVal errKey As String)

        Dim tempKey As Integer = -1
        Dim tempStr As String = String.Empty
        Dim tmpCmd As String
        Dim tmpParamPos As Integer
        Dim tmpParam As String

        For cmpChkRow = 0 To UBound(kiridasi)
            ' Examines every entry containing @. A label entry must not be followed by a second
            ' label, and an entry whose @ comes later must have a jump keyword or SUB in front of
            ' it.
            tempKey = kiridasi(cmpChkRow).CmdData.IndexOf(AT_MARK)
            If tempKey >= 0 Then
                tempStr = Trim(Left(kiridasi(cmpChkRow).CmdData, tempKey))
                If kiridasi(cmpChkRow).CmdData.Chars(0) = AT_MARK Then
                    tmpParamPos = -1
                    tmpCmd = String.Empty
                    tmpCmd = kiridasi(cmpChkRow).CmdData
                    tmpParamPos = InStr(tmpCmd, Space(1))
                    If tmpParamPos > 0 Then
                        tmpParam = Mid(tmpCmd, tmpParamPos + 1)
                        ' Example: '@L1 @L2' is reported, while '@L1 X' is not, because X is left
                        ' to the other checks.
                        If tmpParam.Chars(0) = AT_MARK Then
                            Base.AddErrListCompile(ErrList, errKey, kiridasi(cmpChkRow).RowNo, 0)
                        End If
                    End If
                Else
                    ' The text before the first @ must be a jump keyword or SUB in any case.
                    ' 'GOSUB @S1' and 'sub@S1' pass, while a mnemonic glued to @ such as 'M@X' is
                    ' reported.
                    If Not IsJumpCommand(kiridasi(cmpChkRow).CmdData, True) And _
                       Not CMD_SUB.Equals(UCase(tempStr)) Then
                        Base.AddErrListCompile(ErrList, errKey, kiridasi(cmpChkRow).RowNo, 0)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' ラベルが存在しない場合
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckNoExistLabel(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                  ByVal kiridasi As KIRIDASI(), _
                                  ByVal errKey As String)

        Dim temp As String = String.Empty
        Dim basePoint As Integer

        For cmpChkRow = 0 To UBound(kiridasi)
            temp = String.Empty

            ' Only entries with a space are checked. If the first token is exactly a jump keyword
            ' or SUB, ignoring case, the token after the space must start with @. 'GO L1' and 'SUB
            ' S1' are reported, and 'GO @L1' passes.
            basePoint = kiridasi(cmpChkRow).CmdData.IndexOf(Space(1))
            'Error:終了ラベルがありません。
            If (basePoint <> -1) Then
                temp = Left(kiridasi(cmpChkRow).CmdData, basePoint).Trim
                If Not IsJumpCommand(UCase(temp), False) And _
                    Not UCase(temp).Equals(CMD_SUB) Then
                    'Sub GOのみ対応
                    Continue For
                ElseIf Mid(kiridasi(cmpChkRow).CmdData, basePoint + 2).IndexOf(AT_MARK) <> 0 Then
                    ' basePoint is 0-based, so Mid from basePoint + 2 starts at the character
                    ' right after the space.
                    Base.AddErrListCompile(ErrList, errKey, kiridasi(cmpChkRow).RowNo, 0)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' ENDが存在しない
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckNoExistEnd(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                ByVal kiridasi As KIRIDASI(), _
                                ByVal errKey As String)

        ' Passes when any entry is exactly END or starts with SUB@, both case-sensitive; otherwise
        ' it reports once, at the last entry's row.
        For cmpChkRow = 0 To UBound(kiridasi)
            If kiridasi(cmpChkRow).CmdData.Equals(CMD_END) Or _
               kiridasi(cmpChkRow).CmdData.StartsWith(AddCmdATMark(CMD_SUB)) Then
                Exit Sub
            End If
        Next
        Base.AddErrListCompile(ErrList, errKey, kiridasi(UBound(kiridasi)).RowNo, 0)
    End Sub

    ''' <summary>
    ''' MAIN終端にSUB@より前にEND命令を実装していない場合
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckBeforeSubForEnd(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                     ByVal kiridasi As KIRIDASI(), _
                                     ByVal errKey As String)
        Dim endFlg As Boolean = False

        ' Walks the entries in order and reports each SUB@ entry seen before the first END. After
        ' an END the scan stops at the next SUB@, so later ones are not examined; 'SUB@A', 'END',
        ' 'SUB@B' reports only the first.
        For cmpChkRow = 0 To UBound(kiridasi)
            If kiridasi(cmpChkRow).CmdData.Equals(CMD_END) Then
                endFlg = True
            ElseIf kiridasi(cmpChkRow).CmdData.StartsWith(AddCmdATMark(CMD_SUB)) Then
                If endFlg = True Then
                    Exit For
                End If
                Base.AddErrListCompile(ErrList, errKey, kiridasi(cmpChkRow).RowNo, 0)
            End If
        Next
    End Sub

    ''' <summary>
    ''' 同じ終端ID内にSUB@を2つ以上使用した場合
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckExistSubEnd(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                 ByVal kiridasi As KIRIDASI(), _
                                 ByVal errKey As String)
        Dim auf As Boolean = False

        ' After the first SUB@ entry every exact END is reported, so END is allowed only before
        ' any subroutine start.
        For cmpChkRow = 0 To UBound(kiridasi)
            If kiridasi(cmpChkRow).CmdData.Equals(CMD_END) Then
                If auf = True Then
                    Base.AddErrListCompile(ErrList, errKey, kiridasi(cmpChkRow).RowNo, 0)
                End If
            ElseIf kiridasi(cmpChkRow).CmdData.StartsWith(AddCmdATMark(CMD_SUB)) Then
                auf = True
            End If
        Next
    End Sub

    ''' <summary>
    ''' 未定義のラベルが存在しないかのチェック
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckUndefinedLabel(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                    ByVal kiridasi As KIRIDASI(), _
                                    ByVal errKey As String)
        Dim temp As String()
        Dim auf As Boolean = False

        For cmpChkRow = 0 To UBound(kiridasi)
            temp = Nothing
            auf = False
            ' Splitting on @ turns both 'GO@L1' and 'GO @L1' into a prefix 'GO' and a name 'L1'.
            ' Only GO and GIF prefixes, trimmed and upper-cased, are checked here.
            temp = Split(kiridasi(cmpChkRow).CmdData, AT_MARK)
            If temp.Length <> 1 Then
                'GOのみだけ対応
                If Not UCase(temp(0)).Trim.Equals(CMD_GO) And _
                   Not UCase(temp(0)).Trim.Equals(CMD_GIF) Then
                    Continue For
                End If
                ' Rebuilds '@L1' from the text between the first and second @.
                temp(1) = AT_MARK & temp(1)
                auf = True
                ' The target exists when some entry is exactly '@L1' or starts with '@L1 ', a
                ' label still joined to text after it. '@L10' does not count, because the
                ' character after the name must be a space.
                For subChkRow = 0 To UBound(kiridasi)
                    If kiridasi(subChkRow).CmdData.Equals(temp(1)) Then
                        auf = False
                    ElseIf kiridasi(subChkRow).CmdData.StartsWith(temp(1)) Then
                        If kiridasi(subChkRow).CmdData.Chars(temp(1).Length) = Space(1) Then
                            auf = False
                        End If
                    End If
                Next
                ' Each jump entry whose target was not found is reported once.
                If auf = True Then
                    Base.AddErrListCompile(ErrList, errKey, kiridasi(cmpChkRow).RowNo, 0)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    '''  未定義のSUBが存在しないかのチェック
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckUndefinedSub(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                  ByVal kiridasi As KIRIDASI(), _
                                  ByVal errKey As String)

        Dim temp As String()
        Dim temp2 As String()
        Dim auf As Boolean = False
        Dim pos As Integer

        For cmpChkRow = 0 To UBound(kiridasi)
            temp = Nothing
            auf = False
            ' Only entries written 'GIFSUBn @ID' with a space are examined: the first token must
            ' be exactly one of the custom commands, and the second must start with @. A glued
            ' form such as 'GIFSUB3@S1' is one token and is not checked here.
            temp = Split(kiridasi(cmpChkRow).CmdData, Space(1))
            If temp.Length <> 1 Then
                If _customCMD.Contains(temp(0)) Then
                    'カスタムコマンドのみ対応
                    If temp(1).IndexOf(AT_MARK) = 0 Then
                        auf = True
                        For subChkRow = 0 To UBound(kiridasi)
                            temp2 = Nothing
                            ' A matching definition has its @ after position 0, text before the
                            ' first @ exactly 'SUB', and the rest equal to the ID without its @.
                            ' So 'GIFSUB3 @S1' needs an entry 'SUB@S1', and 'SUB @S1' with a space
                            ' does not satisfy it.
                            pos = kiridasi(subChkRow).CmdData.IndexOf(AT_MARK)
                            If pos > 0 Then
                                temp2 = Split(kiridasi(subChkRow).CmdData, AT_MARK, 2)
                                If temp2(0).Equals(CMD_SUB) And _
                                    temp2(1).Equals(temp(1).Substring(1)) Then
                                    auf = False
                                    Exit For
                                End If
                            End If
                        Next
                        If auf = True Then
                            Base.AddErrListCompile(ErrList, errKey, kiridasi(cmpChkRow).RowNo, 0)
                        End If
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' MAINにRTNが存在している
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckExistMainRtn(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                  ByVal kiridasi As KIRIDASI(), _
                                  ByVal errKey As String)

        ' In the main part, before the first SUB@ entry, any entry starting with RTN is reported;
        ' scanning ends at that SUB@.
        For cmpChkRow = 0 To UBound(kiridasi)
            If kiridasi(cmpChkRow).CmdData.StartsWith(AddCmdATMark(CMD_SUB)) Then
                Exit Sub
            ElseIf kiridasi(cmpChkRow).CmdData.StartsWith(CMD_RTN) Then
                Base.AddErrListCompile(ErrList, errKey, kiridasi(cmpChkRow).RowNo, 0)
            End If
        Next
    End Sub

    ''' <summary>
    ''' SUB終端にRTNが存在しない
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckNoExistSubRtn(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                   ByVal kiridasi As KIRIDASI(), _
                                   ByVal errKey As String)

        Dim subFlg As Boolean = False

        ' Once a SUB@ has been seen, a single entry starting with RTN anywhere later satisfies the
        ' check, without one RTN per subroutine. With no SUB@ at all, nothing is reported.
        For cmpChkRow = 0 To UBound(kiridasi)
            If kiridasi(cmpChkRow).CmdData.StartsWith(AddCmdATMark(CMD_SUB)) Then
                subFlg = True
            ElseIf kiridasi(cmpChkRow).CmdData.StartsWith(CMD_RTN) Then
                If subFlg Then
                    Exit Sub
                End If
            End If
        Next
        ' Reported at the last entry's row.
        If subFlg Then
            Base.AddErrListCompile(ErrList, errKey, kiridasi(UBound(kiridasi)).RowNo, 0)
        End If
    End Sub

    ''' <summary>
    ''' SUBコール及びカスタムコマンドをSUB部ではない
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckUseSubGosub(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                 ByVal kiridasi As KIRIDASI(), _
                                 ByVal errKey As String)

        Dim subFlg As Boolean = False
        ' The prefixes are 'GOSUB @', 'GIFSUB @' and 'GIFSUB0 @' to 'GIFSUB8 @', so only calls
        ' written with a space before the label are matched, case-sensitively.
        Dim temp As String() = {GetAddCmdAtwithSpace(CMD_GOSUB), GetAddCmdAtwithSpace(CMD_GIFSUB), _
                                GetAddCmdAtwithSpace(CMD_GIFSUB0), GetAddCmdAtwithSpace(CMD_GIFSUB1), _
                                GetAddCmdAtwithSpace(CMD_GIFSUB2), GetAddCmdAtwithSpace(CMD_GIFSUB3), _
                                GetAddCmdAtwithSpace(CMD_GIFSUB4), GetAddCmdAtwithSpace(CMD_GIFSUB5), _
                                GetAddCmdAtwithSpace(CMD_GIFSUB6), GetAddCmdAtwithSpace(CMD_GIFSUB7), _
                                GetAddCmdAtwithSpace(CMD_GIFSUB8)}

        ' subFlg is True from a SUB@ entry until the next RTN entry. A matching call inside that
        ' span is reported, and the scan stops at the first such error.
        For cmpChkRow = 0 To UBound(kiridasi)
            If kiridasi(cmpChkRow).CmdData.StartsWith(AddCmdATMark(CMD_SUB)) Then
                subFlg = True
            ElseIf kiridasi(cmpChkRow).CmdData.StartsWith(CMD_RTN) Then
                subFlg = False
            ElseIf kiridasi(cmpChkRow).CmdData.StartsWith(temp(0)) Or _
                   kiridasi(cmpChkRow).CmdData.StartsWith(temp(1)) Or _
                   kiridasi(cmpChkRow).CmdData.StartsWith(temp(2)) Or _
                   kiridasi(cmpChkRow).CmdData.StartsWith(temp(3)) Or _
                   kiridasi(cmpChkRow).CmdData.StartsWith(temp(4)) Or _
                   kiridasi(cmpChkRow).CmdData.StartsWith(temp(5)) Or _
                   kiridasi(cmpChkRow).CmdData.StartsWith(temp(6)) Or _
                   kiridasi(cmpChkRow).CmdData.StartsWith(temp(7)) Or _
                   kiridasi(cmpChkRow).CmdData.StartsWith(temp(8)) Or _
                   kiridasi(cmpChkRow).CmdData.StartsWith(temp(9)) Or _
                   kiridasi(cmpChkRow).CmdData.StartsWith(temp(10)) Then
                If subFlg Then
                    Base.AddErrListCompile(ErrList, errKey, kiridasi(cmpChkRow).RowNo, 0)
                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' GOコマンドはMAIN部とSUB部を跨いでいないか
    ''' </summary>
    ''' <param name="ErrList"></param>
    ''' <param name="kiridasi"></param>
    ''' <param name="errKey"></param>
    ''' <remarks></remarks>
    Private Sub CheckBetweenGo_MainSub(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                       ByVal kiridasi As KIRIDASI(), _
                                       ByVal errKey As String)

        ' cmdFlg is 0 in the main part and becomes 1 from the first SUB@ entry on; it never
        ' returns to 0.
        Dim cmdFlg As Integer = 0
        Dim temp As String() = Nothing
        Dim tmpChkRow As Integer = 0
        Dim cmpChkRow As Integer = 0

        For cmpChkRow = 0 To UBound(kiridasi)
            temp = Nothing
            If kiridasi(cmpChkRow).CmdData.StartsWith(AddCmdATMark(CMD_SUB)) Then
                cmdFlg = 1
            End If
            ' Matches GO and GIF jumps in both the 'GO @L1' and 'GO@L1' forms. 'GOSUB@' and
            ' 'GIFSUB@' do not start with 'GO@' or 'GIF@', so calls are excluded.
            If kiridasi(cmpChkRow).CmdData.StartsWith(GetAddCmdAtwithSpace(CMD_GO)) Or kiridasi(cmpChkRow).CmdData.StartsWith(GetAddCmdAtwithSpace(CMD_GIF)) Or _
               kiridasi(cmpChkRow).CmdData.StartsWith(AddCmdATMark(CMD_GO)) Or kiridasi(cmpChkRow).CmdData.StartsWith(AddCmdATMark(CMD_GIF)) Then
                tmpChkRow = 0
                temp = Split(kiridasi(cmpChkRow).CmdData, Space(1))
                If temp(0).IndexOf(AT_MARK) >= 0 Then
                    ' For the glued form, temp(1) becomes the text from the @ on, so 'GO@L1' gives
                    ' '@L1'; for the spaced form temp(1) is already the second token.
                    temp = New String() {temp(0), temp(0).Substring(temp(0).IndexOf(AT_MARK))}
                End If
                ' Rescans the whole program, tracking the section of each entry the same way, and
                ' compares the section of every exact label match with the jump's own section.
                ' 'GO@L1' in the main part is reported when '@L1' lies after SUB@S1.
                For subchkRow = 0 To UBound(kiridasi)
                    If kiridasi(subchkRow).CmdData.StartsWith(AddCmdATMark(CMD_SUB)) Then
                        tmpChkRow = 1
                    End If
                    If temp(1).Equals(kiridasi(subchkRow).CmdData) Then
                        'jumpすればMAIN・SUB間の存在する場合、エラー
                        If tmpChkRow <> cmdFlg Then
                            Base.AddErrListCompile(ErrList, errKey, kiridasi(cmpChkRow).RowNo, 0)
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub CheckOverLabelChar(ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                   ByVal kiridasi As KIRIDASI(), _
                                   ByVal errKey As String)
        Dim temp As String() = Nothing
        Dim ch As String

        For cmdChekRow = 0 To UBound(kiridasi)
            temp = Split(kiridasi(cmdChekRow).CmdData, Space(1))
            For Each ch In temp
                If ch.Chars(0) = AT_MARK Then
                    If ch.Length > 11 Then
                        Base.AddErrListCompile(ErrList, errKey, kiridasi(cmdChekRow).RowNo, 0)
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' 助成可能なコマンドがジャンプコマンドかどうかの判定
    ''' </summary>
    ''' <param name="TargetCommand">入力されたジャンプコマンド</param>
    ''' <returns>True:ジャンプコマンド</returns>
    ''' <remarks></remarks>
    Private Function IsJumpCommand(TargetCommand As String, _
                                   isAtMark As Boolean) As Boolean

        Dim tmp As String()
        ' With isAtMark, only the part before the first @ is compared, so 'go @L1' and 'GO@L1'
        ' both reduce to 'GO'. Without it, the whole trimmed text must equal a keyword.
        TargetCommand = UCase(TargetCommand)
        If isAtMark Then
            tmp = Split(TargetCommand, AT_MARK)
        Else
            ReDim tmp(0)
            tmp(0) = TargetCommand
        End If
        Dim rtn As Boolean = False
        Dim key As String() = {CMD_GO, _
                               CMD_GIF, _
                               CMD_GOSUB, _
                               CMD_GIFSUB}

        Dim arrayLength As Integer = key.Length

        ' The key list is GO, GIF, GOSUB and GIFSUB followed by the nine custom commands, rebuilt
        ' on each call.
        Array.Resize(key, key.Length + _customCMD.Length)
        Array.Copy(_customCMD, 0, key, arrayLength, _customCMD.Length)

        ' Exact match after trimming, so 'GOTO@X' reduces to 'GOTO' and is not a jump.
        If key.Contains(UCase(tmp(0)).Trim) Then
            rtn = True
        End If
        Return rtn
    End Function

    ''' <summary>
    ''' 'GO' becomes 'GO @', the spaced prefix form used by the call checks.
    ''' </summary>
    Private Function GetAddCmdAtwithSpace(ByVal TargetCommand As String) As String
        Return TargetCommand & Space(1) & AT_MARK
    End Function

    ''' <summary>
    ''' 'SUB' becomes 'SUB@', the case-sensitive prefix most checks use to mark a subroutine start.
    ''' </summary>
    Private Function AddCmdATMark(ByVal TargetCommand As String) As String
        Return TargetCommand & AT_MARK
    End Function

    ''' <summary>
    ''' Builds one COMPILE_DATA per non-label entry in source order, so each array index equals the
    ''' step number that the label lookups count. It relies on IsNoCompileErr having passed and
    ''' stops at the first entry it cannot resolve.
    ''' </summary>
    Private Function ExeCompile(ByRef compData As LadderConvert.COMPILE_DATA(), _
                                ByVal kiridasiData As KIRIDASI(), _
                                ByRef ErrList As Base.COMP_ERROR_DATA(), _
                                ByVal compTable As Base.TBL_COMPILE(), _
                                ByVal Host As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host) As Boolean

        Dim stepCount As Integer = 0
        Dim orderCoumt As Integer = 0
        Dim TableIndex As Integer = -1
        ' Starts with one element, and the loop grows it with ReDim Preserve as steps are added.
        ReDim compData(stepCount)

        For count = 0 To kiridasiData.Length - 1
            ' Labels only mark positions and produce no step.
            If kiridasiData(count).CmdData(0) = AT_MARK Then
                Continue For
            End If

            ReDim Preserve compData(stepCount)
            TableIndex = -1
            ' Repeats the table lookup the checks used, so TableIndex names the same
            ' first-matching row.
            If IsExistCommand(kiridasiData(count).CmdData, compTable, TableIndex) = False Then
                Base.AddErrListCompile(ErrList, "ERMSG99", kiridasiData(count).RowNo, 0)
                Return False
            End If
            compData(stepCount).OpeCode = compTable(TableIndex).OpeCode

            ' orderCoumt serves as the operand for Order-type rows: the first such command in the
            ' program gets 0, the second gets 1, and so on.
            compData(stepCount).Operand = GetOperand(compTable(TableIndex).Operand, _
                                                     kiridasiData, _
                                                     count, _
                                                     compTable(TableIndex), _
                                                     orderCoumt, _
                                                     ParaVer, _
                                                     Host)

            ' -1 is the failure value of GetOperand. It is reported as ERMSG99 and compilation
            ' stops, leaving compData partly filled.
            If compData(stepCount).Operand = -1 Then
                Base.AddErrListCompile(ErrList, "ERMSG99", kiridasiData(count).RowNo, 0)
                Return False
            End If

            ' The source text is kept alongside the codes; GetCompDataByClass does not write it.
            compData(stepCount).Command = kiridasiData(count).CmdData

            'Order型の命令のナンバリングをカウント
            If compTable(TableIndex).Operand = Base.OperandType.Order Then
                ' Incremented after use, so the numbering starts at 0.
                orderCoumt = orderCoumt + 1
            End If
            stepCount += 1
        Next
        Return True
    End Function

    ''' <summary>
    ''' 有効なオペランドかどうかのチェック
    ''' </summary>
    ''' <param name="Operand">チェックするオペランドの値</param>
    ''' <param name="OperandType">オペランドの種類</param>
    ''' <param name="MinValue">命令ナンバリングに対しての下限オペランド(リンクナンバー、IO OUTなど)</param>
    ''' <param name="MaxValue">命令ナンバリングに対しての上限オペランド(リンクナンバー、IO OUTなど)</param>
    ''' <param name="Host">パラメータ情報を得る場合、必要なIL5A_Hostクラス(省略OK)</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function isEffectiveOperand(Operand As String, _
                                        OperandType As Base.OperandType, _
                                        MinValue As Integer, _
                                        MaxValue As Integer, _
                                        Optional Host As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host = Nothing) As Boolean

        Dim tmpChk As Integer = 0

        ' Operand is only the text after the mnemonic, already separated by the caller.
        Select Case OperandType
            Case Base.OperandType.none, _
                 Base.OperandType.なし, _
                 Base.OperandType.Order, _
                 Base.OperandType.LabelStep
                ' These types carry no value to range-check here; Order numbering and label
                ' positions are resolved in GetOperand.
                Return True
            Case Base.OperandType.CmdAfterValue, _
                 Base.OperandType.CmdAfterValueMinus, _
                 Base.OperandType.BitValue
                ' Integer text must lie in MinValue to MaxValue inclusive, so 9 with a range of 1
                ' to 8 fails. Text that is not an integer falls out of the Select, and the
                ' function returns its default, False.
                If Integer.TryParse(Operand, tmpChk) = True Then
                    If tmpChk >= MinValue And _
                       tmpChk <= MaxValue Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            Case Base.OperandType.CmdOperand
                ' Parameter names can only be resolved through Host, so without it the operand is
                ' rejected.
                If IsNothing(Host) Then
                    Return False
                End If
                'パラメータチェック
                'パラメータ名が正しいかチェック
                If Host.PAR_GetParameterNoBySign(Operand, tmpChk, ParaVer, dllType) = True Then
                    'リンクナンバーチェック
                    If tmpChk >= 1 Then
                        ' The name must resolve to a number of at least 1. The lookup uses the
                        ' ParaVer and dllType fields, not the caller's arguments.
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' オペランドを得る
    ''' </summary>
    ''' <param name="operandType"></param>
    ''' <param name="kiridasiData"></param>
    ''' <param name="kiridasiIndex"></param>
    ''' <param name="compCmd"></param>
    ''' <param name="SubCmdNum"></param>
    ''' <returns></returns>
    Private Function GetOperand(ByVal operandType As Base.OperandType, _
                                ByVal kiridasiData As KIRIDASI(), _
                                ByVal kiridasiIndex As Integer, _
                                ByVal compCmd As Base.TBL_COMPILE, _
                                ByVal SubCmdNum As Integer, _
                                ByVal paraVer As String, _
                                ByVal Host As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host) As Integer

        ' Returns the operand value for one entry, or -1 for failure, so -1 is never emitted as an
        ' operand.
        Dim pos As Integer
        Dim AcOperand As String()
        Dim tmpVar As String
        Dim tmpVar2 As String()
        Dim rtn As Integer

        Select Case operandType
            ' none always yields -1, which ExeCompile rejects, while なし yields operand 0.
            Case Base.OperandType.none
                Return -1
            Case Base.OperandType.なし
                Return 0
                'ニモニックコマンドのコードにオペランド有り
            Case Base.OperandType.CmdAfterValue
                ' Digits glued to the mnemonic: with mnemonic 'XX', 'XX12' gives 12.
                tmpVar = kiridasiData(kiridasiIndex).CmdData.Substring(compCmd.NimoniccCommand.Length)
                If IsNumeric(tmpVar) Then
                    Return Integer.Parse(tmpVar)
                Else
                    Return -1
                End If
            Case Base.OperandType.CmdAfterValueMinus
                ' The source value here is 1-based, so 'XX12' gives 11, and 'XX0' gives -1, which
                ' is treated as failure.
                tmpVar = kiridasiData(kiridasiIndex).CmdData.Substring(compCmd.NimoniccCommand.Length)
                If IsNumeric(tmpVar) Then
                    Return Integer.Parse(tmpVar) - 1
                Else
                    Return -1
                End If
            Case Base.OperandType.CmdOperand
                'SPACEでスプリット
                'コマンド、パラメータ名
                AcOperand = Split(kiridasiData(kiridasiIndex).CmdData, Space(1))

                'パラメータで検索

                If AcOperand.Length < 2 Then
                    Return -1
                End If

                rtn = 0

                ' Looks up the second token as a parameter name through Host. Earlier validation
                ' rejects such lines when Host is Nothing, so Host is set whenever this line is
                ' reached.
                If Host.PAR_GetParameterNoBySign(AcOperand(1), rtn, paraVer, dllType) = True Then
                    Return rtn
                Else
                    '失敗
                    Return -1
                End If

            Case Base.OperandType.Order
                ' SubCmdNum is the count of earlier Order commands. With MaxOperand 3, the first
                ' four Order commands get 0 to 3 and a fifth fails.
                If SubCmdNum <= compCmd.MaxOperand Then
                    Return SubCmdNum
                Else

                    Return -1
                End If
            Case Base.OperandType.LabelStep
                ' Splits at the first @ only, so 'GOSUB @S1' gives 'GOSUB ' and 'S1'; with no @
                ' there is no label, and the result is failure.
                tmpVar2 = Split(kiridasiData(kiridasiIndex).CmdData, AT_MARK, 2)
                pos = -1
                If tmpVar2.Length < 2 Then
                    Return -1
                End If
                If UCase(tmpVar2(0)).Trim.Equals(CMD_GO) Or _
                   UCase(tmpVar2(0)).Trim.Equals(CMD_GIF) Then
                    ' GO and GIF jump to a plain label: GetLableStepNum looks for '@name' as the
                    ' first token of an entry.
                    pos = 0
                ElseIf _customCMD.Contains(tmpVar2(0).Trim) Then
                    'CUSTOM_COMMAND
                    Return GetCustomLableStepNum(tmpVar2(1), kiridasiData)
                Else
                    ' Other label commands, such as GOSUB and GIFSUB, look for '@name' as the
                    ' second token of a 'SUB @name' entry. Custom commands, matched
                    ' case-sensitively above, use GetCustomLableStepNum instead, which looks for
                    ' 'SUB@name'.
                    pos = 1
                End If

                'ラベル名(@ABCDEFGHIJK)でから、それを飛びたいのステップナンバーを検索
                Return GetLableStepNum(AT_MARK & tmpVar2(1), kiridasiData, pos)

            Case Base.OperandType.BitValue
                ' Bit numbers are written 1-based as the second token, so 'M 3' gives 2, and 0
                ' gives -1, which fails.
                tmpVar2 = Split(kiridasiData(kiridasiIndex).CmdData, Space(1))
                If tmpVar2.Length < 2 Then
                    Return -1
                End If
                If IsNumeric(tmpVar2(1)) Then
                    Return Integer.Parse(tmpVar2(1)) - 1
                Else
                    Return -1
                End If
            Case Else
                Return -1
        End Select
    End Function

    ''' <summary>
    ''' byte配列にInt値を追加
    ''' </summary>
    ''' <param name="SourceArray">byte配列</param>
    ''' <param name="intValue">追加するint値</param>
    ''' <param name="index">先頭位置</param>
    ''' <remarks></remarks>
    Private Sub SetInt16Data(ByRef SourceArray As Byte(), ByVal intValue As Integer, ByRef index As Integer)

        ' Only the first two bytes that BitConverter returns for the 32-bit value are stored. On a
        ' little-endian machine these are the low-order 16 bits, low byte first, and higher bits
        ' are dropped, so 70000 is stored as 4464.
        Dim tempdata As Byte() = BitConverter.GetBytes(intValue)
        SourceArray(index) = tempdata(0)
        index += 1
        SourceArray(index) = tempdata(1)
        index += 1

    End Sub

    ''' <summary>
    ''' カスタムコマンドのラベルのステップ数を取得
    ''' </summary>
    ''' <param name="LabelName">ラベル名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCustomLableStepNum(ByVal LabelName As String, ByVal kiridasiData As KIRIDASI()) As Integer
        ' Finds the entry exactly equal to 'SUB@' & LabelName (case-sensitive) and returns its
        ' step index plus one, counting only non-label entries before it. Two command entries
        ' followed by 'SUB@S1' give 2 earlier steps, so 3 is returned; if no entry matches, -1 is
        ' returned.
        Dim cmpChkRow As Integer
        Dim tempLableName As String
        Dim tmp As Integer = 0
        Dim rtnCount As Integer

        tempLableName = CMD_SUB & AT_MARK & LabelName
        rtnCount = -1
        For cmpChkRow = 0 To kiridasiData.Length - 1
            If kiridasiData(cmpChkRow).CmdData = tempLableName Then
                rtnCount = tmp + 1
                Exit For
            Else
                If kiridasiData(cmpChkRow).CmdData(0) = AT_MARK Then
                    'ラベルは無視
                Else
                    ' SUB@ entries that do not match are steps themselves and are counted.
                    tmp += 1
                End If
            End If
        Next
        Return rtnCount
    End Function

    ''' <summary>
    ''' ラベルのステップ数を取得
    ''' </summary>
    ''' <param name="LabelName">ラベル名</param>
    ''' <param name="FindIndex">探し出されるラベルのインデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLableStepNum(ByVal LabelName As String, _
                                     ByVal kiridasiData As KIRIDASI(), _
                                     ByVal FindIndex As Integer) As Integer
        ' Returns the step number at a label by counting non-label entries up to the matching one.
        ' With FindIndex 0 the match is a label entry '@name', which is not counted, so the result
        ' is the index of the next command step: entries 'A', '@L1', 'B' give 1, the index of B.
        Dim cmpChkRow As Integer
        Dim tmp As Integer = 0
        Dim tmpChkRow As String()
        tmpChkRow = Nothing
        For cmpChkRow = 0 To kiridasiData.Length - 1
            If kiridasiData(cmpChkRow).CmdData(0) = AT_MARK Then
                'ラベルはステップ数に入らない
            Else
                tmp += 1
            End If
            ' A match needs exact token equality, which is case-sensitive.
            tmpChkRow = Split(kiridasiData(cmpChkRow).CmdData, Space(1))
            If tmpChkRow.Length > FindIndex Then
                If LabelName.Equals(tmpChkRow(FindIndex)) Then
                    If FindIndex = 0 Then
                        Return tmp
                    ElseIf FindIndex = 1 Then
                        If tmpChkRow(0).Equals(CMD_SUB) Then
                            ' With FindIndex 1 the match must be a 'SUB @name' entry whose first
                            ' token is exactly 'SUB'. That entry is a step already counted, so tmp
                            ' - 1 is its own index; two commands followed by 'SUB @S1' give 3 - 1
                            ' = 2.
                            Return tmp - 1
                        End If
                    End If
                End If
            End If
        Next
        ' When nothing is found, GetOperand passes -1 on and ExeCompile reports ERMSG99.
        Return -1
    End Function

    ''' <summary>
    ''' ファイル読み込み
    ''' </summary>
    ''' <param name="FilePath">ファイルのパス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReadFile(ByVal FilePath As String) As String()
        Try
            ' Reads the whole file as lines decoded with Encoding.Default, each element holding
            ' one line without its terminator.
            Return IO.File.ReadAllLines(FilePath, System.Text.Encoding.Default)
        Catch ex As Exception

            ' Any exception, such as a missing file, becomes Nothing, and ConvCompileClass then
            ' returns False without an error entry.
            Return Nothing
        End Try
    End Function
End Class

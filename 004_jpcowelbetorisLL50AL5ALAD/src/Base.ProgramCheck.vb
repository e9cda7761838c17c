' Checks a ladder program before compiling and looks up ladder command definitions. ProgramCheck
' runs the checks in a fixed order: global duplicate-use options across all canvases, per-circuit
' checks on each canvas, circuit composition, then the total comment count. It then converts the
' ladder to mnemonic lines, compares the step count with MaxStepCnt and builds CompileData. Last,
' it reads the mnemonic form back into ladder canvases, which replace the ones it checked. Errors
' collect in a Nimonicc_ERROR_DATA array that AddErrListNimonicc grows by one entry per call, and
' ShowErrListNimonicc passes it to the host's error dialog and then clears it.
Option Strict Off
Option Explicit On
Imports System.Windows.Forms
Imports System.IO
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class Base
    Implements IL5A_LAD

#Region "Private Property"

#End Region

#Region "Const Values"

    '// 1つのCircuitOffsetの行数定数定義

    'NOP定義

    'コメント定義

#End Region

#Region "ラダー"

#Region "ラダーコマンド参照メソッド"

    ''' <summary>
    ''' Returns True only when CmdType is BASIC. Any other type, APPLIED included, gives False.
    ''' </summary>
    Private Function ExistBasicElement(ByVal item As TS_LADDER_COMMAND) As Boolean

        '<<I/O, OUT, OUT命令 判定>>
        If item.CmdType = CommandType.BASIC Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' Returns True only when CmdType is APPLIED. Any other type gives False.
    ''' </summary>
    Private Function ExistAppElement(ByVal item As TS_LADDER_COMMAND) As Boolean

        '<<APPI/O, APPOUT, APPOUT命令 判定>>
        If item.CmdType = CommandType.APPLIED Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    '''  ラダーコマンド情報を参照するインタフェースメソッド
    ''' </summary>
    ''' <param name="commandNo">コマンド番号</param>
    ''' <param name="commandName">コマンド名</param>
    ''' <param name="paraVer">対象パラメータバージョン文字列</param>
    ''' <param name="dllType">対象dll種類</param>
    ''' <returns>コマンド情報。参照出来なかった場合はNothingが返却されます。</returns>
    ''' <remarks></remarks>
    Public Function GetCommandInfo(ByVal commandNo As Integer _
                                , Optional ByVal commandName As String = "" _
                                , Optional ByVal paraVer As String = "" _
                                , Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.NOTHING _
                                ) As TS_LADDER_COMMAND? Implements IL5A_LAD.GetCommandInfo

        ' An empty paraVer falls back to the system data's PARA_VER. If there is no system data,
        ' the empty string goes on to the table lookup unchanged.
        If String.IsNullOrEmpty(paraVer) AndAlso Not IsNothing(_l5a_dataSystem) Then
            paraVer = _l5a_dataSystem.PARA_VER
        End If

        Dim ladCommandList() As TS_LADDER_COMMAND = Nothing
        Dim findCmdInfo As TS_LADDER_COMMAND? = Nothing

        ' The Host is needed to resolve the DLL type for the table lookup, so without one the
        ' result is Nothing.
        If IsNothing(Me.Host) Then
            Return findCmdInfo
        End If

        '// ラダーコマンド定義を取得(dllType,パラメータバージョンから)
        ladCommandList = Me.GetLadderCommandTable(Host.GetDllType(dllType), paraVer)

        ' No command table for this DLL type and parameter version means no command can be found.
        If IsNothing(ladCommandList) Then
            Return findCmdInfo
        End If

        'コマンド名を限定せずラダーコマンド情報を取得を許可する場合、判定
        Dim cmpCmdName As Boolean = Me.IsCustomLadderCommand(commandNo)

        '// ラダーコマンド定義から該当コマンドを取り出し
        For Each cmdInfo As TS_LADDER_COMMAND In ladCommandList
            ' The first entry with a matching number wins. When IsCustomLadderCommand is true for
            ' the number, an entry whose CmdDisplaySign differs from commandName is skipped and
            ' the search goes on.
            If cmdInfo.CmdNo = commandNo Then
                '// コマンド名の比較が必要無ければ、単純にコマンド番号から該当コマンド情報を取得する
                '// コマンド名の比較が必要な場合、コマンド番号かつコマンド名から該当コマンド情報を取得する
                If Not (cmpCmdName) Then
                    Return cmdInfo
                ElseIf cmdInfo.CmdDisplaySign = commandName Then
                    Return cmdInfo
                End If
            End If
        Next

        ' Reached only when no entry matched, so the result is Nothing.
        Return findCmdInfo

    End Function

    ''' <summary>
    ''' 対象セルからCORE命令のコマンドナンバーを参照するインタフェースメソッド
    ''' </summary>
    ''' <param name="LadCampasData">対象ラダー基盤</param>
    ''' <param name="RowNo">行番号</param>
    ''' <param name="ColNo">列番号</param>
    ''' <param name="CoreCmdColNo">CORE命令カラム番号の格納用変数</param>
    ''' <param name="paraVer">対象パラメータバージョン文字列</param>
    ''' <param name="dllType">対象dll種類</param>
    ''' <returns>コマンド情報。参照出来なかった場合はNothingが返却されます。</returns>
    ''' <remarks></remarks>
    Public Function GetCoreCommandInfo(ByVal LadCampasData As LadderClass _
                                       , ByVal RowNo As Integer _
                                       , ByVal ColNo As Integer _
                                       , Optional ByRef CoreCmdColNo As Integer = 0 _
                                       , Optional ByVal paraVer As String = "" _
                                       , Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.NOTHING _
                                       ) As TS_LADDER_COMMAND? Implements IL5A_LAD.GetCoreCommandInfo

        ' CoreCmdColNo is ByRef. On success it holds the column of the core cell; when the walk
        ' passes the end of the command, it is left one column past the last cell checked.
        Dim retCmdInfo As TS_LADDER_COMMAND? = Nothing

        Dim foundCore As Boolean = False
        Dim overBorder As Boolean = False

        ' myOrder is the cell's position inside its multi-cell command, so subtracting it gives
        ' the command's first column. For example, ColNo 5 with myOrder 2 starts the walk at
        ' column 3.
        CoreCmdColNo = ColNo - LadCampasData.CellInfo(RowNo, ColNo).myOrder
        Do While Not foundCore And Not overBorder

            retCmdInfo = Me.GetCommandInfo(LadCampasData.CellInfo(RowNo, CoreCmdColNo).commandNo _
                                           , LadCampasData.CellInfo(RowNo, CoreCmdColNo).CustomName _
                                           , paraVer _
                                           , dllType _
                                           )

            ' If any cell on the walk has no command definition, the whole lookup fails.
            If retCmdInfo.HasValue = False Then
                Return Nothing
            End If

            ' A command whose SpecialProcess has bit 2048 clear is taken as the core. If the bit
            ' is set, the walk moves one column right. For example, cells at columns 3, 4 and 5
            ' with only column 3 flagged end at column 4.
            If Not CBool(retCmdInfo.Value.SpecialProcess And 2048) Then
                foundCore = True
            Else
                ' The walk stops at the last column of the grid, or where the next cell's myOrder
                ' is lower than the current one, meaning a new command starts there.
                If CoreCmdColNo + 1 > UBound(LadCampasData.CellInfo, 2) Then
                    overBorder = True
                ElseIf LadCampasData.CellInfo(RowNo, CoreCmdColNo).myOrder > LadCampasData.CellInfo(RowNo, CoreCmdColNo + 1).myOrder Then
                    'Orderが続かなくなったらBorder越え
                    overBorder = True
                End If
                ' The column is advanced even when the border was just reached. The loop exits on
                ' overBorder, so that extra column is never read.
                CoreCmdColNo = CoreCmdColNo + 1

            End If
        Loop

        ' Only a core found within the command's cells counts. Crossing the border returns
        ' Nothing.
        If foundCore Then Return retCmdInfo '成功

        'Border越え:リターン値セット無しで返却
        Return Nothing

    End Function

    ''' <summary>
    ''' Reports whether a cell holds content. The two flags decide whether OR-line flags and command
    ''' number 1 count as content.
    ''' </summary>
    Public Function IsExistCellCommand(ByVal TargetCellInfo As IL5A_LAD.CellInfomation _
                                       , Optional ByVal isContainsLine As Boolean = False _
                                       , Optional ByVal IsConteainsORLine As Boolean = False _
                                       ) As Boolean Implements IL5A_LAD.IsExistCellCommand
        Dim doSimpleLineCheck As Boolean = False

        'OR行も含む場合
        If IsConteainsORLine Then
            ' isUpLine or isDownLine only counts when OR lines are requested, and it then returns
            ' True whatever the command number is.
            doSimpleLineCheck = TargetCellInfo.isUpLine Or TargetCellInfo.isDownLine
        End If

        'OR行の有無にかかわらず確定で判定される場合
        If doSimpleLineCheck Then
            Return True
        End If

        '線情報を含まない場合
        If Not isContainsLine Then
            ' Command number 1 counts as content only when isContainsLine is True.
            If TargetCellInfo.commandNo = 1 Then
                Return False
            End If
        End If

        ' Command number 0 is always empty unless the OR-line shortcut above already returned
        ' True.
        If TargetCellInfo.commandNo = 0 Then
            '線情報の有無にかかわらずコマンドが無い場合
            Return False
        End If

        ' Any other command number, including negative ones, counts as content.
        Return True

    End Function

    ''' <summary>
    ''' Checks the currently loaded _LadderData with the default target and shows the error list on
    ''' failure.
    ''' </summary>
    Public Function ToolProgramCheck() As Boolean
        Return Me.ProgramCheck(_LadderData, True)
    End Function

    Public Function ProgramCheck(ByRef CheckLadderData As L5A_DataLadder, ByVal isShowErrList As Boolean _
                                 , Optional ByVal targetNept As IL5A_Host.NeptuneResource = Nothing _
                                 , Optional ByVal targetParaVer As String = "" _
                                 , Optional ByVal targetDllType As IL5A_Host.DLLType = IL5A_Host.DLLType.NOTHING _
                                 , Optional ByRef flgErrAdr As Boolean = False _
                                 ) As Boolean Implements IL5A_LAD.ProgramCheck

        Dim LoopCnt As Integer
        Dim ErrNimonicc() As Nimonicc_ERROR_DATA = Nothing

        If IsNothing(CheckLadderData) Then
            Return False
        End If

        ' CompileData is cleared first, so every early False return leaves no compile data from an
        ' earlier run.
        CheckLadderData.CompileData = Nothing
        ' コンパイルデータをクリアする

        '全般に関わるラダー設定についてチェック
        If Not isSafeLadderOption(ErrNimonicc, CheckLadderData.LadderCampasData) Then
            ' Failures in the global option checks stop the run before any canvas is checked.
            If isShowErrList Then Me.ShowErrListNimonicc(ErrNimonicc)
            Return False
        End If

        Dim targetDll As DLLType = DLLType.NOTHING
        Dim convNimoData() As String
        Dim tmpNimoFilePath As String
        Dim ParaVerWork As String = String.Empty
        Dim nimoniccErr As String

        ' The system model and PARA_VER are used only when both the DLL type and the parameter
        ' version are unspecified. If either one is given, both are taken as passed, even when the
        ' other is still NOTHING or empty.
        If CInt(targetDllType) = DLLType.NOTHING And String.IsNullOrEmpty(targetParaVer) Then
            If Not IsNothing(_l5a_dataSystem) Then
                targetDll = ModelDLLReference.GetSeriesByModel(_l5a_dataSystem.GetModel(), _l5a_dataSystem.GetSYS_TYPE1())
                ParaVerWork = _l5a_dataSystem.PARA_VER
            End If
        Else
            targetDll = targetDllType
            ParaVerWork = targetParaVer
        End If

        ' tmpLadderForm gets the host, owner and auto-complete data for the target. The per-canvas
        ' register-range check uses this form.
        tmpLadderForm.HOST = Me.Host
        tmpLadderForm.MyOwner = Me

        If IsNothing(targetNept) Then
            ' Without an explicit NeptuneResource, the instance's own _nept provides the
            ' auto-complete data.
            tmpLadderForm.SetAutoComplete(ParaVerWork, _nept, targetDll)
        Else
            tmpLadderForm.SetAutoComplete(ParaVerWork, targetNept, targetDll)
        End If

        ' 各ラダー域のチェックを行なう
        For LoopCnt = 0 To CheckLadderData.LadderCampasData.Length - 1
            'ラダーのキャンパス単位のチェックを行なう
            If Not isSafeLadderCampasData(ErrNimonicc, CheckLadderData.LadderCampasData(LoopCnt), LoopCnt, tmpLadderForm, flgErrAdr) Then
                ' The canvas index is also passed on as the sheet type. AddErrListNimonicc turns
                ' indexes 0, 1 and 2 into the input, output and user sheet names. The first canvas
                ' that fails stops the run, so later canvases are not checked.
                If isShowErrList Then Me.ShowErrListNimonicc(ErrNimonicc)
                Return False
            End If

            'キャンパスデータ内の構成チェック
            If Not isSafeComposition(ErrNimonicc, CheckLadderData.LadderCampasData(LoopCnt), LoopCnt) Then
                ' The composition check runs only after the same canvas passed its circuit checks.
                If isShowErrList Then Me.ShowErrListNimonicc(ErrNimonicc)
                Return False
            End If
        Next

        '全体コメント数が１２８行を超えていないか
        If Not isNotOverCommentNum(ErrNimonicc, CheckLadderData.LadderCampasData) Then
            ' The comment limit is checked over all canvases together, not per canvas.
            If isShowErrList Then Me.ShowErrListNimonicc(ErrNimonicc)
            Return False
        End If

        ' ラダー形式のデータをニーモニック命令データに変換する
        convNimoData = Nothing
        ' ConvNimoniccData fills convNimoData. When it fails, this method returns without showing
        ' ErrNimonicc.
        If Not ConvNimoniccData(convNimoData, CheckLadderData.LadderCampasData, targetDll, ParaVerWork, False, isShowErrList) Then
            Return False
        End If

        '１シート当たりの最大Stepを超えていないか
        Dim sheetType As sheetType
        ' StepCount is passed ByRef to both calls, so it sums the comment lines of the input and
        ' output sections.
        Dim StepCount As Integer = 0

        ' Only canvases 0 and 1 get step counts from the mnemonic lines.
        CheckLadderData.LadderCampasData(0).StepNum = Me.GetStepNumByNimonicc(convNimoData, InputOrOutPut.Input, StepCount)
        CheckLadderData.LadderCampasData(1).StepNum = Me.GetStepNumByNimonicc(convNimoData, InputOrOutPut.Output, StepCount)
        ' The two sections plus one more step must fit in MaxStepCnt. For example, with a maximum
        ' of 1000, input 600 and output 400 give 1001 and fail.
        If CheckLadderData.LadderCampasData(0).StepNum + CheckLadderData.LadderCampasData(1).StepNum + 1 > CheckLadderData.MaxStepCnt Then
            sheetType = GetSheetTypeByNimonicc(convNimoData, CheckLadderData.MaxStepCnt, False)

            ' The error names the sheet where the limit is reached and points to row MaxStepCnt -
            ' 1, column 0.
            AddErrListNimonicc(ErrNimonicc, "ERMSG11", sheetType, CheckLadderData.MaxStepCnt - 1, 0)

            If isShowErrList Then Me.ShowErrListNimonicc(ErrNimonicc)
            Return False

        ElseIf Not CheckLadderData Is Nothing And Not _ladderForm Is Nothing Then
            ' When within the limit and a ladder form is open, the form shows the total against
            ' the maximum.
            _ladderForm.SetStepNumber(CheckLadderData.LadderCampasData(0).StepNum + CheckLadderData.LadderCampasData(1).StepNum + 1, CheckLadderData.MaxStepCnt)
        End If

        ' Builds CompileData for the same DLL type and parameter version. On failure, the ladder
        ' is left unconverted.
        If Not Me.ConvCompileData(CheckLadderData.CompileData _
                                    , String.Empty _
                                    , String.Empty _
                                    , targetDll _
                                    , ParaVerWork _
                                    , False _
                                    , isShowErrList _
                                    , CheckLadderData.MaxStepCnt) Then
            Return False
        End If

        ' ニーモニック命令データをラダー形式に変換する
        Dim LadderConvert As L5A_DataLadder
        Dim manualConvert As ConvertRvsNimonicc
        Dim tmpFolderInfo As IL5A_Host.FolderInfo

        LadderConvert = New L5A_DataLadder
        tmpFolderInfo = New FolderInfo
        ' The mnemonic file path is the host temp folder plus Nimonicc.txt, and GetLadderData
        ' reads from that path into a new ladder.
        tmpNimoFilePath = System.IO.Path.Combine(tmpFolderInfo.TempFolder, "Nimonicc.txt")
        manualConvert = New ConvertRvsNimonicc(targetDll, ParaVerWork)
        nimoniccErr = manualConvert.GetLadderData(tmpNimoFilePath, LadderConvert.LadderCampasData)

        ' A non-empty message from the reverse conversion aborts the run and clears CompileData
        ' again, so no compile data stays with a ladder that was not accepted.
        If Not nimoniccErr.Equals(String.Empty) Then
            If isShowErrList Then Me.NeptuneMsgBox(nimoniccErr, MsgBoxStyle.Exclamation)
            CheckLadderData.CompileData = Nothing
            Return False
        End If

        ' Each checked canvas is replaced by a clone of the round-tripped canvas, keeping the
        ' checked step number. The caller's ladder therefore ends up in the converted form. The
        ' loop runs over the converted canvases, so CheckLadderData must have at least as many.
        For LoopCnt = 0 To LadderConvert.LadderCampasData.Length - 1
            LadderConvert.LadderCampasData(LoopCnt).StepNum = CheckLadderData.LadderCampasData(LoopCnt).StepNum
            CheckLadderData.LadderCampasData(LoopCnt) = CType(LadderConvert.LadderCampasData(LoopCnt).Clone(), LadderClass)
        Next

        ' Entries still here on success are non-fatal duplicate findings, which are shown without
        ' failing the check.
        If Not IsNothing(ErrNimonicc) Then
            If isShowErrList Then Me.ShowErrListNimonicc(ErrNimonicc)
        End If

        Return True

    End Function

#End Region

#Region "個別チェック"

    ''' <summary>
    ''' Each duplicate-use option that is not IsNoCheck runs one or two scans over all canvases. The
    ''' option value decides whether a duplicate stops the check.
    ''' </summary>
    Private Function isSafeLadderOption(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal AllLadCampasData() As LadderClass) As Boolean
        Dim cmdNoList As List(Of Integer)

        cmdNoList = New List(Of Integer)

        'DoubleCoil
        If _ladderSetting.LadderOption.DoubleCoil <> LadderOptionType.LadderOptions.IsNoCheck Then
            'OUT命令 
            cmdNoList.Clear()
            ' Per the comment above, 54 is the OUT command.
            cmdNoList.Add(54)

            ' Coil duplicates are compared only on cells whose register type is SKIP_FUNC.
            If Not isNotDoubleCmd(errNimonicc, AllLadCampasData, cmdNoList, _ladderSetting.LadderOption.DoubleCoil, InputRegisterType.SKIP_FUNC, "ERMSG105") Then
                Return False
            End If
        End If

        'DoubleSET_RST
        If _ladderSetting.LadderOption.DoubleSET_RST <> LadderOptionType.LadderOptions.IsNoCheck Then
            'SET, APS命令 
            cmdNoList.Clear()
            ' SET and APS share one register list, so the same register in both counts as a
            ' duplicate.
            cmdNoList.Add(55)
            cmdNoList.Add(1055)

            If Not isNotDoubleCmd(errNimonicc, AllLadCampasData, cmdNoList, _ladderSetting.LadderOption.DoubleSET_RST, InputRegisterType.SKIP_FUNC, "ERMSG106") Then
                Return False
            End If

            'RST, APR命令 
            cmdNoList.Clear()
            ' RST and APR share one list, kept apart from the SET list.
            cmdNoList.Add(56)
            cmdNoList.Add(1056)

            If Not isNotDoubleCmd(errNimonicc, AllLadCampasData, cmdNoList, _ladderSetting.LadderOption.DoubleSET_RST, InputRegisterType.SKIP_FUNC, "ERMSG107") Then
                Return False
            End If
        End If

        'DoubleTIM_CNT
        If _ladderSetting.LadderOption.DoubleTIM_CNT <> LadderOptionType.LadderOptions.IsNoCheck Then
            'TIM, TIMS命令 
            cmdNoList.Clear()
            cmdNoList.Add(57)
            cmdNoList.Add(61)

            ' Timer commands are compared on TIMER registers only.
            If Not isNotDoubleCmd(errNimonicc, AllLadCampasData, cmdNoList, _ladderSetting.LadderOption.DoubleTIM_CNT, InputRegisterType.TIMER, "ERMSG108") Then
                Return False
            End If

            'CLK, CLKR命令 
            cmdNoList.Clear()
            cmdNoList.Add(58)
            cmdNoList.Add(62)

            ' Clock commands are compared on COUNTER registers only.
            If Not isNotDoubleCmd(errNimonicc, AllLadCampasData, cmdNoList, _ladderSetting.LadderOption.DoubleTIM_CNT, InputRegisterType.COUNTER, "ERMSG109") Then
                Return False
            End If
        End If

        'DoubleUT75A
        If _ladderSetting.LadderOption.DoubleUT75A <> LadderOptionType.LadderOptions.IsNoCheck Then
            '75Aシリーズで定義されたラダーコマンド
            cmdNoList.Clear()
            ' The listed command numbers are scanned by isNotDoubleCmdUT75A, not isNotDoubleCmd.
            cmdNoList.Add(-200)
            cmdNoList.Add(-210)
            cmdNoList.Add(-220)
            cmdNoList.Add(-221)
            cmdNoList.Add(-222)
            cmdNoList.Add(-223)
            cmdNoList.Add(-230)
            cmdNoList.Add(-231)
            cmdNoList.Add(-232)
            cmdNoList.Add(-240)
            cmdNoList.Add(-241)
            cmdNoList.Add(-242)
            cmdNoList.Add(-250)
            cmdNoList.Add(-251)
            cmdNoList.Add(-252)
            cmdNoList.Add(-260)
            cmdNoList.Add(-261)
            cmdNoList.Add(-262)
            cmdNoList.Add(-263)
            cmdNoList.Add(-310)
            cmdNoList.Add(-270)
            cmdNoList.Add(-271)
            cmdNoList.Add(-272)
            cmdNoList.Add(-273)
            cmdNoList.Add(-274)
            cmdNoList.Add(-275)
            cmdNoList.Add(-276)
            cmdNoList.Add(-277)
            cmdNoList.Add(-290)
            cmdNoList.Add(-291)
            cmdNoList.Add(-292)
            cmdNoList.Add(-293)
            cmdNoList.Add(-294)
            cmdNoList.Add(-295)
            cmdNoList.Add(-296)
            cmdNoList.Add(-297)

            '単純のレジスタ重複チェック
            If Not isNotDoubleCmdUT75A(errNimonicc, AllLadCampasData, cmdNoList, _ladderSetting.LadderOption.DoubleUT75A, "ERMSG112", 1) Then
                ' Reached only when that scan reports a failure.
                Return False
            End If
        End If

        ' Options that are off add no checks, so an all-off setting always passes.
        Return True
    End Function

    Private Function isSafeLadderCampasData(ByRef errNimonicc() As Nimonicc_ERROR_DATA _
                                            , ByVal LadCampasData As LadderClass _
                                            , ByVal LadSheetType As Integer _
                                            , ByVal tmpLadderForm As LadderForm _
                                            , Optional ByRef flgErrAdr As Boolean = False _
                                            ) As Boolean

        Dim rowCnt As Integer
        Dim RowsArea As IList(Of Integer)
        Dim maxRowNum As Integer
        Dim statusWork As Boolean

        ' Circuits are scanned only up to MaxInputRow.
        maxRowNum = LadCampasData.MaxInputRow()

        rowCnt = 0
        Do While rowCnt < maxRowNum

            ' RowsArea(0) is the circuit's first row and RowsArea(1) its last.
            RowsArea = LadCampasData.GetOneCircuitRowArea(rowCnt)

            ' The counter moves past the circuit before the target test, so skipping a circuit
            ' with Continue Do cannot loop forever.
            rowCnt = RowsArea(1) + 1

            If Not Me.isCheckTargetRow(LadCampasData, RowsArea(0)) Then Continue Do

            'レジスタ名が存在するかチェック
            Dim ErrList() As Nimonicc_ERROR_DATA = Nothing
            ' Missing register names collect in a local ErrList, not in errNimonicc.
            Me.isInputRegisterName(ErrList, LadCampasData, RowsArea(0), RowsArea(1), LadSheetType _
                                   , "ERMSG110" _
                                   )

            statusWork = True

            ' The range of register names is checked only when every name exists.
            If IsNothing(ErrList) Then
                'レジスタ名使用範囲チェック
                statusWork = Me.isAppropriateRegisterName(ErrList, LadCampasData, RowsArea(0), RowsArea(1), LadSheetType, tmpLadderForm _
                                            , "ERMSG111" _
                                           )
            End If

            ' flgErrAdr is overwritten for each circuit, so the caller sees the result of the last
            ' circuit checked.
            flgErrAdr = Not statusWork

            '中断線チェック
            Me.isNotInterruptedLine(ErrList, LadCampasData, RowsArea(0), RowsArea(1), LadSheetType)

            'エラーチェックの特殊な例：取得したエラーをひとまとめにして1つのエラーとする
            If Not IsNothing(ErrList) Then

                ' All errors collected for this circuit become one entry from getFewCellErrData,
                ' appended after any existing entries.
                Dim tmpNimoLen As Integer = 0
                If errNimonicc Is Nothing Then
                    tmpNimoLen = 0
                Else
                    tmpNimoLen = errNimonicc.Length
                End If

                ReDim Preserve errNimonicc(tmpNimoLen)
                errNimonicc(tmpNimoLen) = getFewCellErrData(ErrList)

                ' The remaining checks for this circuit are skipped once the grouped error is
                ' recorded.
                Return False
            End If

            '入力ラダー開始ラインにコマンドがあることのチェック
            If Not Me.isExistPutCmdStartRow(errNimonicc, LadCampasData, RowsArea(0), InputOrOutPut.Input, LadSheetType) Then Return False

            '中断or線チェック
            If Not isNotInterruptedORLine(errNimonicc, LadCampasData, RowsArea(0), RowsArea(1), LadSheetType) Then Return False

            '不必要線チェック
            If Not isNotExtraLine(errNimonicc, LadCampasData, RowsArea(0), RowsArea(1), LadSheetType) Then Return False

            '出力ラダー開始ラインにコマンドがあることのチェック
            If Not Me.isExistPutCmdStartRow(errNimonicc, LadCampasData, RowsArea(0), InputOrOutPut.Output, LadSheetType) Then Return False

            '連結ありのコマンド形式エラーチェック
            If Not isNotConnectCommand(errNimonicc, LadCampasData, RowsArea(0), RowsArea(1), LadSheetType) Then Return False

            '命令に不整合がないかをチェック
            If Not isNotExistOnlyNOPElement(errNimonicc, LadCampasData, RowsArea(0), RowsArea(1), LadSheetType) Then Return False

            '引数エラー
            If Not isNotArgsCmdError(errNimonicc, LadCampasData, RowsArea(0), RowsArea(1), LadSheetType) Then Return False

        Loop

        ' Each circuit passed every check in the order above. The first failure adds its own entry
        ' and returns.
        Return True
    End Function

    Private Function isSafeComposition(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal LadCampasData As LadderClass, ByVal LadSheetType As Integer) As Boolean

        Dim rowCnt As Integer
        Dim RowsArea As IList(Of Integer)
        Dim maxRowNum As Integer

        ' Circuit limits are checked up to MaxInputRow, as in the circuit checks.
        maxRowNum = LadCampasData.MaxInputRow()

        rowCnt = 0
        Do While rowCnt < maxRowNum
            RowsArea = LadCampasData.GetOneCircuitRowArea(rowCnt)

            rowCnt = RowsArea(1) + 1

            ' The row count includes both ends. For example, rows 10 to 17 make 8.
            Dim CIRCUIT_ROWNUM As Integer = RowsArea(1) - RowsArea(0) + 1

            ' A circuit taller than CIRCUIT_MAXROWNUM is allowed only when it contains a
            ' second-argument command. Otherwise the error points at the first row past the limit.
            If CIRCUIT_ROWNUM > Base.CIRCUIT_MAXROWNUM Then
                If Not isExistArgsCmd(LadCampasData, RowsArea(0), RowsArea(1)) Then

                    AddErrListNimonicc(errNimonicc, "ERMSG101" _
                                       , LadSheetType _
                                       , RowsArea(0) + CIRCUIT_MAXROWNUM _
                                       , 0 _
                                       )

                    Return False
                End If
            End If

            ' The command-count check runs for every circuit, whether or not it passed the height
            ' test.
            If Not isNotOverCommandNum(errNimonicc, LadCampasData, RowsArea(0), RowsArea(1), LadSheetType) Then Return False

        Loop

        Return True
    End Function

    ''' <summary>
    ''' True when any cell in the row range, columns 0 to 10 only, holds a second-argument command.
    ''' </summary>
    Private Function isExistArgsCmd(ByVal LadCampasData As LadderClass, ByVal StartRowNo As Integer, ByVal EndRowNo As Integer) As Boolean
        Dim rtnBool As Boolean

        rtnBool = False

        For RowNo As Integer = StartRowNo To EndRowNo
            For ColNo As Integer = 0 To 10
                If IsSecondArgCmd(LadCampasData.CellInfo(RowNo, ColNo).commandNo) Then
                    rtnBool = True
                    ' Exit For leaves only the column loop. Later rows are still scanned, but the
                    ' result stays True.
                    Exit For
                End If
            Next
        Next

        Return rtnBool

    End Function

    ''' <summary>
    ''' Counts non-comment mnemonic lines in one section. Lines starting with CMD_COMENT are added
    ''' to CommentCount instead.
    ''' </summary>
    Private Function GetStepNumByNimonicc(ByVal NimoniccData() As String, ByVal sheetType As InputOrOutPut, Optional ByRef CommentCount As Integer = 0) As Integer

        Dim rtnStepCnt As Integer
        Dim targetIndexTop As Integer
        Dim targetIdxEnd As Integer
        Dim LoopIndex As Integer

        rtnStepCnt = 0
        targetIdxEnd = 0

        If sheetType = InputOrOutPut.Input Then
            targetIndexTop = 0
            ' The input section runs from index 0 through the CMD_INENDL line itself. For example,
            ' with the marker at index 4, indexes 0 to 4 are counted.
            targetIdxEnd = Array.IndexOf(NimoniccData, CMD_INENDL)
        Else
            targetIndexTop = Array.IndexOf(NimoniccData, CMD_INENDL) + 1
            ' The output section starts after CMD_INENDL and stops before the last line. In ten
            ' lines with the marker at 4, it covers indexes 5 to 8.
            targetIdxEnd = NimoniccData.Length - 1 - 1
        End If

        ' -1 signals that a section bound came out as -1.
        If targetIndexTop = -1 Or targetIdxEnd = -1 Then
            Return -1
        End If

        For LoopIndex = targetIndexTop To targetIdxEnd
            If Not NimoniccData(LoopIndex).StartsWith(CMD_COMENT) Then
                rtnStepCnt = rtnStepCnt + 1
            Else
                CommentCount = CommentCount + 1
            End If
        Next

        Return rtnStepCnt

    End Function

    ''' <summary>
    ''' Row and column are shown 1-based. The array is set to Nothing afterwards, so later additions
    ''' start a new list.
    ''' </summary>
    Private Sub ShowErrListNimonicc(ByRef errNimonicc() As Nimonicc_ERROR_DATA)
        If Not IsNothing(errNimonicc) Then
            Dim errData As ErrorList = New ErrorList
            Dim setWork() As String = Nothing

            For idx As Integer = 0 To errNimonicc.Length - 1
                ReDim setWork(5)
                setWork(0) = errNimonicc(idx).ErrType
                setWork(1) = errNimonicc(idx).ErrSheet
                setWork(2) = (errNimonicc(idx).ErrRowNo + 1).ToString
                setWork(3) = (errNimonicc(idx).ErrColNo + 1).ToString
                setWork(4) = errNimonicc(idx).ErrKey
                setWork(5) = errNimonicc(idx).ErrMassage
                errData.Add(setWork)
            Next

            Me._host.ShowErrorListDialog(ErrListDataType.COMPILE, errData)
            errNimonicc = Nothing

        End If
    End Sub

    ''' <summary>
    ''' Compile errors carry a line number instead of sheet, row and column, and the number is shown
    ''' as stored.
    ''' </summary>
    Private Sub ShowErrListCompile(ByRef errCompile() As COMP_ERROR_DATA)
        If Not IsNothing(errCompile) Then
            Dim errData As ErrorList = New ErrorList
            Dim setWork() As String = Nothing

            For idx As Integer = 0 To errCompile.Length - 1
                ReDim setWork(3)
                setWork(0) = errCompile(idx).ErrType
                setWork(1) = errCompile(idx).ErrLineNo.ToString
                setWork(2) = errCompile(idx).ErrKey
                setWork(3) = errCompile(idx).ErrMassage
                errData.Add(setWork)
            Next

            Me._host.ShowErrorListDialog(ErrListDataType.COMPILE_NEMONICC, errData)
            errCompile = Nothing

        End If
    End Sub

#End Region

#Region "エラーデータ設定関係"

    ''' <summary>
    ''' The message comes from the error resource for ErrKey. An unknown key adds nothing and
    ''' returns False. ErrSheetType must be 0, 1 or 2 to name the input, output or user sheet.
    ''' </summary>
    Public Shared Function AddErrListNimonicc(ByRef ErrList() As Nimonicc_ERROR_DATA, ByVal ErrKey As String, ByVal ErrSheetType As Integer, ByVal ErrRowNo As Integer, ByVal ErrColNo As Integer, Optional ByVal ErrType As Integer = 0) As Boolean

        Dim idx As Integer
        Dim strErrMsg As String
        Dim ladderSheetName() As String

        idx = 0
        strErrMsg = String.Empty

        ladderSheetName = New String() {My.Resources.LadderSheetInputName, My.Resources.LadderSheetOutputName, My.Resources.LadderSheetUserName}

        strErrMsg = CNVErrMessage.GetErrMsgResource(ErrKey)
        If String.IsNullOrEmpty(strErrMsg) Then Return False

        If ErrList Is Nothing Then
            idx = 0
        Else
            idx = ErrList.Length
        End If

        ' Each call copies the array and adds one slot, so order of entries is order of calls.
        ReDim Preserve ErrList(idx)

        ErrList(idx).ErrType = ErrType.ToString()
        ErrList(idx).ErrSheet = ladderSheetName(ErrSheetType)
        ErrList(idx).ErrRowNo = ErrRowNo
        ErrList(idx).ErrColNo = ErrColNo
        ErrList(idx).ErrKey = ErrKey
        ErrList(idx).ErrMassage = strErrMsg

        Return True
    End Function

    ''' <summary>
    ''' Works like AddErrListNimonicc but stores a line number instead of a sheet, row and column.
    ''' </summary>
    Public Shared Function AddErrListCompile(ByRef ErrList() As COMP_ERROR_DATA, ByVal ErrKey As String, ByVal ErrNo As Integer, Optional ByVal ErrType As Integer = 0) As Boolean

        Dim idx As Integer
        Dim strErrMsg As String

        idx = 0
        strErrMsg = String.Empty

        strErrMsg = CNVErrMessage.GetErrMsgResource(ErrKey)
        If String.IsNullOrEmpty(strErrMsg) Then Return False

        If ErrList Is Nothing Then
            idx = 0
        Else
            idx = ErrList.Length
        End If

        ReDim Preserve ErrList(idx)

        ErrList(idx).ErrType = ErrType.ToString()
        ErrList(idx).ErrLineNo = ErrNo
        ErrList(idx).ErrKey = ErrKey
        ErrList(idx).ErrMassage = strErrMsg

        Return True
    End Function

#End Region

#Region "特定エラーチェック済み"

    '// CheckProgram専用の重複登録チェック

    '    ;機能       : 二重出力命令に対する防止機能
    '    ;関数名称   : isNotDoubleCmd
    '    ;戻り値     : True:チェック通過 False:チェックエラー
    '    ;機能説明   : 二重出力命令(OUT,SET,RST,TIM,CLK,SKC,JOMPCL,EI,DI)対する防止機能

    Private Function isNotDoubleCmd(ByRef errNimonicc() As Nimonicc_ERROR_DATA, ByVal AllLadCampasData() As LadderClass, ByVal CmdNoList As List(Of Integer), ByVal _OptionValue As Integer, ByVal RegType As InputRegisterType, ByVal ErrKeyName As String) As Boolean

        '変数宣言 Begin=====================================================
        Dim registerNameList As List(Of String)
        Dim cmdInfo As TS_LADDER_COMMAND?

        ' Register names seen so far, shared across all canvases, so a duplicate on another sheet
        ' is still found.
        registerNameList = New List(Of String)

        ' Every cell is resolved to its core command, so each cell of a multi-cell command is
        ' tested against the core's number and its own register name.
        cmdInfo = Nothing

        'スプレッドシートの要素の数だけ繰り返す
        For CampasNo As Integer = 0 To AllLadCampasData.Length - 1
            'スプレッドシートの行の数だけ繰り返す
            For RowNo As Integer = 0 To UBound(AllLadCampasData(CampasNo).CellInfo, 1)
                'スプレッドシートの列の数だけ繰り返す
                For ColNo As Integer = 0 To UBound(AllLadCampasData(CampasNo).CellInfo, 2)
                    'スプレッドシートの要素からコアCMDのラダーコマンド情報を取得する
                    cmdInfo = Me.GetCoreCommandInfo(AllLadCampasData(CampasNo), RowNo, ColNo)

                    '// ラダー情報が特定できなかった場合は無視
                    If IsNothing(cmdInfo) Then
                        ' Cells with no resolvable command, such as empty cells, are skipped.
                        Continue For
                    End If

                    'Listオブジェクトに該当のコマンド番号がセットされていれば
                    If CmdNoList.IndexOf(cmdInfo.Value.CmdNo) <> -1 Then
                        'Listオブジェクトに該当のレジスター名がなければ
                        If AllLadCampasData(CampasNo).CellInfo(RowNo, ColNo).RegType = RegType Then
                            ' The first use of a register name is recorded. Any later cell with
                            ' the same name, a listed command and a matching register type becomes
                            ' an error entry whose ErrType is the option value.
                            If registerNameList.IndexOf(AllLadCampasData(CampasNo).CellInfo(RowNo, ColNo).regesterName) = -1 Then
                                'Listオブジェクトにレジスタープロパティを追加する
                                registerNameList.Add(AllLadCampasData(CampasNo).CellInfo(RowNo, ColNo).regesterName)
                            Else
                                'エラーリストに追加
                                AddErrListNimonicc(errNimonicc, ErrKeyName, CampasNo, RowNo, ColNo, _OptionValue)

                                ' Option value 0 makes the first duplicate fatal. Any other value
                                ' records it and keeps scanning.
                                If _OptionValue = 0 Then Return False

                            End If
                        End If
                    End If
                Next
            Next
        Next

        ' True is also returned when non-fatal duplicate entries were added.
        Return True
    End Function

#End Region

#End Region

End Class

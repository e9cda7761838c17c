' Implements the ladder-editing interface for the host: it turns compiled data back into ladder
' canvas sheets, passes editor requests to the ladder form, shows message boxes titled by style,
' and prints the ladder over several pages. Printing is a state machine kept in shared fields.
' Print_Init resets the state, then GetPrintPage is called once per page. It works through the
' ladder canvas sheets, then the burn-out table, then the constant-register table, and sets
' HasMorePages until the last section is done. The fields printPage, printedCampasRowCount,
' LadderBitMap, printedLadderRowCount, printedHeight and blnLoopflg carry progress from one page
' to the next.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class Base
    Implements L5A_MNG.IL5A_LAD


#Region "Memver"

    '画面メンバー

    '起動元
    '作成中データ

    'ラダー印刷用

#End Region

#Region "Event"

#End Region

#Region "Properties"
#End Region

#Region "Method"

    ''' <summary>
    ''' LadderCampasData is both input and output. Its StepNum values and, for custom ladders, its
    ''' names are read before the call. On success its sheets are replaced in place. Any False
    ''' return happens before the array is written, so the caller's data is unchanged on failure.
    ''' </summary>
    Public Function IsConvCompDataToLadderCampasData(ByRef LadderCampasData() As IL5A_LAD.LadderClass, _
                                                     ByVal compData() As Byte, _
                                                     ByVal dllType As L5A_MNG.IL5A_Host.DLLType, _
                                                     ByVal ParaVer As String, _
                                                     ByVal _host As L5A_MNG.IL5A_Host, _
                                                     ByVal searchDLLType As IL5A_Host.DLLType, _
                                                     ByVal searchParaVer As String, _
                                                     ByVal RvsCompType As IL5A_LAD.RvsCompileType) As Boolean Implements L5A_MNG.IL5A_LAD.IsConvCompDataToLadderCampasData
        Dim RvsCompMess() As String = Nothing
        Dim rtnMsg As String
        'カスタムラダー
        Dim CustomLadderDic As New Hashtable
        Dim CustomLadderQ As New Queue(Of CustomLadderCommand)

        ' The queue must be built from the caller's canvas before the reverse compile, because
        ' ConvRvsCompile receives it along with the dictionary it fills.
        If RvsCompType = IL5A_LAD.RvsCompileType.FROM_CUSTOMLADDER Then
            CustomLadderQ = GetCustomLadderQueueFromCampassData(LadderCampasData)
        End If
        If Not LadderConvert.ConvRvsCompile(RvsCompMess, compData, dllType, ParaVer, _host, searchDLLType, searchParaVer, RvsCompType, CustomLadderDic, CustomLadderQ, _l5AStatus.HasSystemdata) Then
            Return False
        End If

        ' For custom-ladder input there are two early exits. No custom entries found returns True
        ' with the canvas untouched. Matching entries already in the canvas only get their names
        ' replaced. Any other case falls through and rebuilds every sheet from the mnemonic file.
        If RvsCompType = IL5A_LAD.RvsCompileType.FROM_CUSTOMLADDER Then
            If 0 < CustomLadderDic.Count Then
                If checkExistCustomLadderINCanvasData(LadderCampasData, CustomLadderDic) Then
                    replaceCustomLadderName(LadderCampasData, CustomLadderQ)
                    Return True
                End If
            Else
                Return True
            End If
        End If

        Dim tempLadderData As New L5A_MNG.IL5A_LAD.L5A_DataLadder
        Dim tempReverseModel As L5A_MNG.IL5A_Host.FolderInfo = New L5A_MNG.IL5A_Host.FolderInfo
        ' The mnemonic text is read from a fixed file name inside the temp folder of a freshly
        ' created FolderInfo.
        Dim ldFilePath As String = System.IO.Path.Combine(tempReverseModel.TempFolder, "Nimonicc.txt")

        ' 逆コンパイル元がカスタムラダーの場合、置換え後のニーモニックで新たに逆コンパイル
        Dim convertReverseNimonicc As New ConvertRvsNimonicc(dllType, ParaVer)
        'Reverseモデルから読込
        rtnMsg = convertReverseNimonicc.GetLadderData(ldFilePath, tempLadderData.LadderCampasData)

        ' A non-empty message from GetLadderData means the read failed.
        If Not rtnMsg.Equals(String.Empty) Then
            Return False
        End If

        ' 変換コマンドに禁止コマンドが含まれていないか確認する（逆コンパイルデータ内にCPがある かつ　SYS_CP=1）
        If RvsCompType = IL5A_LAD.RvsCompileType.DEFAULT And _l5AStatus.HasSystemdata Then
            Dim useCP As Boolean = CBool(_l5a_dataSystem.SYSCODE_STD.SYS_CP = 1)
            If Not CheckCPCommand(tempLadderData.LadderCampasData, useCP) Then
                Return False
            End If
        End If

        ' Loops over the newly read sheets and indexes the caller's array by the same index, so
        ' the caller's array must be at least as long. Each new sheet takes the caller's StepNum
        ' before a clone of it replaces the caller's entry.
        For i As Integer = 0 To tempLadderData.LadderCampasData.Length - 1
            tempLadderData.LadderCampasData(i).StepNum = LadderCampasData(i).StepNum
            LadderCampasData(i) = DirectCast(tempLadderData.LadderCampasData(i).Clone(), L5A_MNG.IL5A_LAD.LadderClass)
        Next
        Return True
    End Function

    Public Sub ChangeImeMode() Implements L5A_MNG.IL5A_LAD.ChangeImeMode
        Dim setMode As ImeMode = ImeMode.On
        ' IME is disabled when the status flag asks for it; otherwise it is switched on.
        If _l5AStatus.DisableImeMode Then
            setMode = ImeMode.Disable
        End If
        _ladderForm.SetIMEMode(setMode)

    End Sub

    Public Sub ChangePrivateFunction() Implements L5A_MNG.IL5A_LAD.ChangePrivateFunction

    End Sub

    ''' <summary>
    ''' Returns True only when CommandNo is one of the fixed values in the list. The list holds both
    ''' positive and negative numbers and is rebuilt on every call.
    ''' </summary>
    Public Shared Function IsSecondArgCmd(ByVal CommandNo As Integer) As Boolean
        '中央にコメントが表示される「第２引数に[か]を持つもの」
        Dim i As Integer() = {58, 1142, _
                              62, _
                              -200, -210, -220, -221, -222, -223, _
                              -230, -231, -232, -240, -241, -242, _
                              -250, -251, -252, -260, -261, -262, -263, _
                              -270, -271, -272, -273, -274, -275, -276, -277, _
                              -290, -291, -292, -293, -294, -295, -296, -297, _
                              -310}
        Return i.Contains(CommandNo)
    End Function

#Region "ニーモニック"

    ''' <summary>
    ''' Clears the system data, settings, status and the _nept reference. Members that use these
    ''' fields need them set again before the next use.
    ''' </summary>
    Public Sub InitLadderSetting() Implements L5A_MNG.IL5A_LAD.InitLadderSetting

        '開いている異常をクリアする
        _l5a_dataSystem = Nothing
        _ladderSetting = Nothing
        _l5AStatus = Nothing
        _nept = Nothing

        'オートクリエイトした場合、ファイルを消す
        deleteAutoCreateCustomLadderFiles()

    End Sub

    Public Sub SaveProperty() Implements L5A_MNG.IL5A_LAD.SaveProperty
        _host.SaveProperty()
    End Sub

    Public Function SelectedGridCell(ByVal type As Integer, ByVal row As Integer, ByVal column As Integer) As Boolean Implements L5A_MNG.IL5A_LAD.SelectedGridCell
        ' The integer type is cast to the form's sheetType enum without a range check.
        Return _ladderForm.SelectedGridCell(CType(type, sheetType), row, column)
    End Function

    Public Sub GridLadderRefresh() Implements L5A_MNG.IL5A_LAD.GridLadderRefresh
        ' Row numbers are redrawn before the grid repaints so the repaint shows them.
        _ladderForm.DrawRowNo()
        _ladderForm.GridLadder.Refresh()
    End Sub

    Public Sub CallSetUndoData() Implements L5A_MNG.IL5A_LAD.CallSetUndoData
        _ladderForm.SetUndoData(True, True)
    End Sub

    Public Sub UpdateModified() Implements L5A_MNG.IL5A_LAD.UpdateModified
        ' Does nothing when no ladder data is loaded.
        If Not IsNothing(_LadderData) Then
            _LadderData.Modified = True
        End If
    End Sub

#Region "コンボボックスの表示"
#End Region

#Region "ペインの表示、非表示イベント"
#End Region
#Region "パレットとペン先"
    ''' <summary>
    ''' Splits the "@"-separated list and returns entry sno - Low with single quotes removed. For
    ''' example, "'A'@'B'@'C'" with sno 11 and Low 10 gives index 1, so the result is B. A negative
    ''' or too-large index, or an empty list, gives an empty string.
    ''' </summary>
    Private Function GetDispSelection(ByVal dispselection As String, ByVal sno As Integer, ByVal Low As Integer) As String
        Dim rtn As String = String.Empty
        Dim bufSelection As String = dispselection
        Dim sn As Integer = sno - Low
        If sn < 0 Then Return rtn
        If Not String.IsNullOrEmpty(bufSelection) Then
            Dim tmp() As String = Split(bufSelection, "@")
            If tmp.Length > sn Then
                rtn = tmp(sn).Replace("'", String.Empty)
            End If
        End If
        Return rtn
    End Function

    Public Sub SelectCmdPaletteNo(ByVal index As Integer)
        _ladderForm.SelectCmdPaletteNo(index)
    End Sub

    ''' <summary>
    ''' 画面でのメッセージボックス
    ''' </summary>
    Public Function NeptuneMsgBox(ByVal Prompt As String, ByVal Buttons As MsgBoxStyle) As MsgBoxResult Implements L5A_MNG.IL5A_LAD.NeptuneMsgBox
        Dim Title As String = String.Empty
        Dim SysCmt As Boolean = False
        ' "@CRLF@" markers in resource text become real line breaks.
        Prompt = Prompt.Replace("@CRLF@", vbCrLf)
        ' The title comes from the MsgBoxStyle icon bits: 16 is Critical, 32 is Question, and
        ' Exclamation is 48, which sets both. Critical alone gives TITLE_C and Question alone
        ' gives TITLE_Q. Exclamation sets SysCmt at the first test and then gets TITLE_E. The
        ' Information bit (64) is tested last, so it overrides. With no icon bit the title stays
        ' empty.
        If CInt(Buttons) And 16 Then
            '警告
            Title = My.Resources.MSGBOX_TITLE_C
            SysCmt = True
        End If
        If CInt(Buttons) And 32 Then
            If Not SysCmt Then
                Title = My.Resources.MSGBOX_TITLE_Q
            Else
                Title = My.Resources.MSGBOX_TITLE_E
            End If
        End If
        If CInt(Buttons) And 64 Then
            Title = My.Resources.MSGBOX_TITLE_I
        End If
        Return MsgBox(Prompt, Buttons, Title)
    End Function
#End Region

#Region "印刷"
    ''' <summary>
    ''' Must be called before the first GetPrintPage of a job. It restarts at the first canvas sheet
    ''' with no cached bitmap and zero progress.
    ''' </summary>
    Public Sub Print_Init() Implements IL5A_LAD.Print_Init
        PrintType = PrintingLadderType.LadderCampasData
        printPage = 0
        printedCampasRowCount = 0
        LadderBitMap = Nothing
        printedLadderRowCount = 0
        printedHeight = 0.0F

        'フォントの設定
        Dim tempForm As New LadderForm()
        Font_Header = New Font(tempForm.Font.Name, HEADER_FONT_SIZE, FontStyle.Regular)
        Font_DataArea = New Font(tempForm.Font.Name, DATA_AREA_FONT_SIZE, FontStyle.Regular)
        tempForm.Dispose()

    End Sub

    ''' <summary>
    ''' Prints one page of whatever section PrintType points to and sets e.HasMorePages. The ladder
    ''' section gets its bottom limit as PageBounds.Height - footerStart. The burn-out and constant
    ''' tables get footerStart directly as their bottom.
    ''' </summary>
    Public Sub GetPrintPage(ByVal CloneWorkdata As L5A_MNG.IL5A_LAD.L5A_DataLadder, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal headerEnd As Integer, ByVal footerStart As Integer) Implements L5A_MNG.IL5A_LAD.GetPrintPage
        ' Body content starts below the header text band: headerEnd plus LADDER_HEDDER_HEIGHT.
        Dim printableClient As Integer = headerEnd + LADDER_HEDDER_HEIGHT           '出力可能領域

        '最下位が未使用なら
        'ヘッダーは必ず追加
        'ヘッダーはFooter以下には追加できない

        Dim printEndPosition As Integer = e.PageBounds.Height - footerStart
        Dim marginLeft As Integer = e.MarginBounds.X + NextPrintBlank
        ' The right margin is pulled in 90 units from the margin box's right edge, and
        ' right-aligned header text ends there.
        Dim marginRight As Integer = marginLeft + e.MarginBounds.Width - 90


        '既存ヘッダー
        Dim LadderHeader() As String = GetLadderHeader(PrintType, CloneWorkdata.ProgramName)

        'ヘッダー(上半分)は必ず描く描く
        PrintLadderHeader(e, LadderHeader(0), LadderHeader(1), marginLeft, marginRight, headerEnd)

        '印刷の内容
        Dim rtn As Boolean = False
        Select Case PrintType

            Case PrintingLadderType.LadderCampasData
                rtn = PrintLadderCampas(CloneWorkdata, e, printableClient, printEndPosition, marginLeft, marginRight)

            Case PrintingLadderType.BurnOutData
                rtn = PrintBurnOut(CloneWorkdata.BurnOutData, e, printableClient, footerStart, marginLeft, marginRight, printedHeight)

            Case PrintingLadderType.ConstRegisterData
                rtn = PrintConstData(CloneWorkdata.ConstRegister, e, printableClient, footerStart, marginLeft, marginRight, L5A_DataSystem.PARA_VER)

        End Select
        '改ページがある、または新しい内容を印刷する場合
        If PrintType = PrintingLadderType.BurnOutData And Not rtn Then
            ' Adding 1 moves from BurnOutData to ConstRegisterData, which relies on that enum
            ' order.
            PrintType += 1
            LadderHeader = GetLadderHeader(PrintType, CloneWorkdata.ProgramName)
            Dim writeHeaderTop As Single = printedHeight + NextPrintBlank
            PrintLadderHeader(e, LadderHeader(0), LadderHeader(1), marginLeft, marginRight, writeHeaderTop)
            '定数の印刷
            rtn = PrintConstData(CloneWorkdata.ConstRegister, e, printableClient, footerStart, marginLeft, marginRight, L5A_DataSystem.PARA_VER, printedHeight - headerEnd + (LineHeight * 1.5))
        End If

        ' True means the current section still has rows left, so the next page continues the same
        ' PrintType.
        If rtn Then
            e.HasMorePages = True
        Else
            If PrintType = PrintingLadderType.ConstRegisterData Then
                e.HasMorePages = False
            Else

                ' After the ladder sheets finish, the burn-out section is skipped for the three
                ' listed series. PrintType is then raised twice, going straight to
                ' ConstRegisterData. Otherwise the next page starts the next section.
                Dim pDLLType As L5A_MNG.IL5A_Host.DLLType = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(L5A_DataSystem.GetModel(), L5A_DataSystem.GetSYS_TYPE1())
                Dim noPrintTypeList As New List(Of L5A_MNG.IL5A_Host.DLLType)(New L5A_MNG.IL5A_Host.DLLType() _
                                          {L5A_MNG.IL5A_Host.DLLType.L5A1_TYPE0, _
                                           L5A_MNG.IL5A_Host.DLLType.L5A1_TYPE2, _
                                           L5A_MNG.IL5A_Host.DLLType.L5A1_TYPE4})

                If noPrintTypeList.Contains(pDLLType) And PrintType = PrintingLadderType.LadderCampasData Then
                    PrintType += 1
                End If
                PrintType += 1
                e.HasMorePages = True
            End If
        End If


    End Sub
    ''' <summary>
    ''' Returns {left text, right text} for the page header. In the ladder case it also increments
    ''' printSheetPageNo, which numbers the pages within a sheet. GetPrintPage calls it once per
    ''' ladder page, and PrintLadderCampas resets the count to 0 when a sheet ends.
    ''' </summary>
    Private Function GetLadderHeader(ByVal printingType As PrintingLadderType, ByVal LadderProgramName As String) As String()
        Dim rtnString() As String = New String(1) {}
        Select Case printingType
            Case PrintingLadderType.LadderCampasData
                '印刷単位で「プログラム名」を表示
                rtnString(0) = Replace(My.Resources.PRINT_LADDERNAME, "@LADDER_NAME@", LadderProgramName)

                'プログラムごと番号
                printSheetPageNo += 1
                ' The right text is the current sheet's name followed by its page number within
                ' that sheet.
                rtnString(1) = sheetName(printPage) & Space(1) & Replace(My.Resources.PRINT_PAGE, "@COUNT@", printSheetPageNo.ToString())

            Case PrintingLadderType.BurnOutData
                ' The burn-out header takes its text from the caption of a temporary form, which
                ' is disposed at once.
                Dim info As New BurnOutInfoForm()
                'ラダー上部領域には「BURN OUTの状態」

                rtnString(0) = info.Text
                info.Dispose()

                rtnString(1) = Replace(My.Resources.PRINT_LADDERNAME, "@LADDER_NAME@", LadderProgramName)

            Case PrintingLadderType.ConstRegisterData

                '印刷単位で「定数」を表示
                rtnString(0) = My.Resources.Constant

                '印刷単位で「プログラム名」を表示
                rtnString(1) = Replace(My.Resources.PRINT_LADDERNAME, "@LADDER_NAME@", LadderProgramName)
        End Select
        Return rtnString
    End Function

    ''' <summary>
    ''' Draws the left text at marginLeft. The right text is measured and placed so that it ends at
    ''' marginRight. For example, marginRight 700 and a measured width of 120 give x = 580.
    ''' </summary>
    Private Sub PrintLadderHeader(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                           ByVal printLeftStr As String, ByVal printRightStr As String, _
                           ByVal marginLeft As Integer, ByVal marginRight As Integer, _
                           ByVal HedderWriteHeight As Single)

        e.Graphics.DrawString(printLeftStr, Font_Header, HedderBrush, marginLeft, HedderWriteHeight)

        Dim textSize As Size = TextRenderer.MeasureText(printRightStr, Font_Header)
        Dim x As Integer = marginRight - textSize.Width
        e.Graphics.DrawString(printRightStr, Font_Header, HedderBrush, x, HedderWriteHeight)
    End Sub

    ''' <summary>
    ''' Prints as many rows of sheet printPage as fit and returns True while more is left in this
    ''' sheet or in later sheets. It returns False only after the last sheet is finished. A new
    ''' LadderForm is built and disposed for every page.
    ''' </summary>
    Private Function PrintLadderCampas(ByVal CloneWorkdata As L5A_MNG.IL5A_LAD.L5A_DataLadder, _
                              ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                              ByVal HedderHeight As Integer, ByVal FooterHeight As Integer, _
                              ByVal marginLeft As Integer, ByVal marginRight As Integer) As Boolean


        _ladderPrintForm = New LadderForm
        _ladderPrintForm.HOST = Host
        _ladderPrintForm.MyOwner = Me
        _ladderPrintForm.LadderCampasData = CloneWorkdata.LadderCampasData

        _ladderPrintForm.FormType = LadderForm.ShowFormType.LadderProgramForm

        Dim imageVerticalScale As Double
        '内容の有無
        Dim LadderCampasDataHasValue(CloneWorkdata.LadderCampasData.Length - 1) As Boolean
        ' A sheet counts as empty when MaxInputRow() is 0. An empty sheet is still printed as one
        ' ruled row.
        For i As Integer = 0 To CloneWorkdata.LadderCampasData.Length - 1
            If CloneWorkdata.LadderCampasData(i).MaxInputRow() = 0 Then
                LadderCampasDataHasValue(i) = False
            Else
                LadderCampasDataHasValue(i) = True
            End If
        Next

        '印刷する
        Dim printRowCount As Integer = 0                'シートの有効行数（ラダーシートに記述がある行数）
        Dim LadderRowCount As Integer                    '印刷するラダーセットの行数

        _ladderPrintForm.SelectSheetType = printPage
        If Not LadderCampasDataHasValue(printPage) Then
            printRowCount = 1   'シートに記載がない場合は１行で罫線を描く
        Else
            printRowCount = CloneWorkdata.LadderCampasData(printPage).MaxInputRow()
        End If

        '準備：ラダーセット全体の画像を取得する
        If IsNothing(LadderBitMap) Then
            LadderBitMap = GetLadderCampasImage(_ladderPrintForm, printedCampasRowCount, printRowCount)
        End If

        ' Ratio of image width to printable width, used to scale the image. For example, a
        ' 1400-pixel-wide image over 700 units gives 2.0.
        imageVerticalScale = LadderBitMap.Width / (marginRight - marginLeft)

        '印刷したい行数を取得
        LadderRowCount = GetPrintRowCount(e, _ladderPrintForm, _ladderPrintForm.LadderCampasData(_ladderPrintForm.SelectSheetType), printedCampasRowCount, printRowCount, imageVerticalScale, HedderHeight, FooterHeight)
        '印刷する
        LadderPrintPage(e, printedCampasRowCount, LadderRowCount, LadderBitMap, _ladderPrintForm.GridLadder.Rows(0).Height, imageVerticalScale, HedderHeight, marginLeft, marginRight)

        ' Progress within the sheet persists in the field so the next page starts at the first
        ' unprinted row.
        printedCampasRowCount += LadderRowCount

        _ladderPrintForm.Dispose()

        '同じシートで書くのが終わっていたらシートを改める
        If printedCampasRowCount >= printRowCount Then
            'シートを改める
            '印刷するシートがなくなった時点で終了
            Dim workNewPage As Integer = -1
            If printPage < CloneWorkdata.LadderCampasData.Length - 1 Then
                workNewPage = printPage + 1
            Else
                workNewPage = -1
            End If

            printedCampasRowCount = 0
            printSheetPageNo = 0

            LadderBitMap = Nothing

            If workNewPage = -1 Then        'もう新しいシートがなかったらやめる
                printPage = 0
                Return False
            End If
            printPage = workNewPage

            Return True
        End If
        Return True
    End Function

    ''' <summary>
    ''' Builds a two-column table with one row per burn-out input: a name column and a terminal
    ''' column, both centred. It has no header row and no column-width string, and it reports
    ''' through WriteHeight where the table ended.
    ''' </summary>
    Private Function PrintBurnOut(ByVal BurnOutData() As Integer, _
                          ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                          ByVal HedderHeight As Integer, ByVal FooterStart As Integer, _
                          ByVal marginLeft As Integer, ByVal marginRight As Integer, _
                          Optional ByRef WriteHeight As Single = 0.0F) As Boolean

        Dim BurnOutname() As String = {My.Resources.BurnOutLoop1PV, _
                                       My.Resources.BurnOutLoop1RSP, _
                                       My.Resources.BurnOutLoop2PV, _
                                       My.Resources.BurnOutLoop2RSP}

        '単ループか2ループか？
        Dim loop_cnt As Integer = 0
        ' CTLMD 4 or 11 gives 4 rows and any other value gives 2. SYS_MODEL 6 or 7 then overrides
        ' this to 3. BurnOutData must hold at least that many entries.
        If _l5a_dataSystem.CTLMD = 4 Or _l5a_dataSystem.CTLMD = 11 Then
            loop_cnt = 4 '2ループ
        Else
            loop_cnt = 2 '1ループ
        End If
        If _l5a_dataSystem.SYSCODE_STD.SYS_MODEL = 7 Or _l5a_dataSystem.SYSCODE_STD.SYS_MODEL = 6 Then '標準18系、退避
            loop_cnt = 3
        End If

        Dim dispBurnOut(loop_cnt - 1, 1) As String
        '2ループかを調査する Sys_CTLMD
        For hp As Integer = 0 To UBound(dispBurnOut, 1)
            dispBurnOut(hp, 0) = BurnOutname(hp)
            dispBurnOut(hp, 1) = GetCheckBurnOutName(BurnOutData(hp))     'Masking
        Next

        Dim ShowPlaces(UBound(dispBurnOut, 2)) As ShowPlace
        ShowPlaces(0) = ShowPlace.CenterPlace
        ShowPlaces(1) = ShowPlace.CenterPlace


        Return PrintData(dispBurnOut, ShowPlaces, False, 2, e, HedderHeight, FooterStart, marginLeft, marginRight, String.Empty, WriteHeight)
    End Function

    ''' <summary>
    ''' Reads bits 0 to 4 of LoopData, lowest first, and joins the matching terminal names with
    ''' spaces. For example, 5 (binary 101) gives PV1 and IN3. Bit 3 maps to an empty string, higher
    ''' bits are ignored, and no set bit gives the no-check text.
    ''' </summary>
    Private Function GetCheckBurnOutName(ByVal LoopData As Integer) As String
        Dim BurnOutTerminal() As String = {My.Resources.BurnOutTerminalPV1, _
                                           My.Resources.BurnOutTerminalRSP, _
                                           My.Resources.BurnOutTerminalIN3, _
                                           String.Empty, _
                                           My.Resources.BurnOutTerminalIN4}

        Dim rtnString As String = String.Empty

        For bit As Integer = 0 To UBound(BurnOutTerminal)
            If (LoopData And 1) = 1 Then      'Bit判定
                If Not String.IsNullOrEmpty(rtnString) Then
                    rtnString += Space(1)
                End If
                rtnString += BurnOutTerminal(bit)
            End If
            LoopData = LoopData >> 1    'ビット移動
        Next

        If String.IsNullOrEmpty(rtnString) Then
            rtnString = My.Resources.BurnOutTerminalNoCheck
        End If

        Return rtnString
    End Function


    ''' <summary>
    ''' Builds a three-column table. Row 0 is the header and each constant adds one row: parameter
    ''' name, value, and decimal-place text. The table is printed with the header repeated on
    ''' continuation pages. The first constant's name sets the width of the first column.
    ''' </summary>
    Private Function PrintConstData(ByVal ConstData() As L5A_MNG.IL5A_LAD.L5A_DataLadder.ConstRegisterInfo, _
                          ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                          ByVal HedderHeight As Integer, ByVal FooterStart As Integer, _
                          ByVal marginLeft As Integer, ByVal marginRight As Integer, ByVal paraVer As String, _
                          Optional ByVal AddPrintHeight As Single = 0.0F) As Boolean

        Dim dispConst(ConstData.Length, 2) As String

        dispConst(0, 0) = String.Empty
        dispConst(0, 1) = My.Resources.Constant
        dispConst(0, 2) = My.Resources.DecimalPlace


        Dim disp_koumoku As String

        For hp As Integer = 1 To UBound(dispConst, 1)           'Masking
            disp_koumoku = String.Empty
            Host.PAR_GetParameterDetails(ConstData(hp - 1).ParamNo, disp_koumoku, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, L5A_DataSystem.PARA_VER)
            dispConst(hp, 0) = disp_koumoku
            ' The value uses a fixed-point format with DecimalPlace digits. For example, 1.5 with
            ' DecimalPlace 2 formats as "F2", giving 1.50.
            dispConst(hp, 1) = ConstData(hp - 1).Data.ToString("F" & ConstData(hp - 1).DecimalPlace.ToString())

            Dim disp_set() As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.SelectionItem
            disp_set = GetConstComboBoxList(ConstData(hp - 1).ParamDNo)
            ' DecimalPlace is used as an index into the parameter's selection list, so the list
            ' must have that many entries.
            dispConst(hp, 2) = LL50ACommon.GetSeletionDispString(disp_set(ConstData(hp - 1).DecimalPlace).Item, disp_set(ConstData(hp - 1).DecimalPlace).DispItem)
        Next

        Dim ShowPlaces(UBound(dispConst, 2)) As ShowPlace
        ShowPlaces(0) = ShowPlace.CenterPlace
        ShowPlaces(1) = ShowPlace.RightPlace
        ShowPlaces(2) = ShowPlace.CenterPlace

        Return PrintData( _
                        dispConst, _
                        ShowPlaces, _
             True, 3, _
             e, _
             HedderHeight + AddPrintHeight, _
             FooterStart, _
             marginLeft, _
             marginRight, _
             dispConst(1, 0))
    End Function

    ''' <summary>
    ''' 「パラメータ名」「値」などの項目を印刷する
    ''' </summary>
    Private Function PrintData(ByVal printLadderData As String(,), _
                               ByVal showPlaces() As ShowPlace, _
                               ByVal isDataHedder As Boolean, _
                               ByVal columnCount As Integer, _
                               ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                               ByVal HedderHeight As Single, ByVal FooterStart As Integer, _
                               ByVal marginLeft As Integer, ByVal marginRight As Integer, _
                               ByVal colHedder As String, Optional ByRef WriteHeight As Single = 0.0F _
                               ) As Boolean


        '印刷する
        Dim writeStartWidth As Single = marginLeft          '印刷を開始するX座標
        ' Start_Write_Width is the x position where the evenly split data columns begin.
        Dim Start_Write_Width As Single                     '印刷する幅
        Dim writeStartHeight As Single = HedderHeight        '印刷を開始するY座標
        Dim WriteEndWidth As Single = marginRight           '印刷を終了するX座標
        Dim WriteEndHeight As Single = FooterStart           '印刷を終了するY座標
        Dim PrintRowCount As Integer = 0                    '印刷した行数を示す
        Dim printLadderDataIndex As String(,) = Nothing     '印刷データ格納
        Dim writeWidth As Single                         '印刷幅
        Dim CellWidth_ColEtc As Single                     'データ2列の1行幅

        '最小幅を計算
        Start_Write_Width = writeStartWidth + GetDataStrWidth(colHedder, e)
        CellWidth_ColEtc = 0

        ' With a column-header string, the first column is that text's width plus 20, and the rest
        ' of the width is split over columnCount - 1 columns. For example, marginLeft 50, text
        ' width 130 and marginRight 750 give a start of 200 and two columns of 275. Without the
        ' string, the remaining width is split over all columns.
        If Not String.IsNullOrEmpty(colHedder) Then
            Start_Write_Width += 20
            CellWidth_ColEtc = (WriteEndWidth - Start_Write_Width) / (columnCount - 1)
        Else
            CellWidth_ColEtc = (WriteEndWidth - Start_Write_Width) / columnCount
        End If

        '印刷処理開始
        With e.Graphics
            Try
                '区切り線の印刷
                .DrawLine(Pens.Black, writeStartWidth, writeStartHeight, WriteEndWidth, writeStartHeight)

                '指定行数を描画する
                Do
                    writeWidth = LineHeight * PrintRowCount
                    WriteHeight = writeStartHeight + writeWidth


                    '既に印刷したヘッダーか判断
                    If blnLoopflg Then
                        blnLoopflg = False

                        'ヘッダー印刷
                        If isDataHedder Then

                            Dim tempData(UBound(printLadderData, 2)) As String
                            For i As Integer = 0 To UBound(printLadderData, 2)
                                tempData(i) = printLadderData(0, i)
                            Next
                            printLadderData = InsertStringArray(printLadderData, tempData, printedLadderRowCount)
                        End If
                    Else

                        ' Past the last row the table is complete. The shared counter is reset for
                        ' the next table and False is returned.
                        If printedLadderRowCount > UBound(printLadderData, 1) Then
                            'すべて印刷した場合
                            printedLadderRowCount = 0
                            Return False
                        End If
                    End If

                    '該当行の最大行数を取得(文字列を折り返す)
                    Dim MaxCol As Integer = GetMaxRowCnt(printLadderDataIndex, printLadderData, printedLadderRowCount, CellWidth_ColEtc, columnCount, e)
                    ' The whole wrapped row must fit. For example, LineHeight 20, start 100, 5
                    ' lines already used and a 2-line row give 240. If that reaches
                    ' WriteEndHeight, the row is not drawn, printedLadderRowCount stays put, and
                    ' the row prints first on the next page.
                    writeWidth = LineHeight * (PrintRowCount + MaxCol)
                    Dim tmpHeight As Single = writeStartHeight + writeWidth
                    '最下行を通過したらシートを改める
                    If tmpHeight >= WriteEndHeight Then
                        '改ページ
                        blnLoopflg = True
                        Return True
                    End If

                    For j As Integer = 0 To UBound(printLadderDataIndex, 2)
                        If j <> 0 Then
                            PrintRowCount += 1
                            writeWidth = LineHeight * PrintRowCount
                            WriteHeight = writeStartHeight + writeWidth
                        End If

                        Dim tempSize As Size
                        Dim x As Single
                        For i As Integer = 0 To UBound(printLadderDataIndex, 1)
                            tempSize = TextRenderer.MeasureText(printLadderDataIndex(i, j), Font_DataArea)
                            Dim align As StringFormat = LeftAlign
                            x = GetPrint_X(showPlaces, tempSize.Width, i, CellWidth_ColEtc, isDataHedder, Not String.IsNullOrEmpty(colHedder), marginLeft, Start_Write_Width)
                            ' Each line is drawn vertically centred near the middle of its line
                            ' band, with x set by the column's alignment.
                            e.Graphics.DrawString(printLadderDataIndex(i, j), Font_DataArea, Brushes.Black, x, WriteHeight + 10 - Font_DataArea.Height / 2, align)
                        Next
                    Next
                    ' The bottom rule goes under the last line of the row before moving on to the
                    ' next source row.
                    e.Graphics.DrawLine(Pens.Black, writeStartWidth, WriteHeight + LineHeight, WriteEndWidth, WriteHeight + LineHeight)
                    PrintRowCount += 1
                    printedLadderRowCount += 1

                Loop

            Catch ex As Exception
                ' Any exception during drawing ends this table: the counter is reset and False is
                ' returned.
                printedLadderRowCount = 0
                Return False

            Finally

                ' The Finally block runs on every exit, including page breaks and the end of the
                ' table. It closes the table at WriteHeight and draws the column separators and
                ' both side borders from the table top down to that height. WriteHeight is ByRef,
                ' so callers learn where the table ended.
                e.Graphics.DrawLine(Pens.Black, writeStartWidth, WriteHeight, WriteEndWidth, WriteHeight)

                '各項目の分割線の印刷
                Dim startIndex As Integer = 0
                Dim moveNum As Integer = 0
                ' Without a first-column offset, separators are drawn at column indices 1 to
                ' columnCount - 1. With the offset, they are drawn at 0 to columnCount - 2, and
                ' index 0 is the right edge of the first column. In the three-column example
                ' above, that puts lines at x = 200 and 475.
                If writeStartWidth = Start_Write_Width Then
                    startIndex = 1
                    moveNum = columnCount - 1
                Else
                    startIndex = 0
                    moveNum = columnCount - 2
                End If

                For hp As Integer = startIndex To moveNum
                    e.Graphics.DrawLine(Pens.Black, Start_Write_Width + CellWidth_ColEtc * hp, writeStartHeight, Start_Write_Width + CellWidth_ColEtc * hp, WriteHeight)
                Next

                '両端罫線
                e.Graphics.DrawLine(Pens.Black, writeStartWidth, writeStartHeight, writeStartWidth, WriteHeight)
                e.Graphics.DrawLine(Pens.Black, WriteEndWidth, writeStartHeight, WriteEndWidth, WriteHeight)

            End Try
        End With
    End Function

#End Region

    ''' <summary>
    ''' Returns a new array one row longer, with InsertData at InsertIndex and every later row
    ''' shifted down by one. For example, rows A, B, C with index 1 become A, Insert, B, C. The base
    ''' array is not modified.
    ''' </summary>
    Private Function InsertStringArray(ByVal baseStringArray As String(,), ByVal InsertData() As String, ByVal InsertIndex As Integer) As String(,)
        Dim addIndex As Integer
        Dim tempStringArray As String(,) = New String(UBound(baseStringArray, 1) + 1, UBound(baseStringArray, 2)) {}

        addIndex = 0
        For i As Integer = 0 To UBound(baseStringArray, 1)
            If i = InsertIndex Then
                For j As Integer = 0 To UBound(baseStringArray, 2)
                    tempStringArray(i, j) = InsertData(j)
                Next
                addIndex = 1
            End If

            For j As Integer = 0 To UBound(baseStringArray, 2)
                tempStringArray(i + addIndex, j) = baseStringArray(i, j)
            Next
        Next
        Return tempStringArray
    End Function

#End Region

#End Region

End Class

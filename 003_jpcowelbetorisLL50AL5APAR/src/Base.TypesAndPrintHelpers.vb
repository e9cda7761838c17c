' Supplies the row-level helpers for printing and CSV export of parameter sheets, plus the SP
' graph scale structure and the grid enums. During a print page, CalcFitWidth wraps each row's
' text into per-column line arrays. CheckHeight then measures the tallest of those arrays and
' decides whether the row fits on the page. NextDataCheck, CheckParameterEnd and CheckGroupPrint
' move the sheet, menu, parameter and group counters forward, and DrawVerticalLine draws the
' frame. On a page break, the counters are saved into class fields (intWritedSCnt, gParaInfoSave
' and others) so the next PrintPage event resumes at the same row. For CSV output, PutTitle and
' PutHeader write lines into a string array through a shared ByRef index, and PutTitle fills
' _printSPGraphData, which later segments read.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class Base
    Implements IL5A_PAR

#Region " Private Field Variable "

    ''' <summary>
    ''' スケール情報の構造体型
    ''' </summary>
    Public Structure SPGraph
        Public Const SCALEOFFSET As Single = 0.05F
        ''' <summary>1:SINGLE,2:ITG,3:ITG2</summary>
        Public PTN_TYPE As Integer
        ''' <summary>上上限・下上限のスケール設定値。index=0:TSP1,index=1:TIME</summary>
        Public PRH() As Integer
        ''' <summary>上下限・下下限のスケール設定値。index=0:TSP1,index=1:TIME</summary>
        Public PRL() As Integer
        ''' <summary>目標温度のスケール設定値。index=0:TSP1,index=1:TSP2=1:TIME</summary>
        Public DP() As Integer
        ''' <summary>給水-1目標温度</summary>
        Public TSP1() As Integer
        ''' <summary>給水-2目標温度</summary>
        Public TSP2() As Integer
        ''' <summary>TIME</summary>
        Public TIME() As Integer
        ''' <summary>上上限＆上下限のスケール表示値（文字列）</summary>
        Public DispPRH() As String
        ''' <summary>上上限＆上下限のスケール表示値（文字列）</summary>
        Public DispPRL() As String
        ''' <summary>パターン間合算の描画文字数</summary>
        Public TotalDrawWidth As Integer
        ''' <summary>描画エリアの余白（上下または左右）</summary>
        Public DrawMargin As Single
        ''' <summary>上上限描画Y座標とSTARTの描画X座標</summary>
        Public PointPRH As PointF
        ''' <summary>上下限描画Y座標とEND(MIN)の描画X座標</summary>
        Public PointPRL As PointF
        ''' <summary>描画のX座標最小値</summary>
        Public DrawMinXPos As Single
        ''' <summary>スケール領域の高さ(index=0:TSP1,index=1:TSP2)</summary>
        Public DrawScaleHeight1 As Single
        ''' <summary>スケール領域の高さ(index=0:TSP1,index=1:TSP2)</summary>
        Public DrawScaleHeight2 As Single
        ''' <summary>スケール表示値の高さ</summary>
        Public DispScaleFontHeight As Single
        ''' <summary>TSP1存在を示すマーク([Y][N])</summary>
        Public Mark_TSP1 As String
        ''' <summary>TSP2存在を示すマーク([Y]/[N])</summary>
        Public Mark_TSP2 As String
        ''' <summary>TIME単位(hh または mm)</summary>
        Public TIMEUnit As String

        ''' <summary>
        ''' 構造体の初期化
        ''' 構造体をNewしたときに一緒に呼び出すこと
        ''' </summary>
        ''' <param name="Count">SP数</param>
        Public Sub Initialized(ByVal Count As Integer)
            ' These three hold fixed two-slot arrays (index 0 for TSP1, index 1 for TIME),
            ' whatever Count is.
            PRH = New Integer(1) {}
            PRL = New Integer(1) {}
            DP = New Integer(1) {}

            ' The per-SP arrays are sized to Count, so Count 0 gives empty arrays and IsEnabledSEG
            ' then returns False for every seg.
            TSP1 = New Integer(Count - 1) {}
            TSP2 = New Integer(Count - 1) {}
            TIME = New Integer(Count - 1) {}

            Dim idx As Integer
            ' Only TIME is preset to -1, which IsEnabledSEG reads as "step not used"; TSP1 and
            ' TSP2 start at 0. With Count=3, TIME becomes {-1,-1,-1}.
            For idx = 0 To TIME.Length - 1
                TIME(idx) = -1
            Next

            DispPRH = New String(1) {}
            DispPRL = New String(1) {}
        End Sub

        ''' <summary>
        ''' 二つのスケール幅を使用するかを示す。
        ''' True:２つのスケール幅を使用する（ITG2/ITG3)
        ''' </summary>
        Public Function EnabledLoop2() As Boolean
            Dim ret As Boolean

            ' True only for PTN_TYPE 2 or 3; a value of 1, or any other value, gives False.
            ret = (PTN_TYPE = 2 Or PTN_TYPE = 3)

            Return ret
        End Function

        ''' <summary>
        ''' STEPが有効である
        ''' </summary>
        Public Function IsEnabledSEG(ByVal seg As Integer) As Boolean
            Dim ret As Boolean = False

            ' A seg at or past the end of TIME returns False instead of indexing out of range;
            ' TIME must already exist, so Initialized has to run first.
            If TIME.Length > seg Then
                ret = (TIME(seg) > -1)
            End If

            Return ret
        End Function
    End Structure

    Public Structure CUSTOMDISP_GROUP
        Public KeyNames() As String
    End Structure

    Public Enum CellValidatingResult As Integer
        NoChange = 0
        OK = 1
        Canceled = 2
    End Enum

    ''' <summary>
    ''' Column indexes of the parameter grid: name, value, unit and D register, in that order.
    ''' </summary>
    Public Enum GridCol As Integer
        COL_NAME = 0
        COL_VALUE = 1
        COL_UNIT = 2
        COL_DREGI = 3
    End Enum

#End Region

#Region " Public Field Variable "

#End Region

#Region " Protected Field Variable "

    '印刷制御用（前回書き込み終わったデータ位置)

    '最大行数
    '最大制御対象パラメータインデックス

    'システム情報

#End Region

#Region " Private Field Variable 2 "

    '前ページのデータ類を保存する

#End Region

#Region "Private Method"

    ''' <summary>
    ''' 区切り線描画
    ''' </summary>
    Private Sub getPrintPage_DrawVerticalLine(ByVal printingSPPTN As Integer, ByVal systemFlg As Boolean, ByVal x0 As Single, ByVal x2 As Single,
                                              ByVal x3 As Single, ByVal x4 As Single, ByVal x5 As Single, ByVal y As Single, ByVal Height As Single,
                                              ByVal Width As Single, ByVal RowHeght As Single, ByRef e As System.Drawing.Printing.PrintPageEventArgs)

        '区切り線
        If printingSPPTN <= 1 Then
            ' Only pages with printingSPPTN of 0 or 1 get the outer frame and column dividers; SP
            ' pattern pages above 1 draw nothing here. Each divider runs from y down to the
            ' absolute coordinate RowHeght.
            e.Graphics.DrawRectangle(Pens.Black, x0, y, Width, Height)

            ' System rows have two columns and one divider at x5; parameter rows have four columns
            ' (mark, name, data, unit) split at x2, x3 and x4.
            If systemFlg Then
                e.Graphics.DrawLine(Pens.Black, x5, y, x5, RowHeght)
            Else
                e.Graphics.DrawLine(Pens.Black, x2, y, x2, RowHeght)
                e.Graphics.DrawLine(Pens.Black, x3, y, x3, RowHeght)
                e.Graphics.DrawLine(Pens.Black, x4, y, x4, RowHeght)
            End If
        End If
    End Sub

    ''' <summary>
    ''' 文の折り返し処理
    ''' </summary>
    Private Sub getPrintPage_CalcFitWidth(ByRef strDivPara_Mark() As String, ByRef strDivPara_Name() As String, ByRef strDivPara_PrintData() As String, ByRef strDivPara_Unit() As String,
                                          ByVal paraInfo As ParameterInfomation, ByVal rectWriete As System.Drawing.Rectangle, ByVal intSystemCnt As Integer, ByVal systemFlg As Boolean,
                                          ByVal x2 As Integer, ByVal x3 As Integer, ByVal x4 As Integer, ByVal x5 As Integer, ByRef e As System.Drawing.Printing.PrintPageEventArgs)
        ''項目幅調整(改行処理)

        If systemFlg = True Then 'システム情報の表示
            ' A system row's name spans from the left edge to x5 and its value from x5 to the
            ' right edge; Mark and Unit are fitted from empty strings so that CheckHeight can
            ' still take UBound of every array.
            Fit_Width(_systemData(intSystemCnt).Name, (x5 - rectWriete.X), strDivPara_Name, e)
            Fit_Width(_systemData(intSystemCnt).Value, (rectWriete.X + rectWriete.Width - x5), strDivPara_PrintData, e)
            Fit_Width(String.Empty, (x5 - rectWriete.X), strDivPara_Mark, e)
            Fit_Width(String.Empty, (x5 - rectWriete.X), strDivPara_Unit, e)
        Else ''パラメータ表示

            With paraInfo
                ' Each column width is the gap between two x positions: mark from the left edge to
                ' x2, name x2–x3, data x3–x4, unit from x4 to the right edge. For example, X=50
                ' and x2=90 give the mark 40 units.
                Fit_Width(.ParaMark, (x2 - rectWriete.X), strDivPara_Mark, e)
                Fit_Width(.ParaDispName, (x3 - x2), strDivPara_Name, e)
                Select Case .ParaType
                    Case ParameterType.EnumType, ParameterType.RATIO_TYPE
                        Fit_Width(.ParaData, (x4 - x3), strDivPara_PrintData, e)
                    Case ParameterType.SelectionType, ParameterType.UnitSelection
                        ' The display text is first built into slot 0, and Fit_Width then
                        ' re-splits that text back into the same array.
                        ReDim strDivPara_PrintData(0)
                        Dim selectedIndex As Integer = .GetSelectionIndex(.ParaData)
                        ' A value that matches no choice (index -1) prints empty, as the grid shows it.
                        If selectedIndex >= 0 Then

                            '単位付きで表示する場合
                            Dim paraUnitRef As List(Of String) = L5A_DataParameter.GetParaUnitRefer()
                            Dim strDispUnit As String = String.Empty
                            If paraUnitRef.Contains(.paraKeyName) Then
                                Dim strUnitParaName As String = L5A_DataParameter.GetUnitParaName(.paraKeyName)
                                Dim isF As Boolean = L5A_DataParameter.IsFahrenheitUnit(L5A_DataParameter.GetUnitParameter(strUnitParaName, Host, _dllVersion))
                                strDispUnit = L5A_DataParameter.GetDispSelectionItem(.ParaSelectItems(selectedIndex).DispItem, isF)
                            Else
                                strDispUnit = .ParaSelectItems(selectedIndex).DispItem
                            End If
                            strDivPara_PrintData(0) = LL50ACommon.GetSeletionDispString(.ParaSelectItems(selectedIndex).Item, strDispUnit)
                        End If

                        Fit_Width(strDivPara_PrintData(0), (x4 - x3), strDivPara_PrintData, e)
                    Case ParameterType.IrelayDRegister, ParameterType.DRegister
                        ' D register values are not wrapped, so they always take exactly one line
                        ' in the data column.
                        ReDim strDivPara_PrintData(0)
                        strDivPara_PrintData(0) = GetIrelayDRegisterDispData(.ParaData, .ParaType)
                    Case Else

                        ' Numeric values are also left as a single line; only the unit column is
                        ' fitted below.
                        ReDim strDivPara_PrintData(0)
                        Dim moji As Integer
                        ' Bits 3 to 7 of ParaAttr become the moji code given to Host. For example,
                        ' ParaAttr &H2B masks to &H28, and shifting right by 3 gives 5.
                        moji = (.ParaAttr And &HF8) >> 3
                        .ParaData = Trim(.ParaData)
                        ' The trimmed value is processed by Host and written back into .ParaData
                        ' before the decimal point and number format are applied.
                        Host.ProcessingDivision(moji, .ParaData, "", _dllVersion, False, False)
                        ' The stored value is shown with its decimal point, as on the screen.
                        .ParaData = ChangeDecimalPoint(.paramNo, .ParaData, True)
                        Dim isTime As Boolean = Host.IsTimeFormat(moji)
                        ' Time-format codes and other codes are converted in opposite directions
                        ' between period and global number notation.
                        If isTime = True Then
                            strDivPara_PrintData(0) = Host.ExGlobalNumberToPeriodNumber(.ParaData)
                        Else
                            strDivPara_PrintData(0) = Host.ExPeriodNumberToGlobalNumber(.ParaData)
                        End If
                End Select
                ' The unit column is fitted for every parameter type, including the single-line
                ' ones above.
                Fit_Width(.ParaUnit, (rectWriete.X + rectWriete.Width - x4), strDivPara_Unit, e)
            End With
        End If
    End Sub

    ''' <summary>
    ''' 次のデータが存在するか否かを調べるメソッド
    ''' </summary>
    ''' <param name="intSystemCnt">IN/OUT:次のパラメータインデックス</param>
    ''' <param name="intParaCnt">IN/OUT:次のパラメータインデックス</param>
    ''' <returns>True:次のデータあり　False:次のデータなし</returns>
    Private Function getPrintPage_NextDataCheck(ByRef systemFlg As Boolean, ByVal gParaInfo() As GroupInformation,
                 ByVal intGroupCnt As Integer, ByVal paraInfo() As ParameterInfomation,
                 ByRef intSystemCnt As Integer, ByRef intParaCnt As Integer) As Boolean
        'システム情報
        If systemFlg = True Then
            ' System rows advance until the last index of _systemData. On the last row, systemFlg
            ' is cleared through ByRef so the caller moves on to parameters, and False is
            ' returned. With three entries, an intSystemCnt of 2 ends the system block.
            If intSystemCnt < UBound(_systemData) Then
                intSystemCnt = intSystemCnt + 1
            Else
                systemFlg = False
                Return False
            End If
            Return True
        End If

        'パラメータ情報
        If gParaInfo IsNot Nothing Then
            '最終グループのEndKeyName=最終パラメータの場合
            If intGroupCnt = UBound(gParaInfo) + 1 And gParaInfo(intGroupCnt - 1).EndKeyName.Equals(paraInfo(intParaCnt).paraKeyName) = True Then
                intParaCnt = UBound(paraInfo) + 1
                Return False
            ElseIf intGroupCnt < UBound(gParaInfo) + 1 And gParaInfo(intGroupCnt - 1).EndKeyName.Equals(paraInfo(intParaCnt).paraKeyName) = True Then
                For i As Integer = intParaCnt To UBound(paraInfo)
                    If gParaInfo(intGroupCnt).StartKeyName.Equals(paraInfo(i).paraKeyName) = True Then
                        intParaCnt = i
                        Return False
                    End If
                Next i
            End If
        End If
        ' In the ordinary case the next parameter in the same block is taken, and True means
        ' output continues without a new title.
        intParaCnt = intParaCnt + 1

        Return True
    End Function

    ''' <summary>
    ''' 印刷位置の枠を超えているかチェック
    ''' </summary>
    ''' <param name="intSystemCnt">IN/OUT:次のパラメータインデックス</param>
    ''' <returns>True:超えていない False:超えている</returns>
    Private Function getPrintPage_CheckHeight(ByVal printingSPPTN As Integer, ByRef strDivPara_Mark() As String, ByRef strDivPara_Name() As String, ByRef strDivPara_PrintData() As String, ByRef strDivPara_Unit() As String,
                                 ByVal rectWriete As System.Drawing.Rectangle, ByVal intRowHeight As Integer, ByVal intWriteRowCnt_AtPage As Integer,
                                 ByVal intSheetCnt As Integer, ByVal intDispCnt As Integer, ByVal intParaCnt As Integer, ByVal intGroupCnt As Integer, ByVal GroupRFlg As Boolean,
                                 ByVal systemFlg As Boolean, ByVal gParaInfo() As GroupInformation, ByRef intSystemCnt As Integer, ByRef ChangeFlg As Boolean,
                                 ByRef intTmpDivStrSize As Integer, ByRef intTmpWriteHeight As Integer, ByRef intTmpSumRowHeight As Integer,
                                 ByRef e As System.Drawing.Printing.PrintPageEventArgs) As Boolean

        ' SP pattern page 2 keeps the name to one line. Pages above 2 keep mark, name and unit to
        ' one line, so only the data column can wrap. ReDim without Preserve also clears the
        ' caller's arrays, because they are passed ByRef.
        Dim Size(3) As Integer

        If printingSPPTN = 2 Then
            ReDim strDivPara_Name(0)
        ElseIf printingSPPTN > 2 Then
            ReDim strDivPara_Mark(0)
            ReDim strDivPara_Name(0)
            ReDim strDivPara_Unit(0)
        End If

        '文字列配列の配列インデックスの最大が、その項目の行の文字列の数
        '配列サイズの一番大きいもので判断する
        Size(0) = UBound(strDivPara_Mark)
        Size(1) = UBound(strDivPara_Name)
        Size(2) = UBound(strDivPara_PrintData)
        Size(3) = UBound(strDivPara_Unit)
        ' After an ascending sort, the last element is the largest UBound, which is the number of
        ' extra lines the row needs. For example, {0,2,1,0} gives 2, so the row takes three lines.
        Array.Sort(Size)
        intTmpDivStrSize = Size(UBound(Size))
        ' The bottom is measured from rows already written on the page plus the extra lines. With
        ' a row height of 20, 10 rows written and 2 extra lines, the sum is 240 below rect.Y.
        intTmpSumRowHeight = intRowHeight * (intWriteRowCnt_AtPage + intTmpDivStrSize)
        intTmpWriteHeight = rectWriete.Y + intTmpSumRowHeight

        ' SP pattern output measures from its own segment Y position and parameter index instead
        ' of the page row count.
        If printingSPPTN > 0 Then
            intTmpSumRowHeight = intRowHeight * (_spptnParamIndex + intTmpDivStrSize)
            intTmpWriteHeight = _spptnSEGYPos + intTmpSumRowHeight
        End If

        ' If one more row would reach Height, all loop counters and group state are saved to
        ' fields so the next PrintPage event resumes at this row. HasMorePages then asks for
        ' another page, and False tells the caller to stop drawing.
        If intTmpWriteHeight + intRowHeight >= rectWriete.Height Then
            '------------------------------------
            ' パラメータ制御変数退避
            '------------------------------------
            intWritedSCnt = intSheetCnt
            intWritedDcnt = intDispCnt
            intWritedPCnt = intParaCnt

            intWritedGCnt = intGroupCnt 'グループ機能対応
            gParaInfoSave = gParaInfo 'グループ機能対応
            RFlgSave = GroupRFlg
            intWSystemCnt = intSystemCnt 'グループ機能対応
            SystemFlgSave = systemFlg 'グループ機能対応

            blnLoopflg = True 'グループ機能対応
            e.HasMorePages = True

            '------------------------------------

            ChangeFlg = True

            blnPageTopFlg = True
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' パラメータの終端の場合の判定を行なう
    ''' </summary>
    Private Sub getPrintPage_CheckParameterEnd(ByRef gParaInfo() As GroupInformation, ByRef intDispCnt As Integer, ByRef intParaCnt As Integer, ByRef intGroupCnt As Integer,
                                      ByRef ChangeFlg As Boolean, ByRef GroupRFlg As Boolean, ByVal Parameter() As Parameter, ByVal intSheetCnt As Integer, ByRef GroupCount As Integer)

        ' Group info is reloaded for the current menu. If the parameter index has run past the
        ' menu's last parameter, the menu advances, the parameter index resets to 0, the group
        ' resets to 1, and ChangeFlg marks that a new title is due.
        gParaInfo = GetGroupParaNum(Parameter, Parameter(intSheetCnt).sheetIndex, intSheetCnt, intDispCnt, GroupCount, GroupRFlg) 'パラメータインデックスから、グループインデックス数を取得するメソッド
        If intParaCnt > UBound(Parameter(intSheetCnt).menuPara(intDispCnt).paraInfo) Then ''end else New Page
            intDispCnt = intDispCnt + 1
            gParaInfo = GetGroupParaNum(Parameter, Parameter(intSheetCnt).sheetIndex, intSheetCnt, intDispCnt, GroupCount, GroupRFlg) 'パラメータインデックスから、グループインデックス数を取得するメソッド
            intParaCnt = 0
            intGroupCnt = 1
            ChangeFlg = True
        End If
        ' If the current parameter is some group's start key, intGroupCnt becomes that group's
        ' 1-based index and ChangeFlg is set again.
        If gParaInfo IsNot Nothing Then
            For i As Integer = 0 To UBound(gParaInfo)
                If gParaInfo(i).StartKeyName.Equals(Parameter(intSheetCnt).menuPara(intDispCnt).paraInfo(intParaCnt).paraKeyName) = True Then
                    ChangeFlg = True
                    intGroupCnt = i + 1
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' グループの印刷項目であるかを判定する
    ''' </summary>
    Private Function getPrintPage_CheckGroupPrint(ByVal PrintGroup As List(Of ParameterInfomation), ByRef gParaInfo() As GroupInformation, ByRef GroupRFlg As Boolean,
                                     ByRef intDispCnt As Integer, ByRef intParaCnt As Integer,
                                      ByVal Parameter() As Parameter, ByVal intSheetCnt As Integer, ByVal intGroupCnt As Integer, ByVal GroupCount As Integer) As Integer
        ' Returns 0 to print the parameter, 1 to skip it (intParaCnt already advanced), or 2 when
        ' PrintGroup has no entry for the menu at all, in which case the whole menu is skipped and
        ' its group info is reloaded.
        Dim bGpRFlgExist As Boolean = False
        Dim iGpRIdx As Integer = 0
        Dim iRKey As Integer
        For i As Integer = 0 To PrintGroup.Count - 1
            iRKey = CInt(PrintGroup.Item(i).ParaData)
            If PrintGroup.Item(i).paraKeyName = Parameter(intSheetCnt).menuPara(intDispCnt).MenuName Then
                bGpRFlgExist = True
                iGpRIdx = i
                Exit For
            End If
        Next
        If bGpRFlgExist = True Then
            Dim bChk As Boolean = False
            Dim iGNo As Integer
            ' Starting from the first matching entry, every entry with the same key is checked.
            ' The group prints only if some entry's number, which must be above 0, equals the
            ' current group's GroupNum. For example, entries "2" and "0" print group 2 and skip
            ' group 1.
            For k As Integer = iGpRIdx To PrintGroup.Count - 1
                If PrintGroup.Item(k).paraKeyName = PrintGroup.Item(iGpRIdx).paraKeyName Then
                    iGNo = CInt(PrintGroup.Item(k).ParaData)
                    If iGNo > 0 And gParaInfo(intGroupCnt - 1).GroupNum = iGNo Then
                        bChk = True
                        Exit For
                    End If
                End If
            Next
            If bChk = False Then
                intParaCnt = intParaCnt + 1
                Return 1
            End If
        Else
            intDispCnt = intDispCnt + 1
            gParaInfo = GetGroupParaNum(Parameter, Parameter(intSheetCnt).sheetIndex, intSheetCnt, intDispCnt, GroupCount, GroupRFlg)
            Return 2
        End If
        Return 0
    End Function

    ''' <summary>
    ''' 印刷するパラメータのタイトル(Mark-Name-Data)を取得
    ''' </summary>
    ''' <param name="index">IN/OUT:CSV行</param>
    Private Sub getCSVPrintParaInfo_PutTitle(ByVal systemFlg As Boolean, ByRef spptnseg As Integer, ByVal Parameter As Parameter, ByVal gParaInfo() As GroupInformation,
                                ByVal RFlg As Boolean, ByVal paraMark As String, ByVal intSheetCnt As Integer, ByVal intGroupCnt As Integer, ByVal intDispCnt As Integer,
                                ByVal DELIMITER As String, ByRef CSVPrintParaInfo() As String, ByRef index As Integer, ByRef spptnCount As Integer)

        ' Exactly one title slot is used per call, because index always advances by one at the
        ' end.
        If systemFlg = True Then '表示対象がシステム情報の場合
            CSVPrintParaInfo(index) = LL50ACommon.ConvertCSV(_printSystemTitle)
        Else
            ' No group info, or a single group, gives the plain "sheet - mark" title.
            If IsNothing(gParaInfo) Then
                CSVPrintParaInfo(index) = LL50ACommon.ConvertCSV(Parameter.sheetName & " - " & paraMark)
            ElseIf UBound(gParaInfo) = 0 Then
                CSVPrintParaInfo(index) = LL50ACommon.ConvertCSV(Parameter.sheetName & " - " & paraMark)
            ElseIf RFlg = True And intGroupCnt > UBound(gParaInfo) Then
                CSVPrintParaInfo(index) = LL50ACommon.ConvertCSV(Parameter.sheetName & " - " & paraMark & " - GroupR")
            Else
                ' In the program menu, the group number doubles as the SP segment number. Group 1
                ' writes START and builds the SP list and _printSPGraphData, which later segments
                ' depend on.
                If Parameter.menuPara(intDispCnt).MenuName = "PNO_MENU_PROG" Then
                    spptnseg = intGroupCnt
                    If spptnseg = 1 Then
                        CSVPrintParaInfo(index) = LL50ACommon.ConvertCSV(Parameter.sheetName & " - " & paraMark & " - START")

                        GetSPParamList(Parameter.menuPara(intDispCnt), intSheetCnt, intDispCnt)

                        '''' SPスケール情報を生成
                        _printSPGraphData = getSPGraphScallingParameter(0, 0, 0, 0, 0, 0)

                    ElseIf spptnseg = 2 Then
                        ' Segment 2 writes its title and then an extra header row with one column
                        ' for each SP index from 1 to _SPParam.Count-1.
                        CSVPrintParaInfo(index) = LL50ACommon.ConvertCSV(Parameter.sheetName & " - " & paraMark & " - " & SPPTN_SEG)

                        index = index + 1
                        CSVPrintParaInfo(index) = My.Resources.DREGI_MARK & DELIMITER & My.Resources.NAME

                        CSVPrintParaInfo(index) &= DELIMITER & My.Resources.UNIT
                        For i As Integer = 1 To _SPParam.Count - 1
                            CSVPrintParaInfo(index) &= DELIMITER & SPPTN_SEG & i.ToString()
                        Next
                    Else
                        ' Later segments write no title. For an enabled segment (checked via
                        ' TIME(spptnseg-1)), index moves back by spptnCount+2 before the final +1.
                        ' For example, index 20 with spptnCount 3 becomes 16.
                        If _printSPGraphData.IsEnabledSEG(spptnseg - 1) Then
                            index = index - (spptnCount + 2)
                        End If
                    End If
                    ' spptnCount restarts at 0 for every program-menu group.
                    spptnCount = 0
                Else
                    CSVPrintParaInfo(index) = LL50ACommon.ConvertCSV(Parameter.sheetName & " - " & paraMark & " - Group" & intGroupCnt.ToString())
                End If
            End If
        End If
        index = index + 1
    End Sub

    ''' <summary>
    ''' 印刷するパラメータのヘッダ
    ''' </summary>
    ''' <param name="index">IN/OUT:CSV行</param>
    Private Sub getCSVPrintParaInfo_PutHeader(ByVal systemFlg As Boolean, ByVal spptnseg As Integer,
                       ByVal DELIMITER As String, ByRef CSVPrintParaInfo() As String, ByRef index As Integer)

        ' A system block gets a Name/Value header. Parameter blocks get a four-column header only
        ' up to segment 1, since PutTitle writes the SP table header at segment 2, and index is
        ' left unchanged for later segments.
        If systemFlg = True Then
            CSVPrintParaInfo(index) = My.Resources.NAME
            CSVPrintParaInfo(index) &= DELIMITER & My.Resources.VALUE
            index = index + 1
        ElseIf spptnseg <= 1 Then
            CSVPrintParaInfo(index) = My.Resources.DREGI_MARK
            CSVPrintParaInfo(index) &= DELIMITER & My.Resources.NAME
            CSVPrintParaInfo(index) &= DELIMITER & My.Resources.VALUE
            CSVPrintParaInfo(index) &= DELIMITER & My.Resources.UNIT
            index = index + 1
        End If
    End Sub

#End Region

End Class

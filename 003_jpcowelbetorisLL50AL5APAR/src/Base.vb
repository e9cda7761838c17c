' Implements the IL5A_PAR plugin contract: it keeps the state the host pushes in, forwards it to
' the parameter view form while that form is running, and prints parameter sheets page by page.
' Printing is split across repeated GetPrintPage calls, one per page. Each call walks sheets,
' menus, groups and parameters with index counters. When the page fills, it saves those counters
' in fields, sets HasMorePages and returns, and the next call resumes from the saved cursor.
' Print_Init must run before a print job so the first page starts from the system data section
' with zeroed counters. ReloadData refreshes the open view form and then always refreshes the
' custom display as well.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class Base : Implements IL5A_PAR

#Region "パラメータファイル定義"

    '*****************************************************************************************************
    '*　定義
    '*****************************************************************************************************
    Private sheetName() As String
    Private paraSheetData() As IL5A_PAR.Parameter

    '個別ファイルの定義------------------------------------
    '{メニュー内容}で[*]が表示される設定値を入れておくStringの配列変数
    Private MenuSPMark() As String 'setpoint(SP)
    Private MenuPIDMark() As String 'pid(PID)
    Private ParaPIDGNum() As String 'Paramter PID Group Num(PIDG)

#End Region

#Region "定義"

#Region "パラメータカスタムディスプレイ画面・パラメータビュー画面"

    ''' <summary>
    ''' Placeholder text in the FORM_TITLE resource. ReloadData swaps it for the name of the current
    ''' display level.
    ''' </summary>
    Private Const LEVL_DATA As String = "@LEVLDATA@"
    Private _customDisp As CustomDisp
    Private _parameterForm As ParameterForm
    Private _host As IL5A_Host
    Private _dllVersion As String
    ''' <summary>
    ''' Cached status from the host. ChangeImeMode and ChangePrivateFunction push it back to the
    ''' view form so the form can reapply it.
    ''' </summary>
    Private _l5aStatus As IL5A_Host.L5AStatus
    ''' <summary>
    ''' True while the parameter view form is running. Setters check it before touching
    ''' _parameterForm, so values set while no form is shown are only cached.
    ''' </summary>
    Private _isexecute As Boolean
    Private _isexecute_custom As Boolean
    Private _parameterData As IL5A_PAR.L5A_DataParameter
    ''' <summary>
    ''' Display level for the view form. ReloadData passes it through GetDispLevl to pick the title
    ''' text.
    ''' </summary>
    Private _LEVLPARA As Integer
    Private _irelayBackcolor As Integer
    Private _dregbackcolor As Integer
    Private _customdisp_selectionitemcolor As Integer
    Private _customdisp_mouseoveritemcolor As Integer

#End Region

#Region "ウィザード"

    ''' <summary>
    ''' Raised with the IL5A_PAR handler signature so listeners can print a parameter group.
    ''' </summary>
    Public Event PrintParameterGroup As IL5A_PAR.PrintParameterGroupEventHandler Implements IL5A_PAR.PrintParameterGroup
    Public _WizardSave As Boolean
    Public _WizardSaveResult As Boolean

#End Region

#Region "DEV"

    ' パラメータビューフォームのデータグリッドビューの列数
    Public Const dgvColCount = 4
    ' パラメータビューフォームのデータグリッドビューの列幅
    Private Const dgvColHedderWidth = 100
    ' パラメータビューフォームのデータグリッドビューの列幅
    Private Const dgvColNameWidth = 200
    ' パラメータビューフォームのデータグリッドビューの列幅
    Private Const dgvColValueWidth = 70
    ' パラメータビューフォームのデータグリッドビューの列幅
    Private Const dgvColUnitWidth = 40
    ' パラメータビューフォームのデータグリッドビューの列幅
    Private Const dgvColDRegiWidth = 100

    Private _customdisp_sort As Boolean
    Public CUSTOMDISPLIST As List(Of Base.CUSTOMDISP_GROUP)

    ' PARAMETER半角数字入力チェックフラグ
    Private blnNumCheckFlg As Boolean
    Private _StrConv As VbStrConv
    Private _nept As IL5A_Host.NeptuneResource

#Region "IL50パスワードパラメータ"

    Private _AutoCompleteCandidateList() As String

    ' SPPTN表示部の年月日時間表示ありの文字"OFF"に対応する表示上の数値

    Private _SPParam As List(Of IL5A_PAR.ParameterInfomation())
    Private _SPPtnRowIndex As Integer
    Private _SPPtnColIndex As Integer
    Private _INTTIMERowIndex As Integer
    Private _SEGTIMERowIndex As Integer
    Private _currentCol As Integer
    Public _SPGraphData As SPGraph
    Private _printSPGraphData As SPGraph
    ' mod start 2013/10/23 色設定反映
    Private _spptnLP1Color As Color
    Private _spptnLP2Color As Color
    ' mod end 2013/10/23
    ' add start 2013/08/15
    Public Const SPPTN_START As String = "START"
    Public Const SPPTN_SEG As String = "SEG"
    Public Const SPPTN_HEADERREPLACE_SEG1 As String = "_SEG1"
    Public Const SPPTN_HEADERREPLACE_SEG0 As String = "_SEG0"
    Public SPPTNDataGridViewColWidths As Integer()
    ' add end 2013/08/15

    ' add start 2013/09/04
    ' 時間 Disable 設定値
    Private Const SPPTN_TIMEDISABLE As Integer = -1
    ''' <summary>
    ''' Raised only through InitializeTypeStepData, which passes the requested initialize type
    ''' straight to listeners.
    ''' </summary>
    Private Event InitializeStepData As IL5A_PAR.InitializePROGDataEventHandler Implements IL5A_PAR.InitializePROGData
    ' add end 2013/09/04


#End Region

#Region "印刷"
    '*****************************************************************************************************
    '*　定数の宣言
    '*****************************************************************************************************
    Private Const DATA_AREA_FONT_SIZE As Integer = 10  '10pは、日本語の最大文字数40文字程度

    ''' <summary>
    ''' Of these spacing constants, GetPrintPage uses Cyousei_20 both as the row height
    ''' (MenuNameLngMax) and as an x offset for the dreg and unit columns.
    ''' </summary>
    Private Const Cyousei_5 As Integer = 5
    Private Const Cyousei_8 As Integer = 8
    Private Const Cyousei_10 As Integer = 10
    Private Const Cyousei_20 As Integer = 20
    Private Const Cyousei_30 As Integer = 30
    Private Const Cyousei_40 As Integer = 40
    Private Const Cyousei_50 As Integer = 50
    Private Const Cyousei_60 As Integer = 60
    Private Const Cyousei_80 As Integer = 80

#Region "変数の宣言域"
#Region "定数"
#End Region
    ''' <summary>
    ''' Set True whenever a page ends. The next header is then drawn at the very top of the new
    ''' page, two rows tall instead of three.
    ''' </summary>
    Private blnPageTopFlg As Boolean
    ''' <summary>
    ''' Cursor saved at a page break: sheet index (S), menu index within the sheet (D), parameter
    ''' index (P), group index (G) and system-data row (System). GetPrintPage reloads these when
    ''' blnLoopflg is set.
    ''' </summary>
    Dim intWritedSCnt As Integer
    Dim intWritedDcnt As Integer
    Dim intWritedPCnt As Integer '' Add 印刷中断の終了Pageより開始 2011/08/1
    Dim intWritedGCnt As Integer
    Dim intWSystemCnt As Integer
    ' add start 2013/08/16
    'SPPTNグラフエリアＹ座標
    Private _spptnSEGYPos As Integer
    'SP、PID等印刷用
    Private _spptnParamIndex As Integer
    ' add end 2013/08/16
    Private _printSettings As System.Drawing.Printing.PageSettings
    ''' <summary>
    ''' Display level used for printing only. GetPrintPage turns it into LevlDisp for the host's
    ''' skip check.
    ''' </summary>
    Private _PRINTLEVLPARA As Integer
    Private _printSystemTitle As String
    Private _systemData() As IL5A_PAR.SystemDataInformation
    ''' <summary>
    ''' Saved value of the "printing system data" switch. Print_Init sets it True, so a fresh job
    ''' begins with system data.
    ''' </summary>
    Private SystemFlgSave As Boolean
    ''' <summary>
    ''' Group list and R flag active at the page break, restored with the counters so group printing
    ''' continues where it stopped.
    ''' </summary>
    Private gParaInfoSave() As IL5A_PAR.GroupInformation
    Private RFlgSave As Boolean
    ''' <summary>
    ''' X is the left edge and Y the top, but Width holds the right-edge coordinate and Height the
    ''' footer start. Real widths are therefore Width - X, and rows stop when y reaches Height.
    ''' </summary>
    Private rectDataArea As Rectangle ' Create boundaries of the data area
    ''' <summary>
    ''' One sixth of the usable print width. The column x positions are multiples of it.
    ''' </summary>
    Private intX_Div6 As Integer
    Private Font_DataArea As Font
    ''' <summary>
    ''' True when the previous page ended mid-data. The next GetPrintPage call restores the saved
    ''' cursor and then clears it.
    ''' </summary>
    Private blnLoopflg As Boolean
#End Region

#End Region

    Private Header As String()

#End Region

#End Region

#Region "プロパティ"
    ''' <summary>
    ''' プラグイン情報の取得をします。
    ''' </summary>
    ''' <returns>プラグイン情報</returns>
    Public ReadOnly Property PluginInfo() As IL5A_PAR.PluginInformation Implements IL5A_PAR.PluginInfo
        Get
            ' Name comes from the manifest module file name, Version from the assembly name, and
            ' Description from AssemblyTitleAttribute. The title lookup assumes that attribute is
            ' present.
            Dim executingAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly() 'Accessing the assembly information
            Dim title As System.Reflection.AssemblyTitleAttribute
            Dim info As IL5A_PAR.PluginInformation
            info.Name = executingAssembly.ManifestModule.Name
            info.Version = executingAssembly.GetName().Version
            title = System.Attribute.GetCustomAttribute(System.Reflection.Assembly.GetExecutingAssembly(), GetType(System.Reflection.AssemblyTitleAttribute)) ' Obtaining the title information from assembly
            info.Description = title.Title
            Return info
        End Get
    End Property

#Region "パラメータカスタムディスプレイ画面・パラメータビュー画面"

    ''' <summary>
    ''' パラメータビュー画面の実行状態を取得します。
    ''' </summary>
    Public ReadOnly Property IsExecute() As Boolean Implements IL5A_PAR.IsExecute
        Get
            Return _isexecute
        End Get
    End Property
    ''' <summary>
    ''' カスタム画面表示の有無の設定をします。
    ''' これは、ユーザーの設定を取得する場合に使用します。
    ''' </summary>
    ''' <value>true:有, false:無</value>
    ''' <returns>true:有, false:無</returns>
    ReadOnly Property isExecute_Custom() As Boolean
        Get
            Return _isexecute_custom
        End Get
    End Property

#End Region

#Region "ウィザード"

    Public ReadOnly Property WizardSave() As Boolean Implements IL5A_PAR.WizardSave
        'ウィザード中にセーブ状態かどうかを返す
        Get
            Return _WizardSave
        End Get
    End Property

    ''' <value>ウィザードによる保存結果</value>
    ''' <returns>ウィザードによる保存結果</returns>
    Public Property WizardSaveResult() As Boolean
        'ウィザードの保存結果を返す
        Get
            Return _WizardSaveResult
        End Get
        Set(ByVal value As Boolean)
            _WizardSaveResult = value
        End Set
    End Property

    Public Property Host() As IL5A_Host Implements IL5A_PAR.Host
        Get
            Return _host
        End Get
        Set(ByVal value As IL5A_Host)
            _host = value
        End Set
    End Property

    Public Property PARA_VER As String Implements IL5A_PAR.PARA_VER
        Get
            Return _dllVersion
        End Get
        Set(ByVal value As String)
            _dllVersion = value
        End Set
    End Property

    Public Property DataParameter() As IL5A_PAR.L5A_DataParameter Implements IL5A_PAR.DataParameter
        Get
            Return _parameterData
        End Get
        Set(ByVal value As IL5A_PAR.L5A_DataParameter)
            _parameterData = value
            ' Forwards the new data to the form only while the view is running and a form object
            ' exists; otherwise the value is just stored for later.
            If (IsExecute And Not IsNothing(_parameterForm) = True) Then
                _parameterForm.ParaData = _parameterData
            End If
        End Set
    End Property

    WriteOnly Property L5AStatus() As IL5A_Host.L5AStatus Implements IL5A_PAR.L5AStatus
        Set(ByVal value As IL5A_Host.L5AStatus)
            _l5aStatus = value
            ' The form gets the status and redraws its bottom area only if it is running and not
            ' flagged as closing.
            If (_isexecute AndAlso Not _parameterForm.CloseFlg) Then
                _parameterForm.L5AStatus = value
                _parameterForm.BottomDispSetting()
            End If
        End Set
    End Property

    WriteOnly Property LEVL_PARA() As Integer Implements IL5A_PAR.LEVL_PARA
        Set(ByVal value As Integer)
            _LEVLPARA = value
            If (_isexecute) Then
                ' Forwarded immediately to the running form; otherwise only kept for the next
                ' ReloadData title.
                _parameterForm.LEVL_PARA = value
            End If
        End Set
    End Property

    WriteOnly Property PRINT_LEVL_PARA() As Integer Implements IL5A_PAR.PRINT_LEVL_PARA
        Set(ByVal value As Integer)
            ' The print-only setters below just store values that printing reads later; nothing is
            ' forwarded to a form.
            _PRINTLEVLPARA = value
        End Set
    End Property

    WriteOnly Property PRINT_SYSTEMDATA() As IL5A_PAR.SystemDataInformation() Implements IL5A_PAR.PRINT_SYSTEMDATA
        Set(ByVal value As IL5A_PAR.SystemDataInformation())
            _systemData = value
        End Set
    End Property


    WriteOnly Property PRINT_TITLE() As String Implements IL5A_PAR.PRINT_TITLE
        Set(ByVal value As String)
            _printSystemTitle = value
        End Set
    End Property

    WriteOnly Property Irelay_BackColor As Integer Implements IL5A_PAR.Irelay_BackColor
        Set(ByVal value As Integer)
            _irelayBackcolor = value
        End Set
    End Property

    WriteOnly Property Dreg_BackColor As Integer Implements IL5A_PAR.Dreg_BackColor
        Set(ByVal value As Integer)
            _dregbackcolor = value
        End Set
    End Property

    WriteOnly Property CustomDispMouseOverItemColor As Integer Implements IL5A_PAR.CustomDispMouseOverItemColor
        Set(ByVal value As Integer)
            _customdisp_mouseoveritemcolor = value
        End Set
    End Property

    WriteOnly Property CustomDispSelectionItemColor As Integer Implements IL5A_PAR.CustomDispSelectionItemColor
        Set(ByVal value As Integer)
            _customdisp_selectionitemcolor = value
        End Set
    End Property

    ' 設定色反映 2013/10/23
    ' add start 
    Public WriteOnly Property SPPTNLP1Color As Integer Implements IL5A_PAR.SPPTNLP1Color
        Set(ByVal value As Integer)
            ' The integer is treated as a packed ARGB value, so the alpha byte is taken from the
            ' top 8 bits.
            _spptnLP1Color = System.Drawing.Color.FromArgb(value)
        End Set
    End Property

    Public WriteOnly Property SPPTNLP2Color As Integer Implements IL5A_PAR.SPPTNLP2Color
        Set(ByVal value As Integer)
            _spptnLP2Color = System.Drawing.Color.FromArgb(value)
        End Set
    End Property

    ' add end
#End Region

#Region "DEV"

#End Region
#End Region

#Region "メソッド"

#Region "印刷"

    ''' <summary>
    ''' Resets the page-resume cursor before a print job. SystemFlgSave = True makes the first page
    ''' start in the system data section, and the G counter starts at -1.
    ''' </summary>
    Public Sub Print_Init() Implements IL5A_PAR.Print_Init

        intWritedSCnt = 0
        intWritedDcnt = 0
        intWritedPCnt = 0                      ' Add 印刷中断の終了Pageより開始 2011/08/1 
        intWritedGCnt = -1
        intWSystemCnt = 0

        SystemFlgSave = True
    End Sub


    ''' <summary>
    ''' Called once per printed page. It keeps drawing a header plus one row per parameter until a
    ''' row would pass footerStart. It then saves the cursor, sets HasMorePages and returns.
    ''' Reaching the last sheet jumps to label 1 instead, which ends the job.
    ''' </summary>
    Public Sub GetPrintPage(ByVal CloneWorkdata As IL5A_PAR.L5A_DataParameter, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal headerEnd As Integer, ByVal footerStart As Integer, ByVal PrintGroup As List(Of IL5A_PAR.ParameterInfomation)) Implements IL5A_PAR.GetPrintPage
        '' Modify 型付き言語の可能性のある機能をすべて回避するオプションが「On(警告)」の場合に指摘される警告を解消 2011/08/17
        '' Modify 印刷中断の終了Pageより開始 2011/08/1 
        Dim bln_Pbreak As Boolean
        '' Modify 型付き言語の可能性のある機能をすべて回避するオプションが「On(警告)」の場合に指摘される警告を解消 2011/08/17

        ' General prepare
        Dim tmpPrintForm As Form = New Form()
        ' The data font uses the default Form font name at 10 points. The temporary form exists
        ' only to read that name and is disposed at once.
        Font_DataArea = New Font(tmpPrintForm.Font.Name, DATA_AREA_FONT_SIZE, FontStyle.Regular)

        tmpPrintForm.Dispose()

        ' Wait parameter data loaded
        Dim strs As IL5A_PAR.Parameter() = ParameterDataSetting(True)

        ' Define Data area
        Dim pb As Integer

        ' Create boundaries of the data area
        ' Modify 印刷設定する用紙のサイズ・余白をパラメータビューに設定して利用できる様に変更 2011/09/02
        rectDataArea.X = e.MarginBounds.X + 40
        ' Example: MarginBounds.X = 100, Width = 650 gives X = 140 and a right edge of 140 + 650 -
        ' 90 = 700, so the usable span is 560.
        rectDataArea.Width = rectDataArea.X + e.MarginBounds.Width - 90

        rectDataArea.Y = headerEnd

        ' Stores footerStart as a bottom coordinate, not a height. The page-full tests compare
        ' curY against it.
        rectDataArea.Height = footerStart

        ' With the 560 span from above, each sixth is about 93.
        intX_Div6 = (rectDataArea.Width - rectDataArea.X) / 6

        ' Working rectangle. Its Width is now the true span, but Height still carries the footer y
        ' coordinate.
        Dim y2 As Rectangle = New Rectangle(rectDataArea.X, rectDataArea.Y, rectDataArea.Width - rectDataArea.X, rectDataArea.Height)

        ' MenuNameLngMax is the row height in points. pbNo counts rows already used on this page,
        ' so a row's y is y2.Y + MenuNameLngMax * pbNo.
        Dim MenuNameLngMax, SIdx, DreIdx, PIdx, GIdx, MIdx, pbNo, i, intLineCount, LevlDisp As Integer
        Dim curY, lineY, col, intWritedG As Integer

        ' Calculate position of each cell

        MenuNameLngMax = Cyousei_20

        DreIdx = 0

        PIdx = 0

        ' Starting values for a fresh page. The resume block below overwrites them whenever
        ' blnLoopflg is set.
        GIdx = 1
        '' Add 印刷中断の終了Pageより開始 2011/08/1 
        SIdx = 0
        ' Add 印刷中断の終了Pageより開始 2011/08/1  
        MIdx = 0
        ' Add 印刷中断の終了Pageより開始 2011/08/1 
        intLineCount = 0

        pbNo = 0

        ' Modify 印刷中断の終了Pageより開始 2011/08/1 
        bln_Pbreak = True
        ' Modify 印刷中断の終了Pageより開始 2011/08/1  

        Dim intDregix As Integer
        Dim intValueix As Integer
        Dim intUnitix As Integer
        Dim intvariantix As Integer
        Dim sfR As System.Drawing.StringFormat

        ' Column x positions: dreg near the left, variant at 3/6, value at 4/6, and unit just past
        ' 5.3/6 plus Cyousei_20.
        intDregix = y2.X + ((intX_Div6 * 1 / 2) + Cyousei_20 + 40)
        intValueix = y2.X + (intX_Div6 * 4)
        intUnitix = y2.X + ((intX_Div6 * 5.3F) + Cyousei_20)
        intvariantix = y2.X + (intX_Div6 * 3)
        sfR = New StringFormat(StringFormatFlags.NoClip)
        ' Right-aligned, unclipped format handed to the row printers for numeric values.
        sfR.Alignment = StringAlignment.Far


        ' True means system data rows are printed. False means parameter sheets, where the menu
        ' scan below and the host skip checks apply.
        Dim intDispLevlSw As Boolean = True
        Dim gParaInfo() As IL5A_PAR.GroupInformation = Nothing
        Dim RFlg As Boolean = False
        LevlDisp = GetDispLevl(_PRINTLEVLPARA)

        'add start 2013/08/15
        'SPPTN以外で使用する列の幅
        Const cell_40_mm As Integer = 20

        ' 名称、設定値、単位、で使用できる文字数を算出
        ' 測定設定／例(80cm　-　60cm　-　40cm　-　8cm　-　1cm　-　ドレイン)

        '変数定義しちゃえ
        Dim dregWidth As Integer = 140
        Dim unitWidth As Integer = 40
        Dim commentWidth As Integer = rectDataArea.Width - rectDataArea.X - (dregWidth + unitWidth)
        ' Example: a span of 560 gives commentWidth 560 - 180 = 380 and 380 \ 20 = 19 comment
        ' cells.
        Dim commentRowKeta As Integer = commentWidth \ cell_40_mm

        'dregの幅調整
        dregWidth = rectDataArea.Width - rectDataArea.X - (unitWidth + commentRowKeta * cell_40_mm)

        ' A smaller 7-point font for the SPPTN segment grid, which fits more cells per row.
        Dim reportFont As Font = New Font(Font_DataArea.Name, 7, FontStyle.Regular)
        ' add end 2013/08/15

        ' Loop. Each loop will print a cell row.

        While True

            ' Modify 印刷中断の終了Pageより開始 2011/08/1 
            '' 複数枚印刷時終了ページのデータを引き継ぐ
            If blnLoopflg = True Then
                '' Modify 型付き言語の可能性のある機能をすべて回避するオプションが「On(警告)」の場合に指摘される警告を解消 2011/08/17
                SIdx = intWritedSCnt
                ' Resume after a page break: every counter, the group list, R flag and section
                ' switch come back exactly as saved, so no row is printed twice.
                DreIdx = intWritedDcnt
                PIdx = intWritedPCnt
                GIdx = intWritedGCnt
                gParaInfo = gParaInfoSave
                RFlg = RFlgSave
                MIdx = intWSystemCnt
                intDispLevlSw = SystemFlgSave
                blnLoopflg = False
            End If

            ' Modify 印刷中断の終了Pageより開始 2011/08/1  
2:

            ' The menu scan runs only for parameter sheets. System data rows are advanced by
            ' getPrintPage_NextDataCheck instead.
            If intDispLevlSw = False Then
                ' Modify 強制検索 2012/05/15

                getPrintPage_CheckParameterEnd(gParaInfo, DreIdx, PIdx, GIdx, bln_Pbreak, RFlg, strs, SIdx, i)

                ' Scan forward until a menu is found that should be printed. Menus past the end of
                ' a sheet move to the next sheet.
                While True

                    '' Modify メニューParameterがVisibleの場合の指摘動作を変更 2011/04/10
                    If DreIdx > UBound(strs(SIdx).menuPara) Then

                        ' This parameter is completed last cell.
                        ' It's time for next parameter.
                        SIdx = SIdx + 1

                        DreIdx = 0

                        ' Group info is re-read only when another sheet exists; past the last
                        ' sheet the test below ends printing.
                        If UBound(strs) >= SIdx Then
                            ' Modify 強制検索 2012/05/15
                            gParaInfo = Me.GetGroupParaNum(strs, strs(SIdx).sheetIndex, SIdx, DreIdx, i, RFlg)
                        End If


                        ' A new sheet always starts with a fresh header block.
                        bln_Pbreak = True

                    End If

                    '' Modify メニューParameterがVisibleの場合の指摘動作を変更 2011/04/10  

                    If SIdx > UBound(strs) Then

                        ' This parameter is completed last cell.
                        ' It's end of printing.
                        blnLoopflg = False

                        ' Jumps past the loop to reset PIdx and return without HasMorePages, which
                        ' ends the print job.
                        GoTo 1

                    End If

                    ' Modify power parameterを対応し 2011/10/20
                    ' Modify 新しく600sm.xlsを対応 2011/04/10

                    If Not (Host.PAR_IsNotSkipPara(strs(SIdx).menuPara(DreIdx).paramNo, strs(SIdx).menuPara(DreIdx).MenuAttrib, LevlDisp, _dllVersion)) Then
                        '' Modify power parameterを対応し 2011/10/20  

                        DreIdx = DreIdx + 1
                        ' Modify 強制検索 2012/05/15
                        gParaInfo = Me.GetGroupParaNum(strs, strs(SIdx).sheetIndex, SIdx, DreIdx, i, RFlg)
                        ' Modify 新しく600sm.xlsを対応 2011/04/10
                    ElseIf IsNothing(strs(SIdx).menuPara(DreIdx).paraInfo) Then
                        ' Menus with no parameter list have nothing to print and are skipped the
                        ' same way as menus the host filters out.
                        DreIdx += 1
                        ' Modify 強制検索 2012/05/15
                        gParaInfo = Me.GetGroupParaNum(strs, strs(SIdx).sheetIndex, SIdx, DreIdx, i, RFlg)
                        ' Modify 新しく600sm.xlsを対応 2011/04/10
                    Else

                        '' MenuParameterがVisibleの場合印刷動作を変更　2011/02/15


                        intWritedG = getPrintPage_CheckGroupPrint(PrintGroup, gParaInfo, RFlg, _
                                                                      DreIdx, PIdx, strs, SIdx, GIdx, i)
                        ' 1 means the helper moved the cursor and the scan restarts at label 2; 2
                        ' means keep scanning; anything else means this menu prints here.
                        Select Case intWritedG
                            Case 1
                                GoTo 2   ': not print this Page
                            Case 2
                                ' The seq will be as it is
                            Case Else
                                Exit While   ': print this Page
                        End Select

                    End If

                End While

            End If

            ':: The header should be printed once per page                            ::
            If bln_Pbreak = True Then
                ' When the menu-change helper returns False, this call ends now and the helper is
                ' left in charge of the page state.
                If getPrintPage_MenuChange(strs(SIdx).menuPara(DreIdx), bln_Pbreak, intLineCount, GIdx, SIdx, DreIdx, MIdx, _
                             dregWidth, unitWidth, commentRowKeta, MenuNameLngMax, dgvColNameWidth, pbNo, _
                             y2.Y, y2.Height, PIdx, gParaInfo, RFlg, intDispLevlSw, e) = False Then
                    '' Modify PageFeed処理を改良し 2011/06/21
                    Exit Sub
                    '' Modify PageFeed処理を改良し 2011/06/21
                End If
                ' Modify 新しく600sm.xlsを対応 2011/04/10

                ' Refactor    Insert code for Calculate PageBreak  2013/02/15
                pb = MenuNameLngMax * pbNo
                curY = y2.Y + pb

                ' Draw the header
                ' Modify 印面をクリア 2011/06/16
                Dim y3 As Integer
                ' Page top: the header takes two rows starting at curY. Otherwise a blank row
                ' comes first, so three rows are used. With row height 20 and pbNo 0 at the top,
                ' the first data row lands at y2.Y + 40.
                If blnPageTopFlg = True Then
                    blnPageTopFlg = False
                    pbNo = pbNo + 2
                    y3 = curY
                Else
                    pbNo = pbNo + 3
                    ' Modify 2011/01/09
                    y3 = curY + (MenuNameLngMax * 1)
                End If

                pb = MenuNameLngMax * pbNo
                curY = y2.Y + pb
                ' In SPPTN layouts rows are placed below the segment graph (_spptnSEGYPos) and
                ' counted by _spptnParamIndex, not by pbNo.
                If intLineCount > 0 Then
                    ' Modify 改行 2013/08/19
                    pb = MenuNameLngMax * _spptnParamIndex
                    curY = _spptnSEGYPos + pb
                End If
                ' The header itself would pass the footer, so the cursor is saved and the whole
                ' menu, header included, moves to the next page.
                If curY >= y2.Height Then
                    '' Modify 印刷中断の終了Pageより開始 2011/08/1 
                    intWritedSCnt = SIdx
                    intWritedDcnt = DreIdx
                    intWritedPCnt = PIdx
                    intWritedGCnt = GIdx

                    gParaInfoSave = gParaInfo
                    RFlgSave = RFlg
                    intWSystemCnt = MIdx
                    SystemFlgSave = intDispLevlSw
                    blnLoopflg = True
                    '' Modify 印刷中断の終了Pageより開始 2011/08/1 
                    e.HasMorePages = True
                    ' Modify 改行 2013/08/19
                    bln_Pbreak = True
                    blnPageTopFlg = True
                    Exit Sub
                End If

                ' Vertical column lines run from the second header row down one row.
                lineY = y3 + MenuNameLngMax
                getPrintPage_DrawVerticalLine(intLineCount, intDispLevlSw, y2.X, intDregix, intValueix, intUnitix, intvariantix, lineY, MenuNameLngMax, y2.Width, lineY + MenuNameLngMax, e)
                ' Modify 印面をクリア 2011/06/16

                getPrintPage_PrintMenuTitle(strs, SIdx, DreIdx, y2.X, y3, GIdx, intLineCount, RFlg, gParaInfo, intDispLevlSw, e)

                ' Header layout depends on the section. System data uses name and value.
                ' intLineCount 2 uses the SPPTN segment header. Above 2, it only moves the top to
                ' the graph position. Otherwise it uses dreg, name, value and unit.
                If intDispLevlSw = True Then
                    'Print the name column header
                    e.Graphics.DrawString(My.Resources.NAME, Font_DataArea, _
                               Brushes.Black, y2.X + (intvariantix - y2.X) / 2 - _
                               CInt(GetStrWidth(My.Resources.NAME, e) / 2), y3 + MenuNameLngMax + MenuNameLngMax / 2 - Font_DataArea.Height / 2)

                    'Print the value column header
                    e.Graphics.DrawString(My.Resources.VALUE, Font_DataArea, _
                                Brushes.Black, intvariantix + (y2.X + y2.Width - intvariantix) / 2 - _
                                CInt(GetStrWidth(My.Resources.VALUE, e) / 2), y3 + MenuNameLngMax + MenuNameLngMax / 2 - Font_DataArea.Height / 2)
                ElseIf intLineCount = 2 Then
                    getPrintPage_SPPTN_SEGHeader(y2.X, y3, MenuNameLngMax, y2.Width, dregWidth, unitWidth, commentRowKeta, dgvColNameWidth, reportFont, e)
                ElseIf intLineCount > 2 Then
                    ' mod start boundaries 2013/09/02
                    y2.Y = _spptnSEGYPos
                    ' mod end boundaries 2013/09/02 
                Else
                    'Print the dairy column header
                    e.Graphics.DrawString(My.Resources.DREGI_MARK, Font_DataArea, _
                               Brushes.Black, y2.X + (intDregix - y2.X) / 2 - _
                                CInt(GetStrWidth(My.Resources.DREGI_MARK, e) / 2), y3 + MenuNameLngMax + MenuNameLngMax / 2 - Font_DataArea.Height / 2)

                    'Print the name column header
                    e.Graphics.DrawString(My.Resources.NAME, Font_DataArea, _
                               Brushes.Black, intDregix + (intValueix - intDregix) / 2 - _
                               CInt(GetStrWidth(My.Resources.NAME, e) / 2), y3 + MenuNameLngMax + MenuNameLngMax / 2 - Font_DataArea.Height / 2)

                    'Print the value column header
                    e.Graphics.DrawString(My.Resources.VALUE, Font_DataArea, _
                                Brushes.Black, intValueix + (intUnitix - intValueix) / 2 - _
                                CInt(GetStrWidth(My.Resources.VALUE, e) / 2), y3 + MenuNameLngMax + MenuNameLngMax / 2 - Font_DataArea.Height / 2)

                    'Print the unit column header
                    e.Graphics.DrawString(My.Resources.UNIT, Font_DataArea, _
                                Brushes.Black, intUnitix + (y2.X + y2.Width - intUnitix) / 2 - _
                                CInt(GetStrWidth(My.Resources.UNIT, e) / 2), y3 + MenuNameLngMax + MenuNameLngMax / 2 - Font_DataArea.Height / 2)

                End If

                ' Cleared so later rows of the same menu don't repeat the header.
                bln_Pbreak = False
            End If

            ':: Skip Parameter                                                        ::
            ':: versionサポート対応用 2008/05/21                                      ::

            ':: One setting text is printed on one cell                               ::
            ':: 一行に一つの項目の印刷する関数                                        ::
            If intDispLevlSw = False Then
                ' Parameters the host filters out for this level or version are skipped by
                ' advancing PIdx and rescanning from label 2.
                If Not (Host.PAR_IsNotSkipPara(strs(SIdx).menuPara(DreIdx).paraInfo(PIdx).paramNo, strs(SIdx).menuPara(DreIdx).paraInfo(PIdx).ParaAttr, LevlDisp, _dllVersion)) Then
                    '' Modify versionサポート対応用 2008/06/12
                    PIdx = PIdx + 1
                    GoTo 2
                End If
            End If

            ':: Please believe the current line will not exceed the page bottom       ::
            ':: Otherwise, go to next page                                            ::
            ':: add start 2013/08/19 SPTN SEGの場合SPPTNのグラフ範囲以降は印刷できないため ::
            pb = MenuNameLngMax * pbNo
            ' Same row position rule as for the header, now checked for the data row itself.
            curY = y2.Y + pb

            If intLineCount > 0 Then
                ' Modify 改行 2013/08/19
                pb = MenuNameLngMax * _spptnParamIndex
                curY = _spptnSEGYPos + pb
            End If
            ':: add end 2013/08/19
            If curY >= y2.Height Then
                '' Modify 印刷中断の終了Pageより開始 2011/08/1 
                intWritedSCnt = SIdx
                ' Page full before this row, so the cursor still points at it and the next page
                ' prints it first.
                intWritedDcnt = DreIdx
                intWritedPCnt = PIdx
                intWritedGCnt = GIdx

                gParaInfoSave = gParaInfo
                RFlgSave = RFlg
                intWSystemCnt = MIdx
                SystemFlgSave = intDispLevlSw
                blnLoopflg = True
                '' Modify 印刷中断の終了Pageより開始 2011/08/1 
                e.HasMorePages = True
                ' Modify 改行 2013/08/19
                bln_Pbreak = True
                blnPageTopFlg = True
                Exit Sub
            End If

            ':: Calculate the min width to display the text                           ::
            ':: 情報を表示するのに必要な最小の幅を求める処理                          ::
            Dim nMinWidth(), nUnitMinWidth(), nNameMinWidth(), nSPPTNMinWidth() As String
            ' Reset each row. getPrintPage_CalcFitWidth fills these with the wrapped text lines
            ' for each column.
            nMinWidth = Nothing
            nUnitMinWidth = Nothing
            nNameMinWidth = Nothing
            nSPPTNMinWidth = Nothing
            ' Modify 最後で使用される桁数を改良 2013/07/16
            getPrintPage_CalcFitWidth(nMinWidth, nUnitMinWidth, nNameMinWidth, nSPPTNMinWidth, strs(SIdx).menuPara(DreIdx).paraInfo(PIdx), _
                                          y2, MIdx, intDispLevlSw, intDregix, intValueix, intUnitix, intvariantix, e)
            ':: Print the first column when double(ex SP(PID))                        ::
            Dim xIdxRepeat As Integer = 0
            ' getPrintPage_CheckHeight sets how many extra columns (xIdxRepeat) the row repeats
            ' over. It returns False when the wrapped row won't fit, and this call then ends.
            Dim yIdxRepeat As Integer = 0
            Dim ai As Integer = 0

            If getPrintPage_CheckHeight(intLineCount, nMinWidth, nUnitMinWidth, nNameMinWidth, nSPPTNMinWidth, y2, _
                          MenuNameLngMax, pbNo, SIdx, DreIdx, PIdx, GIdx, RFlg, intDispLevlSw, gParaInfo, _
                          MIdx, bln_Pbreak, xIdxRepeat, yIdxRepeat, ai, e) = False Then
                Exit Sub
            End If
            '' Modify 印刷中断の終了Pageより開始 2011/08/1                 

            For col = 0 To xIdxRepeat
                ' 一列ごとの処理 ｘ軸は1列目にSP値を表示。2列目からデータの値を表示
                ' x座標の処理は共通
                ' Refactor    Insert code for Calculate PageBreak  2013/02/15
                pb = MenuNameLngMax * pbNo
                ' Each repeated column is drawn one row lower because pbNo grows by one per pass.
                curY = y2.Y + pb
                ':: Print the system data columns                                      ::
                If intDispLevlSw = True Then
                    ' システムシート情報取込み処理と表示処理を「getPrintParameter」内に集約
                    getPrintPage_SystemData(col, y2, nUnitMinWidth, nNameMinWidth, curY, MenuNameLngMax, intvariantix, e)
                Else
                    ':: Print the first column when triple(ex PID(HC))                    ::
                    If intLineCount > 1 Then
                        ' add start 2013/08/15
                        'Modify 2013/12/19
                        getPrintPage_SPPTN_SEG(strs(SIdx).menuPara(DreIdx).paraInfo(PIdx), nMinWidth, nUnitMinWidth, nNameMinWidth, nSPPTNMinWidth, y2.X, MenuNameLngMax, y2.Width, dregWidth, unitWidth, _
                                        commentRowKeta, col, reportFont, intLineCount, sfR, e)
                        ' add end 2013/08/15
                    Else
                        Dim dreX As Single = y2.X
                        ' Value text starts half a sixth past the left edge, plus the row height
                        ' and 45 points of spacing.
                        Dim valueX As Single = y2.X + intX_Div6 * 1 / 2 + MenuNameLngMax + 10 + 5 + 30
                        Dim unitX As Single = intValueix + 2
                        'Modify Insert printing processing for footer   2013/02/15
                        Dim valueY As Single = curY + MenuNameLngMax / 2 - Font_DataArea.Height / 2
                        '' Modify SPPTN、SPSEG、PRGの場合、表示位置を変更 2011/08/25
                        Dim UnitSTrX As Single = CSng(y2.X + intX_Div6 * 5.3F + Cyousei_20)
                        ' The unit text span starts and ends 2 points apart at the unit column's
                        ' x.
                        Dim UnitEndX As Single = CSng(y2.X + intX_Div6 * 5.3F + Cyousei_20 + 2)
                        getPrintPage_RowData(strs(SIdx).menuPara(DreIdx).paraInfo(PIdx), nMinWidth, nUnitMinWidth, nNameMinWidth, nSPPTNMinWidth, col, dreX, valueX, unitX, UnitSTrX, UnitEndX, valueY, sfR, e)
                    End If
                End If

                ' One printed line per column pass. The vertical lines are then drawn to cover all
                ' rows of this parameter.
                pbNo += 1
                ' Modify 印面をクリア 2011/06/16
                getPrintPage_DrawVerticalLine(intLineCount, intDispLevlSw, y2.X, intDregix, intValueix, intUnitix, intvariantix, curY - MenuNameLngMax * col, MenuNameLngMax * (xIdxRepeat + 1), y2.Width, curY + MenuNameLngMax, e)
            Next

            ' Moves to the next parameter, group or system row before the loop repeats.
            getPrintPage_NextDataCheck(intDispLevlSw, gParaInfo, GIdx, strs(SIdx).menuPara(DreIdx).paraInfo, MIdx, PIdx)
        End While

1:          PIdx = 0
    End Sub

    Public Sub ReloadData() Implements IL5A_PAR.ReloadData

        ' Refreshes only a running form that isn't closing. The custom display is refreshed in any
        ' case below.
        If _isexecute AndAlso _parameterForm IsNot Nothing AndAlso Not _parameterForm.CloseFlg Then
            _parameterForm.UpdateFlg = True
            ' GetDispLevl's result is treated as 1-based, hence the -1 when indexing the form's
            ' level list.
            _parameterForm.Text = Replace(My.Resources.FORM_TITLE, LEVL_DATA, _parameterForm.paraDispLevl(GetDispLevl(_LEVLPARA) - 1).Item)

            ' reLoadFlg stays set while the parameter list and tree are rebuilt, then is cleared.
            _parameterForm.reLoadFlg = True
            '再描画する場合は、PARAMETER VIEWへ反映するデータを更新します。
            _parameterForm._Parameter = Me.ParameterDataSetting(False)
            _parameterForm.TreeViewSetting()
            _parameterForm.reLoadFlg = False
        End If
        ReloadCustomData()
    End Sub

    Public Sub ReloadCustomData() Implements IL5A_PAR.ReloadCustomData
        ' InitializedFlag is held False during the refresh and restored afterwards. Passing an
        ' empty string asks RefleshParameter for its unfiltered refresh.
        If _isexecute_custom AndAlso Not IsNothing(_customDisp) Then
            _customDisp.InitializedFlag = False
            _customDisp.RefleshParameter(String.Empty)
            _customDisp.InitializedFlag = True
        End If
    End Sub


#End Region
    ''' <summary>
    ''' InitializeStepDataEventを呼び出します。
    ''' </summary>
    Public Sub InitializeTypeStepData(ByVal InitializeStepDataType As IL5A_Host.INITIALIZE_PROGDATA_TYPE) Implements IL5A_PAR.InitializeTypeStepData
        ' Passes the requested type straight to listeners of InitializeStepData.
        RaiseEvent InitializeStepData(InitializeStepDataType)
    End Sub

    Public Sub ChangeImeMode() Implements IL5A_PAR.ChangeImeMode
        ' Re-sends the cached status so the running form reapplies it; nothing happens when no
        ' form is shown.
        If _isexecute Then
            _parameterForm.L5AStatus = _l5aStatus
        End If
    End Sub

    Public Sub ChangePrivateFunction() Implements IL5A_PAR.ChangePrivateFunction
        If _isexecute Then
            _parameterForm.L5AStatus = _l5aStatus
        End If
    End Sub

    ''' <summary>
    ''' Returns Nothing for the schema. ReadXml and WriteXml below have no body, so no state passes
    ''' through the XML streams.
    ''' </summary>
    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements IL5A_PAR.GetSchema

        Return Nothing
    End Function

    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements IL5A_PAR.ReadXml

    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements IL5A_PAR.WriteXml

    End Sub

    ' Utility
    Private Function GetStrWidth(ByVal strArg As String, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Single

        ' Width measured with the page's Graphics and the 10-point data font; TextRenderer gives
        ' whole device units.
        Dim strSize As Size = TextRenderer.MeasureText(e.Graphics, strArg, Font_DataArea)

        Return strSize.Width

    End Function

    '20120511 add start
    Private Function GetStrWidth(ByVal strArg As String, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal WriteFont As Drawing.Font) As Single

        ' Same measurement with a caller-chosen font, used where text is drawn in a font other
        ' than Font_DataArea.
        Dim strSize As Size = TextRenderer.MeasureText(e.Graphics, strArg, WriteFont)

        Return strSize.Width

    End Function
    '20120511 add end


    'Modify check whether Parameter Aligned for Page width    2013/02/15
    ' 文字列を入力文字長にそろえる関数
    Private Sub Fit_Width(ByVal strLongString As String, ByVal intMAXWidth As Integer, ByRef strRowData() As String, ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Starts at 0 on each call and the array is ReDim Preserve'd to each new index, so
        ' strRowData ends with exactly one entry per output line.
        Dim intDataRowIdx As Integer        '' Modify 型付き言語の可能性のある機能をすべて回避するオプションが「On(警告)」の場合に指摘される警告を解消 2011/08/17

        Dim intStrLongStrIdx As Integer = 0
        Dim strShort As String = "" ' 改行で区切られた１行の文字列
        Dim strLongStringArray() As String = Nothing
        Dim intStrWidth As Integer

        ' Input lines split on LF always become separate output lines, whether or not they fit.
        strLongStringArray = Split(strLongString, vbLf)

        Dim lIdx As Integer
        For lIdx = 0 To UBound(strLongStringArray)

            intStrLongStrIdx = 0
            Dim intStrWidthBuf As Integer = GetStrWidth(strLongStringArray(lIdx), e)

            ' A line is wrapped only when it exceeds 90% of intMAXWidth, which leaves a margin
            ' inside the column.
            If intStrWidthBuf > intMAXWidth * 0.9 Then
                '------折り返し計算開始-----
                Do
                    ' End of this input line: whatever is still buffered becomes the last output
                    ' line.
                    If intStrLongStrIdx > strLongStringArray(lIdx).Length - 1 Then
                        ReDim Preserve strRowData(intDataRowIdx)
                        strRowData(intDataRowIdx) = strShort
                        strShort = ""
                        intDataRowIdx = intDataRowIdx + 1
                        Exit Do
                    End If
                    ' Candidate line: the buffer plus the next character, measured with the data
                    ' font.
                    Dim strArray As String = strShort & strLongStringArray(lIdx).Chars(intStrLongStrIdx)

                    Dim sizeStr As Size = TextRenderer.MeasureText(strArray, Font_DataArea)
                    intStrWidth = sizeStr.Width

                    ' The candidate is too wide. The buffer is cut back to its last space and the
                    ' cursor rewinds, so the cut word is read again on the next line.
                    If intStrWidth > intMAXWidth * 0.9 Then
                        ReDim Preserve strRowData(intDataRowIdx)
                        For j As Integer = strShort.Length - 1 To 0 Step -1
                            If strShort.Chars(j).Equals(" "c) Then
                                ' Example: buffer "ABC DEF" with the cursor at 7; the space at j =
                                ' 3 moves the cursor to 7 - 3 = 4 and keeps "ABC ". The next line
                                ' then starts again at "D". With no space, the whole buffer is
                                ' emitted.
                                intStrLongStrIdx = intStrLongStrIdx - (strShort.Length - 1 - j)
                                strShort = Microsoft.VisualBasic.Left(strShort, j + 1)
                                Exit For
                            End If
                        Next

                        strRowData(intDataRowIdx) = strShort
                        strShort = ""
                        intDataRowIdx = intDataRowIdx + 1
                    End If

                    ' Runs after a break as well, so the current character begins the new line.
                    strShort = strShort & strLongStringArray(lIdx).Chars(intStrLongStrIdx)
                    intStrLongStrIdx = intStrLongStrIdx + 1
                Loop
                '------折り返し計算終-----
            Else
                '        ' 改行は入力されていない場合
                ReDim Preserve strRowData(intDataRowIdx)
                strRowData(intDataRowIdx) = strLongStringArray(lIdx)
                intDataRowIdx = intDataRowIdx + 1

            End If
        Next
    End Sub

#End Region

End Class

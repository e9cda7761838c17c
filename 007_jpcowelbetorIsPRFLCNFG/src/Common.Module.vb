''' <summary>
''' Shared helpers used across the application's forms: string key constants, DataGridView setup and
''' navigation, message boxes with icon-based titles, a 32-bit checksum, bit-field extraction, and
''' keystroke validation for numeric text boxes. The grid helpers configure a DataGridView after its
''' columns exist, and dgvEnterDown moves the current cell forward in display order through
''' getGridColIndexByDisplayIndex. NumKeyPressCheck is called from a KeyPress handler with the
''' control's Text, SelectionStart and SelectionLength. It first builds the text that would remain
''' once the selection is replaced, then routes the key to one checker for backspace, minus, decimal
''' separator or other keys, each returning True to reject the key. The decimal separator is read
''' from the current culture on every call, so the key rules follow the user's regional settings.
''' Nothing is stored between calls; the module holds only constants and routines that keep no
''' state.
''' </summary>
Module Common
    ''' <summary>
    ''' Windows code page identifier for Shift-JIS.
    ''' </summary>
    Public Const SHIFT_JIS As Integer = 932
    Public Const YEC45F2 As String = "YEC45F2"

    ''' <summary>
    ''' String keys whose values are the name with a PNO_ prefix, except that COMMWR holds PNO_COMWR
    ''' and LOAD_NOW holds PNO_LOAD, so search by value as well as by constant name.
    ''' </summary>
    Public Const MCU_VER As String = "PNO_MCU_VER"
    Public Const DCU_VER As String = "PNO_DCU_VER"
    Public Const ECU_VER_E1 As String = "PNO_ECU_VER_E1"
    Public Const ECU_VER_E2 As String = "PNO_ECU_VER_E2"
    Public Const ECU_VER_E3 As String = "PNO_ECU_VER_E3"
    Public Const ECU_VER_E4 As String = "PNO_ECU_VER_E4"
    Public Const PARA_VER As String = "PNO_PARA_VER"
    Public Const SYS_HVER As String = "PNO_SYS_HVER"
    Public Const CTLMD As String = "PNO_CTLMD"
    Public Const SMP As String = "PNO_SMP"
    Public Const COMMWR As String = "PNO_COMWR"
    Public Const SYS_MSTYPE As String = "PNO_SYS_MSTYPE"
    Public Const SYS_MODEL As String = "PNO_SYS_MODEL"
    Public Const SYS_TYPE1 As String = "PNO_SYS_TYPE1"
    Public Const SYS_TYPE2 As String = "PNO_SYS_TYPE2"
    Public Const SYS_TYPE3 As String = "PNO_SYS_TYPE3"
    Public Const SYS_GUIDE As String = "PNO_SYS_GUIDE"
    Public Const SYS_FIXED As String = "PNO_SYS_FIXED"
    Public Const SYS_OUTPUT1 As String = "PNO_SYS_OUTPUT1"
    Public Const SYS_OUTPUT2 As String = "PNO_SYS_OUTPUT2"
    Public Const SYS_RET As String = "PNO_SYS_RET"
    Public Const SYS_RSPDI As String = "PNO_SYS_RSPDI"
    Public Const SYS_LPS As String = "PNO_SYS_LPS"
    Public Const SYS_HBA As String = "PNO_SYS_HBA"
    Public Const SYS_E1 As String = "PNO_SYS_E1"
    Public Const SYS_E2 As String = "PNO_SYS_E2"
    Public Const SYS_E3 As String = "PNO_SYS_E3"
    Public Const SYS_E4 As String = "PNO_SYS_E4"
    Public Const SYS_PWR As String = "PNO_SYS_PWR"
    Public Const SYS_PROG As String = "PNO_SYS_PROG"
    Public Const SYS_TREAT As String = "PNO_SYS_TREAT"
    Public Const SYS_MD As String = "PNO_SYS_MD"
    Public Const SYS_TOKU As String = "PNO_SYS_TOKU"
    Public Const E1_OPTION_R As String = "PNO_E1_OPTION_R"
    Public Const E2_OPTION_R As String = "PNO_E2_OPTION_R"
    Public Const E3_OPTION_R As String = "PNO_E3_OPTION_R"
    Public Const E4_OPTION_R As String = "PNO_E4_OPTION_R"
    Public Const SERIAL_NO1 As String = "PNO_SERIAL_NO1"
    Public Const SERIAL_NO2 As String = "PNO_SERIAL_NO2"
    Public Const MODEUSB As String = "PNO_MODEUSB"
    Public Const LADDER_SELECT As String = "PNO_LADDER_SELECT"
    Public Const LADDER_ERASER As String = "PNO_LADDER_ERASER"
    Public Const PROF_WRITTING As String = "PNO_PROF_WRITTING"
    Public Const PROFILE_NO As String = "PNO_PROFILE_NO"
    Public Const STOP_TOOL As String = "PNO_STOP_TOOL"
    Public Const LOAD_NOW As String = "PNO_LOAD"
    Public Const LOAD_MAX As String = "PNO_LOAD_MAX"
    Public Const PSL_E1 As String = "PNO_PSL_E1"
    Public Const BPS_E1 As String = "PNO_BPS_E1"
    Public Const PRI_E1 As String = "PNO_PRI_E1"
    Public Const STP_E1 As String = "PNO_STP_E1"
    Public Const DLN_E1 As String = "PNO_DLN_E1"
    Public Const ADR_E1 As String = "PNO_ADR_E1"
    Public Const ADERROR_STS1 As String = "PNO_ADERROR_STS1"
    Public Const ADERROR_STS2 As String = "PNO_ADERROR_STS2"
    Public Const ERROR_STS_L1 As String = "PNO_ERROR_STS_L1"
    Public Const ERROR_STS_L2 As String = "PNO_ERROR_STS_L2"
    Public Const PARAERR_STS As String = "PNO_PARAERR_STS"
    Public Const LADDERERR_STS As String = "PNO_LADDERERR_STS"
    Public Const OPTERR_STS As String = "PNO_OPTERR_STS"
    Public Const SYS_CP As String = "PNO_SYS_CP"
    Public Const SYS_MDL As String = "PNO_SYS_MDL"
    Public Const SYS_RSP As String = "PNO_SYS_RSP"

    ''' <summary>
    ''' Selects which set of per-form adjustments DataGridViewDefaultSetting applies after the
    ''' common settings.
    ''' </summary>
    Public Enum DefaultGridType
        ConnectionForm
        ProfileForm
    End Enum

    ''' <summary>
    ''' Lists the keys NumKeyPressCheck allows besides digits: BS permits backspace, Minus permits a
    ''' leading sign and Piriod permits the decimal separator. NumberDecimalSeparatorCheck relies on
    ''' this declaration order and treats every member from Num_BS_Minus onward as lacking the
    ''' separator, so any new member must keep that split.
    ''' </summary>
    Public Enum InputType
        Num_BS_Minus_Piriod
        Num_Minus_Piriod
        Num_BS_Piriod
        Num_Piriod
        Num_BS_Minus
        Num_Minus
        Num_BS
        Num
    End Enum

    ''' <summary>
    ''' Applies the shared grid configuration and then the form-specific selection behaviour. Sort
    ''' modes are set only for columns present at call time, so call this after the columns have
    ''' been added or bound; columns added later keep their default sort mode.
    ''' </summary>
    Public Sub DataGridViewDefaultSetting(ByVal DataGridView As DataGridView, ByVal GridType As DefaultGridType)
        ' サイズ自動調整設定  
        DataGridView.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        DataGridView.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None

        ' 行の追加・削除設定  
        DataGridView.AllowUserToAddRows = False
        DataGridView.AllowUserToDeleteRows = False

        ' 見出し関連  
        ' 列見出し：テキストの折り返し設定  
        DataGridView.ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.False
        ' 列見出し:表示有無  
        DataGridView.ColumnHeadersVisible = True
        ' 行見出し：表示有無  
        DataGridView.RowHeadersVisible = False
        ' サイズ変更禁止  
        DataGridView.AllowUserToResizeRows = False
        DataGridView.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
        ' 全ての列をソート不可にする  
        Dim i As Integer
        For i = 0 To DataGridView.Columns.Count - 1 Step 1
            DataGridView.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        ' Grid画面編集モードの設定　選択時全選択  
        DataGridView.EditMode = DataGridViewEditMode.EditOnEnter

        ' 各画面の要件に応じた調整  
        If GridType = DefaultGridType.ConnectionForm Then
            ' 複数選択無効  
            DataGridView.MultiSelect = False
            ' セルレベルの選択モード  
            DataGridView.SelectionMode = DataGridViewSelectionMode.CellSelect
        ElseIf GridType = DefaultGridType.ProfileForm Then
            ' 列ヘッダーを掴んで並べ変え  
            DataGridView.AllowUserToOrderColumns = True
            ' 複数行同時選択可能  
            DataGridView.MultiSelect = True
            ' 行レベルの選択モード  
            DataGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        End If
    End Sub

    ''' <summary>
    ''' DataGridView全体の選択不可？
    ''' </summary>
    ''' <param name="DataGridView"></param>
    ''' <param name="Enabled"></param>
    ''' <remarks></remarks>
    Public Sub SetGridEnabled(ByVal DataGridView As DataGridView, ByVal Enabled As Boolean)
        ' Text colour follows the enabled state: black when enabled and grey when disabled, for
        ' both cells and column headers. Re-enabling sets black rather than restoring any colour
        ' the grid had before.
        Dim tempColor As Color

        tempColor = Color.Black

        DataGridView.Enabled = Enabled

        If Not Enabled Then
            tempColor = Color.Gray
        End If

        ' Header visual styles must be off, otherwise the system theme draws the column headers
        ' and the grey header ForeColor would not show.
        DataGridView.EnableHeadersVisualStyles = False
        DataGridView.ForeColor = tempColor
        DataGridView.ColumnHeadersDefaultCellStyle.ForeColor = tempColor
    End Sub

    ''' <summary>
    ''' ネプチューンＭｓｇボックス
    ''' </summary>
    ''' <param name="Prompt"></param>
    ''' <param name="Buttons"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function NeptuneMsgBox(ByVal Prompt As String, ByVal Buttons As MsgBoxStyle) As MsgBoxResult
        ' Chooses the title from the icon bits in Buttons. Exclamation (48) is Critical (16) plus
        ' Question (32), so it matches both tests: the Critical test sets blnflag and the Question
        ' test then picks MSGBOX_TITLE_E instead of MSGBOX_TITLE_Q. For example, Exclamation plus
        ' YesNo is 52; 52 And 16 is 16 and 52 And 32 is 32, giving MSGBOX_TITLE_E. Information
        ' (64) is tested last and overrides any earlier title.
        Dim strTitle As String = String.Empty
        Dim blnflag As Boolean = False

        ' Messages may carry the @CRLF@ placeholder for a line break, which is expanded before
        ' display.
        Prompt = Prompt.Replace("@CRLF@", vbCrLf)

        ' タイトルの選択  
        '   Criticalアイコン  
        If (Buttons And MsgBoxStyle.Critical) / MsgBoxStyle.Critical = 1 Then
            strTitle = My.Resources.MSGBOX_TITLE_C
            blnflag = True
        End If
        '   Questionアイコン  
        If (Buttons And MsgBoxStyle.Question) / MsgBoxStyle.Question = 1 Then
            If Not blnflag Then
                strTitle = My.Resources.MSGBOX_TITLE_Q
            Else
                strTitle = My.Resources.MSGBOX_TITLE_E
            End If
        End If
        '   Informationアイコン  
        If (Buttons And MsgBoxStyle.Information) / MsgBoxStyle.Information = 1 Then
            strTitle = My.Resources.MSGBOX_TITLE_I
        End If

        ' メッセージボックスの呼び出し  
        Return MsgBox(Prompt, Buttons, strTitle)

    End Function

    ''' <summary>
    ''' デバイス情報のバージョンを返す
    ''' </summary>
    ''' <param name="Ver"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetVersion3(ByVal Ver As Version) As String
        ' Formats major.minor.build with minor and build padded to two digits, so Version 1.2.3
        ' becomes 1.02.03.
        Return Ver.Major.ToString & "." & Ver.Minor.ToString("00") & "." & Ver.Build.ToString("00")
    End Function

    ''' <summary>
    ''' Replaces each period with the current culture's decimal separator, but only for input that
    ''' passes IsNumeric; other input is returned unchanged. For a value that passes and a culture
    ''' whose separator is a comma, 1.5 becomes 1,5.
    ''' </summary>
    Public Function ExPeriodNumberToGlobalNumber(ByVal DataValue As String) As String
        If Not IsNumeric(DataValue) Then
            Return DataValue
        Else
            Return DataValue.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
        End If
    End Function

    ''' <summary>
    ''' 指定した範囲の4バイト毎の和の下4バイトを返す 
    ''' </summary>
    ''' <param name="byteData"></param>
    ''' <param name="StartIndex"></param>
    ''' <param name="EndIndex"></param>
    ''' <returns>UInt32　計算結果</returns>
    ''' <remarks></remarks>
    Public Function CalcSum4(ByVal byteData() As Byte, ByVal StartIndex As Integer, ByVal EndIndex As Integer) As UInt32
        ' Adds the range as UInt32 words read by BitConverter at StartIndex, StartIndex+4, and so
        ' on up to EndIndex. The running total is kept in a Long so that a single addition cannot
        ' overflow before it is wrapped. The length check looks at the whole array, not at the
        ' StartIndex to EndIndex range.
        Dim SumData As Long = 0
        Dim i As Integer

        ' チェック  
        ' 4バイト単位で計算できない場合は0を返す  
        If Not (byteData.Length Mod 4).Equals(0) Then
            Return 0
        End If

        ' UInt32毎に加算し足し算を行う
        For i = StartIndex To EndIndex Step 4
            SumData += BitConverter.ToUInt32(byteData, i)

            ' オーバーフローのチェック
            If SumData > UInt32.MaxValue Then
                ' Wraps modulo 2^32 so the result is the low 32 bits of the sum: 4294967295 + 2 =
                ' 4294967297 exceeds UInt32.MaxValue and becomes 1. One subtraction is enough
                ' because the total is below 2^32 before each addition.
                SumData -= UInt32.MaxValue + 1L
            End If
        Next

        ' 戻り値の返却
        Return CUInt(SumData)

    End Function

    ''' <summary>
    ''' Moves the current cell to the next visible, editable cell in on-screen column order,
    ''' wrapping to display column 0 of the next row. When no such cell remains on or after the last
    ''' row, the current cell stays where it is. nextCol is a DisplayIndex rather than a column
    ''' index, so every grid access converts it through getGridColIndexByDisplayIndex.
    ''' </summary>
    Public Sub dgvEnterDown(ByRef dgv As DataGridView)
        Dim nextExistFlag As Integer = 0
        Dim nextCol As Integer = dgv.Columns(dgv.CurrentCell.ColumnIndex).DisplayIndex
        Dim nextRow As Integer = dgv.CurrentCell.RowIndex
        Dim roopCount As Integer = 0

        ' First step: one column to the right, or to the start of the next row from the last
        ' display column. With three columns, the cell at display column 2 of row 0 steps to
        ' display column 0 of row 1. From the last column of the last row, the position does not
        ' advance and nextExistFlag is set, so no move happens.
        If nextCol < dgv.ColumnCount - 1 Then
            nextCol += 1
        ElseIf nextRow < dgv.RowCount - 1 Then
            nextRow += 1
            nextCol = 0
        ElseIf nextRow >= dgv.RowCount - 1 Then
            nextExistFlag = 1
        End If

        ' Keeps stepping past hidden or ReadOnly cells using the same rules; reaching the last
        ' cell of the last row ends the search without a target.
        While Not dgv.Columns(getGridColIndexByDisplayIndex(dgv, nextCol)).Visible Or dgv(getGridColIndexByDisplayIndex(dgv, nextCol), nextRow).ReadOnly
            If nextCol < dgv.ColumnCount - 1 Then
                nextCol += 1
            ElseIf nextRow < dgv.RowCount - 1 Then
                nextRow += 1
                nextCol = 0
            ElseIf nextRow >= dgv.RowCount - 1 Then
                nextExistFlag = 1
                Exit While
            End If
        End While

        If nextExistFlag = 0 Then
            dgv.CurrentCell = dgv(getGridColIndexByDisplayIndex(dgv, nextCol), nextRow)
        End If
    End Sub

    ''' <summary>
    ''' DataGridのDisplayindexに該当する列indexを返す
    ''' </summary>
    ''' <param name="targetGrid">処理対象のGrid</param>
    ''' <param name="displayIndex">戻り値に次いてるDisplayIndex</param>
    ''' <returns>DisplayIndexにマッチする実際の列ID</returns>
    ''' <remarks></remarks>
    Private Function getGridColIndexByDisplayIndex(ByVal targetGrid As DataGridView, ByVal displayIndex As Integer) As Integer
        ' Searches the columns in order for the one whose DisplayIndex matches. If none matches, 0
        ' is returned, so an out-of-range display index resolves to the first column.
        Dim i As Integer
        Dim result As Integer = 0

        For i = 0 To targetGrid.ColumnCount - 1
            If targetGrid.Columns(i).DisplayIndex = displayIndex Then
                result = i
                Exit For
            End If
        Next
        Return result
    End Function

    ''' <summary>
    ''' デバイス情報モデルを接続元情報モデルへ変換  
    ''' </summary>
    ''' <param name="Model"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SYS_MODELS_to_ConnectModels(ByVal Model As IMDIParent.L5A_DataSystem.SYS_MODELS) As Connection.Models
        ' Maps each listed SYS_MODELS member to the Connection.Models member of the same name. Any
        ' other value yields Models.None, so None signals a model with no mapping here.
        Dim ConnectModels As Connection.Models = jp.co.welbetor.[is].PRFLCNFG.Connection.Models.None
        Select Case Model
            Case IMDIParent.L5A_DataSystem.SYS_MODELS.UT55A
                ConnectModels = jp.co.welbetor.[is].PRFLCNFG.Connection.Models.UT55A
            Case IMDIParent.L5A_DataSystem.SYS_MODELS.UT52A
                ConnectModels = jp.co.welbetor.[is].PRFLCNFG.Connection.Models.UT52A
            Case IMDIParent.L5A_DataSystem.SYS_MODELS.UT35A
                ConnectModels = jp.co.welbetor.[is].PRFLCNFG.Connection.Models.UT35A
            Case IMDIParent.L5A_DataSystem.SYS_MODELS.UT32A
                ConnectModels = jp.co.welbetor.[is].PRFLCNFG.Connection.Models.UT32A
            Case IMDIParent.L5A_DataSystem.SYS_MODELS.UM33A
                ConnectModels = jp.co.welbetor.[is].PRFLCNFG.Connection.Models.UM33A
            Case IMDIParent.L5A_DataSystem.SYS_MODELS.UP55A
                ConnectModels = jp.co.welbetor.[is].PRFLCNFG.Connection.Models.UP55A
            Case IMDIParent.L5A_DataSystem.SYS_MODELS.UP52A
                ConnectModels = jp.co.welbetor.[is].PRFLCNFG.Connection.Models.UP52A
            Case IMDIParent.L5A_DataSystem.SYS_MODELS.UP35A
                ConnectModels = jp.co.welbetor.[is].PRFLCNFG.Connection.Models.UP35A
            Case IMDIParent.L5A_DataSystem.SYS_MODELS.UT75A
                ConnectModels = jp.co.welbetor.[is].PRFLCNFG.Connection.Models.UT75A
            Case IMDIParent.L5A_DataSystem.SYS_MODELS.UP32A
                ConnectModels = jp.co.welbetor.[is].PRFLCNFG.Connection.Models.UP32A
            Case IMDIParent.L5A_DataSystem.SYS_MODELS.UT32D
                ConnectModels = jp.co.welbetor.[is].PRFLCNFG.Connection.Models.UT32D
        End Select
        Return ConnectModels
    End Function

    ''' <summary>
    ''' OSの言語が英語ならTrue
    ''' </summary>
    ''' <returns>英語ならTrue/日本語ならFalse</returns>
    ''' <remarks></remarks>
    Public Function LanguageIsEnglish() As Boolean
        ' True only when LocaleCheck.GetLCID equals sysLCID.English; any other LCID gives False.
        Dim WinCLCID As New LocaleCheck
        Return WinCLCID.GetLCID = LocaleCheck.sysLCID.English
    End Function

    ''' <summary>
    ''' UInt32のデータの内容で指定された開始位置、ビット数で目的のデータを開始ビットは右半下位  
    ''' </summary>
    ''' <param name="targetU32Data"></param>
    ''' <param name="startBit"></param>
    ''' <param name="useBitNum"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getTargetDataByUInt32(ByVal targetU32Data As UInt32, ByVal startBit As Integer, ByVal useBitNum As Integer) As Integer
        ' Shifts the wanted field down to bit 0 and keeps its low useBitNum bits. For example,
        ' 43981 shifted right by 4 is 2748, and masking with 8 bits (255) gives 188.
        Dim resultUInt32 As UInt32 = targetU32Data >> startBit
        Dim bitMask As Integer = createBitMask(useBitNum)
        Return resultUInt32 And bitMask
    End Function

    ''' <summary>
    ''' 指定されたビット数分のマスクを作成する
    ''' </summary>
    ''' <param name="bitNum"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function createBitMask(ByVal bitNum As Integer) As Integer
        ' Builds a string of bitNum ones and parses it as base 2, so bitNum 3 gives 111, which is
        ' 7. The result is positive for 1 to 31 bits.
        Dim result As String = String.Empty
        Dim i As Integer
        For i = 0 To bitNum - 1
            result += "1"
        Next
        Return Convert.ToInt32(result, 2)
    End Function

#Region "数値入力になりうるテキストボックスのチェック"

    ''' <summary>
    ''' 数値入力になりうるテキストボックスで入力されたキーの整合性をチェックする
    ''' </summary>
    ''' <param name="KeyAscii">入力された文字(Keypressイベントを確認して下さい)</param>
    ''' <param name="nInputType">設定上許可された文字</param>
    ''' <param name="sControlText">テキストの設定値(Text属性をセットして下さい)</param>
    ''' <param name="lControlSelStart">反転開始位置(SelectionStart属性をセットして下さい)</param>
    ''' <param name="lControlSelLength">反転範囲(SelectionLength属性をセットして下さい)</param>
    ''' <param name="nIntegerLength">整数部の最大桁数</param>
    ''' <param name="nDecimalLength">小数部の最大桁数</param>
    ''' <returns>True：入力拒否 ｜ False:入力許可</returns>
    ''' <remarks>適格な情報に対する入力可能性をValidateチェックする処理</remarks>
    Public Function NumKeyPressCheck(ByVal KeyAscii As Integer, _
                        ByVal nInputType As InputType, _
                        ByVal sControlText As String, _
                        ByVal lControlSelStart As Long, _
                        ByVal lControlSelLength As Long, _
                        ByVal nIntegerLength As Integer, _
                        ByVal nDecimalLength As Integer, Optional ByVal specialValue As Integer = 0) As Boolean
        ' sNotSelsText is the text with the selected characters removed, which is what stays when
        ' the typed key replaces the selection; Mid is 1-based, hence i + 1. For example, text
        ' 12.34 with SelStart 1 and SelLength 2 keeps indices 0, 3 and 4, giving 134.
        Dim blnIsValidateResult As Boolean = False
        Dim sNotSelsText As String = ""
        Dim sDecimalMark As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        Dim lSelEnd As Long = lControlSelStart + lControlSelLength
        For i = 0 To Len(sControlText) - 1
            If (i < lControlSelStart Or lSelEnd <= i) Then
                sNotSelsText = sNotSelsText & Mid(sControlText, i + 1, 1)
            End If
        Next

        ' Key 8 is backspace and 45 is the minus sign. The separator test compares against the
        ' first character of the culture's decimal separator, so under a comma culture the comma
        ' takes that path while a period goes to OthersCheck.
        If (KeyAscii = 8) Then
            '退避キーチェック
            blnIsValidateResult = InvalidBackSpace(nInputType)
        ElseIf (KeyAscii = 45) Then
            'マイナス記号入力チェック
            blnIsValidateResult = MinusCheck(nInputType, lControlSelStart, sNotSelsText)
        ElseIf (KeyAscii = Asc(sDecimalMark)) Then
            'ピリオド入力チェック
            blnIsValidateResult = NumberDecimalSeparatorCheck(nInputType, sControlText, lControlSelStart, sNotSelsText, specialValue)
        Else
            '数値入力と半角数字、退避キー以外の入力チェック。
            blnIsValidateResult = OthersCheck(KeyAscii, lControlSelStart, sNotSelsText, lControlSelLength, nIntegerLength, nDecimalLength, specialValue)
        End If

        Return blnIsValidateResult
    End Function
    ''' <summary>
    ''' 退避キーのチェックを行う。後方削除を許可されていればTrue
    ''' </summary>
    ''' <param name="InputType">許可されている文字列</param>
    ''' <returns>True:入力エラー ｜ False:正常な入力</returns>
    ''' <remarks></remarks>
    Private Function InvalidBackSpace(ByVal InputType As InputType) As Boolean
        ' Backspace is accepted only for the four types whose names contain BS; all other types
        ' reject it.
        Dim InvalidFlag As Boolean = False
        Select Case InputType
            Case InputType.Num_BS, _
                    InputType.Num_BS_Minus, _
                    InputType.Num_BS_Piriod, _
                    InputType.Num_BS_Minus_Piriod

                InvalidFlag = False
            Case Else

                InvalidFlag = True

        End Select
        Return InvalidFlag
    End Function

    ''' <summary>
    ''' マイナスキーのチェックを行う。負値表記を許可されていればTrue
    ''' </summary>
    ''' <param name="InputType">許可されている文字列</param>
    ''' <param name="lControlSelStart">選択開始位置</param>
    ''' <param name="sNotSelsText">選択文字列を除いた設定値</param>
    ''' <returns>True:入力エラー ｜ False:正常な入力</returns>
    ''' <remarks></remarks>
    Private Function MinusCheck(ByVal InputType As InputType, ByVal lControlSelStart As Long, ByVal sNotSelsText As String) As Boolean
        ' Types without Minus reject the key outright. For the others, the sign is accepted only
        ' at caret position 0 and only when the remaining text has no minus, so at most one
        ' leading sign can exist. Replacing a selected leading minus is allowed because that minus
        ' is already removed from sNotSelsText.
        Select Case InputType
            Case InputType.Num_BS_Piriod, _
                 InputType.Num_Piriod, _
                 InputType.Num_BS, _
                 InputType.Num
                Return True
            Case Else
                If (lControlSelStart <> 0) Then
                    Return True
                ElseIf (InStr(sNotSelsText, "-") <> 0) Then
                    Return True
                Else
                    Return False
                End If
        End Select
    End Function

    ''' <summary>
    ''' 小数点キーのチェックを行う
    ''' </summary>
    ''' <param name="InputType">許可されている文字列</param>
    ''' <param name="sControlText">設定値</param>
    ''' <param name="lControlSelStart">選択開始位置</param>
    ''' <param name="sNotSelsText">選択文字列を除いた設定値</param>
    ''' <returns>True:入力エラー ｜ False:正常な入力</returns>
    ''' <remarks>独自の小数点を表わす記号にも対応。</remarks>
    Private Function NumberDecimalSeparatorCheck(ByVal InputType As InputType, ByVal sControlText As String, _
    ByVal lControlSelStart As Long, ByVal sNotSelsText As String, Optional ByVal specialValue As Integer = 0) As Boolean
        ' The checks run in order. specialValue 4 rejects the key under a comma-separator culture,
        ' and enum members from Num_BS_Minus onward lack Piriod. The separator cannot start the
        ' text or follow a leading minus, and only one separator is allowed in the remaining text.
        ' Because SelStart = 0 is tested first, sControlText(0) is only read when the caret is
        ' past the first character.
        Dim sDecimalMark As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If specialValue = 4 And sDecimalMark.Equals(",") Then
            Return True
        ElseIf InputType >= InputType.Num_BS_Minus Then
            Return True
        ElseIf lControlSelStart = 0 Then
            Return True
        ElseIf (sControlText(0) = "-"c And lControlSelStart = 1) Then
            Return True
        ElseIf InStr(sNotSelsText, sDecimalMark) <> 0 Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' ５．その他のキーコードと値はチェック
    ''' </summary>
    ''' <param name="KeyAscii">入力された文字(Keypressイベントを確認して下さい)</param>
    ''' <param name="lControlSelStart">反転開始位置(SelectionStart属性をセットして下さい)</param>
    ''' <param name="sNotSelsText">選択範囲外の文字</param>
    ''' <param name="lControlSelLength">反転範囲(SelectionLength属性をセットして下さい)</param>
    ''' <param name="nIntegerLength">整数部の最大桁数</param>
    ''' <param name="nDecimalLength">小数部の最大桁数</param>
    ''' <returns>True：エラー ｜ False：正常値</returns>
    ''' <remarks></remarks>
    Private Function OthersCheck(ByVal KeyAscii As Integer, ByVal lControlSelStart As Long, ByVal sNotSelsText As String, _
                        ByVal lControlSelLength As Long, ByVal nIntegerLength As Integer, ByVal nDecimalLength As Integer, Optional ByVal specialValue As Integer = 0) As Boolean
        Dim nDp As Integer 'ピリオド記号の位置
        Dim sDecimalMark As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        ' Non-digit keys are rejected, except a period when specialValue is 4, which goes on to
        ' the length checks. A digit at position 0 is rejected when the remaining text holds a
        ' minus, since it would land before the sign.
        If Not Char.IsDigit(Chr(KeyAscii)) Then
            If Not (specialValue = 4) Or Not Chr(KeyAscii).Equals("."c) Then
                Return True
            End If
        ElseIf lControlSelStart = 0 And Not InStr(sNotSelsText, "-") = 0 Then
            Return True
        End If

        ' nDp is the 1-based position of the separator in the remaining text, or 0 when there is
        ' none. SelStart is 0-based, so SelStart >= nDp means the caret is after the separator. In
        ' 12.3 (nDp 3), caret 3 checks the decimal part, while caret 2, just before the separator,
        ' checks the integer part.
        nDp = InStr(sNotSelsText, sDecimalMark)
        '-------------------------
        ' 小数点記号が入力されている場合。
        '-------------------------
        If lControlSelStart >= nDp And nDp > 0 Then
            Return NumberDecimalSeparatorDigitCheck(sNotSelsText, lControlSelLength, nDecimalLength, nDp)
        Else
            Return NumberDigitCheck(sNotSelsText, lControlSelLength, nIntegerLength, nDp)
        End If
    End Function

    ''' <summary>
    ''' 小数点以下（nSelStart >= nDp And nDp > 0）
    ''' </summary>
    ''' <param name="sNotSelsText"></param>
    ''' <param name="lControlSelLength"></param>
    ''' <param name="nDecimalLength"></param>
    ''' <param name="nDp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function NumberDecimalSeparatorDigitCheck( _
        ByVal sNotSelsText As String, _
        ByVal lControlSelLength As Long, _
        ByVal nDecimalLength As Integer, _
        ByVal nDp As Integer) As Boolean
        ' Mid from nDp includes the separator itself, so its length is one more than the number of
        ' decimal digits. With nDecimalLength 2, the remaining text 1.23 gives .23 of length 3, so
        ' a third decimal is rejected. Nothing is rejected when nDecimalLength is 0 or when a
        ' selection is being replaced.
        If nDecimalLength > 0 Then
            If nDp > 0 Then
                If Len(Mid(sNotSelsText, nDp)) > nDecimalLength And lControlSelLength = 0 Then
                    Return True
                End If
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' 許可桁数をチェック
    ''' </summary>
    ''' <param name="sNotSelsText"></param>
    ''' <param name="lControlSelLength"></param>
    ''' <param name="nIntegerLength"></param>
    ''' <param name="nDp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function NumberDigitCheck( _
        ByVal sNotSelsText As String, _
        ByVal lControlSelLength As Long, _
        ByVal nIntegerLength As Integer, _
        ByVal nDp As Integer) As Boolean

        ' A minus sign counts toward the length, so the limit is raised by one when a sign is
        ' present. With nIntegerLength 3, -12 (length 3, limit 4) accepts another digit while -123
        ' does not.
        Dim nCheckLen As Integer
        If InStr(sNotSelsText, "-") <> 0 Then
            nCheckLen = nIntegerLength + 1
        Else
            nCheckLen = nIntegerLength
        End If

        '-------------------------
        ' 小数点記号が入力されていない場合。
        '-------------------------
        If nIntegerLength > 0 Then
            If nDp = 0 Then
                If Len(sNotSelsText) >= nCheckLen Then
                    Return True
                End If
            Else
                If Len(Mid(sNotSelsText, 1, nDp - 1)) >= nCheckLen And lControlSelLength = 0 Then
                    Return True
                End If
            End If
        End If

        Return False
    End Function
#End Region

End Module

''' <summary>
''' ホスト(プラグインを読み込むMDI親フォーム)のインターフェース
''' </summary>
''' <remarks>
''' プラグインはHostプロパティでこの参照を受け取り、パラメータ表の参照(PAR_*/PTN_*)、
''' 通信要求、サブウィンドウの登録などをホストに依頼する。
''' PAR_*/PTN_* はIL5A_LLPと同じ形で、ホストはIL5A_LLPへ転送する。
''' Partial: ホストの機能ごとの部分は IL5A_Host.<Part>.vb にある。
''' IXmlSerializable: ホストは設定(SaveProperty)をXMLで読み書きする。
''' </remarks>
Partial Public Interface IL5A_Host
    Inherits System.Xml.Serialization.IXmlSerializable

#Region "パラメータ表(IL5A_LLPへ転送)"
    Function ExistPARA_VER(ByVal DLLVersion As String, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal includeCustomParameter As Boolean = False) As Boolean
    ''' <summary>
    ''' IsStandardDLL defaults to True, so callers that omit it ask only about the standard table
    ''' series.
    ''' </summary>
    Function GetLatestPARA_VER(Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal IsStandardDLL As Boolean = True) As String
    Function GetDllType(Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As IL5A_Host.DLLType
    Function PAR_GetArea(ByVal pno As Integer, ByRef dataArea As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetInitValue(ByVal pno As Integer, ByRef InitValue As String, ByRef dataType As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    ''' <summary>
    ''' A screen slot is addressed by sheetNo, menuIndex, groupNum and screenParaIndex under the
    ''' given DisplayLevel. The parameter found there comes back through paramIndex, paramName and
    ''' Attribute.
    ''' </summary>
    Function PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal DisplayLevel As IL5A_Host.LEVL_PARAMETER, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef Attribute As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Integer = 0) As Boolean
    Function PAR_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    ''' <summary>
    ''' Almost every output is Optional ByRef, so callers can pass only the ones they need by name,
    ''' e.g. PAR_GetParameterDetails(pno, sign, pName:=name). The PTN_ counterpart declares the same
    ''' outputs as required.
    ''' </summary>
    Function PAR_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, Optional ByRef pName As String = "", Optional ByRef pData As String = "", Optional ByRef pUnit As String = "", Optional ByRef pKeyName As String = "", Optional ByRef pDCUName As String = "", Optional ByRef pUpper As Double = 0, Optional ByRef pLower As Double = 0, Optional ByRef Flg_UpDate As Integer = 0, Optional ByRef Flg_Para As Integer = 0, Optional ByRef Flg_LadLD As Integer = 0, Optional ByRef Flg_LadST As Integer = 0, Optional ByRef Flg_Dbg As Integer = 0, Optional ByRef Flg_Mnt As Integer = 0, Optional ByRef Flg_Profile As Integer = 0, Optional ByRef CanWriteDreg As Integer = 0, Optional ByRef pAttr As Integer = 0, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetParameterNoByName(ByVal pKeyName As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    ''' <summary>
    ''' Reverse lookup from a register number to its parameter number. The access flags come back as
    ''' Integer, not Boolean.
    ''' </summary>
    Function PAR_GetParaNoByDregNo(ByVal DRegNo As Integer, ByRef pno As Integer, ByRef isCommVisible As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef isFloat As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetParaNoByIRelayNo(ByVal IRelayNo As Integer, ByRef pno As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef bitno As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef sItem As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal NoLimit As Boolean = False, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetType(ByVal pno As Integer, ByRef paraType As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_IsNotSkipPara(ByVal pno As Integer, ByVal pAtb As Integer, ByVal displayLevel As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_DRegNo(ByVal pno As Integer, ByRef RegStart As Integer, ByRef RegEnd As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetParameterNoBySign(ByVal pSign As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    ''' <summary>
    ''' Takes the source values explicitly, such as the src array of a DPList, instead of reading
    ''' them from a parameter number.
    ''' </summary>
    Function PAR_GetDpRealWithSource(ByVal dpType As IL5A_Host.TE_PARA_DP, ByVal src As Integer(), ByRef dp As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetDispSelection(ByVal pno As Integer, ByRef dispselection As String, Optional ByVal DLLVersion As String = "") As Boolean
    ''' <summary>
    ''' The PTN_ members mirror their PAR_ counterparts. The later ones add a_ptnno and a_segno,
    ''' both defaulting to 1, so leaving them out addresses pattern 1, segment 1.
    ''' </summary>
    Function PTN_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal DispLevel As IL5A_Host.LEVL_PARAMETER, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef attrbute As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Integer = 0) As Boolean
    Function PTN_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_Dbg As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    ''' <summary>
    ''' a_inc defaults to 0, and the pattern and segment default to 1 as in the other PTN_ members.
    ''' </summary>
    Function PTN_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal a_inc As Integer = 0, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, Optional ByVal DLLVersion As String = "", Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    ''' <summary>キー名のパラメータの選択肢を全て取得する(PAR_GetSelectionNameを選択肢の数だけ呼ぶ)</summary>
    Function PAR_GetALLSelectionNamesByName(ByVal KeyName As String, ByRef Items As IL5A_Host.SelectionItem(), Optional ByVal DLLVersion As String = "", Optional ByVal NoLimit As Boolean = False, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    ''' <summary>キー名のパターンパラメータの選択肢を全て取得する</summary>
    Function PTN_GetALLSelectionNamesByName(ByVal KeyName As String, ByRef Items As IL5A_Host.SelectionItem(), Optional ByVal DLLVersion As String = "", Optional ByVal NoLimit As Boolean = False, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
#End Region

#Region "表示・変換"
    ''' <summary>メッセージボックス(ホストのタイトルで表示)</summary>
    Function NeptuneMsgBox(ByVal Prompt As String, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult
    ''' <summary>"@CRLF@" を改行に置き換える</summary>
    Function ReplaceCRLF(ByVal str As String) As String
    ''' <summary>ピリオド表記("1.5")を地域の小数点表記("1,5"など)に変換する(表示用)</summary>
    Function ExPeriodNumberToGlobalNumber(ByVal str As String) As String
    ''' <summary>地域の小数点表記("1,5"など)をピリオド表記("1.5")に変換する(入力値の解釈用)</summary>
    Function ExGlobalNumberToPeriodNumber(ByVal str As String) As String
#End Region

#Region "プログラムパターン(ステップ)"
    ''' <summary>パターン選択ダイアログを開く(IL5A_STPのダイアログへ渡す)</summary>
    Function ShowPatternSelectDialog(ByVal ToolBaseParameter As IL5A_STP.BaseParameter, ByVal tempBaseParameter As IL5A_STP.BaseParameter, ByVal ToolSegData() As IL5A_STP.PatternSelectData, ByVal TempSegData() As IL5A_STP.PatternSelectData, ByVal PatternSelectOpenType As IL5A_STP.L5A_DataStep.PatternSelectType, ByRef ToolPtn As List(Of Boolean), ByRef TempPtn As List(Of Boolean), Optional ByVal NokoriSeg As Integer = -1) As DialogResult
    ''' <summary>
    ''' 表示形式(0-31)に従い表示の値を書込む値に変換する。
    ''' </summary>
    ''' <param name="DispStyle">表示形式</param>
    ''' <param name="Value">表示の値(表示形式に整えた文字列で置き換える)</param>
    ''' <param name="Result">書込む値</param>
    ''' <param name="InputError">変換できない値の時 True を返す</param>
    ''' <param name="IsNoLimit">値が変わっていない(範囲を調べない)</param>
    Sub ProcessingDivision(ByVal DispStyle As Integer, ByRef Value As String, ByRef Result As String, Optional ByVal DLLVersion As String = "", Optional ByRef InputError As Boolean = False, Optional ByVal IsNoLimit As Boolean = False)
    ''' <summary>各パターンの使用有無(SegNum に配列の長さ=最大パターン数、PatternCount に使用中のパターン数を返す)</summary>
    Function GetPTN_USE(ByVal DLLVersion As String, Optional ByRef SegNum As Integer = 0, Optional ByRef PatternCount As Integer = 0) As Boolean()
#End Region

#Region "通信"
    ''' <summary>通信要求を作る(CommExecTypeの Index 番目のモードから)</summary>
    Function GetCommunicationRequestCommand(ByVal CommExecType As IL5A_Host.CommExecType, ByVal SourceID As IL5A_Host.CommSourceIDType) As IL5A_Host.uCommRequest
    ''' <summary>CommExecTypeの各レジスタのキー名からD レジスタ番号などを設定する</summary>
    Sub SetCommunicationAddress(ByRef CommExecType As IL5A_Host.CommExecType, Optional ByVal IsCommunicationDialog As Boolean = False, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal dRegList As List(Of IL5A_Host.DRegisterInfo) = Nothing)
    ''' <summary>受信データ(2バイト/レジスタ、ビッグエンディアン)をCommListのnData/fData/Dataに展開する</summary>
    Sub ExchangeRecvData(ByRef CommList() As IL5A_Host.CommList, ByVal byteData() As Byte)
    ''' <summary>通信中か</summary>
    ReadOnly Property IsExecuteComm As Boolean
#End Region

    ''' <summary>通信の機能コード</summary>
    Enum CommFuncCode
        ''' <summary>
        ''' Only NONE is given a value; Read through REG_BROADREAD take 1 to 5 by position, so
        ''' inserting a member renumbers everything after it.
        ''' </summary>
        NONE = 0
        Read
        Write
        TrendMsgRead
        TrendMsgWrite
        REG_BROADREAD
    End Enum

    ''' <summary>通信要求の発行元</summary>
    Enum CommSourceIDType
        ''' <summary>
        ''' Values run 0, 1, 2… by position. Adding or reordering members changes the numbers that
        ''' go out as a request source.
        ''' </summary>
        manual = 0
        SelfForm
        LADDER
        MEMTOOL
        KotreigtrendMovedata
        RegofferMovedataWrite
        ''' <summary>
        ''' Each registration source comes as a pair of members, a single form and a _MULTI form,
        ''' with consecutive values.
        ''' </summary>
        RegofferMovedataWrite_MULTI
        RegistAutoTUNING
        RegistAutoTUNING_MULTI
        RegistAutoTuning_ValveType
        RegistAutoTuning_ValveType_MULTI
        RegistAuto_AutoMan
        RegistAuto_AutoMan_MULTI
        RegistAuto_CAM
        RegistAuto_CAM_MULTI
        RegistRL_RemoteLocale
        RegistRL_RemoteLocale_MULTI
        RegistSR_ShiftTrans
        RegistSR_ShiftTrans_MULTI
    End Enum

    ''' <summary>通信の種類(CommExecType.Type、応答の SourceId_Kbn)</summary>
    Enum CommunicationTypes
        ' 値は応答の SourceId_Kbn に返り、モニタ(006)は要求テーブルの添字 + 5 として受け取る
        TuningWindowOpen = 5
        ''' <summary>
        ''' From TuningWindowOpen onward the values run consecutively up to 23, so each maps one to
        ''' one onto a table index.
        ''' </summary>
        ChangeTrendCycleCommand = 6
        TuningWindowClose = 7
        CommandParameter = 8
        CommDRMRegister = 9
        TuningWindowDataSetRead = 10
        TuningWindowDataSetWrite = 11
        S_R = 12
        COM = 13
        Rstl1 = 14
        RemoteLocal = 15
        AutoTuningCommand = 16
        CommandParameterWrite = 17
        S_RRead = 18
        COMRead = 19
        AutoMan = 20
        RemoteLocalRead = 21
        AutoTuningRead = 22
        CommandParameterRead = 23
        ''' <summary>
        ''' 24 is not declared, so the consecutive run breaks here and an index giving 24 has no
        ''' named type.
        ''' </summary>
        DP_ParamSettingWindowOpen = 25
        DataSettingListInput = 26
    End Enum

    ''' <summary>通信結果コード(正常は1000)</summary>
    Enum RSSEQ_ERR
        ''' <summary>
        ''' NORMAL, NORMAL_END and ERR_OK are all 1000, so any of them compares equal to a
        ''' successful Errcd. ToString of 1000 may yield any of the three names, so compare by
        ''' value, not by name.
        ''' </summary>
        NORMAL = 1000
        NORMAL_END = 1000
        ERR_OK = 1000
        ''' <summary>
        ''' Failures are the values above 1000: 1001 for a timeout, 1002 for a communication error.
        ''' </summary>
        TIMEOUT = 1001
        COMM_ERROR = 1002
    End Enum

    ''' <summary>通信エラーコード(エラー無しは正常と同じ1000)</summary>
    Enum CommErrCode
        ''' <summary>
        ''' NON has the same value, 1000, as RSSEQ_ERR.NORMAL, so converting between the two enums
        ''' by number maps "no error" onto "normal".
        ''' </summary>
        NON = 1000
    End Enum

    ''' <summary>パラメータのデータ型(レジスタの値の解釈)</summary>
    Enum VariableType
        ''' <summary>
        ''' Values 0 to 4 by position.
        ''' </summary>
        NUMBER_A = 0
        FLOATING_A
        BOOLEAN_A
        STATUS_A
        CONTACT_A
    End Enum

    ''' <summary>レジスタの使用可能ビット(ツリーに出す画面)</summary>
    Enum RegisterEnabledBit
        ''' <summary>
        ''' Each member is a distinct power of two so several can be combined in one Integer. For
        ''' example, LadderLD Or LadderST = 6, and (6 And LadderST) &lt;&gt; 0 tests for ST.
        ''' </summary>
        Monitor = 1
        LadderLD = 2
        LadderST = 4
        SRegisterEnabledBit = 8
        LRegisterEnabledBit = 16
        APPRegisterEnabledBit = 32
    End Enum

    ''' <summary>CheckParameterVersion の比較方法</summary>
    Enum PARA_VER_CheckType
        ''' <summary>
        ''' 0 and 1: compare only the major revision, or both revisions.
        ''' </summary>
        MAJOR_REVISION = 0
        BOTH_REVISIONS
    End Enum

    ''' <summary>プロファイルパラメータのデータ型</summary>
    Enum ProParamDataType
        PPDT_NUMBER = 0
        PPDT_ASCII
    End Enum

    ''' <summary>選択肢1件</summary>
    Structure SelectionItem
        ''' <summary>選択肢の値(文字列)</summary>
        Public Item As String
        ''' <summary>表示文字列</summary>
        Public DispItem As String
        ''' <summary>
        ''' Numeric value of the option, searched by GetSelectionIndex and returned by
        ''' GetSelectionValue.
        ''' </summary>
        Public Value As Integer
    End Structure

    ''' <summary>通信するパラメータ1件</summary>
    Structure TS_PARAMETER_TABLE
        Public KeyName As String
        Public Name As String
        Public Mark As String
        Public Unit As String
        Public Data As String
        Public pNo As Integer
        Public DRegNo As Integer
        Public DataType As TE_PARA_TYPE
        Public DP As Integer
        Public upper As Double
        Public lower As Double
        ''' <summary>
        ''' Holds SelectionItemCount entries. The search functions trust that count instead of the
        ''' array length.
        ''' </summary>
        Public SelectionItems() As SelectionItem
        ''' <summary>
        ''' Must not exceed the length of SelectionItems, or the loops in the search functions index
        ''' past the array.
        ''' </summary>
        Public SelectionItemCount As Integer

        ''' <summary>選択肢の値(Value)から選択肢の添字を返す(無ければ-1)</summary>
        Public Function GetSelectionIndex(ByVal value As Integer) As Integer
            ' Linear search by Value. With duplicate values the lowest index is returned, and -1
            ' if nothing matches or the count is 0.
            For i As Integer = 0 To SelectionItemCount - 1
                If SelectionItems(i).Value = value Then Return i
            Next
            Return -1
        End Function

        ''' <summary>添字の選択肢の値を返す</summary>
        Public Function GetSelectionValue(ByVal index As Integer) As Integer
            ' No bounds check. An index outside the array raises IndexOutOfRangeException, and an
            ' unset SelectionItems raises NullReferenceException.
            Return SelectionItems(index).Value
        End Function
    End Structure

    ''' <summary>要求するレジスタ1件と、その読み書きする値</summary>
    Structure CommList
        Public KeyName As String
        ''' <summary>
        ''' RegisterIndex and PNo identify the same register two ways.
        ''' </summary>
        Public RegisterIndex As Integer
        Public PNo As Integer
        Public DataType As TE_PARA_TYPE
        Public DP As Integer
        Public IsFloat As Boolean
        ''' <summary>小数点位置の種類(DP はこれから求める)</summary>
        Public TE_PARA_DP As TE_PARA_DP
        ''' <summary>
        ''' nData, fData and Data are the targets ExchangeRecvData writes when it unpacks the
        ''' received bytes for this entry.
        ''' </summary>
        Public nData As Integer
        Public fData As Single
        Public Data As String
    End Structure

    ''' <summary>通信の1モード(機能コードとレジスタ一覧)</summary>
    Structure CommType
        Public CommFuncCode As CommFuncCode
        ''' <summary>
        ''' The registers one mode reads or writes, paired with the function code above.
        ''' </summary>
        Public AdrList() As CommList
    End Structure

    ''' <summary>一連の通信(モードの並び)</summary>
    Structure CommExecType
        ''' <summary>要求の種類(応答の SourceId_Kbn に返る)</summary>
        Public Type As Integer
        ''' <summary>
        ''' An index into _CommMode; GetCommunicationRequestCommand builds its request from that
        ''' element.
        ''' </summary>
        Public Index As Integer
        Public _CommMode() As CommType
    End Structure

    ''' <summary>通信要求</summary>
    Structure uCommRequest
        ''' <summary>
        ''' Compared with ids such as SUBJECTID_LADDER to tell which caller issued the request.
        ''' </summary>
        Public SourceId As Integer
        Public SourceId_Kbn As Integer
        Public FuncCode As CommFuncCode
        Public priority As Integer
        Public TimeOutVal As Integer
        ''' <summary>読み書きするレジスタ番号</summary>
        Public DRegNo() As Integer
        ''' <summary>書込む値(DRegNoと同じ並び)</summary>
        Public WriteData() As Integer
    End Structure

    ''' <summary>通信結果</summary>
    Structure uCommReceive
        ''' <summary>
        ''' SourceId, SourceId_Kbn and FuncCode mirror the request fields, so a caller can match a
        ''' result to the request it sent.
        ''' </summary>
        Public SourceId As Integer
        Public SourceId_Kbn As Integer
        Public FuncCode As CommFuncCode
        Public Errcd As RSSEQ_ERR
        ''' <summary>
        ''' Two bytes per register, high byte first, in request order. For example, bytes 0x01 and
        ''' 0x2C give 1 * 256 + 44 = 300 for that register.
        ''' </summary>
        Public byteRecvData() As Byte
        Public ReceivedTime As Date
    End Structure

    ''' <summary>小数点位置の元になるパラメータ</summary>
    Structure DPList
        Public DPNum As Integer
        Public DPType As TE_PARA_DP
        ''' <summary>
        ''' The values the decimal-point position is derived from, in the form
        ''' PAR_GetDpRealWithSource takes with DPType.
        ''' </summary>
        Public src() As Integer
    End Structure

    ''' <summary>レジスタ(D レジスタ/I リレー)1件の情報。ドラッグ&amp;ドロップでも渡す</summary>
    <Serializable()> Partial Class DRegisterInfo
        ''' <summary>
        ''' The class is Serializable and has only simple public fields, so an instance can be
        ''' placed in drag-and-drop data and read back as a copy.
        ''' </summary>
        Public KeyName As String
        Public pNo As Integer
        Public DRegNo As Integer
        Public sDRegMark As String
        Public sDRegName As String
        Public Attr As Integer
        Public IRelayFlg As Boolean
        ''' <summary>
        ''' A combination of RegisterEnabledBit flags, tested with And.
        ''' </summary>
        Public RegisterEnabledBit As Integer
        Public fromDRegTree As Boolean
    End Class

    ''' <summary>レジスタ資源(パラメータ表の全レジスタ)</summary>
    Partial Class NeptuneResource
        ''' <summary>レジスタ1件</summary>
        Class Item
            Public KeyName As String
            Public pNo As Integer
            Public Mark As String
            Public Name As String
            ''' <summary>
            ''' -1 marks a register without a D register address; any real address replaces it.
            ''' </summary>
            Public DRegisterAddress As Integer = -1
            Public IRelayAddress As Integer = -1
            Public CanWriteDRegister As Integer
            Public IsVisibleTree_Parameter As Integer
            Public IsVisibleTree_Monitor As Integer
            Public IsVisibleTree_LadderLD As Integer
            Public IsVisibleTree_LadderST As Integer
        End Class

        ''' <summary>
        ''' ReadOnly fixes only the reference. The list's contents can still change through Items.
        ''' </summary>
        Private ReadOnly _items As New List(Of Item)

        ''' <summary>
        ''' Returns the live list, not a copy, so callers fill and modify it directly, and
        ''' GetIndexByParaNo indexes into this same list.
        ''' </summary>
        Public ReadOnly Property Items As List(Of Item)
            Get
                Return _items
            End Get
        End Property
    End Class

    ''' <summary>ホストのサブウィンドウの種類</summary>
    Enum TypeSubWindow
        ''' <summary>
        ''' Values 0 to 8 by position. Used as the key for AddSubWindow, RemoveWindow and
        ''' VisibleWindow, so reordering changes which window a stored number means.
        ''' </summary>
        PAR
        CustomDisp
        CmdInput
        EditWin
        SearchWin
        LadderTableEditor
        RegisterMonitor
        enumLibraryWindow
        enumRegisterWindow
    End Enum

    ''' <summary>パラメータ表DLLの系列</summary>
    Enum DLLType As Integer
        ''' <summary>指定なし(既定の系列を使う)</summary>
        None = -1
        ''' <summary>
        ''' UT5x is 0 and later members count up by position, so a new series must go after ldr to
        ''' keep existing numbers stable.
        ''' </summary>
        UT5x = 0
        UT3x
        UM3x
        UP5x
        UP3x
        UT3xL
        UT7x
        UT3xJ
        UT3xD
        UT3xE
        UT3xA
        UT7xA
        UT52A
        UT55A
        UT35A
        UT75A
        UT
        AFC68034_010
        AV800
        CPL
        FA3000
        FC
        FFSV
        GW
        L10A
        L5A1_TYPE0
        L5A1_TYPE2
        L5A1_TYPE4
        NFLog10
        R3
        SMZ
        SS
        SSLOG
        TelComm
        VL
        uXPR
        ldr
        ''' <summary>系列を探す(指定なしと同じ扱い)</summary>
        Find = None
        ''' <summary>不明(指定なしと同じ扱い)</summary>
        Unknown = None
        ''' <summary>
        ''' Bracketed because Nothing is a keyword. Find, Unknown and [NOTHING] all equal None (-1),
        ''' so each compares equal to the others.
        ''' </summary>
        [NOTHING] = None
        ''' <summary>モニタ(006)が使う系列名</summary>
        mdlNetDLLMainUP = UP5x
        ''' <summary>
        ''' These aliases share values with UP5x, UP3x and UT5x, so a variable holding one of those
        ''' is equal to the alias too.
        ''' </summary>
        mdlNetDLLMainUP_4G = UP3x
        mdlNetDLLMainCS = UT5x
    End Enum

    ''' <summary>パラメータの小数点位置の種類</summary>
    Enum TE_PARA_DP
        ''' <summary>
        ''' NO to NO4 are 0 to 4 in order.
        ''' </summary>
        NO = 0
        NO1
        NO2
        NO3
        NO4
    End Enum

    ''' <summary>パラメータの型</summary>
    Enum TE_PARA_TYPE
        ' 選択(0)・浮動小数点(1)・数値(5)・2進表示(7)・文字列(8)はパラメータ表の型(PAR_GetType)の値
        INT_STR_TYPE = 8
        ''' <summary>
        ''' Several names share a value: INT_STR_TYPE, VarSTRING and DP_INSTSTUS_4_SET are all 8,
        ''' and INT_SEL_TYPE and DP_DATA are both 0. A Select Case on this type cannot tell them
        ''' apart, and only one of a pair can be listed as a Case.
        ''' </summary>
        INT_SEL_TYPE = 0
        REAL_TYPE = 1
        VarSTRING = 8
        TYPE_ADDR = 4
        DP_DATA = 0
        DP_HEX_VALUE = 6
        DP_INSTSTUS = 7
        DP_INSTSTUS_4_SET = 8
        PARA_TYPE_PARAM = 9
        PARA_TYPE_KOTEI = 10
    End Enum

    ''' <summary>パラメータ表示レベル</summary>
    Enum LEVL_PARAMETER
        ''' <summary>
        ''' Levels rise 0, 1, 2. PAR_IsNotSkipPara takes the level as a plain Integer.
        ''' </summary>
        CONF_LEVL_EASY = 0
        CONF_LEVL_STANDARD
        CONF_LEVL_ADVANCE
    End Enum

    ''' <summary>パラメータ表のデータエリア</summary>
    Enum TE_PARA_AREA
        ''' <summary>
        ''' NO_PARAMETER is 0 and PAR_ARE is 1. The pattern areas jump to 6 and 7.
        ''' </summary>
        NO_PARAMETER = 0
        PAR_ARE
        PTN_CMT_ARE = 6
        PTN_UPDOWN_ARE = 7
    End Enum

    ''' <summary>入力値の種類(NumKeyPressCheck)</summary>
    Enum InputType
        ''' <summary>
        ''' Values 0 to 7 by position.
        ''' </summary>
        Numeric = 0
        DEC
        BIN_DECIMAL
        BINARY_SELECT
        HE_STRING_
        IREL_STR
        TIMEBASE_SELECT
        SELECT_VIRTUAL_Not_Send
    End Enum

    ''' <summary>制御モード(SYS_CTLMD)</summary>
    Enum ControlMode
        ''' <summary>
        ''' Numbering starts at 1 with no zero member, so an unset CTLMD of 0 matches no name here.
        ''' </summary>
        [Single] = 1
        Cascade = 2
        Cascade2 = 3
        CTLMD_2LP = 4
        CTLMD_CS_PV_FF_CLOSE = 5
        CTLMD_CS_CAS_FF_OPEN = 6
    End Enum

    ''' <summary>プログラムデータ初期化の種類</summary>
    Enum INITIALIZE_PROGDATA_TYPE
        ALL = 0
        PATTERN
    End Enum

    ''' <summary>モニタ画面の状態(ClosedMonitor)</summary>
    Enum monitorStatus
        Normal = 0
        ExecluteFromOpening
    End Enum

    ''' <summary>プログラムチェック後の動作</summary>
    Enum ProgramCheckForAction
        NoAction = 0
        Setting
        CompareData
        CloseDataLoadingForm
        SaveExportUserLadder
    End Enum

    ''' <summary>ShowErrorListDialog のデータ種別</summary>
    Enum ErrListDataType
        COMPILE = 0
        COMPILE_NEMONICC
        PTN
        ''' <summary>
        ''' A non-ASCII identifier; VB accepts it as written, and code must refer to it by exactly
        ''' that name.
        ''' </summary>
        PTN転送仕様
    End Enum

    ''' <summary>
    ''' エラー一覧(ShowErrorListDialog へ渡す)。1行は列の文字列の配列
    ''' </summary>
    Class ErrorList
        ''' <summary>
        ''' Starts as an empty array, not Nothing, so Items and Count work before any Add and Count
        ''' is 0.
        ''' </summary>
        Private _items As String()() = New String()() {}

        ''' <summary>1行を加える</summary>
        Public Sub Add(ByVal item As String())
            ' Grows the array by one on every Add, copying the existing rows. For example, at
            ' length 2, ReDim _items(2) gives length 3 with the new slot at index 2.
            ReDim Preserve _items(_items.Length)
            ' Stores the caller's array itself, so later changes to that array show up in the
            ' list.
            _items(_items.Length - 1) = item
        End Sub

        ''' <summary>全行</summary>
        Public ReadOnly Property Items As String()()
            Get
                ' Returns the internal array, not a copy. After the next Add the field points to a
                ' new array and a held reference no longer sees new rows.
                Return _items
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Length
            End Get
        End Property
    End Class

    ''' <summary>
    ''' アプリケーションのフォルダ(Table、設定、一時、ユーザーファイル...)
    ''' </summary>
    ''' <remarks>
    ''' 既定の場所は共通アプリケーションデータの下。環境変数 LL50A_DATA で別の場所にできる。
    ''' コンストラクタで無いフォルダを作る。
    ''' </remarks>
    Class FolderInfo
        ''' <summary>
        ''' Folder name appended to the common application data folder when the environment variable
        ''' is unset or empty.
        ''' </summary>
        Private Const RootFolder As String = "LL50A"
        Private _commonAppDataFolder As String

        ''' <summary>
        ''' Construction touches the disk. It may throw the IO exceptions of
        ''' Directory.CreateDirectory, for example when access is denied.
        ''' </summary>
        Public Sub New()
            Dim root As String = Environment.GetEnvironmentVariable("LL50A_DATA")
            If String.IsNullOrEmpty(root) Then
                root = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), RootFolder)
            End If
            ' Must be set before the loop, because every folder property is built from this field.
            _commonAppDataFolder = root
            ' Only these five are created. CustomLadderExportPath is not among them.
            For Each f As String In New String() {CommonAppDataFolder, TableFolder, TempFolder, CustomLadderFolder, TuningFolder}
                If Not IO.Directory.Exists(f) Then IO.Directory.CreateDirectory(f)
            Next
        End Sub

        ''' <summary>共通データ(Ladder\ など)の親フォルダ</summary>
        Public ReadOnly Property CommonAppDataFolder As String
            Get
                ' Every other folder path is this value combined with a fixed subfolder name.
                Return _commonAppDataFolder
            End Get
        End Property

        ''' <summary>パラメータ表DLLのフォルダ</summary>
        Public ReadOnly Property TableFolder As String
            Get
                ' Combined on every read rather than stored. The same holds for the Temp,
                ' CustomLadder and Tuning properties below.
                Return IO.Path.Combine(_commonAppDataFolder, "Table")
            End Get
        End Property

        Public ReadOnly Property TempFolder As String
            Get
                Return IO.Path.Combine(_commonAppDataFolder, "Temp")
            End Get
        End Property

        Public ReadOnly Property CustomLadderFolder As String
            Get
                Return IO.Path.Combine(_commonAppDataFolder, "CustomLadder")
            End Get
        End Property

        Public ReadOnly Property TuningFolder As String
            Get
                Return IO.Path.Combine(_commonAppDataFolder, "Tuning")
            End Get
        End Property
    End Class

    ''' <summary>
    ''' MD5ハッシュの作成と照合
    ''' </summary>
    Class MD5
        ''' <summary>文字列のMD5ハッシュを32桁の16進文字列で返す</summary>
        Public Shared Function getMd5Hash(ByVal input As String) As String
            ' Using disposes the hasher when the function returns, including when it returns from
            ' inside the block.
            Using md5Hasher As System.Security.Cryptography.MD5 = System.Security.Cryptography.MD5.Create()
                ' The string is hashed as UTF-8 bytes. A Nothing input makes GetBytes throw
                ' ArgumentNullException.
                Dim data As Byte() = md5Hasher.ComputeHash(System.Text.Encoding.UTF8.GetBytes(input))
                Dim sBuilder As New System.Text.StringBuilder()
                For i As Integer = 0 To data.Length - 1
                    ' "x2" writes each byte as two lowercase hex digits, e.g. 10 becomes "0a", so
                    ' the 16-byte digest gives 32 characters.
                    sBuilder.Append(data(i).ToString("x2"))
                Next
                Return sBuilder.ToString()
            End Using
        End Function

        ''' <summary>文字列のハッシュが hash と一致するか(大文字小文字を区別しない)</summary>
        Public Shared Function verifyMd5Hash(ByVal input As String, ByVal hash As String) As Boolean
            ' OrdinalIgnoreCase lets a stored hash in uppercase hex match the lowercase text
            ' getMd5Hash produces.
            Return StringComparer.OrdinalIgnoreCase.Compare(getMd5Hash(input), hash) = 0
        End Function
    End Class

    ''' <summary>
    ''' 機種とパラメータ表DLLの系列の対応
    ''' </summary>
    Class ModelDLLReference
        ''' <summary>系列とDLLファイル名(バージョンの前の部分)の組</summary>
        Class DLLNameSeriesItem
            Public ModelSeries As DLLType
            Public DLLName As String
            Public Sub New(ByVal series As DLLType, ByVal name As String)
                ModelSeries = series
                DLLName = name
            End Sub
        End Class

        ''' <summary>
        ''' Stays Nothing until Initialize runs. DLLNameSeries returns Nothing if read before
        ''' Initialize or GetDLLNameBySeries has been called.
        ''' </summary>
        Private _dllNameSeries As List(Of DLLNameSeriesItem)

        Public ReadOnly Property DLLNameSeries As List(Of DLLNameSeriesItem)
            Get
                Return _dllNameSeries
            End Get
        End Property

        ''' <summary>系列とDLLファイル名の一覧を作る</summary>
        Public Sub Initialize()
            ' Replaces the whole list on each call, so calling Initialize again drops any items
            ' callers added.
            _dllNameSeries = New List(Of DLLNameSeriesItem)
            ' Ten series get a file name. Any other series, None included, makes
            ' GetDLLNameBySeries return an empty string.
            For Each t As DLLType In New DLLType() {DLLType.UT5x, DLLType.UT3xL, DLLType.UT3xJ, DLLType.UT3xD, DLLType.UT3xE, DLLType.UT3x, DLLType.UM3x, DLLType.UP5x, DLLType.UP3x, DLLType.UT7x}
                ' The file name is the enum member's ToString with "PAR" appended, e.g. UT3xL
                ' gives "UT3xLPAR".
                _dllNameSeries.Add(New DLLNameSeriesItem(t, t.ToString() & "PAR"))
            Next
        End Sub

        ''' <summary>系列のDLLファイル名(無ければ空)</summary>
        Public Function GetDLLNameBySeries(ByVal series As DLLType) As String
            ' Lazy initialization on first lookup, so callers need not call Initialize themselves.
            If _dllNameSeries Is Nothing Then Initialize()
            For Each item As DLLNameSeriesItem In _dllNameSeries
                ' Linear scan; the first entry with the series wins.
                If item.ModelSeries = series Then Return item.DLLName
            Next
            Return String.Empty
        End Function

        ''' <summary>機種コード(SYS_MODEL)と形名コード1から系列を求める</summary>
        Public Shared Function GetSeriesByModel(ByVal model As Integer, ByVal sysType1 As Integer) As DLLType
            ' CType converts any Integer without error, so codes with no SYS_MODELS member reach
            ' Case Else.
            Select Case CType(model, L5A_DataSystem.SYS_MODELS)
                Case L5A_DataSystem.SYS_MODELS.UT55A, L5A_DataSystem.SYS_MODELS.UT52A
                    Return DLLType.UT5x
                Case L5A_DataSystem.SYS_MODELS.UT35A, L5A_DataSystem.SYS_MODELS.UT32A
                    Return DLLType.UT3x
                Case L5A_DataSystem.SYS_MODELS.UT32D
                    Return DLLType.UT3xD
                Case L5A_DataSystem.SYS_MODELS.UM33A, L5A_DataSystem.SYS_MODELS.UM35A
                    Return DLLType.UM3x
                Case L5A_DataSystem.SYS_MODELS.UP55A, L5A_DataSystem.SYS_MODELS.UP52A
                    Return DLLType.UP5x
                Case L5A_DataSystem.SYS_MODELS.UP35A, L5A_DataSystem.SYS_MODELS.UP32A
                    Return DLLType.UP3x
                Case L5A_DataSystem.SYS_MODELS.UT75A
                    Return DLLType.UT7x
                ' Everything unlisted maps to None. For example, code 10 (LL_502), code 0 or an
                ' unknown number gives DLLType.None.
                Case Else
                    Return DLLType.None
            End Select
        End Function

        ''' <summary>既定ラダーファイル名の系列部分(UT5xは空)</summary>
        Public Shared Function GetLadderFileFooter(ByVal series As DLLType) As String
            ' UT5x and None give an empty suffix, and every other series gives "_" plus its name,
            ' e.g. UT7x gives "_UT7x".
            Select Case series
                Case DLLType.UT5x, DLLType.None
                    Return String.Empty
                Case Else
                    Return "_" & series.ToString()
            End Select
        End Function
    End Class

    ''' <summary>
    ''' システムデータ(機種・制御モード・パラメータ表バージョン)
    ''' </summary>
    Class L5A_DataSystem
        ''' <summary>機種コード</summary>
        Enum SYS_MODELS
            ''' <summary>
            ''' Values 0 to 9 follow by position and 10 to 14 are explicit, so related models are
            ''' not numbered next to each other.
            ''' </summary>
            None = 0
            UT55A
            UT52A
            UT35A
            UT32A
            UM33A
            UP55A
            UP52A
            UP35A
            UT75A
            LL_502 = 10
            LL_504 = 11
            UP32A = 12
            UT32D = 13
            UM35A = 14
        End Enum

        ''' <summary>形名コード</summary>
        Class SYSCODE
            Public SYS_MODEL As SYS_MODELS
            Public SYS_TYPE1 As Integer
            Public SYS_CP As Integer
        End Class

        ''' <summary>パラメータ表バージョン(例 "R1.06.03")</summary>
        Public PARA_VER As String = String.Empty
        ''' <summary>制御モード</summary>
        Public CTLMD As Integer
        ''' <summary>サンプリング周期の選択番号</summary>
        Public SMP As Integer
        ''' <summary>
        ''' Created with the instance, so GetModel and GetSYS_TYPE1 never meet Nothing. Until set,
        ''' SYS_MODEL is None and SYS_TYPE1 is 0.
        ''' </summary>
        Public SYSCODE_STD As New SYSCODE

        Public Function GetModel() As Integer
            ' Returns the model as a plain Integer, the form GetSeriesByModel takes.
            Return SYSCODE_STD.SYS_MODEL
        End Function

        Public Function GetSYS_TYPE1() As Integer
            ' SYS_TYPE1 is the second argument GetSeriesByModel takes along with the model code.
            Return SYSCODE_STD.SYS_TYPE1
        End Function
    End Class

    ''' <summary>
    ''' ホストの状態(プラグインへ渡す)
    ''' </summary>
    Class L5AStatus
        Public LadderState As IL5A_LAD.LadderStatus
        Public OnWizard As Boolean
        Public HasSystemdata As Boolean
        Public DisableImeMode As Boolean
        Public CancelPasswordCheck As Boolean
    End Class

End Interface

''' <summary>
''' パラメータ表のパラメータ種別(ParameterInfomation.ParaType の値)
''' </summary>
Public Enum L5APARAMETERTYPE
    ''' <summary>選択リスト</summary>
    TYPE_CMB = 0
    ''' <summary>2進表示(小数点なし)</summary>
    TYPE_DI = 7
    ''' <summary>文字列</summary>
    TYPE_STR = 8
    ''' <summary>選択(時間単位など)</summary>
    TYPE_IF = 9
End Enum

''' <summary>
''' Loads a model's register resource file and turns it into register records and a TreeNode tree
''' for the register window. getRegisterFile reads the lines. getLanguageIndex and getResorceIndex
''' find the current-language section, falling back to DEFAULT, and within it two BEGIN/END blocks:
''' the first holds register rows and the second holds map rows. getAllDRegister splits register
''' rows by the column positions in DregFileInfoList. getDRegMapInfoList merges map rows by their
''' three class names, and setDregClassCount numbers the visible groups. setRelationFromDRegMap,
''' CreateRegisterGroupNode and getTreeForSettingDRegister then rely on those numbers matching the
''' positions of the group nodes, and removeNode_NoChild prunes groups that end up with no register
''' nodes.
''' </summary>
Public Module RegisterManager
    ''' <summary>
    ''' One parsed register row. It is a structure, so list lookups and For Each return copies, and
    ''' changing a field on such a copy leaves the stored item unchanged.
    ''' </summary>
    Public Structure DRegisterInfo
        ''' <summary>
        ''' Stays Nothing after parsing. setRelationFromDRegMap points it at the map entry's own
        ''' list, so every register in the same group shares one list object. It holds one node
        ''' position per class level.
        ''' </summary>
        Dim nGroupIndex As List(Of Integer)
        Dim nGroupName As List(Of String)
        Dim pMark As String
        Dim DregMark As String
        Dim DregKeyName As String
        Dim pName As String
        ''' <summary>
        ''' This is the file value plus one, so a file value of 99 is stored as 100.
        ''' </summary>
        Dim DRegStartNo As Integer
        ''' <summary>
        ''' This is the file value plus one, or -1 when the model's column table has no IRelay
        ''' column (posIRelayNo = -1).
        ''' </summary>
        Dim IRelayNo As Integer
        Dim DRegNum As Integer
        ''' <summary>
        ''' Kept as text. GetShowDRegNo converts it to Byte when it returns a bit number.
        ''' </summary>
        Dim bitNo As String
        Dim IsShowFlg As Boolean
        Dim DRegAccs As Integer
        Dim SelectionDisp As String
        Dim Low_Selection As Integer
        Dim IsWrite As Boolean
        ''' <summary>
        ''' Key name of the register whose start number GetShowDRegNo reports for this row. The
        ''' value "0" means there is none.
        ''' </summary>
        Dim BitRefParaKeyName As String
        ''' <summary>
        ''' PRFILE_SETTING_FORMの場合に、ソース用パラメータの存在チェックを行う
        ''' </summary>
        ''' <returns>存在する場合、Trueを返す。</returns>
        ''' <remarks></remarks>
        Public Function IsExistSourcePara() As Boolean
            ' The result is True for any value other than exactly "0". The field must have been
            ' set, because Equals is called on it.
            Return Not Me.BitRefParaKeyName.Equals("0")
        End Function
    End Structure

    ''' <summary>
    ''' Zero-based column positions for splitting one register row of a model's file, plus the
    ''' separator to split on.
    ''' </summary>
    Public Structure DRegisterFileInfo
        Dim modelType As Connection.Models
        Dim splitChar As String
        Dim posPMark As Integer
        Dim posDregMark As Integer
        Dim posKeyName As Integer
        Dim posPName As Integer
        Dim posDRegStartNo As Integer
        Dim posDRegNum As Integer
        Dim posBitNo As Integer
        Dim posDRegAccs As Integer
        Dim posSelectionDisp As Integer
        Dim posLowSelection As Integer
        Dim posIsShowFlg As Integer
        Dim posIsWrite As Integer
        Dim posBitRefParaKeyName As Integer
        Dim posIRelayNo As Integer
        ''' <summary>
        ''' The parameter order differs from the field order (posIsShowFlg comes before
        ''' posDRegAccs), so the positional rows in DregFileInfoList follow this list and not the
        ''' fields.
        ''' </summary>
        Public Sub New( _
            x_ModelType As Connection.Models, _
            x_SplitChar As String, _
            x_posPMark As Integer, _
            x_posDregMark As Integer, _
            x_posKeyName As Integer, _
            x_posPName As Integer, _
            x_posDRegStartNo As Integer, _
            x_posDRegNum As Integer, _
            x_posBitNo As Integer, _
            x_posIsShowFlg As Integer, _
            x_posDRegAccs As Integer, _
            x_posSelectionDisp As Integer, _
            x_posLowSelection As Integer, _
            x_posIsWrite As Integer, _
            x_posBitRefParaKeyName As Integer, _
            Optional ByVal x_posIRelayNo As Integer = -1 _
            )
            modelType = x_ModelType
            splitChar = x_SplitChar
            posPMark = x_posPMark
            posDregMark = x_posDregMark
            posKeyName = x_posKeyName
            posPName = x_posPName
            posDRegStartNo = x_posDRegStartNo
            posDRegNum = x_posDRegNum
            posBitNo = x_posBitNo
            posIsShowFlg = x_posIsShowFlg
            posDRegAccs = x_posDRegAccs
            posSelectionDisp = x_posSelectionDisp
            posLowSelection = x_posLowSelection
            posIsWrite = x_posIsWrite
            posBitRefParaKeyName = x_posBitRefParaKeyName
            ' The value -1 tells getAllDRegister to store -1 in IRelayNo instead of reading a
            ' column.
            posIRelayNo = x_posIRelayNo
        End Sub
    End Structure
    ''' <summary>
    ''' Column layout of one map row: its range columns, its visibility column, its optional type
    ''' column, and the three class-name columns in classInfo.
    ''' </summary>
    Public Structure DRegMapFileInfo
        Dim modelType As Connection.Models
        Dim splitChar As String
        ''' <summary>
        ''' Offset taken from the range bounds of type-0 entries before they are compared with a
        ''' register's file value in setRelationFromDRegMap.
        ''' </summary>
        Dim origin As Integer
        ''' <summary>
        ''' One column index per class level. The array length sets how many tree levels the map
        ''' builds, and existGroup and removeNode_NoChild assume three.
        ''' </summary>
        Dim classInfo As Integer()
        Dim posDRegStartNo As Integer
        Dim posDRegEndNo As Integer
        Dim posIsVisible As Integer
        Dim posDRegType As Integer
        Public Sub New( _
            ByVal x_ModelType As Connection.Models, _
            ByVal x_SplitChar As String, _
            ByVal x_origin As Integer, _
            ByVal x_classInfo As Integer(), _
            ByVal x_posDRegStartNo As Integer, _
            ByVal x_posDRegEndNo As Integer, _
            ByVal x_posIsVisible As Integer _
            )
            modelType = x_ModelType
            splitChar = x_SplitChar
            origin = x_origin
            classInfo = x_classInfo
            posDRegStartNo = x_posDRegStartNo
            posDRegEndNo = x_posDRegEndNo
            posIsVisible = x_posIsVisible
            ' Without a type column, getDRegMapInfo treats every entry as type 0, which matches by
            ' D-register number.
            posDRegType = -1
        End Sub
        Public Sub New( _
            ByVal x_ModelType As Connection.Models, _
            ByVal x_SplitChar As String, _
            ByVal x_origin As Integer, _
            ByVal x_classInfo As Integer(), _
            ByVal x_posDRegStartNo As Integer, _
            ByVal x_posDRegEndNo As Integer, _
            ByVal x_posIsVisible As Integer, _
            ByVal x_posDRegType As Integer _
            )
            ' フィールドの初期化
            Call Me.New(x_ModelType, x_SplitChar, x_origin, x_classInfo, x_posDRegStartNo, x_posDRegEndNo, x_posIsVisible)
            ' The chained constructor first sets posDRegType to -1, so this assignment must come
            ' after that call.
            posDRegType = x_posDRegType
        End Sub
    End Structure

    ''' <summary>
    ''' One entry per distinct triple of class names. Every map row with the same triple appends its
    ''' range to DRegStart, DRegEnd and Origin, so these three lists stay parallel with one element
    ''' per row.
    ''' </summary>
    Public Structure DRegisterMapInfo
        Dim DRegStart As List(Of Integer)
        Dim DRegEnd As List(Of Integer)
        Dim Origin As List(Of Integer)
        ''' <summary>
        ''' Taken from the first row of the triple only. Later rows with the same names add ranges
        ''' but do not change this value or DRegType.
        ''' </summary>
        Dim IsVisible As Boolean
        Dim ClassName As List(Of String)
        ''' <summary>
        ''' Holds a new empty list for each entry. setDregClassCount fills it with one node position
        ''' per level, but only for visible entries.
        ''' </summary>
        Dim nGroupIndex As List(Of Integer)
        Dim DRegType As Integer
    End Structure

    ''' <summary>
    ''' Each model uses the same layout here. For example, pMark is column 1, DregKeyName is column
    ''' 9, DRegStartNo is column 16 and IRelayNo is column 21 of a row split on "|", counted from
    ''' zero.
    ''' </summary>
    Private ReadOnly DregFileInfoList As DRegisterFileInfo() = _
    {
        New DRegisterFileInfo(Connection.Models.UT55A, "|", 1, 15, 9, 8, 16, 20, 14, 7, 19, 24, 25, 18, 13, 21), _
        New DRegisterFileInfo(Connection.Models.UT52A, "|", 1, 15, 9, 8, 16, 20, 14, 7, 19, 24, 25, 18, 13, 21), _
        New DRegisterFileInfo(Connection.Models.UT35A, "|", 1, 15, 9, 8, 16, 20, 14, 7, 19, 24, 25, 18, 13, 21), _
        New DRegisterFileInfo(Connection.Models.UT32A, "|", 1, 15, 9, 8, 16, 20, 14, 7, 19, 24, 25, 18, 13, 21), _
        New DRegisterFileInfo(Connection.Models.UP55A, "|", 1, 15, 9, 8, 16, 20, 14, 7, 19, 24, 25, 18, 13, 21), _
        New DRegisterFileInfo(Connection.Models.UP35A, "|", 1, 15, 9, 8, 16, 20, 14, 7, 19, 24, 25, 18, 13, 21), _
        New DRegisterFileInfo(Connection.Models.UM33A, "|", 1, 15, 9, 8, 16, 20, 14, 7, 19, 24, 25, 18, 13, 21), _
        New DRegisterFileInfo(Connection.Models.UT75A, "|", 1, 15, 9, 8, 16, 20, 14, 7, 19, 24, 25, 18, 13, 21), _
        New DRegisterFileInfo(Connection.Models.UP32A, "|", 1, 15, 9, 8, 16, 20, 14, 7, 19, 24, 25, 18, 13, 21), _
        New DRegisterFileInfo(Connection.Models.UT32D, "|", 1, 15, 9, 8, 16, 20, 14, 7, 19, 24, 25, 18, 13, 21) _
    }

    ''' <summary>
    ''' For every model, the map row columns are: 0 start, 1 end, 2 visible flag, 3 to 5 class
    ''' names, and 7 type. The origin is 1.
    ''' </summary>
    Private ReadOnly DRegMappingFileInfoList As DRegMapFileInfo() = _
    {
        New DRegMapFileInfo(Connection.Models.UT55A, "|", 1, {3, 4, 5}, 0, 1, 2, 7), _
        New DRegMapFileInfo(Connection.Models.UT52A, "|", 1, {3, 4, 5}, 0, 1, 2, 7), _
        New DRegMapFileInfo(Connection.Models.UT35A, "|", 1, {3, 4, 5}, 0, 1, 2, 7), _
        New DRegMapFileInfo(Connection.Models.UT32A, "|", 1, {3, 4, 5}, 0, 1, 2, 7), _
        New DRegMapFileInfo(Connection.Models.UP55A, "|", 1, {3, 4, 5}, 0, 1, 2, 7), _
        New DRegMapFileInfo(Connection.Models.UP35A, "|", 1, {3, 4, 5}, 0, 1, 2, 7), _
        New DRegMapFileInfo(Connection.Models.UM33A, "|", 1, {3, 4, 5}, 0, 1, 2, 7), _
        New DRegMapFileInfo(Connection.Models.UT75A, "|", 1, {3, 4, 5}, 0, 1, 2, 7), _
        New DRegMapFileInfo(Connection.Models.UP32A, "|", 1, {3, 4, 5}, 0, 1, 2, 7), _
        New DRegMapFileInfo(Connection.Models.UT32D, "|", 1, {3, 4, 5}, 0, 1, 2, 7) _
    }

    ''' <summary>
    ''' The marker lines are matched as whole lines. The language name is appended to these two
    ''' prefixes, and DEFAULT is used when that pair is not found.
    ''' </summary>
    Private Const REGISTER_START_LANGUAGE As String = "LANGUAGE_START_"
    Private Const REGISTER_END_LANGUAGE As String = "LANGUAGE_END_"
    Private Const REGISTER_LANGUAGE_DEFAULT As String = "DEFAULT"
    Private Const REGISTER_START_STRING As String = "BEGIN"
    Private Const REGISTER_END_STRING As String = "END"
    Private Const REGISTER_ENABLE_AREA As String = """"

    ''' <summary>
    ''' DリレーのキーNoより、格納箇所を取得する
    ''' </summary>
    ''' <param name="DRegisterList">Dリレー情報が格納されているList属性</param>
    ''' <param name="findKeyName">検索対象のDリレーのキーNo</param>
    ''' <returns>指定されたDリレーの場所を返す。エラーの場合、-1を返す。</returns>
    ''' <remarks></remarks>
    Public Function FindRegIndexByKeyName(DRegisterList As List(Of DRegisterInfo), findKeyName As String) As Integer

        Dim rtnIndex As Integer = -1
        ' The result is the first row whose key name equals the search text exactly, or -1 if no
        ' row matches.
        rtnIndex = DRegisterList.FindIndex(Function(dregData As DRegisterInfo) dregData.DregKeyName.Equals(findKeyName))
        Return rtnIndex

    End Function

    ''' <summary>
    ''' DリレーのDリレー番号より、格納箇所を返す。
    ''' </summary>
    ''' <param name="DRegisterList">Dリレー情報が格納されているList属性</param>
    ''' <param name="findDRegNo">検索対象のDリレー</param>
    ''' <returns>指定されたDリレーの場所を返す。エラーの場合、-1を返す。</returns>
    ''' <remarks></remarks>
    Public Function FindRegIndexByDRegNo(DRegisterList As List(Of DRegisterInfo), findDRegNo As Integer) As Integer

        Dim rtnIndex As Integer = -1

        '0の場合はdありの可能性があるので、処理を抜ける
        If findDRegNo = 0 Then
            Return rtnIndex
        End If

        ' Zero is rejected before the search. Because stored numbers are the file value plus one,
        ' a zero would come from a file value of -1.
        rtnIndex = DRegisterList.FindIndex(Function(dregData As DRegisterInfo) dregData.DRegStartNo = findDRegNo)
        Return rtnIndex

    End Function

    ''' <summary>
    ''' DリレーのPマークより、格納箇所を返す。
    ''' </summary>
    ''' <param name="DRegisterList">Dリレー情報が格納されているList属性</param>
    ''' <param name="findParaSign">検索対象のPマーク</param>
    ''' <returns>指定されたPマークの場所を返す。エラーの場合、-1を返す。</returns>
    ''' <remarks></remarks>
    Public Function FindRegIndexByParaSign(DRegisterList As List(Of DRegisterInfo), findParaSign As String) As Integer

        Dim rtnIndex As Integer = -1
        ' The sign is matched ignoring case in the current culture. A row also needs a positive
        ' D-register or IRelay number, so rows with a zero or negative number in both are passed
        ' over even when their sign matches.
        rtnIndex = DRegisterList.FindIndex(Function(dregData As DRegisterInfo) dregData.pMark.Equals(findParaSign, StringComparison.CurrentCultureIgnoreCase) _
                                                                               And (dregData.DRegStartNo > 0 Or dregData.IRelayNo > 0))
        Return rtnIndex

    End Function

    ''' <summary>
    ''' 該当するDリレーから表示するリレーNo、ビットNoを取得する
    ''' </summary>
    ''' <param name="DRegisterList">レジスタ情報リスト</param>
    ''' <param name="targetIndex">対象のDリレーのindex</param>
    ''' <param name="areaIndex">表示エリアのindex(0:設定すべきレコードのエリア、1:参照用のレコードのエリア)</param>
    ''' <param name="rtnDRegNo">主DRegのNoを格納する引数</param>
    ''' <param name="rtnBitNo">主DRegの表示すべきBitNoを格納する引数</param>
    ''' <returns>取得できた場合、true、取得できなかった場合、falseを返す。</returns>
    ''' <remarks></remarks>
    Public Function GetShowDRegNo(DRegisterList As List(Of DRegisterInfo), targetIndex As Integer, areaIndex As Integer, ByRef rtnDRegNo As UInt16, ByRef rtnBitNo As Byte) As Boolean

        ' A negative targetIndex is not caught by this check. UInt16.MaxValue and Byte.MaxValue
        ' mean "no value" to the caller.
        If IsNothing(DRegisterList) OrElse DRegisterList.Count - 1 < targetIndex Then
            rtnDRegNo = UInt16.MaxValue
            rtnBitNo = Byte.MaxValue
            Return False
        End If

        'ソース用パラメータを持っていない場合に、表示するDレジスタNo,BitNoを取得する
        If Not DRegisterList(targetIndex).IsExistSourcePara() Or areaIndex = 1 Then
            ' Area 1, or a row with no referenced parameter, shows its own register number.
            ' Byte.MaxValue here means that no single bit is selected.
            rtnDRegNo = DRegisterList(targetIndex).DRegStartNo
            rtnBitNo = Byte.MaxValue
        Else
            '上記以外の場合は、表示すべきDレジスタNoを取得する（ビットまで明示的に持っているレジスタ情報の場合）
            Dim refParaIndex As Integer = 0
            '主DRegとなるべきDリレーの場所を指定する
            refParaIndex = FindRegIndexByKeyName(DRegisterList, DRegisterList(targetIndex).BitRefParaKeyName)
            ' The referenced key name has no row of its own.
            If refParaIndex = -1 Then
                rtnDRegNo = UInt16.MaxValue
                rtnBitNo = Byte.MaxValue
                Return False
            End If
            ' The number comes from the referenced row but the bit comes from the target row. For
            ' example, a target with bitNo "3" that refers to a row whose DRegStartNo is 101 gives
            ' 101 and 3.
            rtnDRegNo = DRegisterList(refParaIndex).DRegStartNo
            rtnBitNo = DRegisterList(targetIndex).bitNo
        End If

        Return True
    End Function

    ''' <summary>
    ''' レジスター情報を格納しているファイルから、指定されている言語のデータを抽出する。
    ''' </summary>
    ''' <param name="fileData">レジスター情報を格納しているファイルから取得した情報</param>
    ''' <returns>指定されている言語のデータが格納されている位置を返す。(失敗した場合、Nothing)</returns>
    ''' <remarks></remarks>
    Private Function getResorceIndex(fileData As String()) As List(Of Integer)
        ' The language section bounds are returned as a two-element array: the start marker line
        ' and the end marker line.
        Dim ResLanguageIndex As Integer() = getLanguageIndex(fileData)
        If IsNothing(ResLanguageIndex) Then
            Return Nothing
        End If
        Dim ResorceIndex As List(Of Integer) = New List(Of Integer)
        ' Each search begins at the previous hit and stops at the language end marker. This gives,
        ' in order, the register BEGIN, its END, the map BEGIN and its END.
        ResorceIndex.Add(getResorceTargetStrIndex(fileData, REGISTER_START_STRING, ResLanguageIndex(0), ResLanguageIndex(1)))
        ResorceIndex.Add(getResorceTargetStrIndex(fileData, REGISTER_END_STRING, ResorceIndex(0), ResLanguageIndex(1)))
        ResorceIndex.Add(getResorceTargetStrIndex(fileData, REGISTER_START_STRING, ResorceIndex(1), ResLanguageIndex(1)))
        ResorceIndex.Add(getResorceTargetStrIndex(fileData, REGISTER_END_STRING, ResorceIndex(2), ResLanguageIndex(1)))

        ' A failed search gives -1, and the next search then also gives -1 because its start is
        ' negative. A single check therefore covers all four.
        If ResorceIndex.IndexOf(-1) <> -1 Then
            Return Nothing
        End If
        Return ResorceIndex
    End Function

    ''' <summary>
    ''' レジスタ情報を格納しているファイルから、現在の言語に対応する部分を取得する
    ''' </summary>
    ''' <param name="fileData">レジスタ情報を格納しているファイルから取得した情報</param>
    ''' <returns>取得できた場合、取得した情報を返す。取得できなかった場合、Nothingを返す。</returns>
    ''' <remarks></remarks>
    Private Function getLanguageIndex(fileData As String()) As Integer()
        ' The name from LocaleCheck.GetLCName is appended to the start and end prefixes to form
        ' the marker lines to look for.
        Dim resLanguageIndex(1) As Integer
        Dim langCheck As LocaleCheck = New LocaleCheck()

        '言語に対応する情報の開始箇所、終了箇所を検索する
        resLanguageIndex(0) = getResorceTargetStrIndex(fileData, REGISTER_START_LANGUAGE & langCheck.GetLCName, 0, UBound(fileData))
        ' The end marker is searched only from the start marker onward. A missing start (-1)
        ' therefore makes this search fail as well.
        resLanguageIndex(1) = getResorceTargetStrIndex(fileData, REGISTER_END_LANGUAGE & langCheck.GetLCName, resLanguageIndex(0), UBound(fileData))

        'criteriaなどの例外を抜ける場合、デフォルトのものを取得する
        If resLanguageIndex.Contains(-1) Then
            ' The fallback also applies when only the end marker of the current language is
            ' missing.
            resLanguageIndex(0) = getResorceTargetStrIndex(fileData, REGISTER_START_LANGUAGE & REGISTER_LANGUAGE_DEFAULT, 0, UBound(fileData))
            resLanguageIndex(1) = getResorceTargetStrIndex(fileData, REGISTER_END_LANGUAGE & REGISTER_LANGUAGE_DEFAULT, resLanguageIndex(0), UBound(fileData))
        End If

        'デフォルト値も取得できない場合、エラーとして返す。
        If resLanguageIndex.Contains(-1) Then
            Return Nothing
        End If

        Return resLanguageIndex
    End Function

    ''' <summary>
    ''' 対象の文字列が格納されている箇所を返す。
    ''' </summary>
    ''' <param name="fileData">ファイルの情報</param>
    ''' <param name="SearchStr">検索対象の文字列</param>
    ''' <param name="SearchStartIndex">検索を始める場所</param>
    ''' <param name="SearchEndIndex">検索の終わる場所</param>
    ''' <returns>文字列が格納されている場所を返す。</returns>
    ''' <remarks></remarks>
    Private Function getResorceTargetStrIndex(fileData As String(), SearchStr As String, SearchStartIndex As Integer, SearchEndIndex As Integer) As Integer
        ' All callers treat -1 as "not found" and stop.
        If IsNothing(fileData) Then
            Return -1
        End If
        ' An empty file gives an end index of -1, which is below the start of 0, so the search
        ' returns -1 instead of throwing.
        If SearchStartIndex < 0 Or SearchStartIndex > SearchEndIndex Then
            Return -1
        End If

        ' The whole line must equal SearchStr exactly and case-sensitively. The first match from
        ' the start to the end index is returned.
        Return Array.IndexOf(fileData, SearchStr, SearchStartIndex, SearchEndIndex - SearchStartIndex + 1)
    End Function

    ''' <summary>
    ''' レジスタ情報の有効情報(ダブルクオーテーションの間の情報)を返す。
    ''' </summary>
    ''' <param name="resData">対象のレジスタ情報</param>
    ''' <returns>有効情報を返す。</returns>
    ''' <remarks></remarks>
    Private Function getEffectiveData(resData As String) As String
        Dim firstQuotIndex As Integer
        Dim lastQuotIndex As Integer

        '対象の文字列にダブルクオーテーションの情報が存在する場合、ダブルクオーテーション内の情報を有効情報とする。
        '無ければ、元のデータをそのまま返す。
        Dim rtnValue As String = resData

        ' The first and the last double quote in the line are used, so quotes inside the data do
        ' not end the field.
        firstQuotIndex = resData.IndexOf("""")
        lastQuotIndex = resData.LastIndexOf("""")
        If firstQuotIndex > -1 And lastQuotIndex > -1 Then
            ' Mid counts from 1, so firstQuotIndex + 2 is the position just after the first quote.
            ' For example, with "a|b" in quotes, the quotes sit at 0 and 4 and the result is
            ' Mid(s, 2, 3), which is a|b. A line with only one quote gives a length of -1, which
            ' Mid rejects with an exception that the callers catch.
            rtnValue = Mid(resData, firstQuotIndex + 2, lastQuotIndex - firstQuotIndex - 1)
        End If

        Return rtnValue
    End Function

    ''' <summary>
    ''' レジスターウィンドウに表示するレジスタ情報(DRegisterInfo)、システム情報(DRegisterMapInfo)から、レジスターウィンドウ表示用のツリーを作成する
    ''' </summary>
    ''' <param name="model">作成対象の機種</param>
    ''' <param name="showDRegList">レジスター情報(DRegisterInfo)より、レジスターウィンドウ表示に必要なレジスタ情報を格納するためのリスト</param>
    ''' <returns>レジスターウィンドウ表示用のツリーを返す。</returns>
    ''' <remarks></remarks>
    Public Function GetRegisterWindowItems(ByVal model As Connection.Models, _
                                           Optional ByRef showDRegList As List(Of DRegisterInfo) = Nothing) _
                                           As TreeNode
        ' The map must be parsed first. The indices it assigns are copied onto registers and also
        ' decide the order in which group nodes are created, and the last step uses them as child
        ' positions.
        Dim dreg_list As List(Of DRegisterInfo)
        Dim dreg_map_list As New List(Of DRegisterMapInfo)
        Dim groupTreeNode As TreeNode
        Dim resorceLang() As String
        Dim resorceIndex As New List(Of Integer)

        Dim fileInfo As New DRegisterFileInfo

        '機種対応するレジスター情報を取得する
        resorceLang = getRegisterFile(model)
        If IsNothing(resorceLang) Then
            Return Nothing
        End If

        ' Both getDRegMapInfoList and getAllDRegister read lines from the same four indices, so
        ' they must agree on the section.
        resorceIndex = getResorceIndex(resorceLang)
        If IsNothing(resorceIndex) Then
            Return Nothing
        End If

        'クラス構造情報を取得する
        dreg_map_list = getDRegMapInfoList(resorceLang, resorceIndex, model)
        ' A failure in the register rows is not checked here. It surfaces later as Nothing from
        ' setRelationFromDRegMap or from getTreeForSettingDRegister.
        If IsNothing(dreg_map_list) Then
            Return Nothing
        End If

        '全てのレジスター情報を取得する
        dreg_list = getAllDRegister(resorceLang, resorceIndex, model)

        'レジスターウィンドウに表示するレジスタ情報を取得する(フラグ、クラス情報を設定)
        showDRegList = setRelationFromDRegMap(dreg_list, dreg_map_list)

        'グループの箱を作成する
        groupTreeNode = CreateRegisterGroupNode(dreg_map_list)

        'レジスタウィンドウ表示用のツリーを取得する。
        groupTreeNode = getTreeForSettingDRegister(groupTreeNode, showDRegList)

        ' The result may be Nothing even though showDRegList has already been set.
        Return groupTreeNode
    End Function

    ''' <summary>
    ''' 全てのレジスタ情報を返す
    ''' </summary>
    ''' <param name="model">対象の機種</param>
    ''' <returns>全てのレジスタ情報を格納したリストを返す</returns>
    ''' <remarks></remarks>
    Public Function GetDRegisterList(model As Connection.Models) As List(Of DRegisterInfo)

        ' This path does the same steps as GetRegisterWindowItems up to the register parse, with
        ' no map and no tree.
        Dim resorceLang() As String
        Dim resorceIndex As New List(Of Integer)

        'レジスタ情報を格納したファイルから情報を取得する
        resorceLang = getRegisterFile(model)
        If IsNothing(resorceLang) Then
            Return Nothing
        End If

        '取得した情報から有効箇所を抽出する。
        resorceIndex = getResorceIndex(resorceLang)
        If IsNothing(resorceIndex) Then
            Return Nothing
        End If

        ' The result is Nothing if any register row fails to parse.
        Return getAllDRegister(resorceLang, resorceIndex, model)

    End Function

    ''' <summary>
    ''' 全てのDリレーのレジスタ情報を取得する
    ''' </summary>
    ''' <param name="resorceData">レジスタ情報ファイルから取得した、現在の言語の有効情報となる箇所を検索するための情報</param>
    ''' <param name="resorceIndex">現在の言語の有効情報となるデータ位置を格納しているリスト</param>
    ''' <param name="model">対象の機種</param>
    ''' <returns>全てのレジスタ情報を格納したリストを返す。</returns>
    ''' <remarks></remarks>
    Private Function getAllDRegister(resorceData As String(), resorceIndex As List(Of Integer), model As Connection.Models) As List(Of DRegisterInfo)

        Dim rtnList As New List(Of DRegisterInfo)
        Dim registerData As New DRegisterInfo
        Dim fileInfo As New DRegisterFileInfo

        ' The first table row for the model is used. A model missing from the table keeps the
        ' default structure, whose separator and positions are all empty.
        For Each x_fileInfo In DregFileInfoList
            If x_fileInfo.modelType = model Then
                fileInfo = x_fileInfo
                Exit For
            End If
        Next

        'レジスタ情報を格納したファイルを読めなかった場合、Nothingを返す
        If IsNothing(fileInfo) Then
            Return Nothing
        End If

        'ファイル中のレジスタ情報が格納されている部分から、各レジスタ情報に分配を行う。
        Dim seldat() As String

        Try
            Dim intLoop As Integer

            ' The lines between the register BEGIN and END are read, except the last one before
            ' END.
            For intLoop = resorceIndex(0) + 1 To resorceIndex(1) - 2

                registerData = New DRegisterInfo()
                ' Only the quoted part of each line is split. A row with fewer columns than the
                ' highest position throws, and the whole list is dropped.
                seldat = Split(getEffectiveData(resorceData(intLoop)), fileInfo.splitChar)

                '各情報に無い項目はNothing
                registerData.pMark = seldat(fileInfo.posPMark)
                registerData.DregMark = seldat(fileInfo.posDregMark)
                registerData.DregKeyName = seldat(fileInfo.posKeyName)
                registerData.pName = seldat(fileInfo.posPName)
                registerData.bitNo = seldat(fileInfo.posBitNo)
                ' The stored number is the file value plus one. setRelationFromDRegMap subtracts
                ' the one again before comparing with map ranges.
                registerData.DRegStartNo = CInt(seldat(fileInfo.posDRegStartNo)) + 1

                'IRelayの処理が無い機種の場合、-1を設定する
                registerData.IRelayNo = IIf(fileInfo.posIRelayNo = -1, _
                                            -1, _
                                            CInt(seldat(fileInfo.posIRelayNo)) + 1)

                ' These text columns are converted to Integer on assignment. A non-numeric value
                ' throws, and the result is Nothing.
                registerData.DRegNum = seldat(fileInfo.posDRegNum)
                registerData.DRegAccs = seldat(fileInfo.posDRegAccs)
                registerData.SelectionDisp = seldat(fileInfo.posSelectionDisp)
                registerData.IsWrite = seldat(fileInfo.posIsWrite).Equals("1")
                registerData.BitRefParaKeyName = seldat(fileInfo.posBitRefParaKeyName)
                registerData.IsShowFlg = seldat(fileInfo.posIsShowFlg).Equals("1")

                Dim low_select As Integer = 0
                ' Unlike the other number columns, a non-numeric value here gives 0 instead of
                ' failing the list.
                Integer.TryParse(seldat(fileInfo.posLowSelection), low_select)
                registerData.Low_Selection = low_select

                rtnList.Add(registerData)
            Next
            Return rtnList
        Catch ex As Exception
            ' One bad row makes the whole result Nothing. No partial list is returned.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' レジスタマップから情報を取得し、グループ番号設定されたレジスタ情報を取得する
    ''' </summary>
    ''' <param name="AllRegister">レジスタ情報マップファイルから取得したDレジスタ情報</param>
    ''' <param name="dregMapInfoList">レジスタマップを格納したリスト</param>
    ''' <returns>設定が完了したDレジスタ情報を返す</returns>
    ''' <remarks></remarks>
    Private Function setRelationFromDRegMap(ByVal AllRegister As List(Of DRegisterInfo), ByVal dregMapInfoList As List(Of DRegisterMapInfo) _
                                            ) As List(Of DRegisterInfo)

        ' A register that falls in ranges of more than one visible entry, or in more than one
        ' range, is added once for each match.
        Dim rtnDreg As New List(Of DRegisterInfo) ' 戻り値

        Try
            ' レジスタマップリスト分処理を繰り返す
            For i = 00 To dregMapInfoList.Count - 1

                ' Hidden entries contribute no registers, so those registers never reach the tree.
                Dim tmpDMapInfo As DRegisterMapInfo = dregMapInfoList(i)
                ' 非表示オプションなら次へ
                If Not tmpDMapInfo.IsVisible Then
                    Continue For
                End If

                ' 対象のグループ分処理を繰り返す
                For j = 0 To tmpDMapInfo.DRegStart.Count - 1
                    '対象のレジスタマップ(開始～終了)の範囲に含まれるレジスタ情報を取得する
                    Dim relationList As List(Of DRegisterInfo)

                    ' Type 0 compares the file value (DRegStartNo - 1) with the bounds minus
                    ' Origin. With Origin 1, bounds 101 and 200 select file values 100 to 199.
                    ' Bounds are inclusive and the result is sorted by number.
                    If tmpDMapInfo.DRegType = 0 Then
                        relationList = AllRegister.Where(Function(RegisterData) _
                                                                RegisterData.DRegStartNo - 1 >= tmpDMapInfo.DRegStart.Item(j) - tmpDMapInfo.Origin.Item(j) _
                                                                And _
                                                                RegisterData.DRegStartNo - 1 <= tmpDMapInfo.DRegEnd.Item(j) - tmpDMapInfo.Origin.Item(j)) _
                                                .OrderBy(Function(RegisterData) RegisterData.DRegStartNo) _
                                                .ToList
                    Else
                        ' Other types compare IRelayNo directly with the bounds, without applying
                        ' Origin. Rows with IRelayNo -1 fall outside any range that starts at 0 or
                        ' above.
                        relationList = AllRegister.Where(Function(RegisterData) _
                                                                RegisterData.IRelayNo >= tmpDMapInfo.DRegStart.Item(j) _
                                                                And _
                                                                RegisterData.IRelayNo <= tmpDMapInfo.DRegEnd.Item(j)) _
                                                .OrderBy(Function(RegisterData) RegisterData.IRelayNo) _
                                                .ToList
                    End If

                    ' 使用するレジスター情報にグループ情報を持たせる

                    For Each reg As DRegisterInfo In relationList

                        ' reg is a copy, so the group data goes only into the result list and
                        ' AllRegister keeps Nothing in these fields.
                        reg.nGroupIndex = tmpDMapInfo.nGroupIndex
                        reg.nGroupName = tmpDMapInfo.ClassName
                        rtnDreg.Add(reg)
                    Next

                Next
            Next
            Return rtnDreg
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' ツリーのグループの箱を作成する。
    ''' </summary>
    ''' <param name="DMapInfo">グループ情報が格納されているリスト</param>
    ''' <returns>グループの箱を返す。</returns>
    ''' <remarks></remarks>
    Private Function CreateRegisterGroupNode(DMapInfo As List(Of DRegisterMapInfo)) As TreeNode
        '変数定義
        Dim prvClassName() As String
        Dim prvNodeIndex() As Integer
        Dim TotalCount As Integer
        Dim nowGroup As TreeNodeCollection

        '下記に該当しない場合、処理を抜ける
        '1.一つのグループが登録されていない場合
        '2.登録されているグループが存在しない場合

        'Rootに追加するTreeNodeを作成する
        Dim RegisterRoot As TreeNode
        ' The root node is returned even when the map is empty, so callers always receive a tree
        ' with at least a root.
        RegisterRoot = New TreeNode(My.Resources.REGISTER_TOPNODE)

        ' The array sizes come from the first entry, which assumes that every entry has the same
        ' number of class levels.
        If IsNothing(DMapInfo) OrElse DMapInfo.Count = 0 Then
            Return RegisterRoot
        End If

        'クラス名の数だけ、要素のある配列を作成する
        '前回の値を格納するための配列を作成する
        ReDim prvClassName(DMapInfo(0).ClassName.Count - 1)
        'ツリーのノードのindexを格納するための配列を作成する
        ReDim prvNodeIndex(DMapInfo(0).ClassName.Count - 1)

        '各クラス名の前回の値を空文字列、前回の場所を-1とする。
        For Gi = 0 To DMapInfo(0).ClassName.Count - 1
            prvClassName(Gi) = String.Empty
            prvNodeIndex(Gi) = -1
        Next

        ''※DREGのMAPINFOが元でこのCLASSNAMEにHITする物全て追加する
        TotalCount = 0
        nowGroup = Nothing
        ' Hidden entries have an empty nGroupIndex, so the inner loop adds nothing for them. This
        ' keeps the node positions in step with setDregClassCount.
        For DCount = 0 To DMapInfo.Count - 1
            ' Every entry created by getDRegMapInfo has a list here, so this check skips only
            ' entries without one.
            If IsNothing(DMapInfo(DCount).nGroupIndex) Then        '名前なしはないものとする
                Continue For
            End If

            For Gi = 0 To DMapInfo(DCount).nGroupIndex.Count - 1
                ' The names are compared against the previous visible entry at the same level. For
                ' example, the entries (A,X,1), (A,X,2) and (A,Y,1) add A, X, 1 and 2, then Y and
                ' its own 1.
                If Not prvClassName(Gi) = DMapInfo(DCount).ClassName(Gi) Then
                    ' A node is added at a level only when the name differs from the previous
                    ' row's name at that level, or a level above got a new node.
                    nowGroup = getTargetRegisterNode(RegisterRoot, Gi, prvNodeIndex)
                    If IsNothing(nowGroup) Then
                        Return Nothing
                    End If
                    nowGroup.Add(TotalCount.ToString, DMapInfo(DCount).ClassName(Gi))
                    ' The parent collection is found through the recorded positions of the levels
                    ' above. Recording the new node's position here lets the lower levels of later
                    ' entries find it.
                    prvNodeIndex(Gi) = nowGroup.Count - 1
                    prvClassName(Gi) = DMapInfo(DCount).ClassName(Gi)
                    ' Clearing the names of the lower levels forces a new child under the new
                    ' node, even when that child's name repeats one used under the previous
                    ' parent.
                    For Ri = Gi + 1 To UBound(prvClassName)
                        prvClassName(Ri) = String.Empty
                    Next

                    TotalCount = TotalCount + 1
                End If
            Next
        Next

        Return RegisterRoot

    End Function

    ''' <summary>
    ''' ツリーにレジスタ情報をセットするための箇所を検索する
    ''' </summary>
    ''' <param name="root">ツリーのルート</param>
    ''' <param name="GroupIndex">レジスタを格納する場所を検索するにあたり、探さなければならないレベル</param>
    ''' <param name="classIndex">各レベルでレジスタを格納する場所を検索するための場所を格納したリスト</param>
    ''' <returns>レジスタ情報を格納する場所を返す</returns>
    ''' <remarks></remarks>
    Private Function getTargetRegisterNode(root As TreeNode, GroupIndex As Integer, classIndex As Integer()) As TreeNodeCollection

        Dim nowNode As TreeNodeCollection
        Dim k As Integer

        ' GroupIndex is the level to return a child collection for. Level 0 is the root's own
        ' children.
        If GroupIndex > UBound(classIndex) Then         'over
            Return Nothing
        End If

        ' Each step goes down one level, using the recorded child position of the level above.
        nowNode = root.Nodes      'root >>G1

        For k = 1 To GroupIndex         '1
            If classIndex(k - 1) < 0 Then
                Return Nothing
            End If

            If IsNothing(nowNode) OrElse nowNode.Count < classIndex(k - 1) - 1 Then
                Return Nothing
            Else
                ' This indexer throws if the position is past the end of the collection.
                ' CreateRegisterGroupNode has no handler for that exception.
                nowNode = nowNode(classIndex(k - 1)).Nodes
            End If
        Next

        Return nowNode
    End Function


    ''' <summary>
    ''' Dレジスタを設定する構成のツリーを作成する
    ''' </summary>
    ''' <param name="groopTree">グループが作成されているツリー</param>
    ''' <param name="dRegList">設定に必要なレジスタ情報が格納されたリスト</param>
    ''' <returns>レジスタ情報を設定したツリーを返す</returns>
    ''' <remarks>失敗した場合、Nothingを返す。</remarks>
    Private Function getTreeForSettingDRegister(groopTree As TreeNode, dRegList As List(Of DRegisterInfo)) As TreeNode

        Dim rtnTree As TreeNode
        Dim topNode As TreeNode
        Dim tmpNode As TreeNode

        ' TreeNode.Clone copies the whole subtree, so the group tree passed in is left unchanged.
        rtnTree = groopTree.Clone()
        Try
            For Index As Integer = 0 To dRegList.Count - 1
                With dRegList(Index)

                    ' Registers whose show flag is not "1" are still grouped by
                    ' setRelationFromDRegMap but get no node in the tree.
                    If Not .IsShowFlg Then Continue For

                    ' This reads nGroupIndex(0), so a register without group data makes the tree
                    ' build fail and the result is Nothing.
                    If .nGroupIndex(0) >= 0 Then

                        'レジスタの場所を求める
                        topNode = rtnTree
                        ' Each index is taken as a child position at its level. The positions only
                        ' match because setDregClassCount and CreateRegisterGroupNode walk the
                        ' visible entries the same way.
                        For nGroupNum As Integer = 0 To dRegList(Index).nGroupIndex.Count - 1
                            topNode = topNode.Nodes(dRegList(Index).nGroupIndex(nGroupNum))
                        Next
                        'Dリレー情報の追加する
                        tmpNode = New TreeNode(.pMark)
                        ' The node text is the parameter sign. Tag carries the key name, which
                        ' FindRegIndexByKeyName can use to find the row again.
                        tmpNode.Tag = .DregKeyName
                        tmpNode.ToolTipText = .pName
                        topNode.Nodes.Add(tmpNode)
                    End If

                End With
            Next

            '情報のないツリーノード(枝)を削除する
            rtnTree = removeNode_NoChild(rtnTree)
            ' If pruning removes every group, Nodes(0) throws and the method returns Nothing.
            rtnTree.Nodes(0).Expand()

            Return rtnTree

        Catch ex As Exception
            ' Any failure, such as an index past the end of a level, discards the whole tree.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Removes group nodes without children at three levels below the given node. Because For
    ''' bounds are fixed when a loop starts, each removal jumps back to a label instead of
    ''' continuing with a stale count.
    ''' </summary>
    Private Function removeNode_NoChild(TreeNode As TreeNode) As TreeNode

        Dim checkResult As Boolean

        'TopNodeがGroup1の場合
Re_check1:
        ' A removal at the first level restarts the scan from the first group, because the indices
        ' after it have shifted.
        For G1 As Integer = 0 To TreeNode.Nodes.Count - 1
            checkResult = checkTreeNode(TreeNode, G1)
            If Not checkResult Then
                GoTo Re_check1
            End If

            'TopNodeがGroup2の場合
            For G2 As Integer = 0 To TreeNode.Nodes(G1).Nodes.Count - 1
' After a third-level node is removed, control returns here to recheck the same second-level node,
' which may just have lost its last child. The third-level loop then starts again from 0 with a
' fresh count.
Re_check2:
                checkResult = checkTreeNode(TreeNode.Nodes(G1), G2)
                If Not checkResult Then
                    GoTo Re_check1
                End If

                'TopNodeがGroup3の場合
                For G3 As Integer = 0 To TreeNode.Nodes(G1).Nodes(G2).Nodes.Count - 1

                    ' Third-level group nodes are checked for register leaves. An empty one is
                    ' removed, and its parent is checked again.
                    checkResult = checkTreeNode(TreeNode.Nodes(G1).Nodes(G2), G3)
                    If Not checkResult Then
                        GoTo Re_check2
                    End If

                Next

            Next

        Next

        Return TreeNode

    End Function

    ''' <summary>
    ''' Returns False after removing an empty child, which tells removeNode_NoChild that the indices
    ''' have changed.
    ''' </summary>
    Private Function checkTreeNode(ByRef TreeNode As TreeNode, checkIndex As Integer) As Boolean

        'NodeにDレジスターの情報が格納されていない場合、ツリーから削除
        If TreeNode.Nodes(checkIndex).Nodes.Count = 0 Then
            TreeNode.Nodes(checkIndex).Remove()
            Return False
        Else
            Return True
        End If

    End Function

    ''' <summary>
    ''' Dリレーマップより、表示するレジスタを探して、グループ番号を設定する。
    ''' </summary>
    ''' <param name="fileData">対象のファイル情報</param>
    ''' <param name="ResorceIndex">現在の言語部分の開始箇所から終了箇所までを格納したリスト</param>
    ''' <returns>Dリジスタマップ情報がグループ情報を設定されたレジスタ情報のリストを返す</returns>
    ''' <remarks></remarks>
    Private Function getDRegMapInfoList(fileData As String(), ResorceIndex As List(Of Integer), model As Connection.Models) As List(Of DRegisterMapInfo)
        ' Parses the map rows of the section into one entry per class-name triple, then assigns
        ' tree positions. Any row failure makes the whole map Nothing.
        Dim rtnDregMapList As New List(Of DRegisterMapInfo)
        Dim linePos As Integer
        Dim fileInfo As New DRegMapFileInfo
        linePos = 00
        Dim tmpGroup3 As String = String.Empty

        ' The first row for the model is taken, as in getAllDRegister.
        For Each x_fileInfo In DRegMappingFileInfoList
            If x_fileInfo.modelType = model Then
                fileInfo = x_fileInfo
                Exit For
            End If
        Next

        '機種対応のマップファイル情報が取得できなかった場合、Nothingを返す
        If IsNothing(fileInfo) Then
            Return Nothing
        End If

        Dim DregMapInfo As New DRegisterMapInfo()

        ' The lines between the map BEGIN and END are read, except the last one before END, just
        ' as for register rows.
        For i = ResorceIndex(2) + 1 To ResorceIndex(3) - 2
            ' The returned value is used only as a failure signal. Returning Nothing from
            ' getDRegMapInfo gives a default structure whose DRegStart is Nothing, while a
            ' successful call, even one that appended to an existing entry, returns new lists.
            DregMapInfo = getDRegMapInfo(fileData(i), fileInfo, rtnDregMapList)
            'ノード情報が取得できなかった場合、処理を抜ける
            If IsNothing(DregMapInfo.DRegStart) Then
                Return Nothing
            End If
        Next

        '構造体の数え上げ
        setDregClassCount(rtnDregMapList)

        Return rtnDregMapList

    End Function

    ''' <summary>
    ''' レジスタマップ情報を取得する
    ''' </summary>
    ''' <param name="resorceData">レジスタマップファイルから取得した、現在の言語の有効情報となる箇所を検索するための情報</param>
    ''' <param name="MapFileInfo">マップファイル情報が格納された構造体</param>
    ''' <param name="DRegMapInfoList">設定が完了しているレジスタマップ情報のリスト</param>
    ''' <returns>レジスタマップ情報を返す</returns>
    ''' <remarks></remarks>
    Private Function getDRegMapInfo(resorceData As String, MapFileInfo As DRegMapFileInfo, ByRef DRegMapInfoList As List(Of DRegisterMapInfo)) As DRegisterMapInfo
        '変数定義
        Dim workSeldat() As String
        ' New lists are created before the empty-line check, but on failure the Nothing return
        ' discards them.
        Dim DregMapInfo As New DRegisterMapInfo()
        Dim Group1 As String
        Dim Group2 As String
        Dim Group3 As String
        Dim buffer As String
        Dim ExistNo As Integer

        'DREGMAP.TXTの中で使用しているクラス情報を作成
        DregMapInfo.DRegStart = New List(Of Integer)
        DregMapInfo.DRegEnd = New List(Of Integer)
        DregMapInfo.Origin = New List(Of Integer)

        '引数が空の場合、Nothingを返す。
        If String.IsNullOrEmpty(resorceData) Then
            ' An empty line anywhere in the map block fails the whole map.
            Return Nothing
        End If

        Try

            '有効なデータを文字列中から取得する
            buffer = getEffectiveData(resorceData)

            'データをpipe文字でSplitし配列にする
            workSeldat = Split(buffer, MapFileInfo.splitChar)

            ' The three class names come from the classInfo columns. A row with fewer columns
            ' throws here, and the exception is caught below.
            Group1 = workSeldat(MapFileInfo.classInfo(0))
            Group2 = workSeldat(MapFileInfo.classInfo(1))
            Group3 = workSeldat(MapFileInfo.classInfo(2))

            '取得できていないものはスキップ
            ExistNo = existGroup(Group1, Group2, Group3, DRegMapInfoList)
            ' Rows are merged only by their three names, so two rows with the same names but
            ' different visibility or type share the first row's settings.
            If ExistNo < 0 Then
                'グループ名を作成
                DregMapInfo.ClassName = New List(Of String)
                DregMapInfo.nGroupIndex = New List(Of Integer)
                ' The text columns are converted to Integer as they are added. A non-numeric bound
                ' throws, and the exception is caught below.
                DregMapInfo.DRegStart.Add(workSeldat(MapFileInfo.posDRegStartNo))
                DregMapInfo.DRegEnd.Add(workSeldat(MapFileInfo.posDRegEndNo))
                If workSeldat(MapFileInfo.posIsVisible).Equals("1") Then
                    DregMapInfo.IsVisible = True
                Else
                    DregMapInfo.IsVisible = False
                End If
                ' Without a type column, the entry is type 0 and setRelationFromDRegMap matches it
                ' by D-register number.
                If MapFileInfo.posDRegType = -1 Then
                    DregMapInfo.DRegType = 0
                Else
                    DregMapInfo.DRegType = workSeldat(MapFileInfo.posDRegType)
                End If
                ' The origin is per model, but it is stored once per range so that the range lists
                ' stay parallel.
                DregMapInfo.Origin.Add(MapFileInfo.origin)

                '値セット
                For i = 0 To UBound(MapFileInfo.classInfo)
                    '空の項目がある場合、対象の箇所が存在しないものとする
                    If String.IsNullOrEmpty(workSeldat(MapFileInfo.classInfo(i))) Then
                        ' A row with an empty name at any level returns before it is added, and
                        ' the caller then gives up the whole map.
                        Return Nothing
                    End If
                    DregMapInfo.ClassName.Add(workSeldat(MapFileInfo.classInfo(i)))
                Next
                ' The entry is added only after all its names have been checked, so existGroup
                ' always finds three names in every stored entry.
                DRegMapInfoList.Add(DregMapInfo)
            Else
                ' The list holds structures, but DRegStart, DRegEnd and Origin are references, so
                ' adding through the copy the indexer returns changes the stored entry.
                DRegMapInfoList(ExistNo).DRegStart.Add(workSeldat(MapFileInfo.posDRegStartNo))
                DRegMapInfoList(ExistNo).DRegEnd.Add(workSeldat(MapFileInfo.posDRegEndNo))
                DRegMapInfoList(ExistNo).Origin.Add(MapFileInfo.origin)
            End If

            Return DregMapInfo
        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' 配列のグループ内の数値を設定する
    ''' </summary>
    ''' <param name="DMapInfo">設定すべきグループ情報が格納されたリスト</param>
    ''' <remarks></remarks>
    Private Sub setDregClassCount(ByRef DMapInfo As List(Of DRegisterMapInfo))
        '変数定義
        Dim prvClassName() As String
        Dim prvNodeIndex() As Integer
        Dim chk1 As Integer
        Dim gi As Integer       'GroupIndex

        '下記に該当しない場合、処理を抜ける
        '1.一つのグループが登録されていない場合
        '2.登録されているグループが存在しない場合

        If IsNothing(DMapInfo) OrElse DMapInfo.Count = 0 Then
            ' Nothing and empty lists are left unchanged.
            Return
        ElseIf IsNothing(DMapInfo(0)) Then
            Return
        End If

        'クラス名の数だけ、要素のある配列を作成する
        '前回の値を格納するための配列を作成する
        ReDim prvClassName(DMapInfo(0).ClassName.Count - 1)
        'ツリーのノードのindexを格納するための配列を作成する
        ReDim prvNodeIndex(DMapInfo(0).ClassName.Count - 1)

        '各クラス名の前回の値を空文字列、前回の場所を-1とする。
        For gi = 0 To DMapInfo(0).ClassName.Count - 1
            prvClassName(gi) = String.Empty
            prvNodeIndex(gi) = -1
        Next
        'LOOP START
        For gi = 0 To DMapInfo.Count - 1
            'DGroupが同じか
            If IsNothing(DMapInfo(gi).ClassName) Then            'なし
                Continue For
            End If
            'ツリーに出す設定をするか
            If Not DMapInfo(gi).IsVisible Then
                'Windowsに表示するものではないので次へ
                Continue For
            End If
            ' The per-level counter goes up by one when a name changes and resets to -1 below a
            ' changed level. For example, the visible entries (A,X,1), (A,X,2), (A,Y,1) and
            ' (B,X,1) get [0,0,0], [0,0,1], [0,1,0] and [1,0,0].
            For chk1 = 0 To DMapInfo(gi).ClassName.Count - 1
                ' The names are compared with the previous visible entry only, so a name that
                ' comes back after a different one gets a new position.
                If Not DMapInfo(gi).ClassName(chk1).Equals(prvClassName(chk1)) Then          'FALSE:同名でない：一致していない
                    prvClassName(chk1) = DMapInfo(gi).ClassName(chk1)
                    prvNodeIndex(chk1) = prvNodeIndex(chk1) + 1
                    For i = chk1 + 1 To DMapInfo(gi).ClassName.Count - 1
                        prvClassName(i) = String.Empty
                        prvNodeIndex(i) = -1
                    Next
                End If
                ' DMapInfo(gi) returns a copy of the structure, but Add goes through the shared
                ' list reference, so the stored entry receives the index.
                DMapInfo(gi).nGroupIndex.Add(prvNodeIndex(chk1))
            Next
        Next
        'LOOP END
    End Sub

    ''' <summary>
    ''' Dリレーマップより、グループが既に存在するかをチェックする
    ''' </summary>
    ''' <param name="Group1">レベル１のグループ</param>
    ''' <param name="Group2">レベル２のグループ</param>
    ''' <param name="Group3">レベル３のグループ</param>
    ''' <param name="DMapInfo">Dリレーマップ情報が格納されているリスト</param>
    ''' <returns>存在する場合、格納されている場所を返す。存在しない場合、-1を返す。</returns>
    ''' <remarks></remarks>
    Private Function existGroup(Group1 As String, Group2 As String, Group3 As String, DMapInfo As List(Of DRegisterMapInfo)) As Integer
        Dim loop1 As Integer
        Dim rtnIndex As Integer = -1


        ' The list is searched in order and the first entry with all three names equal is
        ' returned.
        For loop1 = 0 To DMapInfo.Count - 1
            ' The check reads ClassName(0) to ClassName(2), which relies on every stored entry
            ' having at least three names.
            If DMapInfo(loop1).ClassName(0) = Group1 And DMapInfo(loop1).ClassName(1) = Group2 And DMapInfo(loop1).ClassName(2) = Group3 Then
                rtnIndex = loop1
                Exit For
            End If
        Next
        Return rtnIndex
    End Function

    ''' <summary>
    ''' レジスタ情報が格納されているファイルを行ごとに読み、リストにして返します
    ''' </summary>
    ''' <param name="model">モデル名</param>
    ''' <returns>失敗はNothing</returns>
    ''' <remarks></remarks>
    Public Function getRegisterFile(ByVal model As Connection.Models) As String()

        '失敗の場合Nothingを返す
        '成功した場合、1次元配列を返す。

        Dim rtnList() As String = Nothing
        Dim fi As FolderInfo = New FolderInfo
        Dim ResorceFile As String = String.Empty
        Dim modelInfo As ModelReference.ModelInfomation

        ' Each model's file name comes from ModelReference. If there is no entry or the name is
        ' empty, the result is Nothing.
        modelInfo = ModelReference.GetModelInfo(model)
        If IsNothing(modelInfo) Then
            Return Nothing
        End If

        If String.IsNullOrEmpty(modelInfo.ResFileName) Then
            Return Nothing
        End If

        ' The file is looked up in the table folder that FolderInfo provides.
        ResorceFile = System.IO.Path.Combine(fi.TableFolder, modelInfo.ResFileName)

        'ファイルが存在しない場合、処理を抜ける
        If Not My.Computer.FileSystem.FileExists(ResorceFile) Then
            Return Nothing
        End If

        Try
            ' The file is read as UTF-16 text, one array element per line. A read error gives
            ' Nothing, as a missing file does.
            rtnList = IO.File.ReadAllLines(ResorceFile, System.Text.Encoding.Unicode)
        Catch ex As Exception
            Return Nothing
        End Try
        Return rtnList
    End Function

End Module

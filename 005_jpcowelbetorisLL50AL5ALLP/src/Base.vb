' Answers parameter and pattern table queries for several device series, each at several table
' versions, on behalf of a host. Every public PAR_ and PTN_ wrapper packs its arguments into an
' Object array and hands it to FunctionCall. It then copies the written-back elements into any
' ByRef outputs and turns return code 0 into True. FunctionCall resolves the series through
' GetDLLType and composes a method name from the series prefix, the dot-free version and the
' function name, then invokes that method by reflection on one ParameterTableDeclarations
' instance. Only when no such method exists, and importing is enabled, does it call an export of a
' DLL registered by ImportCustomParameterDLL; version lists, file checks and the shared SP lists
' decide which versions count as available.
Option Strict On
Option Explicit On

Imports jp.co.welbetor.[is].LL50A.L5A_MNG

''' <summary>
''' L5A_LLPプラグイン
''' </summary>
''' <remarks>
''' L5A_LLPプラグイン処理クラスです。<br/>
''' L5A_LLPプラグインより呼び出されます。<br/>
''' </remarks>
Public Class Base
    Implements IL5A_LLP

    ''' <summary>
    ''' While this is False, any function or version missing from ParameterTableDeclarations fails with 1, and imported
    ''' libraries are never called.
    ''' </summary>
    Private _enabledImportParameter As Boolean = False

    ''' <summary>
    ''' Custom parameter libraries registered by ImportCustomParameterDLL, at most ten per import
    ''' run. FunctionCall uses the first entry whose DLLType and Version equal the call's.
    ''' ExistPARA_VER accepts a version found here when its table file is missing from TableFolder.
    ''' Each entry's library is freed right after its test load and is loaded again on first use by
    ''' FunctionCall.
    ''' </summary>
    Private _ImportDLL As New List(Of ImportDLL)

    ''' <summary>
    ''' エイリアスを保持するためのハッシュテーブル
    ''' </summary>
    ''' <remarks></remarks>
    Private _IMP_AliasHash As Hashtable = Nothing

    ''' <summary>
    ''' デリゲート型を保持するためのハッシュテーブル
    ''' </summary>
    ''' <remarks></remarks>
    Private _IMP_DelegateTypeHash As Hashtable = Nothing

    ''' <summary>
    ''' コンストラクタで保持したタイプを使用してインスタンスメソッドを実行するための変数
    ''' </summary>
    Private _type As Type = Nothing
    ''' <summary>
    ''' コンストラクタで生成したインスタンスの保持に使用する。
    ''' </summary>
    Private _instance As Object = Nothing
    ''' <summary>
    ''' Dispose を、それを既に呼び出したかどうかを判断するために使用される値を格納します。
    ''' </summary>
    Private _disposedValue As Boolean = False

#Region "プロパティ"
    ''' <summary>
    ''' _defaultDllType and _tmpDllType are the two fallbacks of GetDLLType: an explicit type wins,
    ''' then a non-None temporary type, then the default. Both start as None, so until the host sets
    ''' one, calls without a type resolve to None and are handled like UT5x.
    ''' </summary>
    Private _defaultDllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None
    Private _tmpDllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None
    ''' <summary>
    ''' Read by every call that passes no series and finds TmpDLLType set to None.
    ''' </summary>
    Public Property DefaultDLLType() As IL5A_Host.DLLType Implements IL5A_LLP.DefaultDLLType
        Set(ByVal Value As IL5A_Host.DLLType)
            _defaultDllType = Value
        End Set
        Get
            Return _defaultDllType
        End Get
    End Property

    ''' <summary>
    ''' Setting TmpDLLType back to None makes later untyped calls fall back to DefaultDLLType again;
    ''' nothing in this class resets it by itself.
    ''' </summary>
    Public Property TmpDLLType() As IL5A_Host.DLLType Implements IL5A_LLP.TmpDLLType
        Set(ByVal Value As IL5A_Host.DLLType)
            _tmpDllType = Value
        End Set
        Get
            Return _tmpDllType
        End Get
    End Property
#End Region

    Private Const UT3xDLL As String = "UT3_"
    ''' <summary>
    ''' Maps each series to the base name of its table DLL. ExistPARA_VER, GetDLLFileBySeries and
    ''' ImportCustomParameterDLL all give up when it is Nothing and call Initialize when its
    ''' DLLNameSeries is still Nothing, so the host must set it before those calls.
    ''' </summary>
    Private _dllNameSeriesList As IL5A_Host.ModelDLLReference
    ''' <summary>
    ''' Returns the list entry with the highest version, comparing the text after the first
    ''' character as a System.Version so that fields compare numerically: between "R1.02.03" and
    ''' "R1.10.01", 1.10.1 beats 1.2.3 and "R1.10.01" is returned. IsStandardDLL True reads only the
    ''' standard list, and False adds the SP list. An empty list yields String.Empty, and on equal
    ''' versions the earlier entry stays because the test is strictly less-than.
    ''' </summary>
    Public ReadOnly Property GetMAX_NPTPAR_VER(Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal IsStandardDLL As Boolean = True) As String
        Get
            Dim nptArray As List(Of String) = NPTPAR_LIST(dllType, Not IsStandardDLL).ToList()
            ' Starting from 0.0.0 means only an entry above 0.0.0 can ever be chosen.
            Dim maxPara As New Version(0, 0, 0)
            Dim maxpara_ver As String = String.Empty
            For Each pname In nptArray
                ' Every entry must be one leading character followed by two to four dot-separated
                ' numbers, or the Version constructor throws out of this getter.
                Dim ver As New Version(pname.Substring(1))
                If maxPara.CompareTo(ver) < 0 Then
                    maxPara = ver
                    maxpara_ver = pname
                End If
            Next

            Return maxpara_ver
        End Get
    End Property

    Public Property DLLNameSeriesList() As IL5A_Host.ModelDLLReference Implements IL5A_LLP.DLLNameSeriesList
        Get
            Return Me._dllNameSeriesList
        End Get
        Set(ByVal value As IL5A_Host.ModelDLLReference)
            Me._dllNameSeriesList = value
        End Set
    End Property

    Public Property EnabledImportParameter() As Boolean Implements IL5A_LLP.EnabledImportParameter
        Get
            Return Me._enabledImportParameter
        End Get
        Set(ByVal value As Boolean)
            Me._enabledImportParameter = value
        End Set
    End Property

    ''' <summary>
    ''' The ParameterTableDeclarations instance is created once per Base. All built-in table calls run as instance
    ''' methods on it.
    ''' </summary>
    Public Sub New()
        ' The instance is created through reflection from the same Type that FunctionCall later
        ' searches with GetMethod, so the method lookup and the invocation target come from one
        ' type. ParameterTableDeclarations must have a public parameterless constructor for this
        ' to succeed.
        Me._type = GetType(ParameterTableDeclarations)
        Me._instance = Me._type.InvokeMember(Nothing, System.Reflection.BindingFlags.CreateInstance, Nothing, Nothing, Nothing)

        ' The two tables share their keys. AliasHash gives the decorated export name to look up in
        ' an imported library, and DelegateTypeHash gives the delegate type that export is bound
        ' to. When a signature changes, an entry must change in both tables. Hashtable.Add throws
        ' on a repeated key, so registering a name twice makes the constructor fail.
        Me._IMP_AliasHash = New Hashtable
        Me._IMP_DelegateTypeHash = New Hashtable

        ' Keys are the exact function names the wrappers pass to FunctionCall, leading underscore
        ' included. A wrapper whose name is missing here can still reach
        ' ParameterTableDeclarations but never an imported library.
        Me._IMP_AliasHash.Add("_PAR_GetLoop", "_PAR_GetLoop@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetLoop", GetType(ParameterTableDeclarations.IMP_PAR_GetLoop))
        Me._IMP_AliasHash.Add("_PAR_GetType", "_PAR_GetType@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetType", GetType(ParameterTableDeclarations.IMP_PAR_GetType))
        Me._IMP_AliasHash.Add("_PAR_GetSize", "_PAR_GetSize@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetSize", GetType(ParameterTableDeclarations.IMP_PAR_GetSize))
        Me._IMP_AliasHash.Add("_PAR_GetArea", "_PAR_GetArea@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetArea", GetType(ParameterTableDeclarations.IMP_PAR_GetArea))
        Me._IMP_AliasHash.Add("_PAR_GetInitValue", "_PAR_GetInitValue@12")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetInitValue", GetType(ParameterTableDeclarations.IMP_PAR_GetInitValue))
        Me._IMP_AliasHash.Add("_PAR_GetParameterDetails", "_PAR_GetParameterDetails@72")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetParameterDetails", GetType(ParameterTableDeclarations.IMP_PAR_GetParameterDetails))
        Me._IMP_AliasHash.Add("_PAR_GetParameter", "_PAR_GetParameter@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetParameter", GetType(ParameterTableDeclarations.IMP_PAR_GetParameter))
        Me._IMP_AliasHash.Add("_PAR_SetParameter", "_PAR_SetParameter@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_SetParameter", GetType(ParameterTableDeclarations.IMP_PAR_SetParameter))
        Me._IMP_AliasHash.Add("_PAR_IsNotSkipPara", "_PAR_IsNotSkipPara@12")
        Me._IMP_DelegateTypeHash.Add("_PAR_IsNotSkipPara", GetType(ParameterTableDeclarations.IMP_PAR_IsNotSkipPara))
        Me._IMP_AliasHash.Add("_PAR_IsNotLimitPara", "_PAR_IsNotLimitPara@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_IsNotLimitPara", GetType(ParameterTableDeclarations.IMP_PAR_IsNotLimitPara))
        Me._IMP_AliasHash.Add("_PAR_GetDPReal", "_PAR_GetDPReal@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetDPReal", GetType(ParameterTableDeclarations.IMP_PAR_GetDPReal))
        Me._IMP_AliasHash.Add("_PAR_GetUnitReal", "_PAR_GetUnitReal@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetUnitReal", GetType(ParameterTableDeclarations.IMP_PAR_GetUnitReal))
        Me._IMP_AliasHash.Add("_PAR_GetSelectionName", "_PAR_GetSelectionName@16")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetSelectionName", GetType(ParameterTableDeclarations.IMP_PAR_GetSelectionName))
        Me._IMP_AliasHash.Add("_PAR_GetParameterNoByName", "_PAR_GetParameterNoByName@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetParameterNoByName", GetType(ParameterTableDeclarations.IMP_PAR_GetParameterNoByName))
        Me._IMP_AliasHash.Add("_PAR_GetLimitValue", "_PAR_GetLimitValue@12")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetLimitValue", GetType(ParameterTableDeclarations.IMP_PAR_GetLimitValue))
        Me._IMP_AliasHash.Add("_PAR_GetParaNoByDRegNo", "_PAR_GetParaNoByDRegNo@24")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetParaNoByDRegNo", GetType(ParameterTableDeclarations.IMP_PAR_GetParaNoByDRegNo))
        Me._IMP_AliasHash.Add("_PAR_GetParaNoByIRelayNo", "_PAR_GetParaNoByIRelayNo@20")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetParaNoByIRelayNo", GetType(ParameterTableDeclarations.IMP_PAR_GetParaNoByIRelayNo))
        Me._IMP_AliasHash.Add("_PAR_GetMenuInfoByIndex", "_PAR_GetMenuInfoByIndex@28")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetMenuInfoByIndex", GetType(ParameterTableDeclarations.IMP_PAR_GetMenuInfoByIndex))
        Me._IMP_AliasHash.Add("_PAR_GetMenuInfoByName", "_PAR_GetMenuInfoByName@28")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetMenuInfoByName", GetType(ParameterTableDeclarations.IMP_PAR_GetMenuInfoByName))
        Me._IMP_AliasHash.Add("_PAR_GetParaInfoByScreen", "_PAR_GetParaInfoByScreen@36")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetParaInfoByScreen", GetType(ParameterTableDeclarations.IMP_PAR_GetParaInfoByScreen))
        ' The @0 entries take no arguments, matching the empty arrays sent by PAR_SetInitializeDLL
        ' and PAR_CheckFileName.
        Me._IMP_AliasHash.Add("_PAR_SetInitializeDLL", "_PAR_SetInitializeDLL@0")
        Me._IMP_DelegateTypeHash.Add("_PAR_SetInitializeDLL", GetType(ParameterTableDeclarations.IMP_PAR_SetInitializeDLL))
        ' This unsuffixed entry serves the series that GetIMPDLLDelegate does not override, which
        ' are UT5x, UT3xD and any series without a branch there.
        Me._IMP_AliasHash.Add("_PAR_IsValidityMSCode", "_PAR_IsValidityMSCode@88")
        Me._IMP_DelegateTypeHash.Add("_PAR_IsValidityMSCode", GetType(ParameterTableDeclarations.IMP_PAR_IsValidityMSCode))
        Me._IMP_AliasHash.Add("_PAR_GetDRegisterMapInfo", "_PAR_GetDRegisterMapInfo@36")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetDRegisterMapInfo", GetType(ParameterTableDeclarations.IMP_PAR_GetDRegisterMapInfo))
        Me._IMP_AliasHash.Add("_PAR_GetLimitParaNo", "_PAR_GetLimitParaNo@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetLimitParaNo", GetType(ParameterTableDeclarations.IMP_PAR_GetLimitParaNo))
        Me._IMP_AliasHash.Add("_PAR_GetDRegNo", "_PAR_GetDRegNo@12")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetDRegNo", GetType(ParameterTableDeclarations.IMP_PAR_GetDRegNo))
        Me._IMP_AliasHash.Add("_PAR_GetParameterNoBySign", "_PAR_GetParameterNoBySign@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetParameterNoBySign", GetType(ParameterTableDeclarations.IMP_PAR_GetParameterNoBySign))
        Me._IMP_AliasHash.Add("_PAR_GetDp", "_PAR_GetDp@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetDp", GetType(ParameterTableDeclarations.IMP_PAR_GetDp))
        Me._IMP_AliasHash.Add("_PAR_GetDpSourceInfo", "_PAR_GetDpSourceInfo@56")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetDpSourceInfo", GetType(ParameterTableDeclarations.IMP_PAR_GetDpSourceInfo))
        Me._IMP_AliasHash.Add("_PAR_GetResorceInfo", "_PAR_GetResorceInfo@12")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetResorceInfo", GetType(ParameterTableDeclarations.IMP_PAR_GetResorceInfo))
        Me._IMP_AliasHash.Add("_PAR_GetIRelayNo", "_PAR_GetIRelayNo@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetIRelayNo", GetType(ParameterTableDeclarations.IMP_PAR_GetIRelayNo))
        Me._IMP_AliasHash.Add("_PAR_GetSelectionName_NoLimit", "_PAR_GetSelectionName_NoLimit@16")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetSelectionName_NoLimit", GetType(ParameterTableDeclarations.IMP_PAR_GetSelectionName_NoLimit))
        Me._IMP_AliasHash.Add("_PAR_SetLanguageID", "_PAR_SetLanguageID@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_SetLanguageID", GetType(ParameterTableDeclarations.IMP_PAR_SetLanguageID))
        Me._IMP_AliasHash.Add("_PAR_GetDpRealWithSource", "_PAR_GetDpRealWithSource@48")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetDpRealWithSource", GetType(ParameterTableDeclarations.IMP_PAR_GetDpRealWithSource))
        Me._IMP_AliasHash.Add("_PAR_GetDispSelection", "_PAR_GetDispSelection@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetDispSelection", GetType(ParameterTableDeclarations.IMP_PAR_GetDispSelection))
        Me._IMP_AliasHash.Add("_PAR_GetSelectionFiducial", "_PAR_GetSelectionFiducial@8")
        Me._IMP_DelegateTypeHash.Add("_PAR_GetSelectionFiducial", GetType(ParameterTableDeclarations.IMP_PAR_GetSelectionFiducial))
        Me._IMP_AliasHash.Add("_PAR_CheckFileName", "_PAR_CheckFileName@0")
        Me._IMP_DelegateTypeHash.Add("_PAR_CheckFileName", GetType(ParameterTableDeclarations.IMP_PAR_CheckFileName))
        Me._IMP_AliasHash.Add("_PTN_GetMenuInfoByIndex", "_PTN_GetMenuInfoByIndex@28")
        Me._IMP_DelegateTypeHash.Add("_PTN_GetMenuInfoByIndex", GetType(ParameterTableDeclarations.IMP_PTN_GetMenuInfoByIndex))
        Me._IMP_AliasHash.Add("_PTN_GetMenuInfoByName", "_PTN_GetMenuInfoByName@28")
        Me._IMP_DelegateTypeHash.Add("_PTN_GetMenuInfoByName", GetType(ParameterTableDeclarations.IMP_PTN_GetMenuInfoByName))
        Me._IMP_AliasHash.Add("_PTN_GetParaInfoByScreen", "_PTN_GetParaInfoByScreen@36")
        Me._IMP_DelegateTypeHash.Add("_PTN_GetParaInfoByScreen", GetType(ParameterTableDeclarations.IMP_PTN_GetParaInfoByScreen))
        Me._IMP_AliasHash.Add("_PTN_GetParameterDetails", "_PTN_GetParameterDetails@80")
        Me._IMP_DelegateTypeHash.Add("_PTN_GetParameterDetails", GetType(ParameterTableDeclarations.IMP_PTN_GetParameterDetails))
        Me._IMP_AliasHash.Add("_PTN_GetDPReal", "_PTN_GetDPReal@16")
        Me._IMP_DelegateTypeHash.Add("_PTN_GetDPReal", GetType(ParameterTableDeclarations.IMP_PTN_GetDPReal))
        Me._IMP_AliasHash.Add("_PTN_GetUnitReal", "_PTN_GetUnitReal@16")
        Me._IMP_DelegateTypeHash.Add("_PTN_GetUnitReal", GetType(ParameterTableDeclarations.IMP_PTN_GetUnitReal))
        Me._IMP_AliasHash.Add("_PTN_SetParameter", "_PTN_SetParameter@20")
        Me._IMP_DelegateTypeHash.Add("_PTN_SetParameter", GetType(ParameterTableDeclarations.IMP_PTN_SetParameter))
        Me._IMP_AliasHash.Add("_PTN_GetParameter", "_PTN_GetParameter@16")
        Me._IMP_DelegateTypeHash.Add("_PTN_GetParameter", GetType(ParameterTableDeclarations.IMP_PTN_GetParameter))
        Me._IMP_AliasHash.Add("_PTN_GetSelectionName", "_PTN_GetSelectionName@24")
        Me._IMP_DelegateTypeHash.Add("_PTN_GetSelectionName", GetType(ParameterTableDeclarations.IMP_PTN_GetSelectionName))
        Me._IMP_AliasHash.Add("_PTN_IsNotLimitPara", "_PTN_IsNotLimitPara@16")
        Me._IMP_DelegateTypeHash.Add("_PTN_IsNotLimitPara", GetType(ParameterTableDeclarations.IMP_PTN_IsNotLimitPara))
        Me._IMP_AliasHash.Add("_PTN_GetLimitValue", "_PTN_GetLimitValue@20")
        Me._IMP_DelegateTypeHash.Add("_PTN_GetLimitValue", GetType(ParameterTableDeclarations.IMP_PTN_GetLimitValue))
        ' The entries with a series suffix are never called by that name. They let
        ' GetIMPDLLDelegate pick a series-specific delegate type and export. Several entries point
        ' at the same export with different byte sizes. For example, @84 is 21 four-byte
        ' arguments, @88 is 22, @92 is 23 and @96 is 24.
        Me._IMP_AliasHash.Add("_PAR_IsValidityMSCode_UT3J", "_PAR_IsValidityMSCode@96")
        Me._IMP_DelegateTypeHash.Add("_PAR_IsValidityMSCode_UT3J", GetType(ParameterTableDeclarations.IMP_PAR_IsValidityMSCode_UT3J))
        Me._IMP_AliasHash.Add("_PAR_IsValidityMSCode_UM3", "_PAR_IsValidityMSCode@84")
        Me._IMP_DelegateTypeHash.Add("_PAR_IsValidityMSCode_UM3", GetType(ParameterTableDeclarations.IMP_PAR_IsValidityMSCode_UM3))
        Me._IMP_AliasHash.Add("_PAR_IsValidityMSCode_UT7", "_PAR_IsValidityMSCode@88")
        Me._IMP_DelegateTypeHash.Add("_PAR_IsValidityMSCode_UT7", GetType(ParameterTableDeclarations.IMP_PAR_IsValidityMSCode_UT7))
        Me._IMP_AliasHash.Add("_PAR_IsValidityMSCode_UT3", "_PAR_IsValidityMSCode@92")
        Me._IMP_DelegateTypeHash.Add("_PAR_IsValidityMSCode_UT3", GetType(ParameterTableDeclarations.IMP_PAR_IsValidityMSCode_UT3))
        Me._IMP_AliasHash.Add("_PAR_IsValidityMSCode_UP3", "_PAR_IsValidityMSCode@84")
        Me._IMP_DelegateTypeHash.Add("_PAR_IsValidityMSCode_UP3", GetType(ParameterTableDeclarations.IMP_PAR_IsValidityMSCode_UP3))
        Me._IMP_AliasHash.Add("_PAR_IsValidityMSCode_UP5", "_PAR_IsValidityMSCode@84")
        Me._IMP_DelegateTypeHash.Add("_PAR_IsValidityMSCode_UP5", GetType(ParameterTableDeclarations.IMP_PAR_IsValidityMSCode_UP5))
    End Sub

    ''' <summary>
    ''' 使用する DLL の種類を返します。<br/>
    ''' 指定された DLL の種類が None 以外であればそれを返し、
    ''' そうでなければ一時設定の DLL の種類、それも None であれば既定の DLL の種類を返します。
    ''' </summary>
    ''' <param name="x_dllType">DLLの種類。</param>
    ''' <returns>DLLの種類。</returns>
    Public Function GetDLLType(Optional ByVal x_dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As IL5A_Host.DLLType Implements IL5A_LLP.GetDLLType
        ' Resolving an already resolved type returns it unchanged, so callers may apply GetDLLType
        ' more than once. If the explicit, temporary and default types are all None, the result is
        ' None, and FunctionCall, NPTPAR_LIST and CompatibleUnicode then treat the call like UT5x.
        Dim usedDllType As IL5A_Host.DLLType = x_dllType
        If x_dllType = IL5A_Host.DLLType.None Then
            If Me._tmpDllType = IL5A_Host.DLLType.None Then
                usedDllType = Me._defaultDllType
            Else
                usedDllType = Me._tmpDllType
            End If
        End If
        Return usedDllType
    End Function

    ''' <summary>
    ''' Prefixes put in front of the version in composed method names; UT3x, UT3xL and UT3xE share
    ''' UT3xDLL declared above.
    ''' </summary>
    Private Const UP5xDLL As String = "UP5_"
    Private Const UP3xDLL As String = "UP3_"
    Private Const UM3xDLL As String = "UM3_"
    Private Const UT7xDLL As String = "UT7_"
    Private Const UT3JDLL As String = "UT3J_"
    Private Const UT3DDLL As String = "UT3D_"
    Private Const ImportDLLPrefix As String = "IMP"

    ''' <summary>
    ''' Produces the version part of a composed method name. An empty or Nothing version is replaced
    ''' by the latest standard version of the series, then every dot is removed while the leading
    ''' letter stays: "R1.02.03" becomes "R10203". With an empty standard list the version part is
    ''' empty.
    ''' </summary>
    Private Function JudgeVersion(ByVal version As String, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As String
        Dim tmpversion As String = String.Empty
        If String.IsNullOrEmpty(version) Then
            tmpversion = Me.GetMAX_NPTPAR_VER(dllType)
        Else
            tmpversion = version
        End If
        tmpversion = tmpversion.Replace(".", String.Empty)
        Return tmpversion

    End Function

    ''' <summary>
    ''' ヌルをバイパスする文字列を取得します。<br/>
    ''' 旧版に対応して変更
    ''' </summary>
    ''' <param name="OldStringData">旧版のDLLが戻る情報</param>
    ''' <returns>新しい文字列。</returns>
    Private Function GetStringData(OldStringData As String) As String

        ' Text outputs come back as fixed-size buffers, so the text ends at the first NUL. "AB"
        ' followed by NUL and padding gives "AB", and a leading NUL gives an empty string. A
        ' buffer with no NUL is returned as is, trailing Space padding included.
        Dim endIndex As Integer = OldStringData.IndexOf(ControlChars.NullChar)
        If endIndex > 0 Then
            Return OldStringData.Substring(0, endIndex)
        ElseIf endIndex = 0 Then
            Return String.Empty
        Else
            Return OldStringData
        End If

    End Function

    ''' <summary>
    ''' Dispatches one table call and returns its integer code, where every wrapper treats 0 as
    ''' success. param is updated in place because reflection and DynamicInvoke both write the
    ''' callee's ByRef results back into the array, and the wrappers read their outputs from fixed
    ''' indexes. Any exception, including a wrong argument count or an exception thrown inside the
    ''' callee, becomes 1 instead of propagating.
    ''' </summary>
    Private Function FunctionCall( _
        ByVal functionName As String, _
        ByVal DLLVersion As String, _
        ByRef param() As Object, _
        Optional ByVal useDLLType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Integer
        Dim usedDLLVersion As String = DLLVersion
        Dim usedDLLType As IL5A_Host.DLLType = IL5A_Host.DLLType.None
        Dim _msg As String = String.Empty

        ' Resolved once here, so the same type drives both the name prefix and the import lookup
        ' below.
        usedDLLType = Me.GetDLLType(useDLLType)
        If usedDLLType = IL5A_Host.DLLType.UT5x Then
            ' The method name on ParameterTableDeclarations is the series prefix, then the version with its dots
            ' removed, then the function name. For example, UT3x with version "R1.02.03" becomes
            ' "UT3_" & "R10203" & "_PAR_GetLoop". UT5x and any unlisted type get no prefix, so
            ' they share one naming space.
            _msg = JudgeVersion(usedDLLVersion, usedDLLType) & functionName
        ElseIf usedDLLType = IL5A_Host.DLLType.UT3x Then
            ' UT3x, UT3xL and UT3xE all use the same "UT3_" prefix. For equal version strings they
            ' resolve to the same ParameterTableDeclarations method.
            _msg = UT3xDLL & JudgeVersion(usedDLLVersion, usedDLLType) & functionName
        ElseIf usedDLLType = IL5A_Host.DLLType.UM3x Then
            _msg = UM3xDLL & JudgeVersion(usedDLLVersion, usedDLLType) & functionName
        ElseIf usedDLLType = IL5A_Host.DLLType.UP5x Then
            _msg = UP5xDLL & JudgeVersion(usedDLLVersion, usedDLLType) & functionName
        ElseIf usedDLLType = IL5A_Host.DLLType.UP3x Then
            _msg = UP3xDLL & JudgeVersion(usedDLLVersion, usedDLLType) & functionName
        ElseIf usedDLLType = IL5A_Host.DLLType.UT3xL Then
            _msg = UT3xDLL & JudgeVersion(usedDLLVersion, usedDLLType) & functionName
        ElseIf usedDLLType = IL5A_Host.DLLType.UT7x Then
            _msg = UT7xDLL & JudgeVersion(usedDLLVersion, usedDLLType) & functionName
        ElseIf usedDLLType = IL5A_Host.DLLType.UT3xJ Then
            _msg = UT3JDLL & JudgeVersion(usedDLLVersion, usedDLLType) & functionName
        ElseIf usedDLLType = IL5A_Host.DLLType.UT3xD Then
            _msg = UT3DDLL & JudgeVersion(usedDLLVersion, usedDLLType) & functionName
        ElseIf usedDLLType = IL5A_Host.DLLType.UT3xE Then
            _msg = UT3xDLL & JudgeVersion(usedDLLVersion, usedDLLType) & functionName
        Else
            _msg = JudgeVersion(usedDLLVersion, usedDLLType) & functionName
        End If

        Try

            ' Built-in tables are tried first. The import fallback below runs only when ParameterTableDeclarations
            ' has no public method with exactly this composed name.
            If Me._type.GetMethod(_msg) IsNot Nothing Then
                ' インスタンスメソッドとして実行を試みる。
                Return CInt(Me._type.InvokeMember(_msg, System.Reflection.BindingFlags.InvokeMethod, Nothing, Me._instance, param))
            Else
                ' 1 is the result for every path below that cannot reach an export: importing
                ' disabled, no registered library, a failed load, no alias, or no delegate.
                Dim normalErrCode As Integer = 1
                If Me.EnabledImportParameter Then
                    ' Imported libraries are looked up by the plain function name, so the composed
                    ' name is dropped, and GetIMPDLLDelegate maps the plain name to its decorated
                    ' alias.
                    _msg = functionName
                    ' The match uses the version string exactly as the caller passed it, not the
                    ' default that JudgeVersion would pick, so an empty version finds a library
                    ' only if that library's Version equals it. Only the first match is used.
                    Dim ListImportDLL = (From o In _ImportDLL
                                            Where o.DLLType = usedDLLType And
                                                  o.Version = usedDLLVersion).ToList()
                    If ListImportDLL.Count > 0 Then
                        ' Libraries are loaded lazily on their first call and stay loaded until
                        ' the next ImportCustomParameterDLL frees them; a failed load returns 1.
                        If ListImportDLL(0).DynamicLib Is Nothing Then
                            Dim errType As IL5A_LLP.DLLImportErrType = IL5A_LLP.DLLImportErrType.None
                            If Not ListImportDLL(0).Load(errType) Then
                                Return normalErrCode
                            End If
                        End If
                        ' A Nothing delegate from GetDelegate, like a missing alias, ends the call
                        ' with 1.
                        Dim importLib As DynamicLibraryLoader = ListImportDLL(0).DynamicLib
                        If importLib IsNot Nothing Then
                            Dim impDLLInfo As DelegateInfo = Me.GetIMPDLLDelegate(_msg, ListImportDLL(0).DLLType)
                            If impDLLInfo Is Nothing Then
                                Return normalErrCode
                            End If
                            '2016/07/15 上位インタフェース変換処理変更
                            ' L5A_LLPプラグインの場合、DynmicInvokeを使う
                            Dim impdllDeligate As [Delegate] = importLib.GetDelegate(impDLLInfo.AliasName, impDLLInfo.DelegateType)

                            If impdllDeligate Is Nothing Then
                                Return normalErrCode
                            End If

                            ' Strings are replaced by StringBuilders holding the same text so the
                            ' export can write into a buffer at least as long as the wrapper's
                            ' Space padding. Replacement is by index, so param keeps its length
                            ' and element order.
                            Dim nAddCnt As Integer = 0
                            For Each x As Object In param
                                If TypeOf x Is String Then
                                    Dim str As String = CStr(x)
                                    Dim strb As New Text.StringBuilder(str)
                                    param(nAddCnt) = strb
                                End If
                                nAddCnt += 1
                            Next x

                            ' DynamicInvoke checks the argument count and types against the
                            ' delegate type; a mismatch throws and ends in the Catch as 1.
                            normalErrCode = CInt(impdllDeligate.DynamicInvoke(param))

                            ' Builders are turned back into Strings by index, so the wrappers
                            ' receive Strings from either path; ByRef results of other types were
                            ' already written back by DynamicInvoke.
                            nAddCnt = 0
                            For Each x As Object In param
                                If TypeOf x Is System.Text.StringBuilder Then
                                    '返り値はstringbuilderの場合、stringに変換する
                                    Dim strb As System.Text.StringBuilder = CType(x, Text.StringBuilder)
                                    Dim str As String = strb.ToString
                                    param(nAddCnt) = str
                                End If
                                nAddCnt += 1
                            Next x

                        End If
                    End If
                End If
                Return normalErrCode
            End If
        Catch ex As Exception
            Return 1
        End Try

    End Function

    ''' <summary>
    ''' 指定されたバージョンの NPTPAR.DLL が存在するか確認します。
    ''' </summary>
    ''' <param name="DLLVersion">DLLのバージョン。</param>
    ''' <param name="dllType">DLLの種類。</param>
    ''' <returns>true があり、そうでなければ false。</returns>
    Public Function ExistPARA_VER(ByVal DLLVersion As String, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal includeCustomParameter As Boolean = False) As Boolean Implements IL5A_LLP.ExistPARA_VER


        ' A version counts as present only when these checks pass in order: the version is
        ' non-empty, the series has a DLL name, its table DLL is in TableFolder or a matching
        ' imported library is registered, it appears in the version list of the series, and it is
        ' either a "Z" version or no newer than the highest version of that list.
        If String.IsNullOrEmpty(DLLVersion) Then
            Return False
        End If
        Dim usedDLLType As IL5A_Host.DLLType = Me.GetDLLType(dllType)
        Dim folderInfo As New IL5A_Host.FolderInfo
        Dim folderName As String = folderInfo.TableFolder
        Dim cmpver As Version = Nothing
        ' Dropping the first character gives both the Version text and the file digits: "R1.03.02"
        ' yields "1.03.02", and then "10302" for a file named series name plus "10302.dll".
        Dim dllfiledt As String = DLLVersion.Substring(1)

        Dim strPARAVer As String = Replace(dllfiledt, ".", String.Empty)
        Dim dllName As String

        ' Without a series name table no file name can be formed, so the version is reported
        ' missing.
        If IsNothing(Me._dllNameSeriesList) Then
            Return False
        ElseIf IsNothing(Me._dllNameSeriesList.DLLNameSeries) Then
            Me._dllNameSeriesList.Initialize()
        End If
        usedDLLType = GetDLLType(usedDLLType)

        Dim tmpDllName As String = Me._dllNameSeriesList.GetDLLNameBySeries(GetDLLType(usedDLLType))
        If String.IsNullOrEmpty(tmpDllName) Then
            Return False
        Else
            dllName = tmpDllName & strPARAVer & ".dll"
        End If

        ' Only when the file is missing is an imported library accepted instead, and it must match
        ' both the version string and the resolved type exactly.
        Dim filename As String = System.IO.Path.Combine(folderName, dllName)
        If Not System.IO.File.Exists(filename) Then
            Dim bimport As Boolean = False

            For Each impdll In Me._ImportDLL
                If impdll.Version = DLLVersion And impdll.DLLType = usedDLLType Then
                    bimport = True
                    Exit For
                End If
            Next

            If Not bimport Then Return False
        End If

        Dim fExist As Boolean = False
        ' With includeCustomParameter False, a version known only through the SP list fails here
        ' even when its file exists.
        Dim arrPARAList As String() = NPTPAR_LIST(dllType, includeCustomParameter)

        For i As Integer = 0 To arrPARAList.Length - 1
            If arrPARAList(i).Equals(DLLVersion) Then
                fExist = True
                Exit For
            End If
        Next

        If Not fExist Then Return False

        Dim newPARADLL As Version = New Version(dllfiledt)
        ' The maximum comes from the same list as the membership check, because IsStandardDLL is
        ' passed as the negation of includeCustomParameter. Example: with a list maximum of
        ' R1.05.01 and DLLVersion R1.03.02, 1.3.2 <= 1.5.1, so the result is True.
        cmpver = New Version(Me.GetMAX_NPTPAR_VER(dllType, Not includeCustomParameter).Substring(1))

        ' A "Z" version skips only the upper bound; its text was already parsed as a Version
        ' above, so it must be numeric after its first character like any other.
        If DLLVersion.StartsWith("Z") Then
            Return True
        End If

        Return newPARADLL.CompareTo(cmpver) <= 0

    End Function

    ''' <summary>
    ''' Same value as GetMAX_NPTPAR_VER; with IsStandardDLL False the SP versions compete with the
    ''' standard ones.
    ''' </summary>
    Public Function GetLatestPARA_VER(Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal IsStandardDLL As Boolean = True) As String Implements IL5A_LLP.GetLatestPARA_VER
        Return Me.GetMAX_NPTPAR_VER(dllType, IsStandardDLL)
    End Function

    ''' <summary>
    ''' Lists the full paths of the series' table DLLs in TableFolder whose names are the series DLL
    ''' name plus exactly five characters that parse as an Integer. Returns an empty array when the
    ''' series table, the series name or any matching file is missing.
    ''' </summary>
    Public Function GetDLLFileBySeries(Optional ByVal x_dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As String() Implements IL5A_LLP.GetDLLFileBySeries

        Dim folderInfo As New IL5A_Host.FolderInfo
        Dim folderName As String = folderInfo.TableFolder

        If IsNothing(Me._dllNameSeriesList) Then
            Return New String() {}
        ElseIf IsNothing(Me._dllNameSeriesList.DLLNameSeries) Then
            Me._dllNameSeriesList.Initialize()
        End If

        Dim dllName As String = Me._dllNameSeriesList.GetDLLNameBySeries(GetDLLType(x_dllType))

        If String.IsNullOrEmpty(dllName) Then
            Return New String() {}
        End If

        ' Directory.GetFiles returns paths formed from folderName, which lets the loop below strip
        ' folderName.Length + 1 characters to reach the file name. The wildcard also matches
        ' longer names, so the loop filters them.
        Dim nptParArray As String() = System.IO.Directory.GetFiles(folderName, dllName & "*.dll")

        If nptParArray.Length = 0 Then Return New String() {}

        Dim paralist As List(Of String) = New List(Of String)
        paralist.AddRange(nptParArray)

        Dim tempstr As String = String.Empty
        ' The loop runs from the end so that RemoveAt(i) never shifts an index not yet visited;
        ' paralist stays aligned with nptParArray because it started as a full copy of it.
        For i As Integer = UBound(nptParArray) To 0 Step -1
            tempstr = nptParArray(i).Substring(folderName.Length + 1)
            tempstr = tempstr.Substring(dllName.Length)
            tempstr = tempstr.Substring(0, tempstr.Length - ".dll".Length)
            ' Five digits is a three-part version with its dots and letter removed, such as 10203
            ' from R1.02.03; a file named series name plus "10203a.dll" is dropped.
            If tempstr.Length <> 5 Or Not Integer.TryParse(tempstr, 0) Then
                paralist.RemoveAt(i)
            End If
        Next

        Return paralist.ToArray()

    End Function

    ''' <summary>
    ''' Returns the standard version list of the resolved series, or that list followed by its SP
    ''' list when includeCustomParameter is True, with standard entries first and SP entries in the
    ''' order they were added. None and unlisted series get the UT5x lists. IIf evaluates both
    ''' branches, so the concatenated array is built on every call.
    ''' </summary>
    Public Function NPTPAR_LIST(Optional ByVal x_dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal includeCustomParameter As Boolean = False) As String() Implements IL5A_LLP.NPTPAR_LIST
        Dim usedDLLType As IL5A_Host.DLLType = Me.GetDLLType(x_dllType)
        Select Case usedDLLType
            Case IL5A_Host.DLLType.UT5x
                Return CType(IIf(includeCustomParameter, ParameterTableDeclarations.NPTPAR_LIST_UT5x.Concat(ParameterTableDeclarations.NPTPAR_LIST_UT5xSP).ToArray, ParameterTableDeclarations.NPTPAR_LIST_UT5x), String())

            Case IL5A_Host.DLLType.UT3x
                Return CType(IIf(includeCustomParameter, ParameterTableDeclarations.NPTPAR_LIST_UT3x.Concat(ParameterTableDeclarations.NPTPAR_LIST_UT3xSP).ToArray, ParameterTableDeclarations.NPTPAR_LIST_UT3x), String())

            Case IL5A_Host.DLLType.UM3x
                Return CType(IIf(includeCustomParameter, ParameterTableDeclarations.NPTPAR_LIST_UM3x.Concat(ParameterTableDeclarations.NPTPAR_LIST_UM3xSP).ToArray, ParameterTableDeclarations.NPTPAR_LIST_UM3x), String())

            Case IL5A_Host.DLLType.UP5x
                Return CType(IIf(includeCustomParameter, ParameterTableDeclarations.NPTPAR_LIST_UP5x.Concat(ParameterTableDeclarations.NPTPAR_LIST_UP5xSP).ToArray, ParameterTableDeclarations.NPTPAR_LIST_UP5x), String())

            Case IL5A_Host.DLLType.UP3x
                Return CType(IIf(includeCustomParameter, ParameterTableDeclarations.NPTPAR_LIST_UP3x.Concat(ParameterTableDeclarations.NPTPAR_LIST_UP3xSP).ToArray, ParameterTableDeclarations.NPTPAR_LIST_UP3x), String())

            Case IL5A_Host.DLLType.UT3xL
                Return CType(IIf(includeCustomParameter, ParameterTableDeclarations.NPTPAR_LIST_UT3xL.Concat(ParameterTableDeclarations.NPTPAR_LIST_UT3xLSP).ToArray, ParameterTableDeclarations.NPTPAR_LIST_UT3xL), String())

            Case IL5A_Host.DLLType.UT7x
                Return CType(IIf(includeCustomParameter, ParameterTableDeclarations.NPTPAR_LIST_UT7x.Concat(ParameterTableDeclarations.NPTPAR_LIST_UT7xSP).ToArray, ParameterTableDeclarations.NPTPAR_LIST_UT7x), String())
            Case IL5A_Host.DLLType.UT3xJ
                Return CType(IIf(includeCustomParameter, ParameterTableDeclarations.NPTPAR_LIST_UT3xJ.Concat(ParameterTableDeclarations.NPTPAR_LIST_UT3xJSP).ToArray, ParameterTableDeclarations.NPTPAR_LIST_UT3xJ), String())
            Case IL5A_Host.DLLType.UT3xD
                Return CType(IIf(includeCustomParameter, ParameterTableDeclarations.NPTPAR_LIST_UT3xD.Concat(ParameterTableDeclarations.NPTPAR_LIST_UT3xDSP).ToArray, ParameterTableDeclarations.NPTPAR_LIST_UT3xD), String())
            Case IL5A_Host.DLLType.UT3xE
                Return CType(IIf(includeCustomParameter, ParameterTableDeclarations.NPTPAR_LIST_UT3xE.Concat(ParameterTableDeclarations.NPTPAR_LIST_UT3xESP).ToArray, ParameterTableDeclarations.NPTPAR_LIST_UT3xE), String())

            Case Else
                Return CType(IIf(includeCustomParameter, ParameterTableDeclarations.NPTPAR_LIST_UT5x.Concat(ParameterTableDeclarations.NPTPAR_LIST_UT5xSP).ToArray, ParameterTableDeclarations.NPTPAR_LIST_UT5x), String())

        End Select

    End Function

    ''' <summary>
    ''' 指定された DLL 機能用のデリゲートを取得します。
    ''' </summary>
    ''' <param name="functionname">DLLの機能名。</param>
    ''' <param name="dllType">DLLの種類。</param>
    ''' <returns>デリゲート情報。</returns>
    ''' <remarks>
    ''' Interop が対応する DLL 関数及びデリゲート及び UP5/UP3 で拡張された DLL 関数を作成します。
    ''' </remarks>
    Private Function GetIMPDLLDelegate(ByVal functionname As String, ByVal dllType As IL5A_Host.DLLType) As DelegateInfo
        ' Returns Nothing when the function has no alias or no delegate type, which FunctionCall
        ' turns into 1. A missing key reads as Nothing from the Hashtable and CStr makes it an
        ' empty string, so the first test covers unknown names.
        Dim libImportFuncName As String = CStr(Me._IMP_AliasHash.Item(functionname))
        If String.IsNullOrEmpty(libImportFuncName) Then
            Return Nothing
        End If

        Dim delegateType As Type = CType(Me._IMP_DelegateTypeHash.Item(functionname), Type)
        If delegateType Is Nothing Then
            Return Nothing
        End If

        ' _PAR_IsValidityMSCode is the one function whose export differs by series. The series
        ' suffix selects both a delegate type and a decorated name, so UM3x gets
        ' "_PAR_IsValidityMSCode@84". The suffixed keys are read only here.
        If delegateType Is GetType(ParameterTableDeclarations.IMP_PAR_IsValidityMSCode) Then
            If dllType = IL5A_Host.DLLType.UT3xJ Then
                delegateType = GetType(ParameterTableDeclarations.IMP_PAR_IsValidityMSCode_UT3J)
                libImportFuncName = Me._IMP_AliasHash.Item(functionname & "_UT3J").ToString()
            ElseIf dllType = IL5A_Host.DLLType.UM3x Then
                '2017/11/10 UM3x対応 START
                delegateType = GetType(ParameterTableDeclarations.IMP_PAR_IsValidityMSCode_UM3)
                libImportFuncName = Me._IMP_AliasHash.Item(functionname & "_UM3").ToString()
                '2017/11/10 UM3x対応 END
            ElseIf dllType = IL5A_Host.DLLType.UT7x Then
                '2018/08/31 UT7Optional対応 START
                delegateType = GetType(ParameterTableDeclarations.IMP_PAR_IsValidityMSCode_UT7)
                libImportFuncName = Me._IMP_AliasHash.Item(functionname & "_UT7").ToString()
                '2018/08/31 UT7Optional対応 END
            ElseIf dllType = IL5A_Host.DLLType.UT3x OrElse
                dllType = IL5A_Host.DLLType.UT3xL OrElse
                dllType = IL5A_Host.DLLType.UT3xE Then
                delegateType = GetType(ParameterTableDeclarations.IMP_PAR_IsValidityMSCode_UT3)
                libImportFuncName = Me._IMP_AliasHash.Item(functionname & "_UT3").ToString()
            ElseIf dllType = IL5A_Host.DLLType.UP3x Then
                delegateType = GetType(ParameterTableDeclarations.IMP_PAR_IsValidityMSCode_UP3)
                libImportFuncName = Me._IMP_AliasHash.Item(functionname & "_UP3").ToString()
            ElseIf dllType = IL5A_Host.DLLType.UP5x Then
                delegateType = GetType(ParameterTableDeclarations.IMP_PAR_IsValidityMSCode_UP5)
                libImportFuncName = Me._IMP_AliasHash.Item(functionname & "_UP5").ToString()
            End If
        End If

        Dim d As New DelegateInfo(libImportFuncName, delegateType)
        Return d
    End Function

#Region "パラメータ操作関連関数"

    ''' <summary>
    ''' An area value of 11 is failure whatever the return code, because it is tested before the
    ''' code; for any other area the result is funcReturn = 0. The area is copied back even on
    ''' failure, so when nothing wrote index 1 the caller gets its own input back.
    ''' </summary>
    Public Function PAR_GetArea(ByVal pno As Integer, ByRef dataArea As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_GetArea

        ' The array order must match the callee's parameter order exactly, and outputs are read
        ' back from the same indexes, here dataArea at 1.
        Dim param() As Object = New Object() {pno, dataArea}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetArea", DLLVersion, param, dllType)
        dataArea = CInt(param(1))

        If dataArea = 11 Then
            Return False
        Else
            ' IIf only maps funcReturn 0 to True; the other wrappers end the same way.
            Return CBool(IIf(funcReturn = 0, True, False))
        End If

    End Function

    ''' <summary>
    ''' pDP comes back from index 1; dllType overrides TmpDLLType and DefaultDLLType for this call
    ''' only.
    ''' </summary>
    Public Function PAR_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_GetDPReal
        Dim param() As Object = New Object() {pno, pDP}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetDPReal", DLLVersion, param, dllType)
        pDP = CInt(param(1))
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' The three group strings go out as 128-space buffers so a callee can fill them in place, and
    ''' they come back cut at the first NUL. No dllType is taken, so the series comes from
    ''' TmpDLLType or DefaultDLLType. Nine elements are sent, with group1 to group3 at indexes 4 to
    ''' 6.
    ''' </summary>
    Public Function PAR_GetDRegisterMapInfo(ByVal rowNo As Integer, ByRef regStart As Integer, ByRef regEnd As Integer, ByRef isDisplay As Integer, ByRef group1 As String, ByRef group2 As String, ByRef group3 As String, ByRef isFloat As Integer, ByRef isRegRelay As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_GetDRegisterMapInfo
        group1 = Space(128)
        group2 = Space(128)
        group3 = Space(128)
        Dim param() As Object = New Object() {rowNo, regStart, regEnd, isDisplay, group1, group2, group3, isFloat, isRegRelay}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetDRegisterMapInfo", DLLVersion, param)
        regStart = CInt(param(1))
        regEnd = CInt(param(2))
        isDisplay = CInt(param(3))
        group1 = GetStringData(CStr(param(4)))
        group2 = GetStringData(CStr(param(5)))
        group3 = GetStringData(CStr(param(6)))
        isFloat = CInt(param(7))
        isRegRelay = CInt(param(8))
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' initValue goes out as a 128-space buffer at index 1, and dataType comes back at index 2.
    ''' </summary>
    Public Function PAR_GetInitValue(ByVal pno As Integer, ByRef initValue As String, ByRef dataType As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_GetInitValue
        initValue = Space(128)
        Dim param() As Object = New Object() {pno, initValue, dataType}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetInitValue", DLLVersion, param)
        initValue = GetStringData(CStr(param(1)))
        dataType = CInt(param(2))
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' Both limits are read back with CDbl from indexes 1 and 2, whatever the return code, so on
    ''' failure they may still hold the caller's values.
    ''' </summary>
    Public Function PAR_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_GetLimitValue

        Dim param() As Object = New Object() {pno, pUpper, pLower}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetLimitValue", DLLVersion, param, dllType)
        pUpper = CDbl(param(1))
        pLower = CDbl(param(2))
        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' One value in and one out: pno at index 0, the loop number back at index 1, with no dllType
    ''' override.
    ''' </summary>
    Public Function PAR_GetLoop(ByVal pno As Integer, ByRef LoopNo As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_GetLoop

        Dim param() As Object = New Object() {pno, LoopNo}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetLoop", DLLVersion, param)
        LoopNo = CInt(param(1))
        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' menuName is only an output here and is filled at index 2; the counts, parameter number and
    ''' display attribute come back at 3 to 6.
    ''' </summary>
    Public Function PAR_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_GetMenuInfoByIndex
        menuName = Space(128)

        Dim param() As Object = New Object() {sheetNo, menuIndex, menuName, paramNum, groupNum, paramNo, dispAtr}

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetMenuInfoByIndex", DLLVersion, param)
        menuName = GetStringData(CStr(param(2)))
        paramNum = CInt(param(3))
        groupNum = CInt(param(4))
        paramNo = CInt(param(5))
        dispAtr = CInt(param(6))

        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' menuName is input only, at index 0, and is sent as given without a Space buffer; outputs
    ''' start at index 1.
    ''' </summary>
    Public Function PAR_GetMenuInfoByName(ByVal menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_GetMenuInfoByName

        Dim param() As Object = New Object() {menuName, sheetNo, menuIndex, paramNum, groupNum, paramNo, dispAtr}

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetMenuInfoByName", DLLVersion, param)
        sheetNo = CInt(param(1))
        menuIndex = CInt(param(2))
        paramNum = CInt(param(3))
        groupNum = CInt(param(4))
        paramNo = CInt(param(5))
        dispAtr = CInt(param(6))

        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' DispLevel is sent as its Integer value. screenParaIndex is input at 4; paramIndex, paramName
    ''' and attrbute come back at 5 to 7; cancel_skipcheck defaults to 0 and goes last at 8.
    ''' </summary>
    Public Function PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, _
                                            ByVal menuIndex As Integer, _
                                            ByVal groupNum As Integer, _
                                            ByVal DispLevel As IL5A_Host.LEVL_PARAMETER, _
                                            ByVal screenParaIndex As Integer, _
                                            ByRef paramIndex As Integer, _
                                            ByRef paramName As String, _
                                            ByRef attrbute As Integer, _
                                            Optional ByVal DLLVersion As String = "", _
                                            Optional ByVal cancel_skipcheck As Integer = 0) As Boolean Implements IL5A_LLP.PAR_GetParaInfoByScreen

        Dim _DispLevel As Integer = DispLevel
        paramName = Space(128)

        Dim param() As Object = New Object() {sheetNo, _
                                              menuIndex, _
                                              groupNum, _
                                              _DispLevel, _
                                              screenParaIndex, _
                                              paramIndex, _
                                              paramName, _
                                              attrbute, _
                                              cancel_skipcheck}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetParaInfoByScreen", DLLVersion, param)
        paramIndex = CInt(param(5))
        paramName = GetStringData(CStr(param(6)))
        attrbute = CInt(param(7))

        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' The parameter value travels as text in a 128-space buffer at index 1.
    ''' </summary>
    Public Function PAR_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_GetParameter
        pData = Space(128)
        Dim param() As Object = New Object() {pno, pData}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetParameter", DLLVersion, param, dllType)
        pData = GetStringData(CStr(param(1)))
        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' Fills eighteen outputs from one call. On return code 1 it stops before copying anything, so
    ''' the six text outputs keep their 128-space buffers while the numeric outputs and pAttr keep
    ''' the caller's values. Any other nonzero code still copies every output and returns False.
    ''' </summary>
    Public Function PAR_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_Dbg As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_GetParameterDetails

        pSign = Space(128)
        pName = Space(128)
        pData = Space(128)
        pUnit = Space(128)
        pKeyName = Space(128)
        pDCUName = Space(128)
        ' The attribute comes back as hexadecimal text and is converted into pAttr below, so a
        ' String buffer is sent in place of the Integer.
        Dim pAttrStr As String = Space(128)

        Dim param() As Object = New Object() {pno, pSign, pName, pData, pUnit, pKeyName, pDCUName, pUpper, pLower, Flg_UpDate, Flg_Para, Flg_LadLD, Flg_LadST, Flg_Dbg, Flg_Mnt, Flg_Profile, CanWriteDreg, pAttrStr}

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetParameterDetails", DLLVersion, param, dllType)

        If funcReturn = 1 Then
            Return CBool(IIf(funcReturn = 0, True, False))
        End If

        pSign = GetStringData(CStr(param(1)))
        pName = GetStringData(CStr(param(2)))
        pData = GetStringData(CStr(param(3)))
        pUnit = GetStringData(CStr(param(4)))
        pKeyName = GetStringData(CStr(param(5)))
        pDCUName = GetStringData(CStr(param(6)))

        pUpper = CDbl(param(7))
        pLower = CDbl(param(8))
        Flg_UpDate = CInt(param(9))
        Flg_Para = CInt(param(10))
        Flg_LadLD = CInt(param(11))
        Flg_LadST = CInt(param(12))
        Flg_Dbg = CInt(param(13))
        Flg_Mnt = CInt(param(14))
        Flg_Profile = CInt(param(15))
        CanWriteDreg = CInt(param(16))
        pAttrStr = GetStringData(CStr(param(17)))

        ' pAttr is reset first so an empty attribute string gives 0. "0x" is removed wherever it
        ' occurs and the rest is read as hex, so "0x1A" gives 26. Text that is not hex makes
        ' Convert.ToInt32 throw, and nothing here catches it.
        pAttr = 0
        If Not String.IsNullOrEmpty(pAttrStr) Then
            Dim pAttrForConvert As String = pAttrStr.Replace("0x", String.Empty)
            pAttr = Convert.ToInt32(pAttrForConvert, 16)
        End If

        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' pName goes in at index 0 as given, and the number comes back at index 1.
    ''' </summary>
    Public Function PAR_GetParameterNoByName(ByVal pName As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_GetParameterNoByName

        Dim param() As Object = New Object() {pName, pno}

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetParameterNoByName", DLLVersion, param, dllType)
        pno = CInt(param(1))
        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' A returned pno of 65535 means no parameter and overrides the return code. The flag outputs
    ''' are copied before that check in either case.
    ''' </summary>
    Public Function PAR_GetParaNoByDregNo(ByVal DRegNo As Integer, ByRef pno As Integer, ByRef isCommVisible As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef isFloat As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_GetParaNoByDregNo
        Dim param() As Object = New Object() {DRegNo, pno, isCommVisible, isRead, isWrite, isFloat}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetParaNoByDRegNo", DLLVersion, param)
        pno = CInt(param(1))
        isCommVisible = CInt(param(2))
        isRead = CInt(param(3))
        isWrite = CInt(param(4))
        isFloat = CInt(param(5))
        If pno = 65535 Then
            Return False
        End If
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' パラメータ番号を取得
    ''' </summary>
    ''' <param name="IRelayNo">接点レレーNo</param>
    ''' <param name="pno">パラメータ番号</param>
    ''' <param name="isRead">読み込むかと戻る</param>
    ''' <param name="isWrite">書くかと戻る</param>
    ''' <param name="bitno">ビットの位置</param>
    ''' <param name="DLLVersion">DLLバージョン</param>
    ''' <returns>成否</returns>        
    ''' <remarks>2017/11/02 UM3x対応追加</remarks>
    Public Function PAR_GetParaNoByIRelayNo(ByVal IRelayNo As Integer, ByRef pno As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef bitno As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_GetParaNoByIRelayNo
        ' Same 65535 rule as PAR_GetParaNoByDregNo; bitno comes back at index 4.
        Dim param() As Object = New Object() {IRelayNo, pno, isRead, isWrite, bitno}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetParaNoByIRelayNo", DLLVersion, param)
        pno = CInt(param(1))
        isRead = CInt(param(2))
        isWrite = CInt(param(3))
        bitno = CInt(param(4))
        If pno = 65535 Then
            Return False
        End If
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' sItem gets a 128-space buffer and dispselection an 8196-space buffer, and both come back cut
    ''' at the first NUL. pno and sno are inputs only, at indexes 0 and 1.
    ''' </summary>
    Public Function PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef sItem As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_GetSelectionName
        sItem = Space(128)
        dispselection = Space(8196)
        Dim param() As Object = New Object() {pno, sno, sItem, dispselection}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetSelectionName", DLLVersion, param, dllType)
        sItem = GetStringData(CStr(param(2)))
        dispselection = GetStringData(CStr(param(3)))
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' A size of 0 is failure even when the return code is 0.
    ''' </summary>
    Function PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_GetSize
        Dim param() As Object = New Object() {pno, paraSize}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetSize", DLLVersion, param)
        paraSize = CInt(param(1))
        If paraSize = 0 Then Return False
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' A type value of 12 is failure even when the return code is 0, in the same way as the area
    ''' check in PAR_GetArea.
    ''' </summary>
    Function PAR_GetType(ByVal pno As Integer, ByRef paraType As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_GetType
        Dim param() As Object = New Object() {pno, paraType}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetType", DLLVersion, param, dllType)
        paraType = CInt(param(1))
        If paraType = 12 Then Return False

        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' Text output in a 128-space buffer at index 1, with no dllType override.
    ''' </summary>
    Public Function PAR_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_GetUnitReal
        pUnit = Space(128)
        Dim param() As Object = New Object() {pno, pUnit}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetUnitReal", DLLVersion, param)
        pUnit = GetStringData(CStr(param(1)))
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' Only the return code matters: pData is input, and nothing is read back from param.
    ''' </summary>
    Public Function PAR_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_IsNotLimitPara

        Dim param() As Object = New Object() {pno, pData}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_IsNotLimitPara", DLLVersion, param, dllType)

        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' 設定された該当のパラメータは、スキップ設定されているかチェックする
    ''' </summary>
    ''' <param name="pno">パラメータ番号</param>
    ''' <param name="pAtb">パラメータの属性</param>
    ''' <param name="displayLevel">現在のDispLev</param>
    ''' <returns>スキップ該当パラメータの場合はTrueが返り</returns>
    ''' <remarks>スキップパラメータは見えないので、Trueの場合はスキップする</remarks>
    Public Function PAR_IsNotSkipPara(ByVal pno As Integer, ByVal pAtb As Integer, ByVal displayLevel As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_IsNotSkipPara
        ' All three values are inputs, and True comes only from return code 0.
        Dim param() As Object = New Object() {pno, pAtb, displayLevel}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_IsNotSkipPara", DLLVersion, param)
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' Sends twenty Integers and one seven-element special-code array as 21 elements. No dllType is
    ''' taken, so the series comes from TmpDLLType or DefaultDLLType. On the import path the series'
    ''' delegate decides whether 21 elements fit, and a count mismatch ends as False through the
    ''' Catch in FunctionCall.
    ''' </summary>
    Public Overloads Function PAR_IsValidityMSCode( _
        ByVal sys_mstype As Integer, _
        ByVal sys_msmodel As Integer, _
        ByVal sys_type1 As Integer, _
        ByVal sys_type2 As Integer, _
        ByVal sys_type3 As Integer, _
        ByVal sys_guide As Integer, _
        ByVal sys_fixed As Integer, _
        ByVal sys_output1 As Integer, _
        ByVal sys_output2 As Integer, _
        ByVal sys_ret As Integer, _
        ByVal sys_rspdi As Integer, _
        ByVal sys_lps As Integer, _
        ByVal sys_hba As Integer, _
        ByVal sys_e1 As Integer, _
        ByVal sys_e2 As Integer, _
        ByVal sys_e3 As Integer, _
        ByVal sys_e4 As Integer, _
        ByVal sys_pwr As Integer, _
        ByVal sys_step As Integer, _
        ByVal sys_treat As Integer, _
        ByVal sys_tokus() As Integer, _
        Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_IsValidityMSCode

        ' The copy always has seven elements: a shorter or Nothing input is padded with zeros and
        ' extra elements are dropped, so {5, 9} becomes {5, 9, 0, 0, 0, 0, 0}. The caller's array
        ' is never written to.
        Dim _sys_tokus(6) As Integer

        Dim cntidx As Integer
        If Not IsNothing(sys_tokus) Then

            For cntidx = 0 To sys_tokus.Length - 1
                If cntidx >= _sys_tokus.Length Then Exit For
                _sys_tokus(cntidx) = sys_tokus(cntidx)
            Next

        End If

        Dim param() As Object = New Object() {sys_mstype, _
                      sys_msmodel, _
                      sys_type1, _
                      sys_type2, _
                      sys_type3, _
                      sys_guide, _
                      sys_fixed, _
                      sys_output1, _
                      sys_output2, _
                      sys_ret, _
                      sys_rspdi, _
                      sys_lps, _
                      sys_hba, _
                      sys_e1, _
                      sys_e2, _
                      sys_e3, _
                      sys_e4, _
                      sys_pwr, _
                      sys_step, _
                      sys_treat, _
                      _sys_tokus}

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_IsValidityMSCode", DLLVersion, param)

        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' MSCodeのチェックを行います。
    ''' </summary>
    ''' <param name="sys_mstype">MS1タイプ</param>
    ''' <param name="sys_msmodel">MSコード2モデル</param>
    ''' <param name="sys_type1">MS1タイプ</param>
    ''' <param name="sys_type2">MSコード2</param>
    ''' <param name="sys_type3">MSコード3</param>
    ''' <param name="sys_guide">MSコードガイダンス</param>
    ''' <param name="sys_fixed">MSコード固定部</param>
    ''' <param name="sys_output1">MSコード出力1</param>
    ''' <param name="sys_output2">MSコード出力2</param>
    ''' <param name="sys_ret">リターンマテリアル</param>
    ''' <param name="sys_rspdi">マイコン冗長化</param>
    ''' <param name="sys_lps">リモートロード</param>
    ''' <param name="sys_hba">HBA</param>
    ''' <param name="sys_e1">MSコードオプション</param>
    ''' <param name="sys_e2">MSコードオプション</param>
    ''' <param name="sys_e3">MSコードオプション</param>
    ''' <param name="sys_e4">MSコードオプション</param>
    ''' <param name="sys_pwr">電源電圧</param>
    ''' <param name="sys_step">ステップ</param>
    ''' <param name="sys_treat">HEXタイプ</param>
    ''' <param name="sys_tokus">特殊コード</param>
    ''' <param name="addAargument1"></param>
    ''' <param name="DLLVersion">DLLバージョン</param>
    ''' <returns>チェック結果</returns>
    ''' <remarks></remarks>
    Public Overloads Function PAR_IsValidityMSCode( _
        ByVal sys_mstype As Integer, _
        ByVal sys_msmodel As Integer, _
        ByVal sys_type1 As Integer, _
        ByVal sys_type2 As Integer, _
        ByVal sys_type3 As Integer, _
        ByVal sys_guide As Integer, _
        ByVal sys_fixed As Integer, _
        ByVal sys_output1 As Integer, _
        ByVal sys_output2 As Integer, _
        ByVal sys_ret As Integer, _
        ByVal sys_rspdi As Integer, _
        ByVal sys_lps As Integer, _
        ByVal sys_hba As Integer, _
        ByVal sys_e1 As Integer, _
        ByVal sys_e2 As Integer, _
        ByVal sys_e3 As Integer, _
        ByVal sys_e4 As Integer, _
        ByVal sys_pwr As Integer, _
        ByVal sys_step As Integer, _
        ByVal sys_treat As Integer, _
        ByVal sys_tokus() As Integer, _
        ByVal addAargument1 As Integer, _
        Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_IsValidityMSCode
        ' Same seven-element copy as the 21-element overload.
        Dim _sys_tokus(6) As Integer

        Dim cntidx As Integer
        If Not IsNothing(sys_tokus) Then

            For cntidx = 0 To sys_tokus.Length - 1
                If cntidx >= _sys_tokus.Length Then Exit For
                _sys_tokus(cntidx) = sys_tokus(cntidx)
            Next

        End If

        ' addAargument1 becomes the 22nd element. All four overloads send the same function name,
        ' so only the element count tells them apart at the callee.
        Dim param() As Object = New Object() {sys_mstype, _
                      sys_msmodel, _
                      sys_type1, _
                      sys_type2, _
                      sys_type3, _
                      sys_guide, _
                      sys_fixed, _
                      sys_output1, _
                      sys_output2, _
                      sys_ret, _
                      sys_rspdi, _
                      sys_lps, _
                      sys_hba, _
                      sys_e1, _
                      sys_e2, _
                      sys_e3, _
                      sys_e4, _
                      sys_pwr, _
                      sys_step, _
                      sys_treat, _
                      _sys_tokus, _
                      addAargument1}

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_IsValidityMSCode", DLLVersion, param)

        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    Public Overloads Function PAR_IsValidityMSCode( _
        ByVal sys_mstype As Integer, _
        ByVal sys_msmodel As Integer, _
        ByVal sys_type1 As Integer, _
        ByVal sys_type2 As Integer, _
        ByVal sys_type3 As Integer, _
        ByVal sys_guide As Integer, _
        ByVal sys_fixed As Integer, _
        ByVal sys_output1 As Integer, _
        ByVal sys_output2 As Integer, _
        ByVal sys_ret As Integer, _
        ByVal sys_rspdi As Integer, _
        ByVal sys_lps As Integer, _
        ByVal sys_hba As Integer, _
        ByVal sys_e1 As Integer, _
        ByVal sys_e2 As Integer, _
        ByVal sys_e3 As Integer, _
        ByVal sys_e4 As Integer, _
        ByVal sys_pwr As Integer, _
        ByVal sys_step As Integer, _
        ByVal sys_treat As Integer, _
        ByVal sys_tokus() As Integer, _
        ByVal addArgument1 As Integer, _
        ByVal addArgument2 As Integer, _
        Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_IsValidityMSCode
        ' Same seven-element copy; the array sits at index 20, with addArgument1 and addArgument2
        ' following at 21 and 22.
        Dim _sys_tokus(6) As Integer

        Dim cntidx As Integer
        If Not IsNothing(sys_tokus) Then

            For cntidx = 0 To sys_tokus.Length - 1
                If cntidx >= _sys_tokus.Length Then Exit For
                _sys_tokus(cntidx) = sys_tokus(cntidx)
            Next

        End If

        Dim param() As Object = New Object() {sys_mstype, _
                      sys_msmodel, _
                      sys_type1, _
                      sys_type2, _
                      sys_type3, _
                      sys_guide, _
                      sys_fixed, _
                      sys_output1, _
                      sys_output2, _
                      sys_ret, _
                      sys_rspdi, _
                      sys_lps, _
                      sys_hba, _
                      sys_e1, _
                      sys_e2, _
                      sys_e3, _
                      sys_e4, _
                      sys_pwr, _
                      sys_step, _
                      sys_treat, _
                      _sys_tokus, _
                      addArgument1, _
                      addArgument2}

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_IsValidityMSCode", DLLVersion, param)

        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    Public Overloads Function PAR_IsValidityMSCode( _
        ByVal sys_mstype As Integer, _
        ByVal sys_msmodel As Integer, _
        ByVal sys_type1 As Integer, _
        ByVal sys_type2 As Integer, _
        ByVal sys_type3 As Integer, _
        ByVal sys_guide As Integer, _
        ByVal sys_fixed As Integer, _
        ByVal sys_output1 As Integer, _
        ByVal sys_output2 As Integer, _
        ByVal sys_ret As Integer, _
        ByVal sys_rspdi As Integer, _
        ByVal sys_lps As Integer, _
        ByVal sys_hba As Integer, _
        ByVal sys_e1 As Integer, _
        ByVal sys_e2 As Integer, _
        ByVal sys_e3 As Integer, _
        ByVal sys_e4 As Integer, _
        ByVal sys_pwr As Integer, _
        ByVal sys_step As Integer, _
        ByVal sys_treat As Integer, _
        ByVal sys_tokus() As Integer, _
        ByVal addArgument1 As Integer, _
        ByVal addArgument2 As Integer, _
        ByVal addArgument3 As Integer, _
        Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_IsValidityMSCode
        ' The 24-element form, with addArgument3 last at index 23; like the others it takes no
        ' dllType.
        Dim _sys_tokus(6) As Integer

        Dim cntidx As Integer
        If Not IsNothing(sys_tokus) Then

            For cntidx = 0 To sys_tokus.Length - 1
                If cntidx >= _sys_tokus.Length Then Exit For
                _sys_tokus(cntidx) = sys_tokus(cntidx)
            Next

        End If

        Dim param() As Object = New Object() {sys_mstype, _
                      sys_msmodel, _
                      sys_type1, _
                      sys_type2, _
                      sys_type3, _
                      sys_guide, _
                      sys_fixed, _
                      sys_output1, _
                      sys_output2, _
                      sys_ret, _
                      sys_rspdi, _
                      sys_lps, _
                      sys_hba, _
                      sys_e1, _
                      sys_e2, _
                      sys_e3, _
                      sys_e4, _
                      sys_pwr, _
                      sys_step, _
                      sys_treat, _
                      _sys_tokus, _
                      addArgument1, _
                      addArgument2, _
                      addArgument3}


        Dim funcReturn As Integer = Me.FunctionCall("_PAR_IsValidityMSCode", DLLVersion, param)

        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' Sends an empty array. With DLLVersion empty, JudgeVersion directs the call to the method for
    ''' the latest standard version of the resolved series.
    ''' </summary>
    Public Function PAR_SetInitializeDLL(Optional ByVal DLLVersion As String = "", Optional ByVal DLLType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_SetInitializeDLL
        Dim param() As Object = New Object() {}

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_SetInitializeDLL", DLLVersion, param, DLLType)
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' No dllType parameter, so the series is always TmpDLLType or DefaultDLLType; pData is sent as
    ''' given, without a buffer.
    ''' </summary>
    Public Function PAR_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_SetParameter
        Dim param() As Object = New Object() {pno, pData}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_SetParameter", DLLVersion, param)
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function


    ''' <summary>
    ''' Both values are read back, from indexes 0 and 1, because the array has no input element.
    ''' </summary>
    Public Function PAR_GetLimitParaNo(ByRef startParaNo As Integer, ByRef endParaNo As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_GetLimitParaNo
        Dim param() As Object = New Object() {startParaNo, endParaNo}

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetLimitParaNo", DLLVersion, param)
        startParaNo = CInt(param(0))
        endParaNo = CInt(param(1))
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' Calls _PAR_GetDRegNo, a name that differs from the public one; RegStart and RegEnd come back
    ''' at indexes 1 and 2.
    ''' </summary>
    Public Function PAR_DRegNo(ByVal pno As Integer, ByRef RegStart As Integer, ByRef RegEnd As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_DRegNo
        Dim param() As Object = New Object() {pno, RegStart, RegEnd}

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetDRegNo", DLLVersion, param, dllType)
        RegStart = CInt(param(1))
        RegEnd = CInt(param(2))
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' pSign goes in at index 0 as given, and pno comes back at index 1.
    ''' </summary>
    Public Function PAR_GetParameterNoBySign(ByVal pSign As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_GetParameterNoBySign
        Dim param() As Object = New Object() {pSign, pno}

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetParameterNoBySign", DLLVersion, param, dllType)
        pno = CInt(param(1))

        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' The enum travels as an Integer both ways and is cast back to TE_PARA_DP; a returned number
    ''' with no enum member is kept as that number.
    ''' </summary>
    Public Function PAR_GetDp(ByVal pno As Integer, ByRef dpType As IL5A_Host.TE_PARA_DP, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_GetDp
        Dim param() As Object = New Object() {pno, CInt(dpType)}

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetDp", DLLVersion, param, dllType)
        dpType = CType(CInt(param(1)), IL5A_Host.TE_PARA_DP)

        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    Public Function PAR_GetDpSourceInfo(ByVal dpIndex As Integer, _
                                        ByRef pno As Integer, _
                                        ByRef DRegNo As Integer, _
                                        ByRef dpType As IL5A_Host.TE_PARA_DP, _
                                        ByRef src() As Integer, _
                                        Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_GetDpSourceInfo
        ' src is replaced by a new ten-element array, so whatever the caller passed is discarded.
        ' Its zeros go out at indexes 4 to 13 and are read back into src(0) to src(9).
        src = New Integer(9) {}

        Dim param() As Object = New Object() {dpIndex, pno, DRegNo, CInt(dpType), src(0), src(1), src(2), src(3), src(4), src(5), src(6), src(7), src(8), src(9)}

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetDpSourceInfo", DLLVersion, param)
        pno = CInt(param(1))
        DRegNo = CInt(param(2))
        dpType = CType(CInt(param(3)), IL5A_Host.TE_PARA_DP)
        For i As Integer = 0 To src.Length - 1
            src(i) = CInt(param(i + 4))
        Next

        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    Public Function PAR_GetResorceInfo(ByVal ResorceType As Integer, _
                                       ByVal resIndex As Integer, _
                                       ByRef ResorceValue As String, _
                                       Optional ByVal DLLVersion As String = "", _
                                       Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_GetResorceInfo
        ' ResorceValue goes out as an 8192-space buffer at index 2 and comes back cut at the first
        ' NUL.
        ResorceValue = Space(8192)

        Dim param() As Object = New Object() {ResorceType, resIndex, ResorceValue}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetResorceInfo", DLLVersion, param, dllType)

        ResorceValue = GetStringData(CStr(param(2)))
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    Public Function PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_GetIRelayNo
        Dim param() As Object = New Object() {pno, IRelayNo}

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetIRelayNo", DLLVersion, param)
        ' The callee's number is shifted up by one, so 0 becomes 1. The shift applies whether or
        ' not the call succeeded, so when nothing writes index 1, as on the not-found path,
        ' IRelayNo becomes the caller's value plus one.
        IRelayNo = CInt(param(1)) + 1

        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' Same buffer sizes and indexes as PAR_GetSelectionName; only the function called differs.
    ''' </summary>
    Public Function PAR_GetSelectionName_NoLimit(ByVal pno As Integer, ByVal sno As Integer, ByRef sItem As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_GetSelectionName_NoLimit
        sItem = Space(128)
        dispselection = Space(8196)

        Dim param() As Object = New Object() {pno, sno, sItem, dispselection}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetSelectionName_NoLimit", DLLVersion, param, dllType)
        sItem = GetStringData(CStr(param(2)))
        dispselection = GetStringData(CStr(param(3)))

        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    Public Function PAR_SetLanguageID(ByVal langID As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal DLLType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_SetLanguageID

        ''上仕立てに日本語を設定するとsection.iniから取得できない、可能性に対応
        If My.Computer.Info.InstalledUICulture.LCID <> 1041 _
            AndAlso langID = 17 AndAlso Not Me.CompatibleUnicode(DLLVersion, DLLType) Then
            ' The swap from 17 to 9 happens only when the installed UI culture is not 1041, the ID
            ' asked for is 17, and CompatibleUnicode finds this version in its series'
            ' not-compatible list.
            langID = 9
        End If

        ' The ID, after any swap, must be one that CultureInfo accepts, or the constructor throws
        ' and nothing here catches it. The culture's three-letter ISO name is sent as the second
        ' element.
        Dim tmpCultureInfo As New System.Globalization.CultureInfo(langID)
        Dim trash As String = tmpCultureInfo.ThreeLetterISOLanguageName
        Dim param() As Object = New Object() {langID, trash}

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_SetLanguageID", DLLVersion, param, DLLType)
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' src must hold at least ten elements; only src(0) to src(9) are sent, and a shorter array
    ''' throws before FunctionCall runs. dp goes out at index 11 and is read back from there.
    ''' </summary>
    Public Function PAR_GetDpRealWithSource(ByVal dpType As IL5A_Host.TE_PARA_DP, ByVal src() As Integer, ByRef dp As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_GetDpRealWithSource
        Dim param() As Object = New Object() _
        {
            CInt(dpType), src(0), src(1), src(2), src(3), src(4), src(5), src(6), src(7), src(8), src(9), dp
        }

        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetDpRealWithSource", DLLVersion, param)
        dp = CInt(param(11))

        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' PAR_GetDispSelection関数を実行する
    ''' </summary>
    ''' <param name="pno">パラメータ番号</param>
    ''' <param name="dispselection">実行戻り値データ</param>
    ''' <param name="DLLVersion">DLLバージョン</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PAR_GetDispSelection(ByVal pno As Integer, ByRef dispselection As String, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PAR_GetDispSelection
        ' dispselection goes out as an 8192-space buffer at index 1, with no dllType override.
        dispselection = Space(8192)
        Dim param() As Object = New Object() {pno, dispselection}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetDispSelection", DLLVersion, param)
        dispselection = GetStringData(CStr(param(1)))
        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' パラメータデータの表示有効桁数取得
    ''' </summary>
    ''' <param name="pno">パラメータ番号</param>
    ''' <param name="selectionfiducial">DPビット数</param>
    ''' <param name="DLLVersion">DLLバージョン</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function PAR_GetSelectionFiducial(ByVal pno As Integer, ByRef selectionfiducial As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean Implements IL5A_LLP.PAR_GetSelectionFiducial

        ' One Integer in and out at index 1; dllType overrides the stored series for this call.
        Dim param() As Object = New Object() {pno, selectionfiducial}
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_GetSelectionFiducial", DLLVersion, param, dllType)
        selectionfiducial = CInt(param(1))
        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' Document関連：渡されたDLLバージョンのコード取得元を取得する(2006/12/25追加)
    ''' </summary>
    ''' <param name="dllType">DLLタイプ</param>
    ''' <param name="DLLVersion">DLLバージョン</param>
    ''' <returns></returns>
    ''' <remarks>2006/12/25 追加</remarks>
    Public Function PAR_CheckFileName(ByVal dllType As IL5A_Host.DLLType, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.PAR_CheckFileName

        ' UT5x with version R1.01.01 is accepted without calling anything. dllType is compared
        ' unresolved, so None does not take this shortcut even when the default is UT5x. And
        ' evaluates both sides, so DLLVersion must not be Nothing for any series.
        If dllType = IL5A_Host.DLLType.UT5x And DLLVersion.Equals("R1.01.01") Then Return True

        Dim param() As Object = New Object() {}
        ' Empty array, so the result is the return code alone.
        Dim funcReturn As Integer = Me.FunctionCall("_PAR_CheckFileName", DLLVersion, param, dllType)         'プラグイン内で処理を組む場合の修正
        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

#End Region

#Region "パターン操作関連関数"

    ''' <summary>
    ''' Same layout as PAR_GetMenuInfoByIndex, but it calls the _PTN_ function and sends no pattern
    ''' or segment numbers.
    ''' </summary>
    Public Function PTN_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PTN_GetMenuInfoByIndex
        menuName = Space(128)
        Dim param() As Object = New Object() {sheetNo, menuIndex, menuName, paramNum, groupNum, paramNo, dispAtr}

        Dim funcReturn As Integer = Me.FunctionCall("_PTN_GetMenuInfoByIndex", DLLVersion, param)
        menuName = GetStringData(CStr(param(2)))
        paramNum = CInt(param(3))
        groupNum = CInt(param(4))
        paramNo = CInt(param(5))
        dispAtr = CInt(param(6))

        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' menuName is ByRef but never written back, so it stays as the caller passed it.
    ''' </summary>
    Public Function PTN_GetMenuInfoByName(ByRef menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean Implements IL5A_LLP.PTN_GetMenuInfoByName

        Dim param() As Object = New Object() {menuName, sheetNo, menuIndex, paramNum, groupNum, paramNo, dispAtr}

        Dim funcReturn As Integer = Me.FunctionCall("_PTN_GetMenuInfoByName", DLLVersion, param)
        sheetNo = CInt(param(1))
        menuIndex = CInt(param(2))
        paramNum = CInt(param(3))
        groupNum = CInt(param(4))
        paramNo = CInt(param(5))
        dispAtr = CInt(param(6))

        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' Same nine-element layout and output indexes as PAR_GetParaInfoByScreen.
    ''' </summary>
    Public Function PTN_GetParaInfoByScreen(ByVal sheetNo As Integer, _
                                            ByVal menuIndex As Integer, _
                                            ByVal groupNum As Integer, _
                                            ByVal DispLevel As IL5A_Host.LEVL_PARAMETER, _
                                            ByVal screenParaIndex As Integer, _
                                            ByRef paramIndex As Integer, _
                                            ByRef paramName As String, _
                                            ByRef attrbute As Integer, _
                                            Optional ByVal DLLVersion As String = "", _
                                            Optional ByVal cancel_skipcheck As Integer = 0) As Boolean Implements IL5A_LLP.PTN_GetParaInfoByScreen

        Dim _DispLevel As Integer = DispLevel

        paramName = Space(128)

        Dim param() As Object = New Object() {sheetNo, menuIndex, groupNum, _DispLevel, screenParaIndex, _
                                              paramIndex, paramName, attrbute, cancel_skipcheck}
        Dim funcReturn As Integer = Me.FunctionCall("_PTN_GetParaInfoByScreen", DLLVersion, param)

        paramIndex = CInt(param(5))
        paramName = GetStringData(CStr(param(6)))
        attrbute = CInt(param(7))

        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' Twenty elements: the layout of PAR_GetParameterDetails plus a_ptnno and a_segno at indexes
    ''' 18 and 19. Pattern or segment numbers outside 1 to 99 return False before any call, after
    ''' the text outputs were already blanked to 128 spaces, while the numeric outputs keep the
    ''' caller's values.
    ''' </summary>
    Public Function PTN_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_Dbg As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_LLP.PTN_GetParameterDetails
        pSign = Space(128)
        pName = Space(128)
        pData = Space(128)
        pUnit = Space(128)
        pKeyName = Space(128)
        pDCUName = Space(128)
        Dim pAttrStr As String = Space(128)

        Dim param() As Object = New Object() {pno, pSign, pName, pData, pUnit, pKeyName, pDCUName, pUpper, pLower, Flg_UpDate, Flg_Para, Flg_LadLD, Flg_LadST, Flg_Dbg, Flg_Mnt, Flg_Profile, CanWriteDreg, pAttrStr, a_ptnno, a_segno}

        If ptncheck(a_ptnno, a_segno) = False Then
            Return False
        End If

        Dim funcReturn As Integer = Me.FunctionCall("_PTN_GetParameterDetails", DLLVersion, param, dllType)

        If funcReturn = 1 Then
            Return CBool(IIf(funcReturn = 0, True, False))
        End If

        pSign = GetStringData(CStr(param(1)))
        pName = GetStringData(CStr(param(2)))
        pData = GetStringData(CStr(param(3)))
        pUnit = GetStringData(CStr(param(4)))
        pKeyName = GetStringData(CStr(param(5)))
        pDCUName = GetStringData(CStr(param(6)))

        pUpper = CDbl(param(7))
        pLower = CDbl(param(8))
        Flg_UpDate = CInt(param(9))
        Flg_Para = CInt(param(10))
        Flg_LadLD = CInt(param(11))
        Flg_LadST = CInt(param(12))
        Flg_Dbg = CInt(param(13))
        Flg_Mnt = CInt(param(14))
        Flg_Profile = CInt(param(15))
        CanWriteDreg = CInt(param(16))
        pAttrStr = GetStringData(CStr(param(17)))

        pAttr = 0
        If Not String.IsNullOrEmpty(pAttrStr) Then
            Dim pAttrForConvert As String = pAttrStr.Replace("0x", String.Empty)
            pAttr = Convert.ToInt32(pAttrForConvert, 16)
        End If

        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' The array is built before the range check, but nothing is sent when ptncheck fails, and pDP
    ''' then keeps the caller's value.
    ''' </summary>
    Public Function PTN_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_LLP.PTN_GetDPReal

        Dim param() As Object = New Object() {pno, pDP, a_ptnno, a_segno}
        If ptncheck(a_ptnno, a_segno) = False Then
            Return False
        End If
        Dim funcReturn As Integer = Me.FunctionCall("_PTN_GetDPReal", DLLVersion, param, dllType)
        pDP = CInt(param(1))
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' a_inc comes before the pattern and segment numbers, at index 2; no dllType override.
    ''' </summary>
    Public Function PTN_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal a_inc As Integer = 0, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_LLP.PTN_SetParameter
        Dim param() As Object = New Object() {pno, pData, a_inc, a_ptnno, a_segno}
        If ptncheck(a_ptnno, a_segno) = False Then
            Return False
        End If
        Dim funcReturn As Integer = Me.FunctionCall("_PTN_SetParameter", DLLVersion, param)
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' On a failed range check the caller gets back the 128-space buffer, not its original pUnit.
    ''' </summary>
    Public Function PTN_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, Optional ByVal DLLVersion As String = "", Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_LLP.PTN_GetUnitReal
        pUnit = Space(128)
        Dim param() As Object = New Object() {pno, pUnit, a_ptnno, a_segno}
        If ptncheck(a_ptnno, a_segno) = False Then
            Return False
        End If
        Dim funcReturn As Integer = Me.FunctionCall("_PTN_GetUnitReal", DLLVersion, param)
        pUnit = GetStringData(CStr(param(1)))
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' As in PTN_GetUnitReal, a failed range check leaves pData as the blank 128-space buffer.
    ''' </summary>
    Public Function PTN_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_LLP.PTN_GetParameter
        pData = Space(128)
        Dim param() As Object = New Object() {pno, pData, a_ptnno, a_segno}
        If ptncheck(a_ptnno, a_segno) = False Then
            Return False
        End If
        Dim funcReturn As Integer = Me.FunctionCall("_PTN_GetParameter", DLLVersion, param, dllType)
        pData = GetStringData(CStr(param(1)))
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' dispselection uses a 4096-space buffer here, against 8196 in the PAR selection calls; a
    ''' failed range check returns both buffers blank.
    ''' </summary>
    Public Function PTN_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef sItem As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_LLP.PTN_GetSelectionName
        sItem = Space(128)
        dispselection = Space(4096)
        Dim param() As Object = New Object() {pno, sno, sItem, dispselection, a_ptnno, a_segno}
        If ptncheck(a_ptnno, a_segno) = False Then
            Return False
        End If
        Dim funcReturn As Integer = Me.FunctionCall("_PTN_GetSelectionName", DLLVersion, param, dllType)
        sItem = GetStringData(CStr(param(2)))
        dispselection = GetStringData(CStr(param(3)))
        Return CBool(IIf(funcReturn = 0, True, False))
    End Function

    ''' <summary>
    ''' Only the return code matters; the range check can still return False without calling
    ''' anything.
    ''' </summary>
    Public Function PTN_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_LLP.PTN_IsNotLimitPara

        Dim param() As Object = New Object() {pno, pData, a_ptnno, a_segno}
        If ptncheck(a_ptnno, a_segno) = False Then
            Return False
        End If
        Dim funcReturn As Integer = Me.FunctionCall("_PTN_IsNotLimitPara", DLLVersion, param, dllType)

        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' Limits are read back from indexes 1 and 2; a failed range check leaves them as the caller
    ''' passed them.
    ''' </summary>
    Public Function PTN_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean Implements IL5A_LLP.PTN_GetLimitValue

        Dim param() As Object = New Object() {pno, pUpper, pLower, a_ptnno, a_segno}
        If ptncheck(a_ptnno, a_segno) = False Then
            Return False
        End If
        Dim funcReturn As Integer = Me.FunctionCall("_PTN_GetLimitValue", DLLVersion, param, dllType)
        pUpper = CDbl(param(1))
        pLower = CDbl(param(2))
        Return CBool(IIf(funcReturn = 0, True, False))

    End Function

    ''' <summary>
    ''' パターン番号、セグメント番号タイプチェック用
    ''' </summary>
    ''' <param name="a_ptnno">パターン番号(1~99)</param>
    ''' <param name="a_segno">パターンセグメント番号(1~99)</param>
    Private Function ptncheck(ByVal a_ptnno As Integer, ByVal a_segno As Integer) As Boolean
        ' Both numbers must lie in 1 to 99, so (1, 1) and (99, 99) pass while (0, 5) and (5, 100)
        ' fail.
        Dim _r As Boolean
        _r = True

        '1~99のみ許容
        If a_ptnno < 1 Or a_ptnno > 99 Then
            _r = False
        End If

        If a_segno < 1 Or a_segno > 99 Then
            _r = False
        End If

        Return _r
    End Function

#End Region

    ''' <summary>
    ''' DLLタイプを新しいバージョンを追加します。
    ''' </summary>
    ''' <param name="DLLType">DLLタイプ</param>
    ''' <param name="DLLVersion">追加するバージョン</param>
    ''' <returns>成否</returns>        
    ''' <remarks></remarks>
    Public Function AddSpecialNPTPAR_LIST(ByVal DLLType As IL5A_Host.DLLType, ByVal DLLVersion As String) As Boolean Implements IL5A_LLP.AddSpecialNPTPAR_LIST
        ' The SP lists are Shared members of ParameterTableDeclarations. A version added here is visible to every
        ' Base instance for the rest of the process, and ImportCustomParameterDLL does not remove
        ' it. The method returns False for a duplicate or for an unsupported series, so the caller
        ' cannot tell the two apart.
        Dim isAdded As Boolean = False
        Select Case DLLType
            ' Each case repeats the same check-then-add on that series' SP list. A new series
            ' needs a case here, where it is otherwise rejected, and in NPTPAR_LIST, FunctionCall
            ' and CompatibleUnicode, where it is otherwise handled like UT5x.
            Case IL5A_Host.DLLType.UT5x
                ' DLL番号追加用(ON-LINE）
                If Not ParameterTableDeclarations.NPTPAR_LIST_UT5xSP.Contains(DLLVersion) Then
                    ParameterTableDeclarations.NPTPAR_LIST_UT5xSP.Add(DLLVersion)
                    isAdded = True
                End If

            Case IL5A_Host.DLLType.UT3x
                ' DLL番号追加用(ON-LINE）
                If Not ParameterTableDeclarations.NPTPAR_LIST_UT3xSP.Contains(DLLVersion) Then
                    ParameterTableDeclarations.NPTPAR_LIST_UT3xSP.Add(DLLVersion)
                    isAdded = True
                End If

            Case IL5A_Host.DLLType.UM3x
                ' DLL番号追加用(ON-LINE）
                If Not ParameterTableDeclarations.NPTPAR_LIST_UM3xSP.Contains(DLLVersion) Then
                    ParameterTableDeclarations.NPTPAR_LIST_UM3xSP.Add(DLLVersion)
                    isAdded = True
                End If

            Case IL5A_Host.DLLType.UP5x
                ' DLL番号追加用(ON-LINE）
                If Not ParameterTableDeclarations.NPTPAR_LIST_UP5xSP.Contains(DLLVersion) Then
                    ParameterTableDeclarations.NPTPAR_LIST_UP5xSP.Add(DLLVersion)
                    isAdded = True
                End If

            Case IL5A_Host.DLLType.UP3x
                ' DLL番号追加用(ON-LINE）
                If Not ParameterTableDeclarations.NPTPAR_LIST_UP3xSP.Contains(DLLVersion) Then
                    ParameterTableDeclarations.NPTPAR_LIST_UP3xSP.Add(DLLVersion)
                    isAdded = True
                End If

            Case IL5A_Host.DLLType.UT3xL
                ' DLL番号追加用(ON-LINE）
                If Not ParameterTableDeclarations.NPTPAR_LIST_UT3xLSP.Contains(DLLVersion) Then
                    ParameterTableDeclarations.NPTPAR_LIST_UT3xLSP.Add(DLLVersion)
                    isAdded = True
                End If

            Case IL5A_Host.DLLType.UT7x
                ' DLL番号追加用(ON-LINE）
                If Not ParameterTableDeclarations.NPTPAR_LIST_UT7xSP.Contains(DLLVersion) Then
                    ParameterTableDeclarations.NPTPAR_LIST_UT7xSP.Add(DLLVersion)
                    isAdded = True
                End If

            '2019/08/20 UT3JOptional対応 START
            Case IL5A_Host.DLLType.UT3xJ
                ' DLL番号追加用
                If Not ParameterTableDeclarations.NPTPAR_LIST_UT3xJSP.Contains(DLLVersion) Then
                    ParameterTableDeclarations.NPTPAR_LIST_UT3xJSP.Add(DLLVersion)
                    isAdded = True
                End If
            '2019/08/20 UT3JOptional対応 END
            Case IL5A_Host.DLLType.UT3xD
                If Not ParameterTableDeclarations.NPTPAR_LIST_UT3xDSP.Contains(DLLVersion) Then
                    ParameterTableDeclarations.NPTPAR_LIST_UT3xDSP.Add(DLLVersion)
                    isAdded = True
                End If

            Case IL5A_Host.DLLType.UT3xE
                If Not ParameterTableDeclarations.NPTPAR_LIST_UT3xESP.Contains(DLLVersion) Then
                    ParameterTableDeclarations.NPTPAR_LIST_UT3xESP.Add(DLLVersion)
                    isAdded = True
                End If

            Case Else
                Return False

        End Select

        Return isAdded

    End Function

    ''' <summary>
    ''' プラグイン情報
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>プラグイン自身の情報を返します。</remarks>
    Public ReadOnly Property PluginInfo() As IL5A_LLP.PluginInformation Implements IL5A_LLP.PluginInfo

        Get
            ' Describes this assembly: Name is the manifest module's file name, Version is the
            ' assembly version, and Description is the AssemblyTitle attribute. The assembly must
            ' carry an AssemblyTitleAttribute, or reading Title throws.
            Dim _assembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly
            ' プラグインの情報を返す
            Dim _assemblytitle As System.Reflection.AssemblyTitleAttribute = _
             CType(System.Attribute.GetCustomAttribute(System.Reflection.Assembly.GetExecutingAssembly, GetType(System.Reflection.AssemblyTitleAttribute)), System.Reflection.AssemblyTitleAttribute)
            Dim ret As New IL5A_LLP.PluginInformation
            ' 名前は任意
            ret.Name = _assembly.ManifestModule.Name
            ' バージョン
            ret.Version = _assembly.GetName.Version
            ' 説明
            ret.Description = _assemblytitle.Title

            Return ret
        End Get

    End Property

    ''' <summary>
    ''' Rebuilds the set of imported libraries from pathList. Earlier libraries are freed and
    ''' forgotten, the output lists are replaced, and paths are handled in sorted order, so with
    ''' more than ten new libraries the first ten in sort order are kept. A path whose name matches
    ''' a version already listed for its series, standard or SP, is skipped without entering either
    ''' output list.
    ''' </summary>
    Public Sub ImportCustomParameterDLL(ByVal pathList As List(Of String), _
                                        ByRef ErrorPathList As List(Of IL5A_LLP.ErrorImportDLL), _
                                        ByRef SkipPathList As List(Of IL5A_LLP.ErrorImportDLL)) _
                                        Implements IL5A_LLP.ImportCustomParameterDLL
        Dim arrPARAList As String() = Nothing
        Dim dllName As String = String.Empty
        For Each loadedDll In Me._ImportDLL
            If loadedDll.DynamicLib IsNot Nothing Then loadedDll.Free()
        Next
        Me._ImportDLL = New List(Of ImportDLL)
        ErrorPathList = New List(Of IL5A_LLP.ErrorImportDLL)
        SkipPathList = New List(Of IL5A_LLP.ErrorImportDLL)

        ' Sort changes the caller's list in place; sorting makes the ten-library cut independent
        ' of the order the caller supplied.
        pathList.Sort()
        ' Without a series table nothing is imported, but the old libraries are already freed and
        ' both output lists are empty.
        If IsNothing(Me._dllNameSeriesList) Then
            Return
        ElseIf IsNothing(Me._dllNameSeriesList.DLLNameSeries) Then
            Me._dllNameSeriesList.Initialize()
        End If
        For Each path In pathList
            ' Names are compared in lowercase on both sides, so series names and versions match
            ' without regard to case.
            Dim fileName As String = System.IO.Path.GetFileName(path).ToLower()
            Dim dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None
            Dim found As Boolean = False
            ' The first series whose DLL name starts the file name wins, so the order of
            ' DLLNameSeries matters when one series name is a prefix of another.
            For Each seriesSupported In Me._dllNameSeriesList.DLLNameSeries
                If fileName.StartsWith(seriesSupported.DLLName.ToLower()) Then
                    dllType = seriesSupported.ModelSeries
                    arrPARAList = Me.NPTPAR_LIST(dllType, True)
                    dllName = seriesSupported.DLLName

                    Exit For
                End If
            Next

            If Not IsNothing(arrPARAList) Then
                For Each para In arrPARAList.ToList()
                    ' Builds the file name a listed version would have, such as the series name
                    ' plus "10203.dll" for R1.02.03, lowercased like fileName.
                    Dim checkFilename As String = String.Format(dllName + "{0}.dll", para.Substring(1).Replace(".", "")).ToLower()
                    If fileName = checkFilename Then
                        found = True
                        Exit For
                    End If
                Next
            End If

            If Not found Then
                ' The library is loaded once to prove it can be, then freed at once; FunctionCall
                ' loads it again on first use.
                Dim newImportDll As New ImportDLL(path, dllType, "")
                Dim errType As IL5A_LLP.DLLImportErrType = IL5A_LLP.DLLImportErrType.None
                If newImportDll.Load(errType) Then
                    newImportDll.Free()
                    ' The limit is tested before the duplicate check, so once ten are held even a
                    ' duplicate is reported in SkipPathList as NotImport.
                    If _ImportDLL.Count >= 10 Then
                        SkipPathList.Add(New IL5A_LLP.ErrorImportDLL(newImportDll.Path, IL5A_LLP.DLLImportErrType.NotImport))
                    Else
                        ' Duplicates are judged by List.Contains, which uses the equality that
                        ' ImportDLL provides.
                        If _ImportDLL.Contains(newImportDll) Then
                            ErrorPathList.Add(New IL5A_LLP.ErrorImportDLL(newImportDll.Path, IL5A_LLP.DLLImportErrType.SameDLL))
                        Else
                            _ImportDLL.Add(newImportDll)
                            ' Registering the version in the shared SP list makes it visible to
                            ' NPTPAR_LIST, to ExistPARA_VER, and to GetMAX_NPTPAR_VER with
                            ' IsStandardDLL False.
                            Me.AddSpecialNPTPAR_LIST(newImportDll.DLLType, newImportDll.Version)
                        End If
                    End If
                Else
                    ' errType carries the reason that Load reported.
                    ErrorPathList.Add(New IL5A_LLP.ErrorImportDLL(newImportDll.Path, errType))
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' 新仕様に対応しているかを返します。
    ''' </summary>
    ''' <param name="DLLVersion">DLLバージョン</param>
    ''' <param name="dllType">DLLの種類</param>
    ''' <returns></returns>
    ''' <remarks>文字列表示機能の対応</remarks>
    Private Function CompatibleUnicode(ByVal DLLVersion As String, Optional ByVal DLLType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
        ' A version is compatible unless it appears in its series' not-compatible list, so an
        ' unlisted version, an empty one included, counts as compatible. None and unlisted series
        ' use the UT5x list. Only PAR_SetLanguageID reads this result.
        Dim usedDLLType As IL5A_Host.DLLType = Me.GetDLLType(DLLType)
        Dim result As Boolean = False
        Select Case usedDLLType
            Case IL5A_Host.DLLType.UT3x
                result = Not ParameterTableDeclarations.UNICODE_NOT_COMPATIBLE_LIST_UT3x.Contains(DLLVersion)

            Case IL5A_Host.DLLType.UM3x
                result = Not ParameterTableDeclarations.UNICODE_NOT_COMPATIBLE_LIST_UM3x.Contains(DLLVersion)

            Case IL5A_Host.DLLType.UP5x
                result = Not ParameterTableDeclarations.UNICODE_NOT_COMPATIBLE_LIST_UP5x.Contains(DLLVersion)

            Case IL5A_Host.DLLType.UP3x
                result = Not ParameterTableDeclarations.UNICODE_NOT_COMPATIBLE_LIST_UP3x.Contains(DLLVersion)

            Case IL5A_Host.DLLType.UT3xL
                result = Not ParameterTableDeclarations.UNICODE_NOT_COMPATIBLE_LIST_UT3xL.Contains(DLLVersion)

            Case IL5A_Host.DLLType.UT7x
                result = Not ParameterTableDeclarations.UNICODE_NOT_COMPATIBLE_LIST_UT7x.Contains(DLLVersion)

            Case IL5A_Host.DLLType.UT3xJ
                result = Not ParameterTableDeclarations.UNICODE_NOT_COMPATIBLE_LIST_UT3xJ.Contains(DLLVersion)

            Case IL5A_Host.DLLType.UT3xD
                result = Not ParameterTableDeclarations.UNICODE_NOT_COMPATIBLE_LIST_UT3xD.Contains(DLLVersion)

            Case IL5A_Host.DLLType.UT3xE
                result = Not ParameterTableDeclarations.UNICODE_NOT_COMPATIBLE_LIST_UT3xE.Contains(DLLVersion)

            Case Else
                result = Not ParameterTableDeclarations.UNICODE_NOT_COMPATIBLE_LIST_UT5x.Contains(DLLVersion)

        End Select
        Return result

    End Function


End Class

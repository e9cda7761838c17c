''' <summary>
''' Declares the two plug-in contracts the program works with, together with the data containers
''' they exchange. IL5A_LLP answers parameter-table queries. Its PAR_ and PTN_ functions all return
''' a Boolean success flag, and the getters among them pass their values back through ByRef
''' arguments. Most of them also take an optional DLLVersion and dllType, so one call can name the
''' version and type it applies to. Custom tables come in through ImportCustomParameterDLL, which
''' reports paths as ErrorImportDLL items. IL5A_MNT describes an XML-serializable monitor that is
''' opened through Show with a MonitorType and reaches its host through events and CommReturn. It
''' keeps its options in the nested MonitorSettings tree, whose Initialize cascades down to every
''' child setting.
''' </summary>
Public Interface IL5A_LLP
    ''' <summary>
    ''' includeCustomParameter defaults to False here and in NPTPAR_LIST, so a caller that wants
    ''' custom parameters considered must pass True explicitly.
    ''' </summary>
    Function ExistPARA_VER(ByVal DLLVersion As String, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal includeCustomParameter As Boolean = False) As Boolean
    ''' <summary>
    ''' The second optional flag here is IsStandardDLL and it defaults to True, which is the
    ''' opposite default from includeCustomParameter on the neighbouring members, so a caller cannot
    ''' reuse the same Boolean for both.
    ''' </summary>
    Function GetLatestPARA_VER(Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal IsStandardDLL As Boolean = True) As String
    Function NPTPAR_LIST(Optional ByVal DLLType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal includeCustomParameter As Boolean = False) As String()
    Property DefaultDLLType As IL5A_Host.DLLType
    Property TmpDLLType As IL5A_Host.DLLType
    Property DLLNameSeriesList As IL5A_Host.ModelDLLReference
    Function GetDLLType(Optional ByVal x_dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As IL5A_Host.DLLType
    Function GetDLLFileBySeries(Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As String()
    Function AddSpecialNPTPAR_LIST(ByVal DLLType As IL5A_Host.DLLType, ByVal DLLVersion As String) As Boolean
    ''' <summary>
    ''' Both result lists are passed ByRef, so an implementation may fill the caller's lists or
    ''' replace them with new instances. Read the caller's variables after the call rather than an
    ''' earlier reference to them. Each entry pairs a path with a DLLImportErrType.
    ''' </summary>
    Sub ImportCustomParameterDLL(ByVal pathList As List(Of String), ByRef ErrorPathList As List(Of IL5A_LLP.ErrorImportDLL), ByRef SkipPathList As List(Of IL5A_LLP.ErrorImportDLL))
    Property EnabledImportParameter As Boolean
    ''' <summary>
    ''' The PAR_ getters share one shape: the looked-up value goes into the ByRef argument and the
    ''' Boolean return tells whether the lookup worked. The interface does not say what the output
    ''' holds on failure, so check the return value before using it.
    ''' </summary>
    Function PAR_GetArea(ByVal pno As Integer, ByRef dataArea As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    ''' <summary>
    ''' This one is indexed by RowNo rather than pno. It returns its flags (isDisplay, isFloat,
    ''' isDRegister) as Integers, not Booleans, and unlike many members it has no dllType argument.
    ''' </summary>
    Function PAR_GetDRegisterMapInfo(ByVal RowNo As Integer, ByRef RegStart As Integer, ByRef RegEnd As Integer, ByRef isDisplay As Integer, ByRef Group1 As String, ByRef Group2 As String, ByRef Group3 As String, ByRef isFloat As Integer, ByRef isDRegister As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetInitValue(ByVal pno As Integer, ByRef InitValue As String, ByRef dataType As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetLoop(ByVal pno As Integer, ByRef LoopNo As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetMenuInfoByName(ByVal menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    ''' <summary>
    ''' DisplayLevel is typed as IL5A_Host.LEVL_PARAMETER here, while PAR_IsNotSkipPara takes
    ''' displayLevel as a plain Integer. Passing a value from one to the other may need an explicit
    ''' conversion under Option Strict On. cancel_skipcheck defaults to 0.
    ''' </summary>
    Function PAR_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal DisplayLevel As IL5A_Host.LEVL_PARAMETER, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef Attribute As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Integer = 0) As Boolean
    Function PAR_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    ''' <summary>
    ''' Returns seventeen values through ByRef arguments in one call. The Flg_ outputs and
    ''' CanWriteDreg are Integers, not Booleans. PTN_GetParameterDetails has the same list plus
    ''' a_ptnno and a_segno.
    ''' </summary>
    Function PAR_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_Dbg As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetParameterNoByName(ByVal pKeyName As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetParaNoByDregNo(ByVal DRegNo As Integer, ByRef pno As Integer, ByRef isCommVisible As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef isFloat As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetParaNoByIRelayNo(ByVal IRelayNo As Integer, ByRef pno As Integer, ByRef isRead As Integer, ByRef isWrite As Integer, ByRef bitno As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef sItem As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetSize(ByVal pno As Integer, ByRef paraSize As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetType(ByVal pno As Integer, ByRef paraType As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_IsNotSkipPara(ByVal pno As Integer, ByVal pAtb As Integer, ByVal displayLevel As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    ''' <summary>
    ''' The four PAR_IsValidityMSCode overloads share the same first twenty-one arguments, ending
    ''' with the sys_toku array. They are told apart only by how many Integers follow it: none, one
    ''' (sys_cp), three (sys_remote_ai, sys_al, sys_pt) or two (sys_rsp, sys_mdl). A new overload
    ''' needs a count or type list not already used, or its signature will clash with an existing
    ''' one.
    ''' </summary>
    Function PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer, ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer, ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer, ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_step As Integer, ByVal sys_treat As Integer, ByVal sys_toku As Integer(), Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer, ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer, ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer, ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_step As Integer, ByVal sys_treat As Integer, ByVal sys_toku As Integer(), ByVal sys_cp As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer, ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer, ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer, ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_step As Integer, ByVal sys_treat As Integer, ByVal sys_toku As Integer(), ByVal sys_remote_ai As Integer, ByVal sys_al As Integer, ByVal sys_pt As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_IsValidityMSCode(ByVal sys_mstype As Integer, ByVal sys_msmodel As Integer, ByVal sys_type1 As Integer, ByVal sys_type2 As Integer, ByVal sys_type3 As Integer, ByVal sys_guide As Integer, ByVal sys_fixed As Integer, ByVal sys_output1 As Integer, ByVal sys_output2 As Integer, ByVal sys_ret As Integer, ByVal sys_rspdi As Integer, ByVal sys_lps As Integer, ByVal sys_hba As Integer, ByVal sys_e1 As Integer, ByVal sys_e2 As Integer, ByVal sys_e3 As Integer, ByVal sys_e4 As Integer, ByVal sys_pwr As Integer, ByVal sys_step As Integer, ByVal sys_treat As Integer, ByVal sys_toku As Integer(), ByVal sys_rsp As Integer, ByVal sys_mdl As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_SetInitializeDLL(Optional ByVal DLLVersion As String = "", Optional ByVal DLLType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    ''' <summary>
    ''' pData is a String, the same form the getters return it in. Unlike PAR_GetParameter, this
    ''' member has no dllType argument.
    ''' </summary>
    Function PAR_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetLimitParaNo(ByRef StartParaNo As Integer, ByRef EndParaNo As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_DRegNo(ByVal pno As Integer, ByRef RegStart As Integer, ByRef RegEnd As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetParameterNoBySign(ByVal pSign As String, ByRef pno As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetDp(ByVal pno As Integer, ByRef dpType As IL5A_Host.TE_PARA_DP, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    ''' <summary>
    ''' src is a ByRef array, so the implementation may hand back a different array than the caller
    ''' passed in. PAR_GetDpRealWithSource takes such an array ByVal along with the matching dpType.
    ''' </summary>
    Function PAR_GetDpSourceInfo(ByVal dpIndex As Integer, ByRef pno As Integer, ByRef DRegNo As Integer, ByRef dpType As IL5A_Host.TE_PARA_DP, ByRef src As Integer(), Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetResorceInfo(ByVal ResorceType As Integer, ByVal resIndex As Integer, ByRef ResorceValue As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetIRelayNo(ByVal pno As Integer, ByRef IRelayNo As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    ''' <summary>
    ''' Has exactly the same parameter list as PAR_GetSelectionName, so the two are told apart by
    ''' name alone, and calling the wrong one still compiles.
    ''' </summary>
    Function PAR_GetSelectionName_NoLimit(ByVal pno As Integer, ByVal sno As Integer, ByRef sItem As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_SetLanguageID(ByVal langID As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal DLLType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    Function PAR_GetDpRealWithSource(ByVal dpType As IL5A_Host.TE_PARA_DP, ByVal src As Integer(), ByRef dp As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetDispSelection(ByVal pno As Integer, ByRef dispselection As String, Optional ByVal DLLVersion As String = "") As Boolean
    Function PAR_GetSelectionFiducial(ByVal pno As Integer, ByRef selectionfiducial As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
    ''' <summary>
    ''' This and AddSpecialNPTPAR_LIST are the only members that require both a DLLType and a
    ''' version string with no defaults.
    ''' </summary>
    Function PAR_CheckFileName(ByVal dllType As IL5A_Host.DLLType, ByVal DLLVersion As String) As Boolean
    Function PTN_GetMenuInfoByIndex(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByRef menuName As String, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    ''' <summary>
    ''' menuName is ByRef here, whereas PAR_GetMenuInfoByName takes it ByVal, so an implementation
    ''' of this member is able to change the caller's string.
    ''' </summary>
    Function PTN_GetMenuInfoByName(ByRef menuName As String, ByRef sheetNo As Integer, ByRef menuIndex As Integer, ByRef paramNum As Integer, ByRef groupNum As Integer, ByRef paramNo As Integer, ByRef dispAtr As Integer, Optional ByVal DLLVersion As String = "") As Boolean
    Function PTN_GetParaInfoByScreen(ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByVal DispLevel As IL5A_Host.LEVL_PARAMETER, ByVal screenParaIndex As Integer, ByRef paramIndex As Integer, ByRef paramName As String, ByRef attrbute As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal cancel_skipcheck As Integer = 0) As Boolean
    ''' <summary>
    ''' The PTN_ members mirror PAR_ ones and add a_ptnno and a_segno, both defaulting to 1. Callers
    ''' that omit them therefore all address the index pair (1, 1).
    ''' </summary>
    Function PTN_GetParameterDetails(ByVal pno As Integer, ByRef pSign As String, ByRef pName As String, ByRef pData As String, ByRef pUnit As String, ByRef pKeyName As String, ByRef pDCUName As String, ByRef pUpper As Double, ByRef pLower As Double, ByRef Flg_UpDate As Integer, ByRef Flg_Para As Integer, ByRef Flg_LadLD As Integer, ByRef Flg_LadST As Integer, ByRef Flg_Dbg As Integer, ByRef Flg_Mnt As Integer, ByRef Flg_Profile As Integer, ByRef CanWriteDreg As Integer, ByRef pAttr As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_GetDPReal(ByVal pno As Integer, ByRef pDP As Integer, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    ''' <summary>
    ''' a_inc defaults to 0 and comes before a_ptnno and a_segno. A caller that passes a_ptnno
    ''' positionally must supply a_inc too, or use named arguments.
    ''' </summary>
    Function PTN_SetParameter(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal a_inc As Integer = 0, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_GetUnitReal(ByVal pno As Integer, ByRef pUnit As String, Optional ByVal DLLVersion As String = "", Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_GetParameter(ByVal pno As Integer, ByRef pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_GetSelectionName(ByVal pno As Integer, ByVal sno As Integer, ByRef sItem As String, ByRef dispselection As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_IsNotLimitPara(ByVal pno As Integer, ByVal pData As String, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    Function PTN_GetLimitValue(ByVal pno As Integer, ByRef pUpper As Double, ByRef pLower As Double, Optional ByVal DLLVersion As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByVal a_ptnno As Integer = 1, Optional ByVal a_segno As Integer = 1) As Boolean
    ''' <summary>
    ''' PluginInfo returns a Structure, so callers receive a copy, and assigning to its fields does
    ''' not change what the plug-in reports.
    ''' </summary>
    ReadOnly Property PluginInfo As IL5A_LLP.PluginInformation

    ''' <summary>
    ''' パラメータDLLをインポートした時のエラーの種類
    ''' </summary>
    Enum DLLImportErrType
        ''' <summary>
        ''' VB numbers each unassigned member by counting up from the one before it: None 0, NotLoad
        ''' 1, NotMatchHashCode 2, Dupulicate 3, MethodError 4, LimitOver 5. Inserting a member
        ''' above LimitOver shifts the later values, and the aliases below follow along because they
        ''' refer to names, not numbers.
        ''' </summary>
        None = 0
        NotLoad             '読込エラー
        NotMatchHashCode    '共通DLLと一致しない
        Dupulicate          '多重定義されてる
        MethodError         '本体に含まれないメソッドがあるなど
        LimitOver           'パラメータ数上限
        ' The names the parameter-table plug-in uses, given the values of the members above.
        NO_ERROR = None
        LOAD_DLL_FAILED = NotLoad
        BAD_HASH_VALUE = NotMatchHashCode
        SameDLL = Dupulicate
        LOAD_FUNC_FAILED = MethodError
        NotImport = LimitOver
    End Enum
    ''' <summary>
    ''' パラメータDLLをインポートした時のエラー結果コンテナ
    ''' </summary>
    Class ErrorImportDLL
        ''' <summary>
        ''' Both setters below are Private, so ErrorType and Path are fixed by the constructor, and
        ''' only code inside this class can change them afterwards.
        ''' </summary>
        Private _errtype As DLLImportErrType
        Private _path As String
        Public Property ErrorType As DLLImportErrType
            Get
                Return Me._errtype
            End Get
            Private Set(ByVal value As DLLImportErrType)
                Me._errtype = value
            End Set
        End Property
        Public Property Path As String
            Get
                Return Me._path
            End Get
            Private Set(ByVal value As String)
                Me._path = value
            End Set
        End Property
        ''' <summary>
        ''' Takes the path first and the code second. For example, New ErrorImportDLL(p,
        ''' DLLImportErrType.SameDLL) records ErrorType 3 and Path p.
        ''' </summary>
        Sub New(ByVal path As String, ByVal errcode As DLLImportErrType)
            Me.ErrorType = errcode
            Me.Path = path
        End Sub
    End Class

    ''' <summary>
    ''' A value type whose Version field stays Nothing until set. IL5A_MNT declares its own
    ''' PluginInformation with the same fields, but the two are distinct types and cannot be
    ''' assigned to each other.
    ''' </summary>
    Structure PluginInformation
        Public Name As String
        Public Version As System.Version
        Public Description As String
    End Structure

End Interface
''' <summary>
''' Inherits IXmlSerializable, so every implementer must also provide GetSchema, ReadXml and
''' WriteXml, which XmlSerializer uses to read and write the monitor.
''' </summary>
Public Interface IL5A_MNT
    Inherits System.Xml.Serialization.IXmlSerializable

    Sub RegisterTuningResize()
    Event ExitToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Event EnvironmentalSettingToolStripMenuItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Event ClosedMonitor(ByVal status As IL5A_Host.monitorStatus)
    ReadOnly Property PluginInfo As IL5A_MNT.PluginInformation
    ReadOnly Property IsExecute As Boolean
    Property L5AStatus As IL5A_Host.L5AStatus
    Property MonitorSetting As IL5A_MNT.MonitorSettings
    Property Host As IL5A_Host
    Sub Show(ByVal MonitorType As IL5A_MNT.MonitorType)
    Sub ChangeImeMode()
    Sub ChangePrivateFunction()
    Sub CommReturn(ByVal CommReceive As IL5A_Host.uCommReceive)
    ''' <summary>
    ''' result is passed ByRef, so a handler can write back a Boolean that the raising code reads
    ''' after RaiseEvent returns. With several handlers, each sees the value the previous one left,
    ''' and the last write wins.
    ''' </summary>
    Event CommRequest(ByVal uCommRequest As IL5A_Host.uCommRequest, ByRef result As Boolean)
    Property USE_PARA_VER As String
    Property SYS_MODEL As String
    Property MSCode1 As String
    Property FolderInfo As IL5A_Host.FolderInfo
    Property IPAddress As String
    Property SerialAddress As String
    Property DLLType As IL5A_Host.DLLType
    Sub ToolbarPrintAction()
    Property CTLMD As Integer

    Class DataTuning
        ''' <summary>
        ''' Only three distinct values exist: Normal 0, ItiHirei 1 and KanetuReikyaku 2. IhiHirei
        ''' equals ItiHirei, and both HC and TIME_PROP equal KanetuReikyaku. In a Select Case,
        ''' listing HC and TIME_PROP as separate Case branches means only the first of them ever
        ''' runs.
        ''' </summary>
        Enum ControlType : Normal = 0 : ItiHirei : KanetuReikyaku : IhiHirei = ItiHirei : HC = KanetuReikyaku : TIME_PROP = KanetuReikyaku : End Enum
        ''' <summary>ループ(ScaleMax などの添字)</summary>
        Enum TE_CTL : CTL_L1 = 0 : CTL_L2 = 1 : End Enum
        Public Model As String
        Public RunStop As Integer
        Public CAM As Integer
        Public AutoMan As Integer
        Public LoopNum As Integer
        ''' <summary>
        ''' Arrays declared with (1) hold two elements, indices 0 and 1, which are TE_CTL.CTL_L1 and
        ''' CTL_L2. RL, AutoTuning, ScaleMin, ScaleMax, DecimalPoint, Unit and UP_A_M_L all follow
        ''' this layout; for example, ScaleMax(TE_CTL.CTL_L2) is the second element.
        ''' </summary>
        Public RL(1) As Integer
        Public AutoTuning(1) As Integer
        Public V_AT As Integer      '自己調整中
        Public CtrlMode As IL5A_Host.ControlMode
        Public Load As Integer
        Public LoadMax As Integer
        Public ScaleMin(1) As Integer
        Public ScaleMax(1) As Integer
        Public DecimalPoint(1) As Integer
        ''' <summary>
        ''' Unlike the Integer arrays, which start at 0, these two strings start as Nothing until
        ''' assigned.
        ''' </summary>
        Public Unit(1) As String
        Public ContType As ControlType
        Public CTL_TYPE_L1 As Integer
        Public CTL_TYPE_L2 As Integer
        Public RST_PRG_LOC_REM As Integer
        Public UP_A_M_L(1) As Integer
        Public LSP_CAS As Integer
    End Class

    Class DataRegister
        ''' <summary>
        ''' Created along with the DataRegister, so DRegInfo is not Nothing on a fresh instance.
        ''' </summary>
        Public DRegInfo As New IL5A_Host.DRegisterInfo
        Public DataType As IL5A_Host.TE_PARA_TYPE
        ''' <summary>
        ''' Declared without bounds, so Param is Nothing until an array is assigned, and readers
        ''' must check for that before indexing.
        ''' </summary>
        Public Param() As IL5A_Host.TS_PARAMETER_TABLE
    End Class
    ''' <summary>
    ''' Holds values stamped with a single GetTime. Each String array has an Integer _DP array
    ''' declared with the same upper bound, so one index reaches matching slots in both. GetData has
    ''' 8 entries, HardData_UT 12, HardData_UP 9, KoteiGrid_UT 21 and KoteiGrid_UP 22.
    ''' </summary>
    Class DataTrend
        Public GetTime As System.DateTime
        Public GetData(7) As String
        Public GetDP(7) As Integer
        Public HardData_UT(11) As String
        Public HardData_UT_DP(11) As Integer
        Public HardData_UP(8) As String
        Public HardData_UP_DP(8) As Integer
        Public KoteiGrid_UT(20) As String
        Public KoteiGrid_UT_DP(20) As Integer
        Public KoteiGrid_UP(21) As String
        Public KoteiGrid_UP_DP(21) As Integer
    End Class
    ''' <summary>
    ''' モニタ設定項目
    ''' </summary>
    Class MonitorSettings
        ''' <summary>
        ''' モニタ設定初期化
        ''' </summary>
        Public Sub Initialize()
            ' Calls Initialize on whatever objects are held now, so it also resets instances
            ' assigned through TuningSetting or RegisterMonitorSetting. If either was set to
            ' Nothing, this throws NullReferenceException.
            Me._tuningSetting.Initialize()
            Me._registerMonitorSetting.Initialize()
        End Sub
        ''' <summary>
        ''' 標準項目
        ''' </summary>
        Class MonitorStandardSetting
            ''' <summary>
            ''' Initialize sets both intervals to 1. The setters enforce no range, so 0 or negative
            ''' values are stored as given.
            ''' </summary>
            Private _samplingInterval As Integer
            Private _samplingInterval_UP As Integer
            ''' <summary>
            ''' Declared with upper bound 23, which gives each array 24 slots, indices 0 to 23.
            ''' </summary>
            Private _registerKeyName(23) As String
            Private _registerKeyName_UP(23) As String
            ''' <summary>
            ''' Field initializers run before the constructor body, so both arrays already exist
            ''' when Initialize clears them.
            ''' </summary>
            Sub New()
                Initialize()
            End Sub
            ''' <summary>タイニングサンプリング間隔</summary>
            Property SamplingInterval As Integer
                Get
                    Return Me._samplingInterval
                End Get
                Set(ByVal value As Integer)
                    Me._samplingInterval = value
                End Set
            End Property
            Property SamplingInterval_UP As Integer
                Get
                    Return Me._samplingInterval_UP
                End Get
                Set(ByVal value As Integer)
                    Me._samplingInterval_UP = value
                End Set
            End Property
            ''' <summary>タイニング表示項目</summary>
            Property RegisterKeyName As String()
                Get
                    ' Returns the stored array itself, not a copy, so writing an element through
                    ' RegisterKeyName changes this setting directly.
                    Return Me._registerKeyName
                End Get
                Set(ByVal value As String())
                    ' Keeps the caller's array as-is, of any length. If Nothing is assigned, the
                    ' next Initialize throws when it reads Length.
                    Me._registerKeyName = value
                End Set
            End Property
            Property RegisterKeyName_UP As String()
                Get
                    Return Me._registerKeyName_UP
                End Get
                Set(ByVal value As String())
                    Me._registerKeyName_UP = value
                End Set
            End Property
            ''' <summary>
            ''' Resets both intervals to 1 and every key-name slot to String.Empty rather than
            ''' Nothing, so each slot holds a non-Nothing string after a reset.
            ''' </summary>
            Public Sub Initialize()
                Me._samplingInterval = 1
                ' Looping to Length - 1 instead of a fixed 23 keeps the reset correct after the
                ' setter swaps in an array of another size.
                For ii As Integer = 0 To Me._registerKeyName.Length - 1
                    Me._registerKeyName(ii) = String.Empty
                Next
                Me._samplingInterval_UP = 1
                For ii As Integer = 0 To Me._registerKeyName_UP.Length - 1
                    Me._registerKeyName_UP(ii) = String.Empty
                Next
            End Sub
        End Class
        ''' <summary>
        ''' トレンド色設定群
        ''' </summary>
        Class TrendColors
            Sub New()
                Initialize()
            End Sub
            ''' <summary>トレンド色</summary>
            Property Colors As Integer()
            ''' <summary>
            ''' _Colors is the backing field VB gives the auto-implemented Colors property, so the
            ''' ReDim here replaces what Colors returns.
            ''' </summary>
            Public Sub Initialize()
                ' Allocates a fresh eight-slot array (indices 0 to 7) on every call. An array
                ' assigned earlier through Colors is dropped, not overwritten, so other holders of
                ' it keep the old values.
                ReDim Me._Colors(7)
                ' Colors are stored as 32-bit ARGB integers. Color.Green gives &HFF008000, which
                ' is -16744448, and Color.FromArgb turns that back into opaque green.
                Me._Colors(0) = System.Drawing.Color.Green.ToArgb
                Me._Colors(1) = System.Drawing.Color.Blue.ToArgb
                Me._Colors(2) = System.Drawing.Color.Pink.ToArgb
                Me._Colors(3) = System.Drawing.Color.Orange.ToArgb
                Me._Colors(4) = System.Drawing.Color.Purple.ToArgb
                Me._Colors(5) = System.Drawing.Color.Yellow.ToArgb
                Me._Colors(6) = System.Drawing.Color.Red.ToArgb
                Me._Colors(7) = System.Drawing.Color.Maroon.ToArgb
            End Sub
        End Class
        ''' <summary>
        ''' タイニング用設定項目
        ''' </summary>
        Class TuningSettings
            ''' <summary>
            ''' Each child built here already runs Initialize in its own constructor. The
            ''' TuningSettings constructor then calls Initialize again, which reapplies the same
            ''' defaults.
            ''' </summary>
            Private _standard As New MonitorSettings.MonitorStandardSetting
            Private _trendcolors As New MonitorSettings.TrendColors
            ''' <summary>
            ''' The _UP colors and background are separate objects from the plain ones, so changing
            ''' one set leaves the other untouched.
            ''' </summary>
            Private _trendcolors_UP As New MonitorSettings.TrendColors
            Private _backcolor As Integer
            Private _backcolor_UP As Integer
            Sub New()
                Initialize()
            End Sub
            ''' <summary>標準設定</summary>
            Property Standard As MonitorSettings.MonitorStandardSetting
                Get
                    Return Me._standard
                End Get
                Set(ByVal value As MonitorSettings.MonitorStandardSetting)
                    ' Stores the given instance by reference, so assigning one
                    ' MonitorStandardSetting to two owners makes them share it.
                    Me._standard = value
                End Set
            End Property
            ''' <summary>トレンド色</summary>
            Property TrendColors As MonitorSettings.TrendColors
                Get
                    Return Me._trendcolors
                End Get
                Set(ByVal value As MonitorSettings.TrendColors)
                    Me._trendcolors = value
                End Set
            End Property
            Property TrendColors_UP As MonitorSettings.TrendColors
                Get
                    Return Me._trendcolors_UP
                End Get
                Set(ByVal value As MonitorSettings.TrendColors)
                    Me._trendcolors_UP = value
                End Set
            End Property
            ''' <summary>背景色</summary>
            Property BackColor As Integer
                Get
                    Return Me._backcolor
                End Get
                Set(ByVal value As Integer)
                    Me._backcolor = value
                End Set
            End Property
            Property BackColor_UP As Integer
                Get
                    Return Me._backcolor_UP
                End Get
                Set(ByVal value As Integer)
                    Me._backcolor_UP = value
                End Set
            End Property
            ''' <summary>
            ''' Resets the children in place: the standard settings, both color sets back to their
            ''' eight defaults, and both backgrounds to White. As ARGB, White is &amp;HFFFFFFFF,
            ''' which is -1.
            ''' </summary>
            Public Sub Initialize()
                Me._standard.Initialize()
                Me._trendcolors.Initialize()
                Me._backcolor = System.Drawing.Color.White.ToArgb
                Me._trendcolors_UP.Initialize()
                Me._backcolor_UP = System.Drawing.Color.White.ToArgb
            End Sub
        End Class
        ''' <summary>
        ''' レジスタモニタ用設定項目
        ''' </summary>
        Class RegisterMonitorSettings
            ''' <summary>
            ''' A MonitorStandardSetting separate from the one inside TuningSettings, so
            ''' RegisterMonitorSetting and TuningSetting keep their own intervals and key names.
            ''' </summary>
            Private _standard As New MonitorSettings.MonitorStandardSetting
            Sub New()
                Initialize()
            End Sub
            ''' <summary>標準設定</summary>
            Property Standard As MonitorSettings.MonitorStandardSetting
                Get
                    Return Me._standard
                End Get
                Set(ByVal value As MonitorSettings.MonitorStandardSetting)
                    Me._standard = value
                End Set
            End Property
            Public Sub Initialize()
                Me._standard.Initialize()
            End Sub
        End Class

        ''' <summary>
        ''' The two fields below are declared after this constructor, but VB runs every field
        ''' initializer before the constructor body, so Initialize finds both objects already
        ''' created.
        ''' </summary>
        Sub New()
            Initialize()
        End Sub
        ''' <summary>タイニング用設定</summary>
        Private _tuningSetting As New TuningSettings
        ''' <summary>
        ''' Replacing TuningSetting swaps the whole object, and a later MonitorSettings.Initialize
        ''' resets the new object rather than the old one.
        ''' </summary>
        Property TuningSetting As TuningSettings
            Set(ByVal value As TuningSettings)
                Me._tuningSetting = value
            End Set
            Get
                Return Me._tuningSetting
            End Get
        End Property
        ''' <summary>レジスタモニタ用設定</summary>
        Private _registerMonitorSetting As New RegisterMonitorSettings
        Property RegisterMonitorSetting As RegisterMonitorSettings
            Set(ByVal value As RegisterMonitorSettings)
                Me._registerMonitorSetting = value
            End Set
            Get
                Return Me._registerMonitorSetting
            End Get
        End Property

    End Class

    ''' <summary>
    ''' The argument to IL5A_MNT.Show. Tuning is 0 and Register is 1.
    ''' </summary>
    Enum MonitorType
        Tuning = 0
        Register = 1
    End Enum

    ''' <summary>
    ''' Like its namesake in IL5A_LLP, it reaches callers through PluginInfo as a copy, and Version
    ''' stays Nothing until set.
    ''' </summary>
    Structure PluginInformation
        Public Name As String
        Public Version As System.Version
        Public Description As String
    End Structure

End Interface

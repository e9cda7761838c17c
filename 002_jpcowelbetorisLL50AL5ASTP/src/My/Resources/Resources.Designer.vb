Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("jp.co.welbetor.is.LL50A.L5A_STP.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AP_OPT_EXIST() As String
            Get
                Return ResourceManager.GetString("AP_OPT_EXIST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property AP_OPT_NOTHING() As String
            Get
                Return ResourceManager.GetString("AP_OPT_NOTHING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_AddPattern() As String
            Get
                Return ResourceManager.GetString("ButtonExec_AddPattern", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_ALLCSVPatternFileSave() As String
            Get
                Return ResourceManager.GetString("ButtonExec_ALLCSVPatternFileSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_AllDownloadPattern() As String
            Get
                Return ResourceManager.GetString("ButtonExec_AllDownloadPattern", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_AllPatternFileRead() As String
            Get
                Return ResourceManager.GetString("ButtonExec_AllPatternFileRead", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_AllPatternFileSave() As String
            Get
                Return ResourceManager.GetString("ButtonExec_AllPatternFileSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_AllUploadPattern() As String
            Get
                Return ResourceManager.GetString("ButtonExec_AllUploadPattern", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_ComCompare() As String
            Get
                Return ResourceManager.GetString("ButtonExec_ComCompare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_ComparePatternFile() As String
            Get
                Return ResourceManager.GetString("ButtonExec_ComparePatternFile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_CopyPattern() As String
            Get
                Return ResourceManager.GetString("ButtonExec_CopyPattern", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_CSVPatternFileSave() As String
            Get
                Return ResourceManager.GetString("ButtonExec_CSVPatternFileSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_DelPattern() As String
            Get
                Return ResourceManager.GetString("ButtonExec_DelPattern", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_DelPattern_LL50A() As String
            Get
                Return ResourceManager.GetString("ButtonExec_DelPattern_LL50A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_OneDownloadPattern() As String
            Get
                Return ResourceManager.GetString("ButtonExec_OneDownloadPattern", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_OnePatternFileRead() As String
            Get
                Return ResourceManager.GetString("ButtonExec_OnePatternFileRead", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_OnePatternFileSave() As String
            Get
                Return ResourceManager.GetString("ButtonExec_OnePatternFileSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_OneUploadPattern() As String
            Get
                Return ResourceManager.GetString("ButtonExec_OneUploadPattern", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_PrintPattern() As String
            Get
                Return ResourceManager.GetString("ButtonExec_PrintPattern", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ButtonExec_PrintPreviewPattern() As String
            Get
                Return ResourceManager.GetString("ButtonExec_PrintPreviewPattern", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DREGI_MARK() As String
            Get
                Return ResourceManager.GetString("DREGI_MARK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRMSG_SEGINS() As String
            Get
                Return ResourceManager.GetString("ERRMSG_SEGINS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXPLANATION_A_AddPattern() As String
            Get
                Return ResourceManager.GetString("EXPLANATION_A_AddPattern", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXPLANATION_A_CopyPattern() As String
            Get
                Return ResourceManager.GetString("EXPLANATION_A_CopyPattern", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXPLANATION_A_CSVSave() As String
            Get
                Return ResourceManager.GetString("EXPLANATION_A_CSVSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXPLANATION_A_DelPattern() As String
            Get
                Return ResourceManager.GetString("EXPLANATION_A_DelPattern", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXPLANATION_A_FileCompare() As String
            Get
                Return ResourceManager.GetString("EXPLANATION_A_FileCompare", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXPLANATION_A_OnePatternDownload() As String
            Get
                Return ResourceManager.GetString("EXPLANATION_A_OnePatternDownload", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXPLANATION_A_OnePatternFileRead() As String
            Get
                Return ResourceManager.GetString("EXPLANATION_A_OnePatternFileRead", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXPLANATION_A_OnePatternFileSave() As String
            Get
                Return ResourceManager.GetString("EXPLANATION_A_OnePatternFileSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXPLANATION_A_OnePatternUpload() As String
            Get
                Return ResourceManager.GetString("EXPLANATION_A_OnePatternUpload", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXPLANATION_A_Paint() As String
            Get
                Return ResourceManager.GetString("EXPLANATION_A_Paint", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXPLANATION_A_Preview() As String
            Get
                Return ResourceManager.GetString("EXPLANATION_A_Preview", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXPLANATION_B_CopyPattern() As String
            Get
                Return ResourceManager.GetString("EXPLANATION_B_CopyPattern", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXPLANATION_B_OnePatternDel() As String
            Get
                Return ResourceManager.GetString("EXPLANATION_B_OnePatternDel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXPLANATION_B_OnePatternDownload() As String
            Get
                Return ResourceManager.GetString("EXPLANATION_B_OnePatternDownload", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXPLANATION_B_OnePatternUpload() As String
            Get
                Return ResourceManager.GetString("EXPLANATION_B_OnePatternUpload", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FORM_TITLE() As String
            Get
                Return ResourceManager.GetString("FORM_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GROUP1_SEG_DEL() As String
            Get
                Return ResourceManager.GetString("GROUP1_SEG_DEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GROUP1_SEG_INS() As String
            Get
                Return ResourceManager.GetString("GROUP1_SEG_INS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GROUP2_SEG_DEL() As String
            Get
                Return ResourceManager.GetString("GROUP2_SEG_DEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property GROUP2_SEG_INS() As String
            Get
                Return ResourceManager.GetString("GROUP2_SEG_INS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HAEDER_PTNO() As String
            Get
                Return ResourceManager.GetString("HAEDER_PTNO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEADER_APOPT() As String
            Get
                Return ResourceManager.GetString("HEADER_APOPT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEADER_MODEL() As String
            Get
                Return ResourceManager.GetString("HEADER_MODEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEADER_NAME() As String
            Get
                Return ResourceManager.GetString("HEADER_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEADER_PARAMETER() As String
            Get
                Return ResourceManager.GetString("HEADER_PARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEADER_PTNAME() As String
            Get
                Return ResourceManager.GetString("HEADER_PTNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEADER_PVE() As String
            Get
                Return ResourceManager.GetString("HEADER_PVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEADER_ReSEG() As String
            Get
                Return ResourceManager.GetString("HEADER_ReSEG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEADER_SEG() As String
            Get
                Return ResourceManager.GetString("HEADER_SEG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEADER_SELECTION() As String
            Get
                Return ResourceManager.GetString("HEADER_SELECTION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEADER_UNIT() As String
            Get
                Return ResourceManager.GetString("HEADER_UNIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEADER_USESEG() As String
            Get
                Return ResourceManager.GetString("HEADER_USESEG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property HEADER_VALUE() As String
            Get
                Return ResourceManager.GetString("HEADER_VALUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KEYNAME_PDP1() As String
            Get
                Return ResourceManager.GetString("KEYNAME_PDP1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KEYNAME_PDP2() As String
            Get
                Return ResourceManager.GetString("KEYNAME_PDP2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KEYNAME_PRH1() As String
            Get
                Return ResourceManager.GetString("KEYNAME_PRH1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KEYNAME_PRH2() As String
            Get
                Return ResourceManager.GetString("KEYNAME_PRH2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KEYNAME_PRL1() As String
            Get
                Return ResourceManager.GetString("KEYNAME_PRL1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KEYNAME_PRL2() As String
            Get
                Return ResourceManager.GetString("KEYNAME_PRL2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KEYNAME_PT2G() As String
            Get
                Return ResourceManager.GetString("KEYNAME_PT2G", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KEYNAME_SEGT() As String
            Get
                Return ResourceManager.GetString("KEYNAME_SEGT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KEYNAME_TMU() As String
            Get
                Return ResourceManager.GetString("KEYNAME_TMU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KEYNAME_ZONE() As String
            Get
                Return ResourceManager.GetString("KEYNAME_ZONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LABEL1_SEG_DEL() As String
            Get
                Return ResourceManager.GetString("LABEL1_SEG_DEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LABEL1_SEG_INS() As String
            Get
                Return ResourceManager.GetString("LABEL1_SEG_INS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LABEL2_SEG_DEL() As String
            Get
                Return ResourceManager.GetString("LABEL2_SEG_DEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LABEL2_SEG_INS() As String
            Get
                Return ResourceManager.GetString("LABEL2_SEG_INS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_BASECHK_ALL_FILE_READ() As String
            Get
                Return ResourceManager.GetString("MSG_E_BASECHK_ALL_FILE_READ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_BASECHK_COMP() As String
            Get
                Return ResourceManager.GetString("MSG_E_BASECHK_COMP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_BASECHK_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_BASECHK_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_BASECHK_ONE_FILE_READ() As String
            Get
                Return ResourceManager.GetString("MSG_E_BASECHK_ONE_FILE_READ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_BASECHK_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_BASECHK_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CHK_ONE_SEG_NUM_ALL_READ() As String
            Get
                Return ResourceManager.GetString("MSG_E_CHK_ONE_SEG_NUM_ALL_READ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CHK_ONE_SEG_NUM_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_CHK_ONE_SEG_NUM_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CHK_ONE_SEG_NUM_INSERT() As String
            Get
                Return ResourceManager.GetString("MSG_E_CHK_ONE_SEG_NUM_INSERT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CHK_ONE_SEG_NUM_ONE_READ() As String
            Get
                Return ResourceManager.GetString("MSG_E_CHK_ONE_SEG_NUM_ONE_READ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CHK_ONE_SEG_NUM_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_CHK_ONE_SEG_NUM_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_PTN_COMPARE() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_PTN_COMPARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_PTN_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_PTN_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_PTN_READFILE_ALL() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_PTN_READFILE_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_PTN_READFILE_ONE() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_PTN_READFILE_ONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_PTN_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_PTN_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_INPUT() As String
            Get
                Return ResourceManager.GetString("MSG_E_INPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_PTN_DEL() As String
            Get
                Return ResourceManager.GetString("MSG_E_PTN_DEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_PTN_DEL_RANGEERR() As String
            Get
                Return ResourceManager.GetString("MSG_E_PTN_DEL_RANGEERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_PTNCOPY_RETRY() As String
            Get
                Return ResourceManager.GetString("MSG_E_PTNCOPY_RETRY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_PTNNOCHK_USED() As String
            Get
                Return ResourceManager.GetString("MSG_E_PTNNOCHK_USED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_ADD() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_ADD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_ALL_READ() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_ALL_READ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_ONE_READ() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_ONE_READ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_PTN_1() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_PTN_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_PTN_2() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_PTN_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_PTN_3() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_PTN_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_PTN_4() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_PTN_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_PTN_5() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_PTN_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_UP_1() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_UP_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_UP_2() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_UP_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_UP_3() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_UP_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_UP_4() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_UP_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_UP_5() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_UP_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_UP_6() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_UP_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_UP_7() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_UP_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SEGCHK_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_SEGCHK_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DEFF_PARAVER_FILECOMP() As String
            Get
                Return ResourceManager.GetString("MSG_N_DEFF_PARAVER_FILECOMP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PTN_DEL() As String
            Get
                Return ResourceManager.GetString("MSG_PTN_DEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_BASECHK_PROG_TMU() As String
            Get
                Return ResourceManager.GetString("MSG_Q_BASECHK_PROG_TMU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_BASECHK_PT2_G() As String
            Get
                Return ResourceManager.GetString("MSG_Q_BASECHK_PT2_G", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_BASECHK_ZON_L1() As String
            Get
                Return ResourceManager.GetString("MSG_Q_BASECHK_ZON_L1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_COPY() As String
            Get
                Return ResourceManager.GetString("MSG_Q_COPY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_DIFF_PTN_TMU() As String
            Get
                Return ResourceManager.GetString("MSG_Q_DIFF_PTN_TMU", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_DOWNLOAD_PATTERN_ALL() As String
            Get
                Return ResourceManager.GetString("MSG_Q_DOWNLOAD_PATTERN_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_NOT_AGREEMENT_PT2G() As String
            Get
                Return ResourceManager.GetString("MSG_Q_NOT_AGREEMENT_PT2G", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_NOT_AGREEMENT_ZONE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_NOT_AGREEMENT_ZONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PATCOPY() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PATCOPY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PTN_ADD() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PTN_ADD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PTN_DEL() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PTN_DEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PTN_DEL_COPY() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PTN_DEL_COPY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PTN_DEL_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PTN_DEL_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PTN_DEL_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PTN_DEL_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PTN_DEL_UPLOADALL() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PTN_DEL_UPLOADALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PTN_DELETE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PTN_DELETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PTN_READ() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PTN_READ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_SEGDEL() As String
            Get
                Return ResourceManager.GetString("MSG_Q_SEGDEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_SEGINS() As String
            Get
                Return ResourceManager.GetString("MSG_Q_SEGINS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_UPLOAD_PATTERN_ALL() As String
            Get
                Return ResourceManager.GetString("MSG_Q_UPLOAD_PATTERN_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NAME() As String
            Get
                Return ResourceManager.GetString("NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_7() As String
            Get
                Return ResourceManager.GetString("PTN_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_8() As String
            Get
                Return ResourceManager.GetString("PTN_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_9() As String
            Get
                Return ResourceManager.GetString("PTN_9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTN_TAB() As String
            Get
                Return ResourceManager.GetString("PTN_TAB", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTNSELECT_FILE() As String
            Get
                Return ResourceManager.GetString("PTNSELECT_FILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTNSELECT_FUNCTION_OBJECT() As String
            Get
                Return ResourceManager.GetString("PTNSELECT_FUNCTION_OBJECT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTNSELECT_LL50A() As String
            Get
                Return ResourceManager.GetString("PTNSELECT_LL50A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PTNSELECT_MACHINE() As String
            Get
                Return ResourceManager.GetString("PTNSELECT_MACHINE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_0() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_1() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_10() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_100() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_100", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_101() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_101", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_102() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_102", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_103() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_103", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_104() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_104", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_105() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_105", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_106() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_106", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_107() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_107", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_108() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_108", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_109() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_109", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_11() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_110() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_110", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_111() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_111", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_112() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_112", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_113() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_113", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_114() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_114", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_115() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_115", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_116() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_116", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_117() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_117", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_118() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_118", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_119() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_119", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_12() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_120() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_120", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_121() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_121", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_122() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_122", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_123() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_123", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_124() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_124", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_125() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_125", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_126() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_126", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_127() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_127", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_128() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_128", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_129() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_129", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_13() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_130() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_130", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_131() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_131", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_132() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_132", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_133() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_133", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_134() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_134", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_135() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_135", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_136() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_136", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_137() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_137", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_138() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_138", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_139() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_139", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_14() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_140() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_140", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_141() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_141", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_142() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_142", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_143() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_143", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_144() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_144", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_145() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_145", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_146() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_146", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_147() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_147", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_148() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_148", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_149() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_149", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_15() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_150() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_150", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_151() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_151", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_152() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_152", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_153() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_153", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_154() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_154", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_155() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_155", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_156() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_156", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_157() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_157", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_158() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_158", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_159() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_159", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_16() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_160() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_160", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_161() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_161", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_162() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_162", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_163() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_163", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_164() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_164", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_165() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_165", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_166() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_166", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_167() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_167", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_168() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_168", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_169() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_169", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_17() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_170() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_170", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_171() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_171", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_172() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_172", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_173() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_173", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_174() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_174", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_175() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_175", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_176() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_176", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_177() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_177", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_178() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_178", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_179() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_179", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_18() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_180() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_180", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_181() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_181", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_182() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_182", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_183() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_183", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_184() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_184", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_185() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_185", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_186() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_186", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_187() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_187", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_188() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_188", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_189() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_189", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_19() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_190() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_190", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_191() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_191", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_192() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_192", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_193() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_193", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_194() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_194", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_195() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_195", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_196() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_196", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_197() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_197", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_198() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_198", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_199() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_199", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_2() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_20() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_200() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_200", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_201() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_201", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_202() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_202", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_203() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_203", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_204() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_204", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_205() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_205", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_206() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_206", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_207() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_207", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_208() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_208", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_209() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_209", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_21() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_210() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_210", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_211() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_211", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_212() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_212", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_213() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_213", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_214() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_214", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_215() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_215", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_216() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_216", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_217() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_217", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_218() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_218", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_219() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_219", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_22() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_220() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_220", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_221() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_221", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_222() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_222", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_223() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_223", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_224() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_224", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_225() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_225", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_226() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_226", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_227() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_227", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_228() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_228", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_229() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_229", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_23() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_230() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_230", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_231() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_231", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_232() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_232", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_233() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_233", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_234() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_234", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_235() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_235", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_236() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_236", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_237() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_237", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_238() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_238", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_239() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_239", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_24() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_240() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_240", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_241() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_241", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_242() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_242", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_243() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_243", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_244() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_244", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_245() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_245", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_246() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_246", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_247() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_247", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_248() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_248", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_249() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_249", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_25() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_250() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_250", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_251() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_251", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_252() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_252", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_253() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_253", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_254() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_254", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_255() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_255", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_26() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_26", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_27() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_27", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_28() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_28", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_29() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_29", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_3() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_30() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_30", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_31() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_31", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_32() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_32", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_33() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_33", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_34() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_34", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_35() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_35", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_36() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_36", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_37() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_37", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_38() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_38", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_39() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_39", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_4() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_40() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_40", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_41() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_41", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_42() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_42", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_43() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_43", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_44() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_44", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_45() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_45", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_46() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_46", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_47() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_47", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_48() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_48", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_49() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_49", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_5() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_50() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_51() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_51", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_52() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_52", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_53() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_53", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_54() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_54", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_55() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_55", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_56() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_56", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_57() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_57", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_58() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_58", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_59() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_59", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_6() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_60() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_60", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_61() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_61", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_62() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_62", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_63() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_63", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_64() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_64", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_65() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_65", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_66() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_66", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_67() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_67", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_68() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_68", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_69() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_69", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_7() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_70() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_70", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_71() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_71", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_72() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_72", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_73() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_73", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_74() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_74", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_75() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_75", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_76() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_76", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_77() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_77", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_78() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_78", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_79() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_79", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_8() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_80() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_80", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_81() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_81", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_82() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_82", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_83() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_83", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_84() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_84", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_85() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_85", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_86() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_86", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_87() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_87", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_88() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_88", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_89() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_89", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_9() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_90() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_90", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_91() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_91", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_92() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_92", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_93() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_93", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_94() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_94", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_95() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_95", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_96() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_96", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_97() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_97", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_98() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_98", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_99() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_99", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PVTY_L1_C() As String
            Get
                Return ResourceManager.GetString("PVTY_L1_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SEG_TIME() As String
            Get
                Return ResourceManager.GetString("SEG_TIME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SETTING_RANGE() As String
            Get
                Return ResourceManager.GetString("SETTING_RANGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SHEET_NAME() As String
            Get
                Return ResourceManager.GetString("SHEET_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUSBAR_SEG() As String
            Get
                Return ResourceManager.GetString("STATUSBAR_SEG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_SEG_DELETE() As String
            Get
                Return ResourceManager.GetString("TITLE_SEG_DELETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TITLE_SEG_INSERT() As String
            Get
                Return ResourceManager.GetString("TITLE_SEG_INSERT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UNIT() As String
            Get
                Return ResourceManager.GetString("UNIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VALUE() As String
            Get
                Return ResourceManager.GetString("VALUE", resourceCulture)
            End Get
        End Property
    End Module
End Namespace

Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("jp.co.welbetor.is.PRFLCNFG.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        ' The GSD file template; PRFLCNFG data, hash, date and area list are put in its @...@ places.
        Friend ReadOnly Property GALROTRO45F2() As String
            Get
                Return ResourceManager.GetString("GALROTRO45F2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Bar() As String
            Get
                Return ResourceManager.GetString("Bar", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COLHEADER_ADDRESS() As String
            Get
                Return ResourceManager.GetString("COLHEADER_ADDRESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COLHEADER_CTLMD() As String
            Get
                Return ResourceManager.GetString("COLHEADER_CTLMD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COLHEADER_MODEL() As String
            Get
                Return ResourceManager.GetString("COLHEADER_MODEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COLHEADER_WORDORDER() As String
            Get
                Return ResourceManager.GetString("COLHEADER_WORDORDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMM_PROGRESS_CHECKSUM() As String
            Get
                Return ResourceManager.GetString("COMM_PROGRESS_CHECKSUM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMM_PROGRESS_CHIPERASE() As String
            Get
                Return ResourceManager.GetString("COMM_PROGRESS_CHIPERASE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMM_PROGRESS_GETINF1() As String
            Get
                Return ResourceManager.GetString("COMM_PROGRESS_GETINF1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMM_PROGRESS_GETINF2() As String
            Get
                Return ResourceManager.GetString("COMM_PROGRESS_GETINF2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMM_PROGRESS_INITPROFILE() As String
            Get
                Return ResourceManager.GetString("COMM_PROGRESS_INITPROFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMM_PROGRESS_MODBUS() As String
            Get
                Return ResourceManager.GetString("COMM_PROGRESS_MODBUS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMM_PROGRESS_READPROFILE() As String
            Get
                Return ResourceManager.GetString("COMM_PROGRESS_READPROFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMM_PROGRESS_RELOAD() As String
            Get
                Return ResourceManager.GetString("COMM_PROGRESS_RELOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMM_PROGRESS_WRITEPROFILE() As String
            Get
                Return ResourceManager.GetString("COMM_PROGRESS_WRITEPROFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_COMPARE() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_COMPARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_DW_INIT_FACTRY() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_DW_INIT_FACTRY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_UP_MST() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_UP_MST", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_UP_SLV() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_UP_SLV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMDIALOG_BTN_UPLOAD() As String
            Get
                Return ResourceManager.GetString("COMMDIALOG_BTN_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommInit() As String
            Get
                Return ResourceManager.GetString("CommInit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommInit_CCLink_UP35A() As String
            Get
                Return ResourceManager.GetString("CommInit_CCLink_UP35A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommInit_CCLink_UP55A() As String
            Get
                Return ResourceManager.GetString("CommInit_CCLink_UP55A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommInit_CCLink_UT35A() As String
            Get
                Return ResourceManager.GetString("CommInit_CCLink_UT35A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommInit_CCLink_UT55A() As String
            Get
                Return ResourceManager.GetString("CommInit_CCLink_UT55A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommInit_PROFIBUSDP_UP35A() As String
            Get
                Return ResourceManager.GetString("CommInit_PROFIBUSDP_UP35A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommInit_PROFIBUSDP_UP55A() As String
            Get
                Return ResourceManager.GetString("CommInit_PROFIBUSDP_UP55A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommInit_UT3() As String
            Get
                Return ResourceManager.GetString("CommInit_UT3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMLIST_LINESTATUS() As String
            Get
                Return ResourceManager.GetString("COMMLIST_LINESTATUS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMLIST_MSCODE1() As String
            Get
                Return ResourceManager.GetString("COMMLIST_MSCODE1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMLIST_MSCODE2() As String
            Get
                Return ResourceManager.GetString("COMMLIST_MSCODE2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMLIST_SERIAL() As String
            Get
                Return ResourceManager.GetString("COMMLIST_SERIAL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLMODE_BAR_PTN() As String
            Get
                Return ResourceManager.GetString("CONTROLMODE_BAR_PTN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLMODE_CAS() As String
            Get
                Return ResourceManager.GetString("CONTROLMODE_CAS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLMODE_CAS_PTN() As String
            Get
                Return ResourceManager.GetString("CONTROLMODE_CAS_PTN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLMODE_EXCEPT() As String
            Get
                Return ResourceManager.GetString("CONTROLMODE_EXCEPT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLMODE_EXCEPT_PTN() As String
            Get
                Return ResourceManager.GetString("CONTROLMODE_EXCEPT_PTN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLMODE_UT7_2LP() As String
            Get
                Return ResourceManager.GetString("CONTROLMODE_UT7_2LP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLMODE_UT7_2LP_PRG() As String
            Get
                Return ResourceManager.GetString("CONTROLMODE_UT7_2LP_PRG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLMODE_UT7_CAS() As String
            Get
                Return ResourceManager.GetString("CONTROLMODE_UT7_CAS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLMODE_UT7_CAS_PRG() As String
            Get
                Return ResourceManager.GetString("CONTROLMODE_UT7_CAS_PRG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLMODE_UT7_PID() As String
            Get
                Return ResourceManager.GetString("CONTROLMODE_UT7_PID", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLMODE_UT7_PID_PRG() As String
            Get
                Return ResourceManager.GetString("CONTROLMODE_UT7_PID_PRG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EDS250() As String
            Get
                Return ResourceManager.GetString("EDS250", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_HEADER1() As String
            Get
                Return ResourceManager.GetString("ERRLIST_HEADER1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_HEADER2() As String
            Get
                Return ResourceManager.GetString("ERRLIST_HEADER2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_HEADER3() As String
            Get
                Return ResourceManager.GetString("ERRLIST_HEADER3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_HEADER4() As String
            Get
                Return ResourceManager.GetString("ERRLIST_HEADER4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERRLIST_HEADER5() As String
            Get
                Return ResourceManager.GetString("ERRLIST_HEADER5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXTENTION_CCLINK() As String
            Get
                Return ResourceManager.GetString("EXTENTION_CCLINK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXTENTION_DEVICENET() As String
            Get
                Return ResourceManager.GetString("EXTENTION_DEVICENET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EXTENTION_PROFIBUS() As String
            Get
                Return ResourceManager.GetString("EXTENTION_PROFIBUS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX80() As String
            Get
                Return ResourceManager.GetString("FI_RX80", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX81() As String
            Get
                Return ResourceManager.GetString("FI_RX81", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX82() As String
            Get
                Return ResourceManager.GetString("FI_RX82", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX83() As String
            Get
                Return ResourceManager.GetString("FI_RX83", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX84() As String
            Get
                Return ResourceManager.GetString("FI_RX84", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX85() As String
            Get
                Return ResourceManager.GetString("FI_RX85", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX86() As String
            Get
                Return ResourceManager.GetString("FI_RX86", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX87() As String
            Get
                Return ResourceManager.GetString("FI_RX87", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX88() As String
            Get
                Return ResourceManager.GetString("FI_RX88", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX89() As String
            Get
                Return ResourceManager.GetString("FI_RX89", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX90() As String
            Get
                Return ResourceManager.GetString("FI_RX90", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX91() As String
            Get
                Return ResourceManager.GetString("FI_RX91", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX92() As String
            Get
                Return ResourceManager.GetString("FI_RX92", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX93() As String
            Get
                Return ResourceManager.GetString("FI_RX93", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX94() As String
            Get
                Return ResourceManager.GetString("FI_RX94", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI_RX95() As String
            Get
                Return ResourceManager.GetString("FI_RX95", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI1() As String
            Get
                Return ResourceManager.GetString("FI1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI10() As String
            Get
                Return ResourceManager.GetString("FI10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI11() As String
            Get
                Return ResourceManager.GetString("FI11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI12() As String
            Get
                Return ResourceManager.GetString("FI12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI13() As String
            Get
                Return ResourceManager.GetString("FI13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI14() As String
            Get
                Return ResourceManager.GetString("FI14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI15() As String
            Get
                Return ResourceManager.GetString("FI15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI16() As String
            Get
                Return ResourceManager.GetString("FI16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI17() As String
            Get
                Return ResourceManager.GetString("FI17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI18() As String
            Get
                Return ResourceManager.GetString("FI18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI19() As String
            Get
                Return ResourceManager.GetString("FI19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI2() As String
            Get
                Return ResourceManager.GetString("FI2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI20() As String
            Get
                Return ResourceManager.GetString("FI20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI21() As String
            Get
                Return ResourceManager.GetString("FI21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI22() As String
            Get
                Return ResourceManager.GetString("FI22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI23() As String
            Get
                Return ResourceManager.GetString("FI23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI24() As String
            Get
                Return ResourceManager.GetString("FI24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI25() As String
            Get
                Return ResourceManager.GetString("FI25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI26() As String
            Get
                Return ResourceManager.GetString("FI26", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI27() As String
            Get
                Return ResourceManager.GetString("FI27", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI28() As String
            Get
                Return ResourceManager.GetString("FI28", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI29() As String
            Get
                Return ResourceManager.GetString("FI29", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI3() As String
            Get
                Return ResourceManager.GetString("FI3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI30() As String
            Get
                Return ResourceManager.GetString("FI30", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI31() As String
            Get
                Return ResourceManager.GetString("FI31", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI32() As String
            Get
                Return ResourceManager.GetString("FI32", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI33() As String
            Get
                Return ResourceManager.GetString("FI33", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI34() As String
            Get
                Return ResourceManager.GetString("FI34", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI35() As String
            Get
                Return ResourceManager.GetString("FI35", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI36() As String
            Get
                Return ResourceManager.GetString("FI36", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI37() As String
            Get
                Return ResourceManager.GetString("FI37", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI38() As String
            Get
                Return ResourceManager.GetString("FI38", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI4() As String
            Get
                Return ResourceManager.GetString("FI4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI5() As String
            Get
                Return ResourceManager.GetString("FI5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI6() As String
            Get
                Return ResourceManager.GetString("FI6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI7() As String
            Get
                Return ResourceManager.GetString("FI7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI8() As String
            Get
                Return ResourceManager.GetString("FI8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FI9() As String
            Get
                Return ResourceManager.GetString("FI9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILETITLE_PROFILE() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILETITLE_PROFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_CCLINK() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_CCLINK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_DEVICENET() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_DEVICENET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_IDV() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_IDV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_PROFIBUS_DP() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_PROFIBUS_DP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_TITLE_IDV_OPEN() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_TITLE_IDV_OPEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_TITLE_IDV_SAVE() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_TITLE_IDV_SAVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILENAME_DEFAULT() As String
            Get
                Return ResourceManager.GetString("FILENAME_DEFAULT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILENAME_PROFIBUS_DP() As String
            Get
                Return ResourceManager.GetString("FILENAME_PROFIBUS_DP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY80() As String
            Get
                Return ResourceManager.GetString("FO_RY80", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY81() As String
            Get
                Return ResourceManager.GetString("FO_RY81", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY82() As String
            Get
                Return ResourceManager.GetString("FO_RY82", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY83() As String
            Get
                Return ResourceManager.GetString("FO_RY83", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY84() As String
            Get
                Return ResourceManager.GetString("FO_RY84", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY85() As String
            Get
                Return ResourceManager.GetString("FO_RY85", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY86() As String
            Get
                Return ResourceManager.GetString("FO_RY86", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY87() As String
            Get
                Return ResourceManager.GetString("FO_RY87", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY88() As String
            Get
                Return ResourceManager.GetString("FO_RY88", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY89() As String
            Get
                Return ResourceManager.GetString("FO_RY89", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY90() As String
            Get
                Return ResourceManager.GetString("FO_RY90", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY91() As String
            Get
                Return ResourceManager.GetString("FO_RY91", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY92() As String
            Get
                Return ResourceManager.GetString("FO_RY92", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY93() As String
            Get
                Return ResourceManager.GetString("FO_RY93", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY94() As String
            Get
                Return ResourceManager.GetString("FO_RY94", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO_RY95() As String
            Get
                Return ResourceManager.GetString("FO_RY95", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO1() As String
            Get
                Return ResourceManager.GetString("FO1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO10() As String
            Get
                Return ResourceManager.GetString("FO10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO11() As String
            Get
                Return ResourceManager.GetString("FO11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO12() As String
            Get
                Return ResourceManager.GetString("FO12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO13() As String
            Get
                Return ResourceManager.GetString("FO13", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO14() As String
            Get
                Return ResourceManager.GetString("FO14", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO15() As String
            Get
                Return ResourceManager.GetString("FO15", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO16() As String
            Get
                Return ResourceManager.GetString("FO16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO17() As String
            Get
                Return ResourceManager.GetString("FO17", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO18() As String
            Get
                Return ResourceManager.GetString("FO18", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO19() As String
            Get
                Return ResourceManager.GetString("FO19", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO2() As String
            Get
                Return ResourceManager.GetString("FO2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO20() As String
            Get
                Return ResourceManager.GetString("FO20", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO21() As String
            Get
                Return ResourceManager.GetString("FO21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO22() As String
            Get
                Return ResourceManager.GetString("FO22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO23() As String
            Get
                Return ResourceManager.GetString("FO23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO24() As String
            Get
                Return ResourceManager.GetString("FO24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO25() As String
            Get
                Return ResourceManager.GetString("FO25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO26() As String
            Get
                Return ResourceManager.GetString("FO26", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO27() As String
            Get
                Return ResourceManager.GetString("FO27", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO28() As String
            Get
                Return ResourceManager.GetString("FO28", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO29() As String
            Get
                Return ResourceManager.GetString("FO29", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO3() As String
            Get
                Return ResourceManager.GetString("FO3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO30() As String
            Get
                Return ResourceManager.GetString("FO30", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO31() As String
            Get
                Return ResourceManager.GetString("FO31", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO32() As String
            Get
                Return ResourceManager.GetString("FO32", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO33() As String
            Get
                Return ResourceManager.GetString("FO33", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO34() As String
            Get
                Return ResourceManager.GetString("FO34", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO35() As String
            Get
                Return ResourceManager.GetString("FO35", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO36() As String
            Get
                Return ResourceManager.GetString("FO36", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO4() As String
            Get
                Return ResourceManager.GetString("FO4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO5() As String
            Get
                Return ResourceManager.GetString("FO5", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO6() As String
            Get
                Return ResourceManager.GetString("FO6", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO7() As String
            Get
                Return ResourceManager.GetString("FO7", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO8() As String
            Get
                Return ResourceManager.GetString("FO8", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FO9() As String
            Get
                Return ResourceManager.GetString("FO9", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODEL_NONE() As String
            Get
                Return ResourceManager.GetString("MODEL_NONE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODEL_UM33A() As String
            Get
                Return ResourceManager.GetString("MODEL_UM33A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODEL_UP32A() As String
            Get
                Return ResourceManager.GetString("MODEL_UP32A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODEL_UP35A() As String
            Get
                Return ResourceManager.GetString("MODEL_UP35A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODEL_UP55A() As String
            Get
                Return ResourceManager.GetString("MODEL_UP55A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODEL_UT32A() As String
            Get
                Return ResourceManager.GetString("MODEL_UT32A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODEL_UT32D() As String
            Get
                Return ResourceManager.GetString("MODEL_UT32D", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODEL_UT35A() As String
            Get
                Return ResourceManager.GetString("MODEL_UT35A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODEL_UT52A() As String
            Get
                Return ResourceManager.GetString("MODEL_UT52A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODEL_UT55A() As String
            Get
                Return ResourceManager.GetString("MODEL_UT55A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MODEL_UT75A() As String
            Get
                Return ResourceManager.GetString("MODEL_UT75A", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_AREAERR_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_AREAERR_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CCLINK_PRG() As String
            Get
                Return ResourceManager.GetString("MSG_E_CCLINK_PRG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CCLINK_PTN() As String
            Get
                Return ResourceManager.GetString("MSG_E_CCLINK_PTN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DIFF_EXTENTION_COMPARE() As String
            Get
                Return ResourceManager.GetString("MSG_E_DIFF_EXTENTION_COMPARE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DIFF_MODBUSMASTER() As String
            Get
                Return ResourceManager.GetString("MSG_E_DIFF_MODBUSMASTER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DIFF_PASSWORD() As String
            Get
                Return ResourceManager.GetString("MSG_E_DIFF_PASSWORD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DIFF_PROTOCOL() As String
            Get
                Return ResourceManager.GetString("MSG_E_DIFF_PROTOCOL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DIFF_PROTOCOL_COMP() As String
            Get
                Return ResourceManager.GetString("MSG_E_DIFF_PROTOCOL_COMP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DOWNLOAD_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_E_DOWNLOAD_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ERR_CHECK_ADDRESS_NG() As String
            Get
                Return ResourceManager.GetString("MSG_E_ERR_CHECK_ADDRESS_NG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ERR_CHECK_ADDRESS_NON() As String
            Get
                Return ResourceManager.GetString("MSG_E_ERR_CHECK_ADDRESS_NON", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ERR_CHECK_ADDRESS_NON_PROFILE() As String
            Get
                Return ResourceManager.GetString("MSG_E_ERR_CHECK_ADDRESS_NON_PROFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ERR_CHECK_ADDRESS_SAME() As String
            Get
                Return ResourceManager.GetString("MSG_E_ERR_CHECK_ADDRESS_SAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ERR_CHECK_AREA() As String
            Get
                Return ResourceManager.GetString("MSG_E_ERR_CHECK_AREA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ERR_CHECK_CONTROLMODE_NG() As String
            Get
                Return ResourceManager.GetString("MSG_E_ERR_CHECK_CONTROLMODE_NG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ERR_CHECK_CONTROLMODE_NON() As String
            Get
                Return ResourceManager.GetString("MSG_E_ERR_CHECK_CONTROLMODE_NON", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ERR_CHECK_PARAMETER_NG_PROFILE() As String
            Get
                Return ResourceManager.GetString("MSG_E_ERR_CHECK_PARAMETER_NG_PROFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ERR_CHECK_PARAMETER_NON_PROFILE() As String
            Get
                Return ResourceManager.GetString("MSG_E_ERR_CHECK_PARAMETER_NON_PROFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ERR_CHECK_WORDORDER_NG() As String
            Get
                Return ResourceManager.GetString("MSG_E_ERR_CHECK_WORDORDER_NG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ERR_CHECK_WORDORDER_NON() As String
            Get
                Return ResourceManager.GetString("MSG_E_ERR_CHECK_WORDORDER_NON", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ERR_EDIT_PASTE() As String
            Get
                Return ResourceManager.GetString("MSG_E_ERR_EDIT_PASTE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ERR_GRID_DOUBLEWORD() As String
            Get
                Return ResourceManager.GetString("MSG_E_ERR_GRID_DOUBLEWORD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ERR_GRID_INPUTVALUE() As String
            Get
                Return ResourceManager.GetString("MSG_E_ERR_GRID_INPUTVALUE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_AREACHANGE() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_AREACHANGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FAIL_SAVEFILE() As String
            Get
                Return ResourceManager.GetString("MSG_E_FAIL_SAVEFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FILE_FORMAT_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_E_FILE_FORMAT_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FILE_OPENERROR() As String
            Get
                Return ResourceManager.GetString("MSG_E_FILE_OPENERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FILE_RESOURCEPAR() As String
            Get
                Return ResourceManager.GetString("MSG_E_FILE_RESOURCEPAR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_FILEPATH_NON() As String
            Get
                Return ResourceManager.GetString("MSG_E_FILEPATH_NON", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_INITIALIZED_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_E_INITIALIZED_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_INITPROFILE() As String
            Get
                Return ResourceManager.GetString("MSG_E_INITPROFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_NOT_L5ADATAFILE() As String
            Get
                Return ResourceManager.GetString("MSG_E_NOT_L5ADATAFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_NOTEXISTPROFILE() As String
            Get
                Return ResourceManager.GetString("MSG_E_NOTEXISTPROFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_ONB_TIMELIMIT_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_E_ONB_TIMELIMIT_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_READONLY_FILEOPEN() As String
            Get
                Return ResourceManager.GetString("MSG_E_READONLY_FILEOPEN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_READONLY_FILESAVE() As String
            Get
                Return ResourceManager.GetString("MSG_E_READONLY_FILESAVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_SAVEDOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_E_SAVEDOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_UPLOAD_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_E_UPLOAD_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_UPLOADSLAVE() As String
            Get
                Return ResourceManager.GetString("MSG_E_UPLOADSLAVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_COMPARE_NG() As String
            Get
                Return ResourceManager.GetString("MSG_I_COMPARE_NG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_COMPARE_OK() As String
            Get
                Return ResourceManager.GetString("MSG_I_COMPARE_OK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_DOWNLOAD_COMPLETE() As String
            Get
                Return ResourceManager.GetString("MSG_I_DOWNLOAD_COMPLETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_INITIALIZED_COMPLETE() As String
            Get
                Return ResourceManager.GetString("MSG_I_INITIALIZED_COMPLETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_INITPROFILE() As String
            Get
                Return ResourceManager.GetString("MSG_I_INITPROFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_NOERROR_AREACHECK() As String
            Get
                Return ResourceManager.GetString("MSG_I_NOERROR_AREACHECK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_OVER_INITDATA() As String
            Get
                Return ResourceManager.GetString("MSG_I_OVER_INITDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_PROFIBUS_OVER_50() As String
            Get
                Return ResourceManager.GetString("MSG_I_PROFIBUS_OVER_50", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_UPLOAD_COMPLETE() As String
            Get
                Return ResourceManager.GetString("MSG_I_UPLOAD_COMPLETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DONTEXEC_MODEUSB_ON() As String
            Get
                Return ResourceManager.GetString("MSG_N_DONTEXEC_MODEUSB_ON", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ERR_COMMUNICATION() As String
            Get
                Return ResourceManager.GetString("MSG_N_ERR_COMMUNICATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_FILESAVE_LABEL() As String
            Get
                Return ResourceManager.GetString("MSG_N_FILESAVE_LABEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_INPUT_PATH() As String
            Get
                Return ResourceManager.GetString("MSG_N_INPUT_PATH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_INVALID_DATA() As String
            Get
                Return ResourceManager.GetString("MSG_N_INVALID_DATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOTSUPPORT_MODEL() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOTSUPPORT_MODEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_PROFWRITING_ERR() As String
            Get
                Return ResourceManager.GetString("MSG_N_PROFWRITING_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_DELETE_AREACHANGE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_DELETE_AREACHANGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_EXIST_DELETEDATA() As String
            Get
                Return ResourceManager.GetString("MSG_Q_EXIST_DELETEDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_FILE_SAVE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_FILE_SAVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_FILEREWRITE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_FILEREWRITE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_INITPROFILE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_INITPROFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_NETXERROR() As String
            Get
                Return ResourceManager.GetString("MSG_Q_NETXERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_PROFILEFORM_CLOSE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_PROFILEFORM_CLOSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_C() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_C", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_E() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_E", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_I() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_I", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSGBOX_TITLE_Q() As String
            Get
                Return ResourceManager.GetString("MSGBOX_TITLE_Q", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OFFLINE() As String
            Get
                Return ResourceManager.GetString("OFFLINE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ONLINE() As String
            Get
                Return ResourceManager.GetString("ONLINE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_DESCRIPTION_DEBUGMODE() As String
            Get
                Return ResourceManager.GetString("PASS_DESCRIPTION_DEBUGMODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_DESCRIPTION_INIT_FACTORY() As String
            Get
                Return ResourceManager.GetString("PASS_DESCRIPTION_INIT_FACTORY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PASS_TITLE_CONFIRM() As String
            Get
                Return ResourceManager.GetString("PASS_TITLE_CONFIRM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_ADDRESS() As String
            Get
                Return ResourceManager.GetString("PRINT_ADDRESS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_BIT() As String
            Get
                Return ResourceManager.GetString("PRINT_BIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_BIT_ENTRY() As String
            Get
                Return ResourceManager.GetString("PRINT_BIT_ENTRY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_BIT_POS() As String
            Get
                Return ResourceManager.GetString("PRINT_BIT_POS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_CCLINK_1() As String
            Get
                Return ResourceManager.GetString("PRINT_CCLINK_1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_CCLINK_2() As String
            Get
                Return ResourceManager.GetString("PRINT_CCLINK_2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_FILE_NAME() As String
            Get
                Return ResourceManager.GetString("PRINT_FILE_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_FOOTER_PRFCNFG() As String
            Get
                Return ResourceManager.GetString("PRINT_FOOTER_PRFCNFG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_HEADER_PAGE() As String
            Get
                Return ResourceManager.GetString("PRINT_HEADER_PAGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_MODBUS_SLAVE() As String
            Get
                Return ResourceManager.GetString("PRINT_MODBUS_SLAVE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_OPENNETWORK_MASTER() As String
            Get
                Return ResourceManager.GetString("PRINT_OPENNETWORK_MASTER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_OPENNETWORK_PROTCOL() As String
            Get
                Return ResourceManager.GetString("PRINT_OPENNETWORK_PROTCOL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_PARAMETER() As String
            Get
                Return ResourceManager.GetString("PRINT_PARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_PARAMETER_NAME() As String
            Get
                Return ResourceManager.GetString("PRINT_PARAMETER_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_PARAMETER_SIGN() As String
            Get
                Return ResourceManager.GetString("PRINT_PARAMETER_SIGN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_PROFILE_READ() As String
            Get
                Return ResourceManager.GetString("PRINT_PROFILE_READ", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_PROFILE_READ2() As String
            Get
                Return ResourceManager.GetString("PRINT_PROFILE_READ2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_PROFILE_TITLE() As String
            Get
                Return ResourceManager.GetString("PRINT_PROFILE_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_PROFILE_WRITE() As String
            Get
                Return ResourceManager.GetString("PRINT_PROFILE_WRITE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_PROFILE_WRITE2() As String
            Get
                Return ResourceManager.GetString("PRINT_PROFILE_WRITE2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_WORD() As String
            Get
                Return ResourceManager.GetString("PRINT_WORD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_WORD_POS() As String
            Get
                Return ResourceManager.GetString("PRINT_WORD_POS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PROFILE_TITLE() As String
            Get
                Return ResourceManager.GetString("PROFILE_TITLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PROTOCOL_CCLINK_V1() As String
            Get
                Return ResourceManager.GetString("PROTOCOL_CCLINK_V1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PROTOCOL_CCLINK_V2() As String
            Get
                Return ResourceManager.GetString("PROTOCOL_CCLINK_V2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PROTOCOL_DEVICENET() As String
            Get
                Return ResourceManager.GetString("PROTOCOL_DEVICENET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PROTOCOL_PROFIBUSDP() As String
            Get
                Return ResourceManager.GetString("PROTOCOL_PROFIBUSDP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property READ_AREA() As String
            Get
                Return ResourceManager.GetString("READ_AREA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property REGISTER_TOPNODE() As String
            Get
                Return ResourceManager.GetString("REGISTER_TOPNODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UTA_DE() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("UTA_DE", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property UTA_DI() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("UTA_DI", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property UTA_SF() As Byte()
            Get
                Dim obj As Object = ResourceManager.GetObject("UTA_SF", resourceCulture)
                Return CType(obj, Byte())
            End Get
        End Property

        Friend ReadOnly Property WORDORDER_HL() As String
            Get
                Return ResourceManager.GetString("WORDORDER_HL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WORDORDER_LH() As String
            Get
                Return ResourceManager.GetString("WORDORDER_LH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property WRITE_AREA() As String
            Get
                Return ResourceManager.GetString("WRITE_AREA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property YEC45F2() As String
            Get
                Return ResourceManager.GetString("YEC45F2", resourceCulture)
            End Get
        End Property
    End Module
End Namespace

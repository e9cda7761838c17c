Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  Strongly typed access to My\Resources\Resources.resx (written to match it).
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("jp.co.welbetor.is.LL50A.L5A_LAD.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property AppCommand() As String
            Get
                Return ResourceManager.GetString("AppCommand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BasicCommand() As String
            Get
                Return ResourceManager.GetString("BasicCommand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BurnOutLoop1PV() As String
            Get
                Return ResourceManager.GetString("BurnOutLoop1PV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BurnOutLoop1RSP() As String
            Get
                Return ResourceManager.GetString("BurnOutLoop1RSP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BurnOutLoop2PV() As String
            Get
                Return ResourceManager.GetString("BurnOutLoop2PV", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BurnOutLoop2RSP() As String
            Get
                Return ResourceManager.GetString("BurnOutLoop2RSP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BurnOutTerminalIN3() As String
            Get
                Return ResourceManager.GetString("BurnOutTerminalIN3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BurnOutTerminalIN4() As String
            Get
                Return ResourceManager.GetString("BurnOutTerminalIN4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BurnOutTerminalNoCheck() As String
            Get
                Return ResourceManager.GetString("BurnOutTerminalNoCheck", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BurnOutTerminalPV1() As String
            Get
                Return ResourceManager.GetString("BurnOutTerminalPV1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property BurnOutTerminalRSP() As String
            Get
                Return ResourceManager.GetString("BurnOutTerminalRSP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CUSTOMLADDER_STATUS_USING() As String
            Get
                Return ResourceManager.GetString("CUSTOMLADDER_STATUS_USING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Command() As String
            Get
                Return ResourceManager.GetString("Command", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CommandDifferentialDown() As String
            Get
                Return ResourceManager.GetString("CommandDifferentialDown", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Constant() As String
            Get
                Return ResourceManager.GetString("Constant", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DEFAULT_EXPAND_NODE() As String
            Get
                Return ResourceManager.GetString("DEFAULT_EXPAND_NODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DataCUSTOM() As String
            Get
                Return ResourceManager.GetString("DataCUSTOM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DecimalFormatDelimiter() As String
            Get
                Return ResourceManager.GetString("DecimalFormatDelimiter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DecimalPlace() As String
            Get
                Return ResourceManager.GetString("DecimalPlace", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EditMode_Insert() As String
            Get
                Return ResourceManager.GetString("EditMode_Insert", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EditMode_String() As String
            Get
                Return ResourceManager.GetString("EditMode_String", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property EditMode_Superscription() As String
            Get
                Return ResourceManager.GetString("EditMode_Superscription", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorTextDownLine() As String
            Get
                Return ResourceManager.GetString("ErrorTextDownLine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorTextOfBurnOut() As String
            Get
                Return ResourceManager.GetString("ErrorTextOfBurnOut", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorTextOfCommand() As String
            Get
                Return ResourceManager.GetString("ErrorTextOfCommand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorTextOfComment() As String
            Get
                Return ResourceManager.GetString("ErrorTextOfComment", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorTextOfLadderData() As String
            Get
                Return ResourceManager.GetString("ErrorTextOfLadderData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorTextOfLine() As String
            Get
                Return ResourceManager.GetString("ErrorTextOfLine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorTextOfProgramName() As String
            Get
                Return ResourceManager.GetString("ErrorTextOfProgramName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorTextOfRegister() As String
            Get
                Return ResourceManager.GetString("ErrorTextOfRegister", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorTextPostion() As String
            Get
                Return ResourceManager.GetString("ErrorTextPostion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorTextRowPostion() As String
            Get
                Return ResourceManager.GetString("ErrorTextRowPostion", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorTextUpDownLine() As String
            Get
                Return ResourceManager.GetString("ErrorTextUpDownLine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorTextUpLine() As String
            Get
                Return ResourceManager.GetString("ErrorTextUpLine", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Exe1Scan_String() As String
            Get
                Return ResourceManager.GetString("Exe1Scan_String", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_CUSTOMLADDER() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_CUSTOMLADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FILEDIALOG_FILTER_USERLADDER() As String
            Get
                Return ResourceManager.GetString("FILEDIALOG_FILTER_USERLADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDERDIALOG_TITLE_CUSTOMLADDER() As String
            Get
                Return ResourceManager.GetString("FOLDERDIALOG_TITLE_CUSTOMLADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FOLDERDIALOG_TITLE_CUSTOMLADDEREXPORT() As String
            Get
                Return ResourceManager.GetString("FOLDERDIALOG_TITLE_CUSTOMLADDEREXPORT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property IM_HELP_LANGUAGE_INDEX() As String
            Get
                Return ResourceManager.GetString("IM_HELP_LANGUAGE_INDEX", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LABEL_BURNOUT() As String
            Get
                Return ResourceManager.GetString("LABEL_BURNOUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LBL_MESSAGE_ProgramNameSetDialog() As String
            Get
                Return ResourceManager.GetString("LBL_MESSAGE_ProgramNameSetDialog", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LadderErrorState_OVER() As String
            Get
                Return ResourceManager.GetString("LadderErrorState_OVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LadderErrorState_P_ERR() As String
            Get
                Return ResourceManager.GetString("LadderErrorState_P_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LadderMonitor() As String
            Get
                Return ResourceManager.GetString("LadderMonitor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LadderProgramForm() As String
            Get
                Return ResourceManager.GetString("LadderProgramForm", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LadderSheetInputName() As String
            Get
                Return ResourceManager.GetString("LadderSheetInputName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LadderSheetOutputName() As String
            Get
                Return ResourceManager.GetString("LadderSheetOutputName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LadderSheetUserName() As String
            Get
                Return ResourceManager.GetString("LadderSheetUserName", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListViewColumnFormat() As String
            Get
                Return ResourceManager.GetString("ListViewColumnFormat", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListViewTitleColumn() As String
            Get
                Return ResourceManager.GetString("ListViewTitleColumn", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListViewTitleCommand() As String
            Get
                Return ResourceManager.GetString("ListViewTitleCommand", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ListViewTitleRegister() As String
            Get
                Return ResourceManager.GetString("ListViewTitleRegister", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property LoadValue_String() As String
            Get
                Return ResourceManager.GetString("LoadValue_String", resourceCulture)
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

        Friend ReadOnly Property MSG_E_AUTOCREATECUSTOMLADDER_USE() As String
            Get
                Return ResourceManager.GetString("MSG_E_AUTOCREATECUSTOMLADDER_USE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_BREAKCOMPILEDATA() As String
            Get
                Return ResourceManager.GetString("MSG_E_BREAKCOMPILEDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CUSTOMLADDER_ARGUMENT_OVER() As String
            Get
                Return ResourceManager.GetString("MSG_E_CUSTOMLADDER_ARGUMENT_OVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CUSTOMLADDER_ARGUMENT_UNDER() As String
            Get
                Return ResourceManager.GetString("MSG_E_CUSTOMLADDER_ARGUMENT_UNDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CUSTOMLADDER_LEFTPARENTHESIS() As String
            Get
                Return ResourceManager.GetString("MSG_E_CUSTOMLADDER_LEFTPARENTHESIS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CUSTOMLADDER_NOTDEFINE_ARGUMENT() As String
            Get
                Return ResourceManager.GetString("MSG_E_CUSTOMLADDER_NOTDEFINE_ARGUMENT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CUSTOMLADDER_NOTEXISTCOMMAND() As String
            Get
                Return ResourceManager.GetString("MSG_E_CUSTOMLADDER_NOTEXISTCOMMAND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CUSTOMLADDER_NOTEXISTNIMONICC() As String
            Get
                Return ResourceManager.GetString("MSG_E_CUSTOMLADDER_NOTEXISTNIMONICC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_CUSTOMLADDER_RIGHTPARENTHESIS() As String
            Get
                Return ResourceManager.GetString("MSG_E_CUSTOMLADDER_RIGHTPARENTHESIS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DONTEXPORT_CUSTOMLADDERUSE() As String
            Get
                Return ResourceManager.GetString("MSG_E_DONTEXPORT_CUSTOMLADDERUSE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_DONTIMPORT_USERLADDER() As String
            Get
                Return ResourceManager.GetString("MSG_E_DONTIMPORT_USERLADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_LIMITOVER_CUSTOMLADDERCOMMANDCOUNT() As String
            Get
                Return ResourceManager.GetString("MSG_E_LIMITOVER_CUSTOMLADDERCOMMANDCOUNT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_LIMITOVER_CUSTOMLADDERCOMMAND_IMPORT() As String
            Get
                Return ResourceManager.GetString("MSG_E_LIMITOVER_CUSTOMLADDERCOMMAND_IMPORT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_NOTEXIST_CUSTOMLADDER() As String
            Get
                Return ResourceManager.GetString("MSG_E_NOTEXIST_CUSTOMLADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_NOT_REPLACE() As String
            Get
                Return ResourceManager.GetString("MSG_E_NOT_REPLACE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_NOT_SEARCH() As String
            Get
                Return ResourceManager.GetString("MSG_E_NOT_SEARCH", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_E_USERLADDER_COMMANDNOTHING() As String
            Get
                Return ResourceManager.GetString("MSG_E_USERLADDER_COMMANDNOTHING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_ABORT_CUSTOMLADDER_IMPORT() As String
            Get
                Return ResourceManager.GetString("MSG_I_ABORT_CUSTOMLADDER_IMPORT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_ABORT_USERLADDER_IMPORT() As String
            Get
                Return ResourceManager.GetString("MSG_I_ABORT_USERLADDER_IMPORT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_COMPLETE_CUSTOMLADDER_EXPORT() As String
            Get
                Return ResourceManager.GetString("MSG_I_COMPLETE_CUSTOMLADDER_EXPORT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_COMPLETE_CUSTOMLADDER_IMPORT() As String
            Get
                Return ResourceManager.GetString("MSG_I_COMPLETE_CUSTOMLADDER_IMPORT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_EDITCUSTOMLADDER() As String
            Get
                Return ResourceManager.GetString("MSG_I_EDITCUSTOMLADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_EndCompile() As String
            Get
                Return ResourceManager.GetString("MSG_I_EndCompile", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_EndNimonicc() As String
            Get
                Return ResourceManager.GetString("MSG_I_EndNimonicc", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_LadderNameError() As String
            Get
                Return ResourceManager.GetString("MSG_I_LadderNameError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_MistakeCmdInputPlace() As String
            Get
                Return ResourceManager.GetString("MSG_I_MistakeCmdInputPlace", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_MistakeDeviceInputValue() As String
            Get
                Return ResourceManager.GetString("MSG_I_MistakeDeviceInputValue", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_NOTCHANGE_ARGUMENT_CUSTOMLADDER() As String
            Get
                Return ResourceManager.GetString("MSG_I_NOTCHANGE_ARGUMENT_CUSTOMLADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_NoProgramError() As String
            Get
                Return ResourceManager.GetString("MSG_I_NoProgramError", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_I_OverLengthComment() As String
            Get
                Return ResourceManager.GetString("MSG_I_OverLengthComment", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_COLUMN_OVER() As String
            Get
                Return ResourceManager.GetString("MSG_N_COLUMN_OVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CONST_NOT_NUMERIC() As String
            Get
                Return ResourceManager.GetString("MSG_N_CONST_NOT_NUMERIC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CONST_NO_DATA() As String
            Get
                Return ResourceManager.GetString("MSG_N_CONST_NO_DATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CONST_OVERFLOW() As String
            Get
                Return ResourceManager.GetString("MSG_N_CONST_OVERFLOW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_COPY() As String
            Get
                Return ResourceManager.GetString("MSG_N_COPY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_CUT() As String
            Get
                Return ResourceManager.GetString("MSG_N_CUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_DELETE() As String
            Get
                Return ResourceManager.GetString("MSG_N_DELETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_EMPTY_CUSTOMLADDEREXP() As String
            Get
                Return ResourceManager.GetString("MSG_N_EMPTY_CUSTOMLADDEREXP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_EMPTY_CUSTOMLADDERNAME() As String
            Get
                Return ResourceManager.GetString("MSG_N_EMPTY_CUSTOMLADDERNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ERR_COMMUNICATION() As String
            Get
                Return ResourceManager.GetString("MSG_N_ERR_COMMUNICATION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ERR_CUSTOMLADDER_CALC() As String
            Get
                Return ResourceManager.GetString("MSG_N_ERR_CUSTOMLADDER_CALC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ERR_CUSTOMLADDER_NAME() As String
            Get
                Return ResourceManager.GetString("MSG_N_ERR_CUSTOMLADDER_NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_NOT_COMMAND() As String
            Get
                Return ResourceManager.GetString("MSG_N_NOT_COMMAND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_OR_CONNECT() As String
            Get
                Return ResourceManager.GetString("MSG_N_OR_CONNECT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_PASTE() As String
            Get
                Return ResourceManager.GetString("MSG_N_PASTE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_READ_NIMONICC_FILE() As String
            Get
                Return ResourceManager.GetString("MSG_N_READ_NIMONICC_FILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_ROW_OVER() As String
            Get
                Return ResourceManager.GetString("MSG_N_ROW_OVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_SELECTCUSTOMLADDER() As String
            Get
                Return ResourceManager.GetString("MSG_N_SELECTCUSTOMLADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_WRITE_CONST_DATA() As String
            Get
                Return ResourceManager.GetString("MSG_N_WRITE_CONST_DATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_CELL_DELETE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_CELL_DELETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_COMPARE_ERRORDATA() As String
            Get
                Return ResourceManager.GetString("MSG_Q_COMPARE_ERRORDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_CREATEAUTOCUSTOMLADDER() As String
            Get
                Return ResourceManager.GetString("MSG_Q_CREATEAUTOCUSTOMLADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_CUT() As String
            Get
                Return ResourceManager.GetString("MSG_Q_CUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_DELETE_CUSTOMLADDER() As String
            Get
                Return ResourceManager.GetString("MSG_Q_DELETE_CUSTOMLADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_EDITSHEET() As String
            Get
                Return ResourceManager.GetString("MSG_Q_EDITSHEET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_EXIT_LADDERWINDOW() As String
            Get
                Return ResourceManager.GetString("MSG_Q_EXIT_LADDERWINDOW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_EXPORTUSERLADDER_ERRORDATA() As String
            Get
                Return ResourceManager.GetString("MSG_Q_EXPORTUSERLADDER_ERRORDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_FixCTLMD() As String
            Get
                Return ResourceManager.GetString("MSG_Q_FixCTLMD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_IsExitLadderMonitor() As String
            Get
                Return ResourceManager.GetString("MSG_Q_IsExitLadderMonitor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_MAXSTEP_OVER() As String
            Get
                Return ResourceManager.GetString("MSG_Q_MAXSTEP_OVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_OVERWRITE_CUSTOMLADDERFILE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_OVERWRITE_CUSTOMLADDERFILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_OVERWRITE_USERLADDER() As String
            Get
                Return ResourceManager.GetString("MSG_Q_OVERWRITE_USERLADDER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_ROW_DELETE() As String
            Get
                Return ResourceManager.GetString("MSG_Q_ROW_DELETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_SAVE_ERRORDATA() As String
            Get
                Return ResourceManager.GetString("MSG_Q_SAVE_ERRORDATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_REPLACE_COMPLETE() As String
            Get
                Return ResourceManager.GetString("MSG_REPLACE_COMPLETE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OpeState_String() As String
            Get
                Return ResourceManager.GetString("OpeState_String", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_LADDERNAME() As String
            Get
                Return ResourceManager.GetString("PRINT_LADDERNAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property PRINT_PAGE() As String
            Get
                Return ResourceManager.GetString("PRINT_PAGE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RangeConstant() As String
            Get
                Return ResourceManager.GetString("RangeConstant", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SettingRange() As String
            Get
                Return ResourceManager.GetString("SettingRange", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenuHelp() As String
            Get
                Return ResourceManager.GetString("ShortCutMenuHelp", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenuLadder() As String
            Get
                Return ResourceManager.GetString("ShortCutMenuLadder", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShortCutMenuLadder_FloatChange() As String
            Get
                Return ResourceManager.GetString("ShortCutMenuLadder_FloatChange", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StepNumDelemiter() As String
            Get
                Return ResourceManager.GetString("StepNumDelemiter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property StepNum_String() As String
            Get
                Return ResourceManager.GetString("StepNum_String", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property _004GIF() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("_004GIF", resourceCulture), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace

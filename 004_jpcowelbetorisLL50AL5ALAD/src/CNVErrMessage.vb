''' <summary>
''' Maps each error condition to the name of a string resource and looks up the message text for
''' that name. Callers pass one of these keys to GetErrMsgResource, which asks the project's
''' ResourceManager for the string in the current UI culture. If the lookup throws, the caller gets
''' an empty string.
''' </summary>
Module CNVErrMessage
    ''' <summary>
    ''' Each constant is only a resource name; the message text lives in the resource file, so
    ''' renaming a value here breaks the lookup unless the matching resource entry is renamed too.
    ''' </summary>
    Friend Const ERRKEY_DOUBLE_LBL As String = "ERMSG1"
    Friend Const ERRKEY_DOUBLE_SUB As String = "ERMSG2"
    Friend Const ERRKEY_OVER_STEP As String = "ERMSG11"
    Friend Const ERRKEY_UNDEFINED_CMD As String = "ERMSG21"
    Friend Const ERRKEY_ILLEGAL_LBLCHR As String = "ERMSG22"
    Friend Const ERRKEY_ILLEGAL_CMD As String = "ERMSG23"
    Friend Const ERRKEY_ILLEGAL_LBL As String = "ERMSG24"
    Friend Const ERRKEY_NOEXIST_LBL As String = "ERMSG25"
    Friend Const ERRKEY_NOEXIST_END As String = "ERMSG31"
    Friend Const ERRKEY_BEFORE_SUBFOREND As String = "ERMSG32"
    Friend Const ERRKEY_EXiST_SUBEND As String = "ERMSG33"
    Friend Const ERRKEY_UNDEFINED_LBL As String = "ERMSG41"
    Friend Const ERRKEY_UNDEFINED_SUB As String = "ERMSG51"
    Friend Const ERRKEY_EXIST_MAINRTN As String = "ERMSG52"
    Friend Const ERRKEY_NOEXIST_SUBRTN As String = "ERMSG61"
    Friend Const ERRKEY_USE_SUBGOSUB As String = "ERMSG63"
    Friend Const ERRKEY_BETWEEN_GO_MAINSUB As String = "ERMSG71"
    Friend Const ERRKEY_BEFORE_SUBFORMAIN As String = "ERMSG81"
    Friend Const ERRKEY_OVER_LBLCHR As String = "ERMSG92"
    Friend Const ERRKEY_NOEXIST_PROGRAM As String = "ERMSG901"
    Friend Const ERRKEY_FAIL_COMPILE As String = "ERMSG99"
    Friend Const ERRKEY_FAIL_NIMONICC As String = "ERMSG100"
    Friend Const ERRKEY_OVER_MAXROWCOUNT As String = "ERMSG101"
    Friend Const ERRKEY_OVER_LADDERSTEP As String = "ERMSG102"
    Friend Const ERRKEY_OVER_MAXCOMMENTCOUNT As String = "ERMSG103"
    Friend Const ERRKEY_OVER_LADDERCOMMAND As String = "ERMSG104"
    Friend Const ERRKEY_DBLCMD_COIL As String = "ERMSG105"
    Friend Const ERRKEY_DBLCMD_SET As String = "ERMSG106"
    Friend Const ERRKEY_DBLCMD_RST As String = "ERMSG107"
    Friend Const ERRKEY_DBLCMD_TIM As String = "ERMSG108"
    Friend Const ERRKEY_DBLCMD_CNT As String = "ERMSG109"
    Friend Const ERRKEY_NOINPUT_ADDRESS As String = "ERMSG110"
    Friend Const ERRKEY_NOSUITABLE_ADDRESS As String = "ERMSG111"
    Friend Const ERRKEY_DBLCMD_UT75A As String = "ERMSG112"

    Public Function GetErrMsgResource(ByVal ErrKey As String) As String
        Try
            ' ResourceManager.GetString returns Nothing rather than throwing when the key has no
            ' entry, so callers can receive Nothing as well as String.Empty.
            Return My.Resources.Resources.ResourceManager.GetString(ErrKey)
        Catch ex As Exception
            ' Any exception during lookup, such as a missing resource set, is swallowed and
            ' reported as an empty message.
            Return String.Empty
        End Try
    End Function
End Module

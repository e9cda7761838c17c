' Holds the enumerations, structures and delegate type that the RegisterTuning form uses to index
' parameters, name communication steps, map trend hardware data and remember earlier combo box
' selections. It also holds one helper that decides, from the controller DLL type and two system
' setting values, whether the R_L setting should be visible. The enums carry no logic. Their
' integer values come from declaration order, so other parts of the form depend on that order.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class RegisterTuning
    Inherits System.Windows.Forms.Form

#Region "列挙体"
    Private Enum TateYoko
        Tate
        Yoko
    End Enum

    ''' <summary>
    ''' Members are numbered from 0 in declaration order, so CSP_L1 is 0 and A_M_L2 is 42. Inserting
    ''' a member in the middle renumbers every later one, so anything indexed by these values must
    ''' change with it.
    ''' </summary>
    Private Enum paramIndex
        CSP_L1
        CSP_L2
        PV_L1
        PV_L2
        OUT_L1
        OUT_L2
        HOUT_L1
        HOUT_L2
        COUT_L1
        COUT_L2
        C_A_M
        A_M_L1
        V_AT
        R_L_L1
        R_L_L2
        AT_L1
        AT_L2
        CTLMD
        PV_UNI_L1
        PV_UNI_L2
        SYS_OUTPUT1
        SYS_OUTPUT2
        SPNO_L1
        PIDNO_L1
        PIDNO_L2
        PV_RH_L1
        PV_RL_L1
        PV_DP_L1
        PV_RH_L2
        PV_RL_L2
        PV_DP_L2
        S_R
        LADDER_SELECT
        CTL_TYPE_L1
        CTL_TYPE_L2
        LOAD
        LOADMAX
        RST_PRG_LOC_REM
        UP_A_M_L1
        UP_A_M_L2
        LSP_CAS
        S_R_L2
        A_M_L2

    End Enum


    Public Enum MonitorCommTypes
        WindowOpen
        CommCycle
        DataSetWindowClose
        KoteiRegister
        KahenRegister

        DataSetWindowRead
        DataSetWindowWrite
        MoveModeWrite

        CAMWrite
        AutoManWrite
        RemoteLocalWrite
        AutoTuningWrite
        ValveWrite
        MoveModeRead

        CAMRead
        AutoManRead
        RemoteLocalRead
        AutoTuningRead
        ValveRead
        Abort
        DPParamRead
        KahenRegister_Copy
        ''' <summary>
        ''' This alias takes KoteiRegister's value, which is 3 (WindowOpen 0, CommCycle 1,
        ''' DataSetWindowClose 2). Comparisons and Select Case cannot tell the two names apart.
        ''' </summary>
        SpecifiedTrend_01 = KoteiRegister
    End Enum

#End Region

    Public Structure GraphTimeStruct
        Public GraphStartTime As DateTime
        Public GraphEndTime As DateTime
    End Structure

    Private Enum KoteiGrid_UT
        SPNO_L1
        SP_L1
        SP_L2
        PIDNO_L1
        P_L1
        I_L1
        D_L1
        Pc_L1
        Ic_L1
        Dc_L1
        PIDNO_L2
        P_L2
        I_L2
        D_L2
        Pc_L2
        Ic_L2
        Dc_L2
    End Enum

    ''' <summary>
    ''' Numbering is explicit from 0, so LOAD_MAX is 11. UT and UP layouts number the same names
    ''' differently; for example, AT_L1 is 7 here but 4 in HardData_UP.
    ''' </summary>
    Private Enum HardData_UT
        'トレンド用アドレスリスト
        S_R = 0
        S_R_L2
        A_M_L1
        A_M_L2
        C_A_M
        R_L_L1
        R_L_L2
        AT_L1
        AT_L2
        V_AT
        LOAD
        LOAD_MAX
    End Enum

    Private Enum HardData_UP
        RST_PRG_LOC_REM

        UP_A_M_L1
        UP_A_M_L2
        LSP_CAS
        AT_L1
        AT_L2
        V_AT
        LOAD
        LOAD_MAX
    End Enum

    ''' <summary>
    ''' Each value is fixed explicitly, so reordering these lines does not renumber the combo boxes.
    ''' </summary>
    Private Enum ComboboxNum
        MoveMode = 0
        CAM = 1
        AutoMan = 2
        LoopNum = 3
        RemoteLocal = 4
        AutoTuning = 5
        Valve = 6
    End Enum

    ''' <summary>
    ''' As a structure, its array fields start as Nothing and must be allocated before any element
    ''' is written.
    ''' </summary>
    Private Structure PreviewData
        Public PreS_R As Integer
        Public PreCAM As Integer
        Public PreAutoMan As Integer
        Public PreLoopNum As Integer

        Public PreR_L() As Integer
        Public PreAutoTuning() As Integer
        Public PreV_AT As Integer


    End Structure

    Public Delegate Sub FormOpenCancelEventHandler()

    ''' <summary>
    ''' Returns False only for DLL types it does not handle, and then Visible keeps whatever the
    ''' caller passed in. Example: UT55A with SYS_E1=7 and SYS_E3=2 gives True, because 7 is in the
    ''' first list. UT35A with SYS_E3=9 gives False.
    ''' </summary>
    Private Function checkVisibleRL_UT35(ByVal SYS_E1 As Integer, ByVal SYS_E3 As Integer, ByVal DLLType As IL5A_Host.DLLType, ByRef Visible As Boolean) As Boolean
        Dim targetTypes() As IL5A_Host.DLLType
        Dim result As Boolean = True
        Dim sysE1Values(), sysE3Values() As Integer
        targetTypes = {IL5A_Host.DLLType.UT55A, IL5A_Host.DLLType.UT52A, IL5A_Host.DLLType.UT75A}
        If targetTypes.Contains(DLLType) Then
            sysE1Values = {7, 9}
            sysE3Values = {4, 5, 6, 7, 8}
            ' Either list matching is enough. SYS_E1=1 with SYS_E3=5 still yields True.
            Visible = sysE1Values.Contains(SYS_E1) Or sysE3Values.Contains(SYS_E3)
        ElseIf DLLType = IL5A_Host.DLLType.UT35A Then
            Visible = (SYS_E3 = 10)
        Else
            ' Visible is not assigned on this path, so callers should check the return value
            ' before using it.
            result = False
        End If
        Return result
    End Function
End Class

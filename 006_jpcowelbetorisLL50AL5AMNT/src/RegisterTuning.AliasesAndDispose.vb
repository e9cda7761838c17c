Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class RegisterTuning
    Inherits System.Windows.Forms.Form

#Region "通信テーブルの別名"
    ''' <summary>周期通信と書込み後の読み返しで使う通信テーブルの添字</summary>
    Private Enum CommType
        ''' <summary>
        ''' Each member takes its MonitorCommTypes value, so it indexes the communication table
        ''' directly. The Send/Response pairs, like Set_SetWindow/Set_Set, map to the Read and Write
        ''' entries of one function.
        ''' </summary>
        Send_N = MonitorCommTypes.CommCycle
        Send_R = MonitorCommTypes.KoteiRegister
        Move_Reg = MonitorCommTypes.KahenRegister
        Send_MoveMode = MonitorCommTypes.MoveModeRead
        Response_MoveMode = MonitorCommTypes.MoveModeWrite
        Get_CAM = MonitorCommTypes.CAMRead
        Send_AutoMan = MonitorCommTypes.AutoManRead
        Response_AutoMan = MonitorCommTypes.AutoManWrite
        Send_RemoteLocal = MonitorCommTypes.RemoteLocalRead
        Response_RemoteLocal = MonitorCommTypes.RemoteLocalWrite
        Send_AutoTuning = MonitorCommTypes.AutoTuningRead
        Response_AutoTuning = MonitorCommTypes.AutoTuningWrite
        Get_NBU = MonitorCommTypes.ValveRead
        Set_SetWindow = MonitorCommTypes.DataSetWindowRead
        Set_Set = MonitorCommTypes.DataSetWindowWrite
    End Enum

    ''' <summary>受信処理で読む通信テーブルの添字</summary>
    Private Enum TE_WINDOW_DATA_SET_IO
        ''' <summary>
        ''' These reuse the same MonitorCommTypes values as CommType, e.g. TE_COMM_VALVE_READ equals
        ''' CommType.Get_NBU; WindowOpen and DPParamRead appear only here.
        ''' </summary>
        TE_WINDOW_OPEN = MonitorCommTypes.WindowOpen
        TE_COMM_DATASET = MonitorCommTypes.DataSetWindowRead
        TE_COMM_MOVEMODE_READ = MonitorCommTypes.MoveModeRead
        TE_COMM_CAM_READ = MonitorCommTypes.CAMRead
        TE_COMM_AUTOMAN_READ = MonitorCommTypes.AutoManRead
        TE_COMM_REMOTELOCALE_READ = MonitorCommTypes.RemoteLocalRead
        TE_COMM_AUTOTUNING_READ = MonitorCommTypes.AutoTuningRead
        TE_COMM_VALVE_READ = MonitorCommTypes.ValveRead
        TE_COMM_DP_PARAM_READ = MonitorCommTypes.DPParamRead
    End Enum

    ''' <summary>param() の添字(キー名)</summary>
    Private Enum TE_PARAM_NAME
        ''' <summary>
        ''' Each value comes from paramIndex, so each name stays tied to that slot of param().
        ''' </summary>
        PNO_C_A_M = paramIndex.C_A_M
        PNO_A_M_L1 = paramIndex.A_M_L1
        PNO_V_AT = paramIndex.V_AT
        PNO_R_L_L1 = paramIndex.R_L_L1
        PNO_R_L_L2 = paramIndex.R_L_L2
        PNO_AT_L1 = paramIndex.AT_L1
        PNO_AT_L2 = paramIndex.AT_L2
        PNO_PV_UNI_L1 = paramIndex.PV_UNI_L1
        PNO_PV_UNI_L2 = paramIndex.PV_UNI_L2
        _PNO_SYS_OUTPUT1 = paramIndex.SYS_OUTPUT1
        PNO_S_R = paramIndex.S_R
        PNO_LADDER_SELECT = paramIndex.LADDER_SELECT
        PNO_RST_PRG_LOC_REM = paramIndex.RST_PRG_LOC_REM
    End Enum

    ''' <summary>UP 系列で使う param() の添字</summary>
    Private Enum TE_ENHANCED_PARAM_TYPE
        ''' <summary>
        ''' These are UP-type names over other paramIndex entries. PCNO_S_R shares the index of
        ''' PNO_RST_PRG_LOC_REM, and PCNO_CAM and PCNO_A_M_L1 point at UP_A_M_L1 and LSP_CAS, which
        ''' SetLoopData shows in ComboboxCAM and ComboBoxAutoMan for UP types.
        ''' </summary>
        PCNO_S_R = paramIndex.RST_PRG_LOC_REM
        PCNO_CAM = paramIndex.UP_A_M_L1
        PCNO_CAM_L2 = paramIndex.UP_A_M_L2
        PCNO_A_M_L1 = paramIndex.LSP_CAS
    End Enum

    ''' <summary>応答の SourceId_Kbn(周期通信のトレンドと、データ設定後の読み直し)</summary>
    Private Enum SourceKbn
        ''' <summary>
        ''' SourceId_Kbn is the comm type value plus 5. UpdateMonitorData redraws the trend for
        ''' Specified_Tr while tuning, and for Local it skips the bar graph and leaves the SP, PV
        ''' and output labels as they are.
        ''' </summary>
        Specified_Tr = MonitorCommTypes.CommCycle + 5
        Local = MonitorCommTypes.DataSetWindowClose + 5
    End Enum

    ''' <summary>ループ番号(TuningData.LoopNum)</summary>
    Private Enum LoopNum
        ''' <summary>
        ''' These values also index the two-element per-loop arrays such as RL, AutoTuning and
        ''' ScaleMin.
        ''' </summary>
        LoopFirst = 0
        LoopSecond = 1
    End Enum
#End Region

#Region "トレンド固定項目の列"
    ''' <summary>
    ''' トレンドデータの固定項目(KoteiGrid_UP / KoteiGrid_UT)の列名。CSV のヘッダーと同じ並び。
    ''' </summary>
    Private Class KoteiGrid_UP
        ''' <summary>
        ''' The UP list has 22 columns. The UT list below has 21 and starts with SPNO_L1, SP_L1 and
        ''' SP_L2 in place of the program, segment and LSP columns.
        ''' </summary>
        Public Shared ReadOnly KoteiGridUP As New List(Of String)(New String() {
            "PROG_PTNO", "SEGNO", "LSP_L1", "LSP_L2", "PIDNO_L1", "P_L1", "I_L1", "D_L1", "Pc_L1", "Ic_L1", "Dc_L1",
            "PIDNO_L2", "P_L2", "I_L2", "D_L2", "Pc_L2", "Ic_L2", "Dc_L2", "MOUT_L1", "MOUTC_L1", "MOUT_L2", "MOUTC_L2"})
        Public Shared ReadOnly KoteiGridUT As New List(Of String)(New String() {
            "SPNO_L1", "SP_L1", "SP_L2", "PIDNO_L1", "P_L1", "I_L1", "D_L1", "Pc_L1", "Ic_L1", "Dc_L1",
            "PIDNO_L2", "P_L2", "I_L2", "D_L2", "Pc_L2", "Ic_L2", "Dc_L2", "MOUT_L1", "MOUTC_L1", "MOUT_L2", "MOUTC_L2"})

        ''' <summary>列を探すキー名の照合</summary>
        Public Class KoteiGrid_UTUP
            ''' <summary>探すパラメータのキー名(例 PNO_P_L1_P3 は列 P_L1)</summary>
            Public Shared ParaName As String

            ''' <summary>
            ''' Both functions are identical one-argument predicates that compare against the shared
            ''' ParaName, so ParaName must be set before each search.
            ''' </summary>
            Public Shared Function FindUPParaName(ByVal column As String) As Boolean
                Return column = ColumnName(ParaName)
            End Function

            Public Shared Function FindUTParaName(ByVal column As String) As Boolean
                Return column = ColumnName(ParaName)
            End Function

            ''' <summary>キー名から "PNO_" と PID/SP 番号(_P3, _S1)を除いた列名</summary>
            Private Shared Function ColumnName(ByVal keyName As String) As String
                ' The PNO_ prefix and a trailing _P or _S number are stripped, e.g. PNO_P_L1_P3
                ' gives P_L1, PNO_SP_L1_S1 gives SP_L1 and PNO_PIDNO_L1 gives PIDNO_L1. A key
                ' without PNO_ comes back unchanged, and Nothing becomes an empty string.
                Return System.Text.RegularExpressions.Regex.Replace(If(keyName, String.Empty), "^PNO_(.*?)(_[PS][0-9]+)?$", "$1")
            End Function
        End Class
    End Class
#End Region

#Region "破棄"
    ''' <summary>フォームの部品(通信タイマーなど)を破棄し、アイドル時の処理を外す</summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                ' Application.Idle is a shared event, so the handler must be removed, or the
                ' application keeps calling Application_Idle on this form after it is disposed.
                RemoveHandler Application.Idle, AddressOf Application_Idle
                If components IsNot Nothing Then components.Dispose()
            End If
        Finally
            ' Finally makes sure the base class is disposed even if disposing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region

#Region "トレンド描画"
    ''' <summary>
    ''' トレンドを描く。True は最新の1区間を描き足し、False は表示範囲(DataLeftCount 以降)を全て描き直す。
    ''' 表示中(チェックあり)の項目を、ループのスケール(getLoopIndex)で PointSet した点を結んで描く。
    ''' </summary>
    Private Sub drawPictGraph(ByVal AddLast As Boolean)
        ' Drawing goes into the bitmap held in Image; with no bitmap there is nothing to draw on.
        If PictureBoxArea.Image Is Nothing Then Exit Sub
        ' The newest row is DataCount - Minus, e.g. DataCount 10 and Minus 1 give last 9, so with
        ' AddLast only the segment from row 8 to row 9 is drawn.
        Dim last As Integer = DataCount - Minus
        Dim first As Integer = DataLeftCount
        If AddLast Then first = last - 1
        ' This keeps i - 1 from going below zero. When last is not above first, the inner loop
        ' draws nothing.
        If first < 0 Then first = 0
        Using g As Graphics = Graphics.FromImage(PictureBoxArea.Image)
            For t As Integer = 0 To TrendDegital.Length - 1
                If TrendDegital(t).Enabled AndAlso TrendDegital(t).TrendCheck Then
                    Dim scaleNo As Integer = getLoopIndex(TrendDegital(t).LoopString)
                    Using p As New Pen(TrendDegital(t).TrendColor)
                        For i As Integer = first + 1 To last
                            Dim a As String = TrendData(i - 1).GetData(t)
                            Dim b As String = TrendData(i).GetData(t)
                            ' An empty value marks a missing sample, and any segment that touches
                            ' one is skipped, leaving a gap in the line.
                            If Not String.IsNullOrEmpty(a) AndAlso Not String.IsNullOrEmpty(b) Then
                                g.DrawLine(p, PointSet(TrendData(i - 1).GetTime, CSng(a), scaleNo), PointSet(TrendData(i).GetTime, CSng(b), scaleNo))
                            End If
                        Next
                    End Using
                End If
            Next
        End Using
    End Sub
#End Region

End Class

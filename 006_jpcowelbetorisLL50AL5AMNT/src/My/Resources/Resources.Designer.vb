Option Strict On
Option Explicit On

Namespace My.Resources

    '''<summary>
    '''  Strongly typed access to the strings of Resources.resx.
    '''</summary>
    <Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("jp.co.welbetor.is.LL50A.L5A_MNT.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property CSVAddress() As String
            Get
                Return ResourceManager.GetString("CSVAddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVColor() As String
            Get
                Return ResourceManager.GetString("CSVColor", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVControlMode() As String
            Get
                Return ResourceManager.GetString("CSVControlMode", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVControlType() As String
            Get
                Return ResourceManager.GetString("CSVControlType", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVData() As String
            Get
                Return ResourceManager.GetString("CSVData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVDate() As String
            Get
                Return ResourceManager.GetString("CSVDate", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVLoop() As String
            Get
                Return ResourceManager.GetString("CSVLoop", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVLoopNo() As String
            Get
                Return ResourceManager.GetString("CSVLoopNo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVModel() As String
            Get
                Return ResourceManager.GetString("CSVModel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVNeptune() As String
            Get
                Return ResourceManager.GetString("CSVNeptune", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVScaleMax() As String
            Get
                Return ResourceManager.GetString("CSVScaleMax", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVScaleMin() As String
            Get
                Return ResourceManager.GetString("CSVScaleMin", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVScalePoint() As String
            Get
                Return ResourceManager.GetString("CSVScalePoint", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVSerialAddress() As String
            Get
                Return ResourceManager.GetString("CSVSerialAddress", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVTime() As String
            Get
                Return ResourceManager.GetString("CSVTime", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVTitle() As String
            Get
                Return ResourceManager.GetString("CSVTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVTrend() As String
            Get
                Return ResourceManager.GetString("CSVTrend", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVTrendData() As String
            Get
                Return ResourceManager.GetString("CSVTrendData", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVTrendInfo() As String
            Get
                Return ResourceManager.GetString("CSVTrendInfo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVTrendNo() As String
            Get
                Return ResourceManager.GetString("CSVTrendNo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSVUnit() As String
            Get
                Return ResourceManager.GetString("CSVUnit", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSV_CType_2P2L() As String
            Get
                Return ResourceManager.GetString("CSV_CType_2P2L", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSV_CType_IhiHirei() As String
            Get
                Return ResourceManager.GetString("CSV_CType_IhiHirei", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSV_CType_KanetuReikyaku() As String
            Get
                Return ResourceManager.GetString("CSV_CType_KanetuReikyaku", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CSV_CType_Normal() As String
            Get
                Return ResourceManager.GetString("CSV_CType_Normal", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CloseMsg_CSVFilter() As String
            Get
                Return ResourceManager.GetString("CloseMsg_CSVFilter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DataSetCancel() As String
            Get
                Return ResourceManager.GetString("DataSetCancel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DataSetOK() As String
            Get
                Return ResourceManager.GetString("DataSetOK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DataSetRange() As String
            Get
                Return ResourceManager.GetString("DataSetRange", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DataSetTitle() As String
            Get
                Return ResourceManager.GetString("DataSetTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_FormClosing() As String
            Get
                Return ResourceManager.GetString("MSG_N_FormClosing", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_INPUTERR() As String
            Get
                Return ResourceManager.GetString("MSG_N_INPUTERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_N_TrendSave() As String
            Get
                Return ResourceManager.GetString("MSG_N_TrendSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_BtnAllDel() As String
            Get
                Return ResourceManager.GetString("MSG_Q_BtnAllDel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegisterTitle() As String
            Get
                Return ResourceManager.GetString("RegisterTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SaveTitle() As String
            Get
                Return ResourceManager.GetString("SaveTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShowMode_10() As String
            Get
                Return ResourceManager.GetString("ShowMode_10", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ShowMode_16() As String
            Get
                Return ResourceManager.GetString("ShowMode_16", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TrendNo() As String
            Get
                Return ResourceManager.GetString("TrendNo", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TuningTitle() As String
            Get
                Return ResourceManager.GetString("TuningTitle", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property V_AT_ERR() As String
            Get
                Return ResourceManager.GetString("V_AT_ERR", resourceCulture)
            End Get
        End Property

    End Module
End Namespace

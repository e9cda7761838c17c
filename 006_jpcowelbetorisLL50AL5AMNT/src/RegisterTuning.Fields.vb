' Holds the shared state of the register tuning form: layout constants, text formats and loop
' names, plus the private fields for tuning parameters, trend and register display data, label
' arrays, communication commands and event timestamps. Every member is private and is used by the
' other parts of this partial form class.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.FST
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RegisterTuning
    Inherits System.Windows.Forms.Form

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' System.Timers.Timer raises Elapsed on a thread-pool thread unless SynchronizingObject is
    ''' set, so a handler that touches form controls must marshal to the UI thread.
    ''' </summary>
    Private _timer As System.Timers.Timer

#Region "定数宣言"
    Private Const RegisterMax As Integer = 24   'レジスタレコードの最大数(19+5)
    Private Const GraphScaleWidth As Integer = 110 '自動調整時のGraphのWidth
    Private Const RegisterMonitorHeight As Integer = 285   'レジスタモニタ表示時の高さ
    Private Const RegisterHeight As Integer = 350 '画面高さ(フォームデザイン上は400)
    Private Const TrendBlank As Integer = 5    'トレンド開始位置の空白
    Private Const DegitalSplit As Integer = 44
    Private Const TrendDataMax As Integer = 65000

    'ファイル保存の形式
    Private Const TimeFormat As String = "yyyy/MM/dd HH:mm:ss"
    ''' <summary>
    ''' In .NET custom formats "HH" is the 24-hour clock and "mm" is minutes, while "MM" is the
    ''' month, so a time of 2:05:09 PM renders as 14:05:09 here and as 14:05 with TimeFormat4.
    ''' </summary>
    Private Const TimeFormat2 As String = "HH:mm:ss"
    ''' <summary>
    ''' The "/" in a custom format is replaced by the current culture's date separator, so the saved
    ''' text can differ between machines unless an invariant culture is passed.
    ''' </summary>
    Private Const TimeFormat3 As String = "yyyy/MM/dd"
    Private Const TimeFormat4 As String = "HH:mm"

    Private Const TrendDataExt As String = "csv"
    Private Const FormatHex As String = "16"
    Private Const FormatDecimal As String = "10"
    Private Const Percent As String = "%"
    ''' <summary>
    ''' カンマ
    ''' </summary>
    Private Const Comma As String = ","

    Private Const OutputP As String = "P"

    Private Const UT3_A As String = "UT3?A"
    Private Const UT5_A As String = "UT5?A"
    Private Const UP3_A As String = "UP3?A"
    Private Const UT7_A As String = "UT7?A"

    ''' <summary>
    ''' Includes the leading dot, unlike TrendDataExt, so the two cannot be swapped when building or
    ''' comparing file names.
    ''' </summary>
    Private Const Extension As String = ".csv"
    Private Const Name_MOUT_L1 As String = "MOUT_L1"
    Private Const Name_MOUTC_L1 As String = "MOUTC_L1"

    Private Const STRLOOP As String = "LOOP"

    Private Const Loop1 As String = "LOOP1"
    Private Const Loop2 As String = "LOOP2"

    ''' <summary>
    ''' Equals Loop1 &amp; Percent, that is "LOOP1" followed by "%", so changing either base
    ''' constant does not update this value.
    ''' </summary>
    Private Const LP1Percent As String = "LOOP1%"
    Private Const LP2Percent As String = "LOOP2%"


#End Region


#Region "プライベート変数"
    '
    'チューニング・モニタ
    '
    Private _myOwner As Base    ' 保持しているオーナーフォーム
    Private _DataSetWindow As DataSetWindow
    Private _IsShown As Boolean

    ''' <summary>
    ''' チューニング中か？
    ''' </summary>
    Private _isTuning As Boolean

    ''' <summary>
    ''' チューニングパラメータ
    ''' </summary>
    Private TuningData As IL5A_MNT.DataTuning

    ''' <summary>
    '''　トレンドデータ
    ''' </summary>
    Private TrendData() As IL5A_MNT.DataTrend   'Trenddataは2で表示する場合、アナログは１周期に3～4トレンドあるので、BoxのリストをVIEWで使用する
    Private RegisterData_Kotei() As IL5A_MNT.DataRegister   'レジスタの結果表示データ(2行分)
    Private RegisterDataKoteiCount As Integer   'レジスタの結果表示データ(2行分)
    Private RegisterData_Move() As IL5A_MNT.DataRegister   'レジスタの結果表示データ(10行分)
    Private RegisterDataMoveCount As Integer  'レジスタの結果表示データ(10行分)

    Private TrendDegital() As TrendData

    Private _TrendBrushes() As System.Drawing.Brush
    ''' <summary>
    ''' A non-generic Hashtable stores keys and values as Object, so lookups need a cast and a
    ''' missing key returns Nothing instead of throwing.
    ''' </summary>
    Private TrendKeyIndexHash As System.Collections.Hashtable


    'ラベルアレー
    Private _lbl()() As System.Windows.Forms.Label
    Private _lblTime() As System.Windows.Forms.Label

    ''' <summary>
    ''' データのカウント
    ''' </summary>
    Private DataCount As Integer
    Private DataLeftCount As Integer    'Leftは入れたらIndexをひとつずらす　@Indexは1～

    ''' <summary>
    '''　使用パラメータファイル
    ''' </summary>
    Private _USE_PARA_VER As String           '使用パラメータファイル

    Private CommCycleCommandCount As Integer
    Private CommCycleCommandTrend() As String
    Private CommCycleCommandKotei() As String

    Private CommCount As Integer

    'ファイル保存関連
    Private _DataSetWindow_IsRun As Boolean
    Private _ReturnDataset As String

    Private DPParam() As DPList     'トレンドでモニタしているDPのパラメータリスト
    Private Minus As Integer        'トレンドの最大数は8,レジスタはDPが決まっている　よって,Kマイナス基盤　分で-Pを作成
    Private DPHash As System.Collections.Hashtable      'トレンドの最大数は8,レジスタはDPが決まっている　よって,Kマイナス基盤　分で-Pを作成


    Private param() As TS_PARAMETER_TABLE
    Private _CommExecType() As CommExecType
    Private CommRequest As uCommRequest

    'コントロール集
    Private GraphTime As GraphTimeStruct

    '次のページ表示時間(X軸のデータ数)
    Private NextTime As DateTime

    '更新終了フラグ
    Private RecComplete As Boolean
    '最大化復元フラグ
    Private MaxResizeFlg As Boolean

    Private _ActivateWindow As Boolean

    ''' <summary>
    ''' Date fields start at Date.MinValue until assigned, which any elapsed-time comparison against
    ''' them has to allow for.
    ''' </summary>
    Private TimeMoveMode As Date
    Private TimeCAM As Date
    Private TimeAutoMan As Date
    Private TimeRemoteLocal As Date
    Private TimeAutoTuning As Date
    Private TimeValve As Date
    Private TimeDataSetWindow As Date

    Private PreData As PreviewData

    Private PID_L1StartNum As Integer
    Private PID_L2StartNum As Integer
#End Region

#Region "イベント"
#End Region

End Class

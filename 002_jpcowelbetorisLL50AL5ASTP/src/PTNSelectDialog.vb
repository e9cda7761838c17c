' Runs a modal pattern-selection dialog with a left (tool) side and a right side, each made of a
' model grid, a parameter grid, a pattern grid with a check column and a remaining-segment grid. A
' caller fills the parameter, segment-array, host, owner, version and hashtable properties, then
' calls the ShowDialog overload with a PatternSelectType. Load builds only the sides that type
' needs, and InitForm sets captions, read-only rows, single-tick handlers and button-enable
' handlers. The execute button runs that type's checks: base-parameter agreement, segment capacity
' and overwrite questions. It closes with OK only when they pass, and the overload then hands
' every row's tick state back through its ByRef lists.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports System.Windows.Forms.VisualStyles

Partial Public Class PTNSelectDialog
    '<summary>
    'PatternSelectDialog初期表示区分用のEnum
    '</summary>
    Public Enum DrawForm
        ''' <summary>
        ''' Layout that InitForm applies. AandB keeps both sides and requires a tick on each side
        ''' before the button is enabled. AOnry narrows the form to the left side. BOnry collapses
        ''' the splitter so only the right side shows. None leaves the layout and the enable
        ''' handlers untouched.
        ''' </summary>
        None = 0
        AandB = 1
        AOnry = 2
        BOnry = 3
    End Enum
    '<summary>
    'チェックデータ制御用のEnum
    '</summary>
    Public Enum Checkdata
        ''' <summary>
        ''' Read-only mode that InitForm passes on for one pattern grid. Yes makes rows holding
        ''' segments editable and empty rows read-only, No does the reverse, and None leaves the
        ''' rows as they are.
        ''' </summary>
        None = 0
        Yes = 1
        No = 2
    End Enum

    ''' <summary>
    ''' Position names for a base parameter's KeyNames array. The literal indexes this file passes
    ''' to KeyNames follow the same numbering, for example 11 for the zone row, 3 for the
    ''' segment-type row and 2 for the version used by the right model grid.
    ''' </summary>
    Public Enum ENum_BaseParameter
        SYS_MODEL = 0
        SYS_PROG = 1
        PARA_VER = 2
        PROG_SEGT = 3
        PV_DP_L1 = 4
        PV_RH_L1 = 5
        PV_RL_L1 = 6
        PV_DP_L2 = 7
        PV_RH_L2 = 8
        PV_RL_L2 = 9
        PRG_PTN2_TRA = 10
        ZON_L1 = 11
        PROG_TMU = 12
    End Enum

    ''' <summary>
    ''' Right-side base parameter, exposed as tempBaseParameter. It fills the B model and parameter
    ''' grids and is passed as the first argument of most CheckBaseParameter calls.
    ''' </summary>
    Private _baseParam As IL5A_STP.BaseParameter
    ''' <summary>
    ''' Left-side base parameter, exposed as ToolBaseParameter. It fills the A grids and is the tool
    ''' side in every base-parameter check made by the execute button.
    ''' </summary>
    Private _toolParam As IL5A_STP.BaseParameter
    Private _host As L5A_MNG.IL5A_Host
    Private _myOwner As Base
    ''' <summary>
    ''' Backing store of PARA_VER, the version string handed to nearly every host parameter lookup.
    ''' ALL_FILEREAD also passes it directly as the tool-side version to CheckParameterVersion.
    ''' </summary>
    Private _dllVersion As String
    ''' <summary>
    ''' ダイアログの呼び出し元で使用されているパターンファイル選択のメソッドに対応するEnum
    ''' </summary>
    ''' <remarks></remarks>
    Private _opentype As L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType
    ''' <summary>
    ''' データグリッドＢに表示する(残り(適用)セグメント数を表す数値。通常表示では-1で与える。
    ''' </summary>
    ''' <remarks></remarks>
    Private _NokoriSeg As Integer
    ''' <summary>
    ''' ツール側セグメントデータ
    ''' </summary>
    ''' <remarks></remarks>
    Private _toolsegdata As IL5A_STP.PatternSelectData()
    ''' <summary>
    ''' HXS側セグメントデータ
    ''' </summary>
    ''' <remarks></remarks>
    Private _hxssegdata As IL5A_STP.PatternSelectData()
    ''' <summary>
    ''' PTN番号置換キーワード
    ''' </summary>
    ''' <remarks></remarks>
    Private Const PTNNO As String = "@PTNNO@"

    ''' <summary>
    ''' Keyed by one-based pattern number. setErrorList reads the entry for a failing pattern into
    ''' the fourth column of an error row, so the table needs an entry for every pattern
    ''' ALL_FILEREAD may reject.
    ''' </summary>
    Private _HashTable As Hashtable
    ''' <summary>
    ''' PTN番号置換データ作成用のハッシュテーブル
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property HASHTable() As Hashtable
        Set(ByVal value As Hashtable)
            _HashTable = value
        End Set
        Get
            Return _HashTable
        End Get
    End Property
    ''' <summary>
    '''デザイナーコードに表示可能な状態であるL5A_Hostをセットするプロパティ　
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Host() As L5A_MNG.IL5A_Host
        Set(ByVal value As L5A_MNG.IL5A_Host)
            _host = value
        End Set
        Get
            Return _host
        End Get
    End Property
    ''' <summary>
    ''' ベースデータ構造体の値を参照、設定する
    ''' </summary>
    Public Property tempBaseParameter() As IL5A_STP.BaseParameter
        Set(ByVal value As IL5A_STP.BaseParameter)
            _baseParam = value
        End Set
        Get
            Return _baseParam
        End Get
    End Property

    ''' <summary>
    ''' Left-side parameters. createDataGridViewModel and createDataGridViewPAR read them for the A
    ''' grids, and ButtonExec_Click passes them as the tool side of each base-parameter check.
    ''' </summary>
    Public Property ToolBaseParameter() As IL5A_STP.BaseParameter
        Set(ByVal value As IL5A_STP.BaseParameter)
            _toolParam = value
        End Set
        Get
            Return _toolParam
        End Get
    End Property

    ''' <summary>
    ''' ツール側セグメントデータセッター・ゲッター
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ToolSegData() As IL5A_STP.PatternSelectData()
        Set(ByVal value As IL5A_STP.PatternSelectData())
            ' Must be set before the dialog loads. createDataGridViewPTN adds one left row per
            ' element, and row index i is later treated as pattern number i + 1.
            _toolsegdata = value
        End Set
        Get
            Return _toolsegdata
        End Get
    End Property

    ''' <summary>
    ''' HXS側セグメントデータセッター・ゲッター
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property HXSSegData() As IL5A_STP.PatternSelectData()
        Set(ByVal value As IL5A_STP.PatternSelectData())
            ' Needed whenever the right side is built. Besides filling the B rows, Load,
            ' ButtonExec_Click and CheckExistSeg index it by right row number, so its length is
            ' expected to match the right grid.
            _hxssegdata = value
        End Set
        Get
            Return _hxssegdata
        End Get
    End Property
    ''' <summary>
    ''' ダイアログを呼び出した側のフォームオブジェクト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property MyOwner() As Base
        Set(ByVal value As Base)
            ' Owner whose Host, CheckOneSegNum, CheckOnePatternSegNum, ChangeDecimalPointByTemp
            ' and L5A_StepData members this dialog calls. It must be set before ShowDialog,
            ' because Load already uses it.
            _myOwner = value
        End Set
        Get
            Return _myOwner
        End Get
    End Property
    ''' <summary>
    ''' PARAMETERのバージョンを表す文字列
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PARA_VER() As String
        Set(ByVal value As String)
            _dllVersion = value
        End Set
        Get
            Return _dllVersion
        End Get
    End Property

    ''' <summary>
    '''　データグリッドビューの共通設定を記述するプライベートメソッド
    ''' </summary>
    ''' <param name="DataGridView">対象のDataGridView</param>
    ''' <remarks></remarks>
    Private Sub DataGridViewDefaultSetting(ByVal DataGridView As DataGridView)
        ' Applied to every grid before the type-specific builders run. Those builders then
        ' override some of these settings; for example, createDataGridViewPTN turns column fill
        ' off and sets fixed widths.
        With DataGridView
            ' '列幅を、フレームの実際の幅に合わせる。
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
            '１つのセルのみ選択可能（０）、行を選択可能（１）
            .MultiSelect = False
            '行を選択可能（１）、セルを選択可能（０）
            .SelectionMode = DataGridViewSelectionMode.CellSelect
            '行の追加は不可能
            .AllowUserToAddRows = False
            '行の削除は不可能
            .AllowUserToDeleteRows = False
            '行の大きさの変更は不可
            .AllowUserToResizeRows = False
            'Tabでデータグリッドから出る
            .StandardTab = True
            'セル選択時変更無
            .DefaultCellStyle.SelectionBackColor = .DefaultCellStyle.BackColor
            .DefaultCellStyle.SelectionForeColor = .DefaultCellStyle.ForeColor
        End With
    End Sub

    ''' <summary>
    ''' 親コントロール直下にあるグリッドビューに共通の設定を行うプライベートメソッド。
    ''' </summary>
    ''' <param name="ParentControl">検索対象の親コントロール</param>
    ''' <remarks></remarks>
    Private Sub setDataGridViewDefaultSetting(ByVal ParentControl As Control)
        ' Only the direct children of ParentControl are visited. A grid placed inside another
        ' container within the group box does not receive these defaults.
        Dim ctrl As Control
        '子コントロールコレクションを元にコントロールを列挙
        For Each ctrl In ParentControl.Controls
            'DataGridViewだったら設定
            If TypeOf ctrl Is DataGridView Then
                DataGridViewDefaultSetting(ctrl)
            End If
        Next ctrl
    End Sub

    ''' <summary>
    ''' モデル製version用のデータグリッドビューを設定するプライベートメソッド
    ''' </summary>
    ''' <param name="SetDataGridView">対象のデータグリッドビュー</param>
    ''' <remarks></remarks>
    Private Sub createDataGridViewModel(ByVal SetDataGridView As DataGridView)
        ' Builds a one-column grid with two rows, the model name and the program option. It reads
        ' the left parameters for DataGridViewModel_A and the right parameters for any other grid.
        ' The left side resolves texts with the dialog's PARA_VER, while the right side uses the
        ' version stored in its own KeyNames(2) entry, so each side is shown under its own
        ' parameter version.
        Dim column As DataGridViewTextBoxColumn
        Dim iParameter As Integer
        Dim iValue As Integer
        Dim par_value As String
        Dim setParaver As String
        Dim iParaNo As Integer
        Dim iParaValue As Integer
        Dim ApoptionString As String

        With SetDataGridView
            .ColumnHeadersVisible = False
            ' Row headers take half the width because they carry the labels; the single value
            ' column fills the rest.
            .RowHeadersWidth = .Width \ 2
            column = New DataGridViewTextBoxColumn()
            .Columns.Add(column)

            ' Rows.Add(2) creates exactly rows 0 and 1, and the index-based writes below depend on
            ' that count.
            .Rows.Add(2)
            .Rows(0).HeaderCell.Value = My.Resources.HEADER_MODEL
            .Rows(1).HeaderCell.Value = My.Resources.HEADER_APOPT

            ' Equals identifies which designer grid was passed; any grid other than
            ' DataGridViewModel_A takes the right-side branch.
            If SetDataGridView.Equals(Me.DataGridViewModel_A) Then

                .Rows(0).Cells(0).Value = _
                Host.GetSelectionNameByKeyName(ToolBaseParameter.KeyNames(0), _
                CInt(ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(0)).ParaData))

                par_value = ""
                ' The name lookup writes into the KeyNames(1) entry's paramNo. The number and the
                ' stored value are then read from that entry, and PAR_GetDispSelection turns them
                ' into the option text placed in row 1.
                Call MyOwner.Host.PAR_GetParameterNoByName("PNO_SYS_PROG", _
                                                           ToolBaseParameter.Parameter _
                                                            (ToolBaseParameter.KeyNames(1)).paramNo, Me.PARA_VER)
                iParameter = ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(1)).paramNo
                iValue = ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(1)).ParaData
                Call MyOwner.Host.PAR_GetDispSelection(iParameter, iValue, 0, par_value, Me.PARA_VER)
                .Rows(1).Cells(0).Value = par_value


            Else
                .Rows(0).Cells(0).Value = _
                Host.GetSelectionNameByKeyName(tempBaseParameter.KeyNames(0), _
                CInt(tempBaseParameter.Parameter(tempBaseParameter.KeyNames(0)).ParaData))

                ApoptionString = ""
                ' The right side's own version string from KeyNames(2) replaces PARA_VER in both
                ' host calls on this side.
                setParaver = CStr(tempBaseParameter.Parameter(tempBaseParameter.KeyNames(2)).ParaData)
                Call MyOwner.Host.PAR_GetParameterNoByName("PNO_SYS_PROG", tempBaseParameter.Parameter _
                (tempBaseParameter.KeyNames(1)).paramNo, setParaver)

                iParaNo = tempBaseParameter.Parameter(tempBaseParameter.KeyNames(1)).paramNo
                iParaValue = tempBaseParameter.Parameter(tempBaseParameter.KeyNames(1)).ParaData
                Call MyOwner.Host.PAR_GetDispSelection(iParaNo, iParaValue, 0, ApoptionString, setParaver)
                .Rows(1).Cells(0).Value = ApoptionString

            End If


        End With

    End Sub

    ''' <summary>
    ''' モデルがUP5000系かどうかのチェック
    ''' </summary>
    ''' <param name="iModel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkUP5x(ByVal iModel As Integer) As Boolean
        ' True only for model codes 6 and 7; every other code, including 8 and 9, gives False.
        Dim bUP5x As Boolean = False
        If iModel = 6 Or iModel = 7 Then bUP5x = True
        Return bUP5x
    End Function

    ''' <summary>
    ''' モデルがUP3000系かどうかのチェック
    ''' </summary>
    ''' <param name="iModel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkUP3x(ByVal iModel As Integer) As Boolean
        ' True only for model codes 8 and 9. createDataGridViewPAR uses it to show the
        ' AP_OPT_NOTHING resource text in row 3 instead of looking that option up.
        Dim bUP5x As Boolean = False
        If iModel = 8 Or iModel = 9 Then bUP5x = True
        Return bUP5x
    End Function

    ''' <summary>
    ''' パラメータ設定用のデータグリッドビューを設定するプライベートメソッド
    ''' </summary>
    ''' <param name="SetDataGridView">対象のデータグリッドビュー</param>
    ''' <remarks></remarks>
    Private Sub createDataGridViewPAR(ByVal SetDataGridView As DataGridView)

        ' Fills a ten-row read-only grid. Rows 0 to 3 hold selection texts for zone, segment type,
        ' time unit and the second-pattern option. Rows 4 to 6 hold the first range's high, low
        ' and decimal point, and rows 7 to 9 the same for the second range. Headers come from the
        ' host's parameter details; values come from the left parameters for DataGridViewPAR_A and
        ' from the right parameters otherwise.
        Dim column As DataGridViewTextBoxColumn
        Dim paraName As String
        Dim paramNo() As Integer
        Dim KeyName() As String

        With SetDataGridView
            .TopLeftHeaderCell.Value = My.Resources.HEADER_PARAMETER
            .RowHeadersWidth = .Width \ 2
            column = New DataGridViewTextBoxColumn()
            column.HeaderText = My.Resources.HEADER_VALUE
            .Columns.Add(column)
        End With

        ' KeyName and paramNo run in parallel, with entry ii of each belonging to row ii. Adding a
        ' row means extending both arrays, the ReDim bound and the Rows.Add count together.
        KeyName = New String() {"PNO_ZON_L1", "PNO_PROG_SEGT", "PNO_PROG_TMU", "PNO_PRG_PTN2_TRA", _
                                "PNO_PV_RH_L1", "PNO_PV_RL_L1", "PNO_PV_DP_L1", "PNO_PV_RH_L2", "PNO_PV_RL_L2", "PNO_PV_DP_L2"}
        'パラメータ名から変数のパラメータNo.を取得する.
        ReDim paramNo(9)
        Call MyOwner.Host.PAR_GetParameterNoByName("PNO_ZON_L1", paramNo(0), Me.PARA_VER)
        Call MyOwner.Host.PAR_GetParameterNoByName("PNO_PROG_SEGT", paramNo(1), Me.PARA_VER)
        Call MyOwner.Host.PAR_GetParameterNoByName("PNO_PROG_TMU", paramNo(2), Me.PARA_VER)
        Call MyOwner.Host.PAR_GetParameterNoByName("PNO_PRG_PTN2_TRA", paramNo(3), Me.PARA_VER)
        Call MyOwner.Host.PAR_GetParameterNoByName("PNO_PV_RH_L1", paramNo(4), Me.PARA_VER)
        Call MyOwner.Host.PAR_GetParameterNoByName("PNO_PV_RL_L1", paramNo(5), Me.PARA_VER)
        Call MyOwner.Host.PAR_GetParameterNoByName("PNO_PV_DP_L1", paramNo(6), Me.PARA_VER)
        'パラメータ名から変数のパラメータNo.を取得する.
        Call MyOwner.Host.PAR_GetParameterNoByName("PNO_PV_RH_L2", paramNo(7), Me.PARA_VER)
        Call MyOwner.Host.PAR_GetParameterNoByName("PNO_PV_RL_L2", paramNo(8), Me.PARA_VER)
        Call MyOwner.Host.PAR_GetParameterNoByName("PNO_PV_DP_L2", paramNo(9), Me.PARA_VER)
        With SetDataGridView
            ' The count of 10 must equal UBound(paramNo) + 1, because the loop writes a header
            ' into each of rows 0 to 9.
            .Rows.Add(10)
            Dim wrkstr As String = ""

            For ii As Integer = 0 To UBound(paramNo)
                'パラメータNoから各に必要なデータを取得する
                Call MyOwner.Host.PAR_GetParameterNoByName(KeyName(ii), paramNo(ii), Me.PARA_VER)
                Dim deviceNo As String = ""
                Dim defaultData As String = ""
                Dim unit As String = ""
                Dim paraKeyName As String = ""
                paraName = ""
                Dim MinData As Double = 0
                Dim MaxData As Double = 0
                Dim DecimalPoint As Integer = 0
                Dim StoreSystem As Integer = 0
                Dim StoreDevice As Integer = 0
                Dim StoreVariable As Integer = 0
                Dim ModBusAddress As Integer = 0
                Dim ModBusBit As Integer = 0
                Dim WrtProperty As Integer = 0
                Dim ScreenNumber As Integer = 0
                Dim ItemNumber As Integer = 0
                ' Only the first output, wrkstr, is used here, as the row header text; the host
                ' fills the other outputs and they are discarded.
                Call MyOwner.Host.PAR_GetParameterDetails(paramNo(ii), wrkstr, deviceNo, defaultData, unit, _
                                           paraKeyName, paraName, MinData, MaxData, DecimalPoint, StoreSystem, _
                                           StoreDevice, StoreVariable, ModBusAddress, ModBusBit, WrtProperty, _
                                           ScreenNumber, ItemNumber, Me.PARA_VER)
                'キーネームからパラメータ名を取得する.
                .Rows(ii).HeaderCell.Value = wrkstr
            Next
            ' Comparing the grid being built with the A field selects the left parameter set; any
            ' other grid falls to the right-side branch.
            If .Equals(DataGridViewPAR_A) Then
                Dim disp_data As String = ""
                Dim outString As String = Nothing
                ' SelData is the stored value. PAR_GetDispSelection and PAR_GetSelectionName turn
                ' it into two strings, which GetSeletionDispString merges into the cell text. The
                ' same three calls repeat for rows 1, 2 and 3, using KeyNames 3, 12 and 10.
                Dim SelData As Integer = CInt(ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(11)).ParaData)
                Call MyOwner.Host.PAR_GetDispSelection(paramNo(0), SelData, 0, disp_data, Me.PARA_VER)
                Call MyOwner.Host.PAR_GetSelectionName(paramNo(0), SelData, outString, Nothing, Me.PARA_VER)
                .Rows(0).Cells(0).Value = LL50ACommon.GetSeletionDispString(outString, disp_data)
                SelData = CInt(ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(3)).ParaData)
                Call MyOwner.Host.PAR_GetDispSelection(paramNo(1), SelData, 0, disp_data, Me.PARA_VER)
                Call MyOwner.Host.PAR_GetSelectionName(paramNo(1), SelData, outString, Nothing, Me.PARA_VER)
                .Rows(1).Cells(0).Value = LL50ACommon.GetSeletionDispString(outString, disp_data)
                SelData = CInt(ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(12)).ParaData)
                Call MyOwner.Host.PAR_GetDispSelection(paramNo(2), SelData, 0, disp_data, Me.PARA_VER)
                Call MyOwner.Host.PAR_GetSelectionName(paramNo(2), SelData, outString, Nothing, Me.PARA_VER)
                .Rows(2).Cells(0).Value = LL50ACommon.GetSeletionDispString(outString, disp_data)
                ' The model code comes from KeyNames(0). For codes 8 and 9 the option in row 3 is
                ' not looked up, and a fixed resource text is shown instead.
                If checkUP3x(ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(0)).ParaData) Then
                    .Rows(3).Cells(0).Value = My.Resources.AP_OPT_NOTHING
                Else
                    SelData = CInt(ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(10)).ParaData)
                    Call MyOwner.Host.PAR_GetDispSelection(paramNo(3), SelData, 0, disp_data, Me.PARA_VER)
                    Call MyOwner.Host.PAR_GetSelectionName(paramNo(3), SelData, outString, Nothing, Me.PARA_VER)
                    .Rows(3).Cells(0).Value = LL50ACommon.GetSeletionDispString(outString, disp_data)
                End If

                'RH_L1 RL_L1
                .Rows(4).Cells(0).Value = Me.MyOwner.ChangeDecimalPointByTemp(ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(4)).ParaData, "PNO_PV_RH_L1", _
                                                                              ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(5)).ParaData, True, 1, 1)
                ' Rows 4 and 5 pass the DP_L1 value from KeyNames(4), together with the high or
                ' low from KeyNames 5 or 6, to the owner's ChangeDecimalPointByTemp, which returns
                ' the cell text. Row 6 passes that entry's ParaDecimalPoint together with its
                ' data.
                .Rows(5).Cells(0).Value = Me.MyOwner.ChangeDecimalPointByTemp(ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(4)).ParaData, "PNO_PV_RL_L1", _
                                                                              ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(6)).ParaData, True, 1, 1)
                .Rows(6).Cells(0).Value = Me.MyOwner.ChangeDecimalPointByTemp(ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(4)).ParaDecimalPoint, "PNO_PV_DP_L1", _
                                                                             ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(4)).ParaData, True, 1, 1)
                'RH_L2 RL_L2
                If ToolBaseParameter.Parameter("PNO_PRG_PTN2_TRA").ParaData.Equals("1") Then
                    ' Same formatting as rows 4 to 6, using the DP_L2 entry from KeyNames(7) with
                    ' the high and low from KeyNames 8 and 9. This runs only when PNO_PRG_PTN2_TRA
                    ' equals "1".
                    .Rows(7).Cells(0).Value = Me.MyOwner.ChangeDecimalPointByTemp(ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(7)).ParaData, "PNO_PV_RH_L2", _
                                                                                  ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(8)).ParaData, True, 1, 1)
                    .Rows(8).Cells(0).Value = Me.MyOwner.ChangeDecimalPointByTemp(ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(7)).ParaData, "PNO_PV_RL_L2", _
                                                                                  ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(9)).ParaData, True, 1, 1)
                    .Rows(9).Cells(0).Value = Me.MyOwner.ChangeDecimalPointByTemp(ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(7)).ParaDecimalPoint, "PNO_PV_DP_L2", _
                                                                                  ToolBaseParameter.Parameter(ToolBaseParameter.KeyNames(7)).ParaData, True, 1, 1)
                Else
                    ' When the second-pattern flag is anything other than "1", the second range is
                    ' not formatted and all three rows show a dash.
                    .Rows(7).Cells(0).Value = "-"
                    .Rows(8).Cells(0).Value = "-"
                    .Rows(9).Cells(0).Value = "-"
                End If
            Else
                ' Right-side branch with the same row layout as the left branch. Every value comes
                ' from tempBaseParameter, but the host calls still pass the dialog's PARA_VER.
                Dim disp_data As String = ""
                Dim outString As String = Nothing
                Dim SelData As Integer = CInt(tempBaseParameter.Parameter(tempBaseParameter.KeyNames(11)).ParaData)
                Call MyOwner.Host.PAR_GetDispSelection(paramNo(0), SelData, 0, disp_data, Me.PARA_VER)
                Call MyOwner.Host.PAR_GetSelectionName(paramNo(0), SelData, outString, Nothing, Me.PARA_VER)
                .Rows(0).Cells(0).Value = LL50ACommon.GetSeletionDispString(outString, disp_data)
                SelData = CInt(tempBaseParameter.Parameter(tempBaseParameter.KeyNames(3)).ParaData)
                Call MyOwner.Host.PAR_GetDispSelection(paramNo(1), SelData, 0, disp_data, Me.PARA_VER)
                Call MyOwner.Host.PAR_GetSelectionName(paramNo(1), SelData, outString, Nothing, Me.PARA_VER)
                .Rows(1).Cells(0).Value = LL50ACommon.GetSeletionDispString(outString, disp_data)
                SelData = CInt(tempBaseParameter.Parameter(tempBaseParameter.KeyNames(12)).ParaData)
                Call MyOwner.Host.PAR_GetDispSelection(paramNo(2), SelData, 0, disp_data, Me.PARA_VER)
                Call MyOwner.Host.PAR_GetSelectionName(paramNo(2), SelData, outString, Nothing, Me.PARA_VER)
                .Rows(2).Cells(0).Value = LL50ACommon.GetSeletionDispString(outString, disp_data)
                If checkUP3x(tempBaseParameter.Parameter(tempBaseParameter.KeyNames(0)).ParaData) Then
                    .Rows(3).Cells(0).Value = My.Resources.AP_OPT_NOTHING
                Else
                    SelData = CInt(tempBaseParameter.Parameter(tempBaseParameter.KeyNames(10)).ParaData)
                    Call MyOwner.Host.PAR_GetDispSelection(paramNo(3), SelData, 0, disp_data, Me.PARA_VER)
                    Call MyOwner.Host.PAR_GetSelectionName(paramNo(3), SelData, outString, Nothing, Me.PARA_VER)
                    .Rows(3).Cells(0).Value = LL50ACommon.GetSeletionDispString(outString, disp_data)
                End If

                'RH_L1 RL_L1
                .Rows(4).Cells(0).Value = Me.MyOwner.ChangeDecimalPointByTemp(tempBaseParameter.Parameter(tempBaseParameter.KeyNames(4)).ParaData, "PNO_PV_RH_L1", _
                                                                              tempBaseParameter.Parameter(tempBaseParameter.KeyNames(5)).ParaData, True, 1, 1)
                ' As on the left side, the first range's high and low are formatted with the DP_L1
                ' value taken from KeyNames(4).
                .Rows(5).Cells(0).Value = Me.MyOwner.ChangeDecimalPointByTemp(tempBaseParameter.Parameter(tempBaseParameter.KeyNames(4)).ParaData, "PNO_PV_RL_L1", _
                                                                              tempBaseParameter.Parameter(tempBaseParameter.KeyNames(6)).ParaData, True, 1, 1)
                .Rows(6).Cells(0).Value = Me.MyOwner.ChangeDecimalPointByTemp(tempBaseParameter.Parameter(tempBaseParameter.KeyNames(4)).ParaDecimalPoint, "PNO_PV_DP_L1", _
                                                                             tempBaseParameter.Parameter(tempBaseParameter.KeyNames(4)).ParaData, True, 1, 1)
                'RH_L2 RL_L2
                If tempBaseParameter.Parameter("PNO_PRG_PTN2_TRA").ParaData.Equals("1") Then
                    .Rows(7).Cells(0).Value = Me.MyOwner.ChangeDecimalPointByTemp(tempBaseParameter.Parameter(tempBaseParameter.KeyNames(7)).ParaData, "PNO_PV_RH_L2", _
                                                                                  tempBaseParameter.Parameter(tempBaseParameter.KeyNames(8)).ParaData, True, 1, 1)
                    .Rows(8).Cells(0).Value = Me.MyOwner.ChangeDecimalPointByTemp(tempBaseParameter.Parameter(tempBaseParameter.KeyNames(7)).ParaData, "PNO_PV_RL_L2", _
                                                                                  tempBaseParameter.Parameter(tempBaseParameter.KeyNames(9)).ParaData, True, 1, 1)
                    .Rows(9).Cells(0).Value = Me.MyOwner.ChangeDecimalPointByTemp(tempBaseParameter.Parameter(tempBaseParameter.KeyNames(7)).ParaDecimalPoint, "PNO_PV_DP_L2", _
                                                                                  tempBaseParameter.Parameter(tempBaseParameter.KeyNames(7)).ParaData, True, 1, 1)
                Else
                    .Rows(7).Cells(0).Value = "-"
                    .Rows(8).Cells(0).Value = "-"
                    .Rows(9).Cells(0).Value = "-"
                End If

            End If


            ' Set last, so none of the value cells written above can be edited.
            .ReadOnly = True
        End With

    End Sub

    ''' <summary>
    '''　パターンテーブル設定用のグリッドビューの表示を設定するプライベートメソッド
    ''' </summary>
    ''' <param name="DataGridView">対象のDataGridView</param>
    ''' <remarks></remarks>
    Private Sub createDataGridViewPTN(ByVal DataGridView As DataGridView)

        ' Builds the pattern grid with three columns whose indexes the rest of the dialog relies
        ' on: 0 is the tick box, 1 the pattern name and 2 the used segment count. Row ii
        ' represents pattern ii + 1, and its header shows that number.
        Dim columnCheck As DataGridViewCheckBoxColumn
        Dim columnText1, columnText2 As DataGridViewTextBoxColumn

        With DataGridView
            .ReadOnly = False
            ' Fill mode from the defaults is switched off so that the fixed widths below (20, 200
            ' and 72) take effect.
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
            .TopLeftHeaderCell.Value = My.Resources.HAEDER_PTNO
            .RowHeadersWidth = 50

            'テキストボックスの設定等をせずに、特定カラムのコントロールをチェックボックスに変更
            columnCheck = New DataGridViewCheckBoxColumn()
            columnCheck.HeaderText = My.Resources.HEADER_SELECTION
            columnCheck.ReadOnly = False
            columnCheck.Width = 20
            DataGridView.Columns.Add(columnCheck)


            columnText1 = New DataGridViewTextBoxColumn()
            columnText1.HeaderText = My.Resources.HEADER_PTNAME
            'ユニット情報の設定
            columnText1.ValueType = GetType(String) : columnText1.ReadOnly = True
            columnText1.Width = 200
            DataGridView.Columns.Add(columnText1)

            columnText2 = New _
             DataGridViewTextBoxColumn()
            columnText2.HeaderText = My.Resources.HEADER_USESEG
            'ユニット情報の設定
            columnText2.ValueType = GetType(Integer) : columnText2.ReadOnly = True
            columnText2.Width = 72
            columnText2.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            DataGridView.Columns.Add(columnText2)

            ' Only the left grid gets CheckBox_CheckedChanged, which keeps the all-select box in
            ' step with the row ticks.
            If DataGridView.Equals(DataGridViewPTN_A) Then
                ' An empty array gives an upper bound of -1, so no rows are added. ToolSegData has
                ' to be assigned before the dialog loads, since its Length is read here.
                Dim tdataLength As Integer = Me._toolsegdata.Length - 1
                For ii As Integer = 0 To tdataLength
                    .Rows.Add()
                    .Rows(ii).HeaderCell.Value = (ii + 1).ToString()
                    .Rows(ii).Cells(1).Value = Me._toolsegdata(ii).PatternName
                    .Rows(ii).Cells(2).Value = Me._toolsegdata(ii).SegNum
                Next
                AddHandler .CurrentCellDirtyStateChanged, AddressOf CheckBox_CheckedChanged
            Else
                Dim hdataLength As Integer = Me._hxssegdata.Length - 1
                For ii As Integer = 0 To hdataLength
                    .Rows.Add()
                    .Rows(ii).HeaderCell.Value = (ii + 1).ToString()
                    .Rows(ii).Cells(1).Value = Me.HXSSegData(ii).PatternName
                    .Rows(ii).Cells(2).Value = Me.HXSSegData(ii).SegNum
                Next
            End If

            ' For the two bulk transfer types, every row that holds segments starts ticked. For
            ' example, counts of 5, 0 and 3 tick the first and third rows and leave the second
            ' clear.
            If Me._opentype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.DOWNLOAD Or _
                Me._opentype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.UPLOAD Then
                'セグメントが存在するパターンをチェック状態にする。
                For jj As Integer = 0 To .RowCount - 1
                    If CInt(.Rows(jj).Cells(2).Value) > 0 Then
                        .Rows(jj).Cells(0).Value = True
                    End If
                Next
            End If

            ' These types hide the tick column. InitForm runs afterwards and sets the column's
            ' Visible again from its DrawCheckBox arguments, so InitForm's value is the one that
            ' remains.
            If Me._opentype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.DOWNLOAD Or _
               Me._opentype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.UPLOAD Or _
                Me._opentype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ALL_FILEREAD Or _
                Me._opentype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ALL_FILESAVE Or _
                 Me._opentype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PAINT Then
                'チェックボックス列を非表示にする。
                .Columns(0).Visible = False
            End If


        End With
    End Sub

    ''' <summary>
    ''' セグメントテーブル設定用のデータグリッドビューを設定するプライベートメソッド
    ''' </summary>
    ''' <param name="DataGridView">対象のDataGridView</param>
    ''' <remarks></remarks>
    Private Sub createDataGridViewSEG(ByVal DataGridView As DataGridView)

        ' Shows one read-only cell holding the remaining segment count. For the right grid, a
        ' caller-supplied count other than -1 is shown as given. Otherwise the count is the host's
        ' segment maximum minus the sum of column 2 of the matching pattern grid, so that pattern
        ' grid must already be built.
        Dim columnText1 As DataGridViewTextBoxColumn
        Dim tmpDataGridViewPTN As DataGridView
        With DataGridView
            'カラムヘッダーを非表示にする
            .ColumnHeadersVisible = False
            '行ヘッダー幅を制御する
            .RowHeadersWidth = .Width * 0.75

            'セグメントテーブルは空行
            columnText1 = New DataGridViewTextBoxColumn()
            DataGridView.Columns.Add(columnText1)
            .Rows.Add(1)
            .Rows(0).HeaderCell.Value = My.Resources.HEADER_ReSEG
            Dim usedSeg As Integer = 0
            ' Defaults to the right pattern grid and switches to the left one only when building
            ' DataGridViewSEG_A.
            tmpDataGridViewPTN = DataGridViewPTN_B
            If .Equals(DataGridViewSEG_B) And Me._NokoriSeg <> -1 Then
                .Rows(0).Cells(0).Value = Me._NokoriSeg
            Else
                ''データボタンはパターンテーブルの使用グリッドビューを検索する
                If .Equals(DataGridViewSEG_A) Then
                    tmpDataGridViewPTN = DataGridViewPTN_A
                End If

                ''パターンテーブルの使用セグメントの総数を取得
                For ii As Integer = 0 To tmpDataGridViewPTN.Rows.Count - 1
                    ' CInt of an empty cell gives 0, so rows without a count add nothing to the
                    ' sum.
                    usedSeg = usedSeg + CInt(tmpDataGridViewPTN(2, ii).Value)
                Next
                ' The name lookup below only turns PNO_PRG_SEG_MAX into a parameter number,
                ' reusing maxSeg to hold it. PAR_GetParameter then returns the maximum as text,
                ' which is parsed and reduced by the used count.
                Dim maxSeg As Integer = 0
                Dim wrkstr As String = ""
                ''セグメントの総数を取得
                Host.PAR_GetParameterNoByName("PNO_PRG_SEG_MAX", maxSeg, Me.PARA_VER)
                Host.PAR_GetParameter(maxSeg, wrkstr, Me.PARA_VER)
                ''残りの数を計算
                maxSeg = Integer.Parse(wrkstr) - usedSeg
                ' Clamped at zero. With a maximum of 100 and 120 segments used, the cell shows 0
                ' rather than -20; with 40 used, it shows 60.
                If maxSeg < 0 Then
                    maxSeg = 0
                End If
                .Rows(0).Cells(0).Value = maxSeg
            End If
            .Rows(0).Cells(0).ReadOnly = True
        End With


    End Sub

    ''' <summary>
    '''　データグリッドのReadonly制御を行うプライベートメソッド
    ''' </summary>
    ''' <param name="DataGridView">対象のデータグリッド</param>
    ''' <param name="Type">制御タイプ　Readonly=TRUEとする場合はTRUE。逆はFalse</param>
    ''' <remarks></remarks>
    Private Sub SetDataGridViewReadOnry(ByVal DataGridView As DataGridView, _
                                        ByVal Type As Boolean, _
                                        Optional ByVal list As List(Of Integer) = Nothing)
        ' Without a list, Type True makes rows with a non-zero column-2 count editable and empty
        ' rows read-only, and Type False does the reverse. An empty count cell converts to 0.
        If list Is Nothing Then
            For ii As Integer = 0 To DataGridView.Rows.Count - 1
                If Type Then '入力可として処理
                    If CInt(DataGridView(2, ii).Value()) <> 0 Then
                        DataGridView.Rows(ii).ReadOnly = False
                    Else
                        DataGridView.Rows(ii).ReadOnly = True
                    End If
                Else  '制御なしとして処理
                    If CInt(DataGridView(2, ii).Value()) <> 0 Then
                        DataGridView.Rows(ii).ReadOnly = True
                    Else
                        DataGridView.Rows(ii).ReadOnly = False
                    End If
                End If

            Next
        Else
            ' With a list, every row is locked first, and then only the listed one-based pattern
            ' numbers are unlocked. For example, {1, 3} unlocks rows 0 and 2.
            For ii As Integer = 0 To DataGridView.Rows.Count - 1
                DataGridView.Rows(ii).ReadOnly = True
            Next
            For ii As Integer = 0 To list.Count - 1
                DataGridView.Rows(list(ii) - 1).ReadOnly = False
            Next

        End If

    End Sub

    ''' <summary>
    '''　最大セグメント数を取得するプライベートメソッド
    ''' </summary>
    ''' <remarks></remarks>
    Private Function getMaxSegument() As Integer
        ' Picks a fixed maximum from the model code and PNO_SYS_PROG. Codes 8 and 9 give 40 when
        ' the program value is 1 and 20 otherwise. Codes 6 and 7 give 600 or 300 in the same way.
        ' Any other code returns 0.
        Dim rtrn As Integer = 0
        Select Case CInt(tempBaseParameter.Parameter("PNO_SYS_MODEL").ParaData)
            Case 8, 9 'UP3000系
                If CInt(tempBaseParameter.Parameter("PNO_SYS_PROG").ParaData) = 1 Then
                    rtrn = 40
                Else
                    rtrn = 20
                End If
            Case 6, 7 'UP5000系
                If CInt(tempBaseParameter.Parameter("PNO_SYS_PROG").ParaData) = 1 Then
                    rtrn = 600
                Else
                    rtrn = 300
                End If
        End Select
        Return rtrn
    End Function

    ''' <summary>
    ''' オーバーライドした表示(Dialog表示)
    ''' </summary>
    ''' <param name="PatternSelectOpenType">ダイアログの呼び出し元が利用しているパターン選択のメソッドのタイプ</param>
    ''' <param name="ToolPtn">ツールのパターン選択結果を受け取るためのByRefで渡されるList(Of Boolean))構造体 </param>
    ''' <param name="TempPtn">テンプのパターン選択結果を受け取るためのByRefで渡されるList(Of Boolean))構造体。省略可能</param>
    ''' <param name="NokoriSeg">データグリッドBに表示する残り(加算)セグメンス数を渡す。省略可能。nothingを表す-1で初期化されている。</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function ShowDialog(ByVal PatternSelectOpenType As L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType, _
                                          ByRef ToolPtn As List(Of Boolean), _
                                          Optional ByRef TempPtn As List(Of Boolean) = Nothing, _
                                          Optional NokoriSeg As Integer = -1) As System.Windows.Forms.DialogResult


        ' Both fields must be stored before the base ShowDialog call, because Load reads _opentype
        ' to choose the layout and createDataGridViewSEG reads _NokoriSeg.
        Me._opentype = PatternSelectOpenType
        Me._NokoriSeg = NokoriSeg
        Dim dr As DialogResult
        ' For ADD, each ToolPtn flag becomes the ReadOnly state of the row at the same index. The
        ' loop covers only rows already present in the grid, and rows beyond the list keep their
        ' state.
        If Me._opentype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ADD Then
            For jj As Integer = 0 To Me.DataGridViewPTN_A.Rows.Count - 1
                If jj < ToolPtn.Count Then
                    Me.DataGridViewPTN_A.Rows(jj).ReadOnly = ToolPtn(jj)
                End If
            Next
        End If

        ' Blocks until the form closes. The lists below are rebuilt whatever the result, so a
        ' cancel also replaces the caller's lists.
        dr = Me.ShowDialog()
        ' Each row's tick value is added as a Boolean, and an unset cell holds Nothing, which
        ' converts to False. TempPtn is replaced as well, even when the caller omitted it, and it
        ' stays empty when the right grid has no rows.
        ToolPtn = New List(Of Boolean)
        For jj As Integer = 0 To Me.DataGridViewPTN_A.Rows.Count - 1
            ToolPtn.Add(CType(Me.DataGridViewPTN_A.Rows(jj).Cells(0), DataGridViewCheckBoxCell).Value)
        Next
        TempPtn = New List(Of Boolean)
        For jj As Integer = 0 To Me.DataGridViewPTN_B.Rows.Count - 1
            TempPtn.Add(CType(Me.DataGridViewPTN_B.Rows(jj).Cells(0), DataGridViewCheckBoxCell).Value)
        Next
        Return dr
    End Function

    ''' <summary>
    ''' Each side is built in a fixed order: model, parameters, patterns, then segments, because the
    ''' segment grid sums the pattern grid's counts. Sorting is turned off because row index ii is
    ''' read back as pattern ii + 1; a re-sorted grid would send the wrong pattern numbers to the
    ''' checks and to the caller.
    ''' </summary>
    Private Sub PTNSelectDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '処理要求によって初期表示設定を行う
        '全体設定
        Me.setDataGridViewDefaultSetting(GroupBoxA_Tool)

        ''LEFT側(ツール)で処理対象がある場合
        If Me.Check_DispA(Me._opentype) Then
            'モデルグリッド生成
            Me.createDataGridViewModel(Me.DataGridViewModel_A)
            'パラメータグリッド生成
            Me.createDataGridViewPAR(Me.DataGridViewPAR_A)
            'パターングリッド生成
            Me.createDataGridViewPTN(Me.DataGridViewPTN_A)
            'セグメントグリッド生成
            Me.createDataGridViewSEG(Me.DataGridViewSEG_A)

            'ヘッダーをソート禁止にする。
            For Each targetColumn As DataGridViewColumn In Me.DataGridViewModel_A.Columns
                targetColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            For Each targetColumn As DataGridViewColumn In Me.DataGridViewPAR_A.Columns
                targetColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            For Each targetColumn As DataGridViewColumn In Me.DataGridViewPTN_A.Columns
                targetColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            For Each targetColumn As DataGridViewColumn In Me.DataGridViewSEG_A.Columns
                targetColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

        End If

        ''RIGHT側(テンプ)で処理対照がある場合
        If Me.Check_DispB(Me._opentype) Then
            ''デフォルト設定
            Me.setDataGridViewDefaultSetting(Me.GroupBoxB)
            'モデルグリッド生成
            Me.createDataGridViewModel(Me.DataGridViewModel_B)
            'パラメータグリッド生成
            Me.createDataGridViewPAR(Me.DataGridViewPAR_B)
            'パターングリッド生成
            Me.createDataGridViewPTN(Me.DataGridViewPTN_B)
            'セグメントグリッド生成
            Me.createDataGridViewSEG(Me.DataGridViewSEG_B)

            'ヘッダーをソート禁止にする。
            For Each targetColumn As DataGridViewColumn In Me.DataGridViewModel_B.Columns
                targetColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            For Each targetColumn As DataGridViewColumn In Me.DataGridViewPAR_B.Columns
                targetColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            For Each targetColumn As DataGridViewColumn In Me.DataGridViewPTN_B.Columns
                targetColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

            For Each targetColumn As DataGridViewColumn In Me.DataGridViewSEG_B.Columns
                targetColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Next

        End If

        ' Both all-select boxes start hidden and the execute button starts disabled. Only the
        ' cases below that need them turn them on, and the tick handlers added by InitForm enable
        ' the button later as rows are ticked.
        Me.CheckBoxAllSelect_A.Visible = False
        Me.CheckBoxAllSelect_B.Visible = False
        Me.ButtonExec.Enabled = False
        Select Case Me._opentype
            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.FILESAVE
                Me.InitForm(My.Resources.ButtonExec_OnePatternFileSave, My.Resources.EXPLANATION_A_OnePatternFileSave, "", Checkdata.Yes, Checkdata.None, DrawForm.AOnry, True, False)

            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ALL_FILESAVE
                ' Every row on both sides is ticked and the button enabled at once, since the tick
                ' column is hidden and there is nothing to choose.
                Me.InitForm(My.Resources.ButtonExec_AllPatternFileSave, "", "", Checkdata.None, Checkdata.None, DrawForm.AOnry, False, False, False, False)
                Me.ButtonExec.Enabled = True
                For jj As Integer = 0 To Me.DataGridViewPTN_A.Rows.Count - 1
                    CType(Me.DataGridViewPTN_A.Rows(jj).Cells(0), DataGridViewCheckBoxCell).Value = True
                Next
                For jj As Integer = 0 To Me.DataGridViewPTN_B.Rows.Count - 1
                    CType(Me.DataGridViewPTN_B.Rows(jj).Cells(0), DataGridViewCheckBoxCell).Value = True
                Next

            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.FILEREAD
                '常にB側の選択を可能にしておく
                Me.InitForm(My.Resources.ButtonExec_OnePatternFileRead, My.Resources.EXPLANATION_A_OnePatternFileRead, "", Checkdata.None, Checkdata.None, DrawForm.AandB, True, False, True, False, My.Resources.PTNSELECT_FILE)
                ' Right row 0 is pre-ticked, and ButtonExec_Click reads the segment count of right
                ' row 0 in this mode, so the file to read is expected in the first right row.
                Me.DataGridViewPTN_B(0, 0).Value = True
                Me.DataGridViewSEG_B.Visible = False

            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ALL_FILEREAD
                Me.ButtonExec.Enabled = True
                ' Left rows are all ticked. Right rows are ticked only when the matching
                ' _hxssegdata entry has segments, which indexes that array by right row number.
                Me.InitForm(My.Resources.ButtonExec_AllPatternFileRead, "", "", Checkdata.None, Checkdata.None, DrawForm.AandB, False, False, False, False, My.Resources.PTNSELECT_FILE)
                For jj As Integer = 0 To Me.DataGridViewPTN_A.Rows.Count - 1
                    CType(Me.DataGridViewPTN_A.Rows(jj).Cells(0), DataGridViewCheckBoxCell).Value = True
                Next
                For jj As Integer = 0 To Me.DataGridViewPTN_B.Rows.Count - 1
                    If Me._hxssegdata(jj).SegNum > 0 Then
                        CType(Me.DataGridViewPTN_B.Rows(jj).Cells(0), DataGridViewCheckBoxCell).Value = True
                    End If
                Next

            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.COMPARE
                Me.InitForm(My.Resources.ButtonExec_ComparePatternFile, My.Resources.EXPLANATION_A_FileCompare, My.Resources.EXPLANATION_A_FileCompare, Checkdata.Yes, Checkdata.Yes, DrawForm.AandB, True, True, True, True, My.Resources.PTNSELECT_FILE)
                'B側はグリッドビューは検索可能な状態であることが必要であるため、Reaonly設定等は行わない。
                Me.DataGridViewSEG_B.Visible = True
            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.TRENDCOMPARE
                Me.InitForm(My.Resources.ButtonExec_ComparePatternFile, My.Resources.EXPLANATION_A_FileCompare, My.Resources.EXPLANATION_A_FileCompare, Checkdata.Yes, Checkdata.Yes, DrawForm.AandB, True, True, True, True, My.Resources.PTNSELECT_FILE)
                'B側はグリッドビューは検索可能な状態であることが必要であるため、Reaonly設定等は行わない。
                Me.DataGridViewSEG_B.Visible = False
            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.CSVFILESAVE
                Me.InitForm(My.Resources.ButtonExec_CSVPatternFileSave, My.Resources.EXPLANATION_A_CSVSave, "", Checkdata.Yes, Checkdata.None, DrawForm.AOnry, True, False)
            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PAINT_PTN
                Me.InitForm(My.Resources.ButtonExec_PrintPattern, My.Resources.EXPLANATION_A_Paint, "", Checkdata.Yes, Checkdata.None, DrawForm.AOnry, False, False)
                Me.CheckBoxAllSelect_A.Visible = True
            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PREVIEW
                Me.InitForm(My.Resources.ButtonExec_PrintPreviewPattern, My.Resources.EXPLANATION_A_Preview, "", Checkdata.Yes, Checkdata.None, DrawForm.AOnry, False, False)
                Me.CheckBoxAllSelect_A.Visible = True
            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ADD
                Me.InitForm(My.Resources.ButtonExec_AddPattern, My.Resources.EXPLANATION_A_AddPattern, "", Checkdata.No, Checkdata.None, DrawForm.AOnry, True, False)
            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.DEL
                Me.InitForm(My.Resources.ButtonExec_DelPattern, My.Resources.EXPLANATION_A_DelPattern, "", Checkdata.Yes, Checkdata.None, DrawForm.AOnry, False, True)
                ' Runs after InitForm, so it replaces the read-only states InitForm set: only the
                ' pattern numbers in the owner's PatternNum list stay editable.
                Me.SetDataGridViewReadOnry(Me.DataGridViewPTN_A, True, Me._myOwner.L5A_StepData.PatternNum)

            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.COPY
                Me.DataGridViewModel_B = Me.DataGridViewModel_A
                Me.InitForm(My.Resources.ButtonExec_CopyPattern, My.Resources.EXPLANATION_A_CopyPattern, My.Resources.EXPLANATION_B_CopyPattern, Checkdata.Yes, Checkdata.None, DrawForm.AandB, True, True, True, True, My.Resources.PTNSELECT_LL50A)
            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.OneUPLOAD
                Me.InitForm(My.Resources.ButtonExec_OneUploadPattern, My.Resources.EXPLANATION_A_OnePatternUpload, My.Resources.EXPLANATION_B_OnePatternUpload, Checkdata.None, Checkdata.Yes, DrawForm.AandB, True, True, True, True, My.Resources.PTNSELECT_MACHINE)
            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.UPLOAD
                Me.InitForm(My.Resources.ButtonExec_AllUploadPattern, "", "", Checkdata.None, Checkdata.Yes, DrawForm.AandB, False, False, False, False, My.Resources.PTNSELECT_MACHINE)
                ' onlySeg0 stays True when no left row holds segments. In that case row 0 is
                ' ticked so that ButtonExec_Click still finds a target pattern.
                Dim onlySeg0 As Boolean = True
                For jj As Integer = 0 To Me.DataGridViewPTN_A.Rows.Count - 1
                    If CInt(Me.DataGridViewPTN_A.Rows(jj).Cells(2).Value) > 0 Then
                        CType(Me.DataGridViewPTN_A.Rows(jj).Cells(0), DataGridViewCheckBoxCell).Value = True
                        onlySeg0 = False
                    End If
                Next
                If onlySeg0 Then CType(Me.DataGridViewPTN_A.Rows(0).Cells(0), DataGridViewCheckBoxCell).Value = True

                ' Right rows past the end of the left grid are cleared because no left pattern
                ' exists at that index. The button is enabled only when at least one right row
                ' holding segments is ticked.
                For jj As Integer = 0 To Me.DataGridViewPTN_B.Rows.Count - 1
                    If jj < Me.DataGridViewPTN_A.Rows.Count Then
                        If CInt(Me.DataGridViewPTN_B.Rows(jj).Cells(2).Value) > 0 Then
                            CType(Me.DataGridViewPTN_B.Rows(jj).Cells(0), DataGridViewCheckBoxCell).Value = True
                            Me.ButtonExec.Enabled = True
                        End If
                    Else
                        CType(Me.DataGridViewPTN_B.Rows(jj).Cells(0), DataGridViewCheckBoxCell).Value = False
                    End If
                Next

            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.OneDOWNLOAD
                Me.InitForm(My.Resources.ButtonExec_OneDownloadPattern, My.Resources.EXPLANATION_A_OnePatternDownload, My.Resources.EXPLANATION_B_OnePatternDownload, Checkdata.Yes, Checkdata.None, DrawForm.AandB, True, True, True, True, My.Resources.PTNSELECT_MACHINE)

            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.DOWNLOAD
                Me.InitForm(My.Resources.ButtonExec_AllDownloadPattern, "", "", Checkdata.None, Checkdata.None, DrawForm.AandB, False, False, False, False, My.Resources.PTNSELECT_MACHINE)
                'モデル選択状況によってはPTN_Bの行インデックスが存在しない場合があるため
                'インデックスの妥当性が確保されていることをチェックする必要がある
                For jj As Integer = 0 To Me.DataGridViewPTN_A.Rows.Count - 1
                    ' Left rows without a right row at the same index are cleared. The rest are
                    ' ticked when they hold segments, and any such tick enables the button.
                    If jj > Me.DataGridViewPTN_B.Rows.Count - 1 Then
                        CType(Me.DataGridViewPTN_A.Rows(jj).Cells(0), DataGridViewCheckBoxCell).Value = False
                    Else
                        If CInt(Me.DataGridViewPTN_A.Rows(jj).Cells(2).Value) > 0 Then
                            CType(Me.DataGridViewPTN_A.Rows(jj).Cells(0), DataGridViewCheckBoxCell).Value = True
                            Me.ButtonExec.Enabled = True
                        Else
                            CType(Me.DataGridViewPTN_A.Rows(jj).Cells(0), DataGridViewCheckBoxCell).Value = False
                        End If
                    End If
                Next
                ' Right rows holding segments are ticked regardless of the left side's state.
                For jj As Integer = 0 To Me.DataGridViewPTN_B.Rows.Count - 1
                    If CInt(Me.DataGridViewPTN_B.Rows(jj).Cells(2).Value) > 0 Then
                        CType(Me.DataGridViewPTN_B.Rows(jj).Cells(0), DataGridViewCheckBoxCell).Value = True
                    End If
                Next

            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ComPareUploadPattern
                Me.InitForm(My.Resources.ButtonExec_ComCompare, My.Resources.EXPLANATION_A_FileCompare, My.Resources.EXPLANATION_A_FileCompare, Checkdata.Yes, Checkdata.Yes, DrawForm.AandB, True, True, True, True, My.Resources.PTNSELECT_MACHINE)
            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.DEL_LL50A
                'DEL_PTN_LL50AもDEL_PTN同様にCHECKボタンを配置する
                Me.InitForm(My.Resources.ButtonExec_DelPattern_LL50A, "", My.Resources.EXPLANATION_A_DelPattern, Checkdata.None, Checkdata.Yes, DrawForm.BOnry, False, True, True, True, My.Resources.PTNSELECT_MACHINE)
        End Select


    End Sub

    ''' <summary>
    ''' フォームの表示状態を初期化するプライベートメソッド
    ''' </summary>
    ''' <param name="BottonText">ボタンに表示するテキスト</param>
    ''' <param name="Label_A_text">Aの囲みラベルテキスト</param>
    ''' <param name="Label_B_text">Bの囲みラベルテキスト</param>
    ''' <param name="ReadOnry_A">Aの入力制御を行うタイプ</param>
    ''' <param name="ReadOnry_B">Bの入力制御を行うタイプ</param>
    ''' <param name="DrawForm">表示タイプ（A&amp;B/ A のみ/ Bのみ）</param>
    ''' <param name="OneCheck_A">Aのチェックボックスをコントロール(一つのみ選択可能とする）するならTrue</param>
    ''' <param name="OneCheck_B">Bのチェックボックスをコントロール(一つのみ選択可能とする）するならTrue</param>
    ''' <param name="DrawCheckBox_A">Aのチェックボックスを描画するのならTrue（初期値True)</param>
    ''' <param name="DrawCheckBox_B">Bのチェックボックスを描画するのならTrue（初期値True）</param>
    ''' <param name="GroupeTitle">Bの囲みタイトルに埋め込む文字列（空文字なら置換しない）</param>
    ''' <remarks></remarks>
    Private Sub InitForm(ByVal BottonText As String, _
                         ByVal Label_A_text As String, _
                         ByVal Label_B_text As String, _
                         ByVal ReadOnry_A As Checkdata, _
                         ByVal ReadOnry_B As Checkdata, _
                         ByVal DrawForm As DrawForm, _
                         ByVal OneCheck_A As Boolean, _
                         ByVal OneCheck_B As Boolean, _
                         Optional ByVal DrawCheckBox_A As Boolean = True, _
                         Optional ByVal DrawCheckBox_B As Boolean = True, Optional ByVal GroupeTitle As String = "")

        'ボタンテキスト設定
        Me.ButtonExec.Text = BottonText
        'パラメータラベル文字設定
        Me.ExplanationLabel_A.Text = Label_A_text
        ' Both labels are always overwritten, so an empty string clears a label.
        Me.ExplanationLabel_B.Text = Label_B_text
        ' None matches neither case and leaves the grid's row read-only states unchanged.
        Select Case ReadOnry_A
            Case Checkdata.Yes
                Me.SetDataGridViewReadOnry(Me.DataGridViewPTN_A, True)
            Case Checkdata.No
                Me.SetDataGridViewReadOnry(Me.DataGridViewPTN_A, False)
        End Select
        Select Case ReadOnry_B
            Case Checkdata.Yes
                Me.SetDataGridViewReadOnry(Me.DataGridViewPTN_B, True)
            Case Checkdata.No
                Me.SetDataGridViewReadOnry(Me.DataGridViewPTN_B, False)
        End Select

        ' The single-tick handler is attached to CurrentCellDirtyStateChanged, so it runs as soon
        ' as a box is clicked and before the edit is committed.
        If OneCheck_A Then AddHandler Me.DataGridViewPTN_A.CurrentCellDirtyStateChanged, AddressOf Me.DataGridViewPTN_CellContentClick
        If OneCheck_B Then AddHandler Me.DataGridViewPTN_B.CurrentCellDirtyStateChanged, AddressOf Me.DataGridViewPTN_CellContentClick

        Select Case DrawForm
            Case PTNSelectDialog.DrawForm.AandB
                ' With both sides shown, the button needs a tick on each side. The one-side
                ' layouts use checkSelectCellButton_One, which tests only the grid that raised the
                ' event.
                AddHandler Me.DataGridViewPTN_A.CurrentCellDirtyStateChanged, AddressOf Me.checkSelectCellButton
                AddHandler Me.DataGridViewPTN_B.CurrentCellDirtyStateChanged, AddressOf Me.checkSelectCellButton
            Case PTNSelectDialog.DrawForm.AOnry
                Me.Width = 395
                AddHandler Me.DataGridViewPTN_A.CurrentCellDirtyStateChanged, AddressOf Me.checkSelectCellButton_One
            Case PTNSelectDialog.DrawForm.BOnry
                ' A splitter distance of 0 collapses the left panel, so only the right grid
                ' remains visible in the narrowed form.
                Me.SplitContainer1.SplitterDistance = 0
                Me.Width = 395
                AddHandler Me.DataGridViewPTN_B.CurrentCellDirtyStateChanged, AddressOf Me.checkSelectCellButton_One

        End Select
        ' The column-count test skips grids that were never built, for example the left grid for
        ' DEL_LL50A or the right grid when Check_DispB returns False.
        If Me.DataGridViewPTN_A.Columns.Count > 0 Then Me.DataGridViewPTN_A.Columns(0).Visible = DrawCheckBox_A
        If Me.DataGridViewPTN_B.Columns.Count > 0 Then Me.DataGridViewPTN_B.Columns(0).Visible = DrawCheckBox_B


        'メインフォームから必要な値があるかどうかをチェックする
        If Not GroupeTitle.Equals("") Then
            ' Only the text matching the PTNSELECT_FUNCTION_OBJECT resource is replaced; an empty
            ' GroupeTitle leaves the caption as designed.
            Me.GroupBoxB.Text = Me.GroupBoxB.Text.Replace(My.Resources.PTNSELECT_FUNCTION_OBJECT, GroupeTitle)
        End If


    End Sub

    ''' <summary>
    ''' ＯＫボタン押下時の処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExec.Click
        '各メソッドでの返り値を格納するため
        Dim beSelectedPTNNo As Integer

        '選択部分の取出し
        'LEFT側(ツール) 選択PTN取得
        Dim _ptnOnMachine(0 To DataGridViewPTN_A.Rows.Count - 1) As Boolean
        ' _ptnOnMachine holds one flag per left row, True where the box is ticked.
        ' Array.IndexOf(_ptnOnMachine, True) + 1 below gives the one-based number of the first
        ' ticked pattern. For example, with rows 0 to 4 and row 2 ticked it gives 3, and with no
        ' tick it gives 0.
        For ii As Integer = 0 To DataGridViewPTN_A.Rows.Count - 1
            If (CType(DataGridViewPTN_A.Item(0, ii), DataGridViewCheckBoxCell).Value) Then
                _ptnOnMachine(ii) = True
            End If
        Next


        ' Sized to the right grid even when that side is not shown; in that case every flag stays
        ' False.
        Dim _ptnOnTemp(0 To DataGridViewPTN_B.Rows.Count - 1) As Boolean
        'RIGHT側(テンプ)表示がある場合 選択PTN取得
        If Me.Check_DispB(Me._opentype) Then
            For ii As Integer = 0 To DataGridViewPTN_B.Rows.Count - 1
                If (CType(DataGridViewPTN_B.Item(0, ii), DataGridViewCheckBoxCell).Value) Then _ptnOnTemp(ii) = True
            Next
        End If
        '２台モデルの監視PTN数を取得(PTN0〜PTN監視数-1までが監視の対象とする)
        Dim _ptn_Max_Seg As Integer = Host.GetPTN_MAX_SEG(Me.PARA_VER, 1)

        '二つファイルの比較の場合
        If Me._opentype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.COMPARE OrElse _
            Me._opentype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ComPareUploadPattern OrElse _
             Me._opentype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.TRENDCOMPARE Then

            'BaseParameterチェック
            If Not Me.CheckBaseParameter(Me._opentype, _baseParam, _toolParam) Then
                Exit Sub
            End If

            ' The three compare types only require the base parameters to agree. No segment checks
            ' apply, so the dialog closes with OK at once.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
            Exit Sub

        End If

        Dim gridSegnum As Integer

        Select Case Me._opentype
            ' ADD requires at least one ticked left row. The segment total is taken over all left
            ' rows, ticked or not, and checked against the first ticked pattern number.
            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ADD

                'BaseParameterチェック
                If Not Me.CheckBaseParameter(Me._opentype, _baseParam, _toolParam) Then
                    Exit Sub
                End If


                ' With no tick, IndexOf returns -1 and the click is ignored without a message.
                If Array.IndexOf(_ptnOnMachine, True) < 0 Then
                    Exit Sub
                End If

                gridSegnum = 0
                For jj As Integer = 0 To Me.DataGridViewPTN_A.Rows.Count - 1
                    gridSegnum = gridSegnum + CInt(Me.DataGridViewPTN_A.Rows(jj).Cells(2).Value)
                Next

                'セグメント総数をチェックする
                If Not MyOwner.CheckOneSegNum(IL5A_STP.MaxSegCheckType.ADD_PATTERN, Array.IndexOf(_ptnOnMachine, True) + 1, gridSegnum, 0, 0) Then
                    Exit Sub
                End If

            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.FILEREAD
                ' The version and model of the chosen right data come from the host for the first
                ' ticked right row, numbered from 1. Next come the base-parameter check and two
                ' capacity checks on right row 0's count against the first ticked left pattern.
                ' The last check confirms whether the target already holds data, and the first
                ' failure leaves the dialog open.
                Dim versionCheck As String = MyOwner.Host.GetTempBaseData(Array.IndexOf(_ptnOnTemp, True) + 1).Parameter("PNO_PARA_VER").ParaData.Clone().ToString()
                Dim seriesLeft As Integer = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(_baseParam.Parameter("PNO_SYS_MODEL").ParaData, 0)
                Dim seriesRight As Integer = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(Me.MyOwner.Host.GetTempBaseData(Array.IndexOf(_ptnOnTemp, True) + 1).Parameter("PNO_SYS_MODEL").ParaData, 0)
                If Not (MyOwner.Host.CheckParameterVersion(_toolParam.Parameter("PNO_PARA_VER").ParaData, versionCheck, Me.PARA_VER, L5A_MNG.IL5A_Host.PARA_VER_CheckType.BOTH_REVISIONS, False, seriesLeft, seriesRight)) Then

                    Exit Sub
                End If

                'BaseParameterチェック
                If Not Me.CheckBaseParameter(Me._opentype, _baseParam, _toolParam) Then
                    Exit Sub
                End If

                '上記ファイル数とセグメント数が２台モデルのPTNテーブルでの能力を超えていたら終了


                If Not MyOwner.CheckOnePatternSegNum(IL5A_STP.SegCheckType.LOAD_PATTERN, CInt(DataGridViewPTN_B(2, 0).Value), Array.IndexOf(_ptnOnMachine, True) + 1, 0, 0) Then
                    Exit Sub
                End If

                'OK)を押下した時にツール上のセグメントが何位になるか
                If Not MyOwner.CheckOneSegNum(IL5A_STP.MaxSegCheckType.LOAD_PATTERN_OTHER, Array.IndexOf(_ptnOnMachine, True) + 1, CInt(DataGridViewPTN_B(2, 0).Value), 0, 0) Then
                    Exit Sub
                End If

                '読込先にデータが存在しているかをチェック
                If Not MyOwner.Host.CheckExistencePattern(Array.IndexOf(_ptnOnMachine, True) + 1) Then
                    Exit Sub
                End If

            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ALL_FILEREAD

                ' Answering No ticks again the right rows that hold segments, restoring rows
                ' cleared by an earlier attempt, and keeps the dialog open.
                If MyOwner.Host.NeptuneMsgBox(My.Resources.MSG_Q_PTN_READ, _
                          MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then

                    For ii As Integer = 0 To Me.DataGridViewPTN_B.Rows.Count - 1
                        If Me._hxssegdata(ii).SegNum > 0 Then
                            CType(Me.DataGridViewPTN_B.Rows(ii).Cells(0), DataGridViewCheckBoxCell).Value = True
                        End If
                    Next
                    Exit Sub
                End If

                Dim errList As New L5A_MNG.IL5A_Host.ErrorList
                Dim TotalUsedSent As Integer = 0


                'BaseParameterチェック
                Dim versionCheck As String = _baseParam.Parameter("PNO_PARA_VER").ParaData.Clone().ToString()
                ' The version check runs once for the whole batch. It uses the dialog's PARA_VER
                ' string as the tool side, the version from the right base parameter field, and
                ' the model of the first ticked right row for the right series.
                Dim seriesLeft As Integer = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(_baseParam.Parameter("PNO_SYS_MODEL").ParaData, 0)
                Dim seriesRight As Integer = L5A_MNG.IL5A_Host.ModelDLLReference.GetSeriesByModel(Me.MyOwner.Host.GetTempBaseData(Array.IndexOf(_ptnOnTemp, True) + 1).Parameter("PNO_SYS_MODEL").ParaData, 0)
                If Not (MyOwner.Host.CheckParameterVersion(Me._dllVersion, _
                                                           versionCheck, _
                                                           Me.PARA_VER, _
                                                           L5A_MNG.IL5A_Host.PARA_VER_CheckType.BOTH_REVISIONS, _
                                                           False, _
                                                           seriesLeft, _
                                                           seriesRight)) Then
                    Exit Sub
                End If

                ' Each ticked right row is checked on its own. A failure unticks that row and
                ' moves on rather than ending the click, so the remaining patterns are still
                ' checked.
                For ii As Integer = 0 To _ptnOnTemp.Count - 1
                    If Not _ptnOnTemp(ii) Then Continue For
                    ' CheckBaseParameter sets this only when a segment-type, decimal-point or
                    ' range mismatch made it fail. When the user declined one of its questions, or
                    ' an exception occurred, the row is unticked without an error-list entry.
                    Dim addErrorListFlg As Boolean = False
                    'BaseParameterチェック
                    If Not Me.CheckBaseParameter(L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ALL_FILEREAD, Me.MyOwner.Host.GetTempBaseData(ii + 1), _toolParam, CStr(ii + 1), addErrorListFlg) Then
                        If addErrorListFlg Then
                            'エラーリストに登録する
                            Me.setErrorList(errList, ii, My.Resources.PTN_9, My.Resources.PTN_7)
                        End If

                        ' Unticking here also removes the pattern from the TempPtn list that the
                        ' ShowDialog overload returns.
                        DataGridViewPTN_B(0, ii).Value = False
                        Continue For
                    End If

                    ' Per-pattern capacity check of this row's segment count for pattern number ii
                    ' + 1, using the check type that includes patterns with zero segments.
                    If Not _myOwner.CheckOnePatternSegNum(IL5A_STP.SegCheckType.LOAD_PATTERN_INCLUDE_SEG0, CInt(Me.DataGridViewPTN_B(2, ii).Value), ii + 1, 0, 0) Then
                        Me.setErrorList(errList, ii, My.Resources.PTN_8, My.Resources.PTN_7)
                        DataGridViewPTN_B(0, ii).Value = False
                        Continue For
                    End If


                    ' TotalUsedSent is a running sum over accepted rows; counts of 10, 20 and 15
                    ' give 10, 30 and 45. A row whose addition fails the total check is subtracted
                    ' again, so later rows are judged against the accepted total only.
                    TotalUsedSent += CInt(Me.DataGridViewPTN_B(2, ii).Value)
                    If Not MyOwner.CheckOneSegNum(IL5A_STP.MaxSegCheckType.EEPROM_LARGE, ii + 1, TotalUsedSent, 0, 0) Then
                        Me.setErrorList(errList, ii, My.Resources.PTN_8, My.Resources.PTN_7)
                        DataGridViewPTN_B(0, ii).Value = False
                        TotalUsedSent -= CInt(Me.DataGridViewPTN_B(2, ii).Value)
                        Continue For
                    End If

                    Call MyOwner.Host.CheckJCParameterError(errList, ii)       'UP-5000ならばJCパラメータをチェックする
                Next

                ' The error dialog opens only when setErrorList added at least one row. The case
                ' then falls through and closes with OK even when some rows were rejected.
                If Not (IsNothing(errList.Items)) Then
                    MyOwner.Host.ShowErrorListDialog(L5A_MNG.IL5A_Host.ErrListDataType.PTN転送仕様, errList)
                End If

            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.OneUPLOAD

                'BaseParameterチェック
                If Not Me.CheckBaseParameter(Me._opentype, _baseParam, _toolParam) Then
                    Exit Sub
                End If

                '上記ファイル数とセグメント数が２台モデルのPTNテーブルでの能力を超えていたら終了

                '２台モデルのPTNテーブルNo.が現在ファイルのセグメント数が能力を超えていないか確認
                If Not MyOwner.CheckOnePatternSegNum(IL5A_STP.SegCheckType.UPLOAD_PATTERN, CInt(DataGridViewPTN_B(2, Array.IndexOf(_ptnOnTemp, True)).Value), Array.IndexOf(_ptnOnMachine, True) + 1, 0, 0) Then
                    Exit Sub
                End If
                ' beSelectedPTNNo first receives the parameter number for PNO_PRG_SEG_MAX. It is
                ' then overwritten with the maximum that PTN_GetParameter reads for the first
                ' ticked left pattern.
                beSelectedPTNNo = 0
                Dim de_pBuffer As String = ""

                '２台モデルのPTN_Max_Segを取得する
                Call Host.PAR_GetParameterNoByName("PNO_PRG_SEG_MAX", beSelectedPTNNo, Me.PARA_VER)
                Call Host.PTN_GetParameter(beSelectedPTNNo, de_pBuffer, Me.PARA_VER, , Array.IndexOf(_ptnOnMachine, True) + 1, 1)
                beSelectedPTNNo = CInt(de_pBuffer)


                'OK)を押下した時にツール上のセグメントが何位になるか
                Dim selectedSegnum As Integer = CInt(DataGridViewPTN_B(2, Array.IndexOf(_ptnOnTemp, True)).Value) - CInt(DataGridViewPTN_A(2, Array.IndexOf(_ptnOnMachine, True)).Value) + (beSelectedPTNNo - CInt(Me.DataGridViewSEG_A(0, 0).Value))
                ' selectedSegnum is the left total after the chosen left pattern is replaced by
                ' the chosen right one: the right count minus the left count plus the segments in
                ' use, where the segments in use are the maximum minus the remaining cell. For
                ' example, right 10, left 4, maximum 100 and remaining 60 give 10 - 4 + 40 = 46.
                If Not MyOwner.CheckOneSegNum(IL5A_STP.MaxSegCheckType.DOWNLOAD_PATTERN_OTHER, Array.IndexOf(_ptnOnMachine, True) + 1, selectedSegnum, 0, 0) Then
                    Exit Sub
                End If

                ' Asks before overwriting a left pattern that already holds segments; answering No
                ' keeps the dialog open.
                If Not Me.CheckExistSeg(Me._toolsegdata, Array.IndexOf(_ptnOnMachine, True) + 1, My.Resources.MSG_Q_PTN_DEL_UPLOAD) Then
                    Exit Sub
                End If

            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.UPLOAD

                'BaseParameterチェック
                If Not Me.CheckBaseParameter(Me._opentype, _baseParam, _toolParam) Then
                    Exit Sub
                End If

                '上記ファイル数とセグメント数が２台モデルのPTNテーブルでの能力を超えていたら終了
                Dim tmp_PTNTableTotalSeg As Integer

                ' Each ticked right row is checked against the first ticked left pattern number,
                ' and their sum must then fit the whole table. The confirmation question comes
                ' last, so it is asked only after all checks pass.
                For ii As Integer = 0 To UBound(_ptnOnTemp)
                    If _ptnOnTemp(ii) Then
                        If Not MyOwner.CheckOnePatternSegNum(IL5A_STP.SegCheckType.LOAD_PATTERN_OTHER, CInt(DataGridViewPTN_B(2, ii).Value), Array.IndexOf(_ptnOnMachine, True) + 1, 0, 0) Then
                            Exit Sub
                        End If
                    End If
                Next

                '２台モデルのPTNテーブルへすべて取り込む場合
                tmp_PTNTableTotalSeg = 0
                For ii As Integer = 0 To UBound(_ptnOnTemp)
                    If _ptnOnTemp(ii) Then
                        tmp_PTNTableTotalSeg += CInt(DataGridViewPTN_B(2, ii).Value)
                    End If
                Next
                ' tmp_PTNTableTotalSeg sums the ticked right rows; for example, ticked counts of
                ' 10 and 25 give 35, which is checked for the whole table in one call.
                If Not MyOwner.CheckOneSegNum(IL5A_STP.MaxSegCheckType.LOAD_PATTERN_ALL_OTHER, Array.IndexOf(_ptnOnMachine, True) + 1, tmp_PTNTableTotalSeg, 0, 0) Then
                    Exit Sub
                End If

                If Host.NeptuneMsgBox(My.Resources.MSG_Q_UPLOAD_PATTERN_ALL, _
                      MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then

                    Exit Sub
                End If

            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.OneDOWNLOAD

                'BaseParameterチェック
                If Not Me.CheckBaseParameter(Me._opentype, _baseParam, _toolParam) Then
                    Exit Sub
                End If

                Dim totalSeg As Integer = 0

                ' totalSeg is the right side's remaining count plus every right row's count. For
                ' example, 30 remaining and rows summing to 70 give 100.
                totalSeg = CInt(Me.DataGridViewSEG_B(0, 0).Value)

                'TEMP側の使用セグメント数を加算する
                For ii As Integer = 0 To DataGridViewPTN_B.Rows.Count - 1
                    totalSeg += CInt(Me.DataGridViewPTN_B(2, ii).Value)
                Next

                ' The count of the first ticked left pattern is checked for that pattern number
                ' against the combined capacity passed as the last argument.
                If Not MyOwner.CheckOnePatternSegNum(IL5A_STP.SegCheckType.DOWNLOAD_PATTERN_ALL, _
                                                     CInt(Me.DataGridViewPTN_A(2, Array.IndexOf(_ptnOnMachine, True)).Value), _
                                                     Array.IndexOf(_ptnOnMachine, True) + 1, 0, totalSeg) Then Exit Sub

                ' The final value is the right side's in-use count after the swap: totalSeg minus
                ' (remaining minus the left-over-right difference). With left 12, right 8,
                ' remaining 30 and totalSeg 100, this is 100 - (30 - 4) = 74, the same as 70 - 8 +
                ' 12.
                Dim beSelectedSegmentNum As Integer = CInt(Me.DataGridViewPTN_A(2, Array.IndexOf(_ptnOnMachine, True)).Value) _
                                                        - CInt(Me.DataGridViewPTN_B(2, Array.IndexOf(_ptnOnTemp, True)).Value)

                beSelectedSegmentNum = totalSeg - (CInt(Me.DataGridViewSEG_B(0, 0).Value) - beSelectedSegmentNum)


                If Not MyOwner.CheckOneSegNum(IL5A_STP.MaxSegCheckType.DOWNLOAD_PATTERN_ALL, Array.IndexOf(_ptnOnMachine, True) + 1, totalSeg, beSelectedSegmentNum, 0) Then
                    Exit Sub
                End If


                ' The overwrite question concerns the right pattern, found in _hxssegdata through
                ' the first ticked right row.
                If Not Me.CheckExistSeg(Me._hxssegdata, Array.IndexOf(_ptnOnTemp, True) + 1, My.Resources.MSG_Q_PTN_DEL_DOWNLOAD) Then
                    Exit Sub
                End If

            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.DOWNLOAD

                'BaseParameterチェック
                If Not Me.CheckBaseParameter(Me._opentype, _baseParam, _toolParam) Then
                    Exit Sub
                End If

                '上記ファイル数とセグメント数が２台モデルのPTNテーブルでの能力を超えていたら終了
                Dim tmp_PTNTableTotalSeg As Integer = CInt(Me.DataGridViewSEG_B(0, 0).Value)

                ' As in OneDOWNLOAD, the capacity starts from the right side's remaining count
                ' plus every right row's count.
                For ii As Integer = 0 To DataGridViewPTN_B.Rows.Count - 1
                    tmp_PTNTableTotalSeg += CInt(Me.DataGridViewPTN_B(2, ii).Value)
                Next

                '選択されたPTNのセグメント数が能力を超えていないか確認する
                For ii As Integer = 0 To UBound(_ptnOnMachine)
                    If _ptnOnMachine(ii) Then
                        If Not MyOwner.CheckOnePatternSegNum(IL5A_STP.SegCheckType.DOWNLOAD_PATTERN, CInt(Me.DataGridViewPTN_A(2, ii).Value), ii + 1, 0, tmp_PTNTableTotalSeg) Then
                            Exit Sub
                        End If
                    End If
                Next

                ' Sum of the ticked left rows only. It is passed along with the capacity so the
                ' owner can compare what is sent with the room on the right side.
                Dim current_PTNTableTotalSeg As Integer = 0
                For ii As Integer = 0 To _ptnOnMachine.Count - 1
                    If _ptnOnMachine(ii) Then
                        current_PTNTableTotalSeg += CInt(DataGridViewPTN_A(2, ii).Value)
                    End If
                Next

                ' Both the capacity and the ticked left sum go to the owner in a single
                ' whole-table check.
                If Not MyOwner.CheckOneSegNum(IL5A_STP.MaxSegCheckType.DOWNLOAD_PATTERN_ALL_OTHER, Array.IndexOf(_ptnOnMachine, True) + 1, tmp_PTNTableTotalSeg, current_PTNTableTotalSeg, 0) Then
                    Exit Sub
                End If

                ' Asked last, after every check, so the user only confirms a transfer that can go
                ' ahead.
                If _myOwner.Host.NeptuneMsgBox(My.Resources.MSG_Q_DOWNLOAD_PATTERN_ALL, _
                                              MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                    Exit Sub
                End If


            Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.DEL_LL50A 'PTN_DEL_LL50A
                'BaseParameterチェック
                If Not Me.CheckBaseParameter(Me._opentype, _baseParam, _toolParam) Then
                    Exit Sub
                End If
                ' DEL_LL50A builds only the right side, so the pattern to delete is the first
                ' ticked right row.
                If Not Me.CheckExistSeg(Me._hxssegdata, Array.IndexOf(_ptnOnTemp, True) + 1, My.Resources.MSG_Q_PTN_DELETE) Then
                    Exit Sub
                End If
        End Select

        '戻り値設定 OKで戻る
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' Reached only when the chosen type's checks passed or the type has no checks here. Any
        ' Exit Sub above leaves the dialog open for another try.
        Me.Close()

    End Sub

    ''' <summary>
    ''' エラー時にエラーリストに追加するプライベートメソッド
    ''' </summary>
    ''' <param name="ErrList">対象のエラーリストクラス</param>
    ''' <param name="errorPTNNo"> PTN番号（０開始）</param>
    ''' <param name="sMsg">エラー内容文字列</param>
    ''' <param name="sMsg2">詳細情報文字列</param>
    ''' <remarks></remarks>
    Private Sub setErrorList(ByRef ErrList As L5A_MNG.IL5A_Host.ErrorList, _
                             ByVal errorPTNNo As Integer, _
                             ByVal sMsg As String, _
                             ByVal sMsg2 As String)
        ' Six columns: a running number, two dashes, the HASHTable label for the one-based pattern
        ' number, and the two message texts.
        Dim errorstr As String() = New String(5) {}

        ' The running number is 1 for the first entry and Items.Count + 1 after that; for example,
        ' "3" when two rows are already listed.
        If ErrList.Items Is Nothing Then
            errorstr(0) = "1"
        Else
            'リストの件数を取得し1を足す
            errorstr(0) = (ErrList.Items.Count + 1).ToString()
        End If
        errorstr(1) = "-"
        errorstr(2) = "-"
        ' errorPTNNo is zero-based, so one is added to reach the one-based key, and the table
        ' needs an entry under that key.
        errorstr(3) = HASHTable(errorPTNNo + 1).ToString()
        errorstr(4) = sMsg
        errorstr(5) = sMsg2
        'リストにアイテムを追加する
        ErrList.Add(errorstr)
    End Sub

    ''' <summary>
    ''' 指定されたインデックスにおいてセグメントデータが存在するかをチェックするプライベートメソッド
    ''' </summary>
    ''' <param name="segdata">PatternSelectDataStructure構造体配列</param>
    ''' <param name="selectcell">選択セル番号（１開始）</param>
    ''' <returns>存在リR:=true, 存在無R:=false</returns>
    ''' <remarks></remarks>
    Private Function CheckExistSeg(ByVal segdata As IL5A_STP.PatternSelectData(), ByVal selectcell As Integer, ByVal sQesMessage As String) As Boolean
        ' selectcell is one-based and converted to an array index. A pattern holding segments
        ' triggers the question, and No returns False. A count of 0, or an index outside the
        ' array, counts as empty and returns True without asking.
        If Not Me.CheckPatternDataIsNothing(segdata, selectcell - 1) Then
            'パターンには、セグメントデータが存在します。
            '置き換えますか？
            If Host.NeptuneMsgBox(sQesMessage, _
                      MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then

                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' 選択タイプがDispA(左側へのグリッドビュー設置)を必要とするかどうか検証する
    ''' </summary>
    ''' <param name="selecttype">選択タイプ</param>
    ''' <returns>必要R:=True</returns>
    ''' <remarks></remarks>
    Private Function Check_DispA(ByVal selecttype As IL5A_STP.L5A_DataStep.PatternSelectType) As Boolean
        ' Only DEL_LL50A works without the left side.
        If selecttype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.DEL_LL50A Then
            Return False
        End If
        Return True
    End Function


    ''' <summary>
    ''' 選択タイプがDispB(右側へのグリッドビュー設置)を必要とするかどうか検証する
    ''' </summary>
    ''' <param name="selecttype">選択タイプ</param>
    ''' <returns>必要R:=True</returns>
    ''' <remarks></remarks>
    Private Function Check_DispB(ByVal selecttype As IL5A_STP.L5A_DataStep.PatternSelectType) As Boolean
        ' The seven types listed act on the left patterns alone. Every other type, including any
        ' value not listed, builds the right side too.
        If selecttype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ADD OrElse _
            selecttype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.DEL OrElse _
             selecttype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.FILESAVE OrElse _
              selecttype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ALL_FILESAVE OrElse _
             selecttype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.CSVFILESAVE OrElse _
               selecttype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PAINT_PTN OrElse _
               selecttype = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PREVIEW Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' True when the entry at selectNum has zero segments. Any exception from the lookup, such as
    ''' an index of -1 when nothing is ticked, is also treated as empty.
    ''' </summary>
    Private Function CheckPatternDataIsNothing(ByVal Param As IL5A_STP.PatternSelectData(), ByVal selectNum As Integer) As Boolean
        Try
            Return (Param(selectNum).SegNum = 0)
        Catch ex As Exception
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Dispatches on the type. Compare types need a strict match. Load and transfer types need the
    ''' range check plus confirmation of zone, time-unit and second-pattern differences. The
    ''' remaining listed types pass. Any exception, for example a missing parameter key, returns
    ''' False without a message or error flag.
    ''' </summary>
    Private Function CheckBaseParameter(ByVal SelectType As L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType, ByVal tempBaseParam As IL5A_STP.BaseParameter, ByVal toolBaseParam As IL5A_STP.BaseParameter, Optional ByVal sPtnNO As String = "", Optional ByRef addErrorListFlg As Boolean = False) As Boolean
        Dim Result As Boolean = True
        Try
            Select Case SelectType
                Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.COMPARE _
                    , L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ComPareUploadPattern _
                        , L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.TRENDCOMPARE
                    Result = Me.CheckBaseParameterByCompare(tempBaseParam, toolBaseParam)
                    If Not Result Then
                        ' The failure message is shown here, so callers only need to exit.
                        Host.NeptuneMsgBox(My.Resources.MSG_E_FAIL_PTN_COMPARE, MsgBoxStyle.Exclamation)
                    End If
                    Return Result
                Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.DOWNLOAD _
                        , L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.FILEREAD _
                            , L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ALL_FILEREAD _
                                , L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.UPLOAD _
                                    , L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.OneUPLOAD _
                                        , L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.OneDOWNLOAD
                    ' Load types test the right data against the left. The two download types swap
                    ' the arguments and pass True, so the left data is tested against the right
                    ' data's range.
                    If SelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.OneUPLOAD OrElse _
                        SelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.UPLOAD OrElse _
                        SelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ALL_FILEREAD OrElse _
                         SelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.FILEREAD Then
                        Result = Me.CheckBaseParameterByLoad(tempBaseParam, toolBaseParam, False)
                    ElseIf SelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.OneDOWNLOAD OrElse _
                        SelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.DOWNLOAD Then
                        Result = Me.CheckBaseParameterByLoad(toolBaseParam, tempBaseParam, True)
                    End If

                    ' These three differences only prompt the user. Yes keeps Result as computed
                    ' above; No returns False at once, without the failure message or the error
                    ' flag. The questions are asked even when the range check has already failed.
                    If Not tempBaseParam.Parameter("PNO_PRG_PTN2_TRA").ParaData.Equals(toolBaseParam.Parameter("PNO_PRG_PTN2_TRA").ParaData) Then
                        Dim sMsg As String = My.Resources.MSG_Q_NOT_AGREEMENT_PT2G
                        If SelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ALL_FILEREAD Then
                            ' In ALL_FILEREAD the question is prefixed with the pattern number
                            ' padded to three digits and the @CRLF@ token; for example, sPtnNO "7"
                            ' gives "PTN007@CRLF@" ahead of the text.
                            sMsg = "PTN" & CInt(sPtnNO).ToString("000") & "@CRLF@" & sMsg
                        End If
                        If Host.NeptuneMsgBox(sMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                            Result = False
                            Return Result
                        End If
                    End If

                    If Not tempBaseParam.Parameter("PNO_ZON_L1").ParaData.Equals(toolBaseParam.Parameter("PNO_ZON_L1").ParaData) Then
                        Dim sMsg As String = My.Resources.MSG_Q_NOT_AGREEMENT_ZONE
                        If SelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ALL_FILEREAD Then
                            sMsg = "PTN" & CInt(sPtnNO).ToString("000") & "@CRLF@" & sMsg
                        End If
                        If Host.NeptuneMsgBox(sMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                            Result = False
                            Return Result
                        End If
                    End If

                    If Not tempBaseParam.Parameter("PNO_PROG_TMU").ParaData.Equals(toolBaseParam.Parameter("PNO_PROG_TMU").ParaData) Then
                        Dim sMsg As String = My.Resources.MSG_Q_DIFF_PTN_TMU
                        If SelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ALL_FILEREAD Then
                            sMsg = "PTN" & CInt(sPtnNO).ToString("000") & "@CRLF@" & sMsg
                        End If
                        If Host.NeptuneMsgBox(sMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
                            Result = False
                            Return Result
                        End If
                    End If

                    ' Reached only after every question was answered Yes. A failed segment-type,
                    ' decimal or range check now shows the type's failure message and sets
                    ' addErrorListFlg. ALL_FILEREAD gets no message here, only the flag.
                    If Not Result Then
                        If SelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.FILEREAD Then
                            Host.NeptuneMsgBox(My.Resources.MSG_E_FAIL_PTN_READFILE_ALL, MsgBoxStyle.Exclamation)

                        ElseIf SelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.DOWNLOAD OrElse _
                            SelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.OneDOWNLOAD Then
                            Host.NeptuneMsgBox(My.Resources.MSG_E_FAIL_PTN_DOWNLOAD, MsgBoxStyle.Exclamation)

                        ElseIf SelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.UPLOAD OrElse _
                            SelectType = L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.OneUPLOAD Then
                            Host.NeptuneMsgBox(My.Resources.MSG_E_FAIL_PTN_UPLOAD, MsgBoxStyle.Exclamation)
                        End If
                        addErrorListFlg = True
                    End If
                    Return Result

                Case L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PREVIEW _
                        , L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.PAINT_PTN _
                        , L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.DEL_LL50A _
                        , L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ALL_FILESAVE _
                        , L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.FILESAVE _
                        , L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.ADD _
                        , L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.DEL _
                        , L5A_MNG.IL5A_STP.L5A_DataStep.PatternSelectType.COPY
                    ' These types have no base-parameter condition and return the initial True.
                    Return Result

            End Select
        Catch ex As Exception
            Return False
        End Try
        Return True

    End Function

    '''<summary>
    '''Pattern比較するがBool参照を返すメソッド
    ''' </summary>
    ''' <param name="tempBaseParam">目的ベースパラメータ構造体</param>
    ''' <param name="toolBaseParam">ツールベースパラメータ構造体</param>
    ''' <returns>True:制御モデル一致、False:不一致</returns>
    ''' <remarks></remarks>
    Private Function CheckBaseParameterByCompare(ByVal tempBaseParam As IL5A_STP.BaseParameter, ByVal toolBaseParam As IL5A_STP.BaseParameter) As Boolean

        ' Segment type and the first decimal point must match exactly. The second decimal point is
        ' compared only when the tool side's PNO_PRG_PTN2_TRA equals "1". Ranges are not compared.
        If Not tempBaseParam.Parameter("PNO_PROG_SEGT").ParaData.Equals(toolBaseParam.Parameter("PNO_PROG_SEGT").ParaData) Then
            Return False
        End If

        '小数点位置が異なる場合は、「小数点位置が異なる」ことを通知し、PTN生成を行わない
        If Not tempBaseParam.Parameter("PNO_PV_DP_L1").ParaData.Equals(toolBaseParam.Parameter("PNO_PV_DP_L1").ParaData) Then
            Return False
        End If

        If toolBaseParam.Parameter("PNO_PRG_PTN2_TRA").ParaData.Equals("1") Then
            If Not tempBaseParam.Parameter("PNO_PV_DP_L2").ParaData.Equals(toolBaseParam.Parameter("PNO_PV_DP_L2").ParaData) Then
                Return False
            End If
        End If
        Return True

    End Function

    '''<summary>
    '''Pattern比較するがBool参照を返すメソッド
    ''' </summary>
    ''' <param name="tempBaseParam">目的ベースパラメータ構造体</param>
    ''' <param name="toolBaseParam">ツールベースパラメータ構造体</param>
    ''' <returns>True:制御モデル一致、False:不一致</returns>
    ''' <remarks>読込み時対応</remarks>
    Private Function CheckBaseParameterByLoad(ByVal tempBaseParam As IL5A_STP.BaseParameter, ByVal toolBaseParam As IL5A_STP.BaseParameter, ByVal DownLoadFlg As Boolean) As Boolean

        ' Applies the same segment-type and decimal checks as the compare version, plus a
        ' containment test: the first argument's range must lie within the second argument's
        ' range.
        If Not tempBaseParam.Parameter("PNO_PROG_SEGT").ParaData.Equals(toolBaseParam.Parameter("PNO_PROG_SEGT").ParaData) Then
            Return False
        End If

        '小数点位置が異なる場合は、「小数点位置が異なる」ことを通知し、PTN生成を行わない
        If Not tempBaseParam.Parameter("PNO_PV_DP_L1").ParaData.Equals(toolBaseParam.Parameter("PNO_PV_DP_L1").ParaData) Then
            Return False
        End If

        'レンジ範囲外の場合はPTN生成を行わない
        If CInt(tempBaseParam.Parameter("PNO_PV_RH_L1").ParaData) > CInt(toolBaseParam.Parameter("PNO_PV_RH_L1").ParaData) _
                                Or CInt(tempBaseParam.Parameter("PNO_PV_RL_L1").ParaData) < CInt(toolBaseParam.Parameter("PNO_PV_RL_L1").ParaData) Then
            ' The first argument's high may not exceed the second's, and its low may not fall
            ' below it. For example, limits of 0 to 1000 accept 100 to 800 but reject 100 to 1200.
            ' Non-numeric data makes CInt throw, which CheckBaseParameter turns into False.
            Return False
        End If

        Dim PT2GCheck As Boolean = False
        ' Download callers swap the arguments, so both branches read the flag from the data
        ' CheckBaseParameter received as its tool side. The second range is therefore checked
        ' exactly when the left data uses it.
        If DownLoadFlg Then
            PT2GCheck = tempBaseParam.Parameter("PNO_PRG_PTN2_TRA").ParaData.Equals("1")
        Else
            PT2GCheck = toolBaseParam.Parameter("PNO_PRG_PTN2_TRA").ParaData.Equals("1")
        End If

        If PT2GCheck Then

            '小数点位置が異なる場合はPTN生成を行わない
            If Not tempBaseParam.Parameter("PNO_PV_DP_L2").ParaData.Equals(toolBaseParam.Parameter("PNO_PV_DP_L2").ParaData) Then
                Return False
            End If
            If CInt(tempBaseParam.Parameter("PNO_PV_RH_L2").ParaData) > CInt(toolBaseParam.Parameter("PNO_PV_RH_L2").ParaData) _
                                    Or CInt(tempBaseParam.Parameter("PNO_PV_RL_L2").ParaData) < CInt(toolBaseParam.Parameter("PNO_PV_RL_L2").ParaData) Then
                Return False
            End If

        End If
        Return True

    End Function

    ''' <summary>
    ''' データグリッドビューのセルコンテンツがクリックされたときのイベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataGridViewPTN_CellContentClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Handles CurrentCellDirtyStateChanged, which fires before the click is committed, so
        ' CurrentCell.Value still holds the old state. When an unticked box in column 0 is being
        ' ticked, the last other ticked row is cleared, which keeps at most one tick. A read-only
        ' current cell leaves the other rows alone.
        Dim targetGrid As DataGridView = CType(sender, DataGridView)
        If targetGrid.CurrentCell.ColumnIndex = 0 AndAlso _
            Not CType(targetGrid.CurrentCell.Value, Boolean) Then
            Dim checked_ As Boolean = False
            Dim targetIndex As Integer = 0
            For ii As Integer = 0 To (CType(sender, DataGridView).Rows.Count - 1)
                If CType(targetGrid(0, ii).Value, Boolean) Then

                    checked_ = True
                    targetIndex = ii
                End If
            Next
            If checked_ And Not targetGrid.CurrentCell.ReadOnly Then
                targetGrid(0, targetIndex).Value = False
            End If
        End If
        targetGrid = Nothing
    End Sub

    ''' <summary>
    ''' チェックボタン選択によるボタン有効化を行うイベントハンドラ
    ''' </summary>
    ''' <param name="sender">通知</param>
    ''' <param name="e">イベント情報</param>
    ''' <remarks></remarks>
    Private Sub checkSelectCellButton(ByVal sender As Object, ByVal e As EventArgs)
        ' CommitEdit pushes the pending click into the cell first; without it, the tests below
        ' would still see the state from before the click.
        CType(sender, DataGridView).CommitEdit(DataGridViewDataErrorContexts.Commit)
        ' Both sides need at least one tick; a tick on the left alone keeps the button disabled.
        Me.ButtonExec.Enabled = Me.checkSelectCellButtonExec_PTN_A() _
                                And Me.checkSelectCellButtonExec_PTN_B()
    End Sub
    ''' <summary>
    ''' One-side variant: it commits the pending edit and enables the button from the sending grid's
    ''' ticks alone.
    ''' </summary>
    Private Sub checkSelectCellButton_One(ByVal sender As Object, ByVal e As EventArgs)
        CType(sender, DataGridView).CommitEdit(DataGridViewDataErrorContexts.Commit)
        If sender.Equals(Me.DataGridViewPTN_A) Then
            Me.ButtonExec.Enabled = Me.checkSelectCellButtonExec_PTN_A()
        Else
            Me.ButtonExec.Enabled = Me.checkSelectCellButtonExec_PTN_B()
        End If
    End Sub

    ''' <summary>
    ''' 本体側PTNのチェックチェックボタン選択によるボタン有効化を行うプライベートメソッド
    ''' </summary>
    ''' <returns>監視がある場合True</returns>
    ''' <remarks></remarks>
    Private Function checkSelectCellButtonExec_PTN_A() As Boolean
        ' True as soon as any row's column-0 value converts to True; an empty cell converts to
        ' False, and a grid with no rows returns False.
        Dim rtn As Boolean = False
        With DataGridViewPTN_A
            '本体
            For ii As Integer = 0 To DataGridViewPTN_A.Rows.Count - 1
                If CBool(.Item(0, ii).Value) Then
                    rtn = True
                End If
            Next
        End With

        Return rtn
    End Function

    ''' <summary>
    ''' テンプPTNのチェックチェックボタン選択によるボタン有効化を行うプライベートメソッド
    ''' </summary>
    ''' <returns>監視がある場合True</returns>
    ''' <remarks></remarks>
    Private Function checkSelectCellButtonExec_PTN_B() As Boolean
        ' Same test on the right grid; it returns False when that grid has no rows or no ticks.
        Dim rtn As Boolean = False
        With DataGridViewPTN_B
            'テンプ
            For ii As Integer = 0 To DataGridViewPTN_B.Rows.Count - 1
                If CBool(.Item(0, ii).Value) Then
                    rtn = True
                End If
            Next
        End With

        Return rtn
    End Function

    ''' <summary>
    ''' PTNのチェックチェックボタン選択によるボタン有効化を行うプライベートメソッド
    ''' </summary>
    Private Sub CheckBoxAllSelect_A_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAllSelect_A.CheckedChanged
        ' Read-only cells keep their value, so locked patterns are never ticked or cleared by the
        ' all-select box.
        For ii As Integer = 0 To Me.DataGridViewPTN_A.Rows.Count - 1
            If Not CType(Me.DataGridViewPTN_A.Rows(ii).Cells(0), DataGridViewCheckBoxCell).ReadOnly Then _
                CType(Me.DataGridViewPTN_A.Rows(ii).Cells(0), DataGridViewCheckBoxCell).Value = Me.CheckBoxAllSelect_A.Checked
        Next
        ' The button follows the all-select box directly, without recounting the rows.
        Me.ButtonExec.Enabled = Me.CheckBoxAllSelect_A.Checked
    End Sub

    ''' <summary>
    ''' Keeps the all-select box in step with the row ticks. Both handlers are detached first so
    ''' that setting CheckBoxAllSelect_A.Checked here does not fire
    ''' CheckBoxAllSelect_A_CheckedChanged, which would rewrite every row. Both paths that change
    ''' the box attach them again.
    ''' </summary>
    Private Sub CheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RemoveHandler Me.DataGridViewPTN_A.CurrentCellDirtyStateChanged, AddressOf CheckBox_CheckedChanged
        RemoveHandler Me.CheckBoxAllSelect_A.CheckedChanged, AddressOf CheckBoxAllSelect_A_CheckedChanged
        With CType(sender, DataGridView)
            If .CurrentCell.ColumnIndex = 0 Then
                'PTN登録数を調べる
                If Me.DataGridViewPTN_A.CurrentCellAddress.X = 0 Then
                    ' Committing here lets the loop below see the value just clicked instead of
                    ' the old one.
                    If Me.DataGridViewPTN_A.IsCurrentCellDirty Then
                        Me.DataGridViewPTN_A.CommitEdit(DataGridViewDataErrorContexts.Commit)
                    End If
                End If

                ' The box is ticked only when every row holding segments is ticked, and rows with
                ' 0 segments are ignored. For example, counts of 5, 0 and 3 with the first and
                ' third rows ticked tick the box, while leaving the third row unticked clears it.
                For ii As Integer = 0 To Me.DataGridViewPTN_A.Rows.Count - 1
                    If CInt(Me.DataGridViewPTN_A.Rows(ii).Cells(2).Value) <> 0 AndAlso _
                        Not CType(Me.DataGridViewPTN_A.Rows(ii).Cells(0).Value, Boolean) Then
                        Me.CheckBoxAllSelect_A.Checked = False
                        AddHandler Me.DataGridViewPTN_A.CurrentCellDirtyStateChanged, AddressOf CheckBox_CheckedChanged
                        AddHandler Me.CheckBoxAllSelect_A.CheckedChanged, AddressOf CheckBoxAllSelect_A_CheckedChanged
                        Exit Sub
                    End If
                Next
                Me.CheckBoxAllSelect_A.Checked = True
                AddHandler Me.DataGridViewPTN_A.CurrentCellDirtyStateChanged, AddressOf CheckBox_CheckedChanged
                AddHandler Me.CheckBoxAllSelect_A.CheckedChanged, AddressOf CheckBoxAllSelect_A_CheckedChanged
            End If
        End With
    End Sub


End Class

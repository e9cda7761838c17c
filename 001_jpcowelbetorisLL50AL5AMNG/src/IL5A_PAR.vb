''' <summary>
''' パラメータ画面(パラメータビュー、カスタムディスプレイ、印刷)プラグインのインターフェース
''' </summary>
''' <remarks>
''' イベントは引数なしのデリゲートで宣言する(プラグインは RaiseEvent AbortWizard() の形で通知する)。
''' </remarks>
Public Interface IL5A_PAR
    Inherits System.Xml.Serialization.IXmlSerializable

#Region "イベント"
    ''' <summary>ウィザード中にパラメータ画面が保存せずに閉じられた</summary>
    Delegate Sub AbortWizardEventHandler()
    ''' <summary>ウィザード中にパラメータを保存した</summary>
    Delegate Sub SaveWizardEventHandler()
    ''' <summary>パラメータ画面が閉じられ、ホストがパラメータDLLの内容を同期する</summary>
    Delegate Sub SynchronizeParameterDLLEventHandler()
    ''' <summary>メニュー(MenuName)のグループを印刷(Preview=True:印刷プレビュー)するようホストへ依頼する</summary>
    Delegate Sub PrintParameterGroupEventHandler(ByVal MenuName As String, ByVal GroupNum As Integer, ByVal Preview As Boolean)
    ''' <summary>プログラム(パターン)データの初期化を依頼する</summary>
    Delegate Sub InitializePROGDataEventHandler(ByVal InitializeStepDataType As IL5A_Host.INITIALIZE_PROGDATA_TYPE)

    Event AbortWizard As AbortWizardEventHandler
    Event SaveWizard As SaveWizardEventHandler
    Event SynchronizeParameterDLL As SynchronizeParameterDLLEventHandler
    Event PrintParameterGroup As PrintParameterGroupEventHandler
    Event InitializePROGData As InitializePROGDataEventHandler
#End Region

#Region "プロパティ"
    ReadOnly Property PluginInfo() As PluginInformation
    ReadOnly Property IsExecute() As Boolean
    ReadOnly Property WizardSave() As Boolean
    Property Host() As IL5A_Host
    Property PARA_VER As String
    Property DataParameter() As L5A_DataParameter
    WriteOnly Property L5AStatus() As IL5A_Host.L5AStatus
    WriteOnly Property LEVL_PARA() As Integer
    WriteOnly Property PRINT_LEVL_PARA() As Integer
    WriteOnly Property PRINT_SYSTEMDATA() As SystemDataInformation()
    WriteOnly Property PRINT_TITLE() As String
    WriteOnly Property Irelay_BackColor As Integer
    WriteOnly Property Dreg_BackColor As Integer
    WriteOnly Property CustomDispMouseOverItemColor As Integer
    WriteOnly Property CustomDispSelectionItemColor As Integer
    WriteOnly Property SPPTNLP1Color As Integer
    WriteOnly Property SPPTNLP2Color As Integer
#End Region

#Region "メソッド"
    ''' <summary>パラメータビュー画面を表示する</summary>
    Sub Show()
    ''' <summary>カスタムディスプレイ画面(Index:0～2)を表示する</summary>
    Sub ShowCustom(ByVal Index As Integer)
    Sub Print_Init()
    Sub GetPrintPage(ByVal CloneWorkdata As L5A_DataParameter, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal headerEnd As Integer, ByVal footerStart As Integer, ByVal PrintGroup As List(Of ParameterInfomation))
    Sub ReloadData()
    Sub ReloadCustomData()
    Sub InitializeTypeStepData(ByVal InitializeStepDataType As IL5A_Host.INITIALIZE_PROGDATA_TYPE)
    Sub ChangeImeMode()
    Sub ChangePrivateFunction()
    Sub DataGridView_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByVal paraInfo() As ParameterInfomation, ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer)
    Sub DataGridView_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByRef TextEditCtrl As System.Windows.Forms.DataGridViewTextBoxEditingControl)
    Sub DataGridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs, ByVal paraInfo As ParameterInfomation, ByRef TexteditCtrl As System.Windows.Forms.DataGridViewTextBoxEditingControl, ByRef CBoxEditCtrl As System.Windows.Forms.DataGridViewComboBoxEditingControl)
    Function DataGridView_CellEnter(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs, ByVal RowIndex As Integer, ByVal paraInfo() As ParameterInfomation, ByVal sheetNo As Integer, ByVal menuIndex As Integer, ByVal groupNum As Integer, ByRef InitValue As String, ByRef RangeValue As String, ByRef parameterIndex As Integer) As Boolean
    Function GetCustomDispONOFF(ByVal KeyNames() As String, ByVal CustomIndex As Integer) As Boolean
    Function GetCustomDispParamValue(ByVal KeyName As String) As Integer
    Function SortCustomDispParameter(ByVal paraInfo() As ParameterInfomation) As ParameterInfomation()
    Sub DataGridViewSPPTNDefaultSetting(ByVal DataGridView As System.Windows.Forms.DataGridView, ByVal paraInfo As ParameterInfomation(), ByVal MaxSEG As Integer)
    Sub GetSPParamList(ByVal menuPara As MenuParameter, ByVal SheetIndex As Integer, ByVal menuIndex As Integer)
#End Region

    ''' <summary>プラグイン情報</summary>
    Structure PluginInformation
        Public Name As String
        Public Version As System.Version
        Public Description As String
    End Structure

    ''' <summary>
    ''' パラメータの種類(ParameterInfomation.ParaType の値)
    ''' </summary>
    Enum ParameterType
        ''' <summary>選択項目</summary>
        SelectionType = 0
        ''' <summary>小数点位置の変換をしない数値</summary>
        RATIO_TYPE = 7
        ''' <summary>文字列</summary>
        EnumType = 8
        ''' <summary>単位付きの選択項目</summary>
        UnitSelection = 9
        ''' <summary>I リレー番号</summary>
        IrelayDRegister = 11
        ''' <summary>D レジスタ番号</summary>
        DRegister = 12
    End Enum

    ''' <summary>
    ''' パラメータ1件の情報
    ''' </summary>
    ''' <remarks>参照型。画面で編集する時は Clone した複製を編集する。</remarks>
    Class ParameterInfomation
        Implements ICloneable

        ''' <summary>パラメータ番号</summary>
        Public paramNo As Integer
        ''' <summary>キー名(PNO_...)</summary>
        Public paraKeyName As String
        ''' <summary>記号</summary>
        Public ParaMark As String
        ''' <summary>表示名</summary>
        Public ParaDispName As String
        ''' <summary>設定値(文字列)</summary>
        Public ParaData As String
        Public ParaUnit As String
        Public ParaDCUName As String
        ''' <summary>種類(ParameterType の値)</summary>
        Public ParaType As Integer
        ''' <summary>属性(ビット3～7が表示形式)</summary>
        Public ParaAttr As Integer
        Public ParaDecimalPoint As Integer
        ''' <summary>文字列のバイト数(終端を含む)</summary>
        Public ParaMaxByteLength As Integer
        Public ParaUpper As String
        Public ParaLower As String
        Public ParaSelectNum As Integer
        Public ParaSelectItems() As IL5A_Host.SelectionItem
        ''' <summary>更新可能</summary>
        Public Flg_UpDate As Boolean
        ''' <summary>編集中に値が変更された</summary>
        Public IsModified As Boolean
        ''' <summary>TMRT をソーク時間として扱っている</summary>
        Public TMRT_Sork As Boolean

        ''' <summary>
        ''' 選択肢の値(Value)から ParaSelectItems の添字を返す。該当が無ければ-1
        ''' </summary>
        Public Function GetSelectionIndex(ByVal value As Integer) As Integer
            If ParaSelectItems Is Nothing Then Return -1
            For i As Integer = 0 To ParaSelectItems.Length - 1
                If ParaSelectItems(i).Value = value Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' 複製を返す。選択肢の配列も複製するので、複製を編集しても元は変わらない。
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Dim objCopy As ParameterInfomation = CType(Me.MemberwiseClone(), ParameterInfomation)
            If ParaSelectItems IsNot Nothing Then
                objCopy.ParaSelectItems = CType(ParaSelectItems.Clone(), IL5A_Host.SelectionItem())
            End If
            Return objCopy
        End Function
    End Class

    ''' <summary>メニュー1件の情報</summary>
    Structure MenuParameter
        Public MenuName As String
        Public paramNo As Integer
        ''' <summary>表示属性(PAR_IsNotSkipPara へ渡す)</summary>
        Public MenuAttrib As Integer
        ''' <summary>グループ数</summary>
        Public GroupNum As Integer
        Public paraInfo() As ParameterInfomation
    End Structure

    ''' <summary>シート1枚の情報(メニューの並び)</summary>
    Structure Parameter
        Public sheetIndex As Integer
        Public sheetName As String
        Public menuPara() As MenuParameter
    End Structure

    ''' <summary>メニュー内のグループ1件(先頭と末尾のパラメータのキー名)</summary>
    Structure GroupInformation
        Public StartKeyName As String
        Public EndKeyName As String
        Public GroupNum As Integer
    End Structure

    ''' <summary>印刷するシステム情報1行</summary>
    Structure SystemDataInformation
        Public Name As String
        Public Value As String
    End Structure

    ''' <summary>
    ''' パラメータデータ
    ''' </summary>
    Class L5A_DataParameter
        ''' <summary>PV 単位の値のうち華氏(F)を表す値</summary>
        Private Const UNIT_FAHRENHEIT As Integer = 5
        ''' <summary>ループ番号の前に付ける PV 単位パラメータのキー名</summary>
        Private Const UNIT_PARA_NAME As String = "PNO_PV_UNI_L"

        Private _modified As Boolean

        <Xml.Serialization.XmlIgnore()>
        Property Modified As Boolean
            Get
                Return _modified
            End Get
            Set(ByVal value As Boolean)
                _modified = value
            End Set
        End Property

        ''' <summary>
        ''' 選択肢の表示が PV 単位(℃/℉)で変わるパラメータのキー名
        ''' </summary>
        Public Shared Function GetParaUnitRefer() As List(Of String)
            Return New List(Of String)(New String() {"PNO_PV_RH_L1", "PNO_PV_RL_L1", "PNO_PV_RH_L2", "PNO_PV_RL_L2"})
        End Function

        ''' <summary>
        ''' パラメータが参照する PV 単位パラメータのキー名を返す。
        ''' キー名末尾のループ番号(_L2)で決まり、それ以外はループ1(PNO_PV_UNI_L1)。
        ''' </summary>
        Public Shared Function GetUnitParaName(ByVal KeyName As String) As String
            Dim loopNo As String = "1"
            If Not String.IsNullOrEmpty(KeyName) AndAlso KeyName.EndsWith("_L2") Then
                loopNo = "2"
            End If
            Return UNIT_PARA_NAME & loopNo
        End Function

        ''' <summary>
        ''' 単位パラメータの値をホスト経由で取得する。取得できなければ空文字
        ''' </summary>
        Public Shared Function GetUnitParameter(ByVal UnitParaName As String, ByVal Host As IL5A_Host, ByVal DLLVersion As String) As String
            Dim pno As Integer = -1
            Dim value As String = String.Empty
            If Host Is Nothing Then Return value
            If Host.PAR_GetParameterNoByName(UnitParaName, pno, DLLVersion) Then
                Host.PAR_GetParameter(pno, value, DLLVersion)
            End If
            Return Trim(value)
        End Function

        ''' <summary>
        ''' 単位パラメータの値が華氏(5)なら True
        ''' </summary>
        Public Shared Function IsFahrenheitUnit(ByVal UnitValue As String) As Boolean
            Dim value As Integer
            Return Integer.TryParse(UnitValue, value) AndAlso value = UNIT_FAHRENHEIT
        End Function

        ''' <summary>
        ''' 選択肢の表示文字列を単位に合わせる。華氏の時は摂氏の表記(℃, °C)を華氏(℉, °F)にする。
        ''' </summary>
        Public Shared Function GetDispSelectionItem(ByVal DispItem As String, ByVal IsFahrenheit As Boolean) As String
            If Not IsFahrenheit OrElse String.IsNullOrEmpty(DispItem) Then Return DispItem
            Return DispItem.Replace("℃", "℉").Replace("°C", "°F")
        End Function
    End Class

End Interface

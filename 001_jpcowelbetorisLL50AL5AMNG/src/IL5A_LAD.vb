Imports System.Drawing.Printing

''' <summary>
''' Because the interface inherits IXmlSerializable, every implementer must also provide GetSchema,
''' ReadXml and WriteXml, so the plug-in object itself can be written to and read back from XML
''' alongside the data classes nested below.
''' </summary>
Public Interface IL5A_LAD
    Inherits System.Xml.Serialization.IXmlSerializable
#Region "Value"
    ''' <summary>
    ''' Hostの参照を取得・設定する
    ''' </summary>
    Property Host() As IL5A_Host

    ''' <summary>
    ''' プラグインの情報を取得する
    ''' </summary>
    ReadOnly Property PluginInfo() As PluginInformation
    ''' <summary>
    ''' 実行可能状態を取得する
    ''' </summary>
    ReadOnly Property IsExecute() As Boolean

    ''' <summary>
    ''' モニター可能状態を取得する
    ''' </summary>
    ReadOnly Property IsMonitorExecute() As Boolean

    ''' <summary>
    ''' 定数転送可能状態を取得する
    ''' </summary>
    ReadOnly Property IsSetConstValueExecute() As Boolean

    ''' <summary>
    ''' オプションプラグインのデータを取得・設定する(IL5A_SYS.L5A_DataSystem型)
    ''' </summary>
    Property L5A_DataSystem() As IL5A_Host.L5A_DataSystem

    ''' <summary>
    ''' オプションプラグインのデータを取得・設定する(L5A_DataLadder型)
    ''' </summary>
    Property LadderData() As L5A_DataLadder

    ''' <summary>
    ''' オプションプラグインのデータを取得・設定する(L5A_DataLadder型)
    ''' </summary>
    Property LadderMonitorData() As L5A_DataLadder

    ''' <summary>
    ''' ステータスを取得する
    ''' </summary>
    Property L5AStatus() As IL5A_Host.L5AStatus

    ''' <summary>
    ''' ﾆﾓﾆｯｸデータベースのパスを設定する(IL5A_Hostの参照を設定するプロパティ)
    ''' </summary>
    WriteOnly Property RvsNimoniccPath() As String

    ''' <summary>
    ''' ラダー印刷時の出力単位を設定する（行単位、条件分離単位）
    ''' </summary>
    WriteOnly Property PrintLadderType() As PrintLadderUnit

    ''' <summary>
    ''' ラダー設定のデータを取得/設定する
    ''' </summary>
    Property LadderSetting As LadderSettings

    ''' <summary>
    ''' Host項目チェック処理の中でプラグインの項目チェックを走らせるよう、プラグインにHostから設定(setter)する
    ''' </summary>
    WriteOnly Property ProgramCheckAction As IL5A_Host.ProgramCheckForAction

    Property Nept As IL5A_Host.NeptuneResource

    WriteOnly Property IsCelsius As Boolean

    Property IsFahrenheit As Boolean

    Property CustomLadderRegisters() As String()

#End Region

#Region "Method"
#Region "[Window]"
    ''' <summary>
    ''' ユーティリティ用のラダー画面（編集用）を表示する
    ''' </summary>
    Sub ShowLadderForm()
    ''' <summary>
    ''' ユーティリティ用のラダー画面（モニター用）を表示する
    ''' </summary>
    ''' <param name="monitorParaVer">監視パラメータVer</param>
    Sub ShowLadderMonitorForm(ByVal monitorParaVer As String)
    ''' <summary>
    ''' ユーティリティ用のラダー画面（デバッグ用）を表示する
    ''' </summary>
    Sub ShowLadderDebugForm()

    ''' <summary>
    ''' データの再読込
    ''' </summary>
    Sub ReloadData()

    ''' <summary>
    ''' 入力モード(はんかく)変更
    ''' </summary>
    Sub ChangeImeMode()

    ''' <summary>
    ''' プラグイン専用機能
    ''' </summary>
    Sub ChangePrivateFunction()

#End Region

#Region "[データ解析]"
    ''' <summary>
    ''' コンパイルデータのアンコンバート
    ''' </summary>
    ''' <param name="CompileData">コンパイルデータ</param>
    ''' <param name="ConvFilePath">アンコンバート(編集データ作成)成功時の編集データ生成先XMLファイルパス</param>
    ''' <param name="ResultFilePath">アンコンバート(編集データ作成)成功時の編集データ生成先結果ファイルパス</param>
    ''' <param name="dllType">変換先のDLLタイプ</param>
    ''' <param name="paraVer">paraverは必須です。</param>
    ''' <returns>成功時True</returns>
    Function ConvCompileData(ByRef CompileData() As Byte, ByVal ConvFilePath As String, ByVal ResultFilePath As String, ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String,
                            ByVal isDebug As Boolean, ByVal isShowErrList As Boolean, ByVal CompileMaxStep As Integer) As Boolean

    ''' <summary>
    ''' ニモニックデータをコンパイル
    ''' </summary>
    ''' <param name="nimoniccData">ニモニックデータ</param>
    ''' <param name="LadderCampasdata">ラダーニモニックデータ</param>
    ''' <param name="dllType">対象のDLLタイプ</param>
    ''' <param name="paraVer">paraverは必須です。</param>
    ''' <returns>成功時True</returns>
    Function ConvNimoniccData(ByRef nimoniccData() As String, ByVal LadderCampasdata() As LadderClass, ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String,
                            ByVal isDebug As Boolean, ByVal isShowErrList As Boolean) As Boolean

    ''' <summary>
    ''' 印刷ページのデータを出力する
    ''' </summary>
    ''' <param name="CloneWorkdata">印刷対象のラダーデータ（行数上限を考慮して、呼び出し元で取得済み）</param>
    ''' <param name="e">印刷イベント</param>
    ''' <param name="headerEnd">印刷ヘッダー領域終了座標</param>
    ''' <param name="footerStart">印刷フッター領域開始座標</param>
    Sub GetPrintPage(ByVal CloneWorkdata As L5A_DataLadder, ByVal e As PrintPageEventArgs, ByVal headerEnd As Integer, ByVal footerStart As Integer)

    ''' <summary>
    ''' 画面の内容をData部分に反映する
    ''' </summary>
    Function UpdateData(ByVal isSave As Boolean, ByVal CancelMessage As Boolean) As Boolean

    ''' <summary>
    ''' 印刷前初期設定
    ''' </summary>
    Sub Print_Init()

    ''' <summary>
    ''' カスタムラダーコマンドが自動生成する領域を含むか確認
    ''' </summary>
    ''' <param name="LadderCampasData">確認対象のラダーキャンパスデータ</param>
    ''' <returns>含んでいればTrue</returns>
    Function IncludeAutoCreateCustomLadderCommand(ByVal LadderCampasData() As LadderClass) As Boolean

    ''' <summary>
    ''' 特定のカスタムラダーコマンドを含む（含むことができる）ラダーシートかどうか確認
    ''' </summary>
    ''' <param name="LadderCanvasData">確認対象のラダーキャンパスデータ</param>
    ''' <param name="CustomLadderCommandName">含む（含むことができる）判定を行うカスタムラダーコマンド名</param>
    ''' <returns>含めればTrue</returns>
    Function IsUseCustomLadderCommand(ByVal LadderCanvasData As LadderClass(), ByVal CustomLadderCommandName As String) As Boolean

    ''' <summary>
    ''' ラダーシートの内容を確認してCP（連続処理）系コマンドが使われていないか判定する
    ''' </summary>
    ''' <param name="LadderCanvasData">確認対象のラダーデータ</param>
    ''' <param name="CanUseCPCommand">CP（連続処理）系コマンドの使用を許可するか</param>
    ''' <returns>CP（連続処理）系コマンドが使われていればTrue</returns>
    Function CheckCPCommand(ByVal LadderCanvasData As LadderClass(), ByVal CanUseCPCommand As Boolean) As Boolean

#End Region

#Region "[通信]"
    ''' <summary>
    ''' 通信時に使用するデータを受け取る
    ''' </summary>
    ''' <param name="CommReceive">通信復帰時に必要なデータ</param>
    Sub CommReturn(ByVal CommReceive As IL5A_Host.uCommReceive)
#End Region

#End Region

#Region "Event"
    ''' <summary>
    ''' 通信を行う時にはこのイベントを発行し、IL5A_Hostのイベントを登録していたメソッドにて発行
    ''' IL5A_Hostではこのイベントが発行されたことを通知するメソッドが登録されている。
    ''' </summary>
    Event CommRequest(ByVal uCommRequest As IL5A_Host.uCommRequest, ByRef result As Boolean)

    ''' <summary>
    ''' ユーティリティ用のラダーモニター画面(IL5A_SYS.monitorForm)が閉じられた標に発生するイベント
    ''' </summary>
    Event ClosedMonitor(ByVal status As IL5A_Host.monitorStatus)

    ''' <summary>
    ''' ユーティリティ用のラダー画面(IL5A_LAD.ladderForm)が閉じられた標に発生するイベント
    ''' </summary>
    Event ClosedLadder(ByVal status As LadderStatus)

#End Region

#Region "Component Method"
    ''' <summary>
    ''' データ比較
    ''' </summary>
    ''' <param name="compareType">比較種別</param>
    ''' <param name="compareFromData">比較元データ</param>
    ''' <param name="compareToData">比較先データ</param>
    ''' <param name="FromDataSys">比較元システムデータ</param>
    ''' <param name="ToDataSys">比較先システムデータ</param>
    ''' <returns>成功でTrue</returns>
    Function Compare(ByVal compareType As L5A_DataLadder.CompareType, ByVal compareFromData As L5A_DataLadder, ByVal compareToData As L5A_DataLadder, ByVal FromDataSys As IL5A_Host.L5A_DataSystem, ByVal ToDataSys As IL5A_Host.L5A_DataSystem, ByVal errorList As IL5A_Host.ErrorList) As Boolean

    ''' <summary>
    ''' 設定データのエラーチェック
    ''' </summary>
    ''' <param name="CheckLadderData">チェック対象ラダーデータ</param>
    ''' <param name="isShowErrList">エラー一覧の表示有無フラグ</param>
    ''' <param name="nept">L5A_Host中のネプチューン構成情報メソッド(GetNeptune())より取得するものです。</param>
    ''' <param name="paraVer">パラメータ　バージョン</param>
    ''' <param name="dllType">対象のDLLタイプ</param>
    ''' <returns>成功でTrue</returns>
    Function ProgramCheck(ByRef CheckLadderData As L5A_DataLadder, ByVal isShowErrList As Boolean, Optional ByVal nept As IL5A_Host.NeptuneResource = Nothing, Optional ByVal paraVer As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None, Optional ByRef flgErrAdr As Boolean = False) As Boolean

    ''' <summary>
    ''' コンパイルデータからラダーキャンパスデータへの変換
    ''' </summary>
    ''' <param name="LadderCampasData">変換先ラダーキャンパスデータ</param>
    ''' <param name="compData">変換元となるコンパイルデータ</param>
    ''' <param name="dllType">変換元のDLLタイプ</param>
    ''' <param name="ParaVer">変換元のPARA_VER</param>
    ''' <param name="_host">対象のHostオブジェクト</param>
    ''' <param name="searchDLLType">最新値を取得するDLLタイプ</param>
    ''' <param name="searchParaVer">最新値を取得するParaVer</param>
    ''' <param name="RvsCompType">アンコンパイルする種別（ラダーアップロードかモニターかファイル読込か）</param>
    ''' <returns>成功でTrue</returns>
    Function IsConvCompDataToLadderCampasData(ByRef LadderCampasData As LadderClass(), ByVal compData As Byte(), ByVal dllType As IL5A_Host.DLLType, ByVal ParaVer As String, ByVal _host As IL5A_Host, ByVal searchDLLType As IL5A_Host.DLLType, ByVal searchParaVer As String, ByVal RvsCompType As RvsCompileType) As Boolean

    ''' <summary>
    ''' ラダーデータのみのデータを書き込む
    ''' </summary>
    ''' <param name="writeLadderData">書き込み対象のラダーデータ</param>
    ''' <param name="paraVer">対象のParaVer</param>
    ''' <returns>成功でTrue、エラーでFalse</returns>
    Function WriteParameterData(ByVal writeLadderData As L5A_DataLadder, ByVal paraVer As String) As Boolean

    ''' <summary>
    ''' ネプチューンメッセージ用のメッセージボックス表示処理
    ''' </summary>
    Function NeptuneMsgBox(ByVal Prompt As String, ByVal Buttons As MsgBoxStyle) As MsgBoxResult
    Sub InitLadderSetting()

    ''' <summary>
    ''' カスタムラダーシートのインポート
    ''' </summary>
    ''' <param name="IsFileOnly">trueの場合、フォルダダイアログを開かず、選択を行わずに読み込む</param>
    ''' <param name="DefaultFolderPath">デフォルトのパス</param>
    ''' <param name="LadderCanvasData">読込先のラダーシート</param>
    ''' <returns>成功ならTrue</returns>
    Function CustomLadderImport(ByVal IsFileOnly As Boolean, ByVal DefaultFolderPath As String,
                                    ByRef LadderCanvasData As LadderClass()) As Boolean

    ''' <summary>
    ''' カスタムラダーシートのエクスポート
    ''' </summary>
    ''' <param name="IsFileOnly">trueの場合、フォルダダイアログを開かず、選択を行わずに読み込む</param>
    ''' <param name="DefaultFolderPath">デフォルトのパス</param>
    ''' <param name="UsingCustomLadderCommandList">使用中のカスタムラダー名一覧</param>
    ''' <returns>成功ならTrue</returns>
    Function CustomLadderExport(ByVal IsFileOnly As Boolean, ByVal DefaultFolderPath As String,
                                    ByVal UsingCustomLadderCommandList As List(Of String)) As Boolean

    ''' <summary>
    ''' カスタムラダーシート編集
    ''' </summary>
    ''' <param name="UsingCustomLadderNames">使用しているカスタムラダー名の一覧</param>
    ''' <param name="LadderCanvasData">編集結果を反映するラダーシート</param>
    ''' <returns>成功ならTrue</returns>
    Function CustomLadderEdit(ByVal UsingCustomLadderNames As List(Of String),
                                    ByRef LadderCanvasData As LadderClass()) As Boolean

    ''' <summary>
    ''' カスタムラダーファイルのパス作成
    ''' </summary>
    ''' <param name="CommandName">ファイルパスを作成したいカスタムラダー名</param>
    ''' <returns>作成したパス</returns>
    Function CreateCustomLadderFilePath(ByVal CommandName As String) As String

    ''' <summary>
    ''' ファイルから読み込んだデータをラダーキャンパスに表示できるかチェック
    ''' </summary>
    ''' <param name="LadderData">チェック対象のラダーデータ</param>
    ''' <param name="dllType">検索時に使用するDLLタイプ</param>
    ''' <param name="FilePARA_VER">読込したファイルのPARA_VER情報</param>
    ''' <param name="LatestPARA_VER">最新PARA_VER情報</param>
    Function CanUseFileCheckByCustomLadder(ByRef LadderData As L5A_DataLadder,
                                               ByVal dllType As IL5A_Host.DLLType,
                                               ByVal FilePARA_VER As String,
                                               ByVal LatestPARA_VER As String) As Boolean

    ''' <summary>
    ''' カスタムラダーファイルのパス一覧を昇順で並べてリスト化して返却する
    ''' </summary>
    ''' <param name="IncludeAutogenerateFile">自動生成するカスタムラダー(外部ファイル非参照カスタムラダー)を含めるか</param>
    ''' <returns>カスタムラダーファイルのパス一覧</returns>
    Function GetListpathCustomLadderFiles(ByVal IncludeAutogenerateFile As Boolean) As List(Of String)

    Function GetCustomLadderHashTableFromCampassData(ByVal LadderCanvasData As LadderClass()) As Hashtable

    Function CheckCustomLadderFahrenheit(ByVal FahrenheitList As List(Of String), ByVal Expression As String) As Boolean

    Function CheckCustomLadderRegister(ByVal Nimonicc As String) As Boolean

    ''' <summary>
    ''' カスタムラダーのネプチューンリソースの再作成
    ''' </summary>
    ''' <param name="NeptUT75A">ネプチューンリソース</param>
    Sub CreateCustomLadderRegisters(ByVal NeptUT75A As IL5A_Host.NeptuneResource)
#End Region

#Region "UserLadderImport"
    Function UserLadderImport(ByVal DefaultFolderPath As String, ByRef LadderData As L5A_DataLadder) As Boolean

    Function UserLadderExport(ByVal DefaultFolderPath As String, ByVal LadCampasData As LadderClass) As Boolean
#End Region

#Region "[Dialogs and editor calls]"
    ''' <summary>
    ''' Each Show call returns the DialogResult of a modal dialog, so the caller can tell an
    ''' accepted entry from a cancelled one; ShowCommandInputDialog also hands back the chosen
    ''' command number and custom ladder name through its two ByRef arguments.
    ''' </summary>
    Function ShowProgramNameSetDialog() As System.Windows.Forms.DialogResult
    Function ShowBurnOutInfoForm() As System.Windows.Forms.DialogResult
    Function ShowRetrievalDialog() As System.Windows.Forms.DialogResult
    Function ShowReplacementDialog() As System.Windows.Forms.DialogResult
    Function ShowOptionSetDialog() As System.Windows.Forms.DialogResult
    Function ShowConstValueSetForm() As System.Windows.Forms.DialogResult
    Function ShowCommandInputDialog(ByRef CmdNo As Integer, ByRef CustomLadderName As String) As System.Windows.Forms.DialogResult
    ''' <summary>
    ''' The result is a nullable structure, so it can come back without a value and callers need to
    ''' check HasValue before reading its fields; the optional paraVer and dllType default to an
    ''' empty string and DLLType.NOTHING.
    ''' </summary>
    Function GetCommandInfo(ByVal commandNo As Integer, Optional ByVal commandName As String = "", Optional ByVal paraVer As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.NOTHING) As TS_LADDER_COMMAND?
    ''' <summary>
    ''' Locates the command by sheet, row and column instead of by number; CoreCmdColNo is ByRef, so
    ''' an implementation can report a column back to the caller through it.
    ''' </summary>
    Function GetCoreCommandInfo(ByVal LadCampasData As LadderClass, ByVal RowNo As Integer, ByVal ColNo As Integer, Optional ByRef CoreCmdColNo As Integer = 0, Optional ByVal paraVer As String = "", Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.NOTHING) As TS_LADDER_COMMAND?
    Function IsExistCellCommand(ByVal TargetCellInfo As CellInfomation, Optional ByVal isContainsLine As Boolean = False, Optional ByVal IsConteainsORLine As Boolean = False) As Boolean
    Function GetConstComboBoxList(ByVal pNo As Integer) As IL5A_Host.SelectionItem()
    Function GetMarkListForEnabledBit(ByVal EnabledBit As IL5A_Host.RegisterEnabledBit, ByVal nept As IL5A_Host.NeptuneResource, Optional ByVal isReadOnlyPara As Boolean = True) As String()
    Function SelectedGridCell(ByVal type As Integer, ByVal row As Integer, ByVal column As Integer) As Boolean
    Function CommRequested(ByVal CommRequest As IL5A_Host.uCommRequest) As Boolean
    Sub CallSetUndoData()
    Sub GridLadderRefresh()
    Sub UpdateModified()
    Sub SaveProperty()
    Function isCheckTargetRow(ByVal LadCampasData As LadderClass, ByVal CheckRowNo As Integer) As Boolean
    Function GetCustomLadderCommandCount() As Integer
    Function EqualsCustomLadderName_FileName(ByVal Path As String) As Boolean
#End Region

#Region "LadderCommand"
    ''' <summary>
    ''' ラダーコマンドのヘルプページ番号を取得する

    ''' </summary>
    ''' <param name="CoreCmdInfo">対象のコマンド情報</param>
    ''' <param name="isUpLine">上ライン付きか</param>
    ''' <returns>ヘルプページ番号</returns>
    Function GetLadderCommandHelpPage(ByVal CoreCmdInfo As Nullable(Of TS_LADDER_COMMAND), ByVal isUpLine As Boolean) As Integer

    ''' <summary>
    ''' ラダーのコマンド情報のインナー構造体
    ''' </summary>
    Structure TS_LADDER_COMMAND
        ''' <summary>
        ''' The XmlElement Order values fix the element sequence in serialized XML, running from
        ''' CmdNo at 1 to CmdDataType at 21; XmlSerializer rejects a type in which some serialized
        ''' members carry Order and others do not, so a field added here needs its own Order value.
        ''' </summary>
        <Xml.Serialization.XmlElement(Order:=1)> Public CmdNo As Int32                  '可変コマンド番号
        <Xml.Serialization.XmlElement(Order:=2)> Public CmdType As CommandType          'コマンドの種別
        <Xml.Serialization.XmlElement(Order:=3)> Public GroupName As String             '参照画面でのグループ名
        <Xml.Serialization.XmlElement(Order:=4)> Public GroupCmdName As String          '参照画面でのグループ名内のコマンド名
        <Xml.Serialization.XmlElement(Order:=5)> Public CmdSign As String               'コマンドに対応するシンボル
        <Xml.Serialization.XmlElement(Order:=6)> Public CmdName As String               'コマンドの名称
        <Xml.Serialization.XmlElement(Order:=7)> Public CmdDisplaySign As String        '表示用のシンボル文字列
        <Xml.Serialization.XmlElement(Order:=8)> Public CmdImage As Int32               'コマンドのシンボルをコマンド定義の際に指定
        <Xml.Serialization.XmlElement(Order:=9)> Public CmdPutType As InputOrOutPut     'INPUTシートかOUTPUTシートのコマンドか
        <Xml.Serialization.XmlElement(Order:=10)> Public UseCellNum As Int32            'シートの結線に利用するセルの行数
        <Xml.Serialization.XmlElement(Order:=11)> Public CmdStruct As String           'コマンドの引数構造
        <Xml.Serialization.XmlElement(Order:=12)> Public RegTypeStruct As String       'コマンド入力レジスタの種別(bit,int,flaot)  
        <Xml.Serialization.XmlElement(Order:=13)> Public SpecialProcess As Int32        '特殊処理フラグ 
        ''' <summary>
        ''' Holds True only when the constructor received exactly 1 for x_IsPublic; the constructor
        ''' turns every other integer into False.
        ''' </summary>
        <Xml.Serialization.XmlElement(Order:=14)> Public IsPublic As Boolean            'Import/Export対象外フラグ
        <Xml.Serialization.XmlElement(Order:=15)> Public notDispCondition As Int32      '表示条件
        <Xml.Serialization.XmlElement(Order:=16)> Public StandUpChangeCmdNo As Int32    '立上り時に変換するコマンドNo
        <Xml.Serialization.XmlElement(Order:=17)> Public IsStandUpCmd As Boolean          '立上り変換コマンドオプション表示判定フラグ
        <Xml.Serialization.XmlElement(Order:=18)> Public FloatChangeCmdNo As Int32       '浮動小数点チェック時に変換するコマンドNo
        <Xml.Serialization.XmlElement(Order:=19)> Public CanFloatChangeCmd As Boolean     '浮動小数点数でコマンドオプション表示判定フラグ
        <Xml.Serialization.XmlElement(Order:=20)> Public MonitorImg As Int32            'コマンドのモニター用のシンボルをコマンド定義の際に指定
        ''' <summary>
        ''' Not always the value passed to the constructor: any command with CanFloatChangeCmd set
        ''' stores INT here regardless of x_DataType.
        ''' </summary>
        <Xml.Serialization.XmlElement(Order:=21)> Public CmdDataType As LADDERCMD_DATATYPE 'コマンドのデータ形態

        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New(
                       ByVal x_CmdNo As Int32,                  '可変コマンド番号
                       ByVal x_CmdType As Int32,                'コマンドの種別
                       ByVal x_GroupName As String,             '参照画面でのグループ名
                       ByVal x_GroupCmdName As String,          '参照画面でのグループ名内のコマンド名
                       ByVal x_CmdSign As String,               'コマンドに対応するシンボル
                       ByVal x_CmdName As String,               'コマンドの名称
                       ByVal x_CmdDisplaySign As String,        '表示用のシンボル文字列
                       ByVal x_CmdImage As Int32,               'コマンドのシンボルをコマンド定義の際に指定
                       ByVal x_CmdPutType As Int32,             'INPUTシートかOUTPUTシートのコマンドか
                       ByVal x_UseCellNum As Int32,             'シートの結線に利用するセルの行数
                       ByVal x_CmdStruct As String,             'コマンドの引数構造
                       ByVal x_RegTypeStruct As String,         'コマンド入力レジスタの種別(bit,int,flaot)  
                       ByVal x_SpecialProcess As Int32,         '特殊処理フラグ
                       ByVal x_IsPublic As Int32,               'Import/Export対象外フラグ
                       ByVal x_notDispCondition As Int32,       '表示条件
                       ByVal x_StandUpChangeCmdNo As Int32,     '立上り時に変換するコマンドNo
                       ByVal x_IsStandUpCmd As Int32,           '立上り変換コマンドオプション表示判定フラグ
                       ByVal x_FloatChangeCmdNo As Int32,       '浮動小数点チェック時に変換するコマンドNo
                       ByVal x_CanFloatChangeCmd As Int32,      '浮動小数点数でコマンドオプション表示判定フラグ
                       ByVal x_MonitorImg As Int32,              'コマンドのモニター用のシンボルをコマンド定義の際に指定
                       ByVal x_DataType As Int32             'コマンドのデータ形態
                      )

            ' Every field is copied straight through; CmdType, CmdPutType and, further down,
            ' CmdDataType receive plain Int32 values into enum-typed fields, and no check is made
            ' that the number matches a declared member, so an out-of-range integer is stored as
            ' it stands.
            Me.CmdNo = x_CmdNo
            Me.CmdType = x_CmdType
            Me.GroupName = x_GroupName
            Me.GroupCmdName = x_GroupCmdName
            Me.CmdSign = x_CmdSign
            Me.CmdName = x_CmdName
            Me.CmdDisplaySign = x_CmdDisplaySign
            Me.CmdImage = x_CmdImage
            Me.CmdPutType = x_CmdPutType
            Me.UseCellNum = x_UseCellNum
            Me.CmdStruct = x_CmdStruct
            Me.RegTypeStruct = x_RegTypeStruct
            Me.SpecialProcess = x_SpecialProcess
            Me.notDispCondition = x_notDispCondition
            Me.StandUpChangeCmdNo = x_StandUpChangeCmdNo
            Me.FloatChangeCmdNo = x_FloatChangeCmdNo
            Me.MonitorImg = x_MonitorImg

            ' Only exactly 1 maps to True; 0, 2, -1 and every other value give False. The two
            ' blocks that follow apply the same rule to IsStandUpCmd and CanFloatChangeCmd.
            If x_IsPublic = 1 Then
                Me.IsPublic = True
            Else
                Me.IsPublic = False
            End If
            If x_IsStandUpCmd = 1 Then
                Me.IsStandUpCmd = True
            Else
                Me.IsStandUpCmd = False
            End If
            If x_CanFloatChangeCmd = 1 Then
                Me.CanFloatChangeCmd = True
            Else
                Me.CanFloatChangeCmd = False
            End If

            ' This step must come after CanFloatChangeCmd has been set, because it reads that
            ' field. For example, x_CanFloatChangeCmd = 1 with x_DataType = 0 (FLOAT) still stores
            ' INT, while x_CanFloatChangeCmd = 0 keeps whatever x_DataType holds.
            If Me.CanFloatChangeCmd Then
                Me.CmdDataType = LADDERCMD_DATATYPE.INT
            Else
                Me.CmdDataType = x_DataType
            End If
        End Sub

    End Structure
#End Region

#Region "LadderStatus"
    ''' <summary>
    ''' ユーティリティ用のラダー画面(IL5A_LAD.Utility)が閉じられた標に発生するイベント
    ''' </summary>
    Class LadderStatus
        Implements ICloneable
#Region "Property"
        ''' <summary>
        ''' ラダー入力シートの操作を許可するかを取得・設定する
        ''' </summary>
        ''' <value>許可の場合True</value>
        ''' <remarks>デフォルトはTrue</remarks>
        Public Property LadderInputSheetConfirm() As Boolean

        ''' <summary>
        ''' ラダー出力シートの操作を許可するかを取得・設定する
        ''' </summary>
        ''' <value>許可の場合True</value>
        ''' <remarks>デフォルトはTrue</remarks>
        Public Property LadderOutputSheetConfirm() As Boolean

        ''' <summary>
        ''' ラダーシートの操作を許可するかを取得・設定する
        ''' </summary>
        ''' <value>許可の場合True</value>
        ''' <remarks>デフォルトはTrue</remarks>
        Public Property LadderOpenSheet() As Integer

        ''' <summary>
        ''' ラダーシートの操作を許可するかを取得・設定する
        ''' </summary>
        ''' <value>許可の場合True</value>
        ''' <remarks>デフォルトはTrue</remarks>
        Public Property MonitorOpenSheet() As Integer

        ''' <summary>
        ''' 監視画面で詳細を表示するか 
        ''' </summary>
        ''' <value>表示の場合True</value>
        ''' <remarks>デフォルトはFlase</remarks>
        Public Property IsMonitorShowDetail() As Boolean

        ''' <summary>
        ''' 監視画面でFormatHex表示するか
        ''' </summary>
        ''' <value>Hex表示の場合True</value>
        ''' <remarks>defaultはFalse(2進表示)</remarks>
        Public Property IsMonitorFormatHex() As Boolean
#End Region
#Region "Method"
        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New()
            ' Fresh status objects allow operations on both the input and the output sheet, start
            ' both open-sheet values at 2, and show the monitor without detail and in binary
            ' rather than hex.
            Me.LadderInputSheetConfirm = True
            Me.LadderOutputSheetConfirm = True
            Me.LadderOpenSheet = 2
            Me.MonitorOpenSheet = 2
            Me.IsMonitorShowDetail = False
            Me.IsMonitorFormatHex = False
        End Sub

        ''' <summary>
        ''' Clone
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            ' Copies each of the six properties one by one; they are all Boolean or Integer, so
            ' the clone shares nothing with the original and changing one leaves the other
            ' untouched.
            Dim ret As LadderStatus
            ret = New LadderStatus
            ret.LadderInputSheetConfirm = Me.LadderInputSheetConfirm
            ret.LadderOutputSheetConfirm = Me.LadderOutputSheetConfirm
            ret.LadderOpenSheet = Me.LadderOpenSheet
            ret.MonitorOpenSheet = Me.MonitorOpenSheet
            ret.IsMonitorShowDetail = Me.IsMonitorShowDetail
            ret.IsMonitorFormatHex = Me.IsMonitorFormatHex
            Return ret
        End Function

        ''' <summary>
        ''' 初期化
        ''' </summary>
        Public Sub Initialize()
            ' Resets only the two sheet permissions and LadderOpenSheet. MonitorOpenSheet,
            ' IsMonitorShowDetail and IsMonitorFormatHex keep their current values, unlike the
            ' constructor, which sets all six.
            Me.LadderInputSheetConfirm = True
            Me.LadderOutputSheetConfirm = True
            Me.LadderOpenSheet = 2
        End Sub
#End Region
    End Class
#End Region

#Region "L5A_DataLadder"

    ''' <summary>
    ''' ユーティリティ用のデータとして使用するラダー情報クラス
    ''' </summary>
    Class L5A_DataLadder
        Implements ICloneable
#Region "Const"
        ''' <summary>
        ''' ラダーシートの生成数
        ''' </summary>
        Public Const LADDER_OPERATION_COUNT As Integer = 3

        ''' <summary>
        ''' ラダーシートの行数
        ''' </summary>
        Public Const LADDER_ROW_COUNT As Integer = 200

        ''' <summary>
        ''' ラダーシートの列数(有接点を含める)
        ''' </summary>
        Public Const LADDER_COL_COUNT As Integer = 11

        ''' <summary>
        ''' ラダー定数数
        ''' </summary>
        Public Const LADDER_CONST_COUNT As Integer = 30
        ''' <summary>
        ''' UT7xA用ラダー定数数
        ''' </summary>
        Public Const LADDER_CONST_COUNT_UT7 As Integer = 50

        ''' <summary>
        ''' ラダーバーンアウトデータ数
        ''' </summary>
        Public Const LADDER_BURNOUT_COUNT As Integer = 4

        ''' <summary>
        ''' Subfolder name under the common application data folder; GetDeffaltLadderData looks
        ''' there for the default ladder file that matches the control mode.
        ''' </summary>
        Public Const FOLDER_DEFAULTLADDER As String = "Ladder"
#End Region

#Region "Enum"
        ''' <summary>
        ''' 比較種別
        ''' </summary>
        Public Enum CompareType As Integer
            ''' <summary>
            ''' ラダー データ
            ''' </summary>
            Ladder_File

            ''' <summary>
            ''' ラダー定数 データ
            ''' </summary>
            LadderConst_File

            ''' <summary>
            ''' パラメーター データ (ラダー 通信)
            ''' </summary>
            Ladder_Communication

            ''' <summary>
            ''' ラダー定数 データ (ラダー定数 通信)
            ''' </summary>
            LadderConst_Communication
        End Enum
#End Region

#Region "Structure"
        ''' <summary>
        ''' ラダー定数パラメータ データ
        ''' </summary>
        Structure ConstRegisterInfo
            ''' <summary>
            ''' パラメータNo.
            ''' </summary>
            Dim ParamNo As Integer

            ''' <summary>
            ''' 小数点位置パラメータ　No.
            ''' </summary>
            Dim ParamDNo As Integer

            ''' <summary>
            ''' K0パラメータの変数名
            ''' </summary>
            Dim Sign As String

            ''' <summary>
            ''' ラダー定数値
            ''' </summary>
            Dim Data As Double

            ''' <summary>
            ''' 小数点位置
            ''' </summary>
            Dim DecimalPlace As Integer

            ''' <summary>
            ''' 上限
            ''' </summary>
            <Xml.Serialization.XmlIgnore()> Dim Upper As Double

            ''' <summary>
            ''' 下限
            ''' </summary>
            <Xml.Serialization.XmlIgnore()> Dim Lower As Double
        End Structure
#End Region

#Region "Property"
        ''' <summary>
        ''' ラダーシート
        ''' </summary>
        Public LadderCampasData() As LadderClass

        ''' <summary>
        ''' コンパイルデータ
        ''' </summary>
        Public CompileData() As Byte = Nothing

        ''' <summary>
        ''' プログラム名(ラダー名)
        ''' </summary>
        Public ProgramName As String = String.Empty

        ''' <summary>
        ''' システムの最大ステップ数
        ''' </summary>
        Public MaxStepCnt As Integer = 0

        ''' <summary>
        ''' ネプチューンのシフトデータ(ラダー定数)
        ''' </summary>
        Public ConstRegister(LADDER_CONST_COUNT - 1) As ConstRegisterInfo

#Region "バーンアウトデータ"
        ''' <summary>
        ''' バーンアウトポジションセット．２進デシマル表示
        ''' PV DO-E/D端子番号、接続しているポジション、最終TC値
        ''' Num1:PV
        ''' Num2:RSP
        ''' </summary>
        Public BurnOutData(LADDER_BURNOUT_COUNT - 1) As Integer
#End Region

        ''' <summary>
        ''' ラダーデータ変更フラグ
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> Public Property Modified() As Boolean = False
#End Region
#Region "Method"
        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New()
            ' Creates LADDER_OPERATION_COUNT sheets, three in all, and sets each sheet's PartsType
            ' to its own index, so positions 0, 1 and 2 line up with SheetType inputSheet,
            ' outputSheet and userstartSheet; SetDefaultComment indexes the array by those
            ' SheetType values.
            Me.LadderCampasData = New LadderClass(LADDER_OPERATION_COUNT - 1) {}
            For Index As Integer = 0 To LADDER_OPERATION_COUNT - 1
                LadderCampasData(Index) = New LadderClass
                LadderCampasData(Index).PartsType = Index
            Next
        End Sub

        ''' <summary>
        ''' Clone
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            ' Produces a copy whose sheets can be edited without touching this instance. The new
            ' object's constructor builds three sheets, but they are discarded by the ReDim and
            ' replaced with deep clones of this object's sheets, so the copy always has exactly as
            ' many sheets as the source.
            Dim ret As L5A_DataLadder

            ret = New L5A_DataLadder
            ReDim ret.LadderCampasData(Me.LadderCampasData.Length - 1)
            For Index As Integer = 0 To Me.LadderCampasData.Length - 1
                ret.LadderCampasData(Index) = CType(Me.LadderCampasData(Index).Clone, LadderClass)
            Next
            ' Plain assignment of an array, so the clone and the original share one CompileData
            ' byte array; ConstRegister and BurnOutData, by contrast, are array clones, and
            ' because ConstRegisterInfo is a structure its elements are copied by value.
            ret.CompileData = Me.CompileData
            ret.ProgramName = Me.ProgramName
            ret.MaxStepCnt = Me.MaxStepCnt
            ret.ConstRegister = DirectCast(Me.ConstRegister.Clone, ConstRegisterInfo())
            ret.BurnOutData = DirectCast(Me.BurnOutData.Clone, Integer())
            ret.Modified = Me.Modified
            Return ret
        End Function

        ''' <summary>
        ''' ラダーデータの読込
        ''' </summary>
        Public Function Load(ByVal Path As String) As Boolean
            ' Merges a saved file into this existing instance instead of returning a new object,
            ' so properties the file doesn't carry keep their current values. It returns False
            ' when the file is missing or any step throws, and the Finally block closes the stream
            ' on both paths.
            Dim Fstream As IO.FileStream = Nothing

            If Not IO.File.Exists(Path) Then
                Return False
            End If
            Try
                Dim Obje As L5A_DataLadder
                Dim Sobj As Xml.Serialization.XmlSerializer
                Dim Type(0) As Type

                ' CellInfomation is passed to the serializer as an extra type because SaveCellInfo
                ' is an untyped ArrayList; without it XmlSerializer cannot read back the cell
                ' objects stored in that list.
                Type(0) = GetType(CellInfomation)

                Sobj = New Xml.Serialization.XmlSerializer(GetType(L5A_DataLadder), Type)
                Fstream = New IO.FileStream(Path, IO.FileMode.Open, IO.FileAccess.Read)
                Obje = DirectCast(Sobj.Deserialize(Fstream), L5A_DataLadder)


                If Not Obje.LadderCampasData Is Nothing Then
                    ' Loops over this instance's sheet bound, which is 2 for three sheets, and
                    ' reads the file's sheet at the same index. Each sheet's flat SaveCellInfo is
                    ' cloned first and then expanded into the 200 by 11 CellInfo grid by
                    ' SaveDataToCellInfo.
                    For Index As Integer = 0 To Me.LadderCampasData.GetUpperBound(0)
                        Me.LadderCampasData(Index).SaveCellInfo = DirectCast(Obje.LadderCampasData(Index).SaveCellInfo.Clone, ArrayList)
                        Me.LadderCampasData(Index).SaveDataToCellInfo(LADDER_ROW_COUNT, LADDER_COL_COUNT)
                        Me.LadderCampasData(Index).PartsType = Obje.LadderCampasData(Index).PartsType
                        Me.LadderCampasData(Index).RowComment = DirectCast(Obje.LadderCampasData(Index).RowComment.Clone, String())
                        Me.LadderCampasData(Index).StepNum = Obje.LadderCampasData(Index).StepNum
                    Next
                End If

                ' CompileData is replaced only when the file has one, so without it the previous
                ' bytes remain. ProgramName, by contrast, is cleared first, so a file with no name
                ' leaves an empty string rather than the old name.
                If Not Obje.CompileData Is Nothing Then
                    Me.CompileData = DirectCast(Obje.CompileData.Clone, Byte())
                End If
                Me.ProgramName = String.Empty
                If Not Obje.ProgramName Is Nothing Then
                    Me.ProgramName = Obje.ProgramName
                End If
                Me.MaxStepCnt = Obje.MaxStepCnt
                If Not Obje.ConstRegister Is Nothing Then
                    Dim LoopMax As Integer

                    ' Copies only as many constants as both arrays hold. For example, with 30
                    ' entries here and 50 in the file, LoopMax ends at 30 and entries 30 to 49 of
                    ' the file are ignored; with 50 here and 30 in the file, entries 30 to 49 here
                    ' keep their current values.
                    LoopMax = Me.ConstRegister.Length
                    If LoopMax > Obje.ConstRegister.Length Then
                        LoopMax = Obje.ConstRegister.Length
                    End If
                    For Index As Integer = 0 To LoopMax - 1
                        ' Only Data and DecimalPlace come from the file. ParamNo, ParamDNo and
                        ' Sign keep whatever InitializeConstRegistInfo put there, and Upper and
                        ' Lower carry XmlIgnore, so they would be empty in the file anyway.
                        Me.ConstRegister(Index).Data = Obje.ConstRegister(Index).Data
                        Me.ConstRegister(Index).DecimalPlace = Obje.ConstRegister(Index).DecimalPlace
                    Next
                End If
                If Not Obje.BurnOutData Is Nothing Then
                    Me.BurnOutData = DirectCast(Obje.BurnOutData.Clone, Integer())
                End If
                ' A freshly loaded document matches its file, so the change flag is cleared even
                ' if the instance was marked modified before the load.
                Me.Modified = False
            Catch ex As Exception
                Return False
            Finally
                If Not IsNothing(Fstream) Then
                    Fstream.Close()
                End If
            End Try
            Return True
        End Function

        ''' <summary>
        ''' ラダーデータの書込
        ''' </summary>
        Public Function Save(ByVal Path As String) As Boolean
            ' An existing file at the target path is deleted permanently, not sent to the recycle
            ' bin, before the new content is written; only error dialogs can appear during the
            ' delete.
            If IO.File.Exists(Path) Then
                FileIO.FileSystem.DeleteFile(Path, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            End If
            Dim wsr As System.IO.StreamWriter = Nothing
            Try
                Dim type(0) As System.Type
                Dim Obje As L5A_DataLadder
                Dim Sobj As Xml.Serialization.XmlSerializer

                type(0) = GetType(CellInfomation)

                ' CellInfo carries XmlIgnore and is a two-dimensional array, so each sheet is
                ' first flattened into SaveCellInfo; that list is what the serializer actually
                ' writes for the cells.
                For Index As Integer = 0 To Me.LadderCampasData.GetUpperBound(0)
                    Me.LadderCampasData(Index).CellInfoToSaveData()
                Next
                Obje = Me
                ' Uses the same extra-type list as Load, so files written here can be read back by
                ' Load and by LadderClass.Import.
                Sobj = New Xml.Serialization.XmlSerializer(GetType(L5A_DataLadder), type)
                ' The writer is opened only after the flattening step, and the Finally block
                ' closes it whether serialization succeeds or throws; any exception along the way
                ' makes the method return False.
                wsr = New System.IO.StreamWriter(Path)
                Sobj.Serialize(wsr, Obje)
            Catch ex As Exception
                Return (False)
            Finally
                If IsNothing(wsr) = False Then
                    wsr.Close()
                End If
            End Try
            Return True
        End Function


        ''' <summary>
        ''' ラダーデータの初期化
        ''' </summary>
        ''' <param name="host"></param>
        Public Sub Initialize(ByVal host As IL5A_Host, ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String)
            ' The order of these steps matters. InitializeConstRegistInfo must fill ParamNo and
            ' ParamDNo before SetConstRegistData reads values by those numbers, and the default
            ' sheets are loaded last, from a clone of this object.
            Me.Modified = False
            Me.ProgramName = GetProgramName(host, paraVer)
            Me.MaxStepCnt = GetMaxStepCount(host, paraVer)
            Me.BurnOutData = GetBurnOutInfo(host, paraVer)
            ' Passes DLLType.None rather than the dllType argument, and isNewData True, so the
            ' constant array is resized to the resolved count and every Data and DecimalPlace
            ' starts at zero before SetConstRegistData fills them.
            InitializeConstRegistInfo(host, paraVer, True, IL5A_Host.DLLType.None)
            SetConstRegistData(Me.ConstRegister, host, paraVer)
            ' GetDeffaltLadderData clones this object, so whenever no default file applies or
            ' loading fails, the sheets assigned here are copies of the current sheets rather than
            ' the same objects.
            Me.LadderCampasData = GetDeffaltLadderData(host, dllType, paraVer)
        End Sub


        ''' <summary>
        ''' ラダー定数リスト値を設定
        ''' </summary>
        ''' <param name="host">host</param>
        ''' <param name="paraVer">情報取得元のPara_Ver</param>
        ''' <param name="isNewData">初期化フラグ</param>
        Public Function InitializeConstRegistInfo(ByVal host As IL5A_Host, Optional ByVal paraVer As String = "", Optional ByVal isNewData As Boolean = True, Optional ByVal dllType As IL5A_Host.DLLType = IL5A_Host.DLLType.None) As Boolean
            ' Fills ConstRegister with each constant's parameter numbers, symbol and limits for
            ' one DLL type and parameter version. Any parameter name or detail the host can't
            ' resolve aborts the whole call with an exception carrying the message "No Data
            ' Found"; True is the only value it returns.
            Dim NO_DATA_FOUND As String = "No Data Found"
            Dim paraNameK0List As List(Of String)
            Dim paraNameDList As List(Of String)
            Dim dataNoList As New List(Of Integer)
            Dim dNoList As New List(Of Integer)
            Dim selDlltype As IL5A_Host.DLLType
            Dim constMaxCnt As Integer

            ' The DLL type is resolved through the host once, and that resolved value chooses the
            ' name lists and the constant count. The parameter lookups further down still pass the
            ' original dllType argument.
            selDlltype = host.GetDllType(dllType)
            paraNameK0List = GetParaNameList_ConstData(selDlltype)
            paraNameDList = GetParaNameList_ConstDecimal(selDlltype)
            constMaxCnt = GetMaxCount_LADDERCONST(selDlltype)

            ' Resizing happens only for new data. ReDim Preserve keeps existing entries, so
            ' growing from 30 to 50 keeps entries 0 to 29 and adds 20 zeroed ones, while shrinking
            ' drops the tail. Without resizing, the array must already hold constMaxCnt entries or
            ' the assignment loop below throws.
            If isNewData AndAlso Me.ConstRegister.Length <> constMaxCnt Then
                ReDim Preserve Me.ConstRegister(constMaxCnt - 1)
            End If

            ' Falls back to the host's latest parameter version when the requested one is unknown,
            ' so an empty or unmatched paraVer still resolves names.
            If Not host.ExistPARA_VER(paraVer, dllType) Then
                paraVer = host.GetLatestPARA_VER(dllType)
            End If

            Dim dataNo As Integer
            Dim inpDec, outDec, inpLen, outLen, inpDig, outDig, inpAdr, outAdr, paraMode As Integer
            Dim sign_K0, data_K0, data_Dp, sign_Dp, dummy1, dummy2 As String
            Dim u, l As Double

            ' The first pass maps every K and KD name to a parameter number before any entry is
            ' rebuilt. A single unknown name throws here, leaving ConstRegister untouched apart
            ' from the resize above.
            For i As Integer = 0 To constMaxCnt - 1
                If host.PAR_GetParameterNoByName(paraNameK0List(i), dataNo, paraVer, dllType) = False Then
                    Throw New Exception(NO_DATA_FOUND)
                End If
                dataNoList.Add(dataNo)
                dataNo = 0
                If host.PAR_GetParameterNoByName(paraNameDList(i), dataNo, paraVer, dllType) = False Then
                    Throw New Exception(NO_DATA_FOUND)
                End If
                dNoList.Add(dataNo)
            Next

            For index As Integer = 0 To constMaxCnt - 1
                data_K0 = String.Empty
                sign_K0 = String.Empty
                data_Dp = String.Empty
                sign_Dp = String.Empty
                dummy1 = String.Empty
                dummy2 = String.Empty
                ' Each entry starts as a new structure, so Data and DecimalPlace are zero unless
                ' they are copied back from the existing entry further down.
                Dim registData = New ConstRegisterInfo
                registData.ParamNo = dataNoList(index)

                ' Of the many values the host returns, only the symbol and the upper and lower
                ' limits are kept; the remaining outputs are discarded.
                If Not host.PAR_GetParameterDetails(registData.ParamNo, sign_K0, data_K0, data_Dp, sign_Dp, dummy1, dummy2, u, l, inpDec, outDec,
                                                    inpLen, outLen, inpDig, outDig, inpAdr, outAdr, paraMode, paraVer, dllType) Then
                    Throw New Exception(NO_DATA_FOUND)
                End If
                registData.Sign = sign_K0
                registData.Upper = u
                registData.Lower = l
                registData.ParamDNo = dNoList(index)
                ' New data keeps the zeroed Data and DecimalPlace. Otherwise the current values
                ' survive while numbers, symbol and limits are refreshed; for example, an existing
                ' Data of 12.5 with DecimalPlace 1 stays 12.5 and 1.
                If isNewData Then
                    Me.ConstRegister(index) = registData
                Else
                    registData.Data = Me.ConstRegister(index).Data
                    registData.DecimalPlace = Me.ConstRegister(index).DecimalPlace
                    Me.ConstRegister(index) = registData
                End If
            Next

            Return True
        End Function

        ''' <summary>
        ''' ラダー定数値を設定
        ''' </summary>
        ''' <param name="ConstRegisterInfo">設定先構造体</param>
        ''' <param name="host">情報取得元Host</param>
        ''' <param name="paraVer">情報取得元のPara_Ver</param>
        Private Function SetConstRegistData(ByRef ConstRegisterInfo() As ConstRegisterInfo, ByVal host As IL5A_Host, ByVal paraVer As String) As Boolean
            ' Reads each constant's current value and decimal-point setting from the host, using
            ' the ParamNo and ParamDNo filled in earlier. Entries are written in place through
            ' their index, so the caller's array sees the values.
            Dim NO_DATA_FOUND As String = "No Data Found"

            For index As Integer = 0 To ConstRegisterInfo.Length - 1
                Dim tmpValue As String = String.Empty
                If Not host.PAR_GetParameter(ConstRegisterInfo(index).ParamNo, tmpValue, paraVer, IL5A_Host.DLLType.None) Then

                    Throw New Exception(NO_DATA_FOUND)
                End If
                ' The value must parse as a Double or the call throws; for example, "12.5" becomes
                ' 12.5, while text such as "abc" aborts the whole initialization.
                If Not Double.TryParse(tmpValue, ConstRegisterInfo(index).Data) Then

                    Throw New Exception(NO_DATA_FOUND)
                End If
                If Not host.PAR_GetParameter(ConstRegisterInfo(index).ParamDNo, tmpValue, paraVer, IL5A_Host.DLLType.None) Then

                    Throw New Exception(NO_DATA_FOUND)
                End If
                ' A decimal-place value that doesn't parse is tolerated: TryParse leaves
                ' DecimalPlace at 0 and the loop carries on.
                Integer.TryParse(tmpValue, ConstRegisterInfo(index).DecimalPlace)
            Next
            Return True
        End Function

        ''' <summary>
        ''' ラダー定数のパラメータNoリストを取得する(パラメータ名K01,K02...)
        ''' </summary>
        ''' <param name="DLLType">最新情報を取得するDLLタイプ</param>
        ''' <returns>DLLタイプに応じた最新のラダー定数 数までcountを取得したList</returns>
        Public Shared Function GetParaNameList_ConstData(ByVal DLLType As IL5A_Host.DLLType) As List(Of String)
            ' The table always holds 50 names, PNO_K01 through PNO_K50; the DLL type only decides
            ' how many of them are returned.
            Dim PNO_K0() As String = {"PNO_K01", "PNO_K02", "PNO_K03", "PNO_K04", "PNO_K05", "PNO_K06", "PNO_K07", "PNO_K08", "PNO_K09", "PNO_K10", _
                                        "PNO_K11", "PNO_K12", "PNO_K13", "PNO_K14", "PNO_K15", "PNO_K16", "PNO_K17", "PNO_K18", "PNO_K19", "PNO_K20", _
                                        "PNO_K21", "PNO_K22", "PNO_K23", "PNO_K24", "PNO_K25", "PNO_K26", "PNO_K27", "PNO_K28", "PNO_K29", "PNO_K30", _
                                        "PNO_K31", "PNO_K32", "PNO_K33", "PNO_K34", "PNO_K35", "PNO_K36", "PNO_K37", "PNO_K38", "PNO_K39", "PNO_K40", _
                                        "PNO_K41", "PNO_K42", "PNO_K43", "PNO_K44", "PNO_K45", "PNO_K46", "PNO_K47", "PNO_K48", "PNO_K49", "PNO_K50"}
            Dim paraNoList As New List(Of String)
            paraNoList.AddRange(PNO_K0)
            Dim maxParaCount As Integer = LADDER_CONST_COUNT

            ' UT7xA and None both get all 50 names; every other DLL type gets the first 30,
            ' PNO_K01 to PNO_K30.
            If DLLType = IL5A_Host.DLLType.UT7xA Or _
               DLLType = IL5A_Host.DLLType.None Then
                maxParaCount = LADDER_CONST_COUNT_UT7
            End If

            ' GetRange copies the first maxParaCount names into a new list, so callers may change
            ' the result without affecting the table.
            Return paraNoList.GetRange(0, maxParaCount)
        End Function

        ''' <summary>
        ''' ラダー定数の小数点位置パラメータNoリストを取得する(パラメータ名K01D,K02D...)
        ''' </summary>
        ''' <param name="DLLType">最新情報を取得するDLLタイプ</param>
        ''' <returns>DLLタイプに応じた最新のラダー定数 数までcountを取得したList</returns>
        Public Shared Function GetParaNameList_ConstDecimal(ByVal DLLType As IL5A_Host.DLLType) As List(Of String)
            ' Same layout as the K list, with a D suffix on every name. Here only UT7xA receives
            ' 50 names; None, like every other type, receives 30.
            Dim PNO_K0D() As String = {"PNO_K01D", "PNO_K02D", "PNO_K03D", "PNO_K04D", "PNO_K05D", "PNO_K06D", "PNO_K07D", "PNO_K08D", "PNO_K09D", "PNO_K10D", _
                                        "PNO_K11D", "PNO_K12D", "PNO_K13D", "PNO_K14D", "PNO_K15D", "PNO_K16D", "PNO_K17D", "PNO_K18D", "PNO_K19D", "PNO_K20D", _
                                        "PNO_K21D", "PNO_K22D", "PNO_K23D", "PNO_K24D", "PNO_K25D", "PNO_K26D", "PNO_K27D", "PNO_K28D", "PNO_K29D", "PNO_K30D", _
                                        "PNO_K31D", "PNO_K32D", "PNO_K33D", "PNO_K34D", "PNO_K35D", "PNO_K36D", "PNO_K37D", "PNO_K38D", "PNO_K39D", "PNO_K40D", _
                                        "PNO_K41D", "PNO_K42D", "PNO_K43D", "PNO_K44D", "PNO_K45D", "PNO_K46D", "PNO_K47D", "PNO_K48D", "PNO_K49D", "PNO_K50D"}

            Dim paraNoList As New List(Of String)
            paraNoList.AddRange(PNO_K0D)
            Dim maxParaCount As Integer = LADDER_CONST_COUNT

            If DLLType = IL5A_Host.DLLType.UT7xA Then
                maxParaCount = LADDER_CONST_COUNT_UT7
            End If

            Return paraNoList.GetRange(0, maxParaCount)
        End Function


        ''' <summary>
        ''' 選択されているラダー名を取得する
        ''' </summary>
        ''' <param name="host">Host</param>
        ''' <param name="paraVer">paraVer</param>
        ''' <returns>ラダー名　取得できない場合—String.Empty</returns>
        Private Function GetProgramName(ByVal host As IL5A_Host, ByVal paraVer As String) As String
            ' Returns String.Empty whenever the name parameter can't be found, has a negative
            ' number or can't be read. The lookup always uses DLLType.None.
            Dim ProgramName As String = String.Empty

            Dim dataNo As Integer = 0
            If Not host.PAR_GetParameterNoByName("PNO_LADDER_NAME", dataNo, paraVer, IL5A_Host.DLLType.None) Then
                Return String.Empty
            End If
            If dataNo < 0 Then
                Return String.Empty
            End If
            If Not host.PAR_GetParameter(dataNo, ProgramName, paraVer, IL5A_Host.DLLType.None) Then
                Return String.Empty
            End If
            Return ProgramName
        End Function

        ''' <summary>
        ''' ラダー最大ステップ数取得
        ''' </summary>
        ''' <param name="host"></param>
        ''' <param name="paraVer">情報取得対象のPara_Ver</param>
        ''' <returns>最大ステップ数(取得できなかった場合、0)</returns>
        Public Shared Function GetMaxStepCount(ByVal host As IL5A_Host, ByVal paraVer As String) As Integer
            ' Shared, so it can be called without a document instance. Zero stands for every
            ' failure: unknown name, negative number, unreadable value or text that isn't an
            ' integer.
            Dim maxStepCnt As Integer = 0

            Dim dataNo As Integer = 0
            If Not host.PAR_GetParameterNoByName("PNO_LADDER_MAX_STEP", dataNo, paraVer, IL5A_Host.DLLType.None) Then
                Return 0
            End If
            If dataNo < 0 Then
                Return 0
            End If
            Dim tmpValue As String = String.Empty
            If Not host.PAR_GetParameter(dataNo, tmpValue, paraVer, IL5A_Host.DLLType.None) Then
                Return 0
            End If
            If Not Integer.TryParse(tmpValue, maxStepCnt) Then
                Return 0
            End If
            Return maxStepCnt
        End Function

        ''' <summary>
        ''' BurnOutパラメータを取得する
        ''' </summary>
        ''' <param name="host">host</param>
        ''' <param name="paraVer">lParaVerは必須です。</param>
        ''' <returns>設定できなかった場合は、全て0が設定されます。</returns>
        Private Function GetBurnOutInfo(ByVal host As IL5A_Host, ByVal paraVer As String) As Integer()
            ' Four parameters in a fixed order, PV then RSP for L1 and then for L2, which sets the
            ' position of each value in the returned array.
            Dim BurnOut_paraname() As String = {
               "PNO_PV_BOSEL_STS_L1",
               "PNO_RSP_BOSEL_STS_L1",
               "PNO_PV_BOSEL_STS_L2",
               "PNO_RSP_BOSEL_STS_L2"
            }
            Dim BurnOut() As Integer

            ' Starts as four zeros, so each entry falls back to 0 on its own. For example, if only
            ' the third name is unknown, the result holds the first, second and fourth values read
            ' from the host with 0 in the third place.
            BurnOut = New Integer() {0, 0, 0, 0}

            For index As Integer = 0 To BurnOut_paraname.Length - 1
                Dim dataNo As Integer = 0
                If Not host.PAR_GetParameterNoByName(BurnOut_paraname(index), dataNo, paraVer, IL5A_Host.DLLType.None) Then
                    BurnOut(index) = 0
                    Continue For
                End If
                If dataNo < 0 Then
                    BurnOut(index) = 0
                    Continue For
                End If
                Dim tmpValue As String = String.Empty
                If Not host.PAR_GetParameter(dataNo, tmpValue, paraVer, IL5A_Host.DLLType.None) Then
                    BurnOut(index) = 0
                    Continue For
                End If
                If Not Integer.TryParse(tmpValue, BurnOut(index)) Then
                    BurnOut(index) = 0
                    Continue For
                End If
            Next

            Return BurnOut
        End Function

        ''' <summary>
        ''' Parameterのシステムモデルから初期値の情報を取得する
        ''' </summary>
        ''' <param name="host">情報取得元のHost</param>
        ''' <returns>システムモデルに合うデフォルトのラダーファイル(取得できない場合は現在のラダーシートを返却)</returns>
        Private Function GetDeffaltLadderData(ByVal host As IL5A_Host, ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String) As LadderClass()
            ' Chooses a default ladder file from the system model and control mode and loads it
            ' into a clone, so this object's own sheets are never changed here. Every failure path
            ' returns the clone's sheets, which are copies of the current ones.
            Dim ctlmd As String
            Dim ctlmdValue As Integer

            Dim sysModel As String
            Dim dataNum As Integer

            Dim result As L5A_DataLadder = CType(Clone(), L5A_DataLadder)

            dataNum = 0
            sysModel = String.Empty
            ' The system model value is read here and later passed to the file-name builder, which
            ' insists that it parse as an integer.
            If Not host.PAR_GetParameterNoByName("PNO_SYS_MODEL", dataNum, paraVer, dllType) Then
                Return result.LadderCampasData
            End If
            If Not host.PAR_GetParameter(dataNum, sysModel, paraVer, dllType) Then
                Return result.LadderCampasData
            End If

            ctlmd = String.Empty
            If Not host.PAR_GetParameterNoByName("PNO_CTLMD", dataNum, paraVer, dllType) Then
                Return result.LadderCampasData
            End If
            If Not host.PAR_GetParameter(dataNum, ctlmd, paraVer, dllType) Then
                Return result.LadderCampasData
            End If

            'モードが0の場合デフォルトラダーなし
            ctlmdValue = 0
            ' A control mode that doesn't parse also leaves ctlmdValue at 0, so non-numeric text
            ' is treated the same as mode 0 and no default ladder is loaded.
            Integer.TryParse(ctlmd, ctlmdValue)
            If ctlmdValue = 0 Then
                Return result.LadderCampasData
            End If

            ' An empty or Nothing file name, and a failed load further down, each produce the same
            ' information message before the copies of the current sheets are returned.
            Dim LadderFileName As String = GetDeffaultLadderFileName(host, sysModel, ctlmd, dllType, paraVer)
            If String.IsNullOrEmpty(LadderFileName) Then
                MsgBox(My.Resources.MSG_I_ErrorReadDeffaultLadder, vbInformation, My.Resources.MSGBOX_TITLE_I)
                Return result.LadderCampasData
            End If
            Dim folder As New IL5A_Host.FolderInfo()
            ' The file is looked up at the common application data folder, then the Ladder
            ' subfolder, then the computed file name; Load returns False for a missing file, which
            ' leads to the message below.
            If Not result.Load(IO.Path.Combine(IO.Path.Combine(folder.CommonAppDataFolder, FOLDER_DEFAULTLADDER), LadderFileName)) Then
                MsgBox(My.Resources.MSG_I_ErrorReadDeffaultLadder, vbInformation, My.Resources.MSGBOX_TITLE_I)
                Return result.LadderCampasData
            End If
            ' Only a successfully loaded default file has its comments replaced with the localized
            ' texts.
            SetDefaultComment(result.LadderCampasData)

            Return result.LadderCampasData
        End Function

        ''' <summary>
        ''' クラスのファイル名を獲得
        ''' </summary>
        ''' <returns>クラス名+拡張子</returns>
        Public Function GetFileName() As String
            ' Uses the runtime type name, so this yields "L5A_DataLadder.xml", or the derived
            ' class's name if a subclass calls it.
            Return Me.GetType.Name & ".xml"
        End Function

        ''' <summary>
        ''' Builds the default ladder file name from the control-mode selection text and a suffix
        ''' for the DLL type. Returns Nothing whenever an input is empty, doesn't parse or can't be
        ''' resolved; the caller's IsNullOrEmpty check covers that case.
        ''' </summary>
        Private Function GetDeffaultLadderFileName(ByVal host As IL5A_Host, ByVal sysModel As String, ByVal CTLMDValue As String, ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String) As String
            Dim ctlmd As String = String.Empty
            Dim SysModelValue As Integer = 0
            Dim CTLMDSelectionNo As Integer = 0
            Dim retStr As String = String.Empty

            If String.IsNullOrEmpty(sysModel) Then
                Return Nothing
            End If
            If Not Integer.TryParse(sysModel, SysModelValue) Then
                Return Nothing
            End If
            If String.IsNullOrEmpty(CTLMDValue) Then
                Return Nothing
            End If
            ' The control-mode value is the selection number whose display name becomes part of
            ' the file name, so it must be an integer.
            If Not Integer.TryParse(CTLMDValue, CTLMDSelectionNo) Then
                Return Nothing
            End If

            Dim dataNo As Integer = 0
            If Not host.PAR_GetParameterNoByName("PNO_CTLMD", dataNo, paraVer, IL5A_Host.DLLType.None) Then
                Return Nothing
            End If
            ' Translates the selection number into its selection name; both this lookup and the
            ' number lookup before it use DLLType.None.
            If Not host.PAR_GetSelectionName(dataNo, CTLMDSelectionNo, ctlmd, Nothing, paraVer, True, IL5A_Host.DLLType.None) Then
                Return Nothing
            End If
            If String.IsNullOrEmpty(ctlmd) Then
                Return Nothing
            End If
            ' For example, with a selection name of "X" and a footer of "Y" for the DLL type, the
            ' template becomes "Ladder_XY.xml".
            retStr = Replace("Ladder_@CTLMD@@DllTypeName@.xml", "@CTLMD@", ctlmd)
            retStr = Replace(retStr, "@DllTypeName@", IL5A_Host.ModelDLLReference.GetLadderFileFooter(dllType))

            ' UT3xA alone gets an RSP variant. When the PNO_SYS_RSP parameter exists and its
            ' trimmed value is "1", "_RSP" goes before the extension, so "Ladder_XY.xml" becomes
            ' "Ladder_XY_RSP.xml". The results of these two lookup calls are not checked; a dNo
            ' that stays 0 simply skips the variant.
            If dllType = IL5A_Host.DLLType.UT3xA Then
                Dim dNo As Integer = 0
                host.PAR_GetParameterNoByName("PNO_SYS_RSP", dNo, paraVer, IL5A_Host.DLLType.None)
                If dNo > 0 Then
                    Dim rsp As String = String.Empty
                    host.PAR_GetParameter(dNo, rsp, paraVer, dllType)
                    If rsp.Trim = "1" Then
                        Dim pathAppend As String = IO.Path.GetFileNameWithoutExtension(retStr)
                        Dim extend As String = IO.Path.GetExtension(retStr)
                        retStr = pathAppend & "_RSP" & extend
                    End If
                End If
            End If
            Return retStr

        End Function


        ''' <summary>
        ''' デフォルトラダーにコメントを設定する
        ''' </summary>
        ''' <param name="LadderCampasData"></param>
        Private Sub SetDefaultComment(ByRef LadderCampasData() As LadderClass)
            ' Replaces the non-empty row comments of the default ladder with localized texts: one
            ' for the input sheet, two for the output sheet and one for the user sheet. Any
            ' exception, such as a missing sheet, is swallowed, and the comments stay as loaded.
            Dim InputComment() As String
            Dim OutputComment() As String
            Dim UserComment() As String

            InputComment = New String() {My.Resources.Ladder_Comment_InputData}
            OutputComment = New String() {My.Resources.Ladder_Comment_OutputData, My.Resources.Ladder_Comment_DOData}
            UserComment = New String() {My.Resources.Ladder_Comment_UserData}

            Try
                changeCommentData(LadderCampasData(SheetType.inputSheet).RowComment, InputComment)
                changeCommentData(LadderCampasData(SheetType.outputSheet).RowComment, OutputComment)
                changeCommentData(LadderCampasData(SheetType.userstartSheet).RowComment, UserComment)
            Catch ex As Exception
            End Try
        End Sub


        ''' <summary>
        ''' Walks the rows in order and replaces only non-empty comments, taking the next
        ''' replacement each time, and stops once all replacements are used. For example, comments
        ''' "", "a", "", "b", "c" with replacements X and Y become "", X, "", Y, "c". A Nothing
        ''' array is left alone.
        ''' </summary>
        Private Sub changeCommentData(ByRef commentData() As String, ByVal chgData() As String)
            Dim index As Integer = 0
            If IsNothing(commentData) Then
                Return
            End If

            For rowIndex As Integer = 0 To UBound(commentData)
                If Not String.IsNullOrEmpty(commentData(rowIndex)) Then
                    commentData(rowIndex) = chgData(index)
                    index += 1
                    If index > UBound(chgData) Then
                        Return
                    End If
                End If
            Next
        End Sub

        ''' <summary>
        ''' ラダー定数 最大数を取得
        ''' </summary>
        ''' <param name="dllType">DLLType</param>
        ''' <returns>ラダー定数 最大数</returns>
        Public Shared Function GetMaxCount_LADDERCONST(ByVal dllType As IL5A_Host.DLLType) As Integer

            ' UT7xA allows 50 constants, every other type 30. InitializeConstRegistInfo uses this
            ' count to size ConstRegister and to bound its loops.
            Dim ladderMax As Integer = LADDER_CONST_COUNT

            If dllType = IL5A_Host.DLLType.UT7xA Then
                ladderMax = LADDER_CONST_COUNT_UT7
            End If

            Return ladderMax
        End Function
#End Region
    End Class
#End Region

#Region "LadderClass"
    ''' <summary>
    ''' ラダークラス
    ''' </summary>
    Class LadderClass
        Implements ICloneable

#Region "Proprty"
        ''' <summary>
        ''' Matches the sheet's index in L5A_DataLadder.LadderCampasData and is restored from the
        ''' file on Load and Import.
        ''' </summary>
        Public PartsType As SheetType

        ''' <summary>
        ''' One comment per grid row. The constructor fills it with String.Empty, while rows opened
        ''' up by InsertRow or DeleteRow get Nothing.
        ''' </summary>
        Public RowComment() As String
        ''' <summary>
        ''' セル情報
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public CellInfo(,) As CellInfomation

        ''' <summary>
        ''' Carried through Clone, Load and Import unchanged; nothing in this code computes it.
        ''' </summary>
        Public StepNum As Integer
        ''' <summary>
        ''' セル情報保存用
        ''' </summary>
        Public SaveCellInfo As ArrayList
#End Region

#Region "Method"
        ''' <summary>
        ''' Clone
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            ' Builds a grid with the same bounds as this one and clones every cell into it, so
            ' edits to cells of the copy never reach the original.
            Dim ret As LadderClass
            Dim wcellinfo(UBound(Me.CellInfo, 1), UBound(Me.CellInfo, 2)) As CellInfomation

            ret = New LadderClass
            ret.PartsType = Me.PartsType
            ' Strings are immutable, so cloning the array is enough to make the copy's comments
            ' independent of this sheet's.
            ret.RowComment = DirectCast(Me.RowComment.Clone, String())
            ret.CellInfo = wcellinfo
            ret.StepNum = Me.StepNum
            For Index As Integer = 0 To UBound(Me.CellInfo, 1)
                For subIndex As Integer = 0 To UBound(Me.CellInfo, 2)
                    ret.CellInfo(Index, subIndex) = CType(Me.CellInfo(Index, subIndex).Clone, CellInfomation)
                Next
            Next
            ' The flat save list is shared, not copied. CellInfoToSaveData always assigns a new
            ' ArrayList instead of editing the old one, so a later Save or Export on either copy
            ' does not change the other's list.
            ret.SaveCellInfo = Me.SaveCellInfo
            Return ret
        End Function
#End Region


        ''' <summary>
        ''' シートの行を挿入する
        ''' </summary>
        ''' <param name="index">
        ''' 挿入位置
        ''' </param>
        ''' <param name="plusRow">
        ''' 挿入する行数
        ''' </param>
        Public Sub InsertRow(ByVal index As Integer, ByVal plusRow As Integer)
            ' Snapshots of the comment array and the grid let the method undo everything if a step
            ' throws. The grid snapshot is shallow, but the method only moves cell references and
            ' adds new cells, so restoring the reference layout is enough.
            Dim AryCommentClone As String() = DirectCast(Me.RowComment.Clone, String())
            Dim AryCellInfoClone As CellInfomation(,) = DirectCast(Me.CellInfo.Clone, CellInfomation(,))
            Try
                Dim list As New List(Of String)
                For rowIndex As Integer = 0 To RowComment.GetUpperBound(0)
                    list.Add(RowComment(rowIndex))
                Next
                '行挿入処理
                For plus As Integer = index To index + plusRow - 1
                    ' Opens plusRow empty rows at index. For example, with 200 rows, index 5 and
                    ' plusRow 2, Nothing goes in at 5 and 6 and the list grows to 202; the old
                    ' rows 5 to 197 end up at 7 to 199.
                    list.Insert(plus, Nothing)
                Next
                ' Cuts the overflow from the end so the sheet keeps its fixed row count; in the
                ' example above the old rows 198 and 199 are lost. An index past the end makes
                ' Insert throw, which triggers the rollback.
                list.RemoveRange(list.Count - plusRow, plusRow)
                For rowIndex As Integer = 0 To list.Count - 1
                    RowComment(rowIndex) = list(rowIndex)
                Next

                Dim listCellInfo As New List(Of ArrayList)
                Dim arylistRowLine As ArrayList
                '行挿入処理

                For rowIndex As Integer = 0 To CellInfo.GetUpperBound(0)
                    arylistRowLine = New ArrayList()
                    For columnIndex As Integer = 0 To CellInfo.GetUpperBound(1)
                        arylistRowLine.Add(CellInfo(rowIndex, columnIndex))
                    Next
                    listCellInfo.Add(arylistRowLine)
                Next
                ' 行を挿入
                For plus As Integer = index To index + plusRow - 1
                    Dim insertList As ArrayList
                    insertList = New ArrayList
                    For columnIndex As Integer = 0 To CellInfo.GetUpperBound(1)
                        insertList.Add(New CellInfomation)
                    Next
                    ' The inserted rows are filled with new, empty CellInfomation objects, one per
                    ' column, so the grid never holds Nothing cells.
                    listCellInfo.Insert(plus, insertList)
                Next
                listCellInfo.RemoveRange(listCellInfo.Count - plusRow, plusRow)
                For rowIndex As Integer = 0 To listCellInfo.Count - 1
                    arylistRowLine = listCellInfo(rowIndex)
                    For columnIndex As Integer = 0 To arylistRowLine.Count - 1
                        ' Writes the reordered references back into the existing grid. This relies
                        ' on every row list having exactly as many entries as the grid has
                        ' columns.
                        CellInfo(rowIndex, columnIndex) = arylistRowLine(columnIndex)
                    Next
                Next

            Catch ex As Exception
                ' On any failure, both arrays are replaced with copies of the snapshots, so a
                ' half-updated comment array is discarded along with the grid.
                Me.RowComment = DirectCast(AryCommentClone.Clone, String())
                Me.CellInfo = DirectCast(AryCellInfoClone.Clone, CellInfomation(,))
            End Try
        End Sub

        ''' <summary>
        ''' シートの行を削除する
        ''' </summary>
        ''' <param name="index">
        ''' 削除位置
        ''' </param>
        ''' <param name="minusRow">
        ''' 削除する行数
        ''' </param>
        Public Sub DeleteRow(ByVal index As Integer, ByVal minusRow As Integer)
            ' Takes the same snapshots as InsertRow, for the same rollback on failure.
            Dim AryCommentClone As String() = DirectCast(Me.RowComment.Clone, String())
            Dim AryCellInfoClone As CellInfomation(,) = DirectCast(Me.CellInfo.Clone, CellInfomation(,))
            Try
                Dim list As New List(Of String)
                For rowIndex As Integer = 0 To RowComment.GetUpperBound(0)
                    list.Add(RowComment(rowIndex))
                Next
                '行削除処理
                list.RemoveRange(index, minusRow)
                ' VB evaluates the loop bounds once, so this pads exactly minusRow rows at the
                ' end. For example, deleting 2 rows at index 5 leaves 198 entries, Nothing is
                ' appended at 198 and 199, and the old rows 7 to 199 now sit at 5 to 197.
                For addCnt As Integer = list.Count To list.Count - 1 + minusRow
                    list.Insert(addCnt, Nothing)
                Next

                For rowIndex As Integer = 0 To list.Count - 1
                    RowComment(rowIndex) = list(rowIndex)
                Next

                Dim listCellInfo As New List(Of ArrayList)
                Dim arylistRowLine As ArrayList
                '行削除処理

                For rowIndex As Integer = 0 To CellInfo.GetUpperBound(0)
                    arylistRowLine = New ArrayList()
                    For columnIndex As Integer = 0 To CellInfo.GetUpperBound(1)
                        arylistRowLine.Add(CellInfo(rowIndex, columnIndex))
                    Next
                    listCellInfo.Add(arylistRowLine)
                Next
                listCellInfo.RemoveRange(index, minusRow)
                For addCnt As Integer = listCellInfo.Count To listCellInfo.Count - 1 + minusRow
                    ' 行を挿入
                    Dim insertList As ArrayList
                    insertList = New ArrayList
                    For columnIndex As Integer = 0 To CellInfo.GetUpperBound(1)
                        insertList.Add(New CellInfomation)
                    Next
                    ' Pads the grid with fresh empty cells the same way, so the sheet always
                    ' returns to 200 rows.
                    listCellInfo.Insert(addCnt, insertList)
                Next
                For rowIndex As Integer = 0 To listCellInfo.Count - 1
                    arylistRowLine = listCellInfo(rowIndex)
                    For columnIndex As Integer = 0 To arylistRowLine.Count - 1
                        CellInfo(rowIndex, columnIndex) = arylistRowLine(columnIndex)
                    Next
                Next

            Catch ex As Exception
                Me.RowComment = DirectCast(AryCommentClone.Clone, String())
                Me.CellInfo = DirectCast(AryCellInfoClone.Clone, CellInfomation(,))
            End Try
        End Sub
        ''' <summary>
        ''' 最終行を取得します。
        ''' </summary>
        ''' <returns>最終行数</returns>
        Public Function MaxInputRow() As Integer
            ' Returns one more than the index of the last row holding any cell with a command
            ' number or a vertical line; an empty sheet gives 0. For example, with content only in
            ' rows 0 and 4, the result is 5. Exit For leaves only the column loop, so later rows
            ' keep raising the count.
            Dim RowCount As Integer
            For rowIndex As Integer = 0 To CellInfo.GetUpperBound(0)
                For columnIndex As Integer = 0 To CellInfo.GetUpperBound(1)
                    If CellInfo(rowIndex, columnIndex).commandNo.Equals(0) _
                        AndAlso CellInfo(rowIndex, columnIndex).isDownLine = False _
                        AndAlso CellInfo(rowIndex, columnIndex).isUpLine = False Then

                        Continue For
                    End If
                    RowCount = rowIndex + 1
                    Exit For
                Next
            Next
            Return RowCount
        End Function

        ''' <summary>
        ''' セル情報をシリアライズ可能データに移送する
        ''' </summary>
        Friend Sub CellInfoToSaveData()
            ' Flattens the grid row by row, cloning each cell, so a 200 by 11 sheet yields 2,200
            ' entries in the order SaveDataToCellInfo expects.
            SaveCellInfo = New ArrayList
            For row As Integer = 0 To CellInfo.GetUpperBound(0)
                For col As Integer = 0 To CellInfo.GetUpperBound(1)
                    SaveCellInfo.Add(DirectCast(CellInfo(row, col).Clone, CellInfomation))
                Next
            Next
        End Sub

        ''' <summary>
        ''' シリアライズで取り出したデータをセル情報に移送する
        ''' </summary>
        ''' <param name="maxRow"></param>
        ''' <param name="maxColumn"></param>
        Friend Sub SaveDataToCellInfo(ByVal maxRow As Integer, ByVal maxColumn As Integer)
            ' Refills the grid in row-major order and wraps to the next row after maxColumn cells.
            ' For example, with 11 columns the 12th entry lands at row 1, column 0. The grid must
            ' already exist with enough rows for the list, or the assignment throws.
            Dim rowIndex As Integer = 0
            Dim columnIndex As Integer = 0
            For Each info As CellInfomation In SaveCellInfo
                CellInfo(rowIndex, columnIndex) = (DirectCast(info.Clone, CellInfomation))
                columnIndex += 1
                If columnIndex = maxColumn Then
                    rowIndex += 1
                    columnIndex = 0
                End If
            Next
        End Sub

        ''' <summary>
        ''' 引数で受け取ったインデクス（行）でカーソルがある場所の行区間を求める
        ''' </summary>
        ''' <param name="scanIndex">
        ''' 行のインデクス値
        ''' </param>
        ''' <returns>
        ''' 取得結果の行区間
        ''' インデクス０:開始行
        ''' インデクス１:終了行
        ''' </returns>
        Public Function GetOneCircuitRowArea(ByVal scanIndex As Integer) As IList(Of Integer)
            ' Finds the rows that make up the circuit containing scanIndex. Two rows belong
            ' together when a cell in the lower row has isUpLine and the cell directly above it
            ' has isDownLine. The result starts as the grid's first and last row and is narrowed
            ' by two scans.
            Dim ret As List(Of Integer)
            Dim backLine As Boolean, pointFinding As Boolean
            ret = New List(Of Integer)

            ret.Add(Me.CellInfo.GetLowerBound(0))
            ret.Add(Me.CellInfo.GetUpperBound(0))

            ' The upward scan stops at the first row that doesn't link to the row above, and that
            ' row becomes the start. Only the first column with isUpLine in each row is checked.
            ' If row 0 itself has an up line, the scan runs out and the start stays 0.
            For rowIndex As Integer = scanIndex To Me.CellInfo.GetLowerBound(0) Step -1
                backLine = False
                For columnIndex As Integer = 0 To Me.CellInfo.GetUpperBound(1)
                    If Me.CellInfo(rowIndex, columnIndex).isUpLine = True Then
                        backLine = True
                        If rowIndex - 1 < Me.CellInfo.GetLowerBound(0) Then
                            Exit For
                        End If
                        If Me.CellInfo(rowIndex - 1, columnIndex).isDownLine = False Then
                            backLine = False
                        End If
                        Exit For
                    End If
                Next
                If backLine = False Then
                    ret(0) = rowIndex
                    Exit For
                End If
            Next


            ' From the start row downward, the first row with no isDownLine in any column becomes
            ' the end; if every row has one, the end stays the last row. For example, if rows 3 to
            ' 5 are linked and scanIndex is 5, the result is 3 and 5.
            For rowIndex As Integer = ret(0) To Me.CellInfo.GetUpperBound(0)
                pointFinding = False
                For columnIndex As Integer = 0 To Me.CellInfo.GetUpperBound(1)
                    If Me.CellInfo(rowIndex, columnIndex).isDownLine = True Then
                        pointFinding = True
                        Exit For
                    End If
                Next
                If pointFinding = False Then
                    ret(1) = rowIndex
                    Exit For
                End If
            Next


            Return ret
        End Function

        ''' <summary>
        ''' 単一業内において、指定地点の行区間(全ての行区間を調べる)を獲得する
        ''' </summary>
        ''' <param name="rowIndex">
        ''' 行数
        ''' </param>
        ''' <param name="columnIndex">
        ''' 列数
        ''' </param>
        ''' <returns>
        ''' 取得結果の行区間
        ''' インデクス０:開始行
        ''' インデクス１:終了行
        ''' </returns>
        Public Function GetLinkRowAreaInOneCircuit(ByVal rowIndex As Integer, ByVal columnIndex As Integer) As IList(Of Integer)
            ' Narrows the circuit range to the rows actually joined to the given cell through
            ' vertical links at or to the right of its column, starting from the single row given.
            ' Links to the left of columnIndex are ignored.
            Dim ret As List(Of Integer)
            Dim pointFinding As Boolean, lookBackFront As Boolean
            Dim onerowRange As IList(Of Integer)

            ret = New List(Of Integer)
            ret.Add(rowIndex)
            ret.Add(rowIndex)

            onerowRange = Me.GetOneCircuitRowArea(rowIndex)
            ' The downward search is skipped only when the row is the last row of a multi-row
            ' circuit. In a one-row circuit, where start equals end, both searches run and find
            ' nothing beyond the circuit.
            If rowIndex = onerowRange(0) OrElse rowIndex <> onerowRange(1) Then
                '同一業内において、下に接点があるか
                For lookIndexFront As Integer = rowIndex To onerowRange(1)
                    pointFinding = False
                    For lookIndexSide As Integer = columnIndex To Me.CellInfo.GetUpperBound(1)
                        If Me.CellInfo(lookIndexFront, lookIndexSide).isDownLine = True Then
                            ' A link counts only when the down line has a matching up line
                            ' directly below it and stays inside the circuit. For example, in
                            ' circuit rows 3 to 5, a down line at row 3 column 4 with an up line
                            ' at row 4 column 4, then the same at rows 4 and 5 in column 6, gives
                            ' an end of 5 for the cell at row 3, column 0.
                            If lookIndexFront < onerowRange(1) _
                                AndAlso Me.CellInfo(lookIndexFront + 1, lookIndexSide).isUpLine = True Then

                                ret(1) = lookIndexFront + 1
                                pointFinding = True
                                Exit For
                            End If
                        End If
                    Next
                    If pointFinding = False Then
                        Exit For
                    End If
                Next
            End If

            ' Mirrors the downward search. It is skipped only on the first row of a multi-row
            ' circuit and moves the start upward while each row's up line meets a down line in the
            ' row above.
            If rowIndex = onerowRange(1) OrElse rowIndex <> onerowRange(0) Then
                '同一業内において、上に接点があるか
                For lookIndexFront As Integer = rowIndex To onerowRange(0) Step -1
                    lookBackFront = False
                    For lookIndexSide As Integer = columnIndex To Me.CellInfo.GetUpperBound(1)
                        If Me.CellInfo(lookIndexFront, lookIndexSide).isUpLine = True Then
                            If lookIndexFront > onerowRange(0) AndAlso Me.CellInfo(lookIndexFront - 1, lookIndexSide).isDownLine = True Then
                                ret(0) = lookIndexFront - 1
                                lookBackFront = True
                                Exit For
                            End If
                        End If
                    Next
                    If lookBackFront = False Then
                        Exit For
                    End If
                Next
            End If

            Return ret
        End Function

#Region "Constracutor"
        ''' <summary>
        ''' コンストラクタ
        ''' </summary>
        Public Sub New()
            ' The fixed 200 by 11 shape matches LADDER_ROW_COUNT and LADDER_COL_COUNT, which Load
            ' and Import pass to SaveDataToCellInfo; every cell starts as a real, empty object and
            ' every comment as String.Empty.
            Me.StepNum = 0
            Dim tmpRegs1(199, 10) As CellInfomation
            For Index As Integer = 0 To 199
                For subIndex As Integer = 0 To 10
                    tmpRegs1(Index, subIndex) = New CellInfomation
                Next
            Next
            Me.CellInfo = tmpRegs1
            Me.RowComment = New String(199) {}
            For RowCommentIndex As Integer = 0 To Me.RowComment.Length - 1
                Me.RowComment(RowCommentIndex) = String.Empty
            Next
        End Sub
#End Region

#Region "Interface"
        ''' <summary>
        ''' クラスのファイル名を獲得
        ''' </summary>
        ''' <returns>クラス名+拡張子</returns>
        Public Function GetFileName() As String
            ' Returns "LadderClass.xml" for this type, and Export uses it as the name of the file
            ' it writes.
            Return Me.GetType.Name & ".xml"
        End Function

        ''' <summary>
        ''' クラスのデータを保存
        ''' </summary>
        ''' <param name="Path">保存先のファイルパス</param>
        ''' <returns>成功の場合True</returns>
        Public Function Export(ByRef Path As String) As Boolean
            ' Ignores the incoming Path and replaces it with a file in the host's temp folder, so
            ' through the ByRef argument the caller learns where the file was written. An existing
            ' file there is deleted permanently first.
            Dim folder As New IL5A_Host.FolderInfo
            Path = IO.Path.Combine(folder.TempFolder, GetFileName())
            If IO.File.Exists(Path) Then
                FileIO.FileSystem.DeleteFile(Path, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
            End If
            Dim wsr As System.IO.StreamWriter = Nothing
            Try
                Dim type(0) As System.Type
                Dim Obje As LadderClass
                Dim Sobj As Xml.Serialization.XmlSerializer

                type(0) = GetType(CellInfomation)

                ' Flattens the grid into SaveCellInfo before serializing, because the grid itself
                ' carries XmlIgnore.
                CellInfoToSaveData()
                Obje = Me
                Sobj = New Xml.Serialization.XmlSerializer(GetType(LadderClass), type)
                wsr = New System.IO.StreamWriter(Path)
                Sobj.Serialize(wsr, Obje)
            Catch ex As Exception
                Return False
            Finally
                If Not IsNothing(wsr) Then
                    wsr.Close()
                End If
            End Try

            Return True
        End Function

        ''' <summary>
        ''' クラスのデータを読み込む
        ''' </summary>
        ''' <param name="Path">ファイルパス</param>
        ''' <returns>成功の場合True</returns>
        Public Function Import(ByVal Path As String) As Boolean
            ' Reads a single sheet written by Export into this instance and returns False for a
            ' missing file or any exception; the stream is closed in Finally on both paths.
            Dim Fstream As IO.FileStream = Nothing

            If Not IO.File.Exists(Path) Then
                Return False
            End If

            Try
                Dim Obje As LadderClass
                Dim Sobj As Xml.Serialization.XmlSerializer
                Dim Type(0) As Type

                Type(0) = GetType(CellInfomation)

                Sobj = New Xml.Serialization.XmlSerializer(GetType(LadderClass), Type)
                Fstream = New IO.FileStream(Path, IO.FileMode.Open, IO.FileAccess.Read)
                Obje = DirectCast(Sobj.Deserialize(Fstream), LadderClass)

                Me.SaveCellInfo = DirectCast(Obje.SaveCellInfo.Clone, ArrayList)
                ' Rebuilds the grid from the flat list using the document-wide row and column
                ' constants, so a file must describe a sheet of the same shape.
                Me.SaveDataToCellInfo(L5A_DataLadder.LADDER_ROW_COUNT, L5A_DataLadder.LADDER_COL_COUNT)
                Me.PartsType = Obje.PartsType
                ' The comment array is taken directly from the deserialized object rather than
                ' cloned; that object goes out of use right after, so no other reference to the
                ' array remains.
                Me.RowComment = Obje.RowComment
                Me.StepNum = Obje.StepNum
            Catch ex As Exception
                Return False
            Finally
                If Not IsNothing(Fstream) Then
                    Fstream.Close()
                End If
            End Try
            Return True
        End Function
#End Region

    End Class
#End Region

#Region "CellInfomation"
    ''' <summary>
    ''' セル情報クラス
    ''' </summary>
    Class CellInfomation
        Implements ICloneable

        ''' <summary>
        ''' XmlSerializer needs a public parameterless constructor to rebuild the cells held in
        ''' SaveCellInfo.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' クローン
        ''' </summary>
        ''' <returns></returns>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            ' Field-by-field copy. Every field is a value type or a string, so the clone is fully
            ' independent.
            Dim ret As New CellInfomation
            ret.commandNo = Me.commandNo
            ret.isUpLine = Me.isUpLine
            ret.isDownLine = Me.isDownLine
            ret.regesterName = Me.regesterName
            ret.myOrder = Me.myOrder
            ret.RegType = Me.RegType
            ' MonitorValue is cloned even though it carries XmlIgnore, so in-memory copies keep
            ' the last monitor reading while saved files never contain it.
            ret.MonitorValue = Me.MonitorValue
            ret.CustomName = Me.CustomName

            Return ret
        End Function

        ''' <summary>
        ''' A cell with commandNo 0 and neither vertical line counts as empty in MaxInputRow.
        ''' </summary>
        Public commandNo As Integer
        Public isUpLine As Boolean
        Public isDownLine As Boolean
        Public regesterName As String
        Public myOrder As Integer
        Public RegType As InputRegisterType
        Public CustomName As String

        ''' <summary>
        ''' Excluded from serialization, so monitor readings are never written by Save or Export.
        ''' </summary>
        <Xml.Serialization.XmlIgnore()> _
        Public MonitorValue As String
    End Class
#End Region

#Region "enum"
    ''' <summary>
    ''' プラグインの情報
    ''' </summary>
    Structure PluginInformation
        ''' <summary>
        ''' プラグインの名前
        ''' </summary>
        Dim Name As String

        ''' <summary>
        ''' プラグインのバージョン
        ''' </summary>
        Dim Version As Version

        ''' <summary>
        ''' プラグインの概要
        ''' </summary>
        Dim Description As String
    End Structure

    ''' <summary>
    ''' シートの種別
    ''' </summary>
    Enum SheetType As Integer
        ''' <summary>
        ''' The values 0, 1 and 2 are used directly as indexes into LadderCampasData, both by the
        ''' L5A_DataLadder constructor and by SetDefaultComment.
        ''' </summary>
        inputSheet
        outputSheet
        userstartSheet
    End Enum

    ''' <summary>
    ''' ポストオブジェクト位置
    ''' </summary>
    Enum PostObject As Integer
        None
        Left
        Right
    End Enum

    ''' <summary>
    ''' セルタイプ
    ''' </summary>
    Enum InputRegisterType As Integer
        ''' <summary>
        ''' The base members run from 0 for NoRegister to 9 for CNTBit_BK; BitX_Memory and
        ''' BitY_Memory continue explicitly at 10 and 11.
        ''' </summary>
        NoRegister
        BitInput
        BitOutput
        AppInput
        AppOutPut
        TimeClock
        TIMBit
        CNTBit
        TIMBit_BK
        CNTBit_BK
        ' The names the ladder plug-in (004) uses for the same register kinds.
        NONE = NoRegister
        InputNone = NoRegister
        L_Register = BitInput
        LD = BitInput
        S_Register = BitOutput
        ST = BitOutput
        SKIP_FUNC = BitOutput
        AtInput_Register = AppInput
        APP_RegInput = AppInput
        AtOutput_Register = AppOutPut
        APP_RegOutput = AppOutPut
        TimerClock = TimeClock
        ''' <summary>
        ''' Aliases share the value of their target, so CNT and TIMBit are both 6, and TT and CNTBit
        ''' are both 7; comparisons go by value, so the name used in the code does not change the
        ''' meaning.
        ''' </summary>
        CNT = TIMBit
        TIM_BIT = TIMBit
        TimerSym = TIMBit
        TIMER = TIMBit
        TT = CNTBit
        CNT_BIT = CNTBit
        CounterSym = CNTBit
        COUNTER = CNTBit
        TT_BK = TIMBit_BK
        TIM_BIT_BK = TIMBit_BK
        TimerBKSym = TIMBit_BK
        CT_BK = CNTBit_BK
        CNT_BIT_BK = CNTBit_BK
        CounterBKSym = CNTBit_BK
        BitX_Memory = 10
        BitY_Memory = 11
    End Enum


    ''' <summary>
    ''' 特殊なアクセスをする命令のフラグリスト
    ''' </summary>
    Enum SpecialProcessNoBit
        ''' <summary>
        ''' 編集不可
        ''' </summary>
        NoEdit = 1

        ''' <summary>
        ''' 後置コマンドがない
        ''' </summary>
        NoPostCommand = 2

        ''' <summary>
        ''' 右列に後置、後置の後にもコマンド記入あり
        ''' </summary>
        PostChange_RightCol = 4

        ''' <summary>
        ''' 左列に後置、後置の後にもコマンド記入あり
        ''' </summary>
        PostChange_LeftCol = 8

        ''' <summary>
        ''' Aコンタクトに変更
        ''' </summary>
        ChangeAContact = &H10

        ''' <summary>
        ''' Bコンタクトに変更
        ''' </summary>
        ChangeBContact = &H20

        ''' <summary>
        ''' (片方がUPラインでオアシンボル部分）の判定
        ''' </summary>
        AddUpLineInfo = &H40

        ''' <summary>
        ''' オアシンボルに接続される上ライン付き（もしくは上下ライン付き）コマンドの場合
        ''' </summary>
        AddORLineInfo = &H80

        ''' <summary>
        ''' オアシンボルの両側にUPとDOWNライン付きの場合
        ''' </summary>
        AddTwoLineInfo = &H100

        ''' <summary>
        ''' タイプパラメータ記入個所がコマンドシンボルの中央
        ''' </summary>
        PostMiddleText = &H400

        ''' <summary>
        ''' 存在しない命令
        ''' </summary>
        NoExistCommand = &H800

        ''' <summary>
        ''' 上のライン抜き
        ''' </summary>
        DeleteORLineInfo = &H1000

        ''' <summary>
        ''' モニター用のイメージを反転し、表示する
        ''' </summary>
        ReverseMonitorImage = &H4000

        ''' <summary>
        ''' ラダー行挿入してEmptyの行を作る
        ''' </summary>
        InsertEmptyRow = &H8000

    End Enum

    ''' <summary>
    ''' 表示条件
    ''' </summary>
    Enum notDisplayCondition
        ''' <summary>
        ''' Implicit values none = 0, JapanOS = 1 and SYS_CP = 2; the notDispCondition field of
        ''' TS_LADDER_COMMAND stores these as a plain Int32.
        ''' </summary>
        none
        JapanOS
        SYS_CP
    End Enum

    ''' <summary>
    ''' コマンドのシンボル 
    ''' </summary>
    Enum CommandImage As Integer
        none = -1                                           ' シンボルなし
        ''' <summary>
        ''' Implicit numbering continues from none at -1, so connectLine is 0, AppCmd is 4, aContact
        ''' is 6 and OutCmd is 8; CmdImage in TS_LADDER_COMMAND holds these numbers as an Int32.
        ''' </summary>
        connectLine                                         ' コネクトライン
        connectLineOR_UP                                    ' コネクトライン上ORライン
        connectLineOR_Down                                  ' コネクトライン下ORライン   
        connectLineOR                                       ' OR記号
        AppCmd                                              ' アプリケーション命令
        AppCmd_Attach                                       ' アプリケ－ション命令(アタッチメント)用
        aContact                                            ' ａコンタクト
        bContact                                            ' ｂコンタクト
        OutCmd                                              ' 出力命令
    End Enum

    ''' <summary>
    ''' 動作中のコマンド種別
    ''' </summary>
    Enum CommandType As Integer
        none
        basic
        application
        ' The names the ladder plug-in (004) uses.
        PureConnectSymbol = none
        ''' <summary>
        ''' Align shares basic's value 1, and Circuit and APPLIED share application's value 2, so
        ''' each alias compares equal to its target.
        ''' </summary>
        Align = basic
        Circuit = application
        APPLIED = application
    End Enum


    ''' <summary>
    ''' モニター時のコマンドのシンボル
    ''' </summary>
    Enum MonitorImage As Integer
        none = -2
        drawStrValue = -1                               ' 表示文字列を描画するのみ
        ''' <summary>
        ''' Explicit values. MonitorImg in TS_LADDER_COMMAND holds them as an Int32, so they must
        ''' stay as written for stored command definitions to keep their meaning.
        ''' </summary>
        aContact = 0                                    ' ａ接点
        bContact = 1                                    ' ｂ接点  
        AppCommand = 2                                  ' アプリケーション命令
        OutCommand = 4                                  ' 出力命令
    End Enum

    ''' <summary>
    ''' カスタムラダーコマンドの形態
    ''' </summary>
    Enum LADDERCMD_DATATYPE As Integer
        ''' <summary>
        ''' FLOAT is 0, INT is 1 and BIT is 2, with iword an alias of INT; the TS_LADDER_COMMAND
        ''' constructor forces INT for float-changeable commands.
        ''' </summary>
        FLOAT
        INT
        BIT
        iword = INT
    End Enum


    ''' <summary>
    ''' コマンドが入出力どちらのシートに使用するか
    ''' </summary>
    Enum InputOrOutPut As Integer
        ''' <summary>
        ''' none, input, output and Both take 0 to 3; the aliases that follow reuse those numbers.
        ''' </summary>
        none
        input
        output
        ''' <summary>入力・出力のどちらのシートにも置ける(上書き不可)</summary>
        Both
        ' The names the ladder plug-in (004) uses.
        NO_IO = none
        InputCmd = input
        InputOnly = input
        OutputCmd = output
        OutPutOnly = output
        ''' <summary>入力シートの添字(LadderCampasData)</summary>
        InputData = SheetType.inputSheet
        ''' <summary>出力シートの添字(LadderCampasData)</summary>
        OutputData = SheetType.outputSheet
    End Enum



    ''' <summary>
    ''' カスタムラダーコマンドの番号割り当て
    ''' </summary>
    Enum CUSTOMLADDER_CMD
        ''' <summary>
        ''' Command numbers from Min to Max are reserved for custom ladder commands.
        ''' </summary>
        Min = 190
        Max = 198
    End Enum

    ''' <summary>
    ''' ラダー印刷の単位
    ''' </summary>
    Enum PrintLadderUnit
        ''' <summary>
        ''' Explicit values; Row is an alias of RowUnit and shares its 0.
        ''' </summary>
        RowUnit = 0
        CircuitUnit = 1
        Row = RowUnit
    End Enum

    Enum RvsCompileType
        LadderUpload = 0
        LadderMonitor = 1
        FileRead = 2
        ''' <summary>カスタムラダーの定義から</summary>
        FROM_CUSTOMLADDER = 3
        ''' <summary>機器(ネプチューン)から読んだデータ: 自動生成のカスタムラダーを作る前に確認する</summary>
        Neptune = 4
        ' The names the ladder plug-in (004) uses.
        [DEFAULT] = LadderUpload
        Inline = LadderMonitor
        CreateAfterDecompileByCompileData = FileRead
    End Enum


#End Region

    ''' <summary>
    ''' ラダーオプション実行時設定
    ''' </summary>
    Class LadderOptionType
        ''' <summary>
        ''' Three check levels, with 0 meaning error, 1 warning and 2 no check.
        ''' </summary>
        Public Enum LadderOptions
            IsError = 0                                                         ' 2010Eラダー条件でエラーとする。   
            IsWarning = 1                                                       ' 2010Eラダー条件で警告とする。
            IsNoCheck = 2                                                       ' 2010Eラダー条件でチェックしない。  
        End Enum

        ''' <summary>
        ''' Until this runs, all four fields hold 0, which is IsError; after it, DoubleUT75A alone
        ''' becomes IsWarning.
        ''' </summary>
        Public Sub Initialize()
            Me._doubleCoil = LadderOptions.IsError
            Me._doubleSET_RST = LadderOptions.IsError
            Me._doubleTIM_CNT = LadderOptions.IsError
            Me._doubleUT75A = LadderOptions.IsWarning

        End Sub

        ''' <summary>
        ''' The property exposes an Integer while the field is typed LadderOptions, so the setter
        ''' stores any integer without checking it; the three properties below work the same way.
        ''' </summary>
        Private _doubleCoil As LadderOptions
        ' Coil使用数の値 
        Public Property DoubleCoil() As Integer
            Get
                Return _doubleCoil
            End Get
            Set(ByVal value As Integer)
                _doubleCoil = value
            End Set
        End Property

        Private _doubleSET_RST As LadderOptions
        ' SET/RST使用数の値  
        Public Property DoubleSET_RST() As Integer
            Get
                Return _doubleSET_RST
            End Get
            Set(ByVal value As Integer)
                _doubleSET_RST = value
            End Set
        End Property

        Private _doubleTIM_CNT As LadderOptions
        ' TIM/CNT使用数の値
        Public Property DoubleTIM_CNT() As Integer
            Get
                Return _doubleTIM_CNT
            End Get
            Set(ByVal value As Integer)
                _doubleTIM_CNT = value
            End Set
        End Property

        Private _doubleUT75A As LadderOptions
        ' UT7xA使用数の値 （2010Eでは廃止）
        Public Property DoubleUT75A() As Integer
            Get
                Return _doubleUT75A
            End Get
            Set(ByVal value As Integer)
                _doubleUT75A = value
            End Set
        End Property

    End Class

    ''' <summary>
    ''' ラダー設定情報
    ''' (現状オプション設定のみだが、Hostから複製して保持する。）
    ''' </summary>
    Class LadderSettings
        ''' <summary>
        ''' Stays Nothing until Initialize runs, so callers must call Initialize before touching
        ''' LadderOption.
        ''' </summary>
        Public LadderOption As LadderOptionType
        Public Sub Initialize()
            Me.LadderOption = New LadderOptionType()
            Me.LadderOption.Initialize()

            ' ラダー監視画面設定初期化
            Me.LadderMonitor_Backcolor = Color.LemonChiffon.ToArgb
            Me.LadderMonitor_SamplingInterval = 1
            Me.LadderMonitor_WaitReset = 3
            Me.MaxCustomLadderCommand = 100
        End Sub

        ' ラダー監視画面設定
        Public LadderMonitor_Backcolor As Integer
        ''' <summary>
        ''' Holds the value 1 after Initialize; no unit is recorded here.
        ''' </summary>
        Public LadderMonitor_SamplingInterval As Integer        ' サンプリング間隔
        ''' <summary>
        ''' Holds the value 3 after Initialize; no unit is recorded here.
        ''' </summary>
        Public LadderMonitor_WaitReset As Integer          ' 待ち時間
        ''' <summary>カスタムラダーコマンドの最大数</summary>
        Public MaxCustomLadderCommand As Integer
    End Class

End Interface

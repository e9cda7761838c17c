''' <summary>
''' 開始フォーム
''' </summary>
Public Class StartForm
#Region "列挙体"
    ''' <summary>
    ''' Each value marks one start choice; New stores it in the matching link label's Tag, and the
    ''' click handler passes it on to StartFormResults handlers.
    ''' </summary>
    Public Enum StartFormResult
        DataNew                     '新規作成
        Upload                      '機器より読込み
        FileOpen                    'ファイルを開く
        Initialized                 '初期化後終了
    End Enum
#End Region

#Region "デリゲート"
    Public Delegate Sub StartFormResultsEventHandler(ByVal Result As StartFormResult)
    Public Delegate Sub InitializeToolBarEventHandler()
    Public Delegate Sub StartForm_ToolBarSettingEventHandler()
#End Region

#Region "イベント"
    Public Event StartFormResults As StartFormResultsEventHandler
    ''' <summary>
    ''' Raised from both Load and FormClosing, so its handlers run twice for each showing of the
    ''' form; StartForm_ToolBarSetting is raised only on Load, right after it.
    ''' </summary>
    Public Event InitializeToolBar As InitializeToolBarEventHandler
    Public Event StartForm_ToolBarSetting As StartForm_ToolBarSettingEventHandler
#End Region


#Region "新規作成、読込み、ファイルを開く、初期化後終了。の処理選択"
    ''' <summary>
    ''' The Tags set here are the only link between a label and its result; a new link label needs a
    ''' Tag here and an entry in the click handler's Handles clause.
    ''' </summary>
    Public Sub New()

        '開始フォームを表示
        InitializeComponent()

        '新規作成、読込み、ファイルを開く、初期化後終了。を識別するため、
        '各コントロールにタグが入っており、それをリストで受け取り、識別する
        '０は新規作成
        LinkLabelNew.Tag = StartFormResult.DataNew
        '１は機器より読込み
        LinkLabelUpload.Tag = StartFormResult.Upload
        '２はファイルを開く
        LinkLabelFileOpen.Tag = StartFormResult.FileOpen
        '３は初期化後終了
        LinkLabelInitialize.Tag = StartFormResult.Initialized
    End Sub
#End Region

#Region "LinkLabel_LinkClicked"
    ''' <summary>
    ''' One handler serves all four labels and reads the choice from the sender's Tag; a label with
    ''' no Tag would convert to 0, that is DataNew. The result is raised only after Close has been
    ''' called, so handlers get it once the form has been asked to close.
    ''' </summary>
    Private Sub LinkLabel_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelNew.LinkClicked, LinkLabelUpload.LinkClicked, LinkLabelFileOpen.LinkClicked, LinkLabelInitialize.LinkClicked
        Dim Result As StartFormResult

        '新規作成、読込み、ファイルを開く、初期化後終了。の各処理
        Result = CType(CType(sender, LinkLabel).Tag, StartFormResult)
        '画面を閉じる 
        Me.Close()
        'メインフォームに処理を返す(サブフォームからメインフォームの処理を呼び出す)
        RaiseEvent StartFormResults(Result)
    End Sub
#End Region

#Region "FormClosing時処理"
    ''' <summary>
    ''' FormClosing時処理
    ''' </summary>
    Private Sub StartForm_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'ツールバーセッティングイベント発生
        RaiseEvent InitializeToolBar()
    End Sub
#End Region

#Region "Load時処理"
    ''' <summary>
    ''' Load時処理
    ''' </summary>
    Private Sub StartForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ツールバーセッティングイベント発生
        RaiseEvent InitializeToolBar()

        'ツールバーセッティングイベント発生
        RaiseEvent StartForm_ToolBarSetting()
    End Sub
#End Region
End Class

''' <summary>
''' IL5A_Host: the members the ladder plug-in (004 L5A_LAD) calls.
''' </summary>
Partial Public Interface IL5A_Host
    ''' <summary>サブウィンドウ(ドッキング窓)を登録する。isVisible=False なら登録のみで表示しない</summary>
    Function AddSubWindow(ByVal type As IL5A_Host.TypeSubWindow, ByVal window As Form, Optional ByVal isVisible As Boolean = True) As Boolean
    ''' <summary>登録したサブウィンドウを閉じて登録を外す</summary>
    Sub RemoveWindow(ByVal type As IL5A_Host.TypeSubWindow)
    ''' <summary>レジスタツリーの指定ノード(名前)を展開する</summary>
    Sub ExpandRegisterTree(ByVal ExpandNodes As List(Of String))
    ''' <summary>プラグインのツールバーをホストのツールバー領域に加える</summary>
    Sub JoinToolStrip(ByVal toolStrip As ToolStrip)
    ''' <summary>ヘルプウィンドウの表示状態を変える</summary>
    Sub HelpWindowState(ByVal state As FormWindowState)
    ''' <summary>ヘルプの指定ページを表示する</summary>
    Sub ShowHelpWindow(ByVal page As Integer)
    ''' <summary>システムデータ(機種・制御モード)の編集画面を表示する</summary>
    Sub ShowSystemdataForm(ByVal owner As IL5A_Host, ByVal systemData As IL5A_Host.L5A_DataSystem)
    ''' <summary>編集中のデータを直ちに保存する</summary>
    Sub ForceSaveData(ByVal showMessage As Boolean)
    ''' <summary>files を1つの圧縮ファイル zipPath にまとめる</summary>
    Function ZipFile(ByVal zipPath As String, ByVal files As List(Of String)) As Boolean
    ''' <summary>圧縮ファイルを一時フォルダに展開し、展開したファイルのパスを files に加える</summary>
    Function UnZipFile(ByVal zipPath As String, ByRef files As List(Of String)) As Boolean
    ''' <summary>カスタムラダーのパスワードを入力させ、password と一致すればTrue</summary>
    Function ShowDialogConfirmCustomLadderPassword(ByVal password As String) As Boolean
    ''' <summary>カスタムラダーの新しいパスワードを入力(確認入力付き)させる。キャンセルでFalse</summary>
    Function ShowDialogSetCustomLadderPassword(ByRef password As String) As Boolean
    ''' <summary>通信要求の発行元ID: ラダー</summary>
    ReadOnly Property SUBJECTID_LADDER As Integer
    ''' <summary>通信要求の区分: 通信以外の通知</summary>
    ReadOnly Property SUBJECTID_KBN_EXTERNAL As Integer
    ''' <summary>通知の機能コード: 監視画面が非アクティブになった</summary>
    ReadOnly Property FUNCCODE_HANDLE_DEACTIVATED As Integer

    Partial Class FolderInfo
        ''' <summary>カスタムラダーのエクスポート先の既定フォルダ</summary>
        Public ReadOnly Property CustomLadderExportPath As String
            Get
                ' Resolved from the current user's Documents folder on every read, not from the
                ' application data root, so it is not one of the folders the FolderInfo
                ' constructor creates.
                Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
            End Get
        End Property
    End Class

    Partial Class L5AStatus
        ''' <summary>開いているユーザーファイルのパス(無ければ空)</summary>
        Public FilePath As String = String.Empty
    End Class

    Partial Class NeptuneResource
        ''' <summary>パラメータNo.のレジスタの Items の添字(無ければ-1)</summary>
        Public Function GetIndexByParaNo(ByVal pNo As Integer) As Integer
            ' FindIndex scans the list front to back and returns the first item whose pNo matches,
            ' so with duplicate parameter numbers only the earliest counts. It returns -1 when
            ' none matches. The result indexes the same list that Items returns, so it stays valid
            ' only until that list is changed.
            Return _items.FindIndex(Function(x) x.pNo = pNo)
        End Function
    End Class
End Interface

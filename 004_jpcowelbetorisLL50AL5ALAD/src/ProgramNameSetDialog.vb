' Lets the user enter a ladder name of one to eight ASCII letters, digits or spaces. The caller
' sets ProgramName to prefill the box and InvalidityName to a name that may not be chosen, then
' reads ProgramName and Modified after the dialog closes. Keystrokes are filtered as typed, OK is
' enabled only for a non-empty name unlike the invalid one, and the full pattern check runs in
' FormClosing, which cancels the close on failure.
Imports System.Text.RegularExpressions
Public Class ProgramNameSetDialog

#Region "変数・定数定義"
#Region "定数"
    '半角英数記号ローカライズ用定義
    ''' <summary>正規表現パターン</summary>
    Private Const NamePattern As String = "^[a-zA-Z0-9 ]{1,8}$"
#End Region

    ''' <summary>ラダー名称</summary>
    Private _ProgramName As String
    ''' <summary>無効なラダー名称</summary>
    Private _invalidityName As String
    ''' <summary>更新フラグ</summary>
    Private _Modified As Boolean = False
    ''' <summary>初期表示フラグ</summary>
    Private InitialFlg As Boolean = True
#End Region

#Region "プロパティ定義"
    ''' <summary>ラダー名称の取得/設定を行います。</summary>
    Public Property ProgramName() As String
        Get
            Return _ProgramName
        End Get
        Set(ByVal value As String)
            _ProgramName = value
        End Set
    End Property

    ''' <summary>無効なラダー名称の設定を行います。</summary>
    Public WriteOnly Property InvalidityName() As String
        Set(ByVal value As String)
            _invalidityName = value
        End Set
    End Property

    ''' <summary>更新フラグの取得/設定を行います。</summary>
    Public Property Modified() As Boolean
        Get
            Return _Modified
        End Get
        Set(ByVal value As Boolean)
            _Modified = value
        End Set
    End Property
#End Region

#Region "プロシージャ定義"
    ''' <summary>
    ''' [Name]のキーダウンイベント処理を行います。
    ''' </summary>
    ''' <param name="sender">イベントを発生させたオブジェクト</param>
    ''' <param name="e">イベントを一意に識別するためのデータ</param>
    ''' <remarks></remarks>
    Private Sub txtLadderName_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtLadderName.KeyPress
        '半角数字、記号、大小英字、BackSpace、ESC以外の入力を禁止する
        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) And e.KeyChar <> vbBack And _
       (e.KeyChar < "a"c Or e.KeyChar > "z"c) And (e.KeyChar < "A"c Or e.KeyChar > "Z"c) And _
        e.KeyChar <> ChrW(Keys.Space) And Not Char.IsControl(e.KeyChar) Then
            ' Marking the key handled drops it. Control characters still pass, so the final
            ' pattern check is left to FormClosing.
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' [Name]のテキスト変更イベント処理を行います。
    ''' </summary>
    ''' <param name="sender">イベントを発生させたオブジェクト</param>
    ''' <param name="e">イベントを一意に識別するためのデータ</param>
    ''' <remarks></remarks>
    Private Sub txtLadderName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLadderName.TextChanged
        ' フォームロード時は更新ありとしない
        If Not (InitialFlg) Then
            ' InitialFlg is still True while Load prefills the box, so that text change does not
            ' count as a modification.
            _Modified = True
        End If

        ' 空文字 or 現ラダー名の場合OKボタン押下不可とする
        If (String.IsNullOrEmpty(txtLadderName.Text) Or txtLadderName.Text.Equals(_invalidityName)) Then
            ' The comparison is case-sensitive: with an invalid name of "MAIN", typing "MAIN"
            ' disables OK but "main" enables it.
            btnOK.Enabled = False
        Else
            btnOK.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' [OK]ボタンのクリックイベント処理を行います。
    ''' </summary>
    ''' <param name="sender">イベントを発生させたオブジェクト</param>
    ''' <param name="e">イベントを一意に識別するためのデータ</param>
    ''' <remarks></remarks>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click

        'フォームクローズ（名称の検証はクローズ時に行う）
        DialogResult = Windows.Forms.DialogResult.OK
        ' DialogResult is set before Close so the caller sees OK; if FormClosing cancels, the form
        ' simply stays open.
        Me.Close()
    End Sub

    ''' <summary>
    ''' フォームのクローズ時の処理を行います。
    ''' </summary>
    ''' <param name="sender">イベントを発生させたオブジェクト</param>
    ''' <param name="e">イベントを一意に識別するためのデータ</param>
    ''' <remarks></remarks>
    Private Sub ProgramNameSetDialog_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        '無効な名称または空文字の場合、エラーを表示する
        If Not Regex.IsMatch(Me.txtLadderName.Text, NamePattern) _
         Or String.IsNullOrEmpty(Me.txtLadderName.Text) Or txtLadderName.Text.Equals(_invalidityName) Then
            ' For example, "ABCDEFGHI" fails on length (nine characters) and "A_1" fails on the
            ' underscore.
            MsgBox(My.Resources.MSG_I_LadderNameError, MsgBoxStyle.Exclamation, My.Resources.MSGBOX_TITLE_E)
            ' This check runs on every close, whatever the DialogResult, and cancelling keeps
            ' ProgramName unchanged.
            e.Cancel = True
            Exit Sub
        End If

        ' Reached only after validation passes, so ProgramName is updated only with a name
        ' matching the pattern.
        _ProgramName = Me.txtLadderName.Text

    End Sub

    ''' <summary>
    ''' フォームのロードイベント処理を行います。
    ''' </summary>
    ''' <param name="sender">イベントを発生させたオブジェクト</param>
    ''' <param name="e">イベントを一意に識別するためのデータ</param>
    ''' <remarks></remarks>
    Private Sub ProgramNameSetDialog_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        'OKボタン無効
        btnOK.Enabled = False
        ' 現在のラダー名称を表示
        If Not (String.IsNullOrEmpty(ProgramName)) Then
            ' An empty or Nothing name leaves the box blank, so OK stays disabled until the user
            ' types.
            txtLadderName.Text = ProgramName
        End If
        ' コピー貼り付け無効対策用
        txtLadderName.ContextMenu = New ContextMenu

        ' 初期設定
        lblSetMessage.Text = My.Resources.LBL_MESSAGE_ProgramNameSetDialog.Replace("@CRLF@", vbCrLf)

        ' Cleared only after the prefill, so from now on every text change sets Modified.
        InitialFlg = False
    End Sub

#End Region
End Class

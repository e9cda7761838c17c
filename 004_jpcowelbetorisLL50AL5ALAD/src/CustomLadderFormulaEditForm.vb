' Edits one custom ladder command in a dialog whose fields are filled from, and written back into,
' the object in CustomLadderCommand. On Load it fills the argument combo with 0 to 8 and builds a
' row of image labels: the command name, its arguments and an OUT slot. It then shows the current
' values. Changing the argument count redraws that row and passes the new size to MathText. OK
' runs check(), whose ordered validations include a host-side expression check, an argument-count
' clash with UsingCustomLadderCommand, overwrite confirmation, a password prompt and the
' command-count limit. Only then does setCustomLadderCommand copy the fields into the command
' object before the dialog closes with OK.
Imports System.IO
Public Class CustomLadderFormulaEditForm
    ''' <summary>
    ''' Index 0 shows the command name, indices 1 to n show the arguments, and the slot after the
    ''' last argument shows OUT; the array is sized at Load to ArgumentMaxSize + 2 elements.
    ''' </summary>
    Private Image() As CustomLadderCommandItem    '関数イメージオブジェクト
    ''' <summary>
    ''' Read back from the last combo item at Load, so it is 8 with the items added there.
    ''' </summary>
    Private ArgumentMaxSize As UInteger           '引数最大数
    Private AppDataPath As String                 '共通アプレケーションデータパス
    Private Table As CustomLadderCommandTable     '関数管理テーブルオブジェクト
    Private _host As L5A_MNG.IL5A_Host
    Private _myowner As L5A_MNG.IL5A_LAD
    Private _customLadderCommand As CustomLadderCommand

    Private _customLadderCommandPath As String
    Private _userFilePatha As String
    Private _using As Boolean = False
    ''' <summary>
    ''' Starts each check() as the command's current password, may be changed by the host password
    ''' dialog, and is copied into the command by setCustomLadderCommand when the box is checked.
    ''' </summary>
    Private _newpassword As String = String.Empty
    ''' <summary>
    ''' Keys are command names, compared through ToString; values are the argument counts they are
    ''' already used with, read with CInt in checkName_Argument.
    ''' </summary>
    Private _usingCustomLadderCommand As Hashtable
    ''' <summary>
    ''' Set by check_DuplicateFilename during check() and read right after by the command-count
    ''' check.
    ''' </summary>
    Private _overWriteFile As Boolean
    ''' <summary>
    ''' Compared with the owner's MaxCustomLadderCommand to decide whether another file may be
    ''' saved.
    ''' </summary>
    Private _customladderCommandCount As Integer

    ''' <summary>共通データ</summary>
    Public Property Host As L5A_MNG.IL5A_Host
        Get
            Return _host
        End Get
        Set(ByVal value As L5A_MNG.IL5A_Host)
            _host = value
        End Set
    End Property
    ''' <summary>呼び出し元</summary>
    Public Property MyOwner As L5A_MNG.IL5A_LAD
        Get
            Return _myowner
        End Get
        Set(ByVal value As L5A_MNG.IL5A_LAD)
            _myowner = value
        End Set
    End Property
    ''' <summary>カスタムラダーコマンドオブジェクト</summary>
    Public Property CustomLadderCommand As CustomLadderCommand
        Get
            Return _customLadderCommand
        End Get
        Set(ByVal value As CustomLadderCommand)
            _customLadderCommand = value
        End Set
    End Property
    ''' <summary>カスタムラダーコマンドのフルパス</summary>
    Public Property CustomLadderCommandPath As String
        Get
            Return _customLadderCommandPath
        End Get
        Set(ByVal value As String)
            _customLadderCommandPath = value
        End Set
    End Property
    ''' <summary>使用中状態</summary>
    Public WriteOnly Property StatusUsing As Boolean
        Set(ByVal value As Boolean)
            _using = value
        End Set
    End Property
    ''' <summary>ユーザーカスタムラダーコマンドのパス</summary>
    Public Property UserFilePath As String
        Get
            Return _userFilePatha
        End Get
        Set(ByVal value As String)
            _userFilePatha = value
        End Set
    End Property
    ''' <summary>プロジェクトファイル内で使用されているカスタムラダーコマンドの一覧</summary>
    Public Property UsingCustomLadderCommand As Hashtable
        Get
            Return _usingCustomLadderCommand
        End Get
        Set(ByVal value As Hashtable)
            _usingCustomLadderCommand = value
        End Set
    End Property

    ''' <summary>編集対象のカスタムラダーコマンドの数</summary>
    Public Property CustomladderCommandCount As Integer
        Get
            Return _customladderCommandCount
        End Get
        Set(ByVal value As Integer)
            _customladderCommandCount = value
        End Set
    End Property

    ''' <summary>
    ''' 関数イメージの表示数を決める
    ''' </summary>
    ''' <param name="ArgumentSize"></param>
    ''' <remarks></remarks>
    Private Sub CreateImage(ByVal ArgumentSize As UInteger)
        Dim i As Integer = 0
        Dim j As UInteger = ArgumentSize + 2

        '関数イメージの表示
        i = 0
        While i < Image.Length
            If (i < j) Then
                Image(i).Visible = True
                If i > 0 Then Image(i).Text = "ARGU" & String.Format("{0:D2}", i)
            Else
                Image(i).Visible = False
            End If
            i = i + 1
        End While
        ' Relabels the last visible image, which the loop just named ARGUnn, as OUT; with
        ' ArgumentSize 0, j = 2, so image 1 becomes OUT. ArgumentSize must not exceed
        ' ArgumentMaxSize, or j - 1 falls outside the array.
        Image(j - 1).Text = "OUT"
    End Sub

    ''' <summary>
    ''' 入力されたテキストを解析し、誤りがあればその個所に該当する文字列を反転表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Function check() As Boolean

        Dim Text As String
        Dim FHAnaryst As List(Of String)
        Dim NewName As String
        Dim UsingArgument As Integer
        Dim Result As Boolean = False

        '前後のスペースの除去
        NewName = Trim(Me.FormulaName.Text)
        Text = Trim(Me.MathText.Text)

        If String.IsNullOrEmpty(NewName) Then
            '名称未入力時フォーカスの設定
            Me.FormulaName.Focus()

            '名称未入力メッセージボックスの表示
            Host.NeptuneMsgBox(My.Resources.MSG_N_EMPTY_CUSTOMLADDERNAME, MsgBoxStyle.Exclamation)
            Me.FormulaName.Focus()

            Return False
        End If
        If Me.FormulaName.CompleteName = False Then
            Host.NeptuneMsgBox(My.Resources.MSG_N_ERR_CUSTOMLADDER_NAME, MsgBoxStyle.Exclamation)
            Me.FormulaName.Focus()

            Return False
        End If

        '計算式未入力時処理部
        If String.IsNullOrEmpty(Text) Then
            '計算式未入力時フォーカスの設定
            Me.MathText.Focus()

            '計算式未入力メッセージボックスの表示
            Host.NeptuneMsgBox(My.Resources.MSG_N_EMPTY_CUSTOMLADDEREXP, MsgBoxStyle.Exclamation)
            Me.MathText.Focus()

            Return False
        End If
        If MathText.Analysis() = False Then
            Host.NeptuneMsgBox(MathText.ErrorMessage, MsgBoxStyle.Exclamation)
            MathText.Focus()

            Return False
        End If
        ' Only ordinary spaces are stripped. The compacted text is written back into the box, so
        ' the following checks and setCustomLadderCommand see the expression without spaces.
        Me.MathText.Text = Me.MathText.Text.Replace(Space(1), String.Empty)

        ' The list from the command table is passed with the expression to the owner, which
        ' decides whether the calculation is allowed.
        FHAnaryst = Table.GetIsFahrenheit()
        If Me.MyOwner.CheckCustomLadderFahrenheit(FHAnaryst, Me.MathText.Text) = False Then
            Host.NeptuneMsgBox(My.Resources.MSG_N_ERR_CUSTOMLADDER_CALC, MsgBoxStyle.Exclamation)
            Me.MathText.Focus()
            Return False
        End If

        'デバイスの存在チェック
        If Me.MyOwner.CheckCustomLadderRegister(Me.MathText.Nimonicc) = False Then
            Host.NeptuneMsgBox(My.Resources.MSG_N_ERR_CUSTOMLADDER_CALC, MsgBoxStyle.Exclamation)
            Me.MathText.Focus()
            Return False
        End If

        ' UsingArgument is filled only when the name is already in use with a different count. It
        ' then replaces @ARGUMENT@ in the message, while @NAME@ receives the new name.
        UsingArgument = Nothing
        If Not checkName_Argument(Me._usingCustomLadderCommand, NewName, Me.ArgumentComboBox.Text, UsingArgument) Then
            Dim msg As String
            msg = Replace(Replace(My.Resources.MSG_I_NOTCHANGE_ARGUMENT_CUSTOMLADDER, "@NAME@", NewName), "@ARGUMENT@", UsingArgument.ToString)
            Host.NeptuneMsgBox(msg, MsgBoxStyle.Exclamation)
            Me.FormulaName.Focus()
            Return False
        End If

        'ファイル名称重複チェック
        If check_DuplicateFilename(NewName, _overWriteFile) = False Then
            Me.FormulaName.Focus()
            Return False
        End If

        ' The host dialog starts from the current password in _newpassword. If it returns False
        ' the whole OK is abandoned; an unchecked box clears the pending password.
        If Me.CheckBoxPassword.Checked = True Then
            Me._newpassword = Me._customLadderCommand.Password
            If Me.Host.ShowDialogSetCustomLadderPassword(Me._newpassword) = False Then
                Me.CheckBoxPassword.Focus()
                Return False
            End If
        Else
            Me._newpassword = String.Empty
        End If

        'カスタムラダーコマンドファイルの数チェック
        If check_CustomladderComandCount(_overWriteFile) = False Then
            '新規 で保存可能な最大数を超えている場合
            Host.NeptuneMsgBox(My.Resources.MSG_E_LIMITOVER_CUSTOMLADDERCOMMANDCOUNT, MsgBoxStyle.Exclamation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' With a maximum of 10, a count of 9 gives True. A count of 10 gives True only when an
    ''' existing file is overwritten, because no file is added. A count of 11 matches neither branch
    ''' and stays False.
    ''' </summary>
    Private Function check_CustomladderComandCount(ByVal OverwriteFile As Boolean) As Boolean
        Dim Result As Boolean = False

        If _customladderCommandCount < _myowner.LadderSetting.MaxCustomLadderCommand Then
            Result = True
        ElseIf _customladderCommandCount = _myowner.LadderSetting.MaxCustomLadderCommand Then
            Result = OverwriteFile
        End If
        Return Result
    End Function
    ''' <summary>
    ''' ファイル名の重複チェック
    ''' </summary>
    ''' <param name="name"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function check_DuplicateFilename(ByVal name As String, ByRef OverwriteFile As Boolean) As Boolean
        Dim path As String
        Dim Result As Boolean = True

        path = createPath(name)
        ' Reset first, so a Yes answered on an earlier OK click does not carry over when the file
        ' no longer exists.
        OverwriteFile = False
        If My.Computer.FileSystem.FileExists(path) = True Then

            'ファイルが存在する場合
            If Host.NeptuneMsgBox(My.Resources.MSG_Q_OVERWRITE_CUSTOMLADDERFILE, _
                                      MsgBoxStyle.YesNo + MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                OverwriteFile = True
            Else
                Result = False
            End If
        End If

        Return Result
    End Function
    ''' <summary>
    ''' カスタムラダーコマンドファイルを読込し、ダイアログに設定された値を表示する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub displayCustomLadderCommand()
        Try
            If String.IsNullOrEmpty(Me._customLadderCommand.Name) Then
                Me.ArgumentComboBox.SelectedIndex = 0
            Else
                Me.FormulaName.Text = _customLadderCommand.Name
                Me.ArgumentComboBox.SelectedIndex = _customLadderCommand.ArgumentCount
                Me.MathText.Text = _customLadderCommand.Expression
                Me.TextBoxComment.Text = _customLadderCommand.Comment
                Me.CheckBoxPassword.Checked = String.IsNullOrEmpty(_customLadderCommand.Password) = False
            End If
        Finally
            Me.MathText.SetArgumentSize(CType(ArgumentComboBox.SelectedIndex, UInt32))
        End Try
    End Sub

    ''' <summary>
    ''' カスタムラダーコマンドファイルの設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub setCustomLadderCommand()
        ' The command object is changed in place, so the caller reads the result through
        ' CustomLadderCommand once the dialog returns OK. Nimonicc is rebuilt from the trimmed
        ' name and the mnemonic MathText produced.
        Me._customLadderCommand.Name = Trim(Me.FormulaName.Text)
        Me._customLadderCommand.ArgumentCount = CType(Me.ArgumentComboBox.Text, Integer)
        Me._customLadderCommand.Expression = Trim(Me.MathText.Text)
        Me._customLadderCommand.Nimonicc = Me.CustomLadderCommand.CreateSubFuncNimonicc(Me._customLadderCommand.Name, Me.MathText.Nimonicc)
        If Me.CheckBoxPassword.Checked = False Then
            Me._customLadderCommand.Password = String.Empty
        Else
            Me._customLadderCommand.Password = Me._newpassword
        End If
        Me._customLadderCommand.Comment = Me.TextBoxComment.Text
    End Sub
    ''' <summary>カスタムラダーコマンドファイルのパス作成</summary>
    ''' <param name="Name">カスタムラダーコマンド名</param>
    ''' <returns></returns>
    ''' <remarks>拡張子を必要としません、自動的に追加されます</remarks>
    Private Function createPath(ByVal Name As String) As String
        Dim fino As New L5A_MNG.IL5A_Host.FolderInfo
        Dim file As String
        Dim fullPath As String

        file = Path.ChangeExtension(Name, "lcf")
        fullPath = Path.Combine(fino.CustomLadderFolder, file)
        Return fullPath
    End Function

    ''' <summary>
    ''' カスタムラダーコマンド が他で使用されているコマンドと名前に重複があれば、引数の数が一致しないものがある場合にはFalseが返る。
    ''' </summary>
    ''' <param name="AllCustomLadder">使用中のカスタムラダーコマンド</param>
    ''' <param name="NewName"></param>
    ''' <param name="NewArgument"></param>
    ''' <param name="UsingArgument"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkName_Argument(ByVal AllCustomLadder As Hashtable, ByVal NewName As String, ByVal NewArgument As Integer, ByRef UsingArgument As Integer) As Boolean
        Dim Result As Boolean = True
        For Each NameArgumentPair As DictionaryEntry In AllCustomLadder
            If NameArgumentPair.Key.ToString = NewName AndAlso CInt(NameArgumentPair.Value) <> NewArgument Then
                Result = False
                UsingArgument = CInt(NameArgumentPair.Value)
                Exit For
            End If
        Next
        Return Result
    End Function
    ''' <summary>
    ''' カスタムラダーコマンドが他で使用されているかどうかチェックする
    ''' </summary>
    ''' <param name="AllCustomLadder">使用中のカスタムラダーコマンド</param>
    ''' <param name="CustomLadderName">切り替え先のカスタムラダーコマンド名</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkUsingCustomLadder(ByVal AllCustomLadder As Hashtable, ByVal CustomLadderName As String) As Boolean
        Dim Result As Boolean = False
        For Each name As Object In AllCustomLadder.Keys
            If name.ToString = CustomLadderName Then
                Result = True
                Exit For
            End If
        Next
        Return Result
    End Function

    ''' <summary>
    ''' 移行ダイアログの表示処理を行う
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FormulaEditForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Assyname As String = Me.GetType.Assembly.GetName.Name
        Dim i As UInteger = 0
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim fino As New L5A_MNG.IL5A_Host.FolderInfo

        '共通アプレケーションデータパスの取得
        AppDataPath = fino.CommonAppDataFolder

        '共通アプレケーションフォルダの存在確認および作成
        Directory.CreateDirectory(AppDataPath)

        '関数管理テーブルオブジェクトの生成
        Me.Table = New CustomLadderCommandTable(AppDataPath)
        Me.MathText.SetCommandTable(Table)

        '引数数コンボボックスの初期化
        Me.ArgumentComboBox.Items.Clear()
        For argCount As Integer = 0 To 8
            Me.ArgumentComboBox.Items.Add(argCount.ToString)
        Next
        '引数数の最大数の取得
        Me.ArgumentMaxSize = CType(Me.ArgumentComboBox.Items(Me.ArgumentComboBox.Items.Count - 1), UInteger)
        'イメージオブジェクトの再定義
        ReDim Me.Image(Me.ArgumentMaxSize + 1)

        'イメージオブジェクトの作成
        k = ArgumentComboBox.Top - (ArgumentComboBox.Top - (FormulaName.Top + FormulaName.Height)) \ 2
        While i < Me.Image.Length
            j = CType(i, Integer)
            Me.Image(j) = New CustomLadderCommandItem()
            l = Me.Image(j).Width + 2
            ' Images are spaced width + 2 apart from x = 90, centred on k and raised 20 pixels.
            ' For example, width 60 gives l = 62, so image 2 sits at x = 90 + 124 = 214.
            Me.Image(j).Location = New Point(CInt(90 + l * i), k - (Me.Image(j).Height \ 2) - 20)
            Me.Image(j).Name = "Image" & String.Format("{0:D2}", i)
            Me.Controls.Add(Me.Image(j))
            ' Images stay hidden until CreateImage runs through the combo selection.
            Me.Image(j).Visible = False
            i = i + 1UI
        End While
        'ダイアログ値の表示
        displayCustomLadderCommand()

        Exit Sub
    End Sub

    ''' <summary>
    ''' イメージの名前表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FormulaName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FormulaName.TextChanged
        ' Shows the name untrimmed, as typed.
        Me.Image(0).Text = Me.FormulaName.Text
    End Sub

    ''' <summary>
    ''' テキストボックスにフォーカスが移ったとき全選択を行う
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MathText.GotFocus, FormulaName.GotFocus
        ' The cast needs both MathText and FormulaName to derive from TextBox.
        Dim TextBoxObj As TextBox = CType(sender, System.Windows.Forms.TextBox)
        TextBoxObj.SelectAll()
    End Sub

    ''' <summary>
    ''' 引数コンボボックスの選択内容が変わればイメージの作成を行う
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ArgumentComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArgumentComboBox.SelectedIndexChanged
        ' SelectedItem is the string added at Load, for example "3", converted to a number.
        Me.CreateImage(CType(Me.ArgumentComboBox.SelectedItem, UInteger))
        Me.MathText.SetArgumentSize(CType(ArgumentComboBox.SelectedItem, UInteger))
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' On failure the dialog stays open and the command object is left unchanged.
        If Me.check() = False Then Exit Sub    'データ内容が正しくない場合には終了
        setCustomLadderCommand()
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub TextBoxComment_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxComment.Enter
        ' Removing AcceptButton while the comment box has focus stops Enter from triggering OK; it
        ' is restored on Leave.
        Me.AcceptButton = Nothing
    End Sub

    Private Sub TextBoxComment_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxComment.Leave
        Me.AcceptButton = Me.OK_Button
    End Sub

End Class

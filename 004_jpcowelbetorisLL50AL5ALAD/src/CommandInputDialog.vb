
' Modal picker that lets the user choose one ladder command from a tree. The caller sets MyOwner
' and then CommandNode, because CommandNode selects a starting node and the selection handler
' calls the owner to check the command. Each selection is checked through the owner's
' GetCommandInfo, and OK is enabled only while a known command is selected. After the dialog
' closes with OK, the caller reads selectCmdNo, plus CustomLadderName when the command is a custom
' ladder.
Partial Public Class CommandInputDialog

    ''' <summary>
    ''' CommandNode
    ''' </summary>
    Public Property CommandNode() As TreeNode
        Get
            Return Me.TreeCommand.Nodes(0)
        End Get
        Set(ByVal value As TreeNode)
            Me.TreeCommand.Nodes.Clear()
            Me.TreeCommand.Nodes.Add(value)
            ' Preselects the first child of the root's first child, so the node passed in must
            ' have at least two levels below it; the selection can raise AfterSelect, which needs
            ' _myOwner already set.
            Me.TreeCommand.SelectedNode = value.FirstNode.Nodes(0)
        End Set
    End Property

    ''' <summary>
    ''' Holds the last command number that passed validation. It is reset to 0 when lookup fails but
    ''' left unchanged when a node tagged 0 is selected; OK is disabled in both cases.
    ''' </summary>
    Private _selectCmdNo As Integer = 0

    Public ReadOnly Property selectCmdNo() As Integer
        Get
            Return _selectCmdNo
        End Get
    End Property

    ''' <summary>
    ''' クラス変数
    ''' </summary>
    Private _myOwner As Base

    ''' <summary>
    ''' クラス参照
    ''' </summary>
    Public WriteOnly Property MyOwner() As Base
        Set(ByVal value As Base)
            _myOwner = value
        End Set
    End Property

    ''' <summary>
    ''' ユーザーラダー用変数
    ''' </summary>
    Private _custom_ladder_name As String = String.Empty

    ''' <summary>
    ''' ユーザーラダー操作用変数
    ''' （空文字ならば、通常のラダーコマンド）
    ''' </summary>
    Public ReadOnly Property CustomLadderName() As String
        Get
            Return _custom_ladder_name
        End Get
    End Property

    ''' <summary>
    ''' ＯＫボタンクリック処理 
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancelボタンクリック処理
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

        Me.Close()
    End Sub

    ''' <summary>
    ''' ツリー選択処理
    ''' </summary>
    Private Sub TreeCommand_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeCommand.AfterSelect
        ' CInt turns a Nothing tag into 0, so untagged nodes take the same path as category nodes
        ' tagged 0 and only disable OK.
        Dim _selectedCmdNo As Integer = CInt(e.Node.Tag)
        Dim _cmdName As String = e.Node.Text
        Dim _cmdInfo As TS_LADDER_COMMAND? = Nothing

        ' Cleared on every selection so that a name from an earlier custom command never stays
        ' attached to a regular command.
        _custom_ladder_name = String.Empty

        If _selectedCmdNo = 0 Then
            Me.btnOK.Enabled = False
        Else
            _cmdInfo = _myOwner.GetCommandInfo(_selectedCmdNo, _cmdName, "", DLLType.ldr)
            If _cmdInfo.HasValue Then
                Me.btnOK.Enabled = True
                _selectCmdNo = _selectedCmdNo

                ' コマンド種別がカスタムラダーならば
                If Base.IsCustomLadderCommand(_selectedCmdNo) Then
                    ' After AfterSelect, SelectedNode is e.Node, so the custom ladder is
                    ' identified by the visible node text rather than by its number.
                    _custom_ladder_name = Me.TreeCommand.SelectedNode.Text
                End If
            Else
                _selectCmdNo = 0
                Me.btnOK.Enabled = False
            End If
        End If
    End Sub

End Class

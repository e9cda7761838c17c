''' <summary>
''' Asks for a password and checks it against a value that the caller places in Password before
''' calling the ShowDialog overload that takes a window type. That overload sets the title,
''' description and layout for the chosen type and then shows the base modal dialog. On a matching
''' OK, Password is overwritten with the typed plain text; on Cancel it is cleared, so its meaning
''' changes once the dialog closes.
''' </summary>
Public Class PasswordDialog

    Private _Passwd As String
    Private _passwordWindowType As PasswordWindowType
    Private Const _rure As String = "[a-zA-Z0-9]"

    Public Enum PasswordWindowType
        ConfirmDebugMode = 0
        ConfirmInitializeFactory = 1
    End Enum

    Public Property Title() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property

    Public Property Password() As String
        Get
            Return Me._Passwd
        End Get
        Set(ByVal value As String)
            Me._Passwd = value
        End Set
    End Property

    Public WriteOnly Property MaxLength() As Integer
        Set(ByVal value As Integer)
            Me.TextBoxPassword.MaxLength = value
            Me.TextBoxChkPwd.MaxLength = value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base ShowDialog, so a call through the Form type or without the argument skips
    ''' this setup and leaves _passwordWindowType at its default.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal PasswordWindowType As PasswordWindowType) As System.Windows.Forms.DialogResult
        Dim windowTitle As String = ""
        Dim description As String = ""
        Dim windowHeight As Integer = 140
        Dim chk从tx1Visible As Boolean = False

        Me._passwordWindowType = PasswordWindowType

        'パスワード入力画面タイトル・注釈・大きさ指定
        Select Case Me._passwordWindowType
            Case PasswordWindowType.ConfirmDebugMode
                windowTitle = My.Resources.PASS_TITLE_CONFIRM
                description = My.Resources.PASS_DESCRIPTION_DEBUGMODE
            Case PasswordWindowType.ConfirmInitializeFactory
                windowTitle = My.Resources.PASS_TITLE_CONFIRM
                description = My.Resources.PASS_DESCRIPTION_INIT_FACTORY

            ' An unknown type returns Cancel without showing the form.
            Case Else
                Return Windows.Forms.DialogResult.Cancel
        End Select
        Me.Text = windowTitle
        Me.LabelDescription.Text = description
        Me.Height = windowHeight
        ' 再入力用TextBoxとラベルの 表示・非表示を設定
        Me.TextBoxChkPwd.Visible = chk从tx1Visible
        Me.LblPwd.Visible = chk从tx1Visible
        Me.LblChk.Visible = chk从tx1Visible

        ' 位置、大きさの設定
        If chk从tx1Visible Then
            Dim basex As Integer = Me.LblChk.Left + Me.LblChk.Width + 30
            Me.TextBoxPassword.Left = basex
            Me.TextBoxPassword.Width = Me.Width - (basex + 20)
            Me.TextBoxChkPwd.Left = Me.TextBoxPassword.Left
            Me.TextBoxChkPwd.Width = Me.TextBoxPassword.Width
        Else
            Me.TextBoxPassword.Left = 20
            Me.TextBoxPassword.Width = Me.Width - 40
        End If
        Me.TextBoxPassword.Focus()
        Return MyBase.ShowDialog()
    End Function

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Select Case Me._passwordWindowType
            Case PasswordWindowType.ConfirmDebugMode,
                 PasswordWindowType.ConfirmInitializeFactory
                ' A mismatch keeps the dialog open with the input selected for retyping; the
                ' warning comes from EqualsPassword.
                If Not EqualsPassword(TextBoxPassword.Text) Then
                    TextBoxPassword.Focus()
                    TextBoxPassword.SelectAll()
                    Exit Sub
                End If
        End Select

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Password = TextBoxPassword.Text
        Me.Close()

    End Sub

    Private Function EqualsPassword(ByVal InputPassword As String) As Boolean

        ' Password must still hold the value passed in by the caller at this point, because it is
        ' only replaced with the typed text after this check passes.
        If Not md5.verifyMd5Hash(InputPassword, Me.Password) Then
            Common.NeptuneMsgBox(My.Resources.MSG_E_DIFF_PASSWORD, vbExclamation)
            Return False
        End If
        Return True
    End Function

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Password = ""
        Me.Close()
    End Sub

End Class

''' <summary>
''' Edits the save folder, the communication-log flag and the communication timeout held in a
''' PRFProperty supplied through ProfileProperty, which must be set before the form loads because
''' Load reads it directly. Changes are written into that same object only when OK succeeds, so
''' Cancel leaves it untouched. The timeout is shown in seconds but stored in milliseconds.
''' </summary>
Public Class OptionDialog

    Private _Property As PRFProperty
    Public Property ProfileProperty() As PRFProperty
        Get
            Return Me._Property
        End Get
        Set(ByVal value As PRFProperty)
            Me._Property = value

        End Set
    End Property

    Private Sub OptionDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ファイル保存先の設定
        Me.TextBoxPath.Text = Me._Property.FolderInfo.UserFileFolder
        '通信ログ出力
        Me.CheckBoxLog.Checked = Me._Property.UseCommunicationLog

        'タイムアウト時間1s 〜 10s
        For count As Integer = 1 To 10
            Me.ComboBoxTimeout.Items.Add(count.ToString)
        Next
        ' A TimeOut of 3000 gives "3", which matches an item; 2500 gives "2.5", matches nothing
        ' and selects "1", which OK would then save as 1000.
        Dim timeout As String = (Me._Property.CommunicationCondition.TimeOut / 1000).ToString
        If Me.ComboBoxTimeout.Items.Contains(timeout) Then
            Me.ComboBoxTimeout.Text = timeout
        Else
            Me.ComboBoxTimeout.SelectedIndex = 0
        End If

    End Sub
    Private Sub ButtonRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRef.Click
        Dim dialog As New FolderBrowserDialog()
        dialog.SelectedPath = Me.TextBoxPath.Text
        dialog.Description = My.Resources.MSG_N_INPUT_PATH
        If dialog.ShowDialog = Windows.Forms.DialogResult.OK Then
            Me.TextBoxPath.Text = dialog.SelectedPath
        End If

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' A missing folder keeps the dialog open with a warning and writes nothing back.
        If My.Computer.FileSystem.DirectoryExists(Me.TextBoxPath.Text) Then
            'ファイル保存先の設定
            Me._Property.FolderInfo.UserFileFolder = Me.TextBoxPath.Text
            '通信ログ出力
            Me._Property.UseCommunicationLog = Me.CheckBoxLog.Checked

            '通信時のタイムアウト時間
            Dim timeoutnum As Integer = (Integer.Parse(Me.ComboBoxTimeout.Text) * 1000)
            Me._Property.CommunicationCondition.TimeOut = timeoutnum

            Me.DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            Common.NeptuneMsgBox(My.Resources.MSG_E_FILEPATH_NON, vbExclamation)
            Me.TextBoxPath.Focus()
        End If

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class

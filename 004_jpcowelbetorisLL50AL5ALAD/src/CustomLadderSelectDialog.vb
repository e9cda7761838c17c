Imports jp.co.welbetor.[is].LL50A.L5A_MNG
''' <summary>
''' Lists the custom ladder files and lets the user pick one. Before showing it, the caller sets
''' MyOwner, Host and DialogType, and optionally UsingCustomLadderNames. After it closes, the caller
''' reads DialogResult and SelectCustomLadderFilePath. Yes means create a new ladder, with an empty
''' path. OK means edit or export the selected path. Cancel gives an empty path.
''' </summary>
Public Class CustomLadderSelectDialog
    ''' <summary>
    ''' Selects the button set: CreateOrEdit shows New, Delete and Edit, while Export shows only the
    ''' Export button.
    ''' </summary>
    Public Enum CustomLadderSelectionDialogType
        CreateOrEdit = 0 '(初期値)作成もしくは編集用
        Export
    End Enum

    ''' <summary>
    ''' Column indices of the list view. Name is the item text, and Status and Expression are
    ''' sub-items 1 and 2, so this order must match the SubItems.Add order in
    ''' getCustomLadderFileNames.
    ''' </summary>
    Private Enum ListViewCol
        Name = 0
        Status
        Expression
    End Enum

#Region "define"
    Private _dialogType As CustomLadderSelectionDialogType
    Private _selectPath As String
    Private _host As IL5A_Host
    ''' <summary>
    ''' Supplies the file list, the command count, the maximum count and the password-check status,
    ''' so it must be set before the form loads.
    ''' </summary>
    Private _myowner As L5A_LAD.Base
    ''' <summary>
    ''' Stays False until Load has finished, so the selection change raised when the first item is
    ''' selected during filling is ignored; the fill routine sets the Delete button itself.
    ''' </summary>
    Private _initialized As Boolean = False
    ''' <summary>
    ''' Ladders named here are shown as in use and cannot be deleted. The constructor starts it
    ''' empty, so if the caller never sets it, every item shows a blank status.
    ''' </summary>
    Private _UsingCustomLadderNames As List(Of String)
    ''' <summary>
    ''' Reset on every load and set True after each successful delete, so the caller can tell
    ''' whether the file set changed during this showing.
    ''' </summary>
    Private _deletedCustomladderFile As Boolean = False
#End Region
#Region "property"
    Public Property Host() As IL5A_Host
        Get
            Return _host
        End Get
        Set(ByVal value As IL5A_Host)
            _host = value
        End Set
    End Property
    Public Property MyOwner() As L5A_LAD.Base
        Get
            Return _myowner
        End Get
        Set(ByVal value As L5A_LAD.Base)
            _myowner = value
        End Set
    End Property
    ''' <summary>
    ''' 呼び出し時の動作
    ''' </summary>
    ''' <value>L5A_LAD.CustomLadderSelectDialog.CustomLadderSelectionDialogType</value>
    ''' <returns>L5A_LAD.CustomLadderSelectDialog.CustomLadderSelectionDialogType</returns>
    Public Property DialogType() As CustomLadderSelectionDialogType
        Get
            Return _dialogType
        End Get
        Set(ByVal value As CustomLadderSelectionDialogType)
            _dialogType = value
        End Set
    End Property
    ''' <summary>
    ''' 選択されたカスタムラダーのファイルパス
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    Public ReadOnly Property SelectCustomLadderFilePath() As String
        Get
            Return Me._selectPath
        End Get
    End Property

    Public WriteOnly Property UsingCustomLadderNames As List(Of String)
        Set(value As List(Of String))
            Me._UsingCustomLadderNames = value
        End Set
    End Property
    Public ReadOnly Property DeletedCustomLadderFile As Boolean
        Get
            Return _deletedCustomladderFile
        End Get
    End Property
#End Region
#Region "Method"
    Private Sub initialize()
        ' Each right-hand "=" is a comparison, so Visible receives True only when the dialog is in
        ' the matching mode.
        ButtonNew.Visible = _dialogType = CustomLadderSelectionDialogType.CreateOrEdit
        ButtonDelete.Visible = _dialogType = CustomLadderSelectionDialogType.CreateOrEdit
        ButtonEdit.Visible = _dialogType = CustomLadderSelectionDialogType.CreateOrEdit
        ButtonExport.Visible = _dialogType = CustomLadderSelectionDialogType.Export
        _deletedCustomladderFile = False
    End Sub
    ''' <summary>
    ''' Rebuilds the list from the owner's file paths. Files that fail to load are skipped without a
    ''' message. Tag keeps the full path that Delete, Edit and Export act on.
    ''' </summary>
    Private Sub getCustomLadderFileNames()
        Dim di As New IL5A_Host.FolderInfo
        Dim fullNames As List(Of String) = _myowner.GetListpathCustomLadderFiles(False)

        ListViewCustomList.Items.Clear()
        For Each FullPath As String In fullNames
            Dim cmd As New CustomLadderCommand
            If Not cmd.Load(FullPath) Then Continue For
            Dim item As ListViewItem = ListViewCustomList.Items.Add(cmd.Name)
            Dim exp As String
            Dim status As String
            status = String.Empty
            exp = String.Empty
            If _UsingCustomLadderNames.Contains(cmd.Name) Then
                status = My.Resources.CUSTOMLADDER_STATUS_USING
            End If
            ' The expression is masked when a password is set, unless the owner's status cancels
            ' the password check. A five-character expression shows as "*****"; an empty one still
            ' shows a single "*" because PadLeft never shortens.
            If String.IsNullOrEmpty(cmd.Password) Or Me._myowner.L5AStatus.CancelPasswordCheck Then
                exp = cmd.Expression
            Else
                exp = "*".PadLeft(cmd.Expression.Length, "*"c)
            End If
            item.SubItems.Add(status)
            item.SubItems.Add(exp)
            item.Tag = FullPath
        Next

        ' The first item is selected automatically. With an empty list, every selection-based
        ' button is disabled instead.
        If ListViewCustomList.Items.Count > 0 Then
            ListViewCustomList.Items(0).Selected = True
        Else
            ButtonDelete.Enabled = False
            ButtonEdit.Enabled = False
            ButtonExport.Enabled = False
        End If
        ListViewCustomList.AutoResizeColumn(ListViewCol.Expression, ColumnHeaderAutoResizeStyle.ColumnContent)
        setDeleteButtonEnabled()
    End Sub
    ''' <summary>
    ''' Enables Delete only when the selected item's status is blank, meaning it is not in use. With
    ''' no selection, the button state is left unchanged.
    ''' </summary>
    Private Sub setDeleteButtonEnabled()
        If ListViewCustomList.SelectedItems.Count = 0 Then
            Return
        End If
        Dim ret As Boolean = False
        If ListViewCustomList.SelectedItems(0).SubItems(ListViewCol.Status).Text = String.Empty Then
            ret = True
        End If
        ButtonDelete.Enabled = ret
    End Sub
#End Region
#Region "Event"
    ''' <summary>
    ''' Returns Yes rather than OK, so the caller can tell a new ladder from an edit of the selected
    ''' one.
    ''' </summary>
    Private Sub ButtonNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonNew.Click

        _selectPath = String.Empty
        Me.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.Close()
    End Sub

    ''' <summary>
    ''' Works only with exactly one selection. The Finally block refreshes the list when the file
    ''' was already missing or the delete was attempted, even if it failed; only answering No skips
    ''' the refresh. Focus always returns to the list.
    ''' </summary>
    Private Sub ButtonDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDelete.Click
        Dim execRefresh As Boolean = True
        If ListViewCustomList.SelectedItems.Count <> 1 Then
            Return
        End If
        Try
            Dim msg, customName As String
            customName = ListViewCustomList.SelectedItems(0).Text
            Dim FilePath As String = ListViewCustomList.SelectedItems(0).Tag.ToString
            ' The file may have vanished since the list was built. Returning here still refreshes
            ' the list, which drops the stale entry.
            If Not My.Computer.FileSystem.FileExists(FilePath) Then
                msg = My.Resources.MSG_E_NOTEXIST_CUSTOMLADDER.Replace("@CUSTOMNAME@", customName)
                _host.NeptuneMsgBox(msg, MsgBoxStyle.Information)
                Return
            End If
            ' 本当に削除しても良いかユーザー確認
            msg = My.Resources.MSG_Q_DELETE_CUSTOMLADDER.Replace("@CUSTOMNAME@", customName)
            If _host.NeptuneMsgBox(msg, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Try
                    My.Computer.FileSystem.DeleteFile(FilePath)
                    _deletedCustomladderFile = True
                Catch ex As Exception
                    _host.NeptuneMsgBox(ex.Message, MsgBoxStyle.Exclamation)
                End Try
            Else
                execRefresh = False
            End If
        Finally
            If execRefresh Then
                getCustomLadderFileNames()
                setEnabledNewButtons()
            End If
            ListViewCustomList.Focus()
        End Try
    End Sub

    ''' <summary>
    ''' Shared by Edit and Export; only one of these buttons is visible in each mode, and both
    ''' return OK with the selected item's path.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonEdit.Click, ButtonExport.Click
        If ListViewCustomList.SelectedItems.Count > 0 Then
            _selectPath = ListViewCustomList.SelectedItems(0).Tag.ToString
        Else
            _host.NeptuneMsgBox(My.Resources.MSG_N_SELECTCUSTOMLADDER, MsgBoxStyle.Exclamation)
            Return
        End If

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        _selectPath = String.Empty
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    
    ''' <summary>
    ''' initialize must run first so that visibility and the delete flag are reset before the list
    ''' is filled. _initialized is set last so that selection events are handled only after setup.
    ''' </summary>
    Private Sub CustomLadderSelectDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        initialize()
        getCustomLadderFileNames()
        setEnabledNewButtons()
        _initialized = True
    End Sub

    Private Sub ListViewCustomList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListViewCustomList.SelectedIndexChanged
        If Not _initialized Then
            Return
        End If
        setDeleteButtonEnabled()
    End Sub

    ''' <summary>
    ''' New is enabled only while the command count is below the owner's maximum; for example, with
    ''' a maximum of 10 and 10 commands it is disabled. It is rerun after a delete so that New can
    ''' become enabled again.
    ''' </summary>
    Private Sub setEnabledNewButtons()
        Dim count As Integer = Me._myowner.GetCustomLadderCommandCount
        Me.ButtonNew.Enabled = count < Me._myowner.LadderSetting.MaxCustomLadderCommand

    End Sub
#End Region

    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _UsingCustomLadderNames = New List(Of String)

    End Sub
End Class

''' <summary>
''' A Windows Forms dialog for picking one source group and one or more destination groups to copy
''' to. The constructor fills both check-box list views from the same group list and takes the
''' source from the given index. Load then checks that source, which fires the source handler.
''' Checking a source unchecks the other sources, and it unchecks and grays the destination of the
''' same name. The ItemCheck handler refuses checks on gray destinations. OK stays disabled until
''' both lists have a check; it then stores the chosen group strings for the caller to read after
''' DialogResult.OK.
''' </summary>
Public Class CopyDialog
    Private _groupList As List(Of String)
    Public Property GroupList As List(Of String)
        Get
            Return _groupList
        End Get
        Private Set(ByVal value As List(Of String))
            _groupList = value
        End Set
    End Property
    Private _source As String
    Public Property CopySource As String
        Get
            Return _source
        End Get
        Private Set(ByVal value As String)
            _source = value
        End Set
    End Property

    Private _targetIndexList As New List(Of String)
    Public Property CopyTargetIndexList As List(Of String)
        Get
            Return _targetIndexList
        End Get
        Private Set(ByVal value As List(Of String))
            _targetIndexList = value
        End Set
    End Property

    Public Sub New(ByVal sourceindex As Integer, ByVal groupList As List(Of String))

        ' この呼び出しは、Windows フォーム デザイナのために必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加してください。
        Me.GroupList = groupList
        Me.ListViewSource.Items.Clear()
        Me.ListViewSource.CheckBoxes = True
        For Each group As String In Me.GroupList
            Dim item As ListViewItem = Me.ListViewSource.Items.Add(String.Format("Group{0}", group))
            item.Tag = group
        Next
        Me.ListViewDestination.Items.Clear()
        Me.ListViewDestination.CheckBoxes = True
        For Each group As String In Me.GroupList
            Dim item As ListViewItem = Me.ListViewDestination.Items.Add(String.Format("Group{0}", group))
            item.Tag = group
            item.ForeColor = Color.Black
        Next
        ' sourceindex must be a valid index into groupList, or this line throws.
        Me.CopySource = Me.GroupList(sourceindex)
        Me.CopyTargetIndexList = New List(Of String)

        Me.OK_Button.Enabled = False
    End Sub

    Private Sub CopyDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' CopySource came from the list that filled ListViewSource, so a matching tag exists; if
        ' groups repeat, the first match wins.
        Dim initIndex As Integer = 0
        For Each item As ListViewItem In ListViewSource.Items
            If CType(item.Tag, String) = Me.CopySource Then
                Exit For
            End If
            initIndex = initIndex + 1
        Next

        ' Setting Checked raises ListViewSource_ItemChecked, so the matching destination is grayed
        ' before the dialog shows.
        Me.ListViewSource.Items(initIndex).Checked = True
        Me.ListViewSource.Items(initIndex).Selected = True
    End Sub

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        If Me.ListViewSource.CheckedItems.Count <= 0 Then
            Return
        End If
        If Me.ListViewDestination.CheckedItems.Count <= 0 Then
            Return
        End If

        ' Find returns the first group whose text equals the checked item's Tag.
        ' ListViewSource_ItemChecked leaves at most one source checked, so CheckedItems(0) is that
        ' source.
        Me.CopySource = Me.GroupList.Find(Function(x) x = Me.ListViewSource.CheckedItems(0).Tag.ToString)

        Me.CopyTargetIndexList.Clear()

        ' Loops over Items rather than CheckedItems, so targets keep the list's order.
        For Each item As ListViewItem In Me.ListViewDestination.Items
            If item.Checked Then
                Me.CopyTargetIndexList.Add(item.Tag.ToString)
            End If
        Next

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub ListViewSource_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListViewSource.ItemChecked
        If e.Item.Checked Then
            For Each item As ListViewItem In Me.ListViewSource.Items
                ' Items are matched by display text. For example, checking "Group3" unchecks
                ' "Group1".
                If item.Text <> e.Item.Text Then
                    item.Checked = False
                End If
            Next
        End If

        For Each item As ListViewItem In Me.ListViewDestination.Items
            If item.Text = e.Item.Text Then
                item.Checked = False
                ' When the source is unchecked, its destination turns black again and can be
                ' checked.
                item.ForeColor = IIf(e.Item.Checked, Color.Gray, Color.Black)
            Else
                item.ForeColor = Color.Black
            End If
        Next

        Me.OK_Button.Enabled = Me.ListViewSource.CheckedItems.Count > 0 And _
                               Me.ListViewDestination.CheckedItems.Count > 0

    End Sub

    Private Sub ListViewDestination_ItemCheck(sender As Object, e As System.Windows.Forms.ItemCheckEventArgs) Handles ListViewDestination.ItemCheck
        If Me.ListViewDestination.Items(e.Index).ForeColor = Color.Gray Then
            ' Setting NewValue to Unchecked stops the check before it is applied, so the current
            ' source cannot also be a target.
            e.NewValue = 0
        End If
    End Sub

    Private Sub ListViewDestination_ItemChecked(sender As Object, e As System.Windows.Forms.ItemCheckedEventArgs) Handles ListViewDestination.ItemChecked
        ' This is the same enabling rule that runs after a source change.
        Me.OK_Button.Enabled = Me.ListViewSource.CheckedItems.Count > 0 And _
                               Me.ListViewDestination.CheckedItems.Count > 0
    End Sub

End Class

''' <summary>
''' Shows the entries of an ErrorList in a five-column list view: area, page, word position, bit
''' position and message. The constructor stores the list, and Load builds the columns before it
''' fills the rows. A list that is Nothing or empty closes the dialog at once. A word or bit
''' position of Integer.MaxValue is shown as the Bar resource text.
''' </summary>
Public Class ErrorDialog
    Private _errlist As ErrorList

    Public Property ErrList() As ErrorList
        Set(ByVal value As ErrorList)
            _errlist = value
        End Set
        Get
            Return _errlist
        End Get
    End Property

    ''' <summary>
    ''' Header captions come from resources and the widths are fixed. Subitems fill these columns in
    ''' the order they are added, so this must run before SetErrorData.
    ''' </summary>
    Private Sub InitializedSetting()

        ListViewErr.Items.Clear()
        ListViewErr.Columns.Add(My.Resources.ERRLIST_HEADER1)
        ListViewErr.Columns.Add(My.Resources.ERRLIST_HEADER2)
        ListViewErr.Columns.Add(My.Resources.ERRLIST_HEADER3)
        ListViewErr.Columns.Add(My.Resources.ERRLIST_HEADER4)
        ListViewErr.Columns.Add(My.Resources.ERRLIST_HEADER5)

        With ListViewErr
            .Columns.Item(0).Width = 70
            .Columns.Item(1).Width = 50
            .Columns.Item(2).Width = 70
            .Columns.Item(3).Width = 70
            .Columns.Item(4).Width = 200
        End With


    End Sub

    Private Sub ErrorDialog_Load(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) Handles MyBase.Load

        '初期化
        InitializedSetting()

        'エラーデータ設定
        SetErrorData()
    End Sub

    ''' <summary>
    ''' Rows are added in list order into a cleared view, so ListViewErr.Items(i) is always the row
    ''' just added for ErrList.Items(i).
    ''' </summary>
    Private Sub SetErrorData()
        If IsNothing(ErrList) Then
            Me.Close()
            Return
        End If

        If ErrList.Items.Count = 0 Then
            Me.Close()
            Return
        End If

        For i As Integer = 0 To ErrList.Items.Count - 1
            ' Every area other than READ_AREA is labelled with the write-area text.
            If ErrList.Items(i).Area = ErrorArea.READ_AREA Then
                ListViewErr.Items.Add(My.Resources.READ_AREA)
            Else
                ListViewErr.Items.Add(My.Resources.WRITE_AREA)
            End If
            ' Pages are stored from zero and shown from one; for example, page 0 is displayed as
            ' "1".
            ListViewErr.Items(i).SubItems.Add((ErrList.Items(i).Page + 1).ToString())

            ' Integer.MaxValue marks an entry that has no word position.
            If ErrList.Items(i).WordPos = Integer.MaxValue Then
                ListViewErr.Items(i).SubItems.Add(My.Resources.Bar)
            Else
                ListViewErr.Items(i).SubItems.Add(ErrList.Items(i).WordPos.ToString())
            End If

            If ErrList.Items(i).BitPos = Integer.MaxValue Then
                ListViewErr.Items(i).SubItems.Add(My.Resources.Bar)
            Else
                ListViewErr.Items(i).SubItems.Add(ErrList.Items(i).BitPos.ToString())
            End If

            ListViewErr.Items(i).SubItems.Add(ErrList.Items(i).ErrMsg)
        Next

    End Sub

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="Errlist"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Errlist As ErrorList)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Me.ErrList = Errlist
    End Sub


End Class

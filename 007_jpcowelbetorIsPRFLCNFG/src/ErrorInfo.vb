''' <summary>
''' エラーリストクラス
''' </summary>
''' <remarks></remarks>
Public Class ErrorList

    ''' <summary>
    ''' エラーリストアイテム
    ''' </summary>
    ''' <remarks></remarks>
    Public Items As List(Of ErrListSubItems)

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        Initialize()
    End Sub

    ''' <summary>
    ''' エラーリストの初期化を行う
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Initialize()
        ' Called only from the constructor, so Items starts empty and is Nothing only if a caller
        ' replaces the public field.
        Items = New List(Of ErrListSubItems)
    End Sub

    ''' <summary>
    ''' エラーリストアイテムの追加
    ''' </summary>
    ''' <param name="ErrorListItem"></param>
    ''' <remarks></remarks>
    Public Sub Add(ByVal ErrorListItem As ErrListSubItems)
        ' No duplicate or Nothing check is made, and items keep the order in which they were
        ' added.
        Me.Items.Add(ErrorListItem)
    End Sub

End Class

''' <summary>
''' エラーリスト情報クラス
''' </summary>
''' <remarks></remarks>
''' <summary>The area an error is in (ErrListSubItems.Area).</summary>
Public Enum ErrorArea As Byte
    READ_AREA = 0
    WRITE_AREA = 1
End Enum

Public Class ErrListSubItems
    ''' <summary>
    ''' エリア
    ''' </summary>
    Private _area As Byte
    Public Property Area As Byte
        Get
            Return _area
        End Get
        Set(ByVal value As Byte)
            _area = value
        End Set
    End Property

    ''' <summary>
    ''' ページ番号
    ''' </summary>
    Private _page As Byte
    Public Property Page As Byte
        Get
            Return _page
        End Get
        Set(ByVal value As Byte)
            _page = value
        End Set
    End Property
    ''' <summary>
    ''' ワードポジション
    ''' </summary>
    Private _wpos As Integer
    Public Property WordPos As Integer
        Get
            Return _wpos
        End Get
        Set(ByVal value As Integer)
            _wpos = value
        End Set
    End Property

    ''' <summary>
    ''' ビットポジション
    ''' </summary>
    Private _bpos As Integer
    Public Property BitPos As Integer
        Get
            Return _bpos
        End Get
        Set(ByVal value As Integer)
            _bpos = value
        End Set
    End Property

    ''' <summary>
    ''' エラーメッセージ
    ''' </summary>
    Private _errmsg As String
    Public Property ErrMsg As String
        Get
            Return _errmsg
        End Get
        Set(ByVal value As String)
            _errmsg = value
        End Set
    End Property

    ''' <summary>
    ''' キー名
    ''' </summary>
    Private _keyname As String
    Public Property KeyName As String
        Get
            Return _keyname
        End Get
        Set(ByVal value As String)
            _keyname = value
        End Set
    End Property

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        Me.Area = 0
        Me.Page = 0
        ' Integer.MinValue rather than 0 lets reading code tell an unset word or bit position from
        ' position 0.
        Me.WordPos = Integer.MinValue
        Me.BitPos = Integer.MinValue
        Me.ErrMsg = String.Empty
        Me.KeyName = String.Empty
    End Sub

    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    ''' <param name="AreaKubun"></param>
    ''' <param name="PageNo"></param>
    ''' <param name="WordPosition"></param>
    ''' <param name="bitposition"></param>
    ''' <param name="ErrorMSG"></param>
    ''' <param name="ParamName"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal AreaKubun As Byte, _
                   ByVal PageNo As Byte, _
                   ByVal WordPosition As Integer, _
                   ByVal bitposition As Integer, _
                   ByVal ErrorMSG As String, _
                   ByVal ParamName As String)
        ' Values are stored as given, with no range check.
        Me.Area = AreaKubun
        Me.Page = PageNo
        Me.WordPos = WordPosition
        Me.BitPos = bitposition
        Me.ErrMsg = ErrorMSG
        Me.KeyName = ParamName
    End Sub

End Class

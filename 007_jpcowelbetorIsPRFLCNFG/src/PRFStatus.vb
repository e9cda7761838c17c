''' <summary>
''' アクティブウィンドウの状態を管理するクラス
''' </summary>
Public Class PRFStatus
    Implements ICloneable

    ''' <summary>
    ''' _filename is kept apart from _filePath so the name can differ from the path when FileName is
    ''' set directly.
    ''' </summary>
    Private _filePath As String
    Private _filename As String
    Private _lcid As Integer
    Private _hasProfileData As Boolean
    Private _uncheckarea As Boolean
    Private _profilesettingedit As Boolean
    Private _outputdownloadimage As Boolean
    Private _koteidatadetails As Boolean
    Private _modified As Boolean
    Private _sortRead As Integer
    Private _sortWrite As Integer

    Public Property Modified() As Boolean
        Get
            Return _modified
        End Get
        Set(ByVal value As Boolean)
            _modified = value
        End Set
    End Property

    ''' <summary>
    ''' ファイルパスプロパティ
    ''' </summary>
    Public Property FilePath() As String
        Get
            Return _filePath
        End Get
        Set(ByVal value As String)
            ' Assigning FilePath also derives FileName from the last path segment, so "dir\a.csv"
            ' gives "a.csv". Setting FileName afterwards overrides that name without touching
            ' FilePath.
            _filePath = value
            _filename = IO.Path.GetFileName(_filePath)
        End Set
    End Property

    ''' <summary>
    ''' ファイル名プロパティ
    ''' </summary>
    Public Property FileName() As String
        Get
            Return _filename
        End Get
        Set(ByVal value As String)
            _filename = value
        End Set
    End Property

    ''' <summary>
    ''' 表示言語ID
    ''' </summary>
    Public Property LCID() As Integer
        Get
            Return _lcid
        End Get
        Set(ByVal value As Integer)
            _lcid = value
        End Set
    End Property

    ''' <summary>
    ''' HasProfiledata and Modified are set to False by Initialize and change only when callers
    ''' assign them.
    ''' </summary>
    Public Property HasProfiledata() As Boolean
        Get
            Return _hasProfileData
        End Get
        Set(ByVal value As Boolean)
            _hasProfileData = value
        End Set
    End Property
    ''' <summary>
    '''  未設定項目ハイライト用フラグプロパティ
    ''' </summary>
    Public Property UnCheckArea() As Boolean
        Get
            Return _uncheckarea
        End Get
        Set(ByVal value As Boolean)
            _uncheckarea = value
        End Set
    End Property

    ''' <summary>
    '''  PROFILE設定編集状態判定フラグ
    ''' </summary>
    Public Property ProfileSettingEdit() As Boolean
        Get
            Return _profilesettingedit
        End Get
        Set(ByVal value As Boolean)
            _profilesettingedit = value
        End Set
    End Property

    ''' <summary>
    '''  固定データ詳細表示
    ''' </summary>
    Public Property KoteiDataDetails() As Boolean
        Get
            Return _koteidatadetails
        End Get
        Set(ByVal value As Boolean)
            _koteidatadetails = value
        End Set
    End Property

    ''' <summary>
    ''' Download時の設定値に補正した画像を出力するためのフラグ
    ''' </summary>
    ''' <remarks>通常時はFalse</remarks>
    Public Property OutputDownloadImage() As Boolean
        Get
            Return _outputdownloadimage
        End Get
        Set(ByVal value As Boolean)
            _outputdownloadimage = value
        End Set
    End Property

    ''' <summary>
    ''' SortRead and SortWrite start at 0 and are only stored here; this class gives them no other
    ''' meaning.
    ''' </summary>
    Public Property SortRead() As Integer
        Get
            Return _sortRead
        End Get
        Set(ByVal value As Integer)
            _sortRead = value
        End Set
    End Property

    Public Property SortWrite() As Integer
        Get
            Return _sortWrite
        End Get
        Set(ByVal value As Integer)
            _sortWrite = value
        End Set
    End Property

    Public Sub New()
        Initialize()
    End Sub

    Public Sub Initialize()
        _filePath = String.Empty
        _filename = String.Empty
        '2013/09/19 LCIDの取得　Add Edit　S 
        Dim lc As New LocaleCheck
        ' The language ID comes from LocaleCheck at construction, not from PRFProperty.Language.
        _lcid = lc.GetLCIDToLanguage()
        '2013/09/19 LCIDの取得　Add Edit　E
        _hasProfileData = False
        ' UnCheckArea, ProfileSettingEdit and OutputDownloadImage are not reset here. Calling
        ' Initialize on an existing instance keeps their values, while a new instance starts them
        ' at False.
        _modified = False
        _koteidatadetails = False
        _sortRead = 0
        _sortWrite = 0
    End Sub


#Region "ICloneable メンバー"

    ''' <summary>
    ''' Builds an independent copy. All eleven fields are value types or immutable strings, so later
    ''' changes to either object do not affect the other. The new instance first runs Initialize,
    ''' including LocaleCheck, and the copied values then overwrite those defaults.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim workResult As New PRFStatus
        ' FilePath is set before FileName because its setter derives the name from the path.
        ' Copying FileName second keeps a name that was set apart from the path.
        workResult.FilePath = _filePath
        workResult.FileName = _filename
        workResult.LCID = _lcid
        workResult.HasProfiledata = _hasProfileData
        workResult.UnCheckArea = _uncheckarea
        workResult.ProfileSettingEdit = _profilesettingedit
        workResult.OutputDownloadImage = _outputdownloadimage
        workResult.Modified = _modified
        workResult.KoteiDataDetails = _koteidatadetails
        workResult.SortRead = _sortRead
        workResult.SortWrite = _sortWrite
        ' ICloneable returns Object, so callers cast the result back to PRFStatus.
        Return workResult
    End Function

#End Region

End Class

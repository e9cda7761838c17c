''' <summary>
''' Keeps grid display settings: a fixed-row background color and the column layouts of the read and
''' write grids. The color is stored as a Color but exposed as a 32-bit ARGB integer, so each access
''' converts through ToArgb or FromArgb. Initialize, which the constructor also runs, sets the color
''' to cyan and sets both column lists to Nothing, so callers must assign the lists before using
''' them. In GridColumnsInfo, ColIndex simply returns DisplayIndex.
''' </summary>
Public Class ProfileSettings
    Private _fixedRowBackColor As Color
    Public Property FixedRowBackColor() As Integer
        Get
            Return _fixedRowBackColor.ToArgb
        End Get
        Set(value As Integer)
            _fixedRowBackColor = Color.FromArgb(value)
        End Set
    End Property
    Public Structure GridColumnsInfo
        Dim ColName As String
        Dim ColWidth As Integer
        Dim DisplayIndex As Integer
        Public ReadOnly Property ColIndex As Integer
            Get
                Return DisplayIndex
            End Get
        End Property
    End Structure
    Private _gridReadColInfo As List(Of GridColumnsInfo)
    Public Property GridReadColInfo() As List(Of GridColumnsInfo)
        Get
            Return _gridReadColInfo
        End Get
        Set(value As List(Of GridColumnsInfo))
            _gridReadColInfo = value
        End Set
    End Property
    Private _gridWriteColInfo As List(Of GridColumnsInfo)
    Public Property GridWriteColInfo() As List(Of GridColumnsInfo)
        Get
            Return _gridWriteColInfo
        End Get
        Set(value As List(Of GridColumnsInfo))
            _gridWriteColInfo = value
        End Set
    End Property

    Public Sub Initialize()
        _fixedRowBackColor = Color.Cyan
        _gridReadColInfo = Nothing
        _gridWriteColInfo = Nothing
    End Sub

    Public Sub New()
        Initialize()
    End Sub
End Class

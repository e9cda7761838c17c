''' <summary>
''' Holds a fixed table of MAX_SLAVE (31) Connection objects, indexed 0 to 30, each created and
''' initialized by Initialize, which the constructor calls. Clone builds a new array of that size
''' and fills it with each Connection's own Clone, so the copy shares no Connection with the
''' original.
''' </summary>
Public Class ModbusSlave
    Implements ICloneable

    Public Const MAX_SLAVE As Integer = 31

    ''' <summary>
    ''' 接続情報
    ''' </summary>
    ''' <remarks></remarks>
    Private _slaveInfo As Connection()
    Public Property SlaveInfo() As Connection()
        Get
            Return _slaveInfo
        End Get
        Set(ByVal value As Connection())
            _slaveInfo = value
        End Set
    End Property

    ''' <summary>
    ''' Modbusスレーブデータの初期化
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initialize()
        ReDim _slaveInfo(MAX_SLAVE - 1)

        Dim i As Integer

        For i = 0 To _slaveInfo.Length - 1
            _slaveInfo(i) = New Connection
            _slaveInfo(i).Initialize()
        Next

    End Sub

    ''' <summary>
    ''' コピー
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        Dim clonedata As New ModbusSlave
        ReDim clonedata._slaveInfo(ModbusSlave.MAX_SLAVE - 1)

        Dim i As Integer

        ' This loop assumes every element is non-Nothing and that the array holds at most
        ' MAX_SLAVE entries.
        For i = 0 To UBound(_slaveInfo)
            clonedata._slaveInfo(i) = DirectCast(_slaveInfo(i).Clone(), Connection)
        Next

        Return clonedata

    End Function

    Public Sub New()
        Me.Initialize()
    End Sub

End Class

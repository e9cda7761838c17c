''' <summary>
''' シリアル通信のパラメータを保持するクラス
''' </summary>
Public Class CommCondition

    ' プロトコル
    Public Property Protcol As Protcols

    ' Programa情報保持用変数
    Private _programa As SerialCondition
    ''' <summary>
    ''' The constructor allocates both SerialCondition backing fields, so these getters return
    ''' Nothing only if a caller assigns it; Programa and RS485 take their defaults from separate
    ''' Initialize calls.
    ''' </summary>
    Public Property Programa As SerialCondition
        Get
            Return _programa
        End Get
        Set(ByVal value As SerialCondition)
            _programa = value
        End Set
    End Property

    ' RS485情報保持用変数
    Private _rs485 As SerialCondition
    Public Property RS485 As SerialCondition
        Get
            Return _rs485
        End Get
        Set(ByVal value As SerialCondition)
            _rs485 = value
        End Set
    End Property

    ' Ethernet情報保持用変数
    Private _ethernet As EthernetCondition
    Public Property Ethernet As EthernetCondition
        Get
            Return _ethernet
        End Get
        Set(ByVal value As EthernetCondition)
            _ethernet = value
        End Set
    End Property

    ' タイムアウト時間
    Public Property TimeOut As Integer
    ''' <summary>
    ''' Default in milliseconds that Initialize writes into TimeOut every time it runs, overwriting
    ''' any value a caller set.
    ''' </summary>
    Private Const TIMEOUT_DEFAULT As Integer = 3000

    ' CTLMDタイムアウト時間
    Public Property CTLMDTimeOut As Integer
    Private Const CTLMD_TIMEOUT_DEFAULT As Integer = 5000

    ' ポーリングタイムアウト時間
    Public Property PollingTimeOut As Integer
    ''' <summary>
    ''' Besides PollingTimeOut, this value fills two entries of OpenNetworkBoardWaittime, so
    ''' changing it changes those wait times too; that array is built once per instance and
    ''' Initialize does not rebuild it.
    ''' </summary>
    Private Const POLLING_TIMEOUT_DEFAULT As Integer = 15000

    '機種選択でOpenNetworkをチェックした時のマスタ機種一覧
    Public Property MasterModels As String()
    ' ボード未設定機種をパラメータ転送時にタイムアウトするまでに必要な待ち時間[ms]
    '   500[ms]  + [Init Timeout]  + [Read Timeout] 
    Public Property OpenNetworkBoardWaittime() As Integer() =
        New Integer() {3000, 3000, POLLING_TIMEOUT_DEFAULT, 10000 _
                     , 3000, 3000, 3000, 10000 _
                     , 3000, 3000, 35000, 35000 _
                     , 10000, POLLING_TIMEOUT_DEFAULT, 3000, 10000}

    ''' <summary>
    ''' The three sub-objects must exist before Initialize runs, because Initialize calls Initialize
    ''' on each of them and would throw a NullReferenceException on a missing one.
    ''' </summary>
    Public Sub New()
        _programa = New SerialCondition
        _rs485 = New SerialCondition
        _ethernet = New EthernetCondition
        Initialize()
    End Sub

    ''' <summary>
    ''' 初期化メソッド
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initialize()

        ' Protocol
        Me.Protcol = Protcols.Programa

        ' Each serial channel is given its own protocol, so SerialCondition.Initialize can choose
        ' defaults per protocol; Ethernet takes no argument.
        _programa.Initialize(Protcols.Programa)
        _rs485.Initialize(Protcols.RS485)
        _ethernet.Initialize()

        ' Timeout時間[ms]
        Me.TimeOut = TIMEOUT_DEFAULT
        Me.CTLMDTimeOut = CTLMD_TIMEOUT_DEFAULT
        Me.PollingTimeOut = POLLING_TIMEOUT_DEFAULT
        ' 検索したマスタ機種
        Dim models As String() = {IMDIParent.L5A_DataSystem.SYS_MODELS.UT55A.ToString,
                                  IMDIParent.L5A_DataSystem.SYS_MODELS.UT35A.ToString,
                                  IMDIParent.L5A_DataSystem.SYS_MODELS.UP55A.ToString,
                                  IMDIParent.L5A_DataSystem.SYS_MODELS.UP35A.ToString,
                                  IMDIParent.L5A_DataSystem.SYS_MODELS.UT75A.ToString}
        ' ReDim allocates the backing field of the auto-implemented MasterModels at the list's
        ' length, which is five here, and replaces any array a caller assigned; the loop then
        ' copies the names in order, so element 0 is "UT55A".
        ReDim _mastermodels(models.Length - 1)
        For i As Integer = 0 To models.Length - 1
            MasterModels(i) = models(i)
        Next
    End Sub

    ''' <summary>
    ''' シリアル通信の設定を保持するクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class SerialCondition

        ' シリアルポート
        Public Property SerialPortName As String
        ' BaudRate
        Public Property BaudRate As Integer
        ' パリティ
        Public Property Parity As Integer
        ' データビット
        Public Property DataBits As Integer
        ' ストップビット
        Public Property StopBits As String
        ' RTS
        Public Property RtsEnable As Boolean
        ' DTR
        Public Property DtrEnable As Boolean
        ' 通信アドレス
        Public Property Address As Integer

        ''' <summary>
        ''' 初期化メソッド
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Initialize(ByVal Protocol As Protcols)

            ' Enumerating the ports can throw, for example when access is denied; any exception
            ' leaves SerialPortName empty instead of stopping initialization, and the remaining
            ' defaults are still applied.
            Try
                ' シリアルポート名
                If My.Computer.Ports.SerialPortNames.Count > 0 Then
                    ' Takes the first name in the order SerialPortNames returns them, so the
                    ' default port depends on what the machine reports.
                    SerialPortName = My.Computer.Ports.SerialPortNames.Item(0)
                Else
                    SerialPortName = String.Empty
                End If
            Catch ex As UnauthorizedAccessException
                SerialPortName = String.Empty
            Catch ex As Exception
                SerialPortName = String.Empty
            End Try
                ' BaudRate
                If Protocol = Protcols.Programa Then
                    ' Both protocols receive the same values: 19200 baud, parity code 2, 8 data
                    ' bits and one stop bit kept as the string "1". Under
                    ' ParityConvert_NeptuneToDotnet, parity code 2 maps to Parity.Odd.
                    BaudRate = 19200
                    Parity = 2
                    DataBits = 8
                    StopBits = CStr(1)
                Else
                    BaudRate = 19200
                    Parity = 2
                    DataBits = 8
                    StopBits = CStr(1)
                End If
                ' RTS
                RtsEnable = False
                ' DTR
                DtrEnable = False
                ' 通信アドレス
                Address = 1
        End Sub

        ''' <summary>
        ''' Neptuneの値を.NETのSystem.IO.Ports.Parity列挙体に対応する数字に変換する
        ''' </summary>
        ''' <param name="parity">変換対象の数字 Neptuneの値</param>
        ''' <returns>変換結果 .NETのSystem.IO.Ports.Parityの値</returns>
        ''' <remarks></remarks>
        Public Function ParityConvert_NeptuneToDotnet(ByVal parity As Integer) As Integer
            ' Even is the fallback for any code outside 0 to 2. The codes differ from the .NET
            ' numbering: code 1 returns Parity.Even (2) and code 2 returns Parity.Odd (1), so
            ' passing a stored Parity straight to a SerialPort without this call would swap odd
            ' and even.
            Dim rvalue As System.IO.Ports.Parity = System.IO.Ports.Parity.Even

            ' パリティを変換
            Select Case parity
                Case 0
                    rvalue = System.IO.Ports.Parity.None
                Case 1
                    rvalue = System.IO.Ports.Parity.Even
                Case 2
                    rvalue = System.IO.Ports.Parity.Odd
                Case Else
                    rvalue = System.IO.Ports.Parity.Even
            End Select

            Return rvalue
        End Function

        ''' <summary>
        ''' .NETのパラメータの列挙体の内容をNeptuneの値の数字に変換する
        ''' </summary>
        ''' <param name="parity">変換対象の数字 .NETのSystem.IO.Ports.Parityの値</param>
        ''' <returns>変換結果 Neptune用シリアル通信ヘルパークラスの列挙値 Neptuneの値</returns>
        ''' <remarks></remarks>
        Public Function ParityConvert_DotnetToNeptune(ByVal parity As Integer) As Integer
            ' Inverse of ParityConvert_NeptuneToDotnet: None gives 0, Odd gives 2 and Even gives
            ' 1. Mark, Space and any other value also give 1, so codes 0 to 2 round-trip through
            ' both methods, but Mark and Space come back as Even.
            Dim rvalue As Integer = 2

            ' パリティを変換
            Select Case parity
                Case System.IO.Ports.Parity.None
                    rvalue = 0
                Case System.IO.Ports.Parity.Odd
                    rvalue = 2
                Case System.IO.Ports.Parity.Even
                    rvalue = 1
                Case Else
                    rvalue = 1
            End Select

            Return rvalue
        End Function
    End Class

    ''' <summary>
    ''' Protcol and SerialCondition.Initialize compare against these values; only Programa selects
    ''' the first branch in Initialize.
    ''' </summary>
    Public Enum Protcols
        Programa = 0
        RS485 = 1
        Ethernet = 2
    End Enum

    ''' <summary>
    ''' Ethernetの設定を保持するクラス
    ''' </summary>
    ''' <remarks></remarks>
    Public Class EthernetCondition
        ' EthernetIP
        Dim _eth_IP As Net.IPAddress
        ' Ethernetポート番号
        Dim _eth_Port As Integer
        ' シリアルアドレス番号
        Dim _serial_adr As Integer

        Const DEFAULT_IPADDRESS As String = "192.168.1.1"
        Const DEFAULT_ETHERNETPORT As Integer = 502
        Const DEFAULT_SERIALADDRESS As Integer = 1

        Public Sub Initialize()
            ' The default string goes through Parse and ToString before it reaches the IPAddress
            ' setter, which parses it again and stores the result in _eth_IP.
            IPAddress = Net.IPAddress.Parse(DEFAULT_IPADDRESS).ToString
            Port = DEFAULT_ETHERNETPORT
            SerialAddress = DEFAULT_SERIALADDRESS
        End Sub

        Public Property IPAddress As String
            Get
                ' _eth_IP stays Nothing until a parsable address is set, so Initialize must run
                ' before this getter is read; the CommCondition constructor does this.
                Return _eth_IP.ToString
            End Get
            Set(ByVal value As String)
                ' TryParse replaces tmp, so its zero starting value is never stored. An unparsable
                ' string such as "abc" leaves the previous address unchanged and raises no error.
                Dim tmp As Net.IPAddress = New Net.IPAddress(0L)
                If Net.IPAddress.TryParse(value, tmp) Then
                    _eth_IP = tmp
                End If
            End Set
        End Property
        Public Property Port As Integer
            Get
                Return _eth_Port
            End Get
            Set(ByVal value As Integer)
                _eth_Port = value
            End Set
        End Property
        Public Property SerialAddress As Integer
            Get
                Return _serial_adr
            End Get
            Set(ByVal value As Integer)
                _serial_adr = value
            End Set
        End Property
    End Class

End Class

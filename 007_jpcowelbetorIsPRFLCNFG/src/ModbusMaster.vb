''' <summary>
''' Holds the master side's protocol choice and one Connection, and computes how many words and bits
''' the chosen protocol can exchange. The constructor calls Initialize, so every new instance starts
''' with PROFIBUS_DP and an initialized Connection; Clone relies on that constructor and then
''' replaces both fields. The word count dispatches on Protcols: PROFIBUS_DP and DeviceNet use the
''' fixed ProtcolMaxWord values through the shared overload, while CCLinkV1 and CCLinkV2 derive
''' counts from the CCLinkOccupation and CCLinkBairitu arguments. Bit counts exist only for the two
''' CCLink protocols, and every unmatched input yields 0.
''' </summary>
Public Class ModbusMaster
    Implements ICloneable

    ''' <summary>
    ''' プロトコル種類
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum OpennetworkProtcols
        ''' <summary>
        ''' Each value is a single bit. GetProtcolName and GetFileNameByProtcol switch on these same
        ''' integers (0, 1, 2, 4, 8) rather than on the enum itself.
        ''' </summary>
        NONE = &H0
        PROFIBUS_DP = &H1
        DeviceNet = &H2
        CCLinkV1 = &H4
        CCLinkV2 = &H8
    End Enum

    ''' <summary>
    ''' 通信可能ワード数(各プロトコル)
    ''' </summary>
    ''' <remarks></remarks>
    Enum ProtcolMaxWord
        ''' <summary>
        ''' These are the fixed word limits returned by the shared GetMaxWordNum. The CCLink
        ''' protocols have no entry here; their counts are computed from arguments instead.
        ''' </summary>
        PROFIBUS_DP = 122
        DeviceNet = 127
    End Enum

    ''' <summary>
    ''' プロトコル種類
    ''' </summary>
    ''' <remarks></remarks>
    Private _protcol As ModbusMaster.OpennetworkProtcols
    Public Property Protcols() As ModbusMaster.OpennetworkProtcols
        Get
            Return _protcol
        End Get
        Set(ByVal Value As ModbusMaster.OpennetworkProtcols)
            _protcol = Value
        End Set
    End Property

    ''' <summary>
    ''' 接続情報
    ''' </summary>
    ''' <remarks></remarks>
    Private _masterinfo As Connection
    Public Property MasterInfo() As Connection
        Get
            Return _masterinfo
        End Get
        Set(ByVal Value As Connection)
            _masterinfo = Value
        End Set
    End Property

    ''' <summary>
    ''' 接続情報
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Initialize()
        ' Any previous Connection is replaced with a fresh one, so state held by the old object is
        ' dropped, and the protocol reverts to PROFIBUS_DP.
        _masterinfo = New Connection
        _protcol = ModbusMaster.OpennetworkProtcols.PROFIBUS_DP
        _masterinfo.Initialize()
    End Sub

    ''' <summary>
    ''' コピー
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        ' The constructor already runs Initialize and creates a Connection that is overwritten
        ' below. Me._masterinfo must not be Nothing, because Clone is called on it. The copy gets
        ' its own Connection object rather than sharing this one.
        Dim clonedata As New ModbusMaster

        clonedata._protcol = Me._protcol
        clonedata._masterinfo = DirectCast(Me._masterinfo.Clone(), Connection)

        Return clonedata
    End Function


    ''' <summary>
    ''' 通信可能ワード数を返す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMaxWordNum(ByVal CCLinkOccupation As Byte, _
                                  ByVal CCLinkBairitu As Byte) As Integer
        ' WordNum stays 0 for NONE or for any value outside the three cases.
        Dim WordNum As Integer = 0

        Select Case Me.Protcols
            Case OpennetworkProtcols.PROFIBUS_DP, OpennetworkProtcols.DeviceNet
                ' This resolves to the shared single-argument overload, so the CCLink arguments
                ' are ignored for these protocols.
                WordNum = GetMaxWordNum(Me.Protcols)

            Case OpennetworkProtcols.CCLinkV1
                WordNum = Me.getMaxWordCCLinkV1(CCLinkOccupation)

            Case OpennetworkProtcols.CCLinkV2
                WordNum = Me.getMaxWordCCLinkV2(CCLinkOccupation, CCLinkBairitu)

        End Select

        Return WordNum

    End Function

    ''' <summary>
    ''' 通信可能ワード数を返す(Modbus CCLink V1)
    ''' </summary>
    ''' <param name="CCLinkOccupation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getMaxWordCCLinkV1(ByVal CCLinkOccupation As Byte) As Integer
        Dim WordNum As Integer = 0
        Dim OccupationList() As Byte = New Byte() {0, 1, 2, 3}
        ' Occupation must be 0 to 3; anything else gives 0. The byte is added to an Integer
        ' literal, so the sum is an Integer and cannot overflow Byte.
        If OccupationList.Contains(CCLinkOccupation) Then
            ' This gives 4 words per step: occupation 0 gives 4, 1 gives 8, 2 gives 12 and 3 gives
            ' 16.
            WordNum = 4 * CInt(CCLinkOccupation + 1)
        End If
        Return WordNum

    End Function

    ''' <summary>
    ''' 通信可能ワード数を返す(Modbus CCLink V2)
    ''' </summary>
    ''' <param name="CCLinkOccupation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getMaxWordCCLinkV2(ByVal CCLinkOccupation As Byte, _
                                        ByVal CCLinkBairitu As Byte) As Integer
        Dim WordNum As Integer = 0
        Dim OccupationList() As Byte = New Byte() {0, 1, 2, 3}
        Dim BairituList() As Byte = New Byte() {0, 1, 2, 3, 4}

        ' Both arguments are range-checked first, and either one out of range returns 0 at once.
        If Not OccupationList.Contains(CCLinkOccupation) Then
            Return 0
        End If

        If Not BairituList.Contains(CCLinkBairitu) Then
            Return 0
        End If

        ' Example: occupation 2 with CCLinkBairitu 3 gives 4 * 3 * 2^2 = 48. CCLinkBairitu values
        ' 1, 2, 3 and 4 multiply by 1, 2, 4 and 8. CCLinkBairitu 0 passes the list check but
        ' yields 2^-1 = 0.5, which CInt rounds half to even to 0, so the result is 0.
        WordNum = 4 * CInt(CCLinkOccupation + 1) * CInt(2 ^ (CCLinkBairitu - 1))

        Return WordNum

    End Function
    ''' <summary>
    ''' 通信可能ビット数を返す
    ''' </summary>
    ''' <param name="CCLinkOccupation"></param>
    ''' <param name="CCLinkBairitu"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetMaxBitNum(ByVal CCLinkOccupation As Byte, _
                                 ByVal CCLinkBairitu As Byte) As Integer
        Dim BitNum As Integer = 0

        ' NONE, PROFIBUS_DP and DeviceNet have no bit count, so they return 0 before any argument
        ' is examined.
        If (Me.Protcols <> OpennetworkProtcols.CCLinkV1) And _
           (Me.Protcols <> OpennetworkProtcols.CCLinkV2) Then
            Return 0
        End If

        If Me.Protcols = OpennetworkProtcols.CCLinkV1 Then
            BitNum = Me.getMaxBitCCLinkV1(CCLinkOccupation)
        ElseIf Me.Protcols = OpennetworkProtcols.CCLinkV2 Then
            BitNum = getMaxBitCCLinkV2(CCLinkOccupation, CCLinkBairitu)
        End If

        Return BitNum

    End Function

    ''' <summary>
    ''' 通信可能ビット数を返す(Modbus CCLink V1)
    ''' </summary>
    ''' <param name="CCLinkOccupation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getMaxBitCCLinkV1(ByVal CCLinkOccupation As Byte) As Integer
        Dim BitNum As Integer = 0
        Dim OccupationList() As Byte = New Byte() {0, 1, 2, 3}
        If OccupationList.Contains(CCLinkOccupation) Then
            ' This gives 32 bits per step: occupation 0 gives 32 and 3 gives 128.
            BitNum = 32 * CInt(CCLinkOccupation + 1)
        End If
        Return BitNum

    End Function

    ''' <summary>
    ''' 通信可能ビット数を返す(Modbus CCLink V2)
    ''' </summary>
    ''' <param name="CCLinkOccupation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getMaxBitCCLinkV2(ByVal CCLinkOccupation As Byte, _
                                       ByVal CCLinkBairitu As Byte) As Integer
        Dim BitNum As Integer = 0
        Dim OccupationList() As Byte = New Byte() {0, 1, 2, 3}
        Dim BairituList() As Byte = New Byte() {0, 1, 2, 3, 4}

        If Not OccupationList.Contains(CCLinkOccupation) Then
            Return 0
        End If

        If Not BairituList.Contains(CCLinkBairitu) Then
            Return 0
        End If

        ' CCLinkBairitu 1 reuses the V1 table, while 2, 3 and 4 each use their own table. A value
        ' of 0 passes the range check but matches no case, so BitNum stays 0.
        Select Case CCLinkBairitu
            Case 1
                BitNum = getMaxBitCCLinkV1(CCLinkOccupation)

            Case 2
                BitNum = getMaxBitCCLinkV2_Bairitu2(CCLinkOccupation)

            Case 3
                BitNum = getMaxBitCCLinkV2_Bairitu4(CCLinkOccupation)

            Case 4
                BitNum = getMaxBitCCLinkV2_Bairitu8(CCLinkOccupation)

        End Select

        Return BitNum

    End Function

    ''' <summary>
    ''' 通信可能ビット数を返す(Modbus CCLink V2 倍率2)
    ''' </summary>
    ''' <param name="CCLinkOccupation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getMaxBitCCLinkV2_Bairitu2(ByVal CCLinkOccupation As Byte) As Integer
        Dim BitNum As Integer = 0
        Dim OccupationList() As Byte = New Byte() {0, 1, 2, 3}

        If Not OccupationList.Contains(CCLinkOccupation) Then
            Return 0
        End If

        ' The table follows 32 + 64 * occupation: 0 gives 32, 1 gives 96, 2 gives 160 and 3 gives
        ' 224.
        Select Case CCLinkOccupation
            Case 0
                BitNum = 32

            Case 1
                BitNum = 96

            Case 2
                BitNum = 160

            Case 3
                BitNum = 224
        End Select

        Return BitNum

    End Function

    ''' <summary>
    ''' 通信可能ビット数を返す(Modbus CCLink V2 倍率4)
    ''' </summary>
    ''' <param name="CCLinkOccupation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getMaxBitCCLinkV2_Bairitu4(ByVal CCLinkOccupation As Byte) As Integer
        Dim BitNum As Integer = 0
        Dim OccupationList() As Byte = New Byte() {0, 1, 2, 3}

        If Not OccupationList.Contains(CCLinkOccupation) Then
            Return 0
        End If

        ' The table follows 64 + 128 * occupation, which is twice the CCLinkBairitu 2 table: 1
        ' gives 192 and 3 gives 448.
        Select Case CCLinkOccupation
            Case 0
                BitNum = 64

            Case 1
                BitNum = 192

            Case 2
                BitNum = 320

            Case 3
                BitNum = 448
        End Select

        Return BitNum


    End Function


    ''' <summary>
    ''' 通信可能ビット数を返す(Modbus CCLink V2 倍率8)
    ''' </summary>
    ''' <param name="CCLinkOccupation"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getMaxBitCCLinkV2_Bairitu8(ByVal CCLinkOccupation As Byte) As Integer
        Dim BitNum As Integer = 0
        Dim OccupationList() As Byte = New Byte() {0, 1, 2, 3}

        If Not OccupationList.Contains(CCLinkOccupation) Then
            Return 0
        End If

        ' The table follows 128 + 256 * occupation, which is twice the CCLinkBairitu 3 table: 2
        ' gives 640 and 3 gives 896.
        Select Case CCLinkOccupation
            Case 0
                BitNum = 128

            Case 1
                BitNum = 384

            Case 2
                BitNum = 640

            Case 3
                BitNum = 896
        End Select

        Return BitNum

    End Function

    ''' <summary>
    ''' 通信可能ワード数を返す
    ''' </summary>
    ''' <param name="protcolType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetMaxWordNum(ByVal protcolType As ModbusMaster.OpennetworkProtcols) As Integer
        ' This is shared, so it needs no instance. CCLinkV1, CCLinkV2 and NONE fall through and
        ' return 0; CCLink counts come only from the instance overload.
        Dim WordNum As Integer = 0
        Select Case protcolType
            Case OpennetworkProtcols.PROFIBUS_DP
                WordNum = ProtcolMaxWord.PROFIBUS_DP
            Case OpennetworkProtcols.DeviceNet
                WordNum = ProtcolMaxWord.DeviceNet
        End Select
        Return WordNum

    End Function

    ''' <summary>
    '''　プロトコル名の取得
    ''' </summary>
    ''' <param name="protcolType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetProtcolName(ByVal protcolType As Integer) As String
        ' This takes a plain Integer. Any value other than 1, 2, 4 or 8 returns String.Empty, as
        ' does 0, and that includes combined bits such as 3.
        Dim protcol As String = String.Empty

        Select Case protcolType
            Case 0
                protcol = String.Empty
            Case 1
                protcol = My.Resources.PROTOCOL_PROFIBUSDP
            Case 2
                protcol = My.Resources.PROTOCOL_DEVICENET
            Case 4
                protcol = My.Resources.PROTOCOL_CCLINK_V1
            Case 8
                protcol = My.Resources.PROTOCOL_CCLINK_V2
        End Select

        Return protcol

    End Function

    ''' <summary>
    '''　プロトコルに対応したファイル名の取得
    ''' </summary>
    ''' <param name="protcolType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetFileNameByProtcol(ByVal protcolType As Integer) As String
        Dim fileName As String = String.Empty

        ' Only PROFIBUS_DP and DeviceNet get a name: PROFIBUS_DP's comes from resources and
        ' DeviceNet's is fixed in code. The CCLink values, 0 and unknown values give String.Empty.
        Select Case protcolType
            Case 0
                fileName = String.Empty
            Case 1
                fileName = My.Resources.FILENAME_PROFIBUS_DP
            Case 2
                fileName = "EDS250.eds"
            Case 4
                fileName = String.Empty
            Case 8
                fileName = String.Empty
        End Select

        Return fileName

    End Function

    ''' <summary>
    ''' Running Initialize here makes sure MasterInfo is set on every new instance, which Clone
    ''' depends on.
    ''' </summary>
    Public Sub New()
        Me.Initialize()
    End Sub

End Class

' Indexes the command table loaded for a DLL type and parameter version by two keys, its number
' and its command mark. It answers which category a given mark belongs to. Each category test
' lists fixed numbers and asks MatchCheck whether any of them is in the loaded table with exactly
' that mark, so a number absent from the table never matches. IsOUT instead reads the entry's
' CmdPutType, and IsMULTICMD looks only at the sign of a CmdNo.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Public Class RvsNimoniccTable
#Region "コマンドNo定数"
    '・接点命令
    '０：LD,    1 :LDL,  2:LDANDL, 3:LDORL
    '4 :LDNL,  5:LDANDNL, 6:LDORNL, 7:ORLDL
    '８：ANDLDL,   51:INENDL    52:OUTENDL   　
    Private Const LD As Integer = 0
    ''' <summary>
    ''' These numbers are matched against RvsNimoniccNo of the loaded entries, not against CmdNo.
    ''' </summary>
    Private Const LDL As Integer = 1
    Private Const LDANDL As Integer = 2
    Private Const LDORL As Integer = 3
    Private Const LDNL As Integer = 4
    Private Const LDANDNL As Integer = 5
    Private Const LDORNL As Integer = 6
    Private Const ORLDL As Integer = 7
    Private Const ANDLDL As Integer = 8

    '・比較命令
    Private Const GTL As Integer = 9
    Private Const LTL As Integer = 10
    Private Const GEL As Integer = 11
    Private Const LEL As Integer = 12
    Private Const EQL As Integer = 69
    Private Const NEQL As Integer = 70
    '・２引数無条件
    Private Const CNT As Integer = 17
    Private Const NLL As Integer = 53
    Private Const PUSH As Integer = 55
    Private Const POP As Integer = 56
    Private Const STCRD As Integer = 57
    Private Const LDPNOL As Integer = 63
    Private Const E_SFT As Integer = 135
    Private Const CNTB As Integer = 225
    Private Const GTFL As Integer = 226
    Private Const LTFL As Integer = 227
    Private Const GEFL As Integer = 228
    Private Const LEFL As Integer = 229
    Private Const INRNGL As Integer = 230

    Private Const OUTRNGL As Integer = 231
    Private Const MXHD As Integer = 257
    Private Const MNHD As Integer = 258
    Private Const FLTR As Integer = 259
    Private Const DED As Integer = 260
    Private Const MAV As Integer = 261
    Private Const VEL As Integer = 262
    Private Const CLMT As Integer = 263
    Private Const ONDY As Integer = 264
    Private Const OFDY As Integer = 265
    Private Const CPO As Integer = 266
    '入力端子
    Private Const INENDL As Integer = 51
    '出力端子
    Private Const OUTENDL As Integer = 52

    ''' <summary>
    ''' Number of the marker that closes the user section when ConvertRvsNimonicc splits records. 51
    ''' and 52 close the input and output sections.
    ''' </summary>
    Private Const USER_START As Integer = 68

#End Region
    Public Shared DELIMITER As String = "_"
    ''' <summary>
    ''' Both maps hold the same entries. Lookups use Hashtable key equality, so a mark must match
    ''' exactly, case included.
    ''' </summary>
    Private _mapByRvsNimoniccNo As Hashtable
    Private _mapByCommandMark As Hashtable

    Public Sub New(ByVal dllType As IL5A_Host.DLLType, ByVal paramaterVer As String)
        CreateCommandMap(dllType, paramaterVer)
    End Sub

    Public ReadOnly Property MapByCommandMark() As Hashtable
        Get
            Return _mapByCommandMark
        End Get
    End Property

    ''' <summary>
    ''' Hashtable.Add throws ArgumentException on a repeated key. Two entries that share a number or
    ''' a mark therefore make construction fail.
    ''' </summary>
    Private Sub CreateCommandMap(ByVal dllType As IL5A_Host.DLLType, ByVal paramaterVer As String)
        Dim commands As Base.TBL_RVSNIMONICC() = Base.GetRvsNimoniccTable(dllType, paramaterVer)
        _mapByRvsNimoniccNo = New Hashtable
        _mapByCommandMark = New Hashtable
        Dim table As Base.TBL_RVSNIMONICC
        For Each table In commands
            _mapByRvsNimoniccNo.Add(table.RvsNimoniccNo, table)
            _mapByCommandMark.Add(table.CmdMark, table)
        Next
    End Sub

    ''' <summary>
    ''' Returns True at the first listed number whose entry's mark equals commandSign. Numbers
    ''' missing from the table are skipped. For example, IsLDL lists 1 and 4, so it is True for the
    ''' mark of either entry.
    ''' </summary>
    Private Function MatchCheck(ByVal noList As Integer(), ByVal commandSign As String) As Boolean
        Dim ret As Boolean = False
        For Each no As Integer In noList
            If Not _mapByRvsNimoniccNo.ContainsKey(no) Then
                Continue For
            End If
            Dim command As Base.TBL_RVSNIMONICC = CType(_mapByRvsNimoniccNo(no), Base.TBL_RVSNIMONICC)
            If command.CmdMark.Equals(commandSign) Then
                ret = True
                Exit For
            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' An unknown mark yields a newly constructed entry rather than Nothing.
    ''' </summary>
    Public Function GetCommandInfo(ByVal commandSign As String) As Base.TBL_RVSNIMONICC
        Dim cmd As Base.TBL_RVSNIMONICC
        cmd = New Base.TBL_RVSNIMONICC
        If _mapByCommandMark.ContainsKey(commandSign) Then
            cmd = CType(_mapByCommandMark(commandSign), Base.TBL_RVSNIMONICC)
        End If
        Return cmd
    End Function

    Public Function IsInputLadder(ByVal commandSign As String) As Boolean
        Dim noList As Integer() = {INENDL}
        Return MatchCheck(noList, commandSign)
    End Function

    Public Function IsOutputLadder(ByVal commandSign As String) As Boolean
        Dim noList As Integer() = {OUTENDL}
        Return MatchCheck(noList, commandSign)
    End Function

    Public Function IsUserLadder(ByVal commandSign As String) As Boolean
        Dim noList As Integer() = {USER_START}
        Return MatchCheck(noList, commandSign)
    End Function

    Public Function IsLDL(ByVal commandSign As String) As Boolean
        Dim noList As Integer() = {LDL, LDNL}
        Return MatchCheck(noList, commandSign)
    End Function

    Public Function IsLDANDL(ByVal commandSign As String) As Boolean
        Dim noList As Integer() = {LDANDL, LDANDNL}
        Return MatchCheck(noList, commandSign)
    End Function

    Public Function IsLDORL(ByVal commandSign As String) As Boolean
        Dim noList As Integer() = {LDORL, LDORNL}
        Return MatchCheck(noList, commandSign)
    End Function

    Public Function IsLD(ByVal commandSign As String) As Boolean
        Dim noList As Integer() = {LD, LDPNOL}
        Return MatchCheck(noList, commandSign)
    End Function
    Public Function IsCompare(ByVal commandSign As String) As Boolean
        Dim noList As Integer() = {GTL, LTL, GEL, LEL, EQL, NEQL, GTFL, LTFL, GEFL, LEFL, INRNGL, OUTRNGL}
        Return MatchCheck(noList, commandSign)
    End Function
    Public Function IsSecondArgs(ByVal commandSign As String) As Boolean
        Dim noList As Integer() = {CNT, E_SFT, CNTB, MXHD, MNHD, FLTR, DED, MAV, VEL, CLMT, ONDY, OFDY, CPO}
        Return MatchCheck(noList, commandSign)
    End Function

    Public Function IsANDLoad(ByVal commandSign As String) As Boolean
        Dim noList As Integer() = {ANDLDL}
        Return MatchCheck(noList, commandSign)
    End Function

    Public Function IsORLoad(ByVal commandSign As String) As Boolean
        Dim noList As Integer() = {ORLDL}
        Return MatchCheck(noList, commandSign)
    End Function

    Public Function IsNLL(ByVal commandSign As String) As Boolean
        Dim noList As Integer() = {NLL}
        Return MatchCheck(noList, commandSign)
    End Function

    Public Function IsPUSH(ByVal commandSign As String) As Boolean
        Dim noList As Integer() = {PUSH}
        Return MatchCheck(noList, commandSign)
    End Function
    Public Function IsPOP(ByVal commandSign As String) As Boolean
        Dim noList As Integer() = {POP}
        Return MatchCheck(noList, commandSign)
    End Function

    Public Function IsSTCRD(ByVal commandSign As String) As Boolean
        Dim noList As Integer() = {STCRD}
        Return MatchCheck(noList, commandSign)
    End Function

    ''' <summary>
    ''' Unlike the other tests, this uses no fixed numbers: any known mark whose entry is flagged
    ''' OutPut counts.
    ''' </summary>
    Public Function IsOUT(ByVal commandSign As String) As Boolean
        Dim ret As Boolean = False
        If _mapByCommandMark.ContainsKey(commandSign) Then
            If CType(_mapByCommandMark(commandSign), Base.TBL_RVSNIMONICC).CmdPutType = IL5A_LAD.InputOrOutPut.OutPut Then
                ret = True
            End If
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Takes a CmdNo, not a mark. Any negative number, such as -1, counts as MULTICMD, while 0 or
    ''' more does not.
    ''' </summary>
    Public Function IsMULTICMD(ByVal commandNo As Integer) As Boolean
        Return commandNo < 0
    End Function
End Class

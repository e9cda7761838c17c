''' <summary>
''' One row of a profile page: where it sits in the area (area, page, word, bit), its type and
''' which register of which connected unit (address, D register number and bit) it carries.
''' An empty row has address &amp;H40 and D register &amp;HFFFF.
''' </summary>
<Serializable()>
Public Class CommandDefinitionTable
    Implements ICloneable

    Public Enum AreaTypes As Byte
        ReadArea = 0
        WriteArea = 1
    End Enum

    Public Enum CommandDefineTypes As Byte
        Word = 1
        Bit = 2
        DoubleWord = 3
        ''' <summary>No type filter: the types above are filtered, these are not.</summary>
        NONE = 4
        TableEnd = 5
        All = 6
    End Enum

    Public Const ADDRESS_NONE As Byte = &H40
    Public Const DREGNUM_NONE As UInt16 = &HFFFF
    Public Const BITPOS_NONE As Byte = 255

    Public Area As Byte
    Public Page As Byte
    Public Type As Byte
    Public WordPos As Byte
    Public BitPos As Byte
    Public Address As Byte
    Public DregNum As UInt16
    Public DregPos As Byte
    Public KeyName As String
    Public IsFixed As Boolean

    Public Sub New()
        Initialize()
    End Sub

    ''' <summary>
    ''' A row of the fixed and recommended lists: profile number 1-4, "IN" (read area) or "OUT"
    ''' (write area), "BIT" or "WORD", bit position (255 for a word) and register key name.
    ''' </summary>
    Public Sub New(ByVal PRFNo As Integer, ByVal InOut As String, ByVal BitWord As String, ByVal BitPos As Byte, ByVal KeyName As String)
        Initialize()
        Me.Page = CByte(PRFNo - 1)
        Me.Area = If(InOut.Trim.ToUpper = "OUT", AreaTypes.WriteArea, AreaTypes.ReadArea)
        Me.Type = If(BitWord.Trim.ToUpper = "BIT", CommandDefineTypes.Bit, CommandDefineTypes.Word)
        Me.BitPos = BitPos
        Me.KeyName = KeyName
    End Sub

    ''' <summary>The profile (page) number 0-3.</summary>
    Public ReadOnly Property PRF As Integer
        Get
            Return Page
        End Get
    End Property

    ''' <summary>True when the row carries a register.</summary>
    Public ReadOnly Property IsExistCommand As Boolean
        Get
            Return Address <> ADDRESS_NONE OrElse Not String.IsNullOrEmpty(KeyName)
        End Get
    End Property

    ''' <summary>True when the row holds a parameter that may be deleted (not a fixed row).</summary>
    Public Function IsExistDeleteParameter() As Boolean
        Return Not IsFixed AndAlso IsExistCommand
    End Function

    Public Sub Initialize()
        Area = AreaTypes.ReadArea
        Page = 0
        Type = CommandDefineTypes.Word
        WordPos = 0
        BitPos = BITPOS_NONE
        IsFixed = False
        DeleteParameter()
    End Sub

    ''' <summary>Empties the row: no unit, no register.</summary>
    Public Sub DeleteParameter()
        Address = ADDRESS_NONE
        DregNum = DREGNUM_NONE
        DregPos = 0
        KeyName = String.Empty
    End Sub

    Public Function Clone() As Object Implements ICloneable.Clone
        Return MemberwiseClone()
    End Function

    ''' <summary>Same place, type and register.</summary>
    Public Function CompareEquals(ByVal other As CommandDefinitionTable) As Boolean
        If IsNothing(other) Then Return False
        Return Area = other.Area AndAlso Page = other.Page AndAlso Type = other.Type AndAlso
               WordPos = other.WordPos AndAlso BitPos = other.BitPos AndAlso Address = other.Address AndAlso
               DregNum = other.DregNum AndAlso DregPos = other.DregPos AndAlso
               String.Equals(If(KeyName, String.Empty), If(other.KeyName, String.Empty))
    End Function

    ''' <summary>The 8 bytes of the row in the page image.</summary>
    Public Function GetBytes() As Byte()
        Dim b(7) As Byte
        b(0) = WordPos
        b(1) = BitPos
        b(2) = Type
        b(3) = Address
        BitConverter.GetBytes(DregNum).CopyTo(b, 4)
        b(6) = DregPos
        b(7) = If(IsFixed, CByte(1), CByte(0))
        Return b
    End Function

    ''' <summary>One line of the profile file: Area,Page,Type,WordPos,BitPos,Address,DregNum,DregPos,IsFixed,KeyName (numbers in hex).</summary>
    Public Function ExportToString() As String
        Return String.Join(",", New String() {Area.ToString("X"), Page.ToString("X"), Type.ToString("X"), WordPos.ToString("X"),
                                              BitPos.ToString("X"), Address.ToString("X"), DregNum.ToString("X"), DregPos.ToString("X"),
                                              If(IsFixed, "1", "0"), KeyName})
    End Function

    ''' <summary>Reads a line written by ExportToString; an empty field keeps the previous row's value.</summary>
    Public Function ImportFromString(ByVal cmdData As String, ByVal prevCmdData As CommandDefinitionTable) As Boolean
        If String.IsNullOrEmpty(cmdData) Then Return False
        Dim f() As String = cmdData.Split(","c)
        If f.Length < 10 Then Return False
        Dim prev As CommandDefinitionTable = If(prevCmdData, New CommandDefinitionTable)
        Try
            Area = If(f(0) = "", prev.Area, Convert.ToByte(f(0), 16))
            Page = If(f(1) = "", prev.Page, Convert.ToByte(f(1), 16))
            Type = If(f(2) = "", prev.Type, Convert.ToByte(f(2), 16))
            WordPos = If(f(3) = "", prev.WordPos, Convert.ToByte(f(3), 16))
            BitPos = If(f(4) = "", prev.BitPos, Convert.ToByte(f(4), 16))
            Address = If(f(5) = "", prev.Address, Convert.ToByte(f(5), 16))
            DregNum = If(f(6) = "", prev.DregNum, Convert.ToUInt16(f(6), 16))
            DregPos = If(f(7) = "", prev.DregPos, Convert.ToByte(f(7), 16))
            IsFixed = If(f(8) = "", prev.IsFixed, f(8) = "1")
            KeyName = String.Join(",", f, 9, f.Length - 9)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
End Class

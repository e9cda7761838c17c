' Stand-in controller (device), not part of the product: the register bank of a stand-in
' controller. Register number -> 16-bit value; a register never written reads 0. Used in-process
' by the stand-in plug-in host (stubs/Host) and by the stand-in controller of part 007 (TCP).
Imports System.Collections.Generic

''' <summary>
''' Thread-safe register bank: read a list of registers, write a list of register/value pairs.
''' </summary>
Public Class RegisterBank
    Private ReadOnly _values As New Dictionary(Of Integer, UShort)
    Private ReadOnly _lock As New Object

    ''' <summary>Value of one register (0 if never written).</summary>
    Default Public Property Item(ByVal register As Integer) As UShort
        Get
            SyncLock _lock
                Dim v As UShort
                If _values.TryGetValue(register, v) Then Return v
                Return 0US
            End SyncLock
        End Get
        Set(ByVal value As UShort)
            SyncLock _lock
                _values(register) = value
            End SyncLock
        End Set
    End Property

    ''' <summary>Values of the registers, in the order asked.</summary>
    Public Function Read(ByVal registers As IList(Of Integer)) As UShort()
        Dim result(registers.Count - 1) As UShort
        SyncLock _lock
            For i As Integer = 0 To registers.Count - 1
                result(i) = Me(registers(i))
            Next
        End SyncLock
        Return result
    End Function

    ''' <summary>Stores values(i) in registers(i) (the low 16 bits of each value).</summary>
    Public Sub Write(ByVal registers As IList(Of Integer), ByVal values As IList(Of Integer))
        SyncLock _lock
            For i As Integer = 0 To registers.Count - 1
                _values(registers(i)) = CUShort(values(i) And &HFFFF)
            Next
        End SyncLock
    End Sub
End Class

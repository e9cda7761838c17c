''' <summary>
''' Splits a byte block into chunks of at most 28 bytes and frames each one for a flash write, or
''' fills a buffer with chunks read back. _datasize counts bytes not yet taken into a chunk, and
''' calc_accesssize takes the next chunk from it, so chunk size and remaining size are updated
''' together. GetFlashData walks the block with _setIndex, prefixing each chunk with its address and
''' length. SetFlashData fills the buffer at the same index, and GetNextAddressSize advances the
''' address for the next read.
''' </summary>
Public Class flashUtil
    Private _address As Integer

    Public ReadOnly Property Address As Integer
        Get
            Return _address
        End Get
    End Property

    ''' <summary>
    ''' Byte count of the current chunk: at most MaxSize, and at most what remained when it was
    ''' computed.
    ''' </summary>
    Private _accesssize As Integer

    Public ReadOnly Property AccessSize As Integer
        Get
            Return _accesssize
        End Get
    End Property
    ''' <summary>
    ''' Bytes not yet taken into a chunk. It is unsigned, but it stops at zero because a chunk never
    ''' exceeds it.
    ''' </summary>
    Private _datasize As UInteger

    Public ReadOnly Property RemainingSize As UInteger
        Get
            Return _datasize
        End Get
    End Property
    Private _totalsize As UInteger

    Public ReadOnly Property TotalDataSize As UInteger
        Get
            Return _totalsize
        End Get
    End Property

    ''' <summary>
    ''' Allocates an empty buffer of DataSize bytes at address &amp;H40000 and takes the first chunk
    ''' at once, so AccessSize is ready for the first read and RemainingSize already excludes that
    ''' chunk.
    ''' </summary>
    Public Sub New(DataSize As UInteger)
        _totalsize = DataSize
        _datasize = DataSize
        _flashdata = New Byte(CInt(DataSize) - 1) {}
        _address = &H40000
        calc_accesssize()
        _setIndex = 0
    End Sub

    ''' <summary>
    ''' Wraps existing data to be sent from StartAddress. No chunk is taken yet, so AccessSize stays
    ''' 0 until GetFlashData computes it.
    ''' </summary>
    Public Sub New(BlockData As Byte(), StartAddress As Integer)
        _flashdata = BlockData
        _totalsize = CUInt(BlockData.Length)
        _datasize = CUInt(BlockData.Length)
        _address = StartAddress
        _setIndex = 0
    End Sub

    ''' <summary>
    ''' Moves the address past the chunk just handled, then sizes the next chunk from what remains.
    ''' </summary>
    Public Sub GetNextAddressSize()
        _address += _accesssize
        calc_accesssize()
    End Sub
    Private Const StartAddress As Integer = &H40000

    ''' <summary>
    ''' 28 data bytes plus the 4 header bytes fill the 32-entry frame built by GetFlashData.
    ''' </summary>
    Private Const MaxSize As Integer = 28

    Private _flashdata As Byte()
    Public ReadOnly Property GetBytes As Byte()
        Get
            Return _flashdata
        End Get
    End Property
    Private _setIndex As Integer

    ''' <summary>
    ''' Copies AccessSize bytes of ReadData into the buffer at _setIndex. ConstrainedCopy copies all
    ''' or nothing: if ReadData is shorter than AccessSize or the buffer would overflow, it throws,
    ''' nothing changes and the result is False.
    ''' </summary>
    Public Function SetFlashData(ReadData As Byte()) As Boolean
        Dim IsSuccess As Boolean = False

        Try
            Array.ConstrainedCopy(ReadData, 0, _flashdata, _setIndex, _accesssize)
            _setIndex += ReadData.Length
            IsSuccess = True
        Catch ex As Exception

        End Try

        Return IsSuccess
    End Function


    ''' <summary>
    ''' Frame layout: entries 0 to 2 hold the address plus _setIndex as three big-endian bytes,
    ''' entry 3 holds the chunk length, and entries from 4 on hold the data. Unused entries keep
    ''' 255. For a 60-byte block at &amp;H40000, successive calls give chunks of 28, 28 and 4 bytes
    ''' at &amp;H40000, &amp;H4001C and &amp;H40038, and IsTerminate turns True on the third call.
    ''' </summary>
    Public Function GetFlashData(ByRef IsTerminate As Boolean) As Integer()
        Dim buff As Integer() = New Integer(31) {255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255,
                                                255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255, 255}
        Dim flashdata As Integer() = buff
        calc_accesssize()

        ' X6 pads to at least six hex digits, so &H4001C gives 04001C, which is split into 04, 00
        ' and 1C; only the first six digits are parsed.
        Dim strbuf As String = (_address + _setIndex).ToString("X6")
        flashdata(0) = Integer.Parse(strbuf.Substring(0, 2), Globalization.NumberStyles.HexNumber)
        flashdata(1) = Integer.Parse(strbuf.Substring(2, 2), Globalization.NumberStyles.HexNumber)
        flashdata(2) = Integer.Parse(strbuf.Substring(4, 2), Globalization.NumberStyles.HexNumber)
        flashdata(3) = _accesssize

        For i As Integer = 0 To _accesssize - 1
            flashdata(i + 4) = _flashdata(_setIndex)
            _setIndex += 1
        Next

        ' Because _datasize is unsigned, this is True only when no bytes remain after the chunk
        ' just framed.
        IsTerminate = (_datasize <= 0)

        Return flashdata
    End Function

    ''' <summary>
    ''' With 60 bytes remaining this picks 28 and leaves 32; with 4 remaining it picks 4 and leaves
    ''' 0.
    ''' </summary>
    Private Sub calc_accesssize()
        If _datasize > MaxSize Then
            _accesssize = MaxSize
        Else
            _accesssize = CInt(_datasize)
        End If

        _datasize -= CUInt(_accesssize)
    End Sub
End Class

' Stand-in controller (device), not part of the product: a small TCP server on 127.0.0.1 that
' answers the frames part 007's Communication class sends, around a RegisterBank. It replaces the
' real controller and its open-network board. Frames (no CRC on TCP):
'   00 00 | 00 00 | LEN(2, big-endian, bytes after it) | unit | FC | payload
'   FC &H66 read a register list   cnt(2) | 2N(1) | reg(2) x N        -> 2N(1) | value(2) x N
'   FC &H67 write a register list  cnt(2) | 4N(2) | {reg(2) value(2)} x N -> cnt(2)
'   FC &H41 model information      key(2)                              -> value of register &HFF00 + key
' The open-network board is driven through registers (one byte a register): the command data
' block (BOARD_DATA, 32), the command register (BOARD_COMMAND; writing it runs the command on the
' board's 512 KiB flash) and the response block (BOARD_RESPONSE, 70: 0 command, 1 state 2 = done,
' then the command's answer).
Imports System.Collections.Generic
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public Class DeviceServer

    Public Const BOARD_DATA As Integer = &H7000
    Public Const BOARD_COMMAND As Integer = &H7020
    Public Const BOARD_RESPONSE As Integer = &H7040
    Public Const BOARD_RESPONSE_COUNT As Integer = 70
    Public Const SLAVE_MODEL As Integer = &H7100
    Public Const SLAVE_CTLMD As Integer = &H7140
    Public Const MODEL_INFO As Integer = &HFF00
    Public Const STATE_DONE As Integer = 2

    ' Board commands (part 007's Transact.OpenNetworkBoard).
    Public Enum BoardCommand
        STARTNETWORK = 1
        STARTMODBUS = 2
        INITPROFILE = 3
        RELOAD = 4
        GETINF1 = 5
        GETINF2 = 6
        MODBUS = 7
        CHECKSUM = 8
        WRITE = 9
        CHIPERASE = 10
        READPROFILE = 11
        GETSIZE = 12
    End Enum

    Public Const FLASH_SIZE As Integer = &H80000
    Public Const SHEET_ADDRESS As Integer = &H40000

    Public ReadOnly Property Bank As New RegisterBank
    Public ReadOnly Property Flash As Byte() = New Byte(FLASH_SIZE - 1) {}

    Private _listener As TcpListener
    Private _thread As Thread
    Private _running As Boolean

    Public Sub New()
        For i As Integer = 0 To Flash.Length - 1
            Flash(i) = &HFF
        Next
    End Sub

    ''' <summary>Port the server listens on (after Start).</summary>
    Public ReadOnly Property Port As Integer
        Get
            Return CType(_listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    ''' <summary>Listens on 127.0.0.1:port (0 = any free port) and returns the port.</summary>
    Public Function Start(ByVal port As Integer) As Integer
        _listener = New TcpListener(IPAddress.Loopback, port)
        _listener.Start()
        _running = True
        _thread = New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
        _thread.Start()
        Return Me.Port
    End Function

    Public Sub [Stop]()
        _running = False
        Try
            _listener.Stop()
        Catch
        End Try
    End Sub

    ''' <summary>Reads "register value" lines (decimal or 0x hex, '#' starts a comment).</summary>
    Public Sub LoadRegisters(ByVal path As String)
        For Each line As String In File.ReadAllLines(path)
            Dim text As String = line.Split("#"c)(0).Trim()
            If text.Length = 0 Then Continue For
            Dim parts() As String = text.Split(New Char() {" "c, vbTab, "="c}, StringSplitOptions.RemoveEmptyEntries)
            Bank(ParseNumber(parts(0))) = CUShort(ParseNumber(parts(1)) And &HFFFF)
        Next
    End Sub

    Private Shared Function ParseNumber(ByVal s As String) As Integer
        If s.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then Return Convert.ToInt32(s.Substring(2), 16)
        Return Integer.Parse(s)
    End Function

    Private Sub AcceptLoop()
        While _running
            Dim client As TcpClient
            Try
                client = _listener.AcceptTcpClient()
            Catch
                Exit While
            End Try
            Dim t As New Thread(Sub() Serve(client)) With {.IsBackground = True}
            t.Start()
        End While
    End Sub

    Private Sub Serve(ByVal client As TcpClient)
        Using client
            Dim stream As NetworkStream = client.GetStream()
            Try
                While _running
                    Dim header(5) As Byte
                    If Not ReadExactly(stream, header, 6) Then Exit While
                    Dim length As Integer = header(4) * 256 + header(5)
                    Dim body(length - 1) As Byte
                    If Not ReadExactly(stream, body, length) Then Exit While
                    Dim reply() As Byte = Answer(body)
                    Dim frame(6 + reply.Length - 1) As Byte
                    frame(4) = CByte(reply.Length >> 8)
                    frame(5) = CByte(reply.Length And &HFF)
                    Array.Copy(reply, 0, frame, 6, reply.Length)
                    stream.Write(frame, 0, frame.Length)
                End While
            Catch ex As IOException
            End Try
        End Using
    End Sub

    Private Shared Function ReadExactly(ByVal stream As Stream, ByVal buffer() As Byte, ByVal count As Integer) As Boolean
        Dim got As Integer = 0
        While got < count
            Dim n As Integer = stream.Read(buffer, got, count - got)
            If n <= 0 Then Return False
            got += n
        End While
        Return True
    End Function

    ''' <summary>Reply (unit, FC, payload) to one request body (unit, FC, payload).</summary>
    Public Function Answer(ByVal body() As Byte) As Byte()
        Dim unit As Byte = body(0)
        Dim fc As Byte = body(1)
        Dim reply As New List(Of Byte) From {unit, fc}
        Select Case fc
            Case &H66
                Dim count As Integer = Word(body, 2)
                Dim registers As New List(Of Integer)
                For i As Integer = 0 To count - 1
                    registers.Add(Word(body, 5 + i * 2))
                Next
                reply.Add(CByte(count * 2))
                For Each v As UShort In Bank.Read(registers)
                    reply.Add(CByte(v >> 8))
                    reply.Add(CByte(v And &HFF))
                Next
            Case &H67
                Dim count As Integer = Word(body, 2)
                For i As Integer = 0 To count - 1
                    Dim register As Integer = Word(body, 6 + i * 4)
                    Bank(register) = CUShort(Word(body, 8 + i * 4))
                    If register = BOARD_COMMAND Then RunBoardCommand(Bank(register))
                Next
                reply.Add(CByte(count >> 8))
                reply.Add(CByte(count And &HFF))
            Case &H41
                Dim v As UShort = Bank(MODEL_INFO + Word(body, 2))
                reply.Add(CByte(v >> 8))
                reply.Add(CByte(v And &HFF))
            Case Else
                ' Modbus exception 01: illegal function.
                reply(1) = CByte(fc Or &H80)
                reply.Add(1)
        End Select
        Return reply.ToArray()
    End Function

    Private Shared Function Word(ByVal data() As Byte, ByVal index As Integer) As Integer
        Return data(index) * 256 + data(index + 1)
    End Function

#Region "Open-network board"

    ''' <summary>Runs a board command on the command data block and fills the response block.</summary>
    Public Sub RunBoardCommand(ByVal command As Integer)
        Dim data(31) As Integer
        For i As Integer = 0 To data.Length - 1
            data(i) = Bank(BOARD_DATA + i) And &HFF
        Next
        Dim res(BOARD_RESPONSE_COUNT - 1) As Integer
        res(0) = command
        res(1) = STATE_DONE
        Dim address As Integer = (data(0) << 16) Or (data(1) << 8) Or data(2)
        SyncLock Flash
            Select Case CType(command, BoardCommand)
                Case BoardCommand.GETSIZE
                    Dim size As UInteger = BitConverter.ToUInt32(Flash, SHEET_ADDRESS + 4)
                    PutUInt32(res, 6, size)
                    PutUInt32(res, 10, SHEET_ADDRESS)
                Case BoardCommand.READPROFILE
                    Dim size As Integer = Math.Min(data(3), BOARD_RESPONSE_COUNT - 6)
                    res(5) = size
                    For i As Integer = 0 To size - 1
                        res(6 + i) = Flash((address + i) Mod FLASH_SIZE)
                    Next
                Case BoardCommand.WRITE
                    For i As Integer = 0 To Math.Min(data(3), 28) - 1
                        Flash((address + i) Mod FLASH_SIZE) = CByte(data(4 + i))
                    Next
                    res(6) = 1
                Case BoardCommand.CHIPERASE
                    For i As Integer = 0 To Flash.Length - 1
                        Flash(i) = &HFF
                    Next
                    res(6) = 1
                Case BoardCommand.INITPROFILE
                    ' The factory state: an empty profile sheet (its 8-byte header only).
                    For i As Integer = SHEET_ADDRESS To SHEET_ADDRESS + &HFFFF
                        Flash(i) = &HFF
                    Next
                    BitConverter.GetBytes(8UI).CopyTo(Flash, SHEET_ADDRESS + 4)
                    BitConverter.GetBytes(CUInt((Sum(SHEET_ADDRESS + 4, SHEET_ADDRESS + 8) + 1) And &HFFFFFFFFUL)).CopyTo(Flash, SHEET_ADDRESS)
                    res(6) = 1
                Case BoardCommand.CHECKSUM
                    ' data: 8 block sums (4 bytes each, high byte first); a flag per 64 KiB block.
                    For b As Integer = 0 To 7
                        Dim expected As UInteger = CUInt((CLng(data(b * 4)) << 24) Or (data(b * 4 + 1) << 16) Or (data(b * 4 + 2) << 8) Or data(b * 4 + 3))
                        Dim actual As UInteger = CUInt((Sum(b * &H10000, b * &H10000 + &HFFFF) + 1) And &HFFFFFFFFUL)
                        res(2 + b * 4) = If(expected = actual, 1, 0)
                    Next
                Case BoardCommand.GETINF1, BoardCommand.GETINF2
                    ' Model codes of the slaves: GETINF1 slaves 2-16 at fields 4-33, GETINF2
                    ' slaves 17-32 at fields 2-33.
                    For i As Integer = 0 To 15
                        Dim slave As Integer = If(command = BoardCommand.GETINF1, i + 1, i + 17)
                        If command = BoardCommand.GETINF1 AndAlso i = 0 Then Continue For
                        Dim model As Integer = Bank(SLAVE_MODEL + slave)
                        res(2 + i * 2) = model >> 8
                        res(3 + i * 2) = model And &HFF
                    Next
                Case BoardCommand.MODBUS
                    Dim slave As Integer = data(1)
                    Dim ctlmd As Integer = Bank(SLAVE_CTLMD + slave)
                    res(3) = slave
                    res(6) = ctlmd >> 8
                    res(7) = ctlmd And &HFF
                Case BoardCommand.STARTNETWORK, BoardCommand.STARTMODBUS, BoardCommand.RELOAD
                    res(6) = 1
                Case Else
                    res(1) = 0
            End Select
        End SyncLock
        Dim registers As New List(Of Integer)
        For i As Integer = 0 To res.Length - 1
            registers.Add(BOARD_RESPONSE + i)
        Next
        Bank.Write(registers, res)
    End Sub

    Private Shared Sub PutUInt32(ByVal res() As Integer, ByVal index As Integer, ByVal value As UInteger)
        res(index) = CInt(value >> 24)
        res(index + 1) = CInt((value >> 16) And &HFF)
        res(index + 2) = CInt((value >> 8) And &HFF)
        res(index + 3) = CInt(value And &HFF)
    End Sub

    ''' <summary>Sum of the little-endian 32-bit words from first to last (inclusive).</summary>
    Private Function Sum(ByVal first As Integer, ByVal last As Integer) As Long
        Dim total As Long = 0
        For i As Integer = first To last Step 4
            total = (total + BitConverter.ToUInt32(Flash, i)) And &HFFFFFFFFL
        Next
        Return total
    End Function

#End Region

End Class

Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports System.Threading
Imports jp.co.welbetor.Is.PRFLCNFG
Imports LL50ADevice
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Part 007's Communication class on its own (TCP frames), as MDIParent drives it: a request is
''' queued with setRSCommand and its result comes back through Com_End.
''' </summary>
Public Class FrameTests

    ''' <summary>A Communication on 127.0.0.1:port (Ethernet).</summary>
    Private Shared Function Connect(ByVal port As Integer) As Communication
        ' Builds an Ethernet condition aimed at the loopback address and the given port; every
        ' other field of the condition keeps the value a new CommCondition starts with.
        Dim comm As New Communication()
        Dim condition As New CommCondition()
        condition.Protcol = CommCondition.Protcols.Ethernet
        condition.Ethernet.IPAddress = "127.0.0.1"
        condition.Ethernet.Port = port
        comm.CommCondition = condition
        Return comm
    End Function

    ''' <summary>The request ring is shared by all instances: this one stops polling it.</summary>
    Private Shared Sub StopPolling(ByVal comm As Communication)
        ' The timer field is not public, so it is reached by reflection. Stopping it after each
        ' exchange keeps an instance from one test from taking requests that the next test queues
        ' on the shared ring.
        CType(GetType(Communication).GetField("_BufTimer", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(comm), System.Windows.Forms.Timer).Stop()
    End Sub

    ''' <summary>Listens on a free local port; a thread of its own hands each connection's stream to answer.</summary>
    Private Shared Function Serve(ByVal answer As Action(Of NetworkStream)) As TcpListener
        ' Port 0 lets the system pick a free port, and callers read it back from LocalEndpoint.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim server As New Thread(
            Sub()
                ' The loop ends only when stopping the listener makes AcceptTcpClient throw. The
                ' empty Catch swallows that, and also anything answer throws, so the thread just
                ' ends. Connections are answered one at a time, in the order they are accepted.
                Try
                    While True
                        Using client As TcpClient = listener.AcceptTcpClient()
                            answer(client.GetStream())
                        End Using
                    End While
                Catch ex As Exception
                End Try
            End Sub) With {.IsBackground = True}
        ' As a background thread, it cannot keep the test process alive if the listener is never
        ' stopped.
        server.Start()
        Return listener
    End Function

    ''' <summary>Sends one request to 127.0.0.1:port and pumps messages until Com_End.</summary>
    Private Shared Function Exchange(ByVal port As Integer, ByVal request As IMDIParent.uCommRequest) As IMDIParent.uCommReceive
        Dim comm As Communication = Connect(port)
        Dim result As IMDIParent.uCommReceive = Nothing
        Dim done As Boolean = False
        ' The handler keeps the reply it is given and sets done, which ends the pumping loop
        ' below.
        AddHandler comm.Com_End, Sub(r)
                                     result = r
                                     done = True
                                 End Sub
        ' setRSCommand is not public. It is called with the request and 0, and the test needs True
        ' back before it waits.
        Dim setCommand As MethodInfo = GetType(Communication).GetMethod("setRSCommand", BindingFlags.Instance Or BindingFlags.NonPublic)
        Assert.True(CBool(setCommand.Invoke(comm, New Object() {request, 0})))
        ' The request ring is polled by a Windows Forms timer, so nothing happens unless messages
        ' are pumped with DoEvents. If no reply comes within 20 seconds, done stays False and the
        ' assert below fails instead of hanging the run.
        Dim deadline As DateTime = Now.AddSeconds(20)
        While Not done AndAlso Now < deadline
            Application.DoEvents()
            Thread.Sleep(5)
        End While
        ' Polling stops before the assert, so a failed exchange leaves no live timer behind.
        StopPolling(comm)
        Assert.True(done, "no Com_End")
        Return result
    End Function

    ''' <summary>
    ''' lDataCnt is taken from the array, so the count and the register list cannot disagree. The
    ''' timeout goes into TimeOutVal and is 0 unless given.
    ''' </summary>
    Private Shared Function ReadRequest(ByVal registers As IEnumerable(Of Integer), Optional ByVal timeout As Integer = 0) As IMDIParent.uCommRequest
        Dim request As New IMDIParent.uCommRequest
        request.SourceId = 0
        request.FuncCode = IMDIParent.CommFuncCode.SGET_RANDOM
        request.TimeOutVal = timeout
        request.uDRRead.lDRNo = registers.ToArray()
        request.uDRRead.lDataCnt = request.uDRRead.lDRNo.Length
        Return request
    End Function

    <Fact>
    Public Sub ReadList_OverSeveralFrames_ReturnsEveryStoredValue()
        Dim device As New DeviceServer()
        Dim port As Integer = device.Start(0)
        Try
            ' 128 registers go out as 100 + 28; the stored values are 1000 + register.
            Dim registers As New List(Of Integer)
            For r As Integer = 300 To 427
                device.Bank(r) = CUShort(1000 + r)
                registers.Add(r)
            Next
            ' &HFFFE in a 16-bit register comes back as -2, so values are read as signed. From
            ' index 1 on, index i holds register 300 + i; for example, index 1 is 1301.
            device.Bank(300) = &HFFFE   ' read back signed
            Dim reply As IMDIParent.uCommReceive = Exchange(port, ReadRequest(registers))
            Assert.Equal(IMDIParent.RSSEQ_ERR.ERR_NOTHING, reply.Errcd)
            ' Both frames are joined into one reply of 128 values, in register order.
            Assert.Equal(128, reply.lDataCnt)
            Assert.Equal(-2, reply.DRRecvData(0))
            For i As Integer = 1 To 127
                Assert.Equal(1000 + 300 + i, reply.DRRecvData(i))
            Next
        Finally
            device.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub WriteList_And_ModelInfo_ReachTheDevice()
        Dim device As New DeviceServer()
        Dim port As Integer = device.Start(0)
        Try
            Dim write As New IMDIParent.uCommRequest
            write.FuncCode = IMDIParent.CommFuncCode.SSET_RANDOM
            write.uDRWrite.lDRNo = New Integer() {500, 501}
            write.uDRWrite.lDataCnt = 2
            ' Two registers take four bytes, low byte first: 34 12 gives &H1234 for register 500,
            ' and FF 00 gives &HFF for 501.
            write.uDRWrite.byteDRData = New Byte() {&H34, &H12, &HFF, &H0}   ' low byte first
            Dim reply As IMDIParent.uCommReceive = Exchange(port, write)
            Assert.Equal(IMDIParent.RSSEQ_ERR.ERR_NOTHING, reply.Errcd)
            Assert.Equal(&H1234US, device.Bank(500))
            Assert.Equal(&HFFUS, device.Bank(501))

            ' This request has no register list, and the check expects the value stored one
            ' register after MODEL_INFO as the first value received.
            device.Bank(DeviceServer.MODEL_INFO + 1) = &H5551
            Dim info As New IMDIParent.uCommRequest
            info.FuncCode = IMDIParent.CommFuncCode.MODELINFO_INF
            reply = Exchange(port, info)
            Assert.Equal(&H5551, reply.DRRecvData(0))
        Finally
            device.Stop()
        End Try
    End Sub

    ''' <summary>A reply that comes in two pieces is gathered; one that stays short, or keeps giving the wrong count, is not taken.</summary>
    <Fact>
    Public Sub Reply_InPieces_IsGathered_ShortReply_TimesOut()
        ' The server thread reads these flags on each connection, and the test sets them before
        ' each exchange so each exchange meets a different reply.
        Dim shortReply As Boolean = False
        Dim wrongCount As Boolean = False
        Dim listener As TcpListener = Serve(
            Sub(s)
                Dim request(255) As Byte
                ' The contents of the request are not checked; a single read is taken as the whole
                ' request.
                s.Read(request, 0, request.Length)
                ' read reply for two registers: 00 00 00 00 00 07 01 66 04 12 34 56 78
                Dim reply() As Byte = {0, 0, 0, 0, 0, 7, 1, &H66, 4, &H12, &H34, &H56, &H78}
                ' a whole reply of one register, to each request on the connection
                Do While wrongCount
                    ' With wrongCount set, each request on this connection gets a complete reply
                    ' of one register (5 bytes after the length byte, 2 data bytes) instead of
                    ' two. A request sent again on the same connection gets the same reply. The
                    ' loop ends when the client closes and Read returns 0.
                    s.Write({0, 0, 0, 0, 0, 5, 1, &H66, 2, &H12, &H34}, 0, 11)
                    If s.Read(request, 0, request.Length) = 0 Then Exit Do
                Loop
                If shortReply Then
                    ' Only 10 of the 13 bytes are sent, and the wait below lasts 300 ms against a
                    ' 200 ms timeout, so the reply stays short past the deadline.
                    s.Write(reply, 0, 10)
                Else
                    ' 8 bytes are sent, then the last 5 after 100 ms, well inside the 1000 ms
                    ' timeout, so the client must join both pieces into one reply.
                    s.Write(reply, 0, 8)
                    s.Flush()
                    Thread.Sleep(100)
                    s.Write(reply, 8, reply.Length - 8)
                End If
                ' The connection stays open for 300 ms, so the client meets silence rather than a
                ' closed socket.
                Thread.Sleep(300)
            End Sub)
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        Try
            Dim reply As IMDIParent.uCommReceive = Exchange(port, ReadRequest({10, 11}, 1000))
            Assert.Equal(IMDIParent.RSSEQ_ERR.ERR_NOTHING, reply.Errcd)
            ' The data bytes are read high byte first: 12 34 and 56 78 give &H1234 and &H5678, the
            ' reverse of the byte order the write test sends.
            Assert.Equal(New Integer() {&H1234, &H5678}, reply.DRRecvData)

            shortReply = True
            reply = Exchange(port, ReadRequest({10, 11}, 200))
            Assert.NotEqual(IMDIParent.RSSEQ_ERR.ERR_NOTHING, reply.Errcd)

            shortReply = False
            wrongCount = True
            reply = Exchange(port, ReadRequest({10, 11}, 200))
            Assert.NotEqual(IMDIParent.RSSEQ_ERR.ERR_NOTHING, reply.Errcd)
        Finally
            listener.Stop()
        End Try
    End Sub

    ''' <summary>A stop asked for a request that waits behind another stops that request when its turn comes.</summary>
    <Fact>
    Public Sub StopRequest_ForAQueuedRequest_StopsItWhenItRuns()
        Dim listener As TcpListener = Serve(
            Sub(s)
                Dim request(255) As Byte
                ' Each request is answered 300 ms after it arrives, which leaves time to queue the
                ' stop while request 1 is still waiting for its reply.
                While s.Read(request, 0, request.Length) > 0
                    Thread.Sleep(300)
                    s.Write({0, 0, 0, 0, 0, 7, 1, &H66, 4, &H12, &H34, &H56, &H78}, 0, 13)
                End While
            End Sub)
        Dim comm As Communication = Connect(CType(listener.LocalEndpoint, IPEndPoint).Port)
        Dim results As New Dictionary(Of Integer, IMDIParent.RSSEQ_ERR)
        ' Results are keyed by SourceId, so each request's outcome is checked by its id.
        AddHandler comm.Com_End, Sub(r) results(r.SourceId) = r.Errcd
        Dim setCommand As MethodInfo = GetType(Communication).GetMethod("setRSCommand", BindingFlags.Instance Or BindingFlags.NonPublic)
        Try
            For Each id As Integer In {1, 2}
                Dim request As IMDIParent.uCommRequest = ReadRequest({10, 11}, 2000)
                request.SourceId = id
                Assert.True(CBool(setCommand.Invoke(comm, New Object() {request, 0})))
            Next
            ' SourceId 2 names the request queued second. What setRSCommand returns for the stop
            ' is not checked.
            Dim [stop] As New IMDIParent.uCommRequest With {.SourceId = 2, .FuncCode = IMDIParent.CommFuncCode.COMSTOP}
            setCommand.Invoke(comm, New Object() {[stop], 0})
            Dim deadline As DateTime = Now.AddSeconds(10)
            While results.Count < 2 AndAlso Now < deadline
                Application.DoEvents()
                Thread.Sleep(5)
            End While
            Assert.Equal(IMDIParent.RSSEQ_ERR.ERR_NOTHING, results(1))
            Assert.Equal(IMDIParent.RSSEQ_ERR.STOP_REQUEST, results(2))
        Finally
            StopPolling(comm)
            listener.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub NoDevice_ReportsAnError()
        ' A port that was free a moment ago is bound and then released, so the connect finds
        ' nothing there. The reply must carry an error and no data array.
        Dim listener As New TcpListener(IPAddress.Loopback, 0)
        listener.Start()
        Dim port As Integer = CType(listener.LocalEndpoint, IPEndPoint).Port
        listener.Stop()   ' nothing listens there any more
        Dim reply As IMDIParent.uCommReceive = Exchange(port, ReadRequest({10}, 300))
        Assert.NotEqual(IMDIParent.RSSEQ_ERR.ERR_NOTHING, reply.Errcd)
        Assert.Null(reply.DRRecvData)
    End Sub

End Class

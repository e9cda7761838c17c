' Queues read, write and model-information requests and runs them one at a time over either a TCP
' socket or a serial port, reporting each result through the Com_End event. setRSCommand writes
' requests into a shared 100-slot ring under a lock. A 10 ms Windows Forms timer (BufTimerTick)
' loads the slot at nSendIndex into CommSeq with msub_CheckRSBuff and starts the BackgroundWorker
' whenever it is idle. DoWork opens the link, then builds, sends and parses one chunk at a time
' (mfnc_sMakeCommand, the Send_ methods, SetCommReceive) until every requested item is done, and
' its Finally frees the slot through SendEnd_Init. The worker thread, the timeout timer's thread
' and the UI-thread timer all share CommSeq, RSData and CommReceive, and CommSeq.nSeqNum is the
' value they use to signal one another.
Imports System.ComponentModel
Imports System.IO
Imports System.IO.Ports
Imports System.Net
Imports System.Net.Sockets

Imports System.Threading
Imports System.Timers
Imports Timer = System.Windows.Forms.Timer

Public Class Communication


  ''' <summary>
  ''' 通信ログファイル名
  ''' </summary>
  Private Const COMM_LOGFILENAME As String = "LLCom_@DATETIME@.Log"

  ''' <summary>
  ''' Windows Forms timer that raises BufTimerTick on the thread that created this object; that tick
  ''' polls the queue and starts the worker.
  ''' </summary>
  Private _BufTimer As Timer
  ''' <summary>
  ''' One-shot timer armed after each send; when it fires, TimeoutTick sets nSeqNum to
  ''' RSSEQ_TIMEOUT, which the receive loops check.
  ''' </summary>
  Private _TimeoutTimer As System.Timers.Timer
  Private _TimeoutTime As DateTime
  ''' <summary>
  ''' Restarted by every DataReceived event and stopped by its own Elapsed, so it runs only while
  ''' bytes keep arriving within Interval ms of each other; msub_CheckRSBuff sets that interval for
  ''' each request.
  ''' </summary>
  Private SerialTimer As System.Timers.Timer

  Friend Enum DREGMode
    HL
    LH
  End Enum

  Private _DREG As DREGMode

  ''' <summary>
  ''' Includes the request the worker is currently running, because nCount goes down only in
  ''' SendEnd_Init after a request has finished.
  ''' </summary>
  Public ReadOnly Property CommandBuffercount() As Integer
    Get
      Return RSCommand.nCount
    End Get
  End Property

  Private Property DREG() As DREGMode
    Get
      Return _DREG
    End Get
    Set(ByVal value As DREGMode)
      _DREG = value

    End Set
  End Property

  ''' <summary>
  ''' Every call to mfnc_bPutCommunicationLog in this class sits behind this flag, so nothing is
  ''' written while it is False, which is how the constructor leaves it.
  ''' </summary>
  Friend Property IsWriteLog() As Boolean
    Get
      Return _IsWriteLog
    End Get
    Set(ByVal value As Boolean)
      _IsWriteLog = value
    End Set
  End Property

  ''' <summary>
  ''' Created with progress reports and cancellation enabled; BufTimerTick starts it and cancels it.
  ''' </summary>
  Private WithEvents backgroundWorker1 As BackgroundWorker
  Private WithEvents SerialPort As SerialPort
  ''' <summary>
  ''' mfnc_ModbusConnect replaces this socket with a new one for each request, and DoWork's Finally
  ''' closes it.
  ''' </summary>
  Dim tSocket As Net.Sockets.Socket

#Region " 通信終了・タイムオーバーイベント "

  ''' <summary>
  ''' Raised from RunWorkerCompleted once per request, whether it finished, failed, was skipped or
  ''' was stopped, and it carries that request's result-pool entry.
  ''' </summary>
  Public Event Com_End(ByVal CommReceive As IMDIParent.uCommReceive)

#End Region


  ''' <summary>
  ''' 通信シーケンス定数.
  ''' </summary>
  Const RSSEQ_IDOLE As Integer = 0
  ''' <summary>
  ''' Values of CommSeq.nSeqNum: RSSEQ_SEND is set before each send, the receive code moves it to
  ''' RECIVING and then to RECIVED or ERR_RCV, and TimeoutTick sets RSSEQ_TIMEOUT from the timer
  ''' thread.
  ''' </summary>
  Const RSSEQ_SEND As Integer = 2
  Const RSSEQ_RECIVING As Integer = 3
  Const RSSEQ_RECIVED As Integer = 4
  Const RSSEQ_ERR_RCV As Integer = 98
  ''' <summary>
  ''' The value 99 is also the last slot index of the 100-entry request ring, and the constructor,
  ''' setRSCommand and SendEnd_Init use it as their loop bound and wrap point.
  ''' </summary>
  Const RSSEQ_TIMEOUT As Integer = 99

  ''' <summary>
  ''' 通信リトライ回数.
  ''' </summary>
  Const RSSEQ_RETRYMAX As Integer = 3

  ''' <summary>
  ''' 通信バッファサイズ.
  ''' </summary>
  Const BufferCount As Integer = 1024

  ''' <summary>
  ''' 通信ログ用定数.
  ''' </summary>
  '接続
  Const COMMLOG_CONNECT_ET As Integer = 10
  ''' <summary>
  ''' Mode numbers for mfnc_bPutCommunicationLog, which maps each to one of the header strings
  ''' below; the value 10 is also used as the queue-polling timer interval in the constructor.
  ''' </summary>
  Const COMMLOG_CLOSE_ET As Integer = 12
  Const COMMLOG_SEND_ET As Integer = 13
  Const COMMLOG_RECV_ET As Integer = 14
  Const COMMLOG_ERR_ET As Integer = 20
  Const COMMLOG_ABORT As Integer = 30

  '送受・エラー
  Const COMMLOG_SEND_RS As Integer = 0
  Const COMMLOG_RECV_RS As Integer = 1
  Const COMMLOG_ERR_RS As Integer = 2
  Const COMMLOG_TIMEOUT As Integer = 3

  'RS232CPortOpen
  Const COMMLOG_PORTOPEN_RS As Integer = 5
  Const COMMLOG_PORTCLOSE_RS As Integer = 6

  ''' <summary>
  ''' Modes for the entries written when COMREMOVE marks requests and when the worker skips a marked
  ''' request.
  ''' </summary>
  Const COMMLOG_REQ_REMOVE As Integer = 7
  Const COMMLOG_REQ_SKIP As Integer = 8

  '接続
  Const COMMLOG_HEADER_CONNECT_ET As String = "TCP CONECT"
  ''' <summary>
  ''' Fixed-width texts written into the third comma-separated column of each log line.
  ''' </summary>
  Const COMMLOG_HEADER_CLOSE_ET As String = "TCP  CLOSE"
  Const COMMLOG_HEADER_SEND_ET As String = "SEND ET >>"
  Const COMMLOG_HEADER_RECV_ET As String = "RECV ET <<"
  Const COMMLOG_HEADER_ERROR_ET As String = "ERR  ETHER"
  Const COMMLOG_HEADER_ABORT As String = "ABORT EXIT"


  Const COMMLOG_HEADER_REQRMV As String = "SKIP REQST"
  Const COMMLOG_HEADER_SKIP As String = "SKIPPED COMM"

  '送受・エラー
  Const COMMLOG_HEADER_SEND_RS As String = "SEND RS >>"
  Const COMMLOG_HEADER_RECV_RS As String = "RECV RS <<"

  'RS232CPort
  Const RS232LOG_PORTOPENHEADER As String = "PORT  OPEN"
  Const RS232LOG_PORTCLOSEHEADER As String = "PORT CLOSE"

  'エラーフレーム
  Const COMMLOG_HEADER_ERR_FRAME As String = "ERR  FRAME"
  Const COMMLOG_HEADER_ERR_OVERRUN As String = "ERROVERRUN"
  Const COMMLOG_HEADER_ERR_RXOVER As String = "ERR RXOVER"
  Const COMMLOG_HEADER_ERR_PARITY As String = "ERR PARITY"
  Const COMMLOG_HEADER_ERR_FULL As String = "ERR TXFULL"

  'タイムアウト
  Const COMMLOG_HEADER_TIMEOUT As String = "TIME   OUT"

  ''' <summary>
  ''' メッセージログフレーム.
  ''' </summary>
  Dim gsMessageLogFrame As String

  ''' <summary>
  ''' 通信タイムアウト値.
  ''' </summary>
  Const COMM_TIME_OUT As Integer = 10000

  Const RANDOM_READ_MAX As Integer = 100
  Const RANDOM_WRITE_MAX As Integer = 50

  Const SERIAL_READ_MAX As Integer = 100
  Const SERIAL_WRITE_MAX As Integer = 50

  Private _commCondition As CommCondition

  ''' <summary>
  ''' Read when a request starts, connects, builds its header and is received, so its Protcol value
  ''' at that time decides whether the socket or the serial port is used.
  ''' </summary>
  Public Property CommCondition As CommCondition
    Get
      Return _commCondition
    End Get
    Set(value As CommCondition)
      _commCondition = value
    End Set
  End Property

  ''' <summary>
  ''' bCommunication is set True when msub_CheckRSBuff loads a request and set back to False only by
  ''' SendEnd_StopCheck; BufTimerTick looks for stop flags only while it is True.
  ''' </summary>
  Private Structure uCommStatus
    '        /* 最上位構造体    */

    Friend bCommunication As Boolean
    Friend bCancelCommunication As Boolean
  End Structure

  Private CommStatus As uCommStatus


  Const RS232STATUS_COMMUNICATING As Boolean = True
  Const RS232STATUS_NOTCOMMUNICATE As Boolean = False


  Dim _IsWriteLog As Boolean

  ''' <summary>
  ''' 通信ログ構造体.
  ''' </summary>
  Private Structure uCommLog
    '/* 最上位構造体    */

    Friend sDateTime As String
    Friend sPath As String
    Friend sHeader As String
    Friend sFrame As String
  End Structure

  Dim CommLog As uCommLog

  ''' <summary>
  ''' Working result for the current request; it is stored into the pool after each good chunk,
  ''' after a final failure and after a stop.
  ''' </summary>
  Dim CommReceive As IMDIParent.uCommReceive

  Const COMMRECEIVE_POOL_MAX As Integer = 50
  ''' <summary>
  ''' Ring of 50 results; CommReceive_Pool_index moves on only in RunWorkerCompleted, so a request's
  ''' progress reports and its Com_End all refer to the same entry.
  ''' </summary>
  Dim CommReceive_Pool(COMMRECEIVE_POOL_MAX - 1) As IMDIParent.uCommReceive
  Dim CommReceive_Pool_index As Integer

  Const RSREQUEST_MAX As Integer = 100

  Const RSDATA_MAX As Integer = 500

  ''' <summary>
  ''' Command and StopRequest are parallel 100-slot arrays; nSetIndex is the next slot to fill,
  ''' nSendIndex the slot being run or run next, and nCount the number of filled slots; both indexes
  ''' wrap from 99 to 0.
  ''' </summary>
  Private Structure uRSCommand

    Friend Command() As IMDIParent.uCommRequest
    Friend StopRequest() As Boolean
    Friend nSetIndex As Integer
    Friend nSendIndex As Integer
    Friend nCount As Integer
  End Structure

  ''' <summary>
  ''' Shared, so every instance of this class feeds and drains one queue, and all of them use the
  ''' single shared lock object for it.
  ''' </summary>
  Private Shared RSCommand As uRSCommand
  ''' <summary>Guards RSCommand between setRSCommand on the UI thread and SendEnd_Init on the worker.</summary>
  Private Shared ReadOnly syncLockObject As New System.Object

  ''' <summary>
  ''' Buffers of the chunk in flight: lReqDataCnt is that chunk's item count and lRecvByte the reply
  ''' bytes held in byteRecvData; mfnc_bPutCommunicationLog clears the log strings after each write.
  ''' </summary>
  Private Structure uRSData


    Friend byteSendData() As Byte
    ''' <summary>
    ''' 送信データインデックス.
    ''' </summary>
    Friend byteSendDataCnt As Integer
    Friend lReqDataCnt As Integer
    Friend byteRecvData() As Byte

    ''' <summary>
    ''' 受信データインデックス.
    ''' </summary>
    Friend lRecvByte As Integer
    Friend sSendDataLog As String
    Friend sRecvDataLog As String
    Friend sErrCode() As String
    Friend ReceivedTime As DateTime
  End Structure

  Dim RSData As uRSData

  ''' <summary>
  ''' Length of the TCP reply prefix: mfnc_bETReciveCheck needs at least this many bytes before it
  ''' reads the length field at offsets 4 and 5, and the length counts only the bytes after it.
  ''' </summary>
  Const Ether_MBPA_Byte_Count As Integer = 6  '固定は6
  ''' <summary>
  ''' 通信シーケンス構造体.
  ''' </summary>
  Private Structure uCommSeq
    ''' <summary>
    ''' Loaded by msub_CheckRSBuff; lSendTotalDataCnt counts items already confirmed and
    ''' lReqTotalDataCnt the total, so DoWork sends chunks while the first is below the second, and
    ''' nRetryCount counts sends of the current chunk against RetryMax.
    ''' </summary>
    Friend SourceId As Integer
    Friend SourceId_Kbn As Integer
    Friend FuncCode As IMDIParent.CommFuncCode
    Friend nSeqNum As Integer
    Friend nRetryCount As Integer
    Friend RetryMax As Integer
    Friend nCommandNo As Integer
    Friend lErrCode As Integer
    Friend nWriteCount As Integer
    Friend TimeOutVal As Integer
    Friend lSendTotalDataCnt As Integer
    Friend lReqTotalDataCnt As Integer
    Friend CommRequest As IMDIParent.uCommRequest
  End Structure

  ''' <summary>
  ''' 通信シーケンス.
  ''' </summary>
  Dim CommSeq As uCommSeq


  ''' <summary>
  ''' Builds the serial port object, the worker, the empty request ring and the three timers; any
  ''' exception is caught and dropped, leaving the object partly set up.
  ''' </summary>
  Public Sub New()

    Try


      _IsWriteLog = False


      ' 通信用初期化
      Me.SerialPort = New SerialPort

      backgroundWorker1 = New BackgroundWorker
      backgroundWorker1.WorkerReportsProgress = True
      backgroundWorker1.WorkerSupportsCancellation = True


      ' Each slot starts with SourceId Integer.MinValue and FuncCode NONE, the same empty marks
      ' SendEnd_Init writes back when it frees a slot; the loop bound RSSEQ_TIMEOUT (99) is the
      ' last index of these 100-element arrays.
      ReDim RSCommand.Command(RSREQUEST_MAX - 1)
      ReDim RSCommand.StopRequest(RSREQUEST_MAX - 1)
      For i As Integer = 0 To RSSEQ_TIMEOUT
        RSCommand.Command(i).SourceId = Integer.MinValue
        RSCommand.Command(i).SourceId_Kbn = Integer.MinValue
        RSCommand.Command(i).FuncCode = IMDIParent.CommFuncCode.NONE
        RSCommand.StopRequest(i) = False
      Next

      ReDim RSCommand.StopRequest(RSREQUEST_MAX - 1)

      ' 1024-byte buffers; msub_SetRSCommand later replaces byteSendData with each built frame,
      ' and byteRecvData is reallocated before each try.
      ReDim RSData.byteSendData(BufferCount - 1)
      ReDim RSData.byteRecvData(BufferCount - 1)

      ' Two error-text slots; SetCommReceive copies element 0 into the result's sErrMsg.
      ReDim RSData.sErrCode(1)

      RSCommand.nCount = 0
      RSCommand.nSendIndex = 0
      RSCommand.nSetIndex = 0


      _DREG = DREGMode.HL


      '===================
      '通信データセット監視
      '===================
      SerialTimer = New System.Timers.Timer
      AddHandler SerialTimer.Elapsed, AddressOf SerialTimerElapsed
      SerialTimer.Enabled = False
      ' 100 ms of silence by default, with AutoReset False so each restart gives at most one
      ' Elapsed.
      SerialTimer.Interval = 100
      SerialTimer.AutoReset = False
      SerialTimer.Stop()


      '===================
      '通信データセット監視
      '===================
      _BufTimer = New Timer
      AddHandler _BufTimer.Tick, AddressOf BufTimerTick
      ' Interval of 10 ms taken from COMMLOG_CONNECT_ET's value, so the queue is checked about 100
      ' times a second.
      _BufTimer.Interval = COMMLOG_CONNECT_ET
      _BufTimer.Enabled = True
      _BufTimer.Start()

      '===================
      'タイムオーバーセット
      '===================
      _TimeoutTimer = New System.Timers.Timer
      ' AutoReset False makes each TimeoutTimer_Start produce one TimeoutTick unless it is stopped
      ' first; Elapsed runs on a thread-pool thread, not on the worker.
      AddHandler _TimeoutTimer.Elapsed, AddressOf TimeoutTick
      ' Handle the Elapsed event.
      _TimeoutTimer.AutoReset = False
      _TimeoutTimer.Enabled = True
      ' Enable it.
      _TimeoutTimer.Stop()


    Catch uaex As UnauthorizedAccessException
      ' Exceptions during setup are turned into strings and discarded.
      Dim t As String = uaex.ToString
    Catch ex As Exception
      Dim t As String = ex.ToString
    End Try


  End Sub

  ''' <summary>
  ''' Under the shared lock it does one of three things: COMREMOVE marks matching queued requests
  ''' for skipping and returns True even with a full queue; COMSTOP flags a queued slot to stop; any
  ''' other code is copied into slot nSetIndex. BuffSetPoint receives the slot written, or the
  ''' current nSetIndex for the other two kinds, and stays -1 only when a full queue refuses the
  ''' call.
  ''' </summary>
  Friend Function setRSCommand(ByVal CommRequest As IMDIParent.uCommRequest, ByRef BuffSetPoint As Integer) As Boolean

    ' 通信要求をセット中に通信スレッドが働くと問題となる。
    ' そこでSyncLockを用いて排他処理を行う.
    Dim bResult As Boolean = True

    BuffSetPoint = -1

    SyncLock syncLockObject

      If CommRequest.FuncCode = IMDIParent.CommFuncCode.COMREMOVE Then '通信要求キャンセルコマンド
        Dim SkipNum As Integer = 0
        For index As Integer = 0 To RSSEQ_TIMEOUT
          ' Only slots still holding a request (FuncCode not NONE) with priority 0 and the same
          ' SourceId are marked; the worker checks the mark only when it starts a slot, so a
          ' request already running carries on.
          If CommRequest.SourceId = RSCommand.Command(index).SourceId And Not (RSCommand.Command(index).FuncCode = IMDIParent.CommFuncCode.NONE) And RSCommand.Command(index).priority = 0 Then
            RSCommand.Command(index).removeRequest = True
            SkipNum += 1
          End If
        Next

        If _IsWriteLog Then
          RSData.sRecvDataLog = String.Empty
          mfnc_bPutCommunicationLog(COMMLOG_REQ_REMOVE, SkipNum.ToString & " requests were processed. SourceId = " & CommRequest.SourceId.ToString)
        End If

        BuffSetPoint = RSCommand.nSetIndex
        Return True
      End If


      '通信要求エントリがいっぱいならSetRsCommand関数の呼び出し元にreturn
      If RSCommand.nCount >= RSREQUEST_MAX Then
        ' All 100 slots are in use; the caller gets False with BuffSetPoint -1 and can try again
        ' once SendEnd_Init frees a slot.
        Return False
      Else

        BuffSetPoint = RSCommand.nSetIndex 'リクエストしたIDに対して処理が終下でもリクエストしたインデックスを返す。
        ' COMSTOP sets StopRequest on the first slot whose SourceId matches, and BufTimerTick acts
        ' on it when that slot is at nSendIndex; the function returns False whether or not a slot
        ' matched.
        If CommRequest.FuncCode = IMDIParent.CommFuncCode.COMSTOP Then

          For idx As Integer = 0 To RSSEQ_TIMEOUT
            If CommRequest.SourceId = RSCommand.Command(idx).SourceId Then
              RSCommand.StopRequest(idx) = True
              bResult = False
              Exit For
            End If
          Next

          If bResult = False Then

          Else
            Return False
          End If


        Else
          RSCommand.Command(RSCommand.nSetIndex).SourceId = CommRequest.SourceId
          RSCommand.Command(RSCommand.nSetIndex).SourceId_Kbn = CommRequest.SourceId_Kbn
          RSCommand.Command(RSCommand.nSetIndex).Address = CommRequest.Address
          RSCommand.Command(RSCommand.nSetIndex).FuncCode = CommRequest.FuncCode
          RSCommand.Command(RSCommand.nSetIndex).TimeOutVal = CommRequest.TimeOutVal
          RSCommand.Command(RSCommand.nSetIndex).removeRequest = CommRequest.removeRequest


          RSCommand.Command(RSCommand.nSetIndex).OpenNetworkBoardCommand = CommRequest.OpenNetworkBoardCommand
          RSCommand.Command(RSCommand.nSetIndex).OpenNetworkBoardSeq = CommRequest.OpenNetworkBoardSeq

          ' The DR number arrays are reallocated at lDataCnt entries and copied, so the slot holds
          ' its own arrays rather than the caller's.
          If CommRequest.FuncCode = IMDIParent.CommFuncCode.SGET_RANDOM Then

            RSCommand.Command(RSCommand.nSetIndex).uDRRead.lDataCnt = CommRequest.uDRRead.lDataCnt
            RSCommand.Command(RSCommand.nSetIndex).uDRRead.RetryMax = CommRequest.uDRRead.RetryMax
            ReDim RSCommand.Command(RSCommand.nSetIndex).uDRRead.lDRNo(CommRequest.uDRRead.lDataCnt - 1)
            Array.Copy(CommRequest.uDRRead.lDRNo, RSCommand.Command(RSCommand.nSetIndex).uDRRead.lDRNo, CommRequest.uDRRead.lDataCnt)

          ElseIf CommRequest.FuncCode = IMDIParent.CommFuncCode.SSET_RANDOM Then

            RSCommand.Command(RSCommand.nSetIndex).uDRWrite.lDataCnt = CommRequest.uDRWrite.lDataCnt
            RSCommand.Command(RSCommand.nSetIndex).uDRWrite.RetryMax = CommRequest.uDRWrite.RetryMax
            ReDim RSCommand.Command(RSCommand.nSetIndex).uDRWrite.lDRNo(CommRequest.uDRWrite.lDataCnt - 1)
            ' byteDRData is copied at its full length; Make_SSET_RANDOM reads it as two bytes per
            ' item, low byte first.
            ReDim RSCommand.Command(RSCommand.nSetIndex).uDRWrite.byteDRData(CommRequest.uDRWrite.byteDRData.Length - 1)
            Array.Copy(CommRequest.uDRWrite.lDRNo, RSCommand.Command(RSCommand.nSetIndex).uDRWrite.lDRNo, CommRequest.uDRWrite.lDataCnt)
            Array.Copy(CommRequest.uDRWrite.byteDRData, RSCommand.Command(RSCommand.nSetIndex).uDRWrite.byteDRData, CommRequest.uDRWrite.byteDRData.Length)

          End If


          BuffSetPoint = RSCommand.nSetIndex 'クリティカルセクション内につないだインデックスを返す。
          RSCommand.nSetIndex = RSCommand.nSetIndex + 1
          ' Wrap after the last slot: an nSetIndex of 99 becomes 100 and is reset to 0.
          If RSCommand.nSetIndex > RSSEQ_TIMEOUT Then
            RSCommand.nSetIndex = 0
          End If
          bResult = True

          ' nCount is the number of filled slots; SendEnd_Init decreases it under the same lock.
          RSCommand.nCount = RSCommand.nCount + 1

        End If

      End If

    End SyncLock


    Return bResult

  End Function


#Region "バックグラウンドワーカー"


  ''' <summary>
  '''     通信バックグラウンドプロセス.
  ''' </summary>
  Private Sub backgroundWorker1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles backgroundWorker1.DoWork
    ' Runs the request msub_CheckRSBuff loaded into CommSeq. A request marked for removal is
    ' answered with SKIPREQUEST without touching the link; otherwise the link is opened and each
    ' chunk is built, sent, resent until RSSEQ_RECIVED or the retry limit, and parsed by
    ' SetCommReceive. Every exit, including Exit Sub and exceptions, passes through Finally, which
    ' closes the socket and frees the slot, so nSendIndex has already moved on when
    ' RunWorkerCompleted runs.
    Try

      CommSeq.nRetryCount = 0
      Call mfnc_bInitializeCommunicationLog()


      ' priority must be 0, the same rule setRSCommand uses when it marks slots for removal.
      If CommSeq.CommRequest.removeRequest And CommSeq.CommRequest.priority = 0 Then
        With CommReceive_Pool(CommReceive_Pool_index)
          .Errcd = IMDIParent.RSSEQ_ERR.SKIPREQUEST
          .sErrMsg = String.Empty
          .SourceId = CommSeq.SourceId
          .SourceId_Kbn = CommSeq.SourceId_Kbn
          .FuncCode = CommSeq.FuncCode
          .ReceivedTime = Now

          RSData.lRecvByte = 0

          If _IsWriteLog Then
            RSData.sRecvDataLog = String.Empty
            mfnc_bPutCommunicationLog(COMMLOG_REQ_SKIP, "SourceId = " & CommSeq.SourceId.ToString)
          End If

        End With

        Exit Sub
      End If

      '===================
      '通信ポートオープン
      '===================
      If OpenConnect() = False Then
        ' OpenConnect has already put an error result with code 4 into the pool entry that Com_End
        ' will carry.
        Exit Sub
      End If


      ' A finished chunk is reported at the top of the next outer pass, so the last chunk's result
      ' goes out only through Com_End and never through ReportProgress.
      Dim isRreadyToReport As Boolean = False


      Do

        If isRreadyToReport Then
          backgroundWorker1.ReportProgress(CommReceive_Pool_index)
          isRreadyToReport = False
        End If

        '============================
        'バッファ選択
        '============================
        Call mfnc_sMakeCommand()


        '============================
        '通信中止要求をチェックします。
        '============================
        If backgroundWorker1.CancellationPending Then
          ' Setting e.Cancel makes RunWorkerCompleted see Cancelled and overwrite the pool entry
          ' with a STOP_REQUEST result.
          e.Cancel = True
          Exit Sub
        End If


        ' One send per pass: mfnc_bCheckRetryCount counts the pass and clears the receive state,
        ' so with RetryMax 3 the fourth pass ends the request. Only a complete reply that passed
        ' the CRC or length check leaves RSSEQ_RECIVED; a timeout, CRC error or failed send leaves
        ' another state and the loop sends again.
        Do

          '===================
          'リトライ回数チェック
          '===================

          If mfnc_bCheckRetryCount() = True Then

            CommSeq.nSeqNum = RSSEQ_SEND
            CommSeq.lErrCode = 0

            ' Programa and RS485 both go over the serial port; any other protocol value sends
            ' nothing, so the pass ends without RSSEQ_RECIVED and counts as a failed try.
            If _commCondition.Protcol = CommCondition.Protcols.Ethernet Then
              Call Send_Socket()
            ElseIf _commCondition.Protcol = CommCondition.Protcols.Programa Or _commCondition.Protcol = CommCondition.Protcols.RS485 Then
              Call Send_RS232C()
            End If

          Else
            ' Retry limit passed; mfnc_bCheckRetryCount has already stored the failure result in
            ' the pool.
            Exit Sub
          End If

          '============================
          '通信中止要求をチェックします。
          '============================
          If backgroundWorker1.CancellationPending Then
            e.Cancel = True
            Exit Sub
          End If

          If CommSeq.nSeqNum = RSSEQ_RECIVED Then
            Exit Do
          End If

        Loop

        ' When the reply fails the count checks, lSendTotalDataCnt does not advance, so the next
        ' pass rebuilds and resends the same chunk, and that resend counts against RetryMax.
        If SetCommReceive() Then
          ' The pool entry is refreshed after every good chunk, so it holds all data gathered so
          ' far.
          CommReceive_Pool(CommReceive_Pool_index) = CommReceive
          isRreadyToReport = True
          CommSeq.nRetryCount = 0
        End If

      Loop While CommSeq.lSendTotalDataCnt < CommSeq.lReqTotalDataCnt


    Catch uaex As UnauthorizedAccessException
      Dim t As String = uaex.ToString
    Catch ex As Exception
      Dim t As String = ex.ToString
    Finally

      ' Only the socket is closed here; the serial port stays open and BufTimerTick closes it once
      ' the queue is empty.
      If _commCondition.Protcol = CommCondition.Protcols.Ethernet Then
        mfnc_ModbusClose()
      End If

      SendEnd_Init()

    End Try

  End Sub


  ''' <summary>
  ''' バックグラウンドプロセス完了後の処理.
  ''' </summary>
  Private Sub backgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles backgroundWorker1.RunWorkerCompleted


    ' A cancelled run gets a STOP_REQUEST result with SourceId_Kbn -1 in the pool entry before the
    ' event is raised.
    If e.Cancelled Then
      With CommReceive
        .Errcd = IMDIParent.RSSEQ_ERR.STOP_REQUEST
        .sErrMsg = ""
        .SourceId = CommSeq.SourceId
        .SourceId_Kbn = -1
        .FuncCode = CommSeq.FuncCode
        .ReceivedTime = Now

        RSData.lRecvByte = 0

        CommReceive_Pool(CommReceive_Pool_index) = CommReceive

      End With

    End If

    RaiseEvent Com_End(CommReceive_Pool(CommReceive_Pool_index))

    ' SendEnd_Init has already moved nSendIndex on, so the finished request is the slot before it.
    RSCommand.StopRequest((RSCommand.nSendIndex + RSSEQ_TIMEOUT) Mod (RSSEQ_TIMEOUT + 1)) = False

    ' Moving the pool on after raising the event leaves the raised entry untouched until 50 more
    ' requests have finished.
    CommReceive_Pool_index = CommReceive_Pool_index + 1
    If CommReceive_Pool_index >= COMMRECEIVE_POOL_MAX Then
      CommReceive_Pool_index = 0
    End If

  End Sub
#End Region


#Region "CRCチェック"


  ''' <summary>
  ''' crcチェックを行います.
  ''' </summary>
  Private Function crc_check(ByVal recieve() As Byte, ByVal byteCount As Integer) As Boolean
    ' Recomputes CRC16 over all bytes but the last two and compares the low byte with byteCount-2
    ' and the high byte with byteCount-1. Example: for a 7-byte reply the CRC covers bytes 0 to 4,
    ' and byte 5 must equal its low byte and byte 6 its high byte.
    Dim reci_buf(byteCount - 3) As Byte
    Array.ConstrainedCopy(recieve, 0, reci_buf, 0, byteCount - 2)

    Dim crcValue As Integer
    crcValue = CRC16(reci_buf)

    Dim crc() As Byte = New Byte() {0, 0}
    crc(1) = CByte(crcValue >> 8)
    crc(0) = CByte(crcValue And &HFF)
    If recieve(byteCount - 2).Equals(crc(0)) = False Then
      Return False
    ElseIf recieve(byteCount - 1).Equals(crc(1)) = False Then
      Return False
    End If
    Return True

  End Function


#End Region


#Region "通信処理関数"


  'SerialPort通信シーケンス=========================================================================================

  ' 無通信でポーリングするとCPU使用率が挙がる Sleepを入れる
  ' Sleepを入れることで1%前後に落ちる（デバッグ環境のでの計測[コア2Duo E8400 3.00Gh]）

  ''' <summary>
  ''' シリアルポートからの受信
  ''' </summary>
  Private Sub SerialPort_Recived()

    ' Polls the port every millisecond, appending what has arrived to byteRead01 at lRecvByte,
    ' until a whole reply is present with nothing more waiting, nSeqNum leaves RSSEQ_RECIVING, or
    ' cancellation is requested. After the loop it stops the timeout timer and, if a reply was
    ' found, checks its CRC to set RSSEQ_RECIVED or RSSEQ_ERR_RCV.
    Dim byteRead01 As Byte() = New Byte(BufferCount - 1) {}
    Dim retrycount As Integer = 0
    Dim bytesRead As Boolean = False

    Try

#Region "データが来るまでポーリングで待つ"


      CommSeq.nSeqNum = RSSEQ_RECIVING


      Do
        Dim nErr As Integer
        Dim WireTypeLength As Integer
        Dim ReciveDataLength As Integer

        nErr = SerialPort.Read(byteRead01, RSData.lRecvByte, SerialPort.BytesToRead)
        RSData.lRecvByte = RSData.lRecvByte + nErr


        ' If the buffer begins with the first WireTypeLength bytes of the frame just sent, the
        ' reply is taken to follow the whole sent frame; otherwise it is read from offset 0.
        WireTypeLength = GetWireTypeLength(byteRead01, RSData.lRecvByte)
        Dim eRes As Boolean = True
        If WireTypeLength > 0 Then
          For i As Integer = 0 To WireTypeLength - 1 Step 1
            If Not (byteRead01(i).Equals(RSData.byteSendData(i))) Then
              eRes = False
              Exit For
            End If
          Next
        End If

        If eRes And WireTypeLength > 0 Then
          ' The offset is the sent frame's length, which equals its byte count because
          ' GetCrcErrCode trims serial frames to size. Example: 8 sent bytes followed by a 7-byte
          ' reply give lRecvByte 15; after the shift the reply starts at byteRecvData(0) and
          ' lRecvByte is 7.
          ReciveDataLength = GetResponceLength(byteRead01, RSData.lRecvByte, RSData.byteSendData.Length)
          ' BytesToRead = 0 makes the loop wait until the port has no further pending bytes even
          ' after the expected length is reached.
          If ReciveDataLength > 0 And RSData.lRecvByte >= ReciveDataLength And SerialPort.BytesToRead = 0 Then
            bytesRead = True
            Array.ConstrainedCopy(byteRead01, RSData.byteSendData.Length, RSData.byteRecvData, 0, byteRead01.Length - RSData.byteSendData.Length)
            RSData.lRecvByte = RSData.lRecvByte - RSData.byteSendData.Length
            Exit Do
          End If
        Else
          ReciveDataLength = GetResponceLength(byteRead01, RSData.lRecvByte)
          If ReciveDataLength > 0 And RSData.lRecvByte >= ReciveDataLength And SerialPort.BytesToRead = 0 Then
            ' The local buffer itself becomes byteRecvData, replacing the array allocated for this
            ' try.
            RSData.byteRecvData = byteRead01
            bytesRead = True
            Exit Do
          End If
        End If

        ' A state other than RSSEQ_RECIVING here is set by TimeoutTick on the timer thread;
        ' bytesRead stays False and the worker sends again.
        If CommSeq.nSeqNum <> RSSEQ_RECIVING Then
          Exit Do
        End If

        '============================
        '通信中止要求をチェックします。
        '============================
        If backgroundWorker1.CancellationPending Then
          Exit Do
        End If

        System.Threading.Thread.Sleep(1)

      Loop

#End Region

#Region "データの解析"
      TimeoutTimer_Stop()
      RSData.ReceivedTime = Now
      If bytesRead Then

        ' lRecvByte now counts only the reply, so the CRC is checked over the reply and not over
        ' the copy of the sent frame.
        If crc_check(RSData.byteRecvData, RSData.lRecvByte) Then
          If _IsWriteLog Then
            RSData.sRecvDataLog = mfnc_sExchangeByteArrayToByteString(RSData.byteRecvData, RSData.lRecvByte)
            mfnc_bPutCommunicationLog(COMMLOG_RECV_RS, String.Empty)
          End If

          'RS232Cのデータ取得が成功しました。
          CommSeq.nSeqNum = RSSEQ_RECIVED
        Else
          'データ取得に失敗しました。レトライします。
          If _IsWriteLog Then
            RSData.sRecvDataLog = "Retry=" & retrycount.ToString & ":" + mfnc_sExchangeByteArrayToByteString(RSData.byteRecvData, RSData.lRecvByte)
            mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "CRC ERR")
          End If

          ' ERR_RCV makes the worker send again; lErrCode stays 0, so a later good reply still
          ' succeeds.
          CommSeq.nSeqNum = RSSEQ_ERR_RCV

        End If

      End If
#End Region

    Catch exAccess As UnauthorizedAccessException
      If _IsWriteLog Then
        RSData.sRecvDataLog = exAccess.Message
        mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "SerialPort_Recived")
      End If
      CommSeq.nSeqNum = RSSEQ_ERR_RCV
    Catch ex As Exception
      If _IsWriteLog Then
        RSData.sRecvDataLog = ex.Message
        mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "SerialPort_Recived")
      End If
      CommSeq.nSeqNum = RSSEQ_ERR_RCV
    End Try


  End Sub

  ''' <summary>
  ''' シリアルタイマーを停止する
  ''' </summary>
  Private Sub SerialTimerElapsed(ByVal sender As Object, ByVal e As ElapsedEventArgs)

    SerialTimer.Stop()

  End Sub

  ''' <summary>
  ''' データ受信時にシリアルタイマーをリセットする
  ''' </summary>
  Private Sub SerialPort_DataReceived(ByVal sender As Object, ByVal e As SerialDataReceivedEventArgs) Handles SerialPort.DataReceived

    Try

      ' Stop then Start restarts the countdown from the full Interval; this handler runs on the
      ' serial port's event thread.
      SerialTimer.Stop()
      SerialTimer.Start()

    Catch uaex As UnauthorizedAccessException
      Dim t As String = uaex.ToString
    Catch ex As Exception
      Dim t As String = ex.ToString
    End Try


  End Sub

  ''' <summary>
  ''' RS232受信エラー.
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  Private Sub SerialPort_ErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles SerialPort.ErrorReceived

    ' Only writes a log entry for the error type; the sequence state is not changed, so the
    ' receive loop goes on until a reply passes or fails the CRC or the timeout fires.
    Try

      Dim bResult As Boolean

      'フレームエラー
      Select Case e.EventType
        Case SerialError.Frame
          If _IsWriteLog Then
            bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, COMMLOG_HEADER_ERR_FRAME)
          End If

        Case SerialError.Overrun
          If _IsWriteLog Then
            bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, COMMLOG_HEADER_ERR_OVERRUN)
          End If

        Case SerialError.RXOver
          If _IsWriteLog Then
            bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, COMMLOG_HEADER_ERR_RXOVER)
          End If

        Case SerialError.RXParity
          If _IsWriteLog Then
            bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, COMMLOG_HEADER_ERR_PARITY)
          End If

        Case SerialError.TXFull
          If _IsWriteLog Then
            bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, COMMLOG_HEADER_ERR_FULL)
          End If

      End Select


    Catch uaex As UnauthorizedAccessException
      Dim t As String = uaex.ToString
    Catch ex As Exception
      Dim t As String = ex.ToString
    End Try


  End Sub

#End Region

#Region "モドバスタLAN受信"


  ''' <summary>
  ''' モドバスTLエージェントSocket受信処理.
  ''' </summary>
  Private Function mfnc_bETReciveCheck() As Boolean

    ' Returns False at once when no bytes are waiting, so Wait_Socket sleeps and polls again. Once
    ' data is present it keeps reading into byteRecvData at lRecvByte until the length field shows
    ' a complete reply, then stops the timeout timer and returns True. A receive error sets
    ' RSSEQ_ERR_RCV; a timeout or cancellation returns False with the partial data left in place.
    Dim bResult As Boolean
    Dim lResultSize As Integer
    Dim bytelenthData(1) As Byte


    Try
      If tSocket.Available < 1 Then Return False
    Catch ex As Exception
      If _IsWriteLog Then
        bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, ex.Message)
      End If

      Return False
    End Try


    Do

      Try

        RSData.lRecvByte += tSocket.Receive(RSData.byteRecvData, RSData.lRecvByte, tSocket.Available, SocketFlags.None)

      Catch exSocket As SocketException

        ' lErrCode is set back to 0 when the worker's inner loop starts the next try.
        CommSeq.lErrCode = exSocket.ErrorCode

        If _IsWriteLog Then
          bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, exSocket.Message)
        End If

        CommSeq.nSeqNum = RSSEQ_ERR_RCV

        Return False
      Catch ex As ArgumentNullException

        CommSeq.nSeqNum = RSSEQ_ERR_RCV
        Return False
      End Try

      ' Bytes 4 and 5 hold the big-endian count of bytes after the first six; they are reversed in
      ' a small copy because BitConverter.ToInt16 reads low byte first on a little-endian machine.
      ' Example: 0x00 0x07 gives 7, so the reply is complete at 13 bytes.
      If RSData.lRecvByte >= Ether_MBPA_Byte_Count Then
        Array.Copy(RSData.byteRecvData, 4, bytelenthData, 0, 2)
        Array.Reverse(bytelenthData)
        lResultSize = BitConverter.ToInt16(bytelenthData, 0)

        'データが全て来る前にタイムアウトでは困るので総数が来ていればタイマーを止める
        If (RSData.lRecvByte - 6) >= lResultSize Then
          RSData.ReceivedTime = Now
          TimeoutTimer_Stop()
          Exit Do
        End If
      End If

      If CommSeq.nSeqNum = RSSEQ_TIMEOUT Then
        Return False
      End If

      '============================
      '通信中止要求をチェックします。
      '============================
      If backgroundWorker1.CancellationPending Then
        Return False
      End If


    Loop

    If _IsWriteLog Then
      RSData.sRecvDataLog = mfnc_sExchangeByteArrayToByteString(RSData.byteRecvData, RSData.lRecvByte)
      bResult = mfnc_bPutCommunicationLog(COMMLOG_RECV_ET, String.Empty)
    End If


    Return True


  End Function


  ''' <summary>
  ''' 機能    : ByteArray(Byte()配列)をByteString(文字列 例:00-01-02-03)へ変換する
  ''' 返り値  : String 変換されたByteString
  ''' </summary>
  ''' <param name="byteData">[IN] 変換するByteArray</param>
  ''' <param name="ByteCount">[IN] 変換するバイト数</param>
  ''' <returns>変換されたByteString</returns>
  Private Function mfnc_sExchangeByteArrayToByteString(ByVal byteData() As Byte, ByVal ByteCount As Integer) As String
    ' BitConverter.ToString joins hex pairs with hyphens, e.g. the bytes 1 and 171 become "01-AB".
    Return BitConverter.ToString(byteData, 0, ByteCount)

  End Function


#End Region 'モドバスタLAN受信

#Region "通信要求関数"


  ''' <summary>
  ''' 機能      : 通信中止要求があれば通信終了状態にします。
  ''' </summary>
  ''' <returns> True：中止要求あり </returns>
  Private Function SendEnd_StopCheck() As Boolean

    ' Called from BufTimerTick on the UI thread: when the slot at nSendIndex carries a stop flag
    ' it fills CommReceive with STOP_REQUEST and clears bCommunication, so the check is not
    ' repeated, and the caller then cancels the worker. The slot itself is freed later by
    ' SendEnd_Init in the worker's Finally.
    If RSCommand.StopRequest(RSCommand.nSendIndex) Then

      CommReceive.Errcd = IMDIParent.RSSEQ_ERR.STOP_REQUEST
      CommReceive.sErrMsg = ""
      CommReceive.SourceId = CommSeq.SourceId
      CommReceive.SourceId_Kbn = CommSeq.SourceId_Kbn
      CommReceive.FuncCode = CommSeq.FuncCode
      RSData.lRecvByte = 0
      CommStatus.bCommunication = RS232STATUS_NOTCOMMUNICATE
      CommStatus.bCancelCommunication = False
      If _IsWriteLog Then
        mfnc_bPutCommunicationLog(COMMLOG_ABORT, String.Empty)
      End If
      Return True

    End If
    Return False

  End Function

  ''' <summary>
  ''' 機能      : 通信終了状態にします。
  ''' 返り値  : なし
  ''' </summary>
  Private Sub SendEnd_Init()

    ' Frees the slot at nSendIndex and moves nSendIndex on inside the lock, because setRSCommand
    ' may be writing slots and nCount on the UI thread at the same time, then returns CommSeq to
    ' idle. Example: with nSendIndex 99 the freed slot is 99 and the next is 0.
    Dim SendIndex As Integer
    SyncLock syncLockObject
    SendIndex = RSCommand.nSendIndex
    If RSCommand.nSendIndex + 1 <= RSSEQ_TIMEOUT Then
      RSCommand.nSendIndex = RSCommand.nSendIndex + 1
    Else
      RSCommand.nSendIndex = 0
    End If

    RSCommand.Command(SendIndex).SourceId = Integer.MinValue
    RSCommand.Command(SendIndex).SourceId_Kbn = Integer.MinValue
    RSCommand.Command(SendIndex).FuncCode = IMDIParent.CommFuncCode.NONE
    RSCommand.StopRequest(SendIndex) = False

    ' Dropping the array references lets the copied index and data arrays be collected.
    RSCommand.Command(SendIndex).uDRRead.lDRNo = Nothing
    RSCommand.Command(SendIndex).uDRWrite.lDRNo = Nothing
    RSCommand.Command(SendIndex).uDRWrite.byteDRData = Nothing
    RSCommand.Command(SendIndex).removeRequest = False

    RSCommand.nCount = RSCommand.nCount - 1
    End SyncLock


    CommSeq.nSeqNum = RSSEQ_IDOLE
    CommSeq.lErrCode = 0
    CommSeq.CommRequest.uDRRead.lDRNo = Nothing
    CommSeq.CommRequest.uDRWrite.lDRNo = Nothing
    CommSeq.CommRequest.uDRWrite.byteDRData = Nothing
    CommSeq.CommRequest.removeRequest = False

    CommSeq.CommRequest.priority = 0
    '不要メモリ解放

  End Sub


  ''' <summary>
  ''' 機能      : 受信データを通信結果に格納します。
  ''' </summary>
  ''' <returns> ture：通信成功 false：通信失敗 </returns>
  Private Function SetCommReceive() As Boolean


    ' Turns the current reply into CommReceive and returns True only when it matches the chunk
    ' sent; success also advances CommSeq.lSendTotalDataCnt, which drives DoWork's outer loop. A
    ' nonzero lErrCode passes through as Errcd with False; a short or mismatched reply leaves
    ' Errcd UNDIFINED_ERR and returns False without advancing, so the same chunk is sent again.
    Dim byteAdd As Integer = 0
    Dim SendNum As Integer
    Dim bResult As Boolean = False

    Try

      CommReceive.Errcd = CommSeq.lErrCode
      CommReceive.sErrMsg = RSData.sErrCode(0)
      ' Reset on every call, so the item count below is rebuilt from lSendTotalDataCnt rather than
      ' accumulated.
      CommReceive.lDataCnt = 0    '念のため

      '通信時にエラーが発生している場合
      If CommReceive.Errcd <> IMDIParent.RSSEQ_ERR.ERR_NOTHING Then
        CommReceive.ReceivedTime = RSData.ReceivedTime

        Return False
      End If

      'ここに到達したらエラーによるものではなく謎のエラー
      CommReceive.Errcd = IMDIParent.RSSEQ_ERR.UNDIFINED_ERR
      CommReceive.ReceivedTime = RSData.ReceivedTime
      'ヘッダー分無視
      If _commCondition.Protcol = CommCondition.Protcols.Ethernet Then
        ' 8 skips the six prefix bytes, unit id and function code that Make_Header writes for
        ' Ethernet; 2 skips address and function code on serial, leaving byteAdd at the count
        ' field.
        byteAdd = 8
      Else
        byteAdd = 2
      End If

      If CommSeq.FuncCode = IMDIParent.CommFuncCode.SGET_RANDOM Then

        If RSData.lRecvByte < byteAdd Then
          'データ量が少なすぎます。レトライします。
          Exit Function
        End If

        ' The byte count after the header holds two bytes per item, e.g. 200 for 100 items, and
        ' must equal the chunk size Make_SGET_RANDOM asked for.
        SendNum = RSData.byteRecvData(byteAdd) \ 2

        If SendNum <> RSData.lReqDataCnt Then
          'データ量が異なります。レトライします。
          Exit Function
        End If

        ' 取得済みのデータ量に今回取得したデータ量を加算して実数を求め、それを配列の要素数とする
        ' 例) 1file ToTalDataCnt:128 Cnt:100 SendNum:100 byteDataCnt:4
        ' 例) 2file ToTalDataCnt:128 Cnt:28 SendNum:28 byteDataCnt:8
        CommReceive.lDataCnt = CommReceive.lDataCnt + CommSeq.lSendTotalDataCnt + SendNum
        ' Example for 128 items read as chunks of 100 and 28: the first reply gives 0+0+100 = 100
        ' and the second 0+100+28 = 128, and ReDim Preserve keeps the first 100 values.
        ReDim Preserve CommReceive.DRRecvData(CommReceive.lDataCnt - 1)


        ' The raw bytes are copied before the loop below because ByteToInt16 reverses each pair
        ' inside RSData.byteRecvData, so this copy keeps the order the bytes arrived in; the
        ' second chunk of the example lands at byte offset 200.
        Dim nPointer As Integer = byteAdd + 1
        ' 取得済みのデータ量を2倍して実数を求め、これを基準値とする
        ' 例)  1file SendDataToTal:0   byteDataCnt:0
        ' 例)  2file SendDataToTal:100 byteDataCnt:200
        ReDim Preserve CommReceive.byteRecvData(CommReceive.lDataCnt * 2 - 1)
        ' DRデータ配列の基準値から今回受信した分のDRデータ量分(受信バイト数)コピーする
        Array.ConstrainedCopy(RSData.byteRecvData, nPointer, CommReceive.byteRecvData, CommSeq.lSendTotalDataCnt * 2, RSData.lReqDataCnt * 2)

        ' nPointer is passed ByRef and moves on by 2 per item; item k of this chunk goes to index
        ' lSendTotalDataCnt + k.
        For ByteData As Integer = 0 To SendNum - 1 Step 1
          ' 取得済みのデータ量に取得したそれぞれの値を追加する
          ' 例) 1file 0 ～ 99  0 ～ 27
          ' 例) 2file 100 ～ 199  28 ～ 55
          CommReceive.DRRecvData(CommSeq.lSendTotalDataCnt + ByteData) = ByteToInt16(RSData.byteRecvData, nPointer)
        Next

        CommSeq.lSendTotalDataCnt = CommSeq.lSendTotalDataCnt + RSData.lReqDataCnt

        CommReceive.Errcd = IMDIParent.RSSEQ_ERR.ERR_NOTHING
        CommReceive.sErrMsg = String.Empty

        bResult = True

      ElseIf CommSeq.FuncCode = IMDIParent.CommFuncCode.SSET_RANDOM Then
        If RSData.lRecvByte < byteAdd + 1 Then
          'データ量が少なすぎます。レトライします。
          Exit Function
        End If

        ' The item count in the write reply is read as a big-endian 16-bit value right after the
        ' header and must equal the chunk size sent.
        SendNum = ByteToInt16(RSData.byteRecvData, byteAdd)
        If SendNum <> RSData.lReqDataCnt Then
          'データ量が異なります。レトライします。
          Exit Function
        End If

        ' For writes only the count is kept; no data is copied into the result.
        CommReceive.lDataCnt = CommReceive.lDataCnt + SendNum
        CommSeq.lSendTotalDataCnt = CommSeq.lSendTotalDataCnt + RSData.lReqDataCnt


        CommReceive.Errcd = IMDIParent.RSSEQ_ERR.ERR_NOTHING
        CommReceive.sErrMsg = String.Empty

        bResult = True

      ElseIf CommSeq.FuncCode = IMDIParent.CommFuncCode.MODELINFO_SYS1 _
      Or CommSeq.FuncCode = IMDIParent.CommFuncCode.MODELINFO_INF _
       Or CommSeq.FuncCode = IMDIParent.CommFuncCode.MODELINFO_INFF Then

        ' The model information reply carries one unsigned 16-bit value right after the header,
        ' e.g. 0x12 0x34 gives 4660; setting lSendTotalDataCnt to 1 matches lReqTotalDataCnt and
        ' ends the outer loop.
        ReDim Preserve CommReceive.DRRecvData(0)
        CommReceive.DRRecvData(0) = ByteToUInt16(RSData.byteRecvData, byteAdd)
        CommSeq.lSendTotalDataCnt = 1
        CommReceive.Errcd = IMDIParent.RSSEQ_ERR.ERR_NOTHING
        CommReceive.sErrMsg = String.Empty
        bResult = True

      End If


      ' Any other function code leaves bResult False with Errcd UNDIFINED_ERR.
      Return bResult

    Catch ex As Exception


    End Try

  End Function


  ''' <summary>
  ''' Modbusポートクローズ.
  ''' </summary>
  Private Function mfnc_ModbusClose() As Boolean

    ' Runs whenever the protocol is Ethernet, even after a failed connect; an exception is written
    ' to the log and gives False.
    Try
      tSocket.Shutdown(SocketShutdown.Both)
      tSocket.Close()

      If _IsWriteLog Then
        mfnc_bPutCommunicationLog(COMMLOG_CLOSE_ET, "mfnc_ModbusClose")
      End If

      Return True
    Catch ex As Exception
      If _IsWriteLog Then
        mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, ex.Message)
      End If

      Return False
    End Try

  End Function


#End Region '通信要求関数


  ''' <summary>
  ''' Modbus(TCP)接続.
  ''' </summary>
  Private Function mfnc_ModbusConnect(ByRef nError As Integer) As Boolean

    ' Creates a new socket for each request and tries up to three connects with ReceiveTimeout set
    ' from the request's timeout; only SocketException code 10061 leads to another try, and any
    ' other socket error ends the attempts. The result is the socket's Connected state; the local
    ' Connected flag only picks which log entry is written.
    Dim RetryCount As Integer = 1
    Dim Connected As Boolean = True

    Try

      Dim ep As New IPEndPoint(IPAddress.Parse(_commCondition.Ethernet.IPAddress), _commCondition.Ethernet.Port)
      tSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)

      '接続出来るまでリトライする。
      While RetryCount <= 3
        Try

          tSocket.ReceiveTimeout = CommSeq.TimeOutVal
          tSocket.Connect(ep)
          If tSocket.Connected Then _
                Exit While
        Catch ex As SocketException
          nError = ex.ErrorCode
          gsMessageLogFrame = ex.Message

          If ex.ErrorCode = 10061 Then
            RetryCount += 1
            Connected = False
          Else
            Connected = False
            Exit While
          End If
        End Try
      End While

      If _IsWriteLog Then
        ' The log frame is prefixed with IP, port and unit address, followed by the last exception
        ' message, if any.
        gsMessageLogFrame = "IP:" & _commCondition.Ethernet.IPAddress & " Port:" & _commCondition.Ethernet.Port.ToString & " ADR:" & _commCondition.Ethernet.SerialAddress.ToString & " " & gsMessageLogFrame


        If Connected Then
          mfnc_bPutCommunicationLog(COMMLOG_CONNECT_ET, String.Empty)
        Else
          mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, gsMessageLogFrame)
        End If

        gsMessageLogFrame = String.Empty

      End If

      Return tSocket.Connected


    Catch ex As Exception
      If _IsWriteLog Then
        mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, ex.Message)
      End If
      CommSeq.lErrCode = Err.Number
      nError = CommSeq.lErrCode
      Return False
    End Try

  End Function


#Region "RS232C関数"

  ''' <summary>
  ''' 機能      : シリアルポートのクロースを行う。
  ''' </summary>
  Private Sub msub_RSPortClose()
    ' BufTimerTick calls this whenever the worker is idle and the queue is empty, so the port
    ' stays open across back-to-back requests and closes at the first idle tick.
    Try

      If SerialPort.IsOpen Then
        SerialPort.Close()
        If _IsWriteLog Then
          mfnc_bPutCommunicationLog(COMMLOG_PORTCLOSE_RS, "msub_RSPortClose")
        End If

      End If
    Catch exAccess As UnauthorizedAccessException
      If _IsWriteLog Then
        RSData.sRecvDataLog = exAccess.Message
        mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "msub_RSPortClose")
      End If
    Catch ex As Exception
      If _IsWriteLog Then
        RSData.sRecvDataLog = ex.Message
        mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "msub_RSPortClose")
      End If
    End Try

  End Sub

  ''' <summary>
  ''' 機能      : シリアルポートのオープンを行う。
  ''' </summary>
  ''' <param name="nError">[OUT] エラー番号</param>
  ''' <returns>
  ''' true : オープン完了（既にオープン済みの場合もtrue）
  ''' false: オープン失敗
  ''' </returns>
  Private Function msub_RSPortOpen(ByRef nError As Integer) As Boolean

    ' Applies the Programa or RS485 settings and opens the port; errors are written to the log and
    ' returned as False with the Visual Basic error number in nError and lErrCode.
    Dim bResult As Boolean

    Try


      ' An already open port is kept as is, so changed serial settings take effect only after the
      ' port has been closed.
      If SerialPort.IsOpen Then
        Return True
      End If


      With SerialPort
        If .IsOpen = False Then


          If _commCondition.Protcol = CommCondition.Protcols.Programa Then
            .PortName = _commCondition.Programa.SerialPortName
            .BaudRate = _commCondition.Programa.BaudRate
            .Parity = CType(_commCondition.Programa.Parity, Parity)
            .DataBits = _commCondition.Programa.DataBits
            .StopBits = CInt(_commCondition.Programa.StopBits)

          ElseIf _commCondition.Protcol = CommCondition.Protcols.RS485 Then


            .PortName = _commCondition.RS485.SerialPortName
            .BaudRate = _commCondition.RS485.BaudRate
            .Parity = CType(_commCondition.RS485.Parity, Parity)
            .DataBits = _commCondition.RS485.DataBits
            .StopBits = CInt(_commCondition.RS485.StopBits)

          End If

          .RtsEnable = False
          .DtrEnable = False
          ' A threshold of 1 raises DataReceived as soon as one byte is waiting, which restarts
          ' SerialTimer.
          .ReceivedBytesThreshold = 1
          .Open()

        End If

      End With

      If _IsWriteLog Then

        bResult = mfnc_bPutCommunicationLog(COMMLOG_PORTOPEN_RS, SerialPort.PortName)

      End If

      Return True


    Catch exAccess As UnauthorizedAccessException
      If _IsWriteLog Then
        RSData.sRecvDataLog = exAccess.Message
        mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "msub_RSPortOpen")
      End If
      nError = Err.Number
      CommSeq.lErrCode = nError
      Return False
    Catch ex As Exception
      If _IsWriteLog Then
        RSData.sRecvDataLog = ex.Message
        mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "msub_RSPortOpen")
      End If
      nError = Err.Number
      CommSeq.lErrCode = nError
      Return False
    End Try

  End Function

#End Region

  ''' <summary>
  ''' 通信ログを格納します。
  ''' </summary>
  ''' <param name="nMode">
  ''' 格納モード
  '''COMMLOG_SEND_RS:RS送信データ,
  '''COMMLOG_RECV_RS:RS受信データ,
  '''COMMLOG_ERR_RS:RSエラー,
  '''COMMLOG_TIMEOUT:タイムアウトエラー,
  '''COMMLOG_REQ_REMOVE:通信要求キャンセルエラー,
  '''COMMLOG_REQ_SKIP:通信要求null格納エラー
  '''</param>
  ''' <param name="sHeader">エラーログヘッダーに書かれる文字列[任意]</param>
  ''' <returns>True:ログの書き出しに成功
  ''' False:ログの書き出しに失敗
  ''' </returns>
  Private Function mfnc_bPutCommunicationLog(ByVal nMode As Integer, ByVal sHeader As String) As Boolean

    ' Appends one line "time,SourceId,header,frame" to the current minute's log file. RS send and
    ' receive and timeout modes take the frame from the RSData log strings set just before the
    ' call, connect and close modes from gsMessageLogFrame, and most others from sHeader;
    ' COMMLOG_ERR_RS instead puts sHeader in the header column. Any error jumps to L0 and returns
    ' False, so logging does not throw to the caller.
    On Error GoTo L0


    Select Case nMode

      Case COMMLOG_SEND_RS
        CommLog.sHeader = COMMLOG_HEADER_SEND_RS

        CommLog.sFrame = RSData.sSendDataLog


      Case COMMLOG_RECV_RS
        CommLog.sHeader = COMMLOG_HEADER_RECV_RS

        CommLog.sFrame = RSData.sRecvDataLog


      Case COMMLOG_ERR_RS
        CommLog.sHeader = sHeader


        CommLog.sFrame = RSData.sRecvDataLog


      Case COMMLOG_TIMEOUT
        CommLog.sHeader = COMMLOG_HEADER_TIMEOUT

        CommLog.sFrame = RSData.sRecvDataLog

      Case COMMLOG_PORTOPEN_RS
        CommLog.sHeader = RS232LOG_PORTOPENHEADER
        CommLog.sFrame = sHeader
      Case COMMLOG_PORTCLOSE_RS

        CommLog.sHeader = RS232LOG_PORTCLOSEHEADER
        CommLog.sFrame = gsMessageLogFrame

      Case COMMLOG_CONNECT_ET
        CommLog.sHeader = COMMLOG_HEADER_CONNECT_ET
        CommLog.sFrame = gsMessageLogFrame

      Case COMMLOG_CLOSE_ET
        CommLog.sHeader = COMMLOG_HEADER_CLOSE_ET
        CommLog.sFrame = gsMessageLogFrame

      Case COMMLOG_SEND_ET
        CommLog.sHeader = COMMLOG_HEADER_SEND_ET

        CommLog.sFrame = RSData.sSendDataLog


      Case COMMLOG_RECV_ET
        CommLog.sHeader = COMMLOG_HEADER_RECV_ET

        CommLog.sFrame = RSData.sRecvDataLog


      Case COMMLOG_ERR_ET
        CommLog.sHeader = COMMLOG_HEADER_ERROR_ET

        CommLog.sFrame = sHeader

      Case COMMLOG_ABORT
        CommLog.sHeader = COMMLOG_HEADER_ABORT
        CommLog.sFrame = sHeader


      Case COMMLOG_REQ_REMOVE
        CommLog.sHeader = COMMLOG_HEADER_REQRMV

        CommLog.sFrame = sHeader

      Case COMMLOG_REQ_SKIP
        CommLog.sHeader = COMMLOG_HEADER_SKIP

        CommLog.sFrame = sHeader

      ' An unknown mode keeps the header and frame of the previous entry.
      Case Else

    End Select

    CommLog.sDateTime = Format(Now, "yyyy/MM/dd HH:mm:ss:fff")

    ' @DATETIME@ becomes the date as yyyyMMdd and the time as HHmm, so entries go to a new file
    ' every minute.
    Dim logFilePath As String = CommLog.sPath.Replace("@DATETIME@", Format(Now, "yyyyMMdd_HHmm"))
    My.Computer.FileSystem.WriteAllText(logFilePath, CommLog.sDateTime & "," & CommSeq.SourceId.ToString & "," & CommLog.sHeader & "," & CommLog.sFrame + Chr(13) + Chr(10), True)

    ' Both shared log strings are cleared after each write, which is why callers fill sRecvDataLog
    ' immediately before logging.
    gsMessageLogFrame = ""
    RSData.sRecvDataLog = ""
    Return True

L0:
    Err.Clear()

    Return False

  End Function

#Region "通信条件設定関数"


  ''' <summary>
  ''' 機能      : リトライ回数のチェック
  ''' </summary>
  ''' <returns> True：リトライ可 False：リトライ回数超過 </returns>
  Private Function mfnc_bCheckRetryCount() As Boolean

    ' Counts one more send of the current chunk. With RetryMax 3, calls 1 to 3 clear the receive
    ' state and allow a send; call 4 resets the count, sets lErrCode 1, builds the failure result
    ' through SetCommReceive and stores it in the pool.
    CommSeq.nRetryCount = CommSeq.nRetryCount + 1
    If CommSeq.nRetryCount > CommSeq.RetryMax Then

      CommSeq.nRetryCount = 0
      CommSeq.lErrCode = 1
      CommSeq.nSeqNum = RSSEQ_SEND
      RSData.ReceivedTime = Now

      SetCommReceive()
      CommReceive_Pool(CommReceive_Pool_index) = CommReceive
      Return False
    Else


      RSData.lRecvByte = 0
      RSData.sErrCode(0) = ""
      RSData.sErrCode(1) = ""

      ' A fresh 1024-byte array replaces any buffer SerialPort_Recived assigned on the previous
      ' try.
      ReDim RSData.byteRecvData(BufferCount - 1)

      Return True

    End If

  End Function

  ''' <summary>
  ''' 機能      : バッファを確認し、要求がある場合は通信を開始する。
  ''' </summary>
  ''' <returns>
  ''' true: 要求あり
  ''' false: 要求なし
  ''' </returns>
  Private Function msub_CheckRSBuff() As Boolean

    ' Called from BufTimerTick only while the worker is idle; copies the slot at nSendIndex into
    ' CommSeq and resets CommReceive, so each DoWork run starts from the state of that one
    ' request.
    If RSCommand.nCount > 0 Then 'バッファにデータがある場合

      CommStatus.bCommunication = RS232STATUS_COMMUNICATING
      CommStatus.bCancelCommunication = False

      CommSeq.SourceId = RSCommand.Command(RSCommand.nSendIndex).SourceId
      CommSeq.SourceId_Kbn = RSCommand.Command(RSCommand.nSendIndex).SourceId_Kbn
      CommSeq.FuncCode = RSCommand.Command(RSCommand.nSendIndex).FuncCode
      CommSeq.nSeqNum = RSSEQ_SEND
      CommSeq.nRetryCount = 0
      CommSeq.nCommandNo = RSCommand.Command(RSCommand.nSendIndex).FuncCode
      CommSeq.lErrCode = 0
      CommSeq.nWriteCount = 0
      CommSeq.TimeOutVal = RSCommand.Command(RSCommand.nSendIndex).TimeOutVal
      ' A TimeOutVal of 0 means the 10000 ms default; the value is used both as the socket
      ' ReceiveTimeout and as the one-shot timeout interval.
      If CommSeq.TimeOutVal = 0 Then
        CommSeq.TimeOutVal = COMM_TIME_OUT
      Else
        CommSeq.TimeOutVal = RSCommand.Command(RSCommand.nSendIndex).TimeOutVal
      End If
      CommSeq.lSendTotalDataCnt = 0

      Select Case CommSeq.FuncCode
        Case IMDIParent.CommFuncCode.SGET_RANDOM
          CommSeq.lReqTotalDataCnt = RSCommand.Command(RSCommand.nSendIndex).uDRRead.lDataCnt
          CommSeq.RetryMax = RSCommand.Command(RSCommand.nSendIndex).uDRRead.RetryMax
        Case IMDIParent.CommFuncCode.SSET_RANDOM
          CommSeq.lReqTotalDataCnt = RSCommand.Command(RSCommand.nSendIndex).uDRWrite.lDataCnt
          CommSeq.RetryMax = RSCommand.Command(RSCommand.nSendIndex).uDRWrite.RetryMax
        Case IMDIParent.CommFuncCode.MODELINFO_SYS1
          CommSeq.lReqTotalDataCnt = 1
          ' Nothing assigns 0 to an Integer, so model information requests get the default of 3
          ' tries below, as do read and write requests whose RetryMax is 0.
          CommSeq.RetryMax = Nothing
        Case IMDIParent.CommFuncCode.MODELINFO_INF
          CommSeq.lReqTotalDataCnt = 1
          CommSeq.RetryMax = Nothing
        Case IMDIParent.CommFuncCode.MODELINFO_INFF
          CommSeq.lReqTotalDataCnt = 1
          CommSeq.RetryMax = Nothing
      End Select

      If CommSeq.RetryMax = 0 Then
        CommSeq.RetryMax = RSSEQ_RETRYMAX
      End If
      CommSeq.CommRequest = RSCommand.Command(RSCommand.nSendIndex)

      CommReceive.lDataCnt = 0            'データカウンタ
      CommReceive.Errcd = IMDIParent.RSSEQ_ERR.ERR_NOTHING               '通信エラー
      CommReceive.sErrMsg = ""
      CommReceive.SourceId = CommSeq.SourceId
      CommReceive.SourceId_Kbn = CommSeq.SourceId_Kbn
      CommReceive.FuncCode = CommSeq.FuncCode
      CommReceive.lDataCnt = 0            'DRデータ数0
      CommReceive.DRRecvData = Nothing
      CommReceive.MMRecvData = Nothing
      ' SerialTimer waits for 100 ms of silence, or 500 ms on RS485 below 2400 baud, where each
      ' byte takes longer to arrive.
      SerialTimer.Interval = 100
      If _commCondition.Protcol = CommCondition.Protcols.RS485 Then
        If _commCondition.RS485.BaudRate < 2400 Then
          SerialTimer.Interval = 500
        End If
      End If
      Return True  'データあり

    Else

      Return False

    End If

  End Function



#End Region

#Region "通信要求コマンド作成関数"

  ''' <summary>
  ''' 機能      : バッファ上の要求コマンドを元に通信要求コマンドを生成する。
  ''' 返り値  : なし
  ''' </summary>
  Private Sub mfnc_sMakeCommand()

    ' Builds the next chunk for CommSeq.nCommandNo in a 500-byte scratch array and hands it to
    ' msub_SetRSCommand; for a code not listed nothing is built and RSData keeps its previous
    ' frame.
    Dim byteData(RSDATA_MAX - 1) As Byte
    Dim byteDataCnt As Integer = 0

    Select Case CommSeq.nCommandNo

      Case IMDIParent.CommFuncCode.SGET_RANDOM
        '//処理(1) DRランダム読み出し要求
        Make_SGET_RANDOM(byteData, byteDataCnt)

      Case IMDIParent.CommFuncCode.SSET_RANDOM
        '//処理(1) DRランダム書き込み要求
        Make_SSET_RANDOM(byteData, byteDataCnt)

      Case IMDIParent.CommFuncCode.MODELINFO_SYS1
        MODBUS_65(byteData, byteDataCnt, IMDIParent.MODBUS65_KEY.MODELINFO_SYS1)

      Case IMDIParent.CommFuncCode.MODELINFO_INF
        MODBUS_65(byteData, byteDataCnt, IMDIParent.MODBUS65_KEY.MODELINFO_INF)

      Case IMDIParent.CommFuncCode.MODELINFO_INFF
        MODBUS_65(byteData, byteDataCnt, IMDIParent.MODBUS65_KEY.MODELINFO_INFF)

      Case Else
        '//終了

        Exit Sub

    End Select

    Call msub_SetRSCommand(byteData, byteDataCnt)

  End Sub

    ''' <summary>
    ''' 機能      : CRC算出関数 テーブル参照高速版
    ''' 返り値  : CRC値
    ''' </summary>
    ''' <param name="d">[IN] CRC算出対象のbyte配列</param>
    ''' <returns>CRC値</returns>
    Private Function CRC16(ByVal d As Byte()) As Integer


    ' Table-driven 16-bit CRC starting from &HFFFF: each byte is XORed into the low byte of the
    ' register, that low byte indexes uCrcTab, and the entry is XORed with the register shifted
    ' right by 8. GetCrcErrCode appends the result low byte first and crc_check compares it in the
    ' same order.
    Dim uCrc As Integer
    Dim suby As Integer

    Dim uHl As Integer()
    Dim uCrcTab As Integer()

        uHl = {0, 0}
        uCrcTab = {0, 49345, 49537, 320, 49921, 960, 640, 49729, 50689, 1728, 1920, 51009, 1280, 50625, 50305, 1088, 52225, 3264, 3456, 52545, 3840, 53185, 52865, 3648, 2560, 51905, 52097, 2880, 51457, 2496, 2176, 51265, 55297, 6336, 6528, 55617, 6912, 56257, 55937, 6720, 7680, 57025, 57217, 8000, 56577, 7616, 7296, 56385, 5120, 54465, 54657, 5440, 55041, 6080, 5760, 54849, 53761, 4800, 4992, 54081, 4352, 53697, 53377, 4160, 61441, 12480, 12672, 61761, 13056, 62401, 62081, 12864, 13824, 63169, 63361, 14144, 62721, 13760, 13440, 62529, 15360, 64705, 64897, 15680, 65281, 16320, 16000, 65089, 64001, 15040, 15232, 64321, 14592, 63937, 63617, 14400, 10240, 59585, 59777, 10560, 60161, 11200, 10880, 59969, 60929, 11968, 12160, 61249, 11520, 60865, 60545, 11328, 58369, 9408, 9600, 58689, 9984, 59329, 59009, 9792, 8704, 58049, 58241, 9024, 57601, 8640, 8320, 57409, 40961, 24768, 24960, 41281, 25344, 41921, 41601, 25152, 26112, 42689, 42881, 26432, 42241, 26048, 25728, 42049, 27648, 44225, 44417, 27968, 44801, 28608, 28288, 44609, 43521, 27328, 27520, 43841, 26880, 43457, 43137, 26688, 30720, 47297, 47489, 31040, 47873, 31680, 31360, 47681, 48641, 32448, 32640, 48961, 32000, 48577, 48257, 31808, 46081, 29888, 30080, 46401, 30464, 47041, 46721, 30272, 29184, 45761, 45953, 29504, 45313, 29120, 28800, 45121, 20480, 37057, 37249, 20800, 37633, 21440, 21120, 37441, 38401, 22208, 22400, 38721, 21760, 38337, 38017, 21568, 39937, 23744, 23936, 40257, 24320, 40897, 40577, 24128, 23040, 39617, 39809, 23360, 39169, 22976, 22656, 38977, 34817, 18624, 18816, 35137, 19200, 35777, 35457, 19008, 19968, 36545, 36737, 20288, 36097, 19904, 19584, 35905, 17408, 33985, 34177, 17728, 34561, 18368, 18048, 34369, 33281, 17088, 17280, 33601, 16640, 33217, 32897, 16448}

        uCrc = &HFFFF

    For suby = 0 To d.Length - 1

      uCrc = uCrc Xor d(suby)
            uHl(0) = uCrcTab(uCrc And &HFF)
            uHl(1) = uCrc >> 8
            uCrc = uHl(0) Xor uHl(1)
    Next

    Return uCrc

    End Function

    ''' <summary>
    ''' 機能      : CRCを算出し、送信データの末尾に付加する.
    ''' 返り値  : なし
    ''' </summary>
    ''' <param name="d">[IN/OUT] CRC算出対象のbyte配列</param>
    ''' <param name="SendCount">[IN/OUT] 送信データ長</param>
    Private Sub GetCrcErrCode(ByRef d As Byte(), ByRef SendCount As Integer)

        ' Trims d to SendCount bytes, computes the CRC, then grows d and SendCount by 2 and stores
        ' the low byte before the high byte. Example: a 6-byte frame becomes 8 bytes with the CRC
        ' in bytes 6 and 7; the trim also makes d.Length equal the frame length, which
        ' SerialPort_Recived relies on.
        Dim s As Integer

        ReDim Preserve d(SendCount - 1)

        s = CRC16(d)
        SendCount = SendCount + 2

        ReDim Preserve d(SendCount - 1)

        d(d.Length - 1) = CByte(s >> 8) '/* CRC上位BYTE設定 */
        d(d.Length - 2) = CByte(s And &HFF) '/* CRC下位BYTE設定 */

    End Sub


    ''' <summary>
    ''' 機能      : DRランダム読み出し要求を生成する。
    ''' 返り値  : なし
    ''' </summary>
    ''' <param name="byteData">[OUT] コマンドを作成する配列にアクセスする。</param>
    ''' <param name="byteDataCnt">[IO] コマンド作成開始位置</param>

    Private Sub Make_SGET_RANDOM(ByRef byteData As Byte(), ByRef byteDataCnt As Integer)
        ' Builds one read chunk of up to 100 items starting at lSendTotalDataCnt: header, 16-bit
        ' item count, a byte count of two per item, then each DR number high byte first.
        ' byteLength is the Ethernet length field, counting unit id, function code, count word,
        ' byte count and 2 bytes per item, so 100 items give 205. Example: 250 items go out as
        ' chunks of 100, 100 and 50.
        Dim i As Integer
        Dim lDRNo As Integer
        Dim balance As Integer

        balance = CommSeq.CommRequest.uDRRead.lDataCnt - CommSeq.lSendTotalDataCnt

        If balance > RANDOM_READ_MAX Then
            balance = RANDOM_READ_MAX
        End If

        RSData.lReqDataCnt = balance

        Dim byteLength As Integer
        byteLength = RSData.lReqDataCnt * 2 + 3 + 2

        Make_Header(byteData, byteDataCnt, byteLength)

        byteDataCnt = byteDataCnt + 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(balance, True)

        byteDataCnt = byteDataCnt + 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(balance, False)

        byteDataCnt = byteDataCnt + 1
        ' balance * 2 fits in one byte because balance is at most 100, giving at most 200.
        byteData(byteDataCnt - 1) = balance * 2

        For i = 0 To balance - 1
            'リクエストのDR番号（CommSeq.lSendTotalDataCnt+i)番目を取得
            lDRNo = CommSeq.CommRequest.uDRRead.lDRNo(CommSeq.lSendTotalDataCnt + i)
            '送信部分に付加してやる
            byteData(byteDataCnt) = mfnc_byteExchangeInt16ToByte(lDRNo, True)
            byteData(byteDataCnt + 1) = mfnc_byteExchangeInt16ToByte(lDRNo, False)
            byteDataCnt += 2
        Next

    End Sub

  ''' <summary>
  ''' 機能      : DRランダム書き込み要求を生成する。
  ''' 返り値  : なし
  ''' </summary>
  ''' <param name="byteData">[OUT] コマンドを作成する配列にアクセスする。</param>
  ''' <param name="byteDataCnt">[in] コマンド作成開始位置</param>
  Private Sub Make_SSET_RANDOM(ByRef byteData As Byte(), ByRef byteDataCnt As Integer)

    ' Builds one write chunk of up to 50 items: header, item count word, a byte count word of 4
    ' per item, then per item the DR number and its 16-bit value, each high byte first. The length
    ' field counts unit id, function code, the two words and 4 bytes per item, so 50 items give
    ' 206.
    Dim balance As Integer

    balance = CommSeq.CommRequest.uDRWrite.lDataCnt - CommSeq.lSendTotalDataCnt
    If balance > RANDOM_WRITE_MAX Then
      balance = RANDOM_WRITE_MAX
    End If

    RSData.lReqDataCnt = balance

    '送る量 = データ数*(Int16:２byteint32:４byte)＋コマンド
    Dim byteLength As Integer
    byteLength = RSData.lReqDataCnt * 4 + 4 + 2 '１byte 前段の処理をキャンセル

    ' PCコマンドヘッダ
    Make_Header(byteData, byteDataCnt, byteLength)

    byteDataCnt = byteDataCnt + 1
    byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(balance, True)

    byteDataCnt = byteDataCnt + 1
    byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(balance, False)

    byteDataCnt = byteDataCnt + 1
    byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(balance * 4, True)

    byteDataCnt = byteDataCnt + 1
    byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(balance * 4, False)

    Dim i As Integer
    Dim byteInt32Add As Integer

    For i = 0 To balance - 1


      ' Item k's value sits at byteDRData(2k) as the low byte and (2k+1) as the high byte; e.g.
      ' the first item of the second chunk (k = 50) uses bytes 100 and 101.
      byteInt32Add = CommSeq.lSendTotalDataCnt * 2 + i * 2

      byteDataCnt = byteDataCnt + 1
      byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(CommSeq.CommRequest.uDRWrite.lDRNo(CommSeq.lSendTotalDataCnt + i), True)

      byteDataCnt = byteDataCnt + 1
      byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(CommSeq.CommRequest.uDRWrite.lDRNo(CommSeq.lSendTotalDataCnt + i), False)

      byteDataCnt = byteDataCnt + 1
      byteData(byteDataCnt - 1) = CommSeq.CommRequest.uDRWrite.byteDRData(byteInt32Add + 1)   'データ送信高位

      byteDataCnt = byteDataCnt + 1
      byteData(byteDataCnt - 1) = CommSeq.CommRequest.uDRWrite.byteDRData(byteInt32Add + 0)   'データ送信低位

    Next


  End Sub


  ''' <summary>
  ''' 機能      : 機種情報読み出し要求(MODBUS 65)を生成する。
  ''' 返り値  : なし
  ''' </summary>
  ''' <param name="byteData">[OUT] コマンドを作成する配列にアクセスする。</param>
  ''' <param name="byteDataCnt">[IO] コマンド作成開始位置</param>
  ''' <param name="Key">[IN] 読み出しキー</param>
  Private Sub MODBUS_65(ByRef byteData As Byte(), ByRef byteDataCnt As Integer, ByVal Key As IMDIParent.MODBUS65_KEY)

    ' The function byte is switched to MODBUS_65 so Make_Header writes it, while CommSeq.FuncCode
    ' keeps the MODELINFO code that SetCommReceive branches on; the length 4 counts unit id,
    ' function code and the two key bytes.
    CommSeq.CommRequest.FuncCode = IMDIParent.CommFuncCode.MODBUS_65

    Make_Header(byteData, byteDataCnt, 1 + 3)

    byteDataCnt = byteDataCnt + 1
    byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(Key, True)

    byteDataCnt = byteDataCnt + 1
    byteData(byteDataCnt - 1) = mfnc_byteExchangeInt16ToByte(Key, False)

  End Sub

#End Region


#Region "送信作成 終了"
  ''' <summary>
  ''' 機能      : 通信方式に応じたコマンドヘッダを生成する。
  ''' 返り値  : なし
  ''' </summary>
  ''' <param name="byteData">[OUT] コマンドを作成する配列にアクセスする。</param>
  ''' <param name="byteDataCnt">[OUT] ヘッダ長</param>
  ''' <param name="MBPA_Byte_Count">[IN] MBAPヘッダのバイト数</param>
  Private Sub Make_Header(ByRef byteData As Byte(), ByRef byteDataCnt As Integer, ByVal MBPA_Byte_Count As Integer)

    ' For Ethernet it writes two zero words, the big-endian length, the unit id from SerialAddress
    ' and the function code, leaving byteDataCnt 8; for serial it writes address and function
    ' code, leaving 2. Byte.Parse throws for an address outside 0 to 255, and any other protocol
    ' value writes nothing.
    Select Case _commCondition.Protcol
      Case CommCondition.Protcols.Ethernet
        byteData(0) = 0
        byteData(1) = 0
        byteData(2) = 0
        byteData(3) = 0
        byteData(4) = mfnc_byteExchangeInt16ToByte(MBPA_Byte_Count, True)
        byteData(5) = mfnc_byteExchangeInt16ToByte(MBPA_Byte_Count, False)

        byteData(6) = Byte.Parse(_commCondition.Ethernet.SerialAddress.ToString)
        byteData(7) = CommSeq.CommRequest.FuncCode

        byteDataCnt = 8
      Case CommCondition.Protcols.Programa, CommCondition.Protcols.RS485

        If _commCondition.Protcol = CommCondition.Protcols.Programa Then
          byteData(0) = Byte.Parse(_commCondition.Programa.Address.ToString)
        ElseIf _commCondition.Protcol = CommCondition.Protcols.RS485 Then
          byteData(0) = Byte.Parse(_commCondition.RS485.Address.ToString)
        End If

        byteData(1) = CommSeq.CommRequest.FuncCode
        byteDataCnt = 2
    End Select


  End Sub
#End Region


#Region "既存データに送信リクエスト共通部セット 終了"

  ''' <summary>
  ''' Makes the built frame the send buffer and resets the receive state; for serial the CRC is
  ''' appended, while the Ethernet frame stays in the 500-byte array and only byteSendDataCnt of its
  ''' bytes are sent.
  ''' </summary>
  Private Sub msub_SetRSCommand(ByVal byteData As Byte(), ByVal byteDataCnt As Integer)

    RSData.byteSendData = byteData
    RSData.byteSendDataCnt = byteDataCnt
    RSData.lRecvByte = 0
    RSData.sErrCode(0) = ""
    RSData.sErrCode(1) = ""

    ReDim RSData.byteRecvData(BufferCount - 1)

    Select Case _commCondition.Protcol
      Case CommCondition.Protcols.Programa, CommCondition.Protcols.RS485
        GetCrcErrCode(RSData.byteSendData, RSData.byteSendDataCnt)
    End Select


  End Sub

#End Region


  ''' <summary>
  ''' 機能      : 通信ログの初期化
  ''' </summary>
  ''' <returns>
  ''' True：成功
  ''' False：失敗
  ''' </returns>
  Private Function mfnc_bInitializeCommunicationLog() As Boolean


    ' Makes sure the log folder from FolderInfo exists and sets the path template; DoWork calls it
    ' at the start of every run, and it returns False if the folder cannot be made.
    Try


      Dim LogDirPath As String

      Dim FolderInfo As New FolderInfo
      LogDirPath = FolderInfo.LOGFolder
      If My.Computer.FileSystem.DirectoryExists(LogDirPath) = False Then
        My.Computer.FileSystem.CreateDirectory(LogDirPath)
      End If

      CommLog.sPath = System.IO.Path.Combine(LogDirPath, COMM_LOGFILENAME)

      CommLog.sDateTime = ""
      CommLog.sFrame = ""
      CommLog.sHeader = ""
      gsMessageLogFrame = ""

      Return True


    Catch ex As Exception

      Return False
    End Try
  End Function

#Region "ユーティリティー関数"


  ''' <summary>
  ''' Integer(16Bit)の上位または下位バイトを取得する。
  ''' </summary>
  ''' <param name="Int16Data">[IN] 変換するInteger</param>
  ''' <param name="bUpper">[IN] True: Upper Byte変換 False: Lower Byte変換</param>
  ''' <returns> 変換されたbyte </returns>
  Private Function mfnc_byteExchangeInt16ToByte(ByVal Int16Data As Integer, ByVal bUpper As Boolean) As Byte

        ' Example: 0x1234 gives 0x12 as upper and 0x34 as lower byte; the masks drop all bits
        ' above the lowest 16.
        If bUpper = True Then

            '/* 上位バイトの変換値を得る。  */
            mfnc_byteExchangeInt16ToByte = (Int16Data And &HFF00) >> 8
        Else

            '/* 下位バイトの変換値を得る。  */
            mfnc_byteExchangeInt16ToByte = Int16Data And &HFF

        End If


    End Function

#End Region

#Region "ヘッダーエンディアン考慮関数"

  ''' <summary>
  ''' Reverses the two bytes at Index inside the caller's array and reads them, which on a
  ''' little-endian machine gives a big-endian signed read; Index moves on by 2 through ByRef.
  ''' Example: 0x01 0x02 reads as 258 and leaves 0x02 0x01 in the array, so reading the same place
  ''' twice gives a different value.
  ''' </summary>
  Private Function ByteToInt16(ByVal byteData() As Byte, ByRef Index As Integer) As Integer
    Array.Reverse(byteData, Index, 2)
    ByteToInt16 = BitConverter.ToInt16(byteData, Index)
    Index = Index + 2
  End Function

  ''' <summary>
  ''' Same in-place reversal as ByteToInt16 but unsigned, so 0xFF 0xFE gives 65534 where ByteToInt16
  ''' gives -2.
  ''' </summary>
  Private Function ByteToUInt16(ByVal byteData() As Byte, ByRef Index As Integer) As Integer
    Array.Reverse(byteData, Index, 2)
    ByteToUInt16 = BitConverter.ToUInt16(byteData, Index)
    Index = Index + 2
  End Function


#End Region

#Region " タイマー "


#Region " バッファの確認交差± "


  ''' <summary>
  ''' Runs every 10 ms on the UI thread: first a stop flag on the current slot cancels the worker,
  ''' then, if the worker is idle, the next queued request is started or, with none queued, the
  ''' serial port is closed. An idle worker means its Finally has already freed the previous slot
  ''' and moved nSendIndex on.
  ''' </summary>
  Private Sub BufTimerTick(ByVal sender As Object, ByVal e As EventArgs)
    If CommStatus.bCommunication Then
      If SendEnd_StopCheck() Then
        backgroundWorker1.CancelAsync()
      End If
    End If

    If backgroundWorker1.IsBusy <> True Then
      ' Start the asynchronous operation.
      If msub_CheckRSBuff() Then
        ' Start the asynchronous operation.
        backgroundWorker1.RunWorkerAsync()

      Else
        msub_RSPortClose()
      End If
    End If


  End Sub



#End Region

#Region " タイムオーバーチェック "

  ''' <summary>
  ''' Runs on a thread-pool thread; setting RSSEQ_TIMEOUT is how the polling loops on the worker
  ''' learn that the reply did not arrive in time.
  ''' </summary>
  Private Sub TimeoutTick(ByVal sender As Object, ByVal e As ElapsedEventArgs)
    RSData.ReceivedTime = Now
    _TimeoutTimer.Stop()
    If _IsWriteLog Then
      mfnc_bPutCommunicationLog(COMMLOG_TIMEOUT, String.Empty)
    End If
    CommSeq.nSeqNum = RSSEQ_TIMEOUT
  End Sub


#End Region

#End Region

#Region "バックグラウントDowork ファンクション"

  ''' <summary>
  ''' Opens the TCP connection or the serial port according to Protcol.
  ''' </summary>
  Private Function OpenConnect() As Boolean

    Dim bResult As Boolean = False
    Dim nError As Integer = 0

    If _commCondition.Protcol = CommCondition.Protcols.Ethernet Then
      '===================
      'Modbusポートオープン
      '===================
      bResult = mfnc_ModbusConnect(nError)

    Else
      '===================
      '通信ポートオープン
      '===================
      bResult = msub_RSPortOpen(nError)

    End If


    ' On failure lErrCode 4 is turned into a result by SetCommReceive and stored in the pool, so
    ' Com_End reports the failed open.
    If bResult = False Then
      CommSeq.lErrCode = 4

      CommSeq.nSeqNum = RSSEQ_SEND
      RSData.ReceivedTime = Now
      SetCommReceive()
      CommReceive_Pool(CommReceive_Pool_index) = CommReceive

      Return False
    Else
      Return True
    End If

  End Function

#End Region

#Region "Send_Socket"
  ''' <summary>
  ''' SendTcp.
  ''' </summary>
  Private Function Send_Socket() As Boolean

    ' Sends the frame, arms the timeout and waits in Wait_Socket; the worker reads nSeqNum rather
    ' than this return value, and a send exception leaves nSeqNum at RSSEQ_SEND, which counts as a
    ' failed try.
    Try

      tSocket.Send(RSData.byteSendData, RSData.byteSendDataCnt, SocketFlags.None)

      If _IsWriteLog Then
        RSData.sSendDataLog = mfnc_sExchangeByteArrayToByteString(RSData.byteSendData, RSData.byteSendDataCnt)
        mfnc_bPutCommunicationLog(COMMLOG_SEND_ET, String.Empty)
      End If

      TimeoutTimer_Start()
      Wait_Socket()

      Return True

    Catch ex As Exception
      If _IsWriteLog Then
        mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, ex.Message)
      End If
      Return False
    End Try

  End Function

  ''' <summary>
  ''' SendRS.
  ''' </summary>
  Private Function Send_RS232C() As Boolean

    Try


      ' Both port buffers are cleared first so bytes left from an earlier exchange cannot be read
      ' as this reply.
      With SerialPort
        .DiscardInBuffer()
        .DiscardOutBuffer()
        .Write(RSData.byteSendData, 0, RSData.byteSendDataCnt)
      End With

      If _IsWriteLog Then
        RSData.sSendDataLog = mfnc_sExchangeByteArrayToByteString(RSData.byteSendData, RSData.byteSendDataCnt)
        mfnc_bPutCommunicationLog(COMMLOG_SEND_RS, String.Empty)
      End If

      ' The timeout starts after the write and logging, and SerialPort_Recived then runs on this
      ' worker thread until a reply, timeout or cancellation.
      TimeoutTimer_Start()
      SerialPort_Recived()

      Return True

    Catch exAccess As UnauthorizedAccessException
      If _IsWriteLog Then
        RSData.sRecvDataLog = exAccess.Message
        mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "Send_RS232C")
      End If
      Return False
    Catch ex As Exception
      If _IsWriteLog Then
        RSData.sRecvDataLog = ex.Message
        mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "Send_RS232C")
      End If
      Return False
    End Try


  End Function

#End Region

#Region "Socket Receive"
  ''' <summary>
  ''' TCP 受信待ち.
  ''' </summary>
  Private Function Wait_Socket() As Boolean

    ' Polls every millisecond; returns True with RSSEQ_RECIVED once a full reply has arrived, and
    ' False on timeout, receive error or cancellation.
    Do


      If mfnc_bETReciveCheck() = True Then
        'レスポンス確認
        CommSeq.nSeqNum = RSSEQ_RECIVED
        Return True
      End If

      If CommSeq.nSeqNum = RSSEQ_TIMEOUT Then
        Return False
      End If

      If CommSeq.nSeqNum = RSSEQ_ERR_RCV Then
        Return False
      End If

      '============================
      '通信中止要求をチェックします。
      '============================
      If backgroundWorker1.CancellationPending Then
        Return False
      End If

      System.Threading.Thread.Sleep(1)

    Loop

  End Function
#End Region

#Region "Socket  receive 補助 "

    ''' <summary>
    ''' 機能      : レスポンスデータ長を取得します。
    ''' 返り値  : データ長、失敗の場合は-１
    ''' </summary>
    ''' <param name="responce">[IN] 受信データ</param>
    ''' <param name="responce_length">[IN] 受信データ長</param>
    ''' <param name="offset">[IN] レスポンス開始位置</param>
    ''' <returns>データ長、失敗の場合は-１</returns>
  Private Function GetResponceLength(ByVal responce As Byte(), ByVal responce_length As Integer, Optional ByVal offset As Integer = 0) As Integer

    ' Expected reply length from the function code at offset+1 and, for &H64 and &H66, the data
    ' length byte at offset+2; -1 for fewer than offset+3 bytes or an unknown code, which keeps
    ' the receive loop waiting. Example: code &H64 with length byte 10 at offset 0 expects 3+10+2
    ' = 15 bytes.
    Dim ResultSize As Integer = -1

    If responce_length < offset + 3 Then
      Return ResultSize
    End If

    Dim TypeID As Integer = responce(offset + 1)
    Dim DataLength As Integer = responce(offset + 2)

    Select Case TypeID
      Case &H41 'Modbus
        ResultSize = offset + 6
      Case &H64 'GET
        ResultSize = offset + 3 + DataLength + 2
      Case &H65 '書き込み
        ResultSize = offset + 8
      Case &H66 '拡張読み出し
        ResultSize = offset + 3 + DataLength + 2
      Case &H67 'SET_RANDOM
        ResultSize = offset + 6
      Case &HC1 'Pgm
        ResultSize = offset + 5
    End Select

    Return ResultSize

  End Function


    ''' <summary>
    ''' 機能      : データ送信の長さを取得します。
    ''' 返り値  : 送信するデータの長さ、失敗の場合は-１
    ''' </summary>
    ''' <param name="responce">[IN] 受信データ</param>
    ''' <param name="responce_length">[IN] 受信データ長</param>
    ''' <returns>送信するデータの長さ、失敗の場合は-１</returns>
  Private Function GetWireTypeLength(ByVal responce As Byte(), ByVal responce_length As Integer) As Integer

    ' Number of leading bytes to compare with the sent frame, chosen by byte 1; -1 for fewer than
    ' 2 bytes or another code, including &HC1, and then the reply is read from offset 0.
    Dim ResultSize As Integer = -1

    If responce_length < 2 Then
      Return ResultSize
    End If

    Dim TypeID As Integer = responce(1)

    Select Case TypeID
      Case &H41 'Modbus
        ResultSize = 3
      Case &H64 'GET
        ResultSize = 3
      Case &H65 '書き込み
        ResultSize = 7
      Case &H66 '拡張読み出し
        ResultSize = 3
      Case &H67 'SET_RANDOM
        ResultSize = 5
    End Select

    Return ResultSize

  End Function

#End Region

#Region " タイムオーバー タイマースタート "

  ''' <summary>
  ''' Interval is CommSeq.TimeOutVal in milliseconds; each Start arms one new TimeoutTick.
  ''' </summary>
  Private Sub TimeoutTimer_Start()
    _TimeoutTimer.Interval = CommSeq.TimeOutVal
    _TimeoutTimer.Start()

  End Sub
#End Region


#Region " タイムオーバー ストップ "

  ''' <summary>
  ''' Stops the one-shot so TimeoutTick does not fire for an exchange whose reply is already
  ''' complete.
  ''' </summary>
  Private Sub TimeoutTimer_Stop()
    _TimeoutTimer.Stop()
  End Sub

#End Region

#Region "ログの削除/作成"
    ''' <summary>
    ''' 通信ログファイル削除.
    ''' </summary>
    ''' <param name="bw">[IN] 中止要求を確認するBackgroundWorker</param>
    ''' <param name="DelDate">[IN] 保存日数</param>
    ''' <returns>True：削除完了</returns>
  Public Function DeleteCommunicationLogFile(ByVal bw As BackgroundWorker, ByVal DelDate As Integer) As Boolean
    ' Replacing @DATETIME@ with "*" gives the search pattern LLCom_*.Log in the log folder;
    ' returns False if the folder is missing or the worker asks to cancel between files.
    Dim LogDir As String
    Dim FileNameFormat As String = COMM_LOGFILENAME.Replace("@DATETIME@", "*")
    Dim FolderInfo As New FolderInfo
    LogDir = FolderInfo.LOGFolder

    Dim nResult As Boolean = False

    Try
      If Not System.IO.Directory.Exists(LogDir) Then
        Return False
      End If

      '指定されたディレクトリの指定された検索パターンに一致するファイル名を取得する
      Dim ResultList() As String = System.IO.Directory.GetFiles(LogDir, FileNameFormat)
      For TotalLoop As Integer = 0 To ResultList.Length - 1

        If bw.CancellationPending Then
          Return False
        End If

        Dim dtf As DateTime = System.IO.File.GetLastWriteTime(ResultList(TotalLoop))
        ' Example: with DelDate 7, a file last written 8 days ago gives a time before now and is
        ' deleted, while one written 6 days ago is kept.
        If dtf.AddDays(DelDate) < Now Then
          System.IO.File.Delete(ResultList(TotalLoop))
        End If

      Next

      ' Reached only after every matching file was checked; an exception, such as a file that
      ' cannot be deleted, ends the scan and leaves the result False.
      nResult = True
    Catch ex As Exception

    End Try

    Return nResult

  End Function
#End Region


End Class

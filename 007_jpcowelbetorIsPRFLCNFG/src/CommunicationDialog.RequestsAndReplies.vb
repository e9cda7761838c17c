
' Drives the dialog's request and reply exchange with the device. Each sequence of steps (connect
' or window-open, after-get-model, the periodic cycle, Exec) lives in a _CommExecType entry, and
' its Index points at the step in flight. RequestCommand raises CommnunicationDialog_CommRequest
' for the current step. The reply comes back through CommnunicationForm_CommReturn, which stores
' the data with Recived_Data and lets the handler for that sequence act on it and advance Index.
' The next step is then requested until Index runs past the end. Finishing the connect sequence
' resolves the model and starts the after-get-model sequence, whose end starts the timer cycle; a
' pending Exec is launched from a cycle reply, and an abort sends COMSTOP tagged -1, whose reply
' shuts the cycle down.
Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

    '' ExecボタンがDisabledならTrue


    '############################################################################################
    '####  クラス定義
    '############################################################################################

    '' 初期プロファイルをダウンロードする
    '' 3300 - Exec
    ''   0000 - ProfileNo 1      (write PNO_PROF_WRITTING = 1)
    ''   0001 - StopTool 1       (write PNO_STOP_TOOL = 1)
    ''   0002 - Open 3 (INITPROFILE)
    ''   0003 - Reload 1
    ''   0004 - Close
    ''   0005 - Open 1
    ''   0006 - Get inf 1
    ''   0007 - Close
    ''   0008 - ProfileNo 1      (read PNO_PROFILE_NO)
    ''   0009 - ProfileNo 0      (write PNO_PROFILE_NO = 0)
    ''   0010 - StopTool 0       (write PNO_STOP_TOOL = 0)
    ''   0011 - Profilewriting 0 (write PNO_PROF_WRITTING = 0)

    Private Function SetCommand_InitializedProfile(ByRef CommExec As CommExecType) As CommExecType
        ' Builds the Exec sequence that restores the initial profile. It first raises the
        ' profile-writing and stop-tool flags, then runs the network-board commands, then reads
        ' the profile number and writes 0 to it and to both flags. The caller's CommExec is filled
        ' in place (ByRef) and also returned. The four 32-value arrays are the payloads handed to
        ' setOpenNetworkBoardCommand with each board command.
        Dim startNetwork() As Integer = {&H0, &H0, &H0, &H0, &HAA, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
                                         &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
        Dim startMODBUS() As Integer = {&H0, &H0, &H0, &H0, &H55, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
                                        &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
        Dim getInf0() As Integer = {&H46, &H49, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
                                        &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}
        Dim initProfile() As Integer = {&H0, &H0, &H0, &H0, &H1, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, _
                                        &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0}



        ' Type marks this as the Exec sequence, which Recived_Data checks when deciding how to
        ' store read replies. Index 0 is the step the first RequestCommand sends.
        CommExec.Type = CommunicationTypes.CommunicationDialog_ExecButton
        CommExec.Index = 0

        ' ####### 手順1
        ' write PNO_PROF_WRITTING        1  (ProfileNo 1      (write PNO_PROF_WRITTING = 1)
        ' write PNO_STOP_TOOL            1  (StopTool 1       (write PNO_STOP_TOOL = 1)
        ReDim CommExec._CommMode(1)

        ' The ReDim above has no Preserve, so any earlier steps are dropped, leaving exactly slots
        ' 0 and 1 for the two flag writes. Each write step carries a single AdrList entry,
        ' addressed by key name, with its value as text.
        Dim n As Integer = 0
        CommExec._CommMode(n).CommFuncCode = CommFuncCode.SSET_RANDOM
        CommExec._CommMode(n).Text = String.Empty
        ReDim CommExec._CommMode(n).AdrList(0)
        CommExec._CommMode(n).AdrList(0).KeyName = "PNO_PROF_WRITTING"
        CommExec._CommMode(n).AdrList(0).Data = 1.ToString

        n += 1
        CommExec._CommMode(n).CommFuncCode = CommFuncCode.SSET_RANDOM
        CommExec._CommMode(n).Text = String.Empty
        ReDim CommExec._CommMode(n).AdrList(0)
        CommExec._CommMode(n).AdrList(0).KeyName = "PNO_STOP_TOOL"
        CommExec._CommMode(n).AdrList(0).Data = 1.ToString


        ' ####### 手順2 初期プロファイルの読み出し
        setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.STARTNETWORK, startNetwork)
        setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.STARTMODBUS, startNetwork)
        setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.INITPROFILE, getInf0)
        ' Records the list length just before the RELOAD command is added. When the helper appends
        ' to the end, this is the index where the RELOAD steps begin.
        _initialized_reloadindex = CommExec._CommMode.Length
        setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.RELOAD, initProfile)

        setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.STARTNETWORK, startMODBUS)
        setOpenNetworkBoardCommand(CommExec, OpenNetworkBoard.STARTMODBUS, startMODBUS)

        ' ####### 手順4 元のProfile No, StopTool=0, Profilewriting=0に戻す
        n = CommExec._CommMode.Length

        ' Grows the list by four slots, n through n+3, and keeps every step added so far. n was
        ' taken from Length, so it is the first new slot. Example: with 20 steps already present,
        ' slots 20–23 receive the read and the three writes.
        ReDim Preserve CommExec._CommMode(n + 3)

        ' The read step sets no Data. Because this sequence is typed ExecButton, Recived_Data
        ' hands the reply bytes to Host.ExchangeRecvData, which fills this AdrList.
        CommExec._CommMode(n).CommFuncCode = CommFuncCode.SGET_RANDOM  'ProfileNo 1      (read PNO_PROFILE_NO)
        CommExec._CommMode(n).Text = String.Empty
        ReDim CommExec._CommMode(n).AdrList(0)
        CommExec._CommMode(n).AdrList(0).KeyName = "PNO_PROFILE_NO"

        n += 1
        CommExec._CommMode(n).CommFuncCode = CommFuncCode.SSET_RANDOM  'ProfileNo 0      (write PNO_PROFILE_NO = 0)
        CommExec._CommMode(n).Text = String.Empty
        ReDim CommExec._CommMode(n).AdrList(0)
        CommExec._CommMode(n).AdrList(0).KeyName = "PNO_PROFILE_NO"
        CommExec._CommMode(n).AdrList(0).Data = 0.ToString

        n += 1
        CommExec._CommMode(n).CommFuncCode = CommFuncCode.SSET_RANDOM  'StopTool 0       (write PNO_STOP_TOOL = 0)
        CommExec._CommMode(n).Text = String.Empty
        ReDim CommExec._CommMode(n).AdrList(0)
        CommExec._CommMode(n).AdrList(0).KeyName = "PNO_STOP_TOOL"
        CommExec._CommMode(n).AdrList(0).Data = 0.ToString

        n += 1
        CommExec._CommMode(n).CommFuncCode = CommFuncCode.SSET_RANDOM  'Profilewriting 0 (write PNO_PROF_WRITTING = 0)
        CommExec._CommMode(n).Text = String.Empty
        ReDim CommExec._CommMode(n).AdrList(0)
        CommExec._CommMode(n).AdrList(0).KeyName = "PNO_PROF_WRITTING"
        CommExec._CommMode(n).AdrList(0).Data = 0.ToString

        Return CommExec
    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''
    ''通信サイクル開始
    ''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub StartCommCycle()
        ' Resets the four-slot alarm status and enables Exec, which also resets the progress bar.
        ' It then stamps the request time and starts TimerSequence at a 50 ms interval.
        ReDim _alarmstatus(3)
        InitializeProgressBar()
        Enabled_ExecButton(True)
        _CommRequestTime = Now()
        TimerSequence.Interval = 50
        TimerSequence.Enabled = True
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''
    ''通信サイクル停止
    ''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub StopCommCycle()
        ' For a Windows Forms timer, Stop and Enabled = False have the same effect; either one
        ' halts further Tick events.
        TimerSequence.Stop()
        TimerSequence.Enabled = False
    End Sub

    '' Execボタンのenabledを設定する
    Private Sub Enabled_ExecButton(ByVal Enabled As Boolean)
        ButtonExec.Enabled = Enabled
        ' Only enabling resets the progress bar; disabling leaves it showing the last progress.
        If Enabled Then
            InitializeProgressBar()
        End If
    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''
    ''通信中コントロール状態
    ''(表示する実物のコントロール状態)
    ''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub SetCommControlEnabled(ByVal bCommnicating As Boolean)

        ' flag ends up as Not bCommnicating, so the front radio button is locked while
        ' communicating.
        Dim flag As Boolean = True

        If bCommnicating Then flag = False

        RadioButtonFront.Enabled = flag
        ButtonConnect.Enabled = Not bCommnicating
        ButtonDisconnect.Enabled = bCommnicating

        ' BringToFront raises whichever of Disconnect or Connect fits the current state above the
        ' other.
        If bCommnicating Then
            ButtonDisconnect.BringToFront()
        Else
            ' Going offline resets the whole display and clears _Disconnect, so a later
            ' RequestCommand sends again instead of refusing. The cursor reset undoes the wait
            ' cursor set by RequestAbortCommand.
            ButtonConnect.BringToFront()
            StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.OFF
            Enabled_ExecButton(False)
            RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE)
            InitializeProgressBar()
            _Disconnect = False
            Me.Cursor = Cursors.Default
        End If

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''
    ''リストビューのリフレッシュ
    ''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub RefleshListView(ByVal RowName As String, ByVal Value As String, Optional ByVal Reflesh As Boolean = True)

        ' Looking up a missing key in the ListView item collection gives Nothing, so an unknown
        ' row name is ignored. Reflesh = False makes the call do nothing. SubItems(1) is the row's
        ' second column.
        If Reflesh AndAlso Not IsNothing(ListView1.Items(RowName)) Then
            ListView1.Items(RowName).SubItems(1).Text = Value
        End If

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''
    ''リクエストコマンド
    ''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function RequestCommand(ByVal CommExecType As CommExecType) As Boolean

        ' Once an abort has set _Disconnect, every further request is refused. The controls return
        ' to the offline state, which also clears the flag, and False is returned.
        If _Disconnect Then
            SetCommControlEnabled(False)
            Return False
        End If

        '送信
        SetCommControlEnabled(True)
        ' The request is built for the step at CommExecType.Index and kept in the CommRequest
        ' field, which RequestAbortCommand later reuses. _CommRecived stays False until the reply
        ' arrives.
        CommRequest = Host.GetCommunicationRequestCommand(CommExecType, CommSourceIDType.CommnunicationDialog)
        _CommRecived = False
        StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.Send
        ' The status text comes from the step being sent, so Index must still point at that step
        ' here.
        Disp_StatusBarText(CommExecType._CommMode(CommExecType.Index).Text)

        Dim RetFunc As Boolean = False

        ' The handler reports success through the ByRef RetFunc. With no handler attached, RetFunc
        ' stays False.
        RaiseEvent CommnunicationDialog_CommRequest(CommRequest, RetFunc)

        Return RetFunc

    End Function

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''
    ''次のコマンドをリクエスト
    ''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub RequestNextCommand(ByVal CommType As Integer)

        ' Sends only while Index is still a valid step, so once a handler moves it past the last
        ' step the chain ends here. Example: with 12 steps, Index 11 sends the last step and Index
        ' 12 sends nothing.
        If _CommExecType(CommType).Index <= _CommExecType(CommType)._CommMode.Length - 1 Then
            ' 次のコマンドを要求
            RequestCommand(_CommExecType(CommType))
        End If

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''
    ''アボートコマンド
    ''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub RequestAbortCommand(ByVal desctiption As String)

        '' カーソルを砂時計にする
        Me.Cursor = Cursors.WaitCursor

        ' _Disconnect makes later RequestCommand calls refuse to send. The last request object is
        ' reused as a COMSTOP with SourceId_Kbn -1 and a timeout value of 1000.
        ' CommnunicationForm_CommReturn treats that -1 tag as the end of communication.
        _Disconnect = True
        CommRequest.SourceId = 0
        CommRequest.SourceId_Kbn = -1
        CommRequest.Address = ""
        CommRequest.FuncCode = CommFuncCode.COMSTOP
        CommRequest.TimeOutVal = 1000

        Dim RetFunc As Boolean = False
        ' The handler's result is not checked; the Disconnect and Exec buttons are disabled
        ' regardless.
        RaiseEvent CommnunicationDialog_CommRequest(CommRequest, RetFunc)

        ButtonDisconnect.Enabled = False
        Enabled_ExecButton(False)

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''
    ''通信リターン
    ''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Sub CommnunicationForm_CommReturn(ByVal CommReceive As uCommReceive)

        ' SourceId_Kbn names the sequence the reply belongs to and is also the index into
        ' _CommExecType.
        Dim _commType As Integer = CommReceive.SourceId_Kbn           'Commコントロールからのリターン区分

        StatusStripMonitor1.Status = StatusStripMonitor.CommunicationStatus.Wait

        '#####################################################################
        '##  コミュニケーションインデックスが-1よりのリターンであれば通信終了
        '#####################################################################
        If _commType = -1 Then

            ' A -1 reply answers the COMSTOP from RequestAbortCommand. The timer stops, the
            ' controls return offline, and the dialog closes only when _quitDialog is set.
            StopCommCycle()
            SetCommControlEnabled(False)
            If _quitDialog Then
                '' 通信ダイアログを閉じる
                Me.Close()
            End If

        Else

            '#####################################################################
            '##  受信データを処理するために運ぶ
            '#####################################################################
            If Not Recived_Data(CommReceive, _CommExecType(_commType)) Then
                ' A failed store stops the cycle and returns the controls offline. The error box
                ' is skipped when the failure code is STOP_REQUEST.
                Me.Cursor = Cursors.Default
                StopCommCycle()
                If CommReceive.Errcd <> RSSEQ_ERR.STOP_REQUEST Then
                    Common.NeptuneMsgBox(My.Resources.MSG_N_ERR_COMMUNICATION, MsgBoxStyle.Exclamation)
                End If
                SetCommControlEnabled(False)
                Exit Sub
            End If

            ' Apart from cycle replies, each branch below leaves Index already advanced. The
            ' shared RequestNextCommand after the Select therefore sends the following step of the
            ' same sequence.
            _CommRecived = True

            '#####################################################################
            '##  コミュニケーションコントロールからのリターン区分で分岐
            '#####################################################################
            Select Case CommReceive.SourceId_Kbn

                ' Cycle replies return early without RequestNextCommand; Recived_CommCycle itself
                ' starts the Exec sequence when one is pending.
                Case CommunicationTypes.CommunicationDialog_CommCycle           'タイマーボタンコマンドからのリターン
                    ' 実行するコマンドがあれば関数「Recived_CommCycle」内で要求する

                    Recived_CommCycle()
                    Exit Sub

                Case CommunicationTypes.CommunicationDialog_ConnectButton, _
                     CommunicationTypes.CommunicationDialog_WindowOpen       'ファイル、コネクトボタンコマンドからのリターン

                    ' On failure the line is shown offline and the connect sequence ends without
                    ' another request.
                    If Not Recived_WindowOpen(CommReceive.SourceId_Kbn) Then
                        ' 通信エラーの場合

                        RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
                        SetCommControlEnabled(False)
                        Exit Sub
                    End If

                Case CommunicationTypes.CommunicationDialog_ExecButton          'Execボタンコマンドからのリターン

                    ' A False from the Exec handler drops _flashUtil and closes the dialog. This
                    ' also happens for a finished upload, which reports completion as False.
                    If Not Recived_ExecButton() Then
                        ' 実行問い合わせキャンセル時、またはプロファイル操作エラー
                        _flashUtil = Nothing

                        Me.Close()
                        Exit Sub
                    End If

                Case CommunicationTypes.CommunicationDialog_AfterGetModel       'タイマーボタンコマンドからのリターン

                    ' Here a failure shows the line offline and ends the sequence. On success the
                    ' cycle may already have been started by the handler.
                    If Not Recived_AfterGetModel(CommunicationTypes.CommunicationDialog_AfterGetModel) Then
                        RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
                        SetCommControlEnabled(False)
                        Exit Sub
                    End If

            End Select

            ' 次のコマンドを要求
            RequestNextCommand(_commType)

        End If

    End Sub

    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''
    ''リターンデータの格納先(スレーブ)
    ''
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Function Recived_Data(ByVal CommReceive As uCommReceive, ByRef CommExecType As CommExecType) As Boolean

        ' Stores one reply into the sequence step at Index and mirrors the outcome on the
        ' line-status row: ONLINE when Errcd is ERR_NOTHING, OFFLINE otherwise. Any exception
        ' yields False, and the row is left unchanged when the exception is raised before the
        ' update.
        Dim function_status As Boolean = False
        Dim StartStop As String = String.Empty

        Try

            '#############################################################################################
            '## 異常が無ければ・・・
            '################################ ############################################################
            If CommReceive.Errcd = RSSEQ_ERR.ERR_NOTHING Then

                ' cmnIdxは、実行中のコマンドリスト(Adrlst)のインデックス
                Dim cmnIdx As Integer = CommExecType.Index

                ' Only read and model-info replies carry data to keep; other function codes, such
                ' as SSET_RANDOM, just count as success.
                Select Case CommExecType._CommMode(cmnIdx).CommFuncCode

                    Case CommFuncCode.SGET_RANDOM                                                               '＊通信コマンドがＳＧＥＴ_RANDOMであれば true, true）をセット
                        '通信種類(コマンドの発行元)によってデータノードの取り方が異なる

                        'ToDV
                        If (CommExecType.Type = CommunicationTypes.CommunicationDialog_WindowOpen Or CommExecType.Type = CommunicationTypes.CommunicationDialog_ConnectButton) And CommExecType.Index = 3 Then
                            ' For the window-open and connect sequences, the step-3 reply is kept
                            ' as raw bytes in MMData. Every other read is mapped by the host into
                            ' the step's AdrList entries.
                            CommExecType._CommMode(cmnIdx).MMData = CommReceive.byteRecvData
                        Else
                            Host.ExchangeRecvData(CommExecType._CommMode(cmnIdx).AdrList, CommReceive.byteRecvData)
                        End If

                    Case CommFuncCode.MODELINFO_INF, CommFuncCode.MODELINFO_INFF                                                        ''＊通信コマンドがベース情報であればベース情報を取得
                        ' Model info uses the first received data block. GetHexbyteString at
                        ' positions 0–3 yields series, grade, size and type, which
                        ' Recived_WindowOpen later turns into a model.
                        _INF.Series = GetHexbyteString(CommReceive.DRRecvData(0), 0)
                        _INF.Grade = GetHexbyteString(CommReceive.DRRecvData(0), 1)
                        _INF.Size = GetHexbyteString(CommReceive.DRRecvData(0), 2)
                        _INF.Type = GetHexbyteString(CommReceive.DRRecvData(0), 3)


                End Select

                StartStop = My.Resources.ONLINE
                function_status = True

            Else
                StartStop = My.Resources.OFFLINE
                function_status = False
            End If

            RefleshListView(My.Resources.COMMLIST_LINESTATUS, StartStop, True)

        Catch ex As Exception
            function_status = False
        End Try

        Return function_status

    End Function

    '########################################################################
    '##  タイマーボタンコマンドからのリターン動作
    '########################################################################
    Private Sub Recived_CommCycle()

        'データの設定はない　尋ねるだけ
        Dim i As Integer = _CommExecType(CommunicationTypes.CommunicationDialog_CommCycle).Index
        ' Refreshes the display for the cycle step that just replied. No data is sent in this
        ' step.
        RefleshCommData(_CommExecType(CommunicationTypes.CommunicationDialog_CommCycle)._CommMode(i), True)

        ' Pressing Exec only sets _execButtonStatus; the actual start is deferred to a cycle
        ' reply. The flag is cleared, the Exec address table is built and resolved by the host,
        ' the timer is stopped, and only then is the first Exec step sent.
        If _execButtonStatus Then
            ' execButtonコール後のTimerコマンドから戻ってきたらtrueになっている

            _execButtonStatus = False

            SetExecAddress(_CommExecType(CommunicationTypes.CommunicationDialog_ExecButton))
            _Host.SetCommunicationAddress(_CommExecType(CommunicationTypes.CommunicationDialog_ExecButton), False, neptDregList)

            '' ExecボタンコマンドをRequest
            StopCommCycle()
            RequestCommand(_CommExecType(CommunicationTypes.CommunicationDialog_ExecButton))
            Exit Sub
        End If

    End Sub

    '########################################################################
    '##  オープン時のリターン動作
    '########################################################################
    Private Function Recived_WindowOpen(ByVal SourceId_Kbn As CommunicationTypes) As Boolean

        ' Handles each step of the connect and window-open sequence; Index is the step that just
        ' replied.
        Dim i As Integer = _CommExecType(SourceId_Kbn).Index
        RefleshCommData(_CommExecType(SourceId_Kbn)._CommMode(i), True)

        Select Case i

            Case 0

            Case 1

                ' Step 1 checks the model. For any series other than "2", Index gets an extra
                ' increment, which skips the step-2 model check. Example: series "3" at step 1
                ' sets Index 2 here and 3 after the common increment, so step 3 is next; series
                ' "2" goes on to step 2.
                If Not Recived_ModelCheck(-1, -1, 0) Then
                    Return False
                Else
                    If _INF.Series.Equals("2") Then
                    Else
                        _CommExecType(SourceId_Kbn).Index += 1
                    End If
                End If

            Case 2

                If Not Recived_ModelCheck(-1, -1, 0) Then
                    Return False
                End If

        End Select

        ' Advances to the next step, which the caller's RequestNextCommand sends while it exists.
        _CommExecType(SourceId_Kbn).Index += 1

        ' Past the last step, the model is resolved. Index is now beyond the list, so the caller's
        ' RequestNextCommand sends nothing for this sequence; the next request is the first
        ' after-get-model step sent below.
        If _CommExecType(SourceId_Kbn).Index > _CommExecType(SourceId_Kbn)._CommMode.Length - 1 Then

            Dim neptModelString As String = INT_to_SYSMODEL(_INF)

            '' 型式が取得できなかった場合
            If neptModelString.Equals((-1).ToString) Then
                ' INT_to_SYSMODEL reports an unrecognised model as the text "-1", which fails the
                ' connect.
                Return False
            End If

            ' Enum.Parse throws ArgumentException for a name that is not a SYS_MODELS member, and
            ' this method does not catch it.
            neptModel = CType([Enum].Parse(GetType(L5A_DataSystem.SYS_MODELS), neptModelString), L5A_DataSystem.SYS_MODELS)

            Dim cmodel As Connection.Models = Common.SYS_MODELS_to_ConnectModels(neptModel)
            ' The register list for the model feeds SetParameter and the host's address resolution
            ' for both follow-on sequences. It is kept in neptDregList for the later Exec setup.
            neptDregList = RegisterManager.GetDRegisterList(cmodel)
            SetParameter(neptDregList)

            InitListView(neptModel)
            ' Both follow-on address tables are filled first and then handed to the host together
            ' with neptDregList.
            SetCommCycleAddress(_CommExecType(CommunicationTypes.CommunicationDialog_CommCycle))

            SetAfterGetModelAddress(_CommExecType(CommunicationTypes.CommunicationDialog_AfterGetModel), CommunicationTypes.CommunicationDialog_AfterGetModel)
            _Host.SetCommunicationAddress(_CommExecType(CommunicationTypes.CommunicationDialog_CommCycle), True, neptDregList)
            _Host.SetCommunicationAddress(_CommExecType(CommunicationTypes.CommunicationDialog_AfterGetModel), True, neptDregList)

            RequestCommand(_CommExecType(CommunicationTypes.CommunicationDialog_AfterGetModel))

        End If

        Return True

    End Function

    '########################################################################
    '##  タイマーボタンコマンドからのリターン動作
    '########################################################################
    Private Function Recived_AfterGetModel(ByVal SourceId_Kbn As CommunicationTypes) As Boolean

        ' Step 1 validates the model codes and then the maintenance port for the current protocol,
        ' dialog type and USB mode. It then checks the profile-writing state; any failure ends the
        ' sequence with the line offline. Once the last step has replied, the periodic cycle
        ' starts and Exec becomes available.
        Dim i As Integer = _CommExecType(SourceId_Kbn).Index
        RefleshCommData(_CommExecType(SourceId_Kbn)._CommMode(i), True)

        Select Case i

            Case 0

            Case 1

                If Not Recived_ModelCheck(_NPTl5adatasystem.SYSCODE_STD.SYS_MODEL, _NPTl5adatasystem.SYSCODE_STD.SYS_TYPE1, _NPTl5adatasystem.SYSCODE_STD.SYS_RSP) Then
                    Return False
                End If

                If Not Check_MaintenancePort(_commCondition.Protcol, DialogType, _modeusb) Then
                    Return False
                End If

                Check_PROF_WRITING()

            Case 2


        End Select

        _CommExecType(SourceId_Kbn).Index += 1

        If _CommExecType(SourceId_Kbn).Index > _CommExecType(SourceId_Kbn)._CommMode.Length - 1 Then
            StartCommCycle()
            Enabled_ExecButton(True)
        End If

        Return True

    End Function

    '########################################################################
    '##  EXECボタンコマンドからのリターン動作
    '########################################################################
    Private Function Recived_ExecButton() As Boolean

        ' Hands the reply to the handler for the dialog's mode. Compare_Profile is handled like an
        ' upload. InitializedProfile uses the initialize handler only when _useInitializedCommand
        ' is set, and the download handler otherwise. A False from any handler makes the caller
        ' close the dialog; on success Index moves to the next Exec step.
        Select Case DialogType

            Case CommunicationDialogType.Upload_ModbusMaster
                If Not Recived_UploadModbusMaster() Then
                    Return False
                End If

            Case CommunicationDialogType.Upload_ModbusSalve
                If Not Recived_UploadModbusSlave() Then
                    Return False
                End If

            Case CommunicationDialogType.Upload_Profile
                If Not Recived_UploadProfile() Then
                    Return False
                End If

            Case CommunicationDialogType.Download_Profile
                If Not Recived_DownloadProfile() Then
                    Return False
                End If

            Case CommunicationDialogType.Compare_Profile
                If Not Recived_UploadProfile() Then
                    Return False
                End If

            Case CommunicationDialogType.InitializedProfile
                If Not _useInitializedCommand Then
                    If Not Recived_DownloadProfile() Then
                        Return False
                    End If
                Else
                    If Not Recived_InitializedProfile() Then
                        Return False
                    End If
                End If
        End Select

        _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton).Index += 1

        Return True

    End Function

    '########################################################################
    '##  EXECボタンコマンドからのリターン動作
    '########################################################################
    Private Function Recived_UploadModbusMaster() As Boolean

        ' The step-0 reply fills the master info: AdrList(0) gives the model and AdrList(1) the
        ' control mode. The address is fixed at 1, and the protocol list comes from the system
        ' data codes.
        Dim adrIdx As Integer = _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton).Index
        RefleshCommData(_CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode(adrIdx), True)

        If adrIdx = 0 Then
            _modbusmaster.MasterInfo.Model = convertSYS_MODEL_to_MasterModel(_CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode(adrIdx).AdrList(0).nData)
            _modbusmaster.MasterInfo.CTLMD = convertCTLMDToConnectionCTLMD(_CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode(adrIdx).AdrList(1).nData)
            _modbusmaster.MasterInfo.Address = 1
            _modbusmaster.Protcols = getModbusMasterProtcol(_NPTl5adatasystem.SYS_MSTYPE, _NPTl5adatasystem.SYSCODE_STD.SYS_TYPE3, _NPTl5adatasystem.SYSCODE_DTL)
        End If

        ' On the last step, Index moves past the end, the line shows offline, the result is set to
        ' OK and the dialog closes. The function returns False in every case, so for any other
        ' step the caller closes the dialog too, without setting the OK result.
        If adrIdx = _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode.Length - 1 Then
            _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton).Index += 1
            RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
            SetCommControlEnabled(False)
            DialogResult = Windows.Forms.DialogResult.OK
            Me.Close()
        End If

        Return False

    End Function


    '########################################################################
    '##  EXECボタンコマンドからのリターン動作
    '########################################################################
    Private Function Recived_UploadModbusSlave() As Boolean

        ' Each board command runs as DataSet, Trigger and Read steps, and cd is the board command
        ' of the step that replied. A Trigger reply starts the wait with that command's wait time
        ' from the connection settings. Read replies then decide between waiting, finishing or
        ' timing out.
        Dim adrIdx As Integer = _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton).Index
        Dim cd As OpenNetworkBoard = _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode(adrIdx).OpenNetworkBoardCommand

        Select Case _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode(adrIdx).OpenNetworkboardSeq

            Case OpenNetworkBoardSeq.DataSet

            Case OpenNetworkBoardSeq.Trigger
                Initialize_OpenNetworkBoard_WaitTime(_commCondition.OpenNetworkBoardWaittime(cd))

            Case OpenNetworkBoardSeq.Read

                ' The value in AdrList(1) of the read reply, checked against
                ' _opennetworkboard_waitlimit, decides whether to keep waiting.
                Select Case check_opennetworkboard_wait(_CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode(adrIdx).AdrList(1).nData, _opennetworkboard_waitlimit)

                    Case opennetworkboard_wait_result.wait_continue
                        ' To poll again, Index is set one step back, and Recived_ExecButton then
                        ' adds one, so the same Read step is sent again. Example: a Read at step 2
                        ' sets Index 1, which is back to 2 before RequestNextCommand runs.
                        adrIdx -= 1
                        _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton).Index = adrIdx

                    Case opennetworkboard_wait_result.wait_exit
                        Select Case cd
                            Case OpenNetworkBoard.GETINF1
                                ' The first info read fills slave slots 0–14 and the second fills
                                ' slots 15–30 (see setModbusSlave). After the second read,
                                ' existModbusSlave is asked from start 0. A negative result pushes
                                ' adrIdx to Length, so the upload finishes.
                                setModbusSlave()

                            Case OpenNetworkBoard.GETINF2
                                setModbusSlave()
                                _modbusslaveIndex = existModbusSlave(_modbusslave, 0)
                                If _modbusslaveIndex < 0 Then
                                    adrIdx = _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode.Length
                                Else
                                    ' The chosen slave's address goes into AdrList(1) of the
                                    ' following step, so the next request targets that slave.
                                    _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode(adrIdx + 1).AdrList(1).Data = _modbusslave.SlaveInfo(_modbusslaveIndex).Address.ToString
                                End If

                            Case OpenNetworkBoard.MODBUS
                                ' A MODBUS read stores the current slave's address from AdrList(3)
                                ' and its control mode from the word built from AdrList(6) and
                                ' AdrList(7). It then asks for the next slave after it.
                                _modbusslave.SlaveInfo(_modbusslaveIndex).Address = _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode(adrIdx).AdrList(3).nData
                                Dim ctlmd As Integer = getWordData(_CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode(adrIdx).AdrList(6).nData, _
                                                                   _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode(adrIdx).AdrList(7).nData)
                                _modbusslave.SlaveInfo(_modbusslaveIndex).CTLMD = convertCTLMDToConnectionCTLMD(ctlmd)
                                _modbusslaveIndex = existModbusSlave(_modbusslave, _modbusslaveIndex + 1)
                                If _modbusslaveIndex < 0 Then
                                    adrIdx = _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode.Length
                                Else
                                    ' When another slave exists, its address is written into
                                    ' AdrList(1) of the step two before this read. Index is set to
                                    ' 5, so after the caller's increment step 6 is sent next and
                                    ' the per-slave steps repeat. When no slave is left, adrIdx
                                    ' jumps to Length and the upload finishes.
                                    _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode(adrIdx - 2).AdrList(1).Data = _modbusslave.SlaveInfo(_modbusslaveIndex).Address.ToString
                                    adrIdx = 5
                                    _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton).Index = adrIdx
                                End If
                        End Select

                    ' On timeout (check_opennetworkboard_wait has shown its message) this returns
                    ' False before the end check, so the caller closes the dialog without the OK
                    ' result.
                    Case opennetworkboard_wait_result.wait_timuout
                        SetCommControlEnabled(False)
                        Return False
                End Select

        End Select

        ' Reaching or jumping past the last step moves Index beyond the list, shows the line
        ' offline and sets the OK result. Returning False then makes the caller close the dialog.
        If adrIdx >= _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode.Length - 1 Then
            _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton).Index += 1
            RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
            SetCommControlEnabled(False)
            DialogResult = Windows.Forms.DialogResult.OK
            Return False
        End If

        Return True

    End Function

    Private Sub setModbusSlave()
        ' Decodes one info read into slave slots. Model words sit in AdrList pairs 2i+2 and 2i+3
        ' for i = 0 to 15. A read at step 5 fills slots from 15, and any other step fills from
        ' slot 0. At step 2, pair i = 0 is skipped without advancing the slot, so pairs 1 to 15
        ' land in slots 0 to 14.
        Dim adrIdx As Integer = _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton).Index
        Dim idx_slave As Integer = 0
        If adrIdx = 5 Then
            idx_slave = 15
        End If
        For i As Integer = 0 To 15
            Dim adr As Integer = i * 2 + 2
            If adrIdx = 2 And i = 0 Then
                Continue For
            End If

            Dim modelcd As Integer = getWordData(_CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode(adrIdx).AdrList(adr).nData, _
                                                 _CommExecType(CommunicationTypes.CommunicationDialog_ExecButton)._CommMode(adrIdx).AdrList(adr + 1).nData)
            _modbusslave.SlaveInfo(idx_slave).Model = convertCommModelToConnectionModel(modelcd)
            If Not _modbusslave.SlaveInfo(idx_slave).Model.Equals(Connection.Models.None) Then
                ' Only slots with a model get an address, equal to slot + 2. Example: at step 2, i
                ' = 1 reads AdrList(4) and (5) into slot 0 with address 2; at step 5, i = 0 reads
                ' AdrList(2) and (3) into slot 15 with address 17. Slots whose model is None keep
                ' their earlier Address.
                _modbusslave.SlaveInfo(idx_slave).Address = idx_slave + 2
            End If

            idx_slave += 1
        Next
    End Sub
End Class

' Processes each response received while the dialog runs one of four profile operations against
' the device: reading the stored profile back (upload), writing it (download), comparing it
' against checksums, and initializing it. All four walk the step list _CommExecType(3)._CommMode,
' using _CommExecType(3).Index as the current step. They read reply values from that step's
' AdrList and write request values into the AdrList of later steps. A waiting step compares a
' reply status with a deadline set by Initialize_OpenNetworkBoard_WaitTime, and while it is still
' waiting it moves Index back one step to retry. Flash reads accumulate in _flashUtil, whose
' Address and AccessSize feed the next read request; each exit_ routine shows the outcome, marks
' the line offline, disables the communication controls and moves Index on so the sequence stops.
Imports System.Text
Imports System.IO
Imports jp.co.welbetor.[is].PRFLCNFG.L5ADeviceSheet
Imports jp.co.welbetor.[is].PRFLCNFG.L5ADeviceSheet.ImportResult
Imports jp.co.welbetor.[is].PRFLCNFG.Transact
Imports System.Runtime.InteropServices
Imports jp.co.welbetor.[is].PRFLCNFG.Common

Partial Public Class CommunicationDialog
    Inherits Form

#Region "アップロード"
    '**
    ' * <summary>受信処理</summary>
    ' * <returns>bool</returns>
    ' */
    Private Function Recived_UploadProfile() As Boolean
        ' Returns True while the upload should continue and False once it has ended; every path
        ' that reaches exit_upload returns False, whether it completed or aborted. The local step
        ' index can be changed inside the Select, and the end check after it uses the changed
        ' value.
        Dim commMode As Integer
        Dim commExecTypeindex As Integer = _CommExecType(3).Index

        ' Steps 0 to 6 are handled by fixed number, so these cases must match the order of the
        ' entries in _CommMode.
        Select Case commExecTypeindex

            Case 0 'デバイス情報のステータス確認
                ' The step 0 reply carries the device status in AdrList(0). When check_NetXArarm
                ' rejects it, the dialog is closed with Cancel before any flash read starts,
                ' because setting DialogResult on a modal form closes it.
                commMode = _CommExecType(3)._CommMode(commExecTypeindex).AdrList(0).nData
                If check_NetXArarm(commMode) = False Then
                    RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
                    SetCommControlEnabled(False)
                    Me.DialogResult = Windows.Forms.DialogResult.Cancel
                    Return False
                End If

            ' Cases 1 and 4 have empty bodies. Visual Basic cases do not fall through, so these
            ' steps do nothing here and only reach the end check.
            Case 1 'write 0x0b ex. 0:RSP_make  0x00:RUN_RET 0x01:READY 0x02:START 0x03:RUN
            ' Step 2 starts the deadline for the polling in step 3. It uses entry 1 of
            ' OpenNetworkBoardWaittime rather than an entry chosen by command, as the download
            ' path does.
            Case 2

                '要求電文はOK
                Initialize_OpenNetworkBoard_WaitTime(_commCondition.OpenNetworkBoardWaittime(1))

            Case 3 '待ち電文
                ' Step 3 polls: the reply status in AdrList(1) is passed to
                ' check_opennetworkboard_wait together with the deadline set at step 2.
                Select Case check_opennetworkboard_wait(_CommExecType(3)._CommMode(commExecTypeindex).AdrList(1).nData, _opennetworkboard_waitlimit)

                    Case opennetworkboard_wait_result.wait_continue

                        'try again
                        commExecTypeindex -= 1
                        ' Leaving Index one below the polling step puts the sequence back where it
                        ' was before this poll, so the poll is retried without restarting the
                        ' deadline.
                        Me._CommExecType(3).Index = commExecTypeindex

                    Case opennetworkboard_wait_result.wait_exit

                        Dim byteData(3) As Integer
                        For i As Integer = 0 To byteData.Length - 1
                            ' AdrList(6) to AdrList(9) of the step 3 reply hold four byte values,
                            ' which convertIntArrayToUInt32 combines into the profile size.
                            byteData(i) = _CommExecType(3)._CommMode(commExecTypeindex).AdrList(6 + i).nData
                        Next
                        Dim addressSize As UInt32 = convertIntArrayToUInt32(byteData)

                        ' A size of UInteger.MaxValue, or of 8 or less, aborts the upload. Passing
                        ' addressSize <= 8 as IsNoData makes exit_upload report that no profile
                        ' exists instead of a generic upload error.
                        If addressSize.Equals(UInteger.MaxValue) Or addressSize <= 8 Then

                            '終了(異常)
                            exit_upload(False, addressSize <= 8)
                            Return False

                        End If

                        ' _flashUtil is replaced for every upload, so each read starts from a new
                        ' object, and the progress bar is sized to its TotalDataSize.
                        Me._flashUtil = New flashUtil(addressSize)
                        Initialize_ProgressBar(Me.ToolStripProgressBar1, Me._flashUtil.TotalDataSize, 28)

                        ' Step 4's request receives the read address as three bytes, high to low,
                        ' taken from six hex digits, plus the read length in AdrList(3). Example:
                        ' Address 0x01A2B3 formats as 01A2B3, which gives 1, 162 and 179.
                        Me._CommExecType(3)._CommMode(commExecTypeindex + 1).AdrList(0).Data _
                                                = Integer.Parse(Me._flashUtil.Address.ToString("X6").Substring(0, 2), Globalization.NumberStyles.HexNumber).ToString
                        Me._CommExecType(3)._CommMode(commExecTypeindex + 1).AdrList(1).Data _
                                                = Integer.Parse(Me._flashUtil.Address.ToString("X6").Substring(2, 2), Globalization.NumberStyles.HexNumber).ToString
                        Me._CommExecType(3)._CommMode(commExecTypeindex + 1).AdrList(2).Data _
                                                = Integer.Parse(Me._flashUtil.Address.ToString("X6").Substring(4, 2), Globalization.NumberStyles.HexNumber).ToString
                        Me._CommExecType(3)._CommMode(commExecTypeindex + 1).AdrList(3).Data _
                                                = Me._flashUtil.AccessSize.ToString

                    ' A deadline that passes before the board answers aborts with the generic
                    ' upload error.
                    Case opennetworkboard_wait_result.wait_timuout
                        exit_upload(False)
                        Return False
                End Select

            Case 4 '応答データ
            ' Step 5 restarts the deadline before each data poll at step 6, again with wait entry
            ' 1.
            Case 5
                Initialize_OpenNetworkBoard_WaitTime(_commCondition.OpenNetworkBoardWaittime(1))

            Case 6 '待ち電文
                Select Case check_opennetworkboard_wait(_CommExecType(3)._CommMode(commExecTypeindex).AdrList(1).nData, _opennetworkboard_waitlimit)

                    Case opennetworkboard_wait_result.wait_continue

                        'try again
                        commExecTypeindex -= 1
                        Me._CommExecType(3).Index = commExecTypeindex

                    Case opennetworkboard_wait_result.wait_exit

                        ' AdrList(5) of the read reply holds the number of data bytes, and the
                        ' data itself starts at AdrList(6). A length outside 0 to AdrList.Length -
                        ' 6 aborts instead of reading past the list. Example: with 70 entries,
                        ' lengths from 0 to 64 are accepted.
                        Dim length As Integer = _CommExecType(3)._CommMode(commExecTypeindex).AdrList(5).nData
                        If length < 0 OrElse length > _CommExecType(3)._CommMode(commExecTypeindex).AdrList.Length - 6 Then
                            exit_upload(False)
                            Return False
                        End If
                        ' A length of 0 gives an array with upper bound -1, so the copy loop below
                        ' does not run.
                        Dim dataBuffer(length - 1) As Byte

                        'receive data
                        For i As Integer = 0 To dataBuffer.Length - 1
                            dataBuffer(i) = _CommExecType(3)._CommMode(commExecTypeindex).AdrList(i + 6).nData
                        Next

                        'set receive flash data
                        _flashUtil.SetFlashData(dataBuffer)

                        'next data address  size
                        _flashUtil.GetNextAddressSize()
                        ' A positive AccessSize means more flash remains. Step 4's request is
                        ' rewritten with the new address and size, and Index is left one below
                        ' step 4, so steps 4 to 6 repeat until AccessSize reaches 0.
                        If _flashUtil.AccessSize > 0 Then

                            'コマンドセット再度作成
                            commExecTypeindex = 4
                            Me._CommExecType(3)._CommMode(commExecTypeindex).AdrList(0).Data _
                                         = Integer.Parse(Me._flashUtil.Address.ToString("X6").Substring(0, 2), Globalization.NumberStyles.HexNumber).ToString
                            Me._CommExecType(3)._CommMode(commExecTypeindex).AdrList(1).Data _
                                         = Integer.Parse(Me._flashUtil.Address.ToString("X6").Substring(2, 2), Globalization.NumberStyles.HexNumber).ToString
                            Me._CommExecType(3)._CommMode(commExecTypeindex).AdrList(2).Data _
                                         = Integer.Parse(Me._flashUtil.Address.ToString("X6").Substring(4, 2), Globalization.NumberStyles.HexNumber).ToString
                            Me._CommExecType(3)._CommMode(commExecTypeindex).AdrList(3).Data _
                                         = Me._flashUtil.AccessSize.ToString

                            Me._CommExecType(3).Index = commExecTypeindex - 1

                        End If

                        ' The bar advances once per completed read block, including the last one.
                        Me.ToolStripProgressBar1.PerformStep()

                    Case opennetworkboard_wait_result.wait_timuout
                        exit_upload(False)
                        Return False
                End Select
        End Select

        ' The upload ends when the step index reaches the last entry of _CommMode. After a rewind
        ' to step 4 the local index is 4, so the end is not reached while blocks remain.
        If commExecTypeindex >= (_CommExecType(3)._CommMode.Length - 1) Then
            '全てのデータを読み込み

            'CSV箇所に来たら

            '-12 file name filed
            '取得したBynaryバイナリデータをデシリアライズしzip展開後のオブジェクトを取得する
            'バイナリデータに含まれていたZip内のデータを文字列に展開する

            Dim flashData() As Byte = DirectCast(_flashUtil.GetBytes, Byte())

            ' The assembled image has a header: bytes 8 to 11 hold the file name length in bytes
            ' as a BitConverter Int32, the UTF-16 file name starts at byte 12, and the zip data
            ' follows the name. An image shorter than 12 bytes cannot hold that header.
            If flashData Is Nothing OrElse flashData.Length < 12 Then
                exit_upload(False)
                Return False
            End If

            Dim fileNameLength As Integer = BitConverter.ToInt32(flashData, 8)
            ' Capping the length at flashData.Length - 13 keeps zipstartIndex at most Length - 1.
            ' The zipdata upper bound below is therefore at least -1 (an empty array), and the
            ' copy stays inside flashData.
            If fileNameLength < 0 OrElse fileNameLength > flashData.Length - 13 Then
                exit_upload(False)
                Return False
            End If

            Me._prfStatus.FileName = Encoding.Unicode.GetString(flashData, 12, fileNameLength)
            Dim zipstartIndex = 12 + fileNameLength
            ' zipdata has flashData.Length - zipstartIndex - 1 elements, so it takes the bytes
            ' after the name up to, but not including, the final byte of the image. Example: a
            ' 100-byte image with a 20-byte name starts the zip at 32 and copies bytes 32 to 98.
            Dim zipdata(flashData.Length - zipstartIndex - 2) As Byte
            Array.ConstrainedCopy(flashData, zipstartIndex, zipdata, 0, zipdata.Length)

            ' A fresh L5ADeviceSheet receives the unpacked profile, and the Boolean from
            ' ImportZipData becomes the upload result.
            _l5ADeviceSheet = New L5ADeviceSheet
            Dim ret As Boolean = _l5ADeviceSheet.ImportZipData(zipdata)

            Dim noExistProfile As Boolean = False

            ' If the Modbus master model of the imported profile, taken as a _Model name, differs
            ' from _sys_model, the profile is rejected and reported as missing. This check also
            ' runs when ImportZipData returned False.
            If Not (CType(_l5ADeviceSheet.ConnectionInfo.ModbusMaster.MasterInfo.Model, _Model).ToString.Equals(_sys_model)) Then
                ret = False
                noExistProfile = True
            End If

            InitializeProgressBar()
            exit_upload(ret, noExistProfile)
            ' Success also returns False, because False tells the caller that the upload sequence
            ' is over.
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' アップロード終了処理
    ''' </summary>
    ''' <param name="IsComplete"></param>
    ''' <remarks></remarks>
    Private Sub exit_upload(ByVal IsComplete As Boolean, Optional IsNoData As Boolean = False)

        ' Success keeps the complete message with OK. Failure uses the no-profile message when
        ' IsNoData is set and the upload error otherwise, with Cancel.
        Dim msg As String = My.Resources.MSG_I_UPLOAD_COMPLETE
        Dim msgStyle As MsgBoxStyle = MsgBoxStyle.Information
        Dim result As Windows.Forms.DialogResult = Windows.Forms.DialogResult.OK

        If Not IsComplete Then
            msg = My.Resources.MSG_E_UPLOAD_ERR
            If IsNoData Then msg = My.Resources.MSG_E_NOTEXISTPROFILE
            msgStyle = MsgBoxStyle.Exclamation
            result = Windows.Forms.DialogResult.Cancel
            ' On failure the partly filled sheet is dropped, so callers find Nothing in
            ' _l5ADeviceSheet.
            _l5ADeviceSheet = Nothing
        End If

        ' When the dialog runs as Compare_Profile, the upload closes without its own message box.
        If Me.DialogType <> CommunicationDialogType.Compare_Profile Then
            NeptuneMsgBox(msg, msgStyle)
        End If

        ' Index moves one past the current step, and setting DialogResult below closes the modal
        ' form, which ends the upload.
        Me._CommExecType(3).Index += 1

        RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
        SetCommControlEnabled(False)
        Me.DialogResult = result
    End Sub

#End Region

#Region "書き込み"

    '**
    ' * <summary>受信処理</summary>
    ' * <returns>bool</returns>
    ' */
    Private Function Recived_DownloadProfile() As Boolean

        ' Returns False only when the last step completes. A failing step calls
        ' exit_douwnload(False), which moves Index to _CommMode.Length, and still returns True.
        Dim commExecTypeindex As Integer = _CommExecType(3).Index
        Dim openNetworkBoardCommand As OpenNetworkBoard = _CommExecType(3)._CommMode(commExecTypeindex).OpenNetworkBoardCommand
        Dim networkBoardSeq As OpenNetworkBoardSeq = Me._CommExecType(3)._CommMode(commExecTypeindex).OpenNetworkboardSeq

        ' A step without a network board sequence is an ordinary request. For a random-access
        ' reply whose AdrList(0) is 0, Index is advanced one extra step so that the following step
        ' is skipped.
        If networkBoardSeq = OpenNetworkBoardSeq.None Then
            'ランダムスケーリング ランダムアクセスの場合
            If Me._CommExecType(3)._CommMode(commExecTypeindex).CommFuncCode = CommFuncCode.SGET_RANDOM Then
                Dim commMode As Integer = _CommExecType(3)._CommMode(commExecTypeindex).AdrList(0).nData
                If commMode.Equals(0) Then
                    Me._CommExecType(3).Index += 1
                End If
            Else
                ' Any other plain step hides the progress bar.
                Me.ToolStripProgressBar1.Visible = False
            End If
        Else

            Dim result As Boolean = True

            Select Case Me._CommExecType(3)._CommMode(commExecTypeindex).OpenNetworkboardSeq

                Case OpenNetworkBoardSeq.DataSet

                    ' The start command shows the bar, and the reload command switches it to
                    ' marquee style.
                    If openNetworkBoardCommand = OpenNetworkBoard.STARTNETWORK Then
                        '開始電文の場合
                        Me.ToolStripProgressBar1.Visible = True
                    End If
                    If openNetworkBoardCommand = OpenNetworkBoard.RELOAD Then
                        Me.ToolStripProgressBar1.Style = ProgressBarStyle.Marquee
                    End If

                Case OpenNetworkBoardSeq.Trigger
                    ' A trigger step starts the deadline with the wait time picked by command
                    ' value, and the next Read step's poll uses that deadline.
                    Initialize_OpenNetworkBoard_WaitTime(_commCondition.OpenNetworkBoardWaittime(openNetworkBoardCommand))

                Case OpenNetworkBoardSeq.Read, OpenNetworkBoardSeq.AllSet
                    Dim checkResult As opennetworkboard_wait_result
                    ' An AllSet step does not poll: it restarts the deadline and is treated as
                    ' finished at once.
                    If networkBoardSeq = OpenNetworkBoardSeq.AllSet Then
                        Initialize_OpenNetworkBoard_WaitTime(_commCondition.OpenNetworkBoardWaittime(openNetworkBoardCommand))
                        checkResult = opennetworkboard_wait_result.wait_exit
                    Else
                        checkResult = check_opennetworkboard_wait(Me._CommExecType(3)._CommMode(commExecTypeindex).AdrList(1).nData, _opennetworkboard_waitlimit)
                    End If

                    Select Case checkResult
                        Case opennetworkboard_wait_result.wait_continue
                            commExecTypeindex -= 1
                            Me._CommExecType(3).Index = commExecTypeindex
                            ' Exit Select leaves only this checkResult Select, and nothing else in
                            ' the method depends on it.
                            Exit Select

                        Case opennetworkboard_wait_result.wait_exit

                            ' RELOAD accepts the reply without checks. CHECKSUM needs eight flags,
                            ' taken from AdrList(2), (6), ..., (30), all to equal 1. Any other
                            ' command needs event code 1 at AdrList(6), except on AllSet, which
                            ' passes without reading it.
                            Select Case openNetworkBoardCommand
                                Case OpenNetworkBoard.RELOAD
                                Case OpenNetworkBoard.CHECKSUM
                                    Dim data(7) As Integer
                                    For i As Integer = 0 To data.Length - 1

                                        data(i) = Me._CommExecType(3)._CommMode(commExecTypeindex).AdrList(i * 4 + 2).nData
                                    Next

                                    result = checksum(data)

                                Case Else

                                    If networkBoardSeq = OpenNetworkBoardSeq.AllSet Then
                                        result = True
                                        ' This Exit Select leaves only the command Select, so the
                                        ' WRITE and CHIPERASE handling below still runs.
                                        Exit Select
                                    End If

                                    Dim eventCode As Integer = Me._CommExecType(3)._CommMode(commExecTypeindex).AdrList(6).nData
                                    result = eventCode.Equals(1)

                            End Select

                            If openNetworkBoardCommand = OpenNetworkBoard.WRITE Then
                                'ケースはないはずだけど、書き込み時はプログレスバー表示
                                Me._flashUtil.GetNextAddressSize()
                                Me.ToolStripProgressBar1.PerformStep()
                            End If

                            ' After chip erase the marquee bar goes back to block style and is
                            ' resized to _flashUtil.TotalDataSize, with the same step argument of
                            ' 28 used by the upload.
                            If openNetworkBoardCommand = OpenNetworkBoard.CHIPERASE Then
                                Me.ToolStripProgressBar1.Style = ProgressBarStyle.Blocks
                                Initialize_ProgressBar(Me.ToolStripProgressBar1, Me._flashUtil.TotalDataSize, 28)
                            End If

                        Case opennetworkboard_wait_result.wait_timuout
                            result = False

                    End Select


            End Select

            ' Any failed check or timeout ends the download with an error straight away.
            If result = False Then
                exit_douwnload(False)
                Return True
            End If

        End If

        ' Reaching the last step with every check passed completes the download.
        If commExecTypeindex >= (_CommExecType(3)._CommMode.Length - 1) Then
            '全てのデータを書き込み(完了)
            exit_douwnload(True)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' ダウンロード終了処理
    ''' </summary>
    ''' <param name="IsComplete"></param>
    ''' <remarks></remarks>
    Private Sub exit_douwnload(ByVal IsComplete As Boolean)

        ' The message depends on the outcome and on whether the dialog initializes the profile.
        ' Only the success path sets DialogResult to OK; the failure path leaves DialogResult as
        ' it was.
        Dim msg As String = My.Resources.MSG_I_DOWNLOAD_COMPLETE
        Dim msgStyle As MsgBoxStyle = MsgBoxStyle.Information
        Dim result As Windows.Forms.DialogResult = Windows.Forms.DialogResult.OK

        If IsComplete Then
            If _dialogType = CommunicationDialogType.InitializedProfile Then
                msg = My.Resources.MSG_I_INITIALIZED_COMPLETE
            End If
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            If _dialogType = CommunicationDialogType.InitializedProfile Then
                msg = My.Resources.MSG_E_INITPROFILE
            Else
                msg = My.Resources.MSG_E_DOWNLOAD_ERR
            End If
            msgStyle = MsgBoxStyle.Exclamation
        End If

        NeptuneMsgBox(msg, msgStyle)
        ' Index is set to _CommMode.Length, one past the last step, rather than incremented, so no
        ' further step can follow the step that ended the run.
        Me._CommExecType(3).Index = Me._CommExecType(3)._CommMode.Length
        RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
        SetCommControlEnabled(False)

    End Sub

#End Region

#Region "照合"

    '**
    ' * <summary>受信処理</summary>
    ' * <returns>bool</returns>
    ' */
    Private Function Recived_CompareProfile() As Boolean
        ' Returns True while the compare continues and False once exit_compare has run. Steps 2, 5
        ' and 8 are handled by number as the size read, the data read and the checksum reply, so
        ' the step list must keep that order.
        Dim commExecTypeindex As Integer = _CommExecType(3).Index
        Dim openNetworkBoardCommand As OpenNetworkBoard = Me._CommExecType(3)._CommMode(commExecTypeindex).OpenNetworkBoardCommand
        Dim networkBoardSeq As OpenNetworkBoardSeq = Me._CommExecType(3)._CommMode(commExecTypeindex).OpenNetworkboardSeq
        ' compareResult stays Abort unless step 8 sets it, so reaching the end without a step 8
        ' reply reports an abort.
        Dim compareResult As compare_result = compare_result.Abort

        Select Case Me._CommExecType(3)._CommMode(commExecTypeindex).OpenNetworkboardSeq

            Case OpenNetworkBoardSeq.DataSet
                ' Each data-set and trigger step advances the bar by one.
                Me.ToolStripProgressBar1.PerformStep()

            Case OpenNetworkBoardSeq.Trigger
                Initialize_OpenNetworkBoard_WaitTime(_commCondition.OpenNetworkBoardWaittime(openNetworkBoardCommand))
                Me.ToolStripProgressBar1.PerformStep()

                If openNetworkBoardCommand = OpenNetworkBoard.CHECKSUM Then
                    'サムのときだけプログレスバーが表示
                    Me.ToolStripProgressBar1.Style = ProgressBarStyle.Marquee
                End If

            Case OpenNetworkBoardSeq.Read, OpenNetworkBoardSeq.AllSet
                ' Both Read and AllSet steps poll here, unlike the download, where AllSet skips
                ' the wait.
                Dim checkResult As opennetworkboard_wait_result = check_opennetworkboard_wait(Me._CommExecType(3)._CommMode(commExecTypeindex).AdrList(1).nData, _opennetworkboard_waitlimit)
                Select Case checkResult
                    Case opennetworkboard_wait_result.wait_continue
                        commExecTypeindex -= 1
                        Me._CommExecType(3).Index = commExecTypeindex

                    Case opennetworkboard_wait_result.wait_exit

                        '読み込み完了後の対応
                        If commExecTypeindex = 2 Then
                            'サイズ取得したコマンドの後

                            '取得したsizeとstartaddressからメモリから取得するデータの始めを計算
                            Dim byteData(3) As Integer
                            ' The size sits in AdrList(6) to (9), and the start address in
                            ' AdrList(10) to (13) of the same reply.
                            For i As Integer = 0 To byteData.Length - 1
                                byteData(i) = _CommExecType(3)._CommMode(commExecTypeindex).AdrList(6 + i).nData
                            Next
                            Dim addressSize As UInt32 = convertIntArrayToUInt32(byteData)

                            ' An invalid size aborts the compare in the same way as the upload,
                            ' but without a separate no-profile message.
                            If addressSize.Equals(UInteger.MaxValue) Or addressSize <= 8 Then

                                '後処理
                                exit_compare(compare_result.Abort)
                                Return False

                            End If

                            byteData = New Integer(3) {0, 0, 0, 0}
                            For i As Integer = 0 To byteData.Length - 1
                                byteData(i) = _CommExecType(3)._CommMode(commExecTypeindex).AdrList(10 + i).nData
                            Next
                            ' Unlike the upload, _flashUtil is built from the stored start address
                            ' plus 12 rather than from the size.
                            Dim startAddress As UInt32 = convertIntArrayToUInt32(byteData) + 12
                            Me._flashUtil = New flashUtil(startAddress)

                            'Read start addressの設定
                            Me._CommExecType(3)._CommMode(commExecTypeindex + 1).AdrList(0).Data _
                                                    = Integer.Parse(Me._flashUtil.Address.ToString("X6").Substring(0, 2), Globalization.NumberStyles.HexNumber).ToString
                            Me._CommExecType(3)._CommMode(commExecTypeindex + 1).AdrList(1).Data _
                                                    = Integer.Parse(Me._flashUtil.Address.ToString("X6").Substring(2, 2), Globalization.NumberStyles.HexNumber).ToString
                            Me._CommExecType(3)._CommMode(commExecTypeindex + 1).AdrList(2).Data _
                                                    = Integer.Parse(Me._flashUtil.Address.ToString("X6").Substring(4, 2), Globalization.NumberStyles.HexNumber).ToString
                            Me._CommExecType(3)._CommMode(commExecTypeindex + 1).AdrList(3).Data _
                                                    = Me._flashUtil.AccessSize.ToString
                        End If

                        ' Step 5 handles read data in the same way as upload step 6.
                        If commExecTypeindex = 5 Then
                            'Read Dataの後

                            '応答電文からデータを抽出してFlashBinaryクラスオブジェクトにデータを保持する
                            Dim length As Integer = _CommExecType(3)._CommMode(commExecTypeindex).AdrList(5).nData
                            ' This is the same length bound as in the upload, since data starts at
                            ' AdrList(6).
                            If length < 0 OrElse length > _CommExecType(3)._CommMode(commExecTypeindex).AdrList.Length - 6 Then
                                exit_compare(compare_result.Abort)
                                Return False
                            End If
                            Dim dataBuffer(length - 1) As Byte

                            'データを受信する
                            For i As Integer = 0 To dataBuffer.Length - 1
                                dataBuffer(i) = _CommExecType(3)._CommMode(commExecTypeindex).AdrList(i + 6).nData
                            Next

                            'フラッシュデータを設定
                            _flashUtil.SetFlashData(dataBuffer)

                            'データサイズ+データのアドレスを返し、次に読み込むデータの先頭アドレスを返す
                            _flashUtil.GetNextAddressSize()
                            ' While data remains, step 3 is rewritten with the next address and
                            ' size, and Index is left at 2, so the read request is issued again.
                            If _flashUtil.AccessSize > 0 Then
                                'All Read処理でまだ読み込み対象のデータがある場合
                                'Read Dataコマンドセットを再度作成


                                commExecTypeindex = 3
                                Me._CommExecType(3)._CommMode(commExecTypeindex).AdrList(0).Data _
                                                = Integer.Parse(Me._flashUtil.Address.ToString("X6").Substring(0, 2), Globalization.NumberStyles.HexNumber).ToString
                                Me._CommExecType(3)._CommMode(commExecTypeindex).AdrList(1).Data _
                                                = Integer.Parse(Me._flashUtil.Address.ToString("X6").Substring(2, 2), Globalization.NumberStyles.HexNumber).ToString
                                Me._CommExecType(3)._CommMode(commExecTypeindex).AdrList(2).Data _
                                                = Integer.Parse(Me._flashUtil.Address.ToString("X6").Substring(4, 2), Globalization.NumberStyles.HexNumber).ToString
                                Me._CommExecType(3)._CommMode(commExecTypeindex).AdrList(3).Data _
                                                = Me._flashUtil.AccessSize.ToString

                                Me._CommExecType(3).Index = commExecTypeindex - 1
                            Else

                                'CSV箇所に来たら

                                ' 取得したBynaryバイナリデータをデシリアライズしzip展開後のオブジェクトを取得する
                                'バイナリデータに含まれていたZip内のデータを文字列に展開する
                                Dim flashData() As Byte = _flashUtil.GetBytes
                                ' The header checks follow the upload, but here the length may
                                ' reach flashData.Length - 12, because only the file name is
                                ' decoded and no zip data has to follow it.
                                If flashData Is Nothing OrElse flashData.Length < 12 Then
                                    exit_compare(compare_result.Abort)
                                    Return False
                                End If
                                Dim fileNameLength As Integer = BitConverter.ToInt32(flashData, 8)
                                If fileNameLength < 0 OrElse fileNameLength > flashData.Length - 12 Then
                                    exit_compare(compare_result.Abort)
                                    Return False
                                End If
                                ' The file name stored in the device image selects the checksums
                                ' that GetSum returns from the sheet already held in
                                ' _l5ADeviceSheet, so that sheet must be set before this step.
                                Dim fileNameFromBinary = Encoding.Unicode.GetString(flashData, 12, fileNameLength)

                                ' sumData has 32 slots at four per checksum, so it holds eight
                                ' UInt32 values; unused slots stay 0.
                                Dim sumData(31) As Integer
                                For i As Integer = 0 To sumData.Length - 1
                                    sumData(i) = 0
                                Next
                                Dim checksumdatas() As UInt32 = _l5ADeviceSheet.GetSum(fileNameFromBinary)
                                For i As Integer = 0 To checksumdatas.Length - 1
                                    ' Each checksum is split into four bytes, most significant
                                    ' first, through eight hex digits. Example: 0x12345678 gives
                                    ' 18, 52, 86 and 120.
                                    Dim binaryStr As String = checksumdatas(i).ToString("X8")
                                    sumData(i * 4 + 0) = Integer.Parse(binaryStr.Substring(0, 2), Globalization.NumberStyles.HexNumber)
                                    sumData(i * 4 + 1) = Integer.Parse(binaryStr.Substring(2, 2), Globalization.NumberStyles.HexNumber)
                                    sumData(i * 4 + 2) = Integer.Parse(binaryStr.Substring(4, 2), Globalization.NumberStyles.HexNumber)
                                    sumData(i * 4 + 3) = Integer.Parse(binaryStr.Substring(6, 2), Globalization.NumberStyles.HexNumber)

                                Next

                                'チェックサムデータを書き込む
                                For i As Integer = 0 To Me._CommExecType(3)._CommMode(commExecTypeindex + 1).AdrList.Length - 1
                                    Me._CommExecType(3)._CommMode(commExecTypeindex + 1).AdrList(i).Data = sumData(i).ToString
                                Next
                            End If

                        End If

                        ' Step 8 decides the result, and every other completed read step advances
                        ' the bar.
                        If commExecTypeindex = 8 Then
                            compareResult = sumcheck()
                        Else
                            Me.ToolStripProgressBar1.PerformStep()
                        End If

                    Case opennetworkboard_wait_result.wait_timuout
                        exit_compare(compare_result.Abort)
                        Return False

                End Select

        End Select

        If commExecTypeindex >= (_CommExecType(3)._CommMode.Length - 1) Then
            '全てのデータを書き込み(完了)

            InitializeProgressBar()
            exit_compare(compareResult)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Reads eight flags from the current step's reply at AdrList(2), (6), ..., (30). The result is
    ''' CompareComplete only when checksum finds every flag equal to 1. Example: flags
    ''' 1,1,1,1,1,1,1,0 give CompareFailure.
    ''' </summary>
    Private Function sumcheck() As compare_result
        Dim compareResult As compare_result = compare_result.Abort

        Dim commExecTypeindex As Integer = _CommExecType(3).Index
        Dim byteData(7) As Integer

        For i As Integer = 0 To byteData.Length - 1
            byteData(i) = 0
        Next

        For i As Integer = 0 To byteData.Length - 1
            byteData(i) = _CommExecType(3)._CommMode(commExecTypeindex).AdrList(i * 4 + 2).nData
        Next

        If checksum(byteData) Then
            '照合
            compareResult = compare_result.CompareComplete
        Else
            '照合ＮＧ
            compareResult = compare_result.CompareFailure
        End If

        Return compareResult
    End Function

    ''' <summary>
    ''' Abort reuses the upload error message and CompareFailure shows the mismatch message, both
    ''' with Cancel. CompareComplete has no case and keeps the OK defaults. Index moves one step on,
    ''' and setting DialogResult closes the form.
    ''' </summary>
    Private Sub exit_compare(ByVal CompareResult As compare_result)

        Dim msg As String = My.Resources.MSG_I_COMPARE_OK
        Dim msgStyle As MsgBoxStyle = MsgBoxStyle.Information
        Dim result As Windows.Forms.DialogResult = Windows.Forms.DialogResult.OK

        '後処理
        Select Case CompareResult
            Case compare_result.Abort
                msg = My.Resources.MSG_E_UPLOAD_ERR
                result = Windows.Forms.DialogResult.Cancel
                msgStyle = MsgBoxStyle.Exclamation

            Case compare_result.CompareFailure
                msg = My.Resources.MSG_I_COMPARE_NG
                result = Windows.Forms.DialogResult.Cancel
                msgStyle = MsgBoxStyle.Exclamation
        End Select

        NeptuneMsgBox(msg, msgStyle)
        Me._CommExecType(3).Index += 1
        RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
        SetCommControlEnabled(False)
        Me.DialogResult = result
    End Sub

    ''' <summary>
    ''' Returns True only when every element equals 1, and stops at the first other value. An empty
    ''' array returns True because the loop never runs.
    ''' </summary>
    Private Function checksum(ByVal sum() As Integer) As Boolean
        Dim result As Boolean = True

        For i As Integer = 0 To sum.Length - 1
            If Not sum(i).Equals(1) Then
                result = False
                Exit For
            End If
        Next

        Return result
    End Function

#End Region

#Region "初期化"

    ''' <summary>
    ''' Uses the same step handling as Recived_DownloadProfile, but only Read steps poll. AllSet
    ''' steps match no case and pass with result True, and there is no CHECKSUM or CHIPERASE
    ''' handling.
    ''' </summary>
    Private Function Recived_InitializedProfile() As Boolean
        Dim commExecTypeindex As Integer = _CommExecType(3).Index
        Dim openNetworkBoardCommand As OpenNetworkBoard = Me._CommExecType(3)._CommMode(commExecTypeindex).OpenNetworkBoardCommand
        Dim networkBoardSeq As OpenNetworkBoardSeq = Me._CommExecType(3)._CommMode(commExecTypeindex).OpenNetworkboardSeq

        If networkBoardSeq = OpenNetworkBoardSeq.None Then
            'ランダムスケーリング ランダムアクセスの場合
            If Me._CommExecType(3)._CommMode(commExecTypeindex).CommFuncCode = CommFuncCode.SGET_RANDOM Then
                ' A random-access reply with AdrList(0) equal to 0 skips the following step, as in
                ' the download.
                Dim commMode As Integer = _CommExecType(3)._CommMode(commExecTypeindex).AdrList(0).nData
                If commMode.Equals(0) Then
                    Me._CommExecType(3).Index += 1
                End If
            Else
                Me.ToolStripProgressBar1.Visible = False
            End If
        Else
            Dim result As Boolean = True

            Select Case Me._CommExecType(3)._CommMode(commExecTypeindex).OpenNetworkboardSeq

                Case OpenNetworkBoardSeq.DataSet

                    If openNetworkBoardCommand = OpenNetworkBoard.STARTNETWORK Then
                        '開始電文の場合
                        Me.ToolStripProgressBar1.Visible = True
                    End If
                    If openNetworkBoardCommand = OpenNetworkBoard.RELOAD Then
                        Me.ToolStripProgressBar1.Style = ProgressBarStyle.Marquee
                    End If

                Case OpenNetworkBoardSeq.Trigger
                    Initialize_OpenNetworkBoard_WaitTime(_commCondition.OpenNetworkBoardWaittime(openNetworkBoardCommand))

                Case OpenNetworkBoardSeq.Read
                    Select Case check_opennetworkboard_wait(Me._CommExecType(3)._CommMode(commExecTypeindex).AdrList(1).nData, _opennetworkboard_waitlimit)
                        Case opennetworkboard_wait_result.wait_continue
                            commExecTypeindex -= 1
                            Me._CommExecType(3).Index = commExecTypeindex
                            Exit Select

                        Case opennetworkboard_wait_result.wait_exit

                            ' RELOAD is accepted as it is; every other command needs event code 1
                            ' in AdrList(6).
                            Select Case openNetworkBoardCommand
                                Case OpenNetworkBoard.RELOAD
                                Case Else

                                    Dim eventCode As Integer = Me._CommExecType(3)._CommMode(commExecTypeindex).AdrList(6).nData
                                    result = eventCode.Equals(1)

                            End Select

                            If openNetworkBoardCommand = OpenNetworkBoard.WRITE Then
                                'ケースはないはずだけど、書き込み時はプログレスバー表示
                                Me._flashUtil.GetNextAddressSize()
                                Me.ToolStripProgressBar1.PerformStep()
                            End If

                        Case opennetworkboard_wait_result.wait_timuout
                            result = False

                    End Select


            End Select

            ' A failed event code or a timeout ends initialization with an error, and the method
            ' still returns True, as in the download.
            If result = False Then
                exit_initialized(False)
                Return True
            End If

        End If

        ' Reaching the last step without a failure reports successful initialization.
        If commExecTypeindex >= (_CommExecType(3)._CommMode.Length - 1) Then
            exit_initialized(True)
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Replaces _l5ADeviceSheet with a new empty sheet whatever the outcome. Only success sets
    ''' DialogResult to OK, and Index moves past the last step as in exit_douwnload.
    ''' </summary>
    Private Sub exit_initialized(ByVal IsComplete As Boolean)
        Me._l5ADeviceSheet = New L5ADeviceSheet
        Dim msg As String = My.Resources.MSG_I_INITIALIZED_COMPLETE
        Dim msgStyle As MsgBoxStyle = MsgBoxStyle.Information
        Dim result As Windows.Forms.DialogResult = Windows.Forms.DialogResult.OK

        If IsComplete Then
            Me.DialogResult = Windows.Forms.DialogResult.OK
        Else
            msg = My.Resources.MSG_E_INITIALIZED_ERR
            msgStyle = MsgBoxStyle.Exclamation
        End If

        NeptuneMsgBox(msg, msgStyle)
        Me._CommExecType(3).Index = Me._CommExecType(3)._CommMode.Length
        RefleshListView(My.Resources.COMMLIST_LINESTATUS, My.Resources.OFFLINE, True)
        SetCommControlEnabled(False)
    End Sub

#End Region


    ''' <summary>
    ''' Stores an absolute deadline, the current local time plus the given milliseconds, which
    ''' check_opennetworkboard_wait receives as _opennetworkboard_waitlimit. Example: 3000 sets the
    ''' limit three seconds after the call, so this must run just before the polls it limits.
    ''' </summary>
    Private Sub Initialize_OpenNetworkBoard_WaitTime(ByVal WaitMilliSeconds As Integer)
        Me._opennetworkboard_waitlimit = Now.AddMilliseconds(WaitMilliSeconds)
    End Sub


End Class

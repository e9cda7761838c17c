' Handles the MDI parent's side of device communication and keeps its menus enabled or disabled to
' match the active child form. SetCommunicationAddress expands each keyed address entry into one
' entry per register. GetCommunicationRequestCommand then packs those entries into a read or write
' request, and Communication_Request hands that request to the Communication object made by
' CreateCommInstance. Replies come back through Communication_End to the communication dialog, and
' ExchangeRecvData turns a received byte buffer back into CommList values using the byte helpers
' and GetCommStringdata. Dataclose closes every child form and resets the profile state, and each
' menu's DropDownOpening handler recomputes which items are enabled from the active child's kind.
Imports jp.co.welbetor.[is].dms.collection
Imports vb = Microsoft.VisualBasic
Imports System.ComponentModel
Imports System.Text

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IMDIParent '通信先が呼び出すインターフェース

    '2016/02/18 データを閉じる時の処理
    '呼び元は、「新規作成、ファイルを開く、データを閉じる、プログラムの終了」
    Private Function Dataclose() As Boolean
        ' _isDataClose stays True for the whole close sequence, including while the child forms
        ' close, and every return path below sets it back to False.
        _isDataClose = True
        '-プロファイル未保存の場合は保存するかどうか確認メッセージを表示（共通関数呼出し）
        If _prfstatus.Modified Then
            ' Yes saves first and aborts the close if the save fails, and Cancel aborts. Any other
            ' result discards the edits by clearing Modified, so later checks no longer treat the
            ' profile as unsaved.
            Select Case Common.NeptuneMsgBox(My.Resources.MSG_Q_FILE_SAVE, MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question)
                Case MsgBoxResult.Yes
                    If Not DataSave(False, False) Then
                        _isDataClose = False
                        Return False
                    End If
                Case MsgBoxResult.Cancel
                    _isDataClose = False
                    Return False
                Case Else
                    '未保存だったが、データを閉じるためNoの場合は未保存状態とする
                    _prfstatus.Modified = False
            End Select
        End If
        '-全MDIChildForm（表示されているＭＤＩ子フォーム）をクローズ
        If IsAllMDIChiledClosed() Then
            '-フォームの終了処理（プロファイルデータ初期化）
            _prfstatus.HasProfiledata = False
            '-プロファイル・ユニットデバイスシートの破棄
            _l5adevicesheet = Nothing
            ' The profile data and the device sheet are dropped only after every child form has
            ' been disposed, and the status is then reinitialized for the next new or opened
            ' profile.
            _prfstatus.Initialize()
            _isDataClose = False
            Return True
        End If
        ' Reached when at least one child did not close. The loaded profile is kept, although a No
        ' answer above has already cleared Modified.
        _isDataClose = False
        Return False
    End Function

    '2015/11/22 データを閉じる時の処理
    Private Function IsAllMDIChiledClosed() As Boolean
        '-全MDIChildForm（表示されているＭＤＩ子フォーム）をクローズ
        If MdiChildren.Length > 0 Then
            ' With evaluates MdiChildren once, so both loops below walk the same array of forms.
            With MdiChildren

                'MDI子フォームのCloseを呼ぶ
                For ii As Integer = 0 To .Length - 1 Step 1

                    'ウィンドウを閉じる
                    DirectCast(.GetValue(ii), Form).Close()

                Next

                'ウインドウがクローズしたかチェックする
                For jj As Integer = 0 To .Length - 1 Step 1

                    '1つでもクローズしていなければFalseを返す
                    If Not DirectCast(.GetValue(jj), Form).IsDisposed Then
                        ' Close disposes a child unless its closing is cancelled, so a form that
                        ' is still undisposed here refused to close and the whole operation
                        ' reports failure. Forms closed in the first loop stay closed.
                        Return False

                    End If

                Next
            End With

        End If

        ' Having no child forms at all counts as all closed.
        Return True

    End Function

    '2015-11-20 通信要求処理
    Private Function Communication_Request(ByVal CommRequest As IMDIParent.uCommRequest,
                                           ByRef result As Boolean) As Boolean

        ' The communication settings are copied into _Comm before every request, so changes to the
        ' environment settings apply to the next exchange. _Comm must already have been created by
        ' CreateCommInstance.
        _Comm.CommCondition = _property.CommunicationCondition   '環境設定類を渡す
        _Comm.IsWriteLog = _property.UseCommunicationLog

        '2015-11-20 通信を行う
        Dim commret As Integer
        '通信制御にコマンドを送り通信を実行
        result = _Comm.setRSCommand(CommRequest, commret)
        ' The same Boolean is written to the ByRef result and also returned. The integer status
        ' that setRSCommand puts in commret is not passed on.
        Return result

    End Function

    Private Sub CreateCommInstance()
        'Just Create Object
        '2015-11-20 Communicationクラス
        _Comm = New Communication()
        ' Com_End raised by the communication object is routed to Communication_End, which is the
        ' only path shown by which replies reach this form.
        AddHandler _Comm.Com_End, AddressOf Communication_End

    End Sub

    '通信終了が呼ばれる
    '2015-11-20 通信終了の戻り処理
    Private Sub Communication_End(ByVal CommReturn As IMDIParent.uCommReceive)

        '-通信ダイアログより要求があればそのダイアログに返信を送る
        '2016/01/19 SourceId(Source_ID)「0」=通信ダイアログを設定
        If CommReturn.SourceId = Source_ID.Commn_Dia AndAlso Not IsNothing(_communicationDialog) Then
            ' A reply is forwarded only when it carries the dialog's source id and a dialog
            ' exists. Replies from any other source are ignored here.
            _communicationDialog.CommnunicationForm_CommReturn(CommReturn)

        End If

    End Sub

    ''' <summary>
    ''' Reads a big-endian signed 16-bit value at Index and advances Index by two. The two bytes are
    ''' reversed in place in the caller's buffer, so reading the same position twice gives a
    ''' different value. For example, on a little-endian machine the bytes FF FE become FE FF,
    ''' ToInt16 yields -2, and Index moves from 0 to 2.
    ''' </summary>
    Private Function ByteToInt16(byteData() As Byte, ByRef Index As Integer) As Int32

        Dim swapdata(1) As Byte
        Array.Reverse(byteData, Index, 2)
        Array.ConstrainedCopy(byteData, Index, swapdata, 0, 2)
        Dim temp As Int32 = BitConverter.ToInt16(swapdata, 0)
        Index += 2
        Return temp
    End Function
    '2016/04/08 unsigned short対応
    'データの値が0xFFFFが来ないため
    '慣性モーメント、トルク定数、定格回転数の一部の値が変わる不良を修正：UINT16に該当
    Private Function ByteToUInt16(byteData() As Byte, ByRef Index As Integer) As Int32
        ' Performs the same big-endian read as ByteToInt16 but unsigned, so FF FF gives 65535
        ' instead of -1, which still fits the Int32 return. The buffer's bytes are likewise
        ' reversed in place.
        Dim swapdata(1) As Byte
        Array.Reverse(byteData, Index, 2)
        Array.ConstrainedCopy(byteData, Index, swapdata, 0, 2)
        Dim temp As Int32 = BitConverter.ToUInt16(swapdata, 0)
        Index += 2
        Return temp
    End Function

    '2015-11-20
    Private Function bytetoSingle(ByVal byteData() As Byte,
                                  ByRef StartIndex As Integer) As Single

        ' Decodes a 32-bit float starting at StartIndex and advances StartIndex by four. Any
        ' exception, such as too few bytes remaining, yields 0 and leaves StartIndex where it was.
        Dim ret As Single

        Try
            Dim value As Single = 0
            ' In HL mode the four bytes form a plain big-endian float and are reversed in place in
            ' the caller's buffer. For example, 1.0 arrives as 3F 80 00 00, becomes 00 00 80 3F,
            ' and reads back as 1.0 on a little-endian machine.
            If _DREG = Communication.DREGMode.HL Then
                Array.Reverse(byteData, StartIndex, 4)
                value = BitConverter.ToSingle(byteData, StartIndex)
            Else
                '2016/02/10 REGMode.HL以外の場合の対応
                Dim tempdata(3) As Byte
                ' In any other mode the lower 16-bit word comes first and each word is big-endian.
                ' For example, the bytes 00 00 3F 80 are rearranged to 00 00 80 3F, which again
                ' reads as 1.0. Unlike the HL branch, this leaves the caller's buffer unchanged.
                tempdata(3) = byteData(StartIndex + 2)
                tempdata(2) = byteData(StartIndex + 3)
                tempdata(1) = byteData(StartIndex + 0)
                tempdata(0) = byteData(StartIndex + 1)
                value = BitConverter.ToSingle(tempdata, 0)
            End If
            StartIndex += 4
            ret = value
        Catch ex As Exception
            ret = 0
        End Try

        Return ret

    End Function

    '2015-11-20
    Private Function GetCommStringdata(ByVal CommList() As IMDIParent.CommList, ByVal KeyName As String) As String

        Dim CommPacket As String = String.Empty
        Dim find As Integer = 0
        ' The buffer holds 1001 bytes, which is room for 500 matching entries at two bytes each.
        Dim byteData(1000) As Byte
        Dim nData As Short = 0
        Dim bData() As Byte
        Dim idx As Integer = 0
        'データ部からKeyNameの文字情報をさがす

        For Index1 As Integer = 0 To CommList.Length - 1 Step 1

            ' Each matching entry adds its 16-bit nData as two bytes. On a little-endian machine
            ' bData(1) is the high byte, so the high byte goes first and consecutive entries yield
            ' the text bytes in register order.
            If CommList(Index1).KeyName.Equals(KeyName) Then

                nData = CommList(Index1).nData
                bData = BitConverter.GetBytes(nData)
                byteData(idx) = bData(1)
                idx += 1
                byteData(idx) = bData(0)
                idx += 1

            Else
                ' At the first non-matching entry after some bytes have been gathered, the buffer
                ' is cut to those bytes and decoded with the encoding named by SHIFT_JIS. A
                ' non-empty result ends the search.
                If idx > 0 Then
                    ReDim Preserve byteData(idx - 1)
                    CommPacket = Encoding.GetEncoding(SHIFT_JIS).GetString(byteData)
                    If Not String.IsNullOrEmpty(CommPacket) Then
                        Exit For
                    End If

                End If

            End If
        Next

        ' The text is cut at the first NUL. InStr is one-based, so a NUL found at position 5 keeps
        ' the first 4 characters, and trailing whitespace is removed afterwards.
        find = InStr(CommPacket, Chr(0))
        If find > 0 Then
            CommPacket = CommPacket.Substring(0, find - 1)
        End If

        Return CommPacket.TrimEnd

    End Function

    '2015-11-26 終了処理
    Private Sub backgroundWorker_DoWork(ByVal sender As Object,
                                         ByVal e As DoWorkEventArgs)
        ' Runs on the BackgroundWorker's thread and touches only _Comm. The worker and the literal
        ' 2 are passed unchanged to DeleteCommunicationLogFile.
        Dim w As BackgroundWorker = CType(sender, BackgroundWorker)

        '共通の中で
        _Comm.DeleteCommunicationLogFile(w, 2)
    End Sub

    ''' <summary>
    ''' Fills each parameter's display fields from the register list, which is dRegList when given
    ''' and _ModbusMasterAllRegisterList otherwise. The first register whose DregKeyName equals the
    ''' parameter's KeyName supplies the name, mark, DCU name and data size. A parameter with no
    ''' matching register keeps its earlier display fields, but its SelectionItemCount and Data are
    ''' still reset below.
    ''' </summary>
    Private Sub Set_TS_PARAMETER_TABLEs(ByRef _Parameter() As IMDIParent.TS_PARAMETER_TABLE,
                                       ByVal DLLVersion As String, ByVal IsNoLimit As Boolean, Optional ByVal dRegList As List(Of RegisterManager.DRegisterInfo) = Nothing) Implements IMDIParent.Set_TS_PARAMETER_TABLEs

        Dim UnitkeyName As String
        Dim UnitName As String
        Dim SELStr As String = ""
        Dim SelData As String = ""
        Dim Data As String = ""
        Dim MasterRegSize As Integer
        Dim ret As Integer
        Dim msg As String
        Dim DREG_DATA_SIZE_MASTER As Integer
        Dim strCurrentKeyName As String = ""
        Dim AreaNumKeyName, PrimNumKeyName, DREGNAME, unitname_subst As String
        Dim AreaNo As Integer
        Dim PrimNo As Integer
        Dim strMDB25 As String = ""
        Dim strMDB26 As String = ""
        Dim strDregHigh As String
        Dim strDregLow As String
        Dim iLow As Integer
        Dim iHigh As Integer
        Dim iHAni As Integer
        Dim dByte2 As Int32
        Dim fByte2 As Single
        Dim StrDreg1 As String = ""
        Dim StrMDB As String = ""
        Dim iDreg As Integer
        Dim Lower As Double
        Dim Upper As Double
        Dim CalcFact As Integer
        Dim dm As IEnumerable(Of RegisterManager.DRegisterInfo)
        Dim regList As List(Of RegisterManager.DRegisterInfo)

        Dim KeyNameItem As String
        Dim DCUItem As String
        Dim PartNo As String = ""

        Dim BlockCnt As Integer
        Dim ItemCnt As Integer
        Dim dregcnt As Integer
        Dim pointercnt As Integer
        Dim Disp As String()
        Dim Item As String()
        Dim Items() As IMDIParent.SelectionItem
        Dim i As Integer
        Dim Caption As String
        Dim InstrName As String

        If IsNothing(dRegList) Then
            regList = _ModbusMasterAllRegisterList
        Else
            regList = dRegList
        End If

        For Index1 As Integer = 0 To _Parameter.Length - 1 Step 1

            strCurrentKeyName = _Parameter(Index1).KeyName

            dm = regList.Where(Function(p) p.DregKeyName.Equals(strCurrentKeyName))

            '1つのキーに一つのdregであるという前提において動く
            For Each NamObj As RegisterManager.DRegisterInfo In dm
                _Parameter(Index1).Name = NamObj.pName
                _Parameter(Index1).Mark = NamObj.DregMark
                _Parameter(Index1).Unit = String.Empty
                _Parameter(Index1).DCUName = NamObj.DregMark
                _Parameter(Index1).upper = 0
                _Parameter(Index1).lower = 0
                _Parameter(Index1).DataSize = NamObj.DRegNum
                If Not String.IsNullOrEmpty(NamObj.SelectionDisp) Then
                    ' SelectionDisp holds the choices separated by '@'. Single quotes are removed,
                    ' and the values count upward from Low_Selection. For example, 'On'@'Off' with
                    ' Low_Selection 0 gives On=0 and Off=1, with the display text and item text
                    ' being the same string.
                    Dim item_params() As String = NamObj.SelectionDisp.Split("@"c)

                    Dim selections(item_params.Length - 1) As IMDIParent.SelectionItem
                    For i = 0 To item_params.Length - 1 Step 1
                        Dim item_param As String = item_params(i).Replace("'", String.Empty)
                        selections(i).DispItem = item_param
                        selections(i).Item = item_param
                        selections(i).Value = NamObj.Low_Selection + i
                    Next
                    _Parameter(Index1).SelectionItems = selections
                End If
                Exit For
            Next

            ' The count stays zero unless the type is SEL or SEL_NODIM and items exist. Selection
            ' items built for any other type therefore remain uncounted.
            _Parameter(Index1).SelectionItemCount = 0

            If _Parameter(Index1).ParaType = PARATYPE.SEL Or _Parameter(Index1).ParaType = PARATYPE.SEL_NODIM Then
                If Not IsNothing(_Parameter(Index1).SelectionItems) Then
                    _Parameter(Index1).SelectionItemCount = _Parameter(Index1).SelectionItems.Length
                Else
                    _Parameter(Index1).SelectionItemCount = 0
                End If
            End If

            ' Data is overwritten from the local Data for every parameter, and only iR_CODE2 keeps
            ' it untrimmed.
            _Parameter(Index1).Data = Data
            If _Parameter(Index1).ParaType <> PARATYPE.iR_CODE2 Then
                _Parameter(Index1).Data = Data.Trim()
            End If

        Next

    End Sub

    ''' <summary>
    ''' Decodes a received buffer into CommList in list order, with one pass for numbers and a
    ''' second pass for strings. The buffer is consumed sequentially: two bytes per non-float entry
    ''' and four bytes per pair of float entries. The byte helpers reverse bytes in place, so
    ''' byteData is altered. Any exception ends the decoding silently and leaves the later entries
    ''' as they were.
    ''' </summary>
    Public Sub ExchangeRecvData(ByRef CommList() As IMDIParent.CommList, ByVal byteData() As Byte) Implements IMDIParent.ExchangeRecvData

        Dim startindex As Integer = 0 'データの開始位置
        Dim KeyNamechk As String = ""

        Dim bytesw As Boolean = False
        Dim outstr As String = ""
        Try
            'フロートが来た時と 通常データで分かれている

            Dim r2 As Integer

            For r2 = 0 To CommList.Length - 1 Step 1

                If CommList(r2).IsFloat = False Then

                    Select Case CommList(r2).DataType
                        ' U8, U16 and U32 entries are each read as one unsigned 16-bit register,
                        ' and every other type is read as signed. For example, FF FF gives 65535
                        ' for type_U16 but -1 for a signed type.
                        Case IMDIParent.TE_PARA_TYPE.type_U8, IMDIParent.TE_PARA_TYPE.type_U16, IMDIParent.TE_PARA_TYPE.type_U32
                            CommList(r2).nData = ByteToUInt16(byteData, startindex)
                        Case Else
                            CommList(r2).nData = ByteToInt16(byteData, startindex)
                    End Select

                Else
                    ' Float entries are taken in pairs that share one 4-byte value. The first of a
                    ' pair decodes it, and the second copies it without consuming any bytes. With
                    ' three 16-bit entries before it, a float pair at entries 3 and 4 reads bytes
                    ' 6 to 9 only once. The toggle alternates across all float entries in the
                    ' list.
                    If bytesw = False Then
                        CommList(r2).fData = bytetoSingle(byteData, startindex)
                        bytesw = True
                    Else
                        CommList(r2).fData = CommList(r2 - 1).fData
                        bytesw = False
                    End If


                End If

            Next

            Dim r3 As Integer

            ' The string pass runs only after every nData is set, because GetCommStringdata builds
            ' text from those values. The text is fetched again whenever the key differs from the
            ' previous string entry's key, and reused while the key repeats.
            For r3 = 0 To CommList.Length - 1 Step 1
                If CommList(r3).DataType = IMDIParent.TE_PARA_TYPE.type_STRING Then
                    If KeyNamechk <> CommList(r3).KeyName Then
                        outstr = GetCommStringdata(CommList, CommList(r3).KeyName)
                        CommList(r3).Data = outstr
                        KeyNamechk = CommList(r3).KeyName
                    Else
                        CommList(r3).Data = outstr
                    End If
                End If
            Next


        Catch ex As Exception

        End Try

    End Sub

    '通信情報の取得
    '2015-11-20 通信情報（コマンド）を返す
    Private Function GetCommunicationRequestCommand(ByVal CommExecType As IMDIParent.CommExecType,
                                                    ByVal SourceID As IMDIParent.CommSourceIDType) As IMDIParent.uCommRequest Implements IMDIParent.GetCommunicationRequestCommand

        ' cnt counts the bytes written into byteDRData, so cnt \ 2 is the register slot being
        ' filled.
        Dim cnt As Integer = 0
        Dim writeBytes() As Byte = Nothing

        Dim CommRequest As New IMDIParent.uCommRequest

        CommRequest.SourceId = CInt(SourceID)
        CommRequest.SourceId_Kbn = CInt(CommExecType.Type) '通信識別区分
        CommRequest.Address = String.Empty
        CommRequest.priority = 0
        CommRequest.removeRequest = False
        ' Only the mode at CommExecType.Index is used; this call ignores the other modes in
        ' _CommMode.
        CommRequest.OpenNetworkBoardCommand = CommExecType._CommMode(CommExecType.Index).OpenNetworkBoardCommand
        CommRequest.OpenNetworkBoardSeq = CommExecType._CommMode(CommExecType.Index).OpenNetworkboardSeq


        Select Case CommExecType._CommMode(CommExecType.Index).CommFuncCode

            Case IMDIParent.CommFuncCode.SSET_RANDOM '書き込み時（ランダムライト）

                ' A write starts with one register per address entry and two data bytes per
                ' register. Float entries enlarge both arrays below.
                CommRequest.uDRWrite.lDataCnt = CommExecType._CommMode(CommExecType.Index).AdrList.Length
                ReDim CommRequest.uDRWrite.lDRNo(CommRequest.uDRWrite.lDataCnt - 1)
                ReDim CommRequest.uDRWrite.byteDRData(CommRequest.uDRWrite.lDataCnt * 2 - 1)

                For ii As Integer = 0 To CommExecType._CommMode(CommExecType.Index).AdrList.Length - 1

                    ' Register slots follow the byte position rather than ii, so after a float
                    ' takes two slots the next entry lands after both. For example, with a float
                    ' entry then an integer entry, the float fills slots 0 and 1 with 4 bytes, cnt
                    ' becomes 4, and the integer goes into slot 2.
                    CommRequest.uDRWrite.lDRNo(cnt \ 2) = CommExecType._CommMode(CommExecType.Index).AdrList(ii).DRegNum
                    CommRequest.uDRWrite.RetryMax = CommExecType._CommMode(CommExecType.Index).RetryMax

                    '2016/2/21 ５桁対応
                    If CommExecType._CommMode(CommExecType.Index).AdrList(ii).IsFloat = False Then

                        Dim sint As Int16 = 0
                        Dim usint As UInt16 = 0

                        If CommExecType._CommMode(CommExecType.Index).AdrList(ii).DataType = IMDIParent.TE_PARA_TYPE.type_F32 Then
                        ElseIf CommExecType._CommMode(CommExecType.Index).AdrList(ii).DataType = IMDIParent.TE_PARA_TYPE.type_U16 Then
                            ' The text is normalized by ExPeriodNumberToGlobalNumber before
                            ' parsing. Non-integer text, or a value outside the UInt16 or Int16
                            ' range, makes Parse throw, and nothing here catches it.
                            usint = UInt16.Parse(Common.ExPeriodNumberToGlobalNumber(CommExecType._CommMode(CommExecType.Index).AdrList(ii).Data), Globalization.NumberStyles.Integer)
                            ' GetBytes returns machine byte order, which is the low byte first on
                            ' a little-endian machine.
                            writeBytes = BitConverter.GetBytes(usint)
                        Else
                            sint = Int16.Parse(Common.ExPeriodNumberToGlobalNumber(CommExecType._CommMode(CommExecType.Index).AdrList(ii).Data), Globalization.NumberStyles.Integer)
                            writeBytes = BitConverter.GetBytes(sint)
                        End If

                    Else
                        ' A float takes a second register, numbered DRegNum + 1, so each float
                        ' grows the register count by one and the data array by two bytes.
                        CommRequest.uDRWrite.lDataCnt += 1
                        ReDim Preserve CommRequest.uDRWrite.lDRNo(CommRequest.uDRWrite.lDataCnt - 1)
                        ReDim Preserve CommRequest.uDRWrite.byteDRData(CommRequest.uDRWrite.lDataCnt * 2 - 1)
                        CommRequest.uDRWrite.lDRNo(cnt \ 2 + 1) = CommExecType._CommMode(CommExecType.Index).AdrList(ii).DRegNum + 1

                        Dim fByte() As Byte = BitConverter.GetBytes(Single.Parse(Common.ExPeriodNumberToGlobalNumber(CommExecType._CommMode(CommExecType.Index).AdrList(ii).Data)))
                        ReDim writeBytes(fByte.Length - 1)
                        ' The two 16-bit words are swapped. On a little-endian machine, 1.0 gives
                        ' GetBytes 00 00 80 3F and is sent as 80 3F 00 00.
                        writeBytes(0) = fByte(2)
                        writeBytes(1) = fByte(3)
                        writeBytes(2) = fByte(0)
                        writeBytes(3) = fByte(1)

                    End If

                    ' ConstrainedCopy throws if writeBytes would run past byteDRData, so the sizes
                    ' set above must cover every entry's bytes.
                    Array.ConstrainedCopy(writeBytes, 0, CommRequest.uDRWrite.byteDRData, cnt, writeBytes.Length)
                    cnt += writeBytes.Length

                Next

            Case IMDIParent.CommFuncCode.MODELINFO_INF, IMDIParent.CommFuncCode.MODELINFO_SYS1, IMDIParent.CommFuncCode.MODELINFO_INFF '20160407 ２段目対応

                ' Model information requests read one register slot, whose number is left at its
                ' default value.
                CommRequest.uDRRead.lDataCnt = 1
                ReDim CommRequest.uDRRead.lDRNo(0)

            Case IMDIParent.CommFuncCode.SGET_RANDOM    '読込時

                ' Reads list only the register numbers; they involve no data bytes and no float
                ' expansion.
                CommRequest.uDRRead.lDataCnt = CommExecType._CommMode(CommExecType.Index).AdrList.Length
                ReDim CommRequest.uDRRead.lDRNo(CommRequest.uDRRead.lDataCnt - 1)
                CommRequest.uDRRead.RetryMax = CommExecType._CommMode(CommExecType.Index).RetryMax

                For ii As Integer = 0 To CommExecType._CommMode(CommExecType.Index).AdrList.Length - 1

                    CommRequest.uDRRead.lDRNo(ii) = CommExecType._CommMode(CommExecType.Index).AdrList(ii).DRegNum

                Next

            Case Else

        End Select

        CommRequest.FuncCode = CommExecType._CommMode(CommExecType.Index).CommFuncCode
        ' A TimeoutMilliSecond of 0 means the environment's communication timeout is used; any
        ' other value overrides it for this request.
        If CommExecType._CommMode(CommExecType.Index).TimeoutMilliSecond = 0 Then
            CommRequest.TimeOutVal = _property.CommunicationCondition.TimeOut
        Else
            CommRequest.TimeOutVal = CommExecType._CommMode(CommExecType.Index).TimeoutMilliSecond
        End If
        Return CommRequest

    End Function

    '通信アドレスのセット
    '2015/11/24
    Private Sub SetCommunicationAddress(ByRef CommExecType As IMDIParent.CommExecType,
                                        Optional ByVal IsCommunicationDialog As Boolean = False,
                                        Optional ByVal dRegList As List(Of RegisterManager.DRegisterInfo) = Nothing) Implements IMDIParent.SetCommunicationAddress

        ' Rewrites each random read or write mode's AdrList in place so that it has one entry per
        ' register, with DRegNum holding the register address computed below. Keyed entries are
        ' looked up by DregKeyName. Because DRegNum is overwritten and the copies keep the key, a
        ' second pass over the same list would look up the copies again and expand them again.
        Dim MasterRegSize As Integer
        Dim ShamenAddress As Integer
        Dim AdrListStart As Integer
        Dim setData() As Byte
        Dim regList As List(Of RegisterManager.DRegisterInfo)
        AdrListStart = 0

        Dim Start As Integer = 0

        If IsNothing(dRegList) Then
            regList = _ModbusMasterAllRegisterList
        Else
            regList = dRegList
        End If


        '2018/8/31 ダイアログなどに対する表示の不正対応
        If Not IsNothing(CommExecType._CommMode) Then
            AdrListStart = 0

            Dim NodeClass As String = String.Empty

            For Index2 As Integer = 0 To CommExecType._CommMode.Length - 1 Step 1 '情報が複数ある場合の対応

                If _
                CommExecType._CommMode(Index2).CommFuncCode = IMDIParent.CommFuncCode.SGET_RANDOM _
                Or CommExecType._CommMode(Index2).CommFuncCode = IMDIParent.CommFuncCode.SSET_RANDOM Then

                    ' The loop reads the entry at AdrListStart before any bounds check, so each
                    ' random mode needs at least one address entry.
                    Do

                        Dim keyname As String
                        keyname = CommExecType._CommMode(Index2).AdrList(AdrListStart).KeyName '20160223 名前変更

                        Dim regdr As IEnumerable(Of RegisterManager.DRegisterInfo)

                        If String.IsNullOrEmpty(keyname) Then

                            ' An entry without a key is taken as a single register at its own
                            ' DRegNum.
                            Start = CommExecType._CommMode(Index2).AdrList(AdrListStart).DRegNum
                            ShamenAddress =
                                CommExecType._CommMode(Index2).AdrList(AdrListStart).DRegNum
                        Else
                            Dim _AdrListStart As Integer = AdrListStart

                            regdr =
                                regList.Where(Function(lst) lst.DregKeyName.Equals(keyname))

                            If regdr.Count <= 0 Then
                                CommExecType._CommMode(Index2).AdrList(AdrListStart).PNo = -1
                                ' A key with no register keeps its own number, as an entry without a key does.
                                Start = CommExecType._CommMode(Index2).AdrList(AdrListStart).DRegNum
                                ShamenAddress = Start
                            End If

                            For Each lst As RegisterManager.DRegisterInfo In regdr

                                '20160223 1つのキーに一つのdregであるという前提において動く

                                Start = lst.DRegStartNo - 1

                                ' Start is DRegStartNo less one, and ShamenAddress is the last
                                ' register of the block. For example, DRegStartNo 101 with DRegNum
                                ' 3 gives Start 100, ShamenAddress 102, and 2 extra entries.
                                ShamenAddress = Start + lst.DRegNum - 1

                                ' A DRegAccs of 1 marks the entry as a float, which later decides
                                ' how it is encoded and decoded.
                                CommExecType._CommMode(Index2).AdrList(_AdrListStart).IsFloat = (lst.DRegAccs = 1)

                                Exit For
                            Next
                        End If
                        ' MasterRegSize counts the registers beyond the first. It is 0 for unkeyed
                        ' or unmatched entries, so those entries stay single.
                        MasterRegSize = ShamenAddress - Start
                        CommExecType._CommMode(Index2).AdrList(AdrListStart).DRegNum = Start
                        Dim bfore As Integer = AdrListStart

                        If MasterRegSize > 0 Then

                            ' Continuing the example with AdrList [K, X] and 2 extras for K at
                            ' index 0: the array grows to 4 and X moves to index 3. Indexes 1 and
                            ' 2 then become copies of K numbered 101 and 102, giving [K100, K101,
                            ' K102, X].
                            Array.Resize(CommExecType._CommMode(Index2).AdrList, CommExecType._CommMode(Index2).AdrList.Length + MasterRegSize)

                            For Index2_1 As Integer = CommExecType._CommMode(Index2).AdrList.Length - 1 To AdrListStart + 1 Step -1

                                Dim o As Integer = Index2_1 - MasterRegSize

                                If o > 0 Then

                                    CommExecType._CommMode(Index2).AdrList(Index2_1) = CommExecType._CommMode(Index2).AdrList(o)
                                Else
                                    Exit For
                                End If

                            Next

                            For Index2_2 As Integer = AdrListStart + 1 To AdrListStart + MasterRegSize

                                CommExecType._CommMode(Index2).AdrList(Index2_2) = CommExecType._CommMode(Index2).AdrList(AdrListStart)
                                CommExecType._CommMode(Index2).AdrList(Index2_2).DRegNum = CommExecType._CommMode(Index2).AdrList(Index2_2 - 1).DRegNum + 1

                            Next

                            ' Skips past the copies so they are not looked up again in this pass;
                            ' the +1 below then moves on to the next original entry.
                            AdrListStart = AdrListStart + MasterRegSize

                        End If

                        If CommExecType._CommMode(Index2).CommFuncCode = IMDIParent.CommFuncCode.SSET_RANDOM _
                            And CommExecType._CommMode(Index2).AdrList(bfore).DataType = IMDIParent.TE_PARA_TYPE.type_STRING Then

                            ' For a string write, the text is padded with NUL to two characters
                            ' per register and encoded with the SHIFT_JIS encoding. It is then
                            ' packed two bytes per register, first byte high, into a signed 16-bit
                            ' number stored as that register's Data text. Only the first
                            ' (MasterRegSize + 1) * 2 bytes are used, so any surplus bytes are
                            ' dropped.
                            Dim val_w As String = CommExecType._CommMode(Index2).AdrList(bfore).Data.PadRight((MasterRegSize + 1) * 2, vbNullChar)
                            Dim strBuffer() As Byte = System.Text.Encoding.GetEncoding(SHIFT_JIS).GetBytes(val_w)

                            Dim wdatacnt As Integer = 0
                            For rr As Integer = bfore To bfore + MasterRegSize
                                Dim tmpdata(1) As Byte
                                tmpdata(0) = strBuffer(wdatacnt + 1)
                                tmpdata(1) = strBuffer(wdatacnt)
                                setData = tmpdata
                                CommExecType._CommMode(Index2).AdrList(rr).Data = BitConverter.ToInt16(setData, 0).ToString
                                wdatacnt = wdatacnt + 2
                            Next

                        End If


                        AdrListStart = AdrListStart + 1

                        ' After the last entry the index is reset to 0, so the next mode starts at
                        ' its first entry.
                        If AdrListStart > CommExecType._CommMode(Index2).AdrList.Length - 1 Then
                            AdrListStart = 0
                            Exit Do
                        End If

                    Loop

                End If

            Next

        End If

    End Sub

    ''' <summary>
    ''' IXmlSerializable is implemented with empty bodies, so reading and writing leave the form's
    ''' state untouched, and GetSchema supplies no schema.
    ''' </summary>
    Public Sub ReadXml(ByVal reader As System.Xml.XmlReader) Implements System.Xml.Serialization.IXmlSerializable.ReadXml

    End Sub

    Public Sub WriteXml(ByVal writer As System.Xml.XmlWriter) Implements System.Xml.Serialization.IXmlSerializable.WriteXml

    End Sub

    Public Function GetSchema() As System.Xml.Schema.XmlSchema Implements System.Xml.Serialization.IXmlSerializable.GetSchema

        Return Nothing
    End Function

    ''' <summary>
    ''' Children are matched by Name against the three known forms, and any other active child
    ''' counts as D_KobetuSetting. With no active child, the enum's default value is returned.
    ''' </summary>
    Private Function MDICHILD_ActiveForm() As ActiveWindow
        Dim nActiveWindow As ActiveWindow

        If Not IsNothing(ActiveMdiChild) Then
            If Not IsNothing(_startform) AndAlso ActiveMdiChild.Name.Equals(_startform.Name) Then
                nActiveWindow = ActiveWindow.A_StartMenu

            ElseIf Not IsNothing(_DataMenuForm) AndAlso ActiveMdiChild.Name.Equals(_DataMenuForm.Name) Then
                nActiveWindow = ActiveWindow.B_ProfileMenu

            ElseIf Not IsNothing(_profileForm) AndAlso ActiveMdiChild.Name.Equals(_profileForm.Name) Then
                nActiveWindow = ActiveWindow.C_ProfileSetting

            Else
                nActiveWindow = ActiveWindow.D_KobetuSetting
            End If
        End If

        Return nActiveWindow
    End Function

    'データ編集メニューの追加/削除処理
    Private Sub FileMenu_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileMenu.DropDownOpening

        ' GridDataCommit on the profile form runs before the File menu state is computed; its
        ' Boolean result is not acted on.
        If Not IsNothing(_profileForm) Then

            If Not _profileForm.GridDataCommit() Then

            End If
        End If

        FileMenuItemEnabled()

    End Sub

    Private Sub FileMenuItemEnabled()
        Dim nActiveWindow As ActiveWindow
        Dim bEnabled As Boolean

        ' Each menu routine reads the active child's kind once and enables items according to
        ' which of the four kinds it is.
        nActiveWindow = MDICHILD_ActiveForm()

        bEnabled = False
        If nActiveWindow = ActiveWindow.A_StartMenu _
        Or nActiveWindow = ActiveWindow.C_ProfileSetting Then
            bEnabled = True
        End If
        NewToolStripMenuItem.Enabled = bEnabled
        OpenToolStripMenuItem.Enabled = bEnabled

        '2017/06/02 ファイルを開いたときにユニットデバイスの設定が変わるため削除
        OpenDeviceToolStripMenuItem.Dispose()
        '2017/06/02 ファイルを開いたときにユニットデバイスの設定が変わるため削除
        SaveDeviceToolStripMenuItem.Dispose()

        bEnabled = False
        If nActiveWindow = ActiveWindow.D_KobetuSetting Then
            bEnabled = True
        End If
        OpenDeviceToolStripMenuItem.Enabled = bEnabled
        SaveDeviceToolStripMenuItem.Enabled = bEnabled

        bEnabled = False
        If nActiveWindow = ActiveWindow.C_ProfileSetting Then
            bEnabled = True
        End If
        SaveToolStripMenuItem.Enabled = bEnabled
        SaveAsToolStripMenuItem.Enabled = bEnabled

        bEnabled = False
        If nActiveWindow = ActiveWindow.C_ProfileSetting Then
            bEnabled = True
        End If
        CompareFilesToolStripMenuItem.Enabled = bEnabled
        PrintToolStripMenuItem.Enabled = bEnabled

        bEnabled = False
        If nActiveWindow = ActiveWindow.A_StartMenu _
        Or nActiveWindow = ActiveWindow.B_ProfileMenu _
        Or nActiveWindow = ActiveWindow.C_ProfileSetting Then
            bEnabled = True
        End If
        ' Environment settings and Exit are enabled for the start menu, the profile menu and
        ' profile setting, but not for D_KobetuSetting.
        EnvironmentalSettingToolStripMenuItem.Enabled = bEnabled
        ExitToolStripMenuItem.Enabled = bEnabled

    End Sub


    '「編集」メニューの追加処理
    Private Sub EditMenu_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EditMenu.DropDownOpening

        EditMenuItemEnabled()

    End Sub

    Private Sub EditMenuItemEnabled()
        Dim nActiveWindow As ActiveWindow
        Dim bEnabled As Boolean

        nActiveWindow = MDICHILD_ActiveForm()

        bEnabled = False
        ' GridDataCommit is called only when profile setting is active, before the clipboard and
        ' row commands are enabled.
        If nActiveWindow = ActiveWindow.C_ProfileSetting Then

            If Not IsNothing(_profileForm) Then

                If Not _profileForm.GridDataCommit() Then

                End If

            End If

            bEnabled = True
        End If
        UndoToolStripMenuItem.Enabled = bEnabled
        RedoToolStripMenuItem.Enabled = bEnabled
        CutToolStripMenuItem.Enabled = bEnabled
        CopyToolStripMenuItem.Enabled = bEnabled
        PasteToolStripMenuItem.Enabled = bEnabled
        InsertRowToolStripMenuItem.Enabled = bEnabled
        DeleteRowToolStripMenuItem.Enabled = bEnabled

        bEnabled = False
        If nActiveWindow = ActiveWindow.C_ProfileSetting _
        Or nActiveWindow = ActiveWindow.D_KobetuSetting Then
            bEnabled = True
        End If
        ' Delete is also available in D_KobetuSetting, unlike the other Edit items.
        DeleteToolStripMenuItem.Enabled = bEnabled

    End Sub

    '「表示」メニューの追加処理
    Private Sub ViewMenu_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ViewMenu.DropDownOpening

        ViewMenuItemEnabled()

    End Sub

    Private Sub ViewMenuItemEnabled()
        Dim nActiveWindow As ActiveWindow
        Dim bEnabled As Boolean

        nActiveWindow = MDICHILD_ActiveForm()

        ' The toolbar and status bar toggles are always enabled, whatever window is active.
        ToolBarToolStripMenuItem.Enabled = True
        StatusBarToolStripMenuItem.Enabled = True

        bEnabled = False
        If nActiveWindow = ActiveWindow.C_ProfileSetting Then
            bEnabled = True
        End If
        ConnectTreeToolStripMenuItem.Enabled = bEnabled
        ConnectionSettingToolStripMenuItem.Enabled = bEnabled
        '2017/06/02 ファイルを開いたときにユニットデバイスの設定が変わるため削除
        AreaPlaceToolStripMenuItem.Dispose()

        bEnabled = False
        If nActiveWindow = ActiveWindow.C_ProfileSetting _
        Or nActiveWindow = ActiveWindow.D_KobetuSetting Then
            bEnabled = True
        End If
        RegisterTreeToolStripMenuItem.Enabled = bEnabled
        AreaPlaceToolStripMenuItem.Enabled = bEnabled
        KoteiDatadetailsToolStripMenuItem.Enabled = bEnabled
        ' The check mark is re-read from _prfstatus.KoteiDataDetails each time the menu opens, so
        ' changes made elsewhere show up here.
        KoteiDatadetailsToolStripMenuItem.Checked = _prfstatus.KoteiDataDetails

    End Sub


    '「ツール」メニューの追加処理
    Private Sub ToolsMenu_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolsMenu.DropDownOpening

        ToolsMenuItemEnabled()

    End Sub

    Private Sub ToolsMenuItemEnabled()
        Dim nActiveWindow As ActiveWindow
        Dim bEnabled As Boolean

        nActiveWindow = MDICHILD_ActiveForm()

        bEnabled = False
        If nActiveWindow = ActiveWindow.C_ProfileSetting Then
            bEnabled = True
        End If
        ' Area check is offered only while profile setting is active.
        AreaCheckToolStripMenuItem.Enabled = bEnabled

    End Sub

    '「通信」メニューの追加処理
    Private Sub CommunicationMenu_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommunicationMenu.DropDownOpening

        If Not IsNothing(_profileForm) Then

            ' As with the File menu, pending grid data is committed before the Communication items
            ' are evaluated, and the result is ignored.
            If Not _profileForm.GridDataCommit() Then

            End If
        End If

        CommunicationMenuItemEnabled()

    End Sub

    Private Sub CommunicationMenuItemEnabled()
        Dim nActiveWindow As ActiveWindow
        Dim bEnabled As Boolean

        nActiveWindow = MDICHILD_ActiveForm()

        bEnabled = False
        If nActiveWindow = ActiveWindow.A_StartMenu _
        Or nActiveWindow = ActiveWindow.C_ProfileSetting Then
            bEnabled = True
        End If
        UploadToolStripMenuItem.Enabled = bEnabled

        ' Data initialization is enabled only on the start menu, while upload also works from
        ' profile setting.
        MyDataInitToolStripMenuItem.Enabled = nActiveWindow = ActiveWindow.A_StartMenu

        bEnabled = False
        If nActiveWindow = ActiveWindow.C_ProfileSetting Then
            bEnabled = True
        End If
        ' Download and communication compare share the same flag and are enabled only in profile
        ' setting.
        DownloadToolStripMenuItem.Enabled = bEnabled

        CompareCommunicationToolStripMenuItem.Enabled = bEnabled

    End Sub

    Private Sub HelpMenu_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpMenu.DropDownOpening

        HelpMenuItemEnabled()

    End Sub

    Private Sub HelpMenuItemEnabled()

        ' Help items are never disabled.
        AboutToolStripMenuItem.Enabled = True
        TableListToolStripMenuItem.Enabled = True

    End Sub

    Private Sub DebugMenu_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DebugMenu.DropDownOpening

        DebugMenuItemEnabled()

    End Sub

    Private Sub DebugMenuItemEnabled()
        Dim nActiveWindow As ActiveWindow
        Dim bEnabled As Boolean

        nActiveWindow = MDICHILD_ActiveForm()

        bEnabled = False
        If nActiveWindow = ActiveWindow.A_StartMenu _
        Or nActiveWindow = ActiveWindow.B_ProfileMenu _
        Or nActiveWindow = ActiveWindow.C_ProfileSetting Then
            bEnabled = True
        End If
        ' These three debug options are enabled for the start menu, the profile menu and profile
        ' setting.
        DebugEditProfileToolStripMenuItem.Enabled = bEnabled
        DebugNoCheckToolStripMenuItem.Enabled = bEnabled
        DebugSaveDownloadfileToolStripMenuItem.Enabled = bEnabled

        bEnabled = False
        If nActiveWindow = ActiveWindow.A_StartMenu Then
            bEnabled = True
        End If
        ' Language switching is enabled only on the start menu.
        LanguageSwitchToolStripMenuItem.Enabled = bEnabled
        LanguageEnglishToolStripMenuItem.Enabled = bEnabled
        LanguageJapaneseToolStripMenuItem.Enabled = bEnabled


        '2017/07/26 デバッグ・プロファイル修正メニュー”を最初からチェック状態にする
        DebugEditProfileToolStripMenuItem.Checked = _prfstatus.ProfileSettingEdit

        ' Check states are reloaded from _prfstatus on every opening rather than kept in the menu
        ' items.
        DebugNoCheckToolStripMenuItem.Checked = _prfstatus.UnCheckArea
        DebugSaveDownloadfileToolStripMenuItem.Checked = _prfstatus.OutputDownloadImage

        '言語切り替え追加により反映
        Dim ci As System.Globalization.CultureInfo
        ci = My.Application.UICulture
        ' Only the low 8 bits of the UI culture's LCID are compared with the item's Tag. For
        ' en-US, 1033 And 255 gives 9, so the English item is checked when its Tag converts to 9.
        ' CInt throws if a Tag is not numeric.
        LanguageEnglishToolStripMenuItem.Checked = (ci.LCID And 255).Equals(CInt(LanguageEnglishToolStripMenuItem.Tag))
        LanguageJapaneseToolStripMenuItem.Checked = (ci.LCID And 255).Equals(CInt(LanguageJapaneseToolStripMenuItem.Tag))

    End Sub

    ''' <summary>
    ''' Refreshes all seven menus at once, without the GridDataCommit calls that the File and
    ''' Communication handlers make first.
    ''' </summary>
    Private Sub AllMenuCommandEnabled()
        FileMenuItemEnabled()
        EditMenuItemEnabled()
        ViewMenuItemEnabled()
        ToolsMenuItemEnabled()
        CommunicationMenuItemEnabled()
        HelpMenuItemEnabled()
        DebugMenuItemEnabled()
    End Sub

End Class

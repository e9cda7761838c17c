' Runs the main window's dialogs and the life cycle of the working profile document: creating it
' through the connection dialog, opening it through protocol selection and a file dialog that
' retries after failed checks, saving it after area checks and overwrite prompts, and uploading,
' downloading or comparing it through the communication dialog. The document is held in
' _l5adevicesheet and its state in _prfstatus. The profile form edits a clone, and its data is
' copied back into the document only when saved. DataNew, FileOpen and a profile upload each call
' Dataclose first and stop if it fails. Master and slave uploads write their results into the
' connection form that is open at the time.
Imports System.IO
Imports jp.co.welbetor.[is].PRFLCNFG.CommandDefinitionTable

Partial Public Class MDIParent
    Inherits Form

#Region "フィールドの定義"

#End Region

#Region "フォーム表示関数群"

    ''' <summary>
    ''' 接続情報設定画面を開く
    ''' </summary>
    ''' <param name="DeviceSheet"></param>
    ''' <returns>成否</returns>
    ''' <remarks>size1=connect_form</remarks>
    Private Function ShowConnectionFormDialog(ByVal DeviceSheet As L5ADeviceSheet) As DialogResult
        ' Kept in a field rather than a local so that ShowCommunicatinDialog, reached through
        ' UploadConnectionInfo while this dialog is modal, can push uploaded master or slave data
        ' into it.
        _connectionForm = New ConnectionForm()
        _connectionForm.ProfileStatus = _prfstatus

        AddHandler _connectionForm.UploadConnectionInfo, AddressOf UploadConnectionInfo
        ' The form gets a clone, so cancelling leaves DeviceSheet untouched; on OK the form's
        ' object is assigned back.
        _connectionForm.ConnectionInfo = CType(DeviceSheet.ConnectionInfo.Clone, ConnectionInfo)

        'CCLinkの占有局数と伝送速度
        Dim ccLink_Occupation As Byte = DeviceSheet.ProfileInfo.CCLinkOccupation
        Dim ccLink_Bairitu As Byte = DeviceSheet.ProfileInfo.CCLinkBairitu
        ' Occupation, rate and pattern flag live on ProfileInfo rather than ConnectionInfo, so
        ' they are handed over separately and copied back separately on OK.
        _connectionForm.CCLinkOccupation = DeviceSheet.ProfileInfo.CCLinkOccupation
        _connectionForm.CCLinkBairitu = DeviceSheet.ProfileInfo.CCLinkBairitu
        _connectionForm.PatternExist = DeviceSheet.ProfileInfo.PatternExist


        'Undo/Redoメニュー無効化
        If Not IsNothing(_profileForm) Then
            ' Copy and undo/redo history of an open profile form is cleared before the connection
            ' can change underneath it.
            _profileForm.InitializeCopy()
            _profileForm.InitializeUndoRedo()
        End If

        'フォームモーダル表示
        Dim dlgRslt As DialogResult = _connectionForm.ShowDialog()

        ' Only OK changes the sheet or marks the status modified and holding data; any other
        ' result returns with nothing applied.
        If dlgRslt = DialogResult.OK Then
            _prfstatus.Modified = True
            _prfstatus.HasProfiledata = True
            ' With no profile form open, as when DataNew calls this, the areas are rebuilt from
            ' the new connection. With a profile form open, only the values are copied back (see
            ' the Else branch).
            If IsNothing(_profileForm) Then
                DeviceSheet.ConnectionInfo = _connectionForm.ConnectionInfo

                DeviceSheet.ProfileInfo.CCLinkOccupation = _connectionForm.CCLinkOccupation
                DeviceSheet.ProfileInfo.CCLinkBairitu = _connectionForm.CCLinkBairitu
                DeviceSheet.ProfileInfo.PatternExist = _connectionForm.PatternExist

                Dim totalCount As Integer

                ' Upper word limit the master allows for the chosen occupation and rate; it is the
                ' cap the area sizes are clamped against below.
                totalCount = DeviceSheet.ConnectionInfo.ModbusMaster.GetMaxWordNum(DeviceSheet.ProfileInfo.CCLinkOccupation, DeviceSheet.ProfileInfo.CCLinkBairitu)


                'Slaveが更新されたので、Slave書き込みデータサイズをクリア
                Dim beforetotalCount As Integer = totalCount
                ' updateResult starts True when OsusumeInitialize returns False, so a failed
                ' initialization always leads to the information message further down.
                Dim initResult As Boolean = DeviceSheet.OsusumeInitialize(DeviceSheet.ConnectionInfo.ModbusMaster, DeviceSheet.ProfileInfo.PatternExist)
                Dim updateResult As Boolean = Not initResult


                '接続情報を更新した場合、自動設定ON状態で初期化する
                DeviceSheet.ProfileInfo.CCLinkOccupation = _connectionForm.CCLinkOccupation
                DeviceSheet.ProfileInfo.CCLinkBairitu = _connectionForm.CCLinkBairitu
                DeviceSheet.ProfileInfo.PatternExist = _connectionForm.PatternExist


                ' 面積設定値を上限値に設定する
                Dim word_AreaSize As Integer
                Dim word_maxWordCount As Integer
                Dim word_maxBitCount As Integer
                Dim bitword_areasize As Integer

                With DeviceSheet.ProfileInfo

                    word_maxWordCount = 0
                    bitword_areasize = 0
                    word_maxBitCount = 0

                    Dim bitarea_exist As Boolean = False

                    ' CC-Link V1/V2 has a bit area. Its bit count is turned into words by integer
                    ' division by 16 and added to totalCount, and both areas take that sum: 32
                    ' words plus 64 bits gives 32 + 64 \ 16 = 36. Other protocols take each area's
                    ' maximum from ProfileInfo instead.
                    If DeviceSheet.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV1 _
                        Or DeviceSheet.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV2 Then
                        bitarea_exist = True
                        word_maxBitCount = DeviceSheet.ConnectionInfo.ModbusMaster.GetMaxBitNum(DeviceSheet.ProfileInfo.CCLinkOccupation, DeviceSheet.ProfileInfo.CCLinkBairitu)
                        totalCount = totalCount + (word_maxBitCount \ 16)
                        word_maxWordCount = totalCount
                        bitword_areasize = totalCount
                    Else
                        word_maxWordCount = DeviceSheet.ProfileInfo.GetAreaWordCount(CommandDefinitionTable.AreaTypes.ReadArea, ProfileInfo.WordCountType.maxCount)
                        bitword_areasize = DeviceSheet.ProfileInfo.GetAreaWordCount(CommandDefinitionTable.AreaTypes.WriteArea, ProfileInfo.WordCountType.maxCount)
                    End If

                    .UpdateAreaSize(AreaTypes.ReadArea, word_maxWordCount)

                    .UpdateAreaSize(AreaTypes.WriteArea, bitword_areasize)

                    word_AreaSize = DeviceSheet.ProfileInfo.RdAreaSize
                    ' Read size is clamped to totalCount, and any clamp sets updateResult so the
                    ' user is told.
                    If (word_AreaSize > totalCount) Then
                        word_AreaSize = totalCount
                        updateResult = True
                    End If

                    Dim bit_areasize As Integer
                    bit_areasize = DeviceSheet.ProfileInfo.WrAreaSize
                    ' Write size is clamped the same way against the same totalCount.
                    If (bit_areasize > totalCount) Then
                        bit_areasize = totalCount
                        updateResult = True
                    End If

                    ' The message has @PROTOCOL@ replaced by the protocol name. Clamped sizes are
                    ' written only for protocols without a bit area; CC-Link keeps the sizes set
                    ' above.
                    If updateResult Then
                        Dim Msg As String

                        Msg = My.Resources.MSG_I_OVER_INITDATA
                        Msg = Replace(Msg, "@PROTOCOL@", ModbusMaster.GetProtcolName(DeviceSheet.ConnectionInfo.ModbusMaster.Protcols))
                        NeptuneMsgBox(Msg, MsgBoxStyle.Information)

                        If Not bitarea_exist Then
                            .UpdateAreaSize(AreaTypes.ReadArea, word_AreaSize)
                            .UpdateAreaSize(AreaTypes.WriteArea, bit_areasize)
                        End If
                    End If


                End With

                'WORD/Bitエリアサイズのチェック
                DeviceSheet.WordSizeCheck()
            Else
                ' With the profile form open, the connection and CC-Link values are copied without
                ' any area recalculation or size check.
                DeviceSheet.ConnectionInfo = _connectionForm.ConnectionInfo
                DeviceSheet.ProfileInfo.CCLinkOccupation = _connectionForm.CCLinkOccupation
                DeviceSheet.ProfileInfo.CCLinkBairitu = _connectionForm.CCLinkBairitu
                DeviceSheet.ProfileInfo.PatternExist = _connectionForm.PatternExist
            End If

        End If

        ' Field is cleared so a later master or slave upload has no stale form to write into.
        _connectionForm = Nothing
        Return dlgRslt
    End Function

    ''' <summary>
    ''' エラー情報の一覧画面を開く
    ''' </summary>
    ''' <param name="errlist">E:エラー情報を保持したリストオブジェクト</param>
    ''' <remarks>size5=error_form</remarks>
    Private Sub ShowErrorDialog(ByVal errlist As ErrorList)

        ' A form shown with ShowDialog is not disposed on close, so it is disposed explicitly
        ' here.
        Dim errDialog As New ErrorDialog(errlist)
        errDialog.ShowDialog()
        errDialog.Dispose()
        errDialog = Nothing


    End Sub

    ''' <summary>
    ''' 設定画面を開く
    ''' </summary>
    ''' <remarks>size40=property_form</remarks>
    Private Sub ShowOptionDialog()
        Dim optionDlg As OptionDialog
        optionDlg = New OptionDialog()
        optionDlg.ProfileProperty = _property
        ' Only OK replaces _property and persists it; Cancel leaves the current settings as they
        ' were.
        If optionDlg.ShowDialog() = DialogResult.OK Then
            _property = optionDlg.ProfileProperty
            _property.Save()
        End If
        optionDlg.Dispose()
        optionDlg = Nothing

    End Sub

    ''' <summary>
    ''' プロファイル設定画面を開く
    ''' </summary>
    ''' <returns>成否</returns>
    ''' <remarks>size=6(profile_dlg)</remarks>
    Private Function ShowProfileForm() As Boolean
        ' The form is built once; while it exists, later calls only show it again.
        ' profileForm_FormClosed clears the field so the next call builds a new one.
        If IsNothing(_profileForm) Then
            'プロファイル設定フォーム
            _profileForm = New ProfileForm()
            'プロファイル設定フォームのイベントハンドルーの追加
            AddHandler _profileForm.ProfileFormResult, AddressOf ProfileResult
            AddHandler _profileForm.ProfileForm_ToolBarSetting, AddressOf ProfileForm_ToolBarSetting
            AddHandler _profileForm.ProfileForm_InitializeToolBar, AddressOf InitializeToolBar

            AddHandler _profileForm.FormClosed, New FormClosedEventHandler(AddressOf profileForm_FormClosed)
            '設定オブジェクトを生成
            _profileForm.MdiParent = Me
            ' The form works on a clone, so edits reach _l5adevicesheet only when DataSave copies
            ' ProfileData back.
            _profileForm.ProfileData = CType(_l5adevicesheet.Clone(), L5ADeviceSheet)
            _profileForm.PRFStatus = _prfstatus
            _profileForm.PRFProperty = _property
        End If
        'メニューの状態遷移
        _profileForm.Show()
        ' Menu enablement is refreshed after the form is shown so it reflects the open profile
        ' form.
        AllMenuCommandEnabled()
    End Function
#End Region

#Region "ファイル操作関数群"

    ''' <summary>
    ''' レコーダー専用ファイル選択ダイアログの作成
    ''' </summary>
    ''' <param name="InitDirectory">初期表示フォルダー</param>
    ''' <returns>外部ファイル選択ダイアログオブジェクト</returns>
    ''' <remarks>初期表示フォルダーが無い場合
    ''' ユーザーが設定したフォルダー
    ''' </remarks>
    Private Function createOpenFiledlg(InitDirectory As String, Protcol As ModbusMaster.OpennetworkProtcols) As Filedlg

        ' Falls back to the user file folder when InitDirectory is null or empty.
        Dim profileDataFolder As String
        Dim l5adevicesheet_opened As L5ADeviceSheet = New L5ADeviceSheet()

        profileDataFolder = _property.FolderInfo.UserFileFolder
        If Not String.IsNullOrEmpty(InitDirectory) Then
            profileDataFolder = InitDirectory
        End If

        'ファイル選択ダイアログのインスタンス生成
        Dim openFileDlg As New Filedlg()
        'ダイアログタイプを設定
        openFileDlg.DialogStyle = DialogStyleTypes.OpenDialog
        openFileDlg.InitialDirectory = profileDataFolder
        openFileDlg.ProfileFileName = ModbusMaster.GetFileNameByProtcol(Protcol)
        openFileDlg.FileTitle = My.Resources.FILEDIALOG_FILETITLE_PROFILE
        openFileDlg.Filter = getProtcolFilter(Protcol)
        openFileDlg.Protcol = Protcol
        ' Extension is passed without its dot, e.g. ".abc" becomes "abc".
        openFileDlg.DefaultExtention = FileOperation.GetExtension_FromProtcol(Protcol).Replace(".", String.Empty)
        openFileDlg.FileIcon = New Bitmap(Icon.ToBitmap)
        ' Owner handle makes this window the dialog's owner.
        openFileDlg.hwndOwner = Handle

        Return openFileDlg
    End Function


    ''' <summary>
    ''' Protocol is preselected in the dialog and written back from it even on Cancel, so callers
    ''' must check the returned result before using it.
    ''' </summary>
    Private Function ShowOpenProtcolDialog(ByRef Protocol As ModbusMaster.OpennetworkProtcols) As DialogResult
        Dim dlg As New ProtcolSelectDialog()
        dlg.Protcol = Protocol
        Dim r As DialogResult = dlg.ShowDialog()
        Protocol = dlg.Protcol
        dlg.Dispose()
        Return r
    End Function

    ''' <summary>
    ''' ファイルオープン関数
    ''' </summary>
    ''' <param name="readData">O: 読み込みデータ保持オブジェクト</param>
    ''' <param name="filePath">O: 読み込みファイルパス</param>
    ''' <param name="IsCompare">F:比較用読込の場合、True</param>
    ''' <returns>成否</returns>
    ''' <remarks></remarks>
    Private Function ShowFileOpenDialog(ByRef readData As L5ADeviceSheet, ByRef filePath As String, IsCompare As Boolean) As Boolean

        ' readData is replaced before anything else. Because FileOpen passes _l5adevicesheet here,
        ' the current document becomes an empty sheet even if the user cancels.
        readData = New L5ADeviceSheet()

        ' Compare reads reuse the current document's protocol without asking. Normal opens ask
        ' first, with PROFIBUS_DP preselected, and stop on Cancel.
        Dim protcol As ModbusMaster.OpennetworkProtcols = ModbusMaster.OpennetworkProtcols.PROFIBUS_DP
        If IsCompare = False Then
            If ShowOpenProtcolDialog(protcol) = DialogResult.Cancel Then
                Return False
            End If
        Else
            protcol = _l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols
        End If


        Dim ResultFlag As Boolean = False
        Dim defaultDirectory As String = _property.FolderInfo.UserFileFolder

        'ダイアログボックスの表示確認
        While (Not ResultFlag)
            Dim openFileDlg As Filedlg = Me.createOpenFiledlg(defaultDirectory, protcol)

            ' ダイアログボックスを表示し、[OK]ボタンがクリックされたかどうか確認
            If openFileDlg.ShowDialog() = DialogResult.OK Then
                ' Remember the user-set directory.
                defaultDirectory = Path.GetDirectoryName(openFileDlg.FileName)

                'カーソルをビジー状態にする
                Me.Cursor = Cursors.WaitCursor
                ' openFileCheck loads the file into readData; filePath is set only when every
                ' check passes.
                If openFileCheck(readData, openFileDlg.FileName, IsCompare, protcol) Then
                    filePath = openFileDlg.FileName
                    ResultFlag = True
                Else
                    'パラメータチェックにてエラーの場合
                    openFileDlg.InitialDirectory = Path.GetDirectoryName(Path.GetDirectoryName(openFileDlg.FileName))
                    openFileDlg.FileName = String.Empty
                End If
                'カーソルをビジー状態から元に戻す
                Me.Cursor = Cursors.Default
            Else
                ' Cancel disposes the dialog and leaves ResultFlag False.
                openFileDlg.Dispose()
                Exit While
            End If
            openFileDlg.Dispose()
            openFileDlg = Nothing
        End While
        Return ResultFlag
    End Function

    ''' <summary>
    ''' ファイルオープン時のデータチェック
    ''' </summary>
    ''' <param name="fileData">O: 読み込みデータ保持オブジェクト</param>
    ''' <param name="filePath">I: 読み込みファイルパス</param>
    ''' <param name="IsCompare">I: 比較用読込の場合、True</param>
    ''' <returns>チェック結果</returns>
    ''' <remarks></remarks>
    Private Function openFileCheck(ByRef fileData As L5ADeviceSheet, ByVal filePath As String, ByVal IsCompare As Boolean, ByVal ToolProtcol As ModbusMaster.OpennetworkProtcols) As Boolean

        ' Checks run in order, and the first failure shows its message and returns False: file
        ' exists, extension is an open extension, extension matches ToolProtcol, file is not
        ' read-only, content is readable, hash matches.
        If Not File.Exists(filePath) Then
            NeptuneMsgBox(My.Resources.MSG_E_NOT_L5ADATAFILE, MsgBoxStyle.Exclamation)
            Return False
        End If

        If FileOperation.EqualsOpenFileExtention(filePath) = False Then
            NeptuneMsgBox(My.Resources.MSG_E_NOT_L5ADATAFILE, MsgBoxStyle.Exclamation)
            Return False
        End If

        If checkSaveExtention(filePath, ToolProtcol) = False Then
            NeptuneMsgBox(My.Resources.MSG_E_DIFF_EXTENTION_COMPARE, MsgBoxStyle.Exclamation)
            Return False
        End If

        If FileOperation.IsNotReadOnlyFile(filePath) = False Then
            NeptuneMsgBox(My.Resources.MSG_E_READONLY_FILEOPEN, MsgBoxStyle.Exclamation)
            Return False
        End If

        ' ReadFile loads the sheet and returns the raw text; a null or empty result is reported as
        ' a format error.
        Dim data As String = fileData.ReadFile(filePath)

        'データのフォーマットエラーチェック
        If String.IsNullOrEmpty(data) Then
            NeptuneMsgBox(My.Resources.MSG_E_FILE_FORMAT_ERR, MsgBoxStyle.Exclamation)
            Return False
        End If
        Dim commentChar As String = fileData.CommentChar

        'データのMD5チェック
        If verifyMd5Hash(fileData.CreatePrflCmpstnData(commentChar), data) = False Then
            NeptuneMsgBox(My.Resources.MSG_E_FILE_OPENERROR, MsgBoxStyle.Exclamation)
            Return False
        End If

        Return True

    End Function


    ''' <summary>
    ''' PRFファイルチェック
    ''' </summary>
    ''' <param name="filePath">I: セットするファイルパス</param>
    ''' <param name="Flg_showDialog">DI: Trueの場合、ファイル選択ダイアログで上書き可能にする</param>
    ''' <returns>上書き可の場合、ディレクトリ名 / 不可の場合、String.Empty</returns>
    ''' <remarks></remarks>
    Private Function saveFileCheck(ByVal filePath As String, ByVal Flg_showDialog As Boolean _
                                  , ByVal isExistCheck As Boolean) As String

        ' Returns String.Empty when the save is rejected; otherwise returns the target that
        ' DataSave passes to SaveFile.
        Dim errorMessage As String = String.Empty
        Dim directoryName As String = String.Empty

        ' A null or empty path is rejected without a message.
        If String.IsNullOrEmpty(filePath) Then
            Return String.Empty
        End If
        directoryName = Path.GetDirectoryName(filePath)
        ' folderName is the last folder of the path: "C:\a\b\x.ext" gives directoryName "C:\a\b"
        ' and folderName "b". Invalid file-name characters in it reject silently.
        Dim folderName As String = Path.GetFileName(directoryName)

        If folderName.IndexOfAny(Path.GetInvalidFileNameChars()) > -1 Then
            Return String.Empty
        End If

        ' Extension must match the current document's protocol.
        If checkSaveExtention(filePath, _l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols) = False Then
            NeptuneMsgBox(My.Resources.MSG_E_NOT_L5ADATAFILE, MsgBoxStyle.Exclamation)
            Return String.Empty
        End If

        '保存ファイルの存在チェック
        If File.Exists(folderName) Then
            Return String.Empty
        End If

        Dim targetFilePath As String = filePath

        ' PROFIBUS_DP always writes the fixed name "YEC45F2" plus its extension in the chosen
        ' folder, so the overwrite and read-only checks look at that file rather than the name the
        ' user typed.
        If _l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.PROFIBUS_DP Then
            targetFilePath = Path.Combine(directoryName, "YEC45F2" + FileOperation.GetExtension_FromProtcol(_l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols))
        End If

        ' Overwrite prompt only when isExistCheck is True; any answer but Yes rejects.
        If isExistCheck = True AndAlso File.Exists(targetFilePath) Then
            Dim qmsg As String = Replace(My.Resources.MSG_Q_FILEREWRITE, "@PATH@", targetFilePath)

            If NeptuneMsgBox(qmsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation) <> MsgBoxResult.Yes Then
                Return String.Empty
            End If
        End If

        '保存ファイルの読込み専用確認
        If FileOperation.IsNotReadOnlyFile(targetFilePath) = False Then
            NeptuneMsgBox(My.Resources.MSG_E_READONLY_FILESAVE, MsgBoxStyle.Exclamation)
            If Flg_showDialog = True Then
                Return String.Empty
            End If
        End If

        ' Despite its name, errorMessage carries the result: the full file path for most protocols
        ' and only the folder for PROFIBUS_DP.
        If _l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols <> ModbusMaster.OpennetworkProtcols.PROFIBUS_DP Then
            errorMessage = filePath
        Else
            errorMessage = directoryName
        End If

        Return errorMessage

    End Function


    ''' <summary>
    ''' プロファイル設定フォームから返却された結果がOKならデータベースに保存
    ''' </summary>
    ''' <param name="Result"></param>
    ''' <param name="e"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ProfileResult(ByVal Result As ProfileForm.ProfileFormResults, ByVal e As FormClosingEventArgs) As Boolean

        'アプリケーション終了命令
        If e.CloseReason = CloseReason.ApplicationExitCall Then
            ' An application exit call closes without saving, prompting or saving properties.
            Return True
        End If

        ''2013.05,28 プロパティ善後処理
        _property.Save()

        ' With _isDataClose set, the close goes through with no save or prompt; only copy and
        ' undo/redo history is cleared.
        If _isDataClose Then
            If Not IsNothing(_profileForm) Then
                'Undo/Redoメモリクリア
                _profileForm.InitializeCopy()
                _profileForm.InitializeUndoRedo()
            End If
            Return True
        End If

        ' OK, or the parent window closing, goes through DataSave; a failed or cancelled save
        ' cancels the close. Otherwise unsaved changes need a Yes to be discarded, and No keeps
        ' the form open.
        If Result = ProfileForm.ProfileFormResults.OK _
            Or e.CloseReason = CloseReason.MdiFormClosing Then
            If Not DataSave(False, True) Then
                e.Cancel = True
                Return False
            End If
        Else
            If _prfstatus.Modified Then
                If NeptuneMsgBox(My.Resources.MSG_Q_PROFILEFORM_CLOSE, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
                    e.Cancel = True
                    Return False
                End If
                _prfstatus.Modified = False
            End If
        End If


        If Not IsNothing(_profileForm) Then
            'Undo/Redoメモリクリア
            _profileForm.InitializeCopy()
            _profileForm.InitializeUndoRedo()
        End If

        ' When the parent window is closing, the document is left as is; otherwise it is closed
        ' and the start form is shown again.
        If e.CloseReason = CloseReason.MdiFormClosing Then
            Return True
        End If

        If Me.Dataclose() Then
            'ToolBarの初期化
            Me.InitializeToolBar()
            'スタート画面を開く
            ShowStartForm()
        End If

        Return True
    End Function

    ''' <summary>
    ''' プロファイルフォームを閉じた時にNULLセット
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub profileForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs)
        ' A null field is how ShowProfileForm, DataSave and the others tell that no profile form
        ' is open.
        _profileForm = Nothing
    End Sub

    ''' <summary>
    ''' ダウンロード前のチェック（未保存データ、エリア設定エラーの確認）
    ''' </summary>
    ''' <remarks></remarks>
    Private Function downloadcheck() As Boolean
        ' Download is refused while either the main status or the open profile form's status is
        ' modified, and when AreaCheck fails; errors gathered in errlist are not displayed here.
        Dim errlist As New ErrorList()
        '2013.05.31 PRFStatusのModifiedがTrueの場合、アップロードをエラーとする
        Dim IsModified As Boolean = False
        If _prfstatus.Modified Then
            IsModified = True
        End If
        If Not IsNothing(_profileForm) AndAlso _
            _profileForm.PRFStatus.Modified Then
            IsModified = True
        End If
        If IsModified Then
            NeptuneMsgBox(My.Resources.MSG_E_SAVEDOWNLOAD _
                                        , MsgBoxStyle.Exclamation)
            Return False
        End If
        If _l5adevicesheet.AreaCheck(_prfstatus.UnCheckArea, errlist) = False Then
            NeptuneMsgBox(My.Resources.MSG_E_AREAERR_DOWNLOAD _
                                        , MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
    End Function

#End Region


    Private Function ShowCommunicatinDialog(ByVal DialogType As CommunicationDialog.CommunicationDialogType) As DialogResult
        ' Every early exit returns Cancel.
        Dim returnvalue As DialogResult = DialogResult.Cancel

        'ダイアログ表示前のチェック
        Select Case DialogType
            ' A profile upload needs the current document closed first; a download needs
            ' downloadcheck to pass. Other types skip these checks.
            Case CommunicationDialog.CommunicationDialogType.Upload_Profile
                If Not Dataclose() Then
                    Return returnvalue
                End If
                RefleshTitleBar()
            Case CommunicationDialog.CommunicationDialogType.Download_Profile
                If Not downloadcheck() Then
                    Return returnvalue
                End If
            Case Else

        End Select
        ' Only one communication dialog at a time; a second request returns Cancel.
        If Not IsNothing(_communicationDialog) Then
            Return returnvalue
        End If

        _communicationDialog = New CommunicationDialog()
        _communicationDialog.CommCondition = _property.CommunicationCondition
        _communicationDialog.DialogType = DialogType
        _communicationDialog.Host = Me
        _communicationDialog.OpenNetworkBoardWaitLimit = _opennetworkboard_waitlimit

        ' Status and sheet are cloned, so the dialog cannot change the document; only the OK
        ' handling below applies its results.
        _communicationDialog.PRFStatus = CType(_prfstatus.Clone, PRFStatus)

        'プロファイル設定データセット
        If Not IsNothing(_l5adevicesheet) Then
            _communicationDialog.L5ADeviceSheet = CType(_l5adevicesheet.Clone, L5ADeviceSheet)
        Else
            _communicationDialog.L5ADeviceSheet = New L5ADeviceSheet()
        End If

        AddHandler _communicationDialog.CommnunicationDialog_CommRequest, AddressOf Communication_Request
        returnvalue = _communicationDialog.ShowDialog()

        ' Properties are saved whatever the dialog returns.
        _property.Save()

        If returnvalue = DialogResult.OK Then
            Select Case DialogType
                ' Master upload: the received master is wrapped in a fresh ConnectionInfo and
                ' handed to the connection form that opened this dialog through
                ' UploadConnectionInfo.
                Case CommunicationDialog.CommunicationDialogType.Upload_ModbusMaster

                    ' プロファイル設定が存在するときは、マスタ情報のみの上書きを行なう

                    Dim masterConnectionInfo As ConnectionInfo

                    ' マスタはマスタ形式での受信になるのでマスタデータ化
                    masterConnectionInfo = New ConnectionInfo()
                    masterConnectionInfo.ModbusMaster = _communicationDialog.ModbusMaster
                    ' The listed models (None and those with a single control mode) get CTLMD reset
                    ' to None; the others keep the uploaded value.
                    If Upload_ModbusException(masterConnectionInfo.ModbusMaster.MasterInfo.Model) Then
                        masterConnectionInfo.ModbusMaster.MasterInfo.CTLMD = Connection.CTLMDs.None
                    End If
                    ' 受信結果を接続情報設定画面へ渡す
                    _connectionForm.ConnectionInfo = masterConnectionInfo

                    ' True marks a master upload to the connection form; the slave case below
                    ' passes False.
                    _connectionForm.ConnectionForm_Upload(True)

                Case CommunicationDialog.CommunicationDialogType.Upload_ModbusSalve

                    Dim slaveConnectionInfo As ConnectionInfo

                    slaveConnectionInfo = New ConnectionInfo()
                    ' スレーブはスレーブ形式での受信になるのでスレーブデータ化
                    slaveConnectionInfo.ModbusSlave = _communicationDialog.ModbusSlave
                    ' Each uploaded slave gets the same model rule as the master.
                    For i As Integer = 0 To slaveConnectionInfo.ModbusSlave.SlaveInfo.Count - 1
                        If Upload_ModbusException(slaveConnectionInfo.ModbusSlave.SlaveInfo(i).Model) Then
                            slaveConnectionInfo.ModbusSlave.SlaveInfo(i).CTLMD = Connection.CTLMDs.None
                        End If
                    Next

                    ' 受信結果を接続情報設定画面へ渡す
                    _connectionForm.ConnectionInfo = slaveConnectionInfo

                    _connectionForm.ConnectionForm_Upload(False)

                Case CommunicationDialog.CommunicationDialogType.Upload_Profile
                    ' The uploaded sheet becomes the document. FilePath is cleared so the first
                    ' save opens the save dialog, and Modified is set so closing asks to save.
                    _l5adevicesheet = _communicationDialog.L5ADeviceSheet
                    _prfstatus.HasProfiledata = True
                    _prfstatus.FilePath = String.Empty
                    _prfstatus.FileName = _communicationDialog.PRFStatus.FileName

                    _prfstatus.Modified = True
                    RefleshTitleBar()


                    Me.ShowProfileForm()
                Case CommunicationDialog.CommunicationDialogType.Download_Profile

                Case CommunicationDialog.CommunicationDialogType.Compare_Profile
                    'ディバイスシートの比較処理

                    Dim deviceSheet As L5ADeviceSheet = _communicationDialog.L5ADeviceSheet

                    ' With a profile form open, its displayed data is compared, and
                    ' _l5adevicesheet itself is replaced by a clone of it.
                    If Not IsNothing(_profileForm) Then
                        'Profile起動中の場合、比較対象データをプロファイル設定表示データにする
                        _l5adevicesheet = CType(_profileForm.ProfileData.Clone, L5ADeviceSheet)
                    End If
                    Dim different As Boolean = False
                    Dim fileName As String
                    'コンペア結果である最初の1つのみ返却

                    If _l5adevicesheet.ConnectionInfo.ModbusMaster.MasterInfo.Model <> deviceSheet.ConnectionInfo.ModbusMaster.MasterInfo.Model Then
                        NeptuneMsgBox(My.Resources.MSG_E_DIFF_MODBUSMASTER, MsgBoxStyle.Exclamation)
                        _opennetworkboard_waitlimit = _communicationDialog.OpenNetworkBoardWaitLimit
                        _communicationDialog = Nothing
                        Return returnvalue
                    End If

                    Dim compareErrList As CompareErrorList

                    Select Case _l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols

                        ' CC-Link does a detailed compare; any differences are written to
                        ' comp_cc.csv in the compare-log folder.
                        Case ModbusMaster.OpennetworkProtcols.CCLinkV1, ModbusMaster.OpennetworkProtcols.CCLinkV2

                            compareErrList = New CompareErrorList()
                            If Not _l5adevicesheet.Compare(deviceSheet, compareErrList) Then
                                different = True
                                fileName = Path.Combine(_property.FolderInfo.COMPLOGFolder, "comp_cc.csv") 'ログ保存場所は、システム変数で指定しても良い
                                compareErrList.SaveCSV(fileName)
                            End If


                        ' Other protocols compare the GetSum arrays of both sheets element by
                        ' element; the first mismatch marks them different.
                        Case Else


                            Dim Data As String
                            Data = "dummy"

                            Dim mysum() As UInt32
                            Dim yoursum() As UInt32
                            mysum = _l5adevicesheet.GetSum(Data)
                            yoursum = deviceSheet.GetSum(Data)
                            Dim i As Integer

                            For i = 0 To mysum.Length - 1
                                If Not mysum(i).Equals(yoursum(i)) Then
                                    different = True
                                    Exit For
                                End If
                            Next
                    End Select

                    If different = False Then
                        NeptuneMsgBox(My.Resources.MSG_I_COMPARE_OK, MsgBoxStyle.Information)
                    Else
                        NeptuneMsgBox(My.Resources.MSG_I_COMPARE_NG, MsgBoxStyle.Exclamation)
                    End If

            End Select
        End If

        ' The wait limit carries over to the next dialog, and clearing the field lets the next
        ' request open one.
        _opennetworkboard_waitlimit = _communicationDialog.OpenNetworkBoardWaitLimit

        _communicationDialog = Nothing
        Return returnvalue
    End Function

    ''' <summary>
    ''' True for None and the six listed models; callers then reset CTLMD to None.
    ''' </summary>
    Private Function Upload_ModbusException(ByVal model As Connection.Models) As Boolean
        Dim modelList() As Connection.Models = {Connection.Models.None _
                                                , Connection.Models.UT35A _
                                                , Connection.Models.UT32A _
                                                , Connection.Models.UP35A _
                                                , Connection.Models.UM33A _
                                                , Connection.Models.UP32A _
                                                , Connection.Models.UT32D}
        Return modelList.Contains(model)
    End Function


    ''' <summary>
    ''' Adapts the connection form's upload event to ShowCommunicatinDialog and discards its result.
    ''' </summary>
    Private Sub UploadConnectionInfo(ByVal DialogType As CommunicationDialog.CommunicationDialogType)

        ShowCommunicatinDialog(DialogType)

    End Sub

#Region "ドキュメント操作関数群"

    ''' <summary>
    ''' 新規作成ファイル処理
    ''' </summary>
    ''' <returns>成否</returns>
    ''' <remarks>size2=proflle_list</remarks>
    Private Function DataNew() As Boolean
        ' Nothing happens if the current document cannot be closed.
        If Not Me.Dataclose() Then
            Return False
        End If
        'ドキュメント初期化
        _l5adevicesheet = New L5ADeviceSheet()
        RefleshTitleBar()
        '画面制御
        If Not IsNothing(_startform) Then
            _startform.Close()
            _startform = Nothing
        End If

        ' OK leads to the profile form. Cancel closes the new document and returns to the start
        ' form; both paths report success.
        Dim confResult As DialogResult = Me.ShowConnectionFormDialog(_l5adevicesheet)

        If confResult = DialogResult.OK Then
            ShowProfileForm()
        Else
            If Me.Dataclose() Then
                ShowStartForm()
            End If
        End If
        Return True

    End Function

    ''' <summary>
    ''' ファイル保存関数
    ''' </summary>
    ''' <param name="SaveAsFlg">保存ダイアログを表示するかどうか</param>
    ''' <param name="Path">保存されたパス</param>
    ''' <returns>成否</returns>
    ''' <remarks></remarks>
    Private Function ShowFileSaveDialog(SaveAsFlg As Boolean, ByRef Path As String) As Boolean
        'フォルダパス設定

        Dim showDlg As Boolean = String.IsNullOrEmpty(_prfstatus.FilePath) Or SaveAsFlg
        ' The dialog is shown when there is no file path yet or for Save As; otherwise the
        ' existing path is only re-checked.
        Dim result As Boolean = False
        If showDlg = True Then
            'プロファイル書出しダイアログボックスの表示を行う
            Dim saveFileDlg As Filedlg = New Filedlg()
            'ダイアログタイプを設定
            saveFileDlg.DialogStyle = DialogStyleTypes.SaveDialog
            Dim initFolder As String
            initFolder = _property.FolderInfo.UserFileFolder

            '参照パス設定
            '初回でなく　Pathが入っている場合
            If (_l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols <> ModbusMaster.OpennetworkProtcols.PROFIBUS_DP) _
                And Not String.IsNullOrEmpty(Path) Then
                ' Starts in the last path's folder except for PROFIBUS_DP, whose Path holds a
                ' folder rather than a file.
                initFolder = System.IO.Path.GetDirectoryName(Path)
            End If

            saveFileDlg.InitialDirectory = initFolder
            saveFileDlg.DefaultExtention = FileOperation.GetExtension_FromProtcol(_l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols).Replace(".", String.Empty)
            saveFileDlg.ProfileFileName = ModbusMaster.GetFileNameByProtcol(_l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols)
            saveFileDlg.FileTitle = My.Resources.FILEDIALOG_FILETITLE_PROFILE
            saveFileDlg.Filter = getProtcolFilter(_l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols)
            saveFileDlg.Protcol = _l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols
            saveFileDlg.FileIcon = New Bitmap(Icon.ToBitmap)
            saveFileDlg.FileName = _prfstatus.FilePath
            saveFileDlg.hwndOwner = Handle
            'ファイル名入力確認を終了し保存確認無しで保存する

            While (Not result)
                ' ダイアログボックスを表示し、[OK]ボタンがクリックされたかどうか確認
                If saveFileDlg.ShowDialog() = DialogResult.OK Then

                    ' Passing showDlg (True here) makes a read-only target reject, and
                    ' isExistCheck True enables the overwrite prompt.
                    Path = saveFileCheck(saveFileDlg.FileName, showDlg, True)

                    ' On rejection the dialog opens again. For PROFIBUS_DP the name is cleared and
                    ' the start folder goes up two levels, e.g. "C:\a\b\f.x" gives "C:\a".
                    If String.IsNullOrEmpty(Path) Then
                        If String.IsNullOrEmpty(saveFileDlg.FileName) Then

                        Else
                            If _l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.PROFIBUS_DP Then
                                'パラメータチェックにてエラーの場合
                                saveFileDlg.InitialDirectory = System.IO.Path.GetDirectoryName(System.IO.Path.GetDirectoryName(saveFileDlg.FileName))
                                saveFileDlg.FileName = String.Empty
                            End If
                        End If
                    Else
                        result = True
                    End If

                Else
                    Exit While
                End If
            End While

            saveFileDlg.Dispose()
            saveFileDlg = Nothing
        Else
            ' Silent re-check: no overwrite prompt, a read-only file only warns, and for
            ' PROFIBUS_DP Path becomes the folder.
            Dim tmpsavefolder As String = Path
            'フォルダパスチェック
            tmpsavefolder = saveFileCheck(Path, showDlg, False)

            If String.IsNullOrEmpty(tmpsavefolder) Then
                result = False
            Else
                Path = tmpsavefolder
                result = True
            End If

        End If

        Return result

    End Function

    ''' <summary>
    ''' プロファイルファイルオープン
    ''' </summary>
    ''' <returns>成否</returns>
    ''' <remarks>size=100(opne_message)</remarks>
    Private Function FileOpen() As Boolean
        Dim openPath As String = String.Empty

        ' The current document must close before another is opened.
        If Not Dataclose() Then
            Return False
        End If
        ' A failed or cancelled open falls back to the start form.
        If Not ShowFileOpenDialog(_l5adevicesheet, openPath, False) Then
            ShowStartForm()
            Return False
        Else
            _prfstatus.HasProfiledata = True
            _prfstatus.FilePath = openPath
            RefleshTitleBar()
        End If

        'カーソルをビジー状態から元に戻す
        Me.Cursor = Cursors.Default
        ' Reached only after a successful open.
        Return True
    End Function

    ''' <summary>
    ''' データ保存
    ''' </summary>
    ''' <param name="SaveAsFlg">保存フラグ</param>
    ''' <param name="isFromProfile">Profile Form Mode</param>
    ''' <remarks></remarks>
    Private Function DataSave(ByVal SaveAsFlg As Boolean, Optional ByVal IsFromProfile As Boolean = False) As Boolean

        ' savePath starts as the current file path; ShowFileSaveDialog may replace it.
        Dim savePath As String = _prfstatus.FilePath
        Dim errlist As New ErrorList()
        Dim result As MsgBoxResult

        Dim IsAreaCheck As Boolean
        ' The area check looks at the profile form's data when it is open, so unsaved edits are
        ' checked.
        If Not IsNothing(_profileForm) Then
            IsAreaCheck = _profileForm.ProfileData.AreaCheck(_prfstatus.UnCheckArea, errlist)
        Else
            IsAreaCheck = _l5adevicesheet.AreaCheck(_prfstatus.UnCheckArea, errlist)
        End If

        ' Yes opens the profile form if needed plus the error list, and stops the save; No saves
        ' despite the errors.
        If Not IsAreaCheck Then
            result = NeptuneMsgBox(My.Resources.MSG_E_ERR_CHECK_AREA _
                                        , MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            If result = MsgBoxResult.Yes Then
                'エリア設定画面が開いていない場合は開く
                If IsNothing(_profileForm) Then
                    Me.ShowProfileForm()
                End If
                Me.ShowErrorDialog(errlist)
                Return False
            End If
        End If

        ' Nothing modified and no Save As: no file is written, only the word size check runs, and
        ' success is reported.
        If _prfstatus.Modified = False And SaveAsFlg = False Then
            _l5adevicesheet.WordSizeCheck()
            Return True
        End If

        'プロファイル設定表示からの保存完了処理であれば
        '保存確認ダイアログは表示しない
        If Not IsNothing(_profileForm) Then
            ' Asked only when called from the profile form. No copies its data into the document
            ' without writing a file and clears Modified; Cancel returns False.
            If IsFromProfile Then
                result = NeptuneMsgBox(My.Resources.MSG_Q_FILE_SAVE _
                                        , MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question)
                If result = MsgBoxResult.Yes Then
                    'すすめる
                ElseIf result = MsgBoxResult.No Then
                    'プロファイル設定のデータを上書き保存する
                    _l5adevicesheet = CType(_profileForm.ProfileData.Clone, L5ADeviceSheet)
                    _prfstatus.Modified = False
                    Return True
                Else
                    Return False
                End If
            End If
        End If

        If ShowFileSaveDialog(SaveAsFlg, savePath) = False Then
            Return False
        Else

            'カーソルをビジー状態にする
            Me.Cursor = Cursors.WaitCursor
            'プロファイル設定からの保存であれば、表示中のデータを保存する
            If Not IsNothing(_profileForm) Then
                ' The profile form's data is copied into the document so what gets written is what
                ' is displayed.
                _l5adevicesheet = CType(_profileForm.ProfileData.Clone, L5ADeviceSheet)

                'Undo/redoメモリクリア
                If Not IsNothing(_profileForm) Then
                    _profileForm.InitializeCopy()
                    _profileForm.InitializeUndoRedo()
                End If

            End If

            ' On success the path is kept, Modified cleared and the title refreshed; IsAreaCheck
            ' is reused as the return value.
            If _l5adevicesheet.SaveFile(savePath) Then
                _prfstatus.FilePath = savePath
                _prfstatus.Modified = False
                RefleshTitleBar()
                IsAreaCheck = True
            Else
                NeptuneMsgBox(My.Resources.MSG_E_FAIL_SAVEFILE, MsgBoxStyle.Exclamation)
                IsAreaCheck = False
            End If

            'カーソルをビジー状態から元に戻す
            Me.Cursor = Cursors.Default

            ' Word size check runs only after a successful write.
            If IsAreaCheck Then
                _l5adevicesheet.WordSizeCheck()
            End If

            Return IsAreaCheck
        End If
    End Function

#End Region


End Class

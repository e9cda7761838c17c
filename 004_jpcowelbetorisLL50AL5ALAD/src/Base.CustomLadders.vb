' Looks up table versions, handles replies and requests for the ladder monitor, and manages custom
' ladder command definitions (.lcf files) in the custom ladder folder named by
' IL5A_Host.FolderInfo. Import, export and edit move definition files between that folder and
' folders the user picks. Import and edit then clear LadderCommand, rebuild the command window's
' node tree and rewrite matching canvas cells, forcing a save only when cells changed. Canvas
' scans find custom commands by cell commandNo, where commandNo minus 190 is the argument count;
' ConvertCustomLadderCommand2TS_LADDER_COMMAND builds commands with that same offset.
Imports System.IO
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class Base
    Implements IL5A_LAD

    '***************************************************************************************
    ' 宣言
    '***************************************************************************************
#Region "コマンドウィンドウ"
#End Region

#Region "ラダーフォーム"
#End Region

#Region "クラス定義"

#End Region

    '***************************************************************************************
    ' イベント定義
    '***************************************************************************************
#Region "L5A_LADからのイベント"
#End Region

    '***************************************************************************************
    ' 公開メソッド
    '***************************************************************************************
#Region "テーブルバージョンの取得"
    ''' <summary>
    ''' テーブルバージョンの取得
    ''' </summary>
    ''' <param name="dllType"></param>
    ''' <param name="paraVer"></param>
    ''' <param name="moduleName"></param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function GetTableName(ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String, ByVal moduleName As String) As String
        Dim _CompVer As String = String.Empty
        Dim CanUseCustomLadderTable As Boolean = False
        _CompVer = GetCompVer(dllType, paraVer, CanUseCustomLadderTable)
        ' An empty compile version gives an empty table name rather than a bare module name. The
        ' CanUseCustomLadderTable flag that GetCompVer fills in is not used here.
        If String.IsNullOrEmpty(_CompVer) Then Return String.Empty
        ' Example: tableVer "1.2.3" and moduleName "MOD" give "1_2_3_MOD", because ConvertVerDot
        ' turns each dot into an underscore and appends one more underscore.
        _CompVer = ConvertVerDot(_CompVer) & moduleName

        Return _CompVer
    End Function
#End Region

#Region "コンパイルバージョンの取得"
    ''' <summary>
    ''' コンパイルバージョンの取得
    ''' </summary>
    ''' <param name="dllType"></param>
    ''' <param name="paraVer"></param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Public Shared Function GetCompVer(ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String, ByRef CanUseCustomLadder As Boolean) As String
        ' Lookup runs in list order. An entry matching both dllType and paraVer wins at once.
        ' Otherwise the first entry with the same dllType is used. With no dllType match at all,
        ' the first entry of the whole list is used.
        Dim BaseLadderTableVersionList = GetCompVerDefine()
        Dim DefaultLaddersListItem As LadderTableVersion = Nothing
        Dim UserLadderListItem As LadderTableVersion = Nothing

        ' Entries for other DLL types are ignored, so they can never supply the version for this
        ' dllType while a same-type entry exists.
        For Each _Version As LadderTableVersion In BaseLadderTableVersionList
            If _Version.dllType.Equals(dllType) Then
                ' Only the first entry of this dllType is remembered, so the order of
                ' GetCompVerDefine decides the fallback when paraVer is not listed.
                If IsNothing(UserLadderListItem) Then UserLadderListItem = _Version
                If _Version.paraVer.Equals(paraVer) Then
                    ' CanUseCustomLadder is ByRef and is set on every return path, always from the
                    ' same entry whose tableVer is returned.
                    CanUseCustomLadder = _Version.CanUseCustomLadder
                    Return _Version.tableVer
                End If
            End If
        Next

        If IsNothing(UserLadderListItem) Then
            ' This fallback is reached only when no entry at all has the requested dllType.
            UserLadderListItem = BaseLadderTableVersionList.Item(0)
            CanUseCustomLadder = UserLadderListItem.CanUseCustomLadder
            Return UserLadderListItem.tableVer
        Else
            CanUseCustomLadder = UserLadderListItem.CanUseCustomLadder
            Return UserLadderListItem.tableVer
        End If
    End Function
#End Region

    '***************************************************************************************
    ' 非公開メソッド
    '***************************************************************************************
#Region "バージョン文字列変換"
    ''' <summary>
    ''' バージョン文字列中の"."を"_"に変換します。
    ''' </summary>
    ''' <param name="value">バージョン文字列</param>
    ''' <returns>String</returns>
    ''' <remarks></remarks>
    Private Shared Function ConvertVerDot(ByVal value As String) As String
        ' Example: "2.10" becomes "2_10_"; the trailing underscore separates the version from the
        ' module name that GetTableName appends.
        Return value.Replace(".", "_") & "_"
    End Function
#End Region

#Region "コマンド通信回復処理"
    ''' <summary>
    ''' コマンド通信回復処理
    ''' </summary>
    ''' <param name="CommReceive">コマンド通信回復データ</param>
    ''' <remarks></remarks>
    Public Sub CommReturn(ByVal CommReceive As IL5A_Host.uCommReceive) Implements IL5A_LAD.CommReturn
        ' Replies are dropped when no ladder monitor form is open.
        If IsNothing(_ladderMonitorForm) = False Then

            ' An error reply from source kind 54 or 50 ends monitoring. The user is warned, the
            ' form is disposed, the closed handler is called directly with no sender or arguments,
            ' and the reply is not forwarded.
            If CommReceive.Errcd <> IL5A_Host.RSSEQ_ERR.NORMAL AndAlso _
        (CommReceive.SourceId_Kbn = 54 Or _
         CommReceive.SourceId_Kbn = 50) Then
                NeptuneMsgBox(My.Resources.MSG_N_ERR_COMMUNICATION, MsgBoxStyle.Exclamation)
                _ladderMonitorForm.Dispose()
                Dim fce As FormClosedEventArgs = New FormClosedEventArgs(CloseReason.UserClosing)
                ' The closed handler runs here because the form is disposed directly above rather
                ' than closed through its own close path.
                LadderMoniter_FormClosed(Nothing, Nothing)
                Exit Sub
            End If

            ' Every other reply, including an error reply from another source kind, is passed on
            ' to the monitor form.
            _ladderMonitorForm.CommReturn(CommReceive)
        End If
    End Sub
#End Region


#Region "コマンド通信要求"
    ''' <summary>
    ''' コマンド通信要求
    ''' </summary>
    ''' <param name="CommRequest">コマンド通信要求データ</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function CommRequested(ByVal CommRequest As IL5A_Host.uCommRequest) As Boolean Implements IL5A_LAD.CommRequested
        ' The flag goes out with the CommRequest event and its value after the handlers run is
        ' returned; it stays False if nothing sets it.
        Dim LadderDataRead As Boolean = False
        ' イベント外
        RaiseEvent CommRequest(CommRequest, LadderDataRead)
        Return LadderDataRead
    End Function
#End Region


#Region "ユーザータブの定義のインポート"
    ''' <summary>
    ''' Imports definitions into the custom ladder folder: one file picked by the user, or every
    ''' file listed from a chosen folder. Returns True when a source was chosen and the limit check
    ''' passed, even if every file is later rejected. Rejected paths are reported together in one
    ''' message.
    ''' </summary>
    Function CustomLadderImport(ByVal IsFileOnly As Boolean, ByVal DefaultFolderPath As String, ByRef LadderCanvasData() As LadderClass) As Boolean Implements IL5A_LAD.CustomLadderImport
        Dim IsImport As Boolean = False
        Dim ImportLadderCommandList As New List(Of String)
        If IsFileOnly Then
            Dim ofd As New OpenFileDialog
            ofd.DefaultExt = "lcf"
            ofd.InitialDirectory = DefaultFolderPath
            ofd.Filter = My.Resources.FILEDIALOG_FILTER_CUSTOMLADDER
            ' In file mode only one path is ever imported; a cancelled dialog leaves IsImport
            ' False and nothing else happens.
            If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
                IsImport = True
                ImportLadderCommandList.Add(ofd.FileName)
            End If
        Else
            Dim fbdCLExport As New FolderBrowserDialog
            fbdCLExport.Description = My.Resources.FOLDERDIALOG_TITLE_CUSTOMLADDER
            fbdCLExport.SelectedPath = DefaultFolderPath
            fbdCLExport.ShowNewFolderButton = False
            If fbdCLExport.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' In folder mode the list comes from getCustomladdercommandList, so the limit
                ' check below counts every listed file, including files later skipped.
                ImportLadderCommandList = getCustomladdercommandList(fbdCLExport.SelectedPath)
                IsImport = True
            End If
        End If

        If IsImport Then
            '上限を超える場合はインポートを中止する。
            Dim ladderCommandCount As Integer = GetCustomLadderCommandCount()
            ' Example: with 18 definitions present, 3 files to import and MaxCustomLadderCommand
            ' 20, 21 > 20, so nothing at all is imported.
            If ladderCommandCount + ImportLadderCommandList.Count > _ladderSetting.MaxCustomLadderCommand Then
                _host.NeptuneMsgBox(My.Resources.MSG_E_LIMITOVER_CUSTOMLADDERCOMMAND_IMPORT, MsgBoxStyle.Exclamation)
                IsImport = False
            End If
        End If
        If IsImport Then
            Dim CLName As String
            Dim CustomLadderMessage As String = String.Empty
            Dim CLCmdList As New List(Of CustomLadderCommand)
            '追加フォルダのフォルダパス情報を取得する
            Dim FolderInfo As New IL5A_Host.FolderInfo
            Dim CommonDirectory As String = FolderInfo.CommonAppDataFolder
            Dim ImportCustomCMDTable As CustomLadderCommandTable = New CustomLadderCommandTable(CommonDirectory)
            ' The strings from GetIsFahrenheit are read once and reused as the search list for
            ' each file's expression check.
            Dim verifiedOfCurrentData As List(Of String) = ImportCustomCMDTable.GetIsFahrenheit
            For Each filePath As String In ImportLadderCommandList
                '以下の場合、処理を中止する。
                '①ファイル名と定義名(NAME)が異なっている場合
                If EqualsCustomLadderName_FileName(filePath) = False Then
                    ' Each rejection adds the path on its own line to CustomLadderMessage and
                    ' moves to the next file without copying anything.
                    CustomLadderMessage = CustomLadderMessage & filePath & vbCrLf
                    Continue For
                End If

                Dim CustomLadderCommand As New CustomLadderCommand
                ' A file that fails to load is rejected the same way as a name mismatch.
                If CustomLadderCommand.Load(filePath) = True Then

                    '②初期化していない状態でコメントアウトされた温度を含む演算種の定義をインポートする場合
                    If _isFahrenheit = False Then
                        ' CheckCustomLadderFahrenheit returns False when the expression contains
                        ' any string from the list, and the file is then rejected.
                        If CheckCustomLadderFahrenheit(verifiedOfCurrentData, CustomLadderCommand.Expression) = False Then
                            CustomLadderMessage = CustomLadderMessage & filePath & vbCrLf
                            Continue For
                        End If
                    End If
                Else
                    CustomLadderMessage = CustomLadderMessage & filePath & vbCrLf
                    Continue For
                End If

                '登録処理
                CLName = Path.Combine(FolderInfo.CustomLadderFolder, Path.GetFileName(filePath))
                '③すでに同じファイル名が存在している場合はインポートしない。
                If My.Computer.FileSystem.FileExists(CLName) = False Then
                    ' The destination keeps the source file name, and the existence test above
                    ' keeps an existing definition from being replaced. Only copied commands go
                    ' into CLCmdList.
                    My.Computer.FileSystem.CopyFile(filePath, CLName)
                    CLCmdList.Add(CustomLadderCommand)
                Else
                    ''④ユーザータブに定義されている場合はインポートしない
                    CustomLadderMessage = CustomLadderMessage & filePath & vbCrLf
                End If
            Next

            ' Nothing is rebuilt when no file was copied. Otherwise the command list is cleared
            ' and the node tree rebuilt, in the same order as CustomLadderEdit, before canvas
            ' cells are reconciled with the copied commands.
            If CLCmdList.Count > 0 Then
                LadderCommand.Clear()
                RefleshLadderCommandNode()
                If replaceCanvasDataINAutoCreateCustomLadderCommand(LadderCanvasData, CLCmdList) = True Then
                    Host.ForceSaveData(False)
                End If
                _host.NeptuneMsgBox(My.Resources.MSG_I_COMPLETE_CUSTOMLADDER_IMPORT, MsgBoxStyle.Information)
            End If

            ' This message can follow the completion message when some files were copied and
            ' others rejected.
            If Not CustomLadderMessage.Equals(String.Empty) Then
                Dim message As String = My.Resources.MSG_I_ABORT_CUSTOMLADDER_IMPORT & vbCrLf & vbCrLf & CustomLadderMessage
                _host.NeptuneMsgBox(message, MsgBoxStyle.Information)
            End If
        End If

        Return IsImport
    End Function
#End Region

#Region "ユーザータブの定義のエクスポート"
    ''' <summary>
    ''' Exports definitions. File mode copies one definition, picked in the selection dialog, to a
    ''' path from a save dialog. Folder mode copies every listed definition into the chosen folder
    ''' under its own file name. Existing targets are overwritten in both modes.
    ''' </summary>
    Function CustomLadderExport(ByVal IsFileOnly As Boolean, ByVal DefaultFolderPath As String, ByVal UsingCustomLadderCommandList As List(Of String)) As Boolean Implements IL5A_LAD.CustomLadderExport

        Dim ListPath As New List(Of String)
        Dim IsExport As Boolean = False
        Dim CLFilePath As New List(Of String)
        Dim folderInfo As New IL5A_Host.FolderInfo
        ' The configured export path is the default target but is replaced in folder mode; file
        ' mode uses the save-dialog path instead.
        Dim SelectPath As String = folderInfo.CustomLadderExportPath
        If IsFileOnly Then
            Dim frmSelectCL As New CustomLadderSelectDialog
            With frmSelectCL
                .Host = Me._host
                .MyOwner = Me
                .UsingCustomLadderNames = UsingCustomLadderCommandList
                .DialogType = CustomLadderSelectDialog.CustomLadderSelectionDialogType.Export
            End With
            Dim dr As Windows.Forms.DialogResult = frmSelectCL.ShowDialog
            ' Only Cancel aborts; any other result from the selection dialog goes on to the save
            ' dialog.
            If dr = Windows.Forms.DialogResult.Cancel Then
                frmSelectCL.Dispose()
                Return False
            End If
            Dim ofd As New SaveFileDialog
            With ofd
                .FileName = Path.GetFileName(frmSelectCL.SelectCustomLadderFilePath)
                .InitialDirectory = DefaultFolderPath
                .DefaultExt = "lcf"
                .Filter = My.Resources.FILEDIALOG_FILTER_CUSTOMLADDER
            End With
            If ofd.ShowDialog = Windows.Forms.DialogResult.OK Then
                ListPath.Add(frmSelectCL.SelectCustomLadderFilePath)
                CLFilePath.Add(ofd.FileName)
                IsExport = True
            End If
            frmSelectCL.Dispose()
        Else
            Dim fbdCLExport As New FolderBrowserDialog
            With fbdCLExport
                .Description = My.Resources.FOLDERDIALOG_TITLE_CUSTOMLADDEREXPORT
                .SelectedPath = DefaultFolderPath
                .ShowNewFolderButton = True
            End With
            If fbdCLExport.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' GetListpathCustomLadderFiles(False) leaves out names starting with "_" and files
                ' whose NAME differs from the file name, so only the remaining files are exported.
                ListPath = GetListpathCustomLadderFiles(False)
                SelectPath = fbdCLExport.SelectedPath
                IsExport = True
            End If
        End If

        If IsExport Then
            Dim cnt As Integer = 0
            Dim Message As String = String.Empty
            Dim CopyPath As String
            For Each sourcePath As String In ListPath
                CopyPath = Path.Combine(SelectPath, Path.GetFileName(sourcePath))
                ' CLFilePath holds a path only in file mode, where ListPath has exactly one entry,
                ' so the save-dialog path replaces the combined one.
                If CLFilePath.Count > 0 Then
                    CopyPath = CLFilePath(0)
                End If
                My.Computer.FileSystem.CopyFile(sourcePath, CopyPath, True)
                cnt = cnt + 1
            Next
            ' In folder mode with an empty list, IsExport is still True but no completion message
            ' is shown.
            If cnt > 0 Then
                _host.NeptuneMsgBox(My.Resources.MSG_I_COMPLETE_CUSTOMLADDER_EXPORT, MsgBoxStyle.Information)
            End If
        End If
        Return IsExport
    End Function
#End Region

#Region "ユーザータブの定義の編集"
    ''' <summary>
    ''' Opens a selected definition, or a fresh unloaded one, in the formula editor and saves it on
    ''' OK. The Finally block rebuilds the command list and canvas whenever a definition was saved
    ''' or the selection dialog reports a deleted file, even on the early Return paths. It then
    ''' disposes both forms.
    ''' </summary>
    Function CustomLadderEdit(ByVal UsingCustomLadderNames As List(Of String), ByRef LadderCanvasData() As LadderClass) As Boolean Implements IL5A_LAD.CustomLadderEdit
        Dim IsDeleteCL As Boolean = False
        Dim IsEdit As Boolean = False
        Dim CustomLadderCommand As New CustomLadderCommand
        Dim CustomLadderFile As String
        Dim CustomLadderCommandList As New List(Of CustomLadderCommand)
        Dim UserFilePath As String = String.Empty
        Dim frmSelectCL As CustomLadderSelectDialog = Nothing
        Dim CustomLadderFormulaEditForm As CustomLadderFormulaEditForm = Nothing

        Try
            frmSelectCL = New CustomLadderSelectDialog
            With frmSelectCL
                .Host = Me._host
                .MyOwner = Me
                .UsingCustomLadderNames = UsingCustomLadderNames
                .DialogType = CustomLadderSelectDialog.CustomLadderSelectionDialogType.CreateOrEdit
            End With
            Dim dr As Windows.Forms.DialogResult = frmSelectCL.ShowDialog

            CustomLadderFile = String.Empty

            ' Cancel returns False. If the dialog deleted a definition, IsDeleteCL still makes the
            ' Finally block refresh the command node and canvas.
            If dr = Windows.Forms.DialogResult.Cancel Then
                IsDeleteCL = frmSelectCL.DeletedCustomLadderFile
                Return False
            ElseIf dr = Windows.Forms.DialogResult.OK Then
                CustomLadderFile = frmSelectCL.SelectCustomLadderFilePath

                If CustomLadderCommand.Load(CustomLadderFile) = False Then
                    Return False
                End If

                'パスワードが存在する場合はパスワードの入力を求め、適合しなければ処理を中止する。
                If String.IsNullOrEmpty(CustomLadderCommand.Password) = False And _
                   _l5AStatus.CancelPasswordCheck = False Then
                    ' A failed confirmation returns False before the editor opens. IsDeleteCL is
                    ' still False then, so the Finally block only disposes the dialog.
                    If _host.ShowDialogConfirmCustomLadderPassword(CustomLadderCommand.Password) = False Then
                        Return False
                    End If
                End If
            End If

            ' For any dialog result other than OK or Cancel, CustomLadderFile stays empty and the
            ' editor gets the newly constructed command, which was never loaded.
            CustomLadderFormulaEditForm = New CustomLadderFormulaEditForm
            With CustomLadderFormulaEditForm
                .Host = Me._host
                .MyOwner = Me
                .CustomLadderCommand = CustomLadderCommand
                ' StatusUsing is True when the command's current name is among the names passed in
                ' as in use.
                .StatusUsing = UsingCustomLadderNames.Contains(CustomLadderCommand.Name)
                .CustomLadderCommandPath = CustomLadderFile
                .UsingCustomLadderCommand = GetCustomLadderHashTableFromCampassData(LadderCanvasData)
                .CustomladderCommandCount = GetCustomLadderCommandCount()
                If IsNothing(_l5AStatus) = False Then
                    UserFilePath = _l5AStatus.FilePath
                End If
                .UserFilePath = UserFilePath
            End With
            ' The informational message appears only when a user file path is known; the editor
            ' opens either way.
            If String.IsNullOrEmpty(UserFilePath) = False Then
                _host.NeptuneMsgBox(My.Resources.MSG_I_EDITCUSTOMLADDER, MsgBoxStyle.Information)
            End If
            If CustomLadderFormulaEditForm.ShowDialog = Windows.Forms.DialogResult.OK Then
                ' 通常ユーザータブに戻る
                IsDeleteCL = True

                ' 保存
                CustomLadderFile = CreateCustomLadderFilePath(CustomLadderCommand.Name)
                ' The path is rebuilt from the possibly edited Name, so a renamed command is
                ' written to a new file. The file it was loaded from is not touched here.
                CustomLadderCommand.Save(CustomLadderFile)

                ' キャンパスに再生成する為に必要な情報を取得
                CustomLadderCommandList.Add(CustomLadderCommand)

                IsEdit = True
            End If
        Finally
            ' The refresh runs before the forms are disposed. In the delete case
            ' CustomLadderCommandList is empty, yet the canvas replacement is still called with
            ' it.
            If IsDeleteCL Then
                '一度ここでいったんコマンドリストをクリア
                LadderCommand.Clear()

                Call RefleshLadderCommandNode()

                If replaceCanvasDataINAutoCreateCustomLadderCommand(LadderCanvasData, CustomLadderCommandList) = True Then
                    Host.ForceSaveData(False)
                End If
            End If
            If frmSelectCL IsNot Nothing Then frmSelectCL.Dispose()
            If CustomLadderFormulaEditForm IsNot Nothing Then CustomLadderFormulaEditForm.Dispose()
        End Try
        Return IsEdit
    End Function
#End Region

#Region "TS_LADDER_COMMAND変換"
    ''' <summary>
    ''' カスタムラダーコマンドをTS_LADDER_COMMANDに変換
    ''' </summary>
    ''' <param name="CustomLadderCommand"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function ConvertCustomLadderCommand2TS_LADDER_COMMAND( _
                    ByVal CustomLadderCommand As CustomLadderCommand) As IL5A_LAD.TS_LADDER_COMMAND

        ' Both strings get one segment per argument between fixed first and last segments.
        ' Example: ArgumentCount 2 gives illus "0_3_3_4" and volts "1_0_0_0", four segments each,
        ' matching the ArgumentCount + 2 passed below.
        Dim illus As String = "0_"
        Dim volts As String = "1_"
        For cnt As Integer = 0 To CustomLadderCommand.ArgumentCount - 1
            illus = illus & "3_"
            volts = volts & "0_"
        Next
        illus = illus & "4"
        volts = volts & "0"

        ' The command number is ArgumentCount + 190. The canvas scans subtract 190 from a cell's
        ' commandNo to recover the argument count, so both sides must keep that offset. Example: 3
        ' arguments give command number 193.
        Dim TSLadderCommand As New IL5A_LAD.TS_LADDER_COMMAND( _
          CustomLadderCommand.ArgumentCount + 190, _
          2, _
          "AppCommand", _
          "DataCUSTOM", _
          CustomLadderCommand.Name, _
          "NAME_GOSUB", _
          CustomLadderCommand.Name, _
          5, _
          2, _
          CustomLadderCommand.ArgumentCount + 2, _
          volts, _
          illus, _
          5, _
          1, _
          0, 0, 0, 0, 0, -2, 0)

        Return TSLadderCommand

    End Function
#End Region

#Region "関数（ＰＲＩＶＡＴＥ）"
    ''' <summary>カスタムラダーコマンドパスを生成します。</summary>
    Public Function CreateCustomLadderFilePath(ByVal CommandName As String) As String Implements IL5A_LAD.CreateCustomLadderFilePath
        ' Path.ChangeExtension replaces whatever follows the last dot, so "PUMP" becomes
        ' "PUMP.lcf" but "A.B" becomes "A.lcf".
        Dim FolderInfo As New IL5A_Host.FolderInfo
        Dim CustomLadderName As String = Path.ChangeExtension(CommandName, "lcf")
        Return Path.Combine(FolderInfo.CustomLadderFolder, CustomLadderName)
    End Function


#Region "ラダーファイルよりタイトルとリングの内容を取得する"

    '******************************************************************
    '機能：ラダーファイルよりタイトルとリングの内容を取得する
    '******************************************************************
#End Region
    Private Function GetCustomLadderInfo(ByVal Path As String, ByRef Name As String, ByRef ArgumentCount As Integer, _
                                         ByRef Expression As String, ByRef Nimonicc As String(), ByRef password As String) As Boolean
        GetCustomLadderInfo = False

        ' A missing file or a failed load returns False and leaves every ByRef argument unchanged.
        If My.Computer.FileSystem.FileExists(Path) = False Then Exit Function

        Dim CLC As New CustomLadderCommand

        If CLC.Load(Path) = False Then
            Return False
        End If

        Name = CLC.Name
        ArgumentCount = CLC.ArgumentCount
        Expression = CLC.Expression
        ' The split is on vbLf only, so a carriage return from CRLF text stays at the end of each
        ' element.
        Nimonicc = Split(CLC.Nimonicc, vbLf)
        password = CLC.Password
        Return True
    End Function

    ''' <summary>
    ''' 開いているファイルでカスタムラダーコマンド機能が許容されるかをチェックする。
    ''' </summary>
    ''' <param name="LadderData"></param>
    ''' <param name="dllType"></param>
    ''' <param name="FilePARA_VER">現在編集中のファイルのPARA_VER</param>
    ''' <param name="LatestPARA_VER">最新のPARA_VER</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CanUseFileCheckByCustomLadder(ByRef LadderData As IL5A_LAD.L5A_DataLadder,
                                                  ByVal dllType As IL5A_Host.DLLType,
                                                  ByVal FilePARA_VER As String,
                                                  ByVal LatestPARA_VER As String) As Boolean Implements IL5A_LAD.CanUseFileCheckByCustomLadder
        Dim Flag As Boolean = False

        ' Only the AFC68034_010 DLL type is checked; every other type is allowed without looking
        ' at the data.
        If dllType <> IL5A_Host.DLLType.AFC68034_010 Then Return True

        ' Without compile data the check reads the canvas cells; with compile data it comes from
        ' converting that data.
        If IsNothing(LadderData.CompileData) = True Then
            Flag = checkCustomLadderByCambasData(LadderData)
        Else
            Flag = checkCustomLadderByCompileData(LadderData, dllType, FilePARA_VER, LatestPARA_VER)
        End If

        Return Flag

    End Function
    ''' <summary>
    ''' カスタムラダーコマンドの定義がすべてユーザータブに存在するか、演算・制御種類が変更されていないことをチェックする。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkCustomLadderByCambasData(ByVal LadderData As IL5A_LAD.L5A_DataLadder) As Boolean

        ' A canvas with no custom command cells yields True.
        Dim Flag As Boolean = True

        Dim customladdercommandHT As Hashtable = GetCustomLadderHashTableFromCampassData(LadderData.LadderCampasData)

        For Each CommandName As String In customladdercommandHT.Keys
            Dim path As String = CreateCustomLadderFilePath(CommandName)
            If My.Computer.FileSystem.FileExists(path) Then
                Dim name As String = String.Empty
                Dim argumentcount As Integer = 0
                Dim Experssion As String = String.Empty
                Dim nimminic As String() = Nothing
                Dim password As String = String.Empty
                If GetCustomLadderInfo(path, name, argumentcount, Experssion, nimminic, password) = True Then
                    ' The stored value is commandNo − 190 from the first cell with that name, and
                    ' the definition file must declare the same argument count. Example: a cell
                    ' with commandNo 192 passes only if the file has ArgumentCount 2.
                    If CInt(customladdercommandHT(CommandName)) = argumentcount Then
                        Continue For
                    Else
                        ' The first missing, unreadable or mismatched definition stops the scan
                        ' with False.
                        Flag = False
                        Exit For
                    End If
                Else
                    Flag = False
                    Exit For
                End If
            Else
                Flag = False
                Exit For
            End If
        Next

        Return Flag
    End Function

    ''' <summary>
    ''' カスタムラダーコマンドの定義がすべてユーザータブに存在するか、演算・制御種類が変更されていないことをチェックする。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkCustomLadderByCompileData(ByRef LadderData As IL5A_LAD.L5A_DataLadder, ByVal FiledllType As IL5A_Host.DLLType, ByVal FilePARA_VER As String, ByVal LatestPARA_VER As String) As Boolean

        Dim compileDataList() As String = Nothing
        ' The file's DLL type and PARA_VER are passed as both source and target of the conversion,
        ' and the conversion's result is the check's result.
        Dim ret As Boolean = IsConvCompDataToLadderCampasData(LadderData.LadderCampasData, LadderData.CompileData, FiledllType, FilePARA_VER, Host,
                                                              FiledllType, FilePARA_VER, IL5A_LAD.RvsCompileType.CreateAfterDecompileByCompileData)
        Return ret
    End Function

    ''' <summary>
    ''' フォルダパスと含む'_'始まりはのパスの一覧を取得する
    ''' </summary>
    ''' <param name="IncludeAutogenerateFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetListpathCustomLadderFiles(ByVal IncludeAutogenerateFile As Boolean) As List(Of String) Implements IL5A_LAD.GetListpathCustomLadderFiles
        Dim folderInfo As New IL5A_Host.FolderInfo()
        Dim CustomLadderPathList As List(Of String) = getCustomladdercommandList(folderInfo.CustomLadderFolder)
        Dim ExistsPathList As New List(Of String)
        For Each filePath As String In CustomLadderPathList
            Dim FileName As String = Path.GetFileName(filePath)

            ' File names starting with "_" are skipped unless IncludeAutogenerateFile is True.
            If IncludeAutogenerateFile = False AndAlso FileName.StartsWith("_") Then
                Continue For
            End If

            ' With IncludeAutogenerateFile True, "_" files pass this test without being loaded,
            ' since EqualsCustomLadderName_FileName accepts them as they are.
            If EqualsCustomLadderName_FileName(filePath) = False Then
                Continue For
            End If

            ExistsPathList.Add(filePath)
        Next

        Return ExistsPathList
    End Function
    ''' <summary>
    ''' NAMEコマンドとファイル名と一致しているか判定する
    ''' </summary>
    ''' <param name="Path">ファイルパス</param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Function EqualsCustomLadderName_FileName(ByVal Path As String) As Boolean Implements IL5A_LAD.EqualsCustomLadderName_FileName
        ' Names starting with "_" always count as matching and are not loaded. Other files must
        ' load and have a NAME equal to the file name without extension, ignoring case under the
        ' current culture. Example: "Pump.lcf" with NAME "PUMP" matches; a file that fails to load
        ' does not.
        Dim flag As Boolean = True
        Dim fileName As String = System.IO.Path.GetFileNameWithoutExtension(Path)
        If fileName.StartsWith("_") = False Then
            Dim customCommand As New CustomLadderCommand
            If customCommand.Load(Path) Then

                If String.Equals(customCommand.Name, fileName, StringComparison.CurrentCultureIgnoreCase) = False Then
                    flag = False
                End If
            Else
                flag = False
            End If
        End If


        Return flag
    End Function

    ''' <summary>
    ''' 開いているラダーファイルで使用されているカスタムラダーコマンド項目であればTrueを返す
    ''' </summary>
    ''' <param name="LadderCanvasData"></param>
    ''' <param name="CustomLadderCommandName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsUseCustomLadderCommand(ByVal LadderCanvasData() As LadderClass, _
                                             ByVal CustomLadderCommandName As String) As Boolean Implements IL5A_LAD.IsUseCustomLadderCommand
        ' Returns True as soon as a name used on the canvas equals the given name. A null canvas
        ' gives an empty table and so False.
        Dim Flag As Boolean = False
        Dim enm As System.Collections.IEnumerator
        Dim customladdercommandHT As Hashtable = GetCustomLadderHashTableFromCampassData(LadderCanvasData)
        enm = customladdercommandHT.Keys.GetEnumerator
        Do While enm.MoveNext
            Dim ComparedCommandName As String = CStr(enm.Current)
            If ComparedCommandName = CustomLadderCommandName Then
                Flag = True
                Exit Do
            End If
        Loop

        Return Flag

    End Function

    ''' <summary>
    ''' '_'から始まるカスタムラダーコマンドを含んでいるかを返します。
    ''' </summary>
    ''' <param name="LadderCampasData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IncludeAutoCreateCustomLadderCommand(ByVal LadderCampasData() As LadderClass) As Boolean Implements IL5A_LAD.IncludeAutoCreateCustomLadderCommand
        ' True when any custom command name on the canvas starts with "_", with the same
        ' null-canvas behaviour as IsUseCustomLadderCommand.
        Dim Flag As Boolean = False
        Dim enm As System.Collections.IEnumerator
        Dim customladdercommandHT As Hashtable = GetCustomLadderHashTableFromCampassData(LadderCampasData)
        enm = customladdercommandHT.Keys.GetEnumerator
        Do While enm.MoveNext
            Dim ComparedCommandName As String = CStr(enm.Current)
            If ComparedCommandName.StartsWith("_") Then
                Flag = True
                Exit Do
            End If
        Loop
        Return Flag
    End Function

    ''' <summary>
    ''' ラダーデータよりカスタムラダーコマンドの一覧を抽出する。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCustomLadderHashTableFromCampassData(ByVal LadderCanvasData() As LadderClass) As Hashtable Implements IL5A_LAD.GetCustomLadderHashTableFromCampassData

        ' Scans every ladder over rows 0–199 and columns 0–10 and maps each custom command name to
        ' commandNo − 190. Only the first occurrence of a name is kept, so later cells with the
        ' same name but another commandNo are ignored.
        Dim list As New Hashtable

        If IsNothing(LadderCanvasData) Then Return list

        For ladderno As Integer = 0 To LadderCanvasData.Length - 1
            For y As Integer = 0 To 199
                For x As Integer = 0 To 10
                    Dim CMDNO As Integer = LadderCanvasData(ladderno).CellInfo(y, x).commandNo
                    If IsCustomLadderCommand(CMDNO) Then
                        Dim customLadderNmae As String = LadderCanvasData(ladderno).CellInfo(y, x).CustomName
                        If list.ContainsKey(customLadderNmae) = False Then
                            ' Example: commandNo 193 is stored as 3.
                            list.Add(customLadderNmae, CMDNO - 190)
                        End If
                    End If
                Next
            Next
        Next

        Return list
    End Function

    ''' <summary>
    ''' ラダーデータよりカスタムラダーコマンドの一覧を抽出する。
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCustomLadderQueueFromCampassData(ByVal LadderCanvasData() As LadderClass) As Queue(Of CustomLadderCommand)

        ' Unlike the Hashtable scan, every custom command cell is queued, duplicates included, in
        ' ladder, row, column order. Each entry carries only Name and ArgumentCount.
        Dim Queue As New Queue(Of CustomLadderCommand)

        If IsNothing(LadderCanvasData) Then Return Queue

        For ladderno As Integer = 0 To LadderCanvasData.Length - 1
            For y As Integer = 0 To 199
                For x As Integer = 0 To 10
                    Dim CMDNO As Integer = LadderCanvasData(ladderno).CellInfo(y, x).commandNo
                    If IsCustomLadderCommand(CMDNO) Then
                        Dim clc As New CustomLadderCommand
                        clc.Name = LadderCanvasData(ladderno).CellInfo(y, x).CustomName
                        clc.ArgumentCount = CMDNO - 190
                        Queue.Enqueue(clc)
                    End If
                Next
            Next
        Next

        Return Queue
    End Function

    ''' <summary>
    ''' 自動生成される名前付きのカスタムラダーコマンドの一覧を取得する
    ''' </summary>
    ''' <param name="LadderCanvasData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getAutoCreateCustomLadderCommandsFromCampassData(ByVal LadderCanvasData() As LadderClass) As List(Of CustomLadderCommand)

        ' Collects definitions only for custom command cells whose name starts with "_" and whose
        ' file, located through CreateCustomLadderFilePath, loads.
        Dim list As New List(Of CustomLadderCommand)

        If IsNothing(LadderCanvasData) Then Return list

        For ladderno As Integer = 0 To LadderCanvasData.Length - 1
            For y As Integer = 0 To 199
                For x As Integer = 0 To 10
                    Dim CMDNO As Integer = LadderCanvasData(ladderno).CellInfo(y, x).commandNo
                    If IsCustomLadderCommand(CMDNO) Then

                        If LadderCanvasData(ladderno).CellInfo(y, x).CustomName.StartsWith("_") = False Then
                            Continue For
                        End If

                        Dim clcPath As String = _
            CreateCustomLadderFilePath( _
                LadderCanvasData(ladderno).CellInfo(y, x).CustomName)

                        Dim clc As New CustomLadderCommand
                        ' A cell whose definition file is missing or unreadable is skipped
                        ' silently.
                        If clc.Load(clcPath) = False Then
                            Continue For
                        End If
                        ' Duplicates are filtered only as far as list.Contains, through
                        ' CustomLadderCommand's equality, treats two loaded instances as equal.
                        If list.Contains(clc) = False Then
                            list.Add(clc)
                        End If

                    End If
                Next
            Next
        Next

        Return list
    End Function

    ''' <summary>
    ''' AutoCreateカスタムラダーコマンドとユーザータブで定義された同名のカスタムラダーコマンドの置き換えを行う
    ''' </summary>
    ''' <param name="LadderCanvasData">トレース対象</param>
    ''' <param name="TargetAutoCreateCustomLadderCommand">置き換えられる側のAutoCreateCustomLadderCommand</param>
    ''' <param name="ReplaceCustomLadderCommand">置き換える側のカスタムラダーコマンド</param>
    ''' <returns>置き換えた場合True</returns>
    ''' <remarks></remarks>
    Private Function replaceAutoCreateCustomLadderCommandsFromCampassData( _
        ByRef LadderCanvasData As LadderClass(), _
        ByVal TargetAutoCreateCustomLadderCommand As CustomLadderCommand, _
        ByVal ReplaceCustomLadderCommand As CustomLadderCommand) As Boolean

        ' Renames every custom command cell that carries the target name. commandNo, and so the
        ' argument count, is left unchanged. Returns True if at least one cell was renamed.
        Dim Flag As Boolean = False

        If IsNothing(LadderCanvasData) Then Return Flag

        For ladderno As Integer = 0 To LadderCanvasData.Length - 1
            For y As Integer = 0 To 199
                For x As Integer = 0 To 10
                    Dim CMDNO As Integer = LadderCanvasData(ladderno).CellInfo(y, x).commandNo
                    If IsCustomLadderCommand(CMDNO) Then
                        If LadderCanvasData(ladderno).CellInfo(y, x).CustomName = TargetAutoCreateCustomLadderCommand.Name Then
                            LadderCanvasData(ladderno).CellInfo(y, x).CustomName = ReplaceCustomLadderCommand.Name
                            Flag = True
                        End If
                    End If
                Next
            Next
        Next

        Return Flag
    End Function

    ''' <summary>
    ''' 自動生成されたカスタムラダーコマンド定義ファイルを削除します。
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub deleteAutoCreateCustomLadderFiles()
        ' Deletes every file in the top level of the custom ladder folder that matches "_*.lcf";
        ' subfolders are not searched.
        Dim fi As New IL5A_Host.FolderInfo()

        For Each newFilePath As String In _
        My.Computer.FileSystem.GetFiles(fi.CustomLadderFolder, FileIO.SearchOption.SearchTopLevelOnly, "_*.lcf")
            My.Computer.FileSystem.DeleteFile(newFilePath)
        Next

    End Sub

    ''' <summary>コマンドノードを再度作成します。</summary>
    Public Sub RefleshLadderCommandNode()
        ' Does nothing while the command window is not open; otherwise its node tree is replaced
        ' with one built for the current system PARA_VER.
        If IsNothing(Me._commandWindowForm) = False Then
            Me._commandWindowForm.CommandNode = CreateCommandNode(_l5a_dataSystem.PARA_VER)
        End If
    End Sub

    ''' <summary>
    ''' 温度:F等を含むカスタムラダーの定義であればtrueを返す
    ''' </summary>
    ''' <param name="FahrenheitList"></param>
    ''' <param name="Expression"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckCustomLadderFahrenheit(ByVal FahrenheitList As List(Of String), ByVal Expression As String) As Boolean Implements IL5A_LAD.CheckCustomLadderFahrenheit
        ' When _isFahrenheit is True, every expression passes. Otherwise an expression passes only
        ' if it contains none of the listed strings, so an empty list always passes. Example: list
        ' {"X", "Y"} and expression "A+X" give False.
        Dim Flag As Boolean = False
        If _isFahrenheit = False Then
            Dim Contains As Boolean = False
            For i As Integer = 0 To FahrenheitList.Count - 1
                If Expression.Contains(FahrenheitList(i)) Then
                    Contains = True
                    Exit For
                End If
            Next
            Flag = Not Contains
        Else
            Flag = True
        End If

        Return Flag
    End Function

#End Region

End Class

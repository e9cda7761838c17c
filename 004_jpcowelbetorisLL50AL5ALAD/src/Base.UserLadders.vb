' Checks ladder mnemonics and canvas sheets against the allowed registers and commands, imports
' and exports user ladders as zipped files, and looks up help pages for ladder commands. Canvas
' sheets are read cell by cell through CellInfo, either over fixed ranges of 200 rows by 11 nest
' positions or over the array's own bounds. Import reads into a clone of the input sheet, checks
' its commands, clears unknown register names, then swaps the clone in and puts the old sheet back
' if the step check fails. The register checks read tmpLadderForm's auto-complete lists, so
' SetAutoComplete is called before them. The custom-register check reads the list that
' CreateCustomLadderRegisters builds.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.NeptuneResource
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.L5A_DataSystem
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_LAD.LadderClass
Imports jp.co.welbetor.[is].LL50A.L5A_LAD.LL50ACommon
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports System.IO
Partial Public Class Base
    Implements IL5A_LAD

#Region "グローバル領域"


#End Region

#Region "#Partial"
#Region "Sub"
    ''' <summary>
    ''' ラダーに転送可能かチェックする
    ''' </summary>
    ''' <param name="Nimonicc"></param>
    ''' <returns></returns>
    ''' <remarks>ユーザーラダーコマンド用のxmlに設定されているカスタムスイッチ、カスタムレジスタ以外を使用しているか</remarks>
    Public Function CheckCustomLadderRegister(ByVal Nimonicc As String) As Boolean Implements IL5A_LAD.CheckCustomLadderRegister
        ' The result starts as True, so text with no "LD " lines, or empty text, passes. Only
        ' lines that begin with "LD " are checked.
        CheckCustomLadderRegister = True
        ' Lines are split on CRLF only, so text that uses bare LF stays one line and only its
        ' start is tested for "LD ".
        Dim Nims() As String = Split(Nimonicc, vbCrLf)
        For Line As Integer = 0 To Nims.Length - 1
            If Nims(Line).StartsWith("LD ") = True Then
                ' Every "LD " in the line is removed, not only the leading one. The rest must
                ' match a mark exactly. For example "LD X0" gives "X0", which must be in
                ' _customLadderRegisters.
                Dim ldMark As String = Nims(Line).Replace("LD ", "")
                ' The first mark that is not in the list built by CreateCustomLadderRegisters ends
                ' the check with False.
                If _customLadderRegisters.Contains(ldMark) = False Then
                    Return False
                End If
            End If
        Next
    End Function
    ''' <summary>
    ''' 該当する有効なビットを保持しているレジスタ一覧を返す
    ''' </summary>
    ''' <remarks></remarks>
    Public Function GetMarkListForEnabledBit(ByVal EnabledBit As IL5A_Host.RegisterEnabledBit _
                                        , ByVal nept As IL5A_Host.NeptuneResource _
                                        , Optional ByVal isReadOnlyPara As Boolean = True) As String() Implements IL5A_LAD.GetMarkListForEnabledBit
        '-----------------------------------------------------------------------------
        '　機能：該当する有効なビットを保持しているレジスタ一覧を返す
        '　引数：EnabledBit     ：レジスタ種別によって返す配列が異なる
        '-----------------------------------------------------------------------------
        Dim RetList() As String = New String() {}, flg As Integer = 0

        ' When there is no resource, Nothing is returned, not an empty array. Callers must allow
        ' for both results.
        If IsNothing(nept) = True Then
            Return Nothing
        End If

        For i As Integer = 0 To nept.Items.Count - 1
            ' Each pair of enum values reads the same visibility flag. LD and L use the LadderLD
            ' flag, ST and S use the LadderST flag, and Monitor and APP use the Monitor flag.
            Select Case EnabledBit
                Case IL5A_Host.RegisterEnabledBit.LadderLD, IL5A_Host.RegisterEnabledBit.LRegisterEnabledBit
                    flg = nept.Items(i).IsVisibleTree_LadderLD
                Case IL5A_Host.RegisterEnabledBit.LadderST, IL5A_Host.RegisterEnabledBit.SRegisterEnabledBit
                    flg = nept.Items(i).IsVisibleTree_LadderST
                Case IL5A_Host.RegisterEnabledBit.Monitor, IL5A_Host.RegisterEnabledBit.APPRegisterEnabledBit

                    flg = nept.Items(i).IsVisibleTree_Monitor
                Case Else
                    ' An enum value outside the three pairs stops the loop on its first pass, so
                    ' the empty array is returned.
                    Exit For
            End Select

            If flg Then
                ' With isReadOnlyPara True every visible item is listed. With False an item is
                ' listed only if CanWriteDRegister is also set.
                If isReadOnlyPara OrElse nept.Items(i).CanWriteDRegister Then
                    If RetList Is Nothing Then
                        ReDim RetList(0)
                    Else
                        ' For example, with length 2, ReDim Preserve RetList(2) makes slots 0 to
                        ' 2. The new mark then goes into slot 2, the new UBound.
                        ReDim Preserve RetList(RetList.Length)
                    End If
                    RetList(UBound(RetList)) = nept.Items(i).Mark
                End If
            End If
        Next
        Return RetList
    End Function
    ''' <summary>
    ''' カスタムラダーコマンドで使用可能なレジスタ一覧設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CreateCustomLadderRegisters(ByVal NeptUT75A As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.NeptuneResource) Implements IL5A_LAD.CreateCustomLadderRegisters
        ' Only items visible under the Monitor flag are kept, read-only ones included.
        ' CheckCustomLadderRegister later tests "LD " operands against this list.
        _customLadderRegisters = GetMarkListForEnabledBit(IL5A_Host.RegisterEnabledBit.Monitor, NeptUT75A, True)
    End Sub
    ''' <summary>
    ''' キャンパスデータに貼り付けたカスタムラダーコマンドと比べる
    ''' </summary>
    ''' <param name="CanvasData"></param>
    ''' <param name="CustomHash"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkExistCustomLadderINCanvasData(ByVal CanvasData() As LadderClass _
                                                        , ByVal CustomHash As Hashtable) As Boolean
        ' Returns True only if every custom command in CustomHash is placed somewhere on the
        ' canvas with the same name and argument count. An empty hashtable gives True.
        Dim IsExistName As Boolean = False
        ' The flag is reset for each custom command, so each command needs its own match on the
        ' canvas.
        For Each customLadder As CustomLadderCommand In CustomHash.Values
            IsExistName = False
            For iCol As Integer = 0 To CanvasData.Length - 1
                ' Rows 0 to 199 and nest positions 0 to 10 are fixed bounds. Every sheet's
                ' CellInfo must be at least that large.
                For iRow As Integer = 0 To 199
                    For iNest As Integer = 0 To 10
                        Dim commandNo As Integer = CanvasData(iCol).CellInfo(iRow, iNest).commandNo
                        If Not IsCustomLadderCommand(commandNo) Then Continue For

                        Dim cName As String = CanvasData(iCol).CellInfo(iRow, iNest).CustomName
                        ' The argument count comes from the command number. For example, commandNo
                        ' 193 means a custom command with 3 arguments.
                        Dim argCount As Integer = commandNo - 190
                        If customLadder.Name = cName And customLadder.ArgumentCount = argCount Then
                            IsExistName = True
                            ' This Exit For leaves only the nest loop. The flag checks after the
                            ' row and column loops carry the exit outward.
                            Exit For
                        End If
                    Next
                    If IsExistName Then Exit For
                Next
                If IsExistName Then Exit For
            Next
            ' The first custom command with no match on the canvas decides the result, and the
            ' rest are not checked.
            If IsExistName = False Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' 変更されたラダー名と名称の置換え
    ''' </summary>
    ''' <param name="CanvasData"></param>
    ''' <param name="customHashByCanvas"></param>
    ''' <remarks></remarks>
    Private Sub replaceCustomLadderName(ByRef CanvasData() As LadderClass _
                                        , ByVal customHashByCanvas As Queue(Of CustomLadderCommand))
        '-----------------------------------------------------------------------------
        '　機能：変更されたラダー名と名称の置換え
        '　戻値：なし
        '-----------------------------------------------------------------------------
        If customHashByCanvas.Count <= 0 Then Exit Sub

        Dim customLadder As CustomLadderCommand = customHashByCanvas.Dequeue
        For iCol As Integer = 0 To CanvasData.Length - 1
            For iRow As Integer = 0 To 199
                For iNest As Integer = 0 To 10
                    Dim commandNo As Integer = CanvasData(iCol).CellInfo(iRow, iNest).commandNo
                    If Not IsCustomLadderCommand(commandNo) Then Continue For

                    Dim cName As String = CanvasData(iCol).CellInfo(iRow, iNest).CustomName
                    Dim argCount As Integer = commandNo - 190
                    ' A cell is renamed only when the name and argument count match and an
                    ' Expression is set. With an empty Expression the cell keeps its name.
                    If customLadder.Name = cName And customLadder.ArgumentCount = argCount _
                            And Not String.IsNullOrEmpty(customLadder.Expression) Then
                        ' The cell is changed in place inside CanvasData's sheets, so the caller's
                        ' sheets see the new name.
                        CanvasData(iCol).CellInfo(iRow, iNest).CustomName = customLadder.Expression
                    End If
                Next
            Next
        Next
    End Sub
    ''' <summary>
    ''' １、キャンパスデータでカスタムラダーコマンドを自動作成
    ''' ２、プロジェクトキャンパスデータでカスタムコマンドを自動作成した中に同じニモニックのものがある
    ''' 　→変更されたカスタムラダーコマンドと置き換える
    ''' </summary>
    ''' <param name="LadderCanvasData"></param>
    ''' <param name="ChangeCustomLadderList"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function replaceCanvasDataINAutoCreateCustomLadderCommand(ByRef LadderCanvasData() As LadderClass _
                                                                      , ByVal ChangeCustomLadderList As List(Of CustomLadderCommand)) As Boolean
        ' The custom commands are first rebuilt from the canvas. Each one is then compared with
        ' every changed command, so one canvas command can be replaced by several changed commands
        ' if they match.
        Dim autoCreateCustomLadderList As List(Of CustomLadderCommand) = getAutoCreateCustomLadderCommandsFromCampassData(LadderCanvasData)
        Dim result As Boolean = False
        For Each fromCanvasCustomLadder As CustomLadderCommand In autoCreateCustomLadderList
            For Each replaceCustomLadder As CustomLadderCommand In ChangeCustomLadderList
                ' Both mnemonics are normalised first, so a difference in the first token or in
                ' line breaks does not stop a match.
                Dim changeNimonicc As String = removeNewLine(replaceCustomLadder.Nimonicc)
                Dim canvasNimonicc As String = removeNewLine(fromCanvasCustomLadder.Nimonicc)
                If changeNimonicc = canvasNimonicc And replaceCustomLadder.ArgumentCount = fromCanvasCustomLadder.ArgumentCount Then
                    If replaceAutoCreateCustomLadderCommandsFromCampassData(LadderCanvasData, fromCanvasCustomLadder, replaceCustomLadder) Then
                        ' The result is True if at least one replacement reported success. It
                        ' stays False if nothing matched or every replacement failed.
                        result = True
                    End If
                End If
            Next
        Next
        Return result
    End Function
    Private Function removeNewLine(ByVal Nimonicc As String) As String
        ' CRLF is first reduced to LF so that each line break becomes exactly one space. For
        ' example "C1" CRLF "LD X0" becomes "C1 LD X0".
        Dim ret As String = Replace(Nimonicc, vbCrLf, vbLf).Replace(vbLf, " ")
        Dim findSpaceIndex As Integer = ret.IndexOf(" ")
        ' Text up to the first space is dropped, but the space itself is kept. For example "C1 LD
        ' X0" becomes " LD X0". When there is no space, or the text starts with one, it is
        ' returned unchanged.
        If findSpaceIndex > 0 Then
            ret = ret.Substring(findSpaceIndex)
        End If
        Return ret
    End Function
    ''' <summary>
    ''' Project/CustomXmlRoot配下のカスタムラダーコマンドの数を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCustomLadderCommandCount() As Integer Implements IL5A_LAD.GetCustomLadderCommandCount
        ' A file counts only if CustomLadderCommand.Load returns True for it. Files that fail to
        ' load are skipped without any error.
        Dim xmlfiles As List(Of String) = GetListpathCustomLadderFiles(False)
        GetCustomLadderCommandCount = 0
        For Each one As String In xmlfiles
            Dim ladder As New CustomLadderCommand
            If ladder.Load(one) = False Then
                Continue For
            End If
            GetCustomLadderCommandCount += 1
        Next
    End Function
    Private Shared Function getCustomladdercommandList(ByVal Directory As String) As List(Of String)
        Dim folderInfo As New IL5A_Host.FolderInfo
        ' Only .lcf files directly in the directory are listed. Subfolders are not searched.
        Return My.Computer.FileSystem.GetFiles(Directory, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, _
                                               New String() {"*.lcf"}).ToList
    End Function
    ''' <summary>
    ''' Holds a DLL type, a parameter version, a table version and whether custom ladders can be
    ''' used, all as public fields set by the constructor.
    ''' </summary>
    Private Class LadderTableVersion
        Public Sub New(ByVal x_dllType As IL5A_Host.DLLType, ByVal x_paraVer As String, ByVal x_tableVer As String, ByVal x_CanUseCustomLadder As Boolean)
            dllType = x_dllType
            paraVer = x_paraVer
            tableVer = x_tableVer
            CanUseCustomLadder = x_CanUseCustomLadder
        End Sub
        Public dllType As IL5A_Host.DLLType
        Public paraVer As String
        Public tableVer As String
        Public CanUseCustomLadder As Boolean
    End Class
    ''' <summary>
    ''' キャンパスデータ内にCPコマンドが使用されているかチェック
    ''' </summary>
    ''' <param name="LadderCanvasData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function CheckCPCommand(ByVal LadderCanvasData() As LadderClass, ByVal CanUseCPCommand As Boolean) As Boolean Implements IL5A_LAD.CheckCPCommand
        ' The four command numbers that are refused when CP commands are not allowed.
        Dim PulseCommands() As Integer = {223 _
                                         , 224 _
                                         , 225 _
                                         , 226}

        CheckCPCommand = True
        ' When CP commands are allowed, the canvas is not scanned at all.
        If CanUseCPCommand = True Then Exit Function

        For col As Integer = 0 To LadderCanvasData.Length - 1
            For row As Integer = 0 To 199
                For i As Integer = 0 To 10
                    Dim cmdNo As Integer = LadderCanvasData(col).CellInfo(row, i).commandNo
                    ' The first cell holding any of the four command numbers gives False.
                    If PulseCommands.Contains(cmdNo) Then
                        Return False
                    End If
                Next i
            Next
        Next
        Return True
    End Function

    ''' <summary>
    ''' ラダーコマンドヘルプページ番号取得
    ''' </summary>
    ''' <param name="CoreCmdInfo"></param>
    ''' <param name="isUpLine"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetLadderCommandHelpPage(ByVal CoreCmdInfo As System.Nullable(Of L5A_MNG.IL5A_LAD.TS_LADDER_COMMAND), ByVal isUpLine As Boolean) As Integer Implements IL5A_LAD.GetLadderCommandHelpPage
        ' -1 is returned when no command is given or no help entry matches the sign.
        GetLadderCommandHelpPage = -1
        ' The language index selects which entry of each help item's Page array is returned.
        Dim LangueIndex As Integer = My.Resources.IM_HELP_LANGUAGE_INDEX
        If IsNothing(CoreCmdInfo) Then Exit Function

        Dim cmdSign As String = CoreCmdInfo.Value.CmdSign
        ' On an upper line, commands 50 and 51 are looked up by the signs "OR" and "ORN" instead
        ' of their own signs.
        If CoreCmdInfo.Value.CmdNo = 50 And isUpLine Then
            cmdSign = "OR"
        End If
        If CoreCmdInfo.Value.CmdNo = 51 And isUpLine Then
            cmdSign = "ORN"
        End If
        Dim flg As Boolean
        With _laddercommandhelps
            For Each CommandHelp In .CommandHelps
                If CommandHelp.CmdSign = cmdSign Then
                    GetLadderCommandHelpPage = CommandHelp.Page(LangueIndex)
                    ' When the sign is "OR" but the command is not 50, the first "OR" entry is
                    ' passed over. The page of the next "OR" entry wins. If there is only one "OR"
                    ' entry, its page stays.
                    If cmdSign = "OR" And Not CoreCmdInfo.Value.CmdNo = 50 And flg = False Then
                        flg = True
                        Continue For
                    End If
                    Exit For
                End If
            Next
        End With
    End Function

    ''' <summary>
    ''' ユーザーラダーインポート
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UserLadderImport(ByVal DefaultFolderPath As String, ByRef LadderData As L5A_DataLadder) As Boolean Implements IL5A_LAD.UserLadderImport
        UserLadderImport = False
        Dim FilePath As String = String.Empty
        ' If the input sheet already holds any line or circuit command, the user must confirm
        ' overwriting it. Cancel ends the import with False.
        If CheckUserLadderImport_ExistData(LadderData.LadderCampasData(InputOrOutPut.InputData)) Then
            If _host.NeptuneMsgBox(My.Resources.MSG_Q_OVERWRITE_USERLADDER, vbOKCancel + vbQuestion) = vbCancel Then
                Return False
            End If
        End If
        Dim ofd As New OpenFileDialog
        ofd.DefaultExt = "pld"
        ofd.InitialDirectory = DefaultFolderPath
        ofd.Filter = My.Resources.FILEDIALOG_FILTER_USERLADDER
        If ofd.ShowDialog = DialogResult.OK Then
            ' The auto-complete lists are prepared here because CheckUserLadderImport_Register
            ' reads them to clear unknown register names.
            Dim dllType As IL5A_Host.DLLType = ModelDLLReference.GetSeriesByModel(_l5a_dataSystem.GetModel(), _l5a_dataSystem.GetSYS_TYPE1())
            Dim Ver As String = _l5a_dataSystem.PARA_VER
            Me.tmpLadderForm.HOST = Me.Host
            Me.tmpLadderForm.MyOwner = Me
            Me.tmpLadderForm.SetAutoComplete(Ver, _nept, dllType)
            FilePath = ofd.FileName
            Dim ExportedFiles As New List(Of String)
            Dim isComplete As Boolean = False
            ' The file is read into a copy of the sheet, which replaces the sheet only once every
            ' check has passed.
            Dim importSheet As LadderClass = CType(LadderData.LadderCampasData(InputOrOutPut.InputData).Clone(), LadderClass)
            ' Only the first unzipped file is imported. If unzipping fails or yields no files,
            ' isComplete stays False.
            If _host.UnZipFile(ofd.FileName, ExportedFiles) Then
                If ExportedFiles.Count > 0 Then
                    isComplete = importSheet.Import(ExportedFiles(0))
                End If
            End If

            '解凍ファイル削除
            For Each ExportedFile As String In ExportedFiles
                If System.IO.File.Exists(ExportedFile) Then
                    System.IO.File.Delete(ExportedFile)
                End If
            Next

            If Not isComplete Then
                Dim msg As String = My.Resources.MSG_I_ABORT_USERLADDER_IMPORT & vbCrLf & vbCrLf & ofd.FileName
                _host.NeptuneMsgBox(msg, MsgBoxStyle.Information)
                Return False
            End If
            ' A command that cannot be resolved, or that is not in the command tree, rejects the
            ' whole file, and the live sheet is left untouched.
            If Not Me.CheckUserLadderImport_CommandList(importSheet) Then
                _host.NeptuneMsgBox(My.Resources.MSG_E_DONTIMPORT_USERLADDER, MsgBoxStyle.Exclamation)
                Return False
            End If
            ' Register names that are not in the auto-complete list are cleared on the clone. This
            ' does not reject the import.
            Me.CheckUserLadderImport_Register(importSheet)
            Dim previousSheet As LadderClass = LadderData.LadderCampasData(InputOrOutPut.InputData)
            ' The clone must be in place before the step check, because that check reads the whole
            ' L5A_DataLadder, output sheet included.
            LadderData.LadderCampasData(InputOrOutPut.InputData) = importSheet
            If Not CheckUserLadderImport_MAXSTEP(LadderData) Then
                ' The previous sheet is put back when the step check or the check of any sheet
                ' fails, or when the user cancels the step warning.
                LadderData.LadderCampasData(InputOrOutPut.InputData) = previousSheet
                Return False
            Else

                UserLadderImport = True
            End If
        End If
    End Function

    ''' <summary>
    ''' ユーザーラダーエクスポート
    ''' </summary>
    ''' <param name="LadCampasData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function UserLadderExport(ByVal DefaultFolderPath As String, ByVal LadCampasData As LadderClass) As Boolean Implements IL5A_LAD.UserLadderExport
        UserLadderExport = False
        ' An empty canvas and a canvas that uses a custom ladder command are refused with a
        ' message before the save dialog opens.
        Dim csum As userladder_exportcheck = Me.CheckUserLadderExport(LadCampasData)
        Dim msg As String = String.Empty
        Select Case csum
            Case userladder_exportcheck.CommandNothing
                msg = My.Resources.MSG_E_USERLADDER_COMMANDNOTHING
            Case userladder_exportcheck.ExistCustomLadder
                msg = My.Resources.MSG_E_DONTEXPORT_CUSTOMLADDERUSE
        End Select
        If String.IsNullOrEmpty(msg) = False Then
            _host.NeptuneMsgBox(msg, MsgBoxStyle.Exclamation)
            Return False
        End If
        Dim sfd As New SaveFileDialog
        sfd.DefaultExt = "pld"
        sfd.InitialDirectory = DefaultFolderPath
        sfd.Filter = My.Resources.FILEDIALOG_FILTER_USERLADDER
        If sfd.ShowDialog = DialogResult.OK Then
            Dim FilePath As String = String.Empty
            ' The path in FilePath after Export is zipped into the chosen file.
            If LadCampasData.Export(FilePath) Then
                Dim FilePaths As New List(Of String)(New String() {FilePath})
                If _host.ZipFile(sfd.FileName, FilePaths) Then
                    '不要なファイル削除
                    For Each ExportedFile As String In FilePaths
                        If System.IO.File.Exists(ExportedFile) Then
                            System.IO.File.Delete(ExportedFile)
                        End If
                    Next
                    UserLadderExport = True
                End If
            End If

        End If
    End Function

    Private Function CheckUserLadderExport(ByVal LadCampasData As LadderClass) As userladder_exportcheck
        ' CommandNothing takes priority over OK. ExistCustomLadder is never overwritten by it,
        ' because a custom command also sets ExistCommand.
        CheckUserLadderExport = userladder_exportcheck.OK
        Dim ExistCommand As Boolean = False
        For iRow As Integer = 0 To LadCampasData.CellInfo.GetUpperBound(0)
            For iCol As Integer = 0 To LadCampasData.CellInfo.GetUpperBound(1)
                Dim cmd As System.Nullable(Of TS_LADDER_COMMAND) = GetCoreCommandInfo(LadCampasData, iRow, iCol, 0, "", IL5A_Host.DLLType.NONE)
                If cmd.HasValue Then
                    Select Case cmd.Value.CmdType
                        Case CommandType.Align, CommandType.Circuit
                            ExistCommand = True
                            ' The first custom ladder command found ends the scan. The outer check
                            ' below ends the row loop too.
                            If IsCustomLadderCommand(cmd.Value.CmdNo) Then
                                CheckUserLadderExport = userladder_exportcheck.ExistCustomLadder
                                Exit For
                            End If
                    End Select
                End If
            Next
            If CheckUserLadderExport <> userladder_exportcheck.OK Then
                Exit For
            End If
        Next
        If ExistCommand = False Then
            CheckUserLadderExport = userladder_exportcheck.CommandNothing
        End If
    End Function

    ''' <summary>コマンドツリーから表示名(コマンドシンボル)の一致するノードを探す(無ければNothing)</summary>
    Private Function GetNode(ByVal nodes As TreeNodeCollection, ByVal text As String) As TreeNode
        ' The tree is searched depth first, parent before children, and the first node whose text
        ' matches is returned.
        For Each node As TreeNode In nodes
            If node.Text = text Then Return node
            Dim found As TreeNode = GetNode(node.Nodes, text)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Function CheckUserLadderImport_CommandList(ByVal LadCampassData As LadderClass) As Boolean

        CheckUserLadderImport_CommandList = True
        ' The command tree is built for the current parameter version, so commands missing from
        ' that version's tree reject the import.
        Dim CommandNode As TreeNode = CreateCommandNode(_l5a_dataSystem.PARA_VER)
        For iRow As Integer = 0 To LadCampassData.CellInfo.GetUpperBound(0)
            For iCol As Integer = 0 To LadCampassData.CellInfo.GetUpperBound(1)
                Dim cmd As System.Nullable(Of TS_LADDER_COMMAND) = GetCoreCommandInfo(LadCampassData, iRow, iCol, 0, "", IL5A_Host.DLLType.NONE)
                ' A cell that has a command number but no core command info fails at once. Such a
                ' number is not known for this version.
                If LadCampassData.CellInfo(iRow, iCol).commandNo > 0 And IsNothing(cmd) Then
                    Return False
                End If
                If cmd.HasValue Then
                    Select Case cmd.Value.CmdType
                        Case CommandType.Align, CommandType.Circuit
                            ' Only line and circuit commands are looked up in the tree. Other
                            ' command types pass.
                            If IsNothing(GetNode(CommandNode.Nodes, cmd.Value.CmdSign)) Then
                                CheckUserLadderImport_CommandList = False
                                Exit For
                            End If
                    End Select
                End If
            Next
            If CheckUserLadderImport_CommandList = False Then
                Exit For
            End If
        Next
        CommandNode = Nothing
    End Function

    Private Sub CheckUserLadderImport_Register(ByRef LadCampassData As LadderClass)
        '未登録のレジスタ削除
        For iRow As Integer = 0 To LadCampassData.CellInfo.GetUpperBound(0)
            For iCol As Integer = 0 To LadCampassData.CellInfo.GetUpperBound(1)
                ' Cells with no register name, or with register type NONE, are left as they are.
                If String.IsNullOrEmpty(LadCampassData.CellInfo(iRow, iCol).regesterName) = True Then
                ElseIf LadCampassData.CellInfo(iRow, iCol).RegType = InputRegisterType.NONE Then
                ElseIf String.IsNullOrEmpty(LadCampassData.CellInfo(iRow, iCol).regesterName) = False Then
                    ' This needs tmpLadderForm.SetAutoComplete to have run, which UserLadderImport
                    ' does before calling here.
                    Dim regSignList As AutoCompleteStringCollection = Me.tmpLadderForm.GetAutoCompleteListByRegType(LadCampassData.CellInfo(iRow, iCol).RegType)
                    If regSignList.IndexOf(LadCampassData.CellInfo(iRow, iCol).regesterName) = -1 Then
                        ' An unknown name is cleared rather than reported, so the cell keeps its
                        ' command but loses its register.
                        LadCampassData.CellInfo(iRow, iCol).regesterName = String.Empty
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Checkラダーから取得したニモニックから演算STEP計算
    ''' （使用データ取得画面下端END行を含む）
    ''' </summary>
    ''' <param name="CheckLadderData"></param>
    ''' <returns>False:演算STEPを超えている　TRUE:一致</returns>
    ''' <remarks></remarks>
    Private Function CheckUserLadderImport_MAXSTEP(ByVal CheckLadderData As L5A_DataLadder) As Boolean
        Dim ErrorCount As Integer

        Dim ErrorData() As Nimonicc_ERROR_DATA = Nothing
        '検証ラダーデータが無い場合処理を抜ける
        If IsNothing(CheckLadderData) Then Return False

        ' CompileData is cleared, so anything compiled from the earlier sheets is not reused.
        CheckLadderData.CompileData = Nothing
        Dim dllType As IL5A_Host.DLLType = ModelDLLReference.GetSeriesByModel(_l5a_dataSystem.GetModel(), _l5a_dataSystem.GetSYS_TYPE1())
        Dim Ver As String = _l5a_dataSystem.PARA_VER
        Me.tmpLadderForm.HOST = Me.Host
        Me.tmpLadderForm.MyOwner = Me
        ' Auto-complete is set again here because isSafeLadderCampasData uses tmpLadderForm.
        Me.tmpLadderForm.SetAutoComplete(Ver, _nept, dllType)
        Dim IsChange_NonExistParameter As Boolean = False
        For i As Integer = 0 To CheckLadderData.LadderCampasData.Length - 1
            ' Each sheet is checked in turn, and the first sheet that fails either check ends with
            ' False without a message from this method.
            If Not isSafeLadderCampasData(ErrorData, CheckLadderData.LadderCampasData(i), i, Me.tmpLadderForm, IsChange_NonExistParameter) Then
                Return False
            End If
            If Not isSafeComposition(ErrorData, CheckLadderData.LadderCampasData(i), i) Then
                Return False
            End If
        Next

        Dim Nimonicc() As String = Nothing
        ' The mnemonics are built from all sheets together, and a failed conversion gives False.
        If Not ConvNimoniccData(Nimonicc, CheckLadderData.LadderCampasData, dllType, Ver, False, False) Then
            Return False
        End If
        ErrorCount = 0
        ' The step counts are written into the sheets themselves, so a later rollback of the input
        ' sheet also drops its new count.
        CheckLadderData.LadderCampasData(InputOrOutPut.InputData).StepNum = GetStepNumByNimonicc(Nimonicc, InputOrOutPut.Input, ErrorCount)
        CheckLadderData.LadderCampasData(InputOrOutPut.OutputData).StepNum = GetStepNumByNimonicc(Nimonicc, InputOrOutPut.Output, ErrorCount)
        ' The extra 1 counts the END line. For example, 400 input steps plus 99 output steps plus
        ' 1 is 500. With MaxStepCnt 500 this passes, and one more step makes the user confirm.
        If (CheckLadderData.LadderCampasData(InputOrOutPut.InputData).StepNum + CheckLadderData.LadderCampasData(InputOrOutPut.OutputData).StepNum + 1) > CheckLadderData.MaxStepCnt Then
            ' Going over the maximum does not fail by itself. Only Cancel returns False, and OK
            ' accepts the import.
            If _host.NeptuneMsgBox(My.Resources.MSG_Q_MAXSTEP_OVER, vbOKCancel + vbQuestion) = vbCancel Then
                Return False
            End If
        End If

        Return True
    End Function

    Private Function CheckUserLadderImport_ExistData(ByVal LadCampasData As LadderClass) As Boolean
        ' Returns True as soon as any cell holds a line or circuit command. UserLadderImport uses
        ' this to decide whether to ask before overwriting.
        Dim ExistCommand As Boolean = False
        For iRow As Integer = 0 To LadCampasData.CellInfo.GetUpperBound(0)
            For iCol As Integer = 0 To LadCampasData.CellInfo.GetUpperBound(1)
                Dim cmd As System.Nullable(Of TS_LADDER_COMMAND) = GetCoreCommandInfo(LadCampasData, iRow, iCol, 0, "", IL5A_Host.DLLType.NONE)
                If cmd.HasValue Then
                    Select Case cmd.Value.CmdType
                        Case CommandType.Align, CommandType.Circuit
                            ExistCommand = True
                            Exit For
                    End Select
                End If
            Next
            If ExistCommand Then
                Exit For
            End If
        Next
        Return ExistCommand
    End Function

#End Region
#Region "Structure"
    ''' <summary>
    ''' Holds one row of the reverse mnemonic table. The put-type number is cast to InputOrOutPut,
    ''' and the other values are stored as given.
    ''' </summary>
    Public Structure TBL_RVSNIMONICC
        Public Sub New(ByVal x_RvsNimoniccNo As Integer, ByVal x_CmdMark As String, ByVal x_CmdNo As Integer, _
                       ByVal x_CmdPutType As Integer, ByVal x_UsefulRange As Integer, ByVal x_CmdStruct As String, _
                       ByVal x_RegTypeStruct As String)

            RvsNimoniccNo = x_RvsNimoniccNo
            CmdMark = x_CmdMark
            CmdNo = x_CmdNo
            ' The integer is cast straight to the enum without a range check, so an undefined
            ' number is kept as is.
            CmdPutType = CType(x_CmdPutType, InputOrOutPut)
            UsefulRange = x_UsefulRange
            CmdStruct = x_CmdStruct
            RegTypeStruct = x_RegTypeStruct

        End Sub

        Public RvsNimoniccNo As Integer
        Public CmdMark As String
        Public CmdNo As Integer
        Public CmdPutType As InputOrOutPut
        Public UsefulRange As Integer
        Public CmdStruct As String
        Public RegTypeStruct As String
    End Structure

    ''' <summary>
    ''' Holds one row of the mnemonic table. The flag number is cast to FlagList, and the
    ''' AND-conversion flag becomes a Boolean.
    ''' </summary>
    Public Structure TBL_NIMONICC
        Public Sub New(ByVal x_NimoniccNo As Integer, ByVal x_CommandNo As Integer, ByVal x_FlgValue As Integer, ByVal x_IsConvFlg_And As Integer, ByVal x_NimoniccValue As String)
            NimoniccNo = x_NimoniccNo
            CommandNo = x_CommandNo
            FlgValue = CType(x_FlgValue, FlagList)
            NimoniccValue = x_NimoniccValue
            ' Only the value 1 means True. 0, 2 or any other number gives False.
            If x_IsConvFlg_And = 1 Then
                IsConvFlg_And = True
            Else
                IsConvFlg_And = False
            End If
        End Sub
        Public NimoniccNo As Integer
        Public CommandNo As Integer
        Public FlgValue As FlagList
        Public IsConvFlg_And As Boolean
        Public NimoniccValue As String
    End Structure

#End Region
#End Region

End Class

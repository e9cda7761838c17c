' Main MDI window of a profile configuration tool. Its constructor loads saved properties and the
' UI culture before the designer UI is built, and Load then prepares communication, the start
' form, resource checks and the register list. Most menu handlers first commit pending grid edits
' in the open profile form and stop when that commit fails; they then open dialogs, save, compare
' or run a communication dialog. Printing is split across Print_Data, which snapshots the profile
' and builds per-page tables, GetPrintSettings, which wires the PrintDocument events, and
' QueryPageSettings and PrintPage, which step through the read, write and connection sections.
' Those handlers share state through fields such as PrintInitialize, cancelPrintFlg, direction_flg
' and printend_flg.
Imports jp.co.welbetor.[is].PRFLCNFG.Connection.Models
Imports System.Globalization
Imports System.ComponentModel
Imports System.Drawing.Printing

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IMDIParent

    ''' <summary>
    ''' WithEvents lets the Handles clauses in this class bind to these items; for example,
    ''' HelpToolStripButton shares AboutToolStripMenuItem_Click with the About menu item.
    ''' </summary>
    Friend WithEvents LanguageJapaneseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectTreeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterTreeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AreaPlaceToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KoteiDatadetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripProgressBar As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents WordSizeSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MyDataInitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnvironmentalSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem


    ''' <summary>
    ''' データ再読み込み用、再読み込み完了フラグ
    ''' </summary>
    ''' <remarks></remarks>
    Private _isDataClose As Boolean = False
    ''' <summary>
    ''' キーShift, キーAlt, キーCtrHが押された時刻
    ''' </summary>
    ''' <remarks></remarks>
    Private _debugKeyPressAltCtrlShiftEnabledTime As DateTime


    ''' <summary>
    ''' 初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        Dim culture As CultureInfo

        '// カレントフォルダを設定(システムフォルダがカレントフォルダとなる場合、問題がおきるため)
        ' Where the system has no such folder (Mono) the current folder stays as it is.
        Dim systemFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.System)
        If Not String.IsNullOrEmpty(systemFolder) Then IO.Directory.SetCurrentDirectory(systemFolder)

        ' Properties are loaded before InitializeComponent so that the culture change below is
        ' already in force when the designer code reads localized resources.
        _property = New PRFProperty()
        _property.Load()

        ' When Language is non-zero, it is passed to CultureInfo and that culture's name becomes
        ' the UI culture; otherwise the current UI culture is kept.
        If Not _property.Language.Equals(0) Then
            culture = New Globalization.CultureInfo(_property.Language)
            My.Application.ChangeUICulture(culture.Name)
        End If

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        ToolStripPanelTop.Join(ToolStrip, 0, 0)
        ' _prfstatus carries the flags that the Debug menu items toggle: profile edit mode, area
        ' check and output of the download image.
        _prfstatus = New PRFStatus()

    End Sub


    ''' <summary>
    ''' KeyDownイベントハンドラ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MDIParent_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' This fires only when Alt, Ctrl and Shift are all held at once. The stored time lies 300
        ' ms ahead, so a press at 10:00:00.000 stores 10:00:00.300.
        If (e.Alt And e.Control And e.Shift) Then
            _debugKeyPressAltCtrlShiftEnabledTime = Now.AddMilliseconds(300)
        End If
    End Sub


    ''' <summary>
    ''' Loadイベントハンドラ
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MDIParent_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load

        ''// デバイス通信クラスインスタンス生成
        CreateCommInstance()

        ''// ネットワークボードオープン最大待ち時間初期化
        _opennetworkboard_waitlimit = Now

        ' The debug menu, progress bar and status label stay hidden after the tool bar is set up,
        ' until other code shows them.
        InitializeToolBar()
        DebugMenu.Visible = False

        ToolStripProgressBar.Visible = False
        ToolStripStatusLabel.Visible = False

        ''// スタートフォームを表示する
        ShowStartForm()

        ''// リソースファイルの存在をチェックする
        If Not ModelReference.IsExistAllResFile() Then
            Common.NeptuneMsgBox(My.Resources.MSG_E_FILE_RESOURCEPAR, MsgBoxStyle.Exclamation)
            ' Application.Exit does not end this method, so the Exit Sub that follows is what
            ' keeps the register list from being loaded after the resource check fails.
            Application.Exit()
            Exit Sub
        End If

        '//レジスタ情報のロード
        _ModbusMasterAllRegisterList = RegisterManager.GetDRegisterList(Connection.Models.UT55A)

    End Sub

    ''' <summary>
    ''' ツールバーの状態を適切に整える
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub MDIParent_MdiChildActivate(ByVal sender As Object, ByVal e As EventArgs) Handles Me.MdiChildActivate
        ' Tool strips and menus from the active child are merged into the parent's, and that merge
        ' is rebuilt on every activation.
        Dim childControl As Control

        Dim ts As ToolStrip = ToolStrip
        Try
            ' Undoing the previous child's merge first makes each activation start from the
            ' parent's own items; without it, buttons from an earlier child would stay on the tool
            ' bar.
            ToolStripManager.RevertMerge(ts)
        Catch ex As ArgumentNullException
            ' Mono throws here when nothing was merged yet; .NET does nothing then.
        End Try
        RevertChildMenu()

        ' After the last child closes, ActiveMdiChild is Nothing, and the parent keeps only its
        ' own tool bar and menu.
        If IsNothing(Me.ActiveMdiChild) Then
            Exit Sub
        End If


        ' 子画面からToolStripを取得して、順々と追加していく
        For Each childControl In Me.ActiveMdiChild.Controls

            ' Only the child's direct controls are scanned, so a ToolStrip placed inside a panel
            ' or container is not merged.
            If TypeOf (childControl) Is Windows.Forms.ToolStrip Then
                ToolStripManager.Merge(DirectCast(childControl, ToolStrip), ts)
            End If

        Next
        ' The menu is merged only when the child has assigned a MainMenuStrip.
        If Not IsNothing(Me.ActiveMdiChild.MainMenuStrip) Then MergeChildMenu(Me.ActiveMdiChild.MainMenuStrip.Items, MenuStrip.Items)

    End Sub

    Private Sub MDIParent_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' backgroundWorker_DoWork runs on a worker thread once the window is first shown, so the
        ' window appears before that work starts.
        Using worker As New BackgroundWorker()
            AddHandler worker.DoWork, AddressOf backgroundWorker_DoWork
            If Not worker.IsBusy Then
                worker.RunWorkerAsync()
            End If
        End Using
    End Sub

    ''' <summary>
    ''' デバイスをショートカットから開く
    ''' </summary>
    Private Sub OpenDeviceToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OpenDeviceToolStripMenuItem.Click
        Dim ofd As New OpenFileDialog()
        ofd.Title = My.Resources.FILEDIALOG_TITLE_IDV_OPEN
        ofd.Filter = My.Resources.FILEDIALOG_FILTER_IDV
        ofd.ShowDialog()
    End Sub

    ''' <summary>
    ''' デバイスをショートカットから保存
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveDeviceToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SaveDeviceToolStripMenuItem.Click
        Dim sfd As New SaveFileDialog()
        sfd.Title = My.Resources.FILEDIALOG_TITLE_IDV_SAVE
        sfd.Filter = My.Resources.FILEDIALOG_FILTER_IDV
        sfd.ShowDialog()

    End Sub

    ''' <summary>
    ''' 新規作成イベント
    ''' </summary>
    Private Sub NewToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click, NewToolStripButton.Click
        ' Pending grid edits are committed first; if GridDataCommit returns False, the command is
        ' dropped. The same guard opens most handlers below.
        If Not (IsNothing(_profileForm)) Then
            If Not (_profileForm.GridDataCommit()) Then
                Exit Sub
            End If
        End If

        DataNew()
    End Sub

    ''' <summary>
    ''' ファイルオープン
    ''' </summary>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click, OpenToolStripButton.Click
        If Not (IsNothing(_profileForm)) Then
            If Not (_profileForm.GridDataCommit()) Then
                Exit Sub
            End If
        End If

        ' The profile form is shown only when FileOpen reports success.
        If FileOpen() Then
            ShowProfileForm()
        End If
    End Sub

    ''' <summary>
    ''' 名前を付けて保存
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click, SaveToolStripMenuItem.Click, SaveToolStripButton.Click
        If Not (IsNothing(_profileForm)) Then
            If Not (_profileForm.GridDataCommit()) Then
                Exit Sub
            End If
        End If

        ' One handler serves Save As, Save and the Save button. Only Save As passes True as
        ' DataSave's first argument; the other two pass False.
        If sender.Equals(SaveAsToolStripMenuItem) Then
            DataSave(True, False)
        Else
            DataSave(False, False)
        End If
    End Sub

    ''' <summary>
    ''' ファイル比較
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CompareFilesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CompareFilesToolStripMenuItem.Click
        If Not (IsNothing(_profileForm)) Then
            If Not (_profileForm.GridDataCommit()) Then
                Exit Sub
            End If
        End If
        ' The file chosen in the dialog is loaded into this temporary sheet; when
        ' ShowFileOpenDialog returns False, nothing is compared.
        Dim tempDeviceSheet As L5ADeviceSheet = New L5ADeviceSheet()
        'ファイルオープン
        Dim filename As String = String.Empty
        If Not Me.ShowFileOpenDialog(tempDeviceSheet, filename, True) Then
            Exit Sub
        End If

        'MSSheetとUnregfileと比較する
        Dim comp_datatype As String = "dummy"
        Dim r As Boolean = True

        ' With a profile open, its committed data is cloned into _l5adevicesheet and the
        ' comparison reads that copy. With no profile open, whatever _l5adevicesheet already holds
        ' is compared.
        If Not (IsNothing(_profileForm)) Then
            _l5adevicesheet = CType(_profileForm.ProfileData.Clone(), L5ADeviceSheet)
        End If

        'モデル、通信メーカーの確認
        If _l5adevicesheet.ConnectionInfo.ModbusMaster.MasterInfo.Model <> tempDeviceSheet.ConnectionInfo.ModbusMaster.MasterInfo.Model Then
            ' Profiles whose master models differ are rejected before either comparison method
            ' runs.
            Common.NeptuneMsgBox(My.Resources.MSG_E_DIFF_MODBUSMASTER, MsgBoxStyle.Exclamation)   '異なるモデルのプロファイルは比較できません。
            Exit Sub
        End If

        ' CC-Link V1 and V2 profiles are compared item by item and collect their differences;
        ' every other protocol is compared by per-element sums from GetSum.
        Select Case _l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols
            Case ModbusMaster.OpennetworkProtcols.CCLinkV1, ModbusMaster.OpennetworkProtcols.CCLinkV2
                Dim errList As CompareErrorList = New CompareErrorList()
                r = _l5adevicesheet.Compare(tempDeviceSheet, errList)
                If Not r Then
                    'エラー時はログ出力
                    Dim logFile As String = IO.Path.Combine(_property.FolderInfo.COMPLOGFolder, "comp_cc.csv")
                    errList.SaveCSV(logFile)
                End If
            Case Else
                Dim source() As UInteger = _l5adevicesheet.GetSum(comp_datatype)
                Dim comp() As UInteger = tempDeviceSheet.GetSum(comp_datatype)

                ' The loop stops at the first differing sum and runs over source's length, so comp
                ' needs at least as many elements. For example, source {5,7} against comp {5,8}
                ' fails at n = 1 and sets r to False.
                For n As Integer = 0 To source.Length - 1
                    If Not source(n).Equals(comp(n)) Then
                        r = False
                        Exit For
                    End If
                Next
        End Select

        If r Then
            Common.NeptuneMsgBox(My.Resources.MSG_I_COMPARE_OK, MsgBoxStyle.Information)
        Else
            Common.NeptuneMsgBox(My.Resources.MSG_I_COMPARE_NG, MsgBoxStyle.Exclamation)
        End If
    End Sub

    ''' <summary>
    ''' 印刷処理
    ''' </summary>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click, PrintToolStripButton.Click
        If Not (IsNothing(_profileForm)) Then
            If Not (_profileForm.GridDataCommit()) Then
                Exit Sub
            End If
        End If
        Print_Data()

    End Sub

    ''' <summary>
    ''' 環境設定メニュークリックイベントハンドラ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub EnvironmentalSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles EnvironmentalSettingToolStripMenuItem.Click
        ''// 環境設定ダイアログを表示する
        ShowOptionDialog()
    End Sub


    ''' <summary>
    ''' 終了処理
    ''' </summary>
    Private Sub ExitToolsStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click

        ' When Dataclose returns False, the window stays open.
        If Me.Dataclose() Then
            Me.Close()
        End If
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CutToolStripMenuItem.Click

    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CopyToolStripMenuItem.Click

    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PasteToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' ツールバーの切り替え
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ToolBarToolStripMenuItem.Click
        ToolStrip.Visible = ToolBarToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' ステータスバーの切り替え
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles StatusBarToolStripMenuItem.Click
        StatusStrip.Visible = StatusBarToolStripMenuItem.Checked
    End Sub


    ''' <summary>
    ''' 通信設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ConnectionSettingToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ConnectionSettingToolStripMenuItem.Click
        ' Connection settings need an open profile whose edits commit, and they do nothing while a
        ' connection form is already open.
        If Not (IsNothing(_profileForm)) Then
            If Not (_profileForm.GridDataCommit()) Then
                Exit Sub
            End If
            ' Unlike the compare and print paths, ProfileData is used here without Clone, and the
            ' changes made to it are followed by ReloadProfileForm.
            Dim l5a_datasheet As L5ADeviceSheet = _profileForm.ProfileData
            If IsNothing(_connectionForm) Then
                If ShowConnectionFormDialog(l5a_datasheet) = Windows.Forms.DialogResult.OK Then
                    Dim i As Integer
                    ' Each slave whose address is ADDRESS_NODATA has its data deleted at index
                    ' plus 2: slave 0 maps to address 2, and slave 3 maps to address 5.
                    For i = 0 To l5a_datasheet.ConnectionInfo.ModbusSlave.SlaveInfo.Length - 1
                        '未使用工程番号のデータ初期化
                        If l5a_datasheet.ConnectionInfo.ModbusSlave.SlaveInfo(i).Address = Connection.ADDRESS_NODATA Then
                            l5a_datasheet.ProfileInfo.DeleteAddressData(CType((i + &H2I), Byte), l5a_datasheet.ConnectionInfo.ModbusMaster.Protcols)
                        End If
                    Next
                    'ロセットアドレス設定からCCLink情報を取得
                    l5a_datasheet.ConvertCommandTableForCCLink(l5a_datasheet.ProfileInfo.CCLinkOccupation, l5a_datasheet.ProfileInfo.CCLinkBairitu)

                    ' The grid is reloaded so it shows the sheet as changed above.
                    _profileForm.ReloadProfileForm()
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' 通信上書き書き込み処理
    ''' </summary>
    Private Sub UploadToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UploadToolStripMenuItem.Click
        If Not (IsNothing(_profileForm)) Then
            If Not (_profileForm.GridDataCommit()) Then
                Exit Sub
            End If
        End If

        ' After a cancelled upload, the start form comes back, but only when no MDI child is open.
        If ShowCommunicatinDialog(CommunicationDialog.CommunicationDialogType.Upload_Profile) = Windows.Forms.DialogResult.Cancel Then
            If MdiChildren.Length = 0 Then
                ShowStartForm()
            End If
        End If
    End Sub

    ''' <summary>
    ''' 通信書き込み処理
    ''' </summary>
    Private Sub DownloadToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DownloadToolStripMenuItem.Click
        If Not (IsNothing(_profileForm)) Then
            If Not (_profileForm.GridDataCommit()) Then
                Exit Sub
            End If
        End If

        ShowCommunicatinDialog(CommunicationDialog.CommunicationDialogType.Download_Profile)
    End Sub

    ''' <summary>
    ''' 通信比較
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CompareCommunicationToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CompareCommunicationToolStripMenuItem.Click
        If Not (IsNothing(_profileForm)) Then
            If Not (_profileForm.GridDataCommit()) Then
                Exit Sub
            End If
        End If

        If Not (IsNothing(_profileForm)) Then
            ' The committed profile is snapshotted into _l5adevicesheet before the compare dialog
            ' opens.
            _l5adevicesheet = CType(_profileForm.ProfileData.Clone(), L5ADeviceSheet)
        End If

        ShowCommunicatinDialog(CommunicationDialog.CommunicationDialogType.Compare_Profile)
    End Sub

    ''' <summary>
    ''' データをしたい生産時の状態に戻す
    ''' </summary>
    Private Sub MyDataInitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MyDataInitToolStripMenuItem.Click
        InitializedProfileData()
    End Sub


    ''' <summary>
    ''' ユーザデータを生産時の状態に戻す
    ''' </summary>
    Private Sub InitializedProfileData()

        ' Factory initialization needs two confirmations: a Yes answer, then a password dialog
        ' that returns OK. The start form is shown afterwards whatever the user answered.
        If Common.NeptuneMsgBox(My.Resources.MSG_Q_INITPROFILE, MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            ' パスワード確認ダイアログの表示
            Dim password As New PasswordDialog()
            ' The dialog receives the MD5 hash of NEPTUNE_INITIALIZED_PASS as the value to match.
            password.Password = md5.getMd5Hash(NEPTUNE_INITIALIZED_PASS)
            Select Case password.ShowDialog(PasswordDialog.PasswordWindowType.ConfirmInitializeFactory)
                Case Windows.Forms.DialogResult.OK
                    ShowCommunicatinDialog(CommunicationDialog.CommunicationDialogType.InitializedProfile)
            End Select
        End If
        ShowStartForm()
    End Sub

    ''' <summary>
    ''' プロファイルの並び替え
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SortToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SortToolStripMenuItem.Click
        ''// プロファイルの並び替い
        Dim sort As New SortDialog
        ' Forms shown with ShowDialog are hidden rather than disposed on close, so each modal
        ' dialog here is disposed explicitly.
        sort.ShowDialog()
        sort.Dispose()
    End Sub
    ''' <summary>
    ''' アバウトボックス表示
    ''' </summary>
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AboutToolStripMenuItem.Click, HelpToolStripButton.Click
        ''// About Box を表示する
        Dim about As New AboutBox
        about.ShowDialog()
        about.Dispose()
    End Sub

    Private Sub TableListToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles TableListToolStripMenuItem.Click
        Dim dg As New TableListDialog()
        dg.ShowDialog()
        dg.Dispose()

    End Sub

    Private Sub DebugEditProfileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DebugEditProfileToolStripMenuItem.Click
        ' The flag follows the check mark. If the open grid refuses the mode change, both the
        ' check mark and ProfileSettingEdit are flipped back; checking it against a refusing grid
        ' therefore leaves it unchecked and the flag False.
        _prfstatus.ProfileSettingEdit = DebugEditProfileToolStripMenuItem.Checked
        '表示中のプロファイルがあれば、モード変更する
        If Not IsNothing(_profileForm) Then
            If Not _profileForm.ChangeGridEditMode(True) Then
                DebugEditProfileToolStripMenuItem.Checked = Not DebugEditProfileToolStripMenuItem.Checked
                _prfstatus.ProfileSettingEdit = DebugEditProfileToolStripMenuItem.Checked
            End If
        End If
    End Sub

    Private Sub DebugNoCheckToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DebugNoCheckToolStripMenuItem.Click
        _prfstatus.UnCheckArea = DebugNoCheckToolStripMenuItem.Checked
    End Sub

    Private Sub DebugSaveDownloadfileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DebugSaveDownloadfileToolStripMenuItem.Click
        _prfstatus.OutputDownloadImage = DebugSaveDownloadfileToolStripMenuItem.Checked
    End Sub

    Private Sub LanguageEnglishToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LanguageEnglishToolStripMenuItem.Click
        Application_ChangeLanguage(1033)
    End Sub

    Private Sub LanguageJapaneseToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LanguageJapaneseToolStripMenuItem.Click
        Application_ChangeLanguage(1041)
    End Sub

    ''' <summary>
    ''' フォームイベントハンドラ
    ''' </summary>
    ''' <remarks>印刷ダイアログの表示など</remarks>
    Private Sub Print_Data()

        '印刷方法選択ダイアログ
        Dim psd As PrintSelectionDialog = New PrintSelectionDialog()

        ' Both options start checked. Their states are copied to detail_flg and connection_flg
        ' before the cancel check, so the flags change even when printing is cancelled.
        psd.CheckBoxPrintDetail.Checked = True
        psd.CheckBoxPicture.Checked = True

        Dim d As DialogResult = psd.ShowDialog()
        detail_flg = psd.CheckBoxPrintDetail.Checked
        connection_flg = psd.CheckBoxPicture.Checked

        If psd.PrintDialogRslt = PrintSelectionDialog.PrintSelectResult.Cancel Then
            ' This early return disposes the dialog itself; every other path reaches the Dispose
            ' at the end.
            psd.Dispose()
            Exit Sub
        End If

        ' 印刷データシートを生成 / 印刷対象データ（開いているデータ）を複製する
        If Not (IsNothing(_profileForm)) Then
            ' Two clones are made: _l5adevicesheet for the page routines, and _printDeviceSheet,
            ' whose command tables are changed for printing without touching the open profile.
            _l5adevicesheet = CType(_profileForm.ProfileData.Clone(), L5ADeviceSheet)
            _printDeviceSheet = CType(_l5adevicesheet.Clone(), L5ADeviceSheet)
            ' CommandTablePage(3) {} creates four slots, indexes 0 to 3, one per profile page in
            ' the loop below; _rdfixed and _wrfixed are 4 by 3.
            _rdCmdTble = New CommandTablePage(3) {}
            _wrCmdTble = New CommandTablePage(3) {}
            _rdfixed = New Integer(3, 2) {}
            _wrfixed = New Integer(3, 2) {}

            'addressで詳細を消去しているので。
            'もとに戻しておく
            For i As Integer = 0 To 3
                Dim cmd1 As CommandTablePage() = _printDeviceSheet.ProfileInfo.CmdTblPage(i)

                ' Index 0 of each page's pair is treated as the read table and index 1 as the
                ' write table; both pass through ChangeFixedDetail with the chosen detail flag and
                ' protocol.
                cmd1(0) = ProfileInfo.ChangeFixedDetail(cmd1(0), cmd1(0), detail_flg, _printDeviceSheet.ConnectionInfo.ModbusMaster.Protcols)
                cmd1(1) = ProfileInfo.ChangeFixedDetail(cmd1(1), cmd1(1), detail_flg, _printDeviceSheet.ConnectionInfo.ModbusMaster.Protcols)

                _rdCmdTble(i) = New CommandTablePage()
                _wrCmdTble(i) = New CommandTablePage()

                _rdCmdTble(i) = cmd1(0)
                _wrCmdTble(i) = cmd1(1)

                ' Columns 0 and 2 count Kotei entries for page i, and column 1 counts Kotei_cclink
                ' entries; read and write get the same counts. If three Kotei entries have PRF =
                ' 1, then _rdfixed(1,0) is 3.
                _rdfixed(i, 0) = KoteiList.Kotei.Where(Function(x) x.PRF = i).Count
                _rdfixed(i, 1) = KoteiList.Kotei_cclink.Where(Function(x) x.PRF = i).Count
                _rdfixed(i, 2) = KoteiList.Kotei.Where(Function(x) x.PRF = i).Count
                _wrfixed(i, 0) = KoteiList.Kotei.Where(Function(x) x.PRF = i).Count
                _wrfixed(i, 1) = KoteiList.Kotei_cclink.Where(Function(x) x.PRF = i).Count
                _wrfixed(i, 2) = KoteiList.Kotei.Where(Function(x) x.PRF = i).Count
            Next

        End If

        Try
            Dim pd As PrintDocument = Nothing
            ' GetPrintSettings replaces pd through ByRef with a new, fully wired PrintDocument.
            GetPrintSettings(pd)

            If psd.PrintDialogRslt = PrintSelectionDialog.PrintSelectResult.Preview Then
                'プレビュー
                cancelPrintFlg = False
                ppDialog = New PrintPreviewDialog()
                ppDialog.StartPosition = FormStartPosition.CenterScreen
                AddHandler ppDialog.FormClosing, AddressOf ppFormClosing
                AddHandler ppDialog.Load, AddressOf preview_Load
                ' Setting PrintInitialize makes the first QueryPageSettings of the job run
                ' Print_Init.
                PrintInitialize = True
                ppDialog.Document = pd
                ppDialog.ShowDialog()
                ppDialog.Dispose()
                ' Clearing ppDialog stops pdBiginPrint and pdEndPrint from reaching into the
                ' closed preview.
                ppDialog = Nothing
                pd.Dispose()

            ElseIf psd.PrintDialogRslt = PrintSelectionDialog.PrintSelectResult.Print Then
                ' 印刷する
                Dim pdialog As PrintDialog = New PrintDialog()
                pdialog.Document = pd
                If pdialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
                    ' For a real print, the job is initialized only after the user accepts the
                    ' printer dialog.
                    PrintInitialize = True
                    pd.Print()
                End If

            End If
        Catch ex As Exception
            ' Any failure while setting up or printing is reported in a message box, and the
            ' selection dialog is still disposed below.
            MessageBox.Show(ex.Message, My.Resources.MSGBOX_TITLE_C, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        psd.Dispose()

    End Sub

    'cancelフラグを立てる
    Private Sub ppFormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' Closing the preview raises the cancel flag, so the next QueryPageSettings cancels its
        ' page; the orientation is also reset to landscape.
        cancelPrintFlg = True
        direction_flg = 0
    End Sub

    '印刷前の初期化処理
    Private Sub GetPrintSettings(ByRef pd As PrintDocument)
        pd = New Drawing.Printing.PrintDocument()
        ' The data rows are measured with the font they are printed in; the preview's print button starts print_start.
        Font_DataArea = New Font(Me.Font.Name, 10, FontStyle.Regular)
        ' print_click is pointed at print_start, which the preview's print button starts.
        print_click = AddressOf print_start
        AddHandler pd.QueryPageSettings, AddressOf QueryPageSettings
        AddHandler pd.PrintPage, AddressOf PrintPage
        AddHandler pd.EndPrint, AddressOf pdEndPrint
        AddHandler pd.BeginPrint, AddressOf pdBiginPrint

        ' Margins are in hundredths of an inch: zero on the left, right and top, and 40 (0.4 in)
        ' at the bottom.
        pd.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(0, 0, 0, 40)
        ' This is only the default (preview and print): QueryPageSettings sets the orientation for
        ' each page from direction_flg.
        pd.DefaultPageSettings.Landscape = True
        LandscapePaperOnMono(pd.DefaultPageSettings)
        ' The timestamp is taken once per job, so every page shows the same print time.
        _printDate = Strings.Format(Now, "yyyy/MM/dd  HH:mm:ss")
        direction_flg = 0
        _currentPage = 0
        cancelPrintFlg = False
    End Sub

    '印刷前の初期化処理
    Private Sub Print_Init()
        ' Clearing PrintInitialize makes this run once per job, even though QueryPageSettings is
        ' raised for every page.
        PrintInitialize = False
        cancelPrintFlg = False

        If _l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV1 _
        Or _l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV2 Then
            ' For CC-Link V1 and V2, _printDeviceSheet is cloned again from _l5adevicesheet,
            ' replacing the copy built in Print_Data.
            Print_Init_CCLink()
            _printDeviceSheet = CType(_l5adevicesheet.Clone(), L5ADeviceSheet)
        Else
            Print_Init_ProfileInfo()
        End If

        ' Connection data is prepared for every protocol.
        Print_Init_connection()
    End Sub

    ''' <summary>
    ''' While pages are being rendered, the first item of each tool strip directly on the preview
    ''' dialog is disabled; pdEndPrint enables it again.
    ''' </summary>
    Private Sub pdBiginPrint(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not (ppDialog Is Nothing) Then
            Dim ctrl As Control
            For Each ctrl In ppDialog.Controls
                If TypeOf (ctrl) Is Windows.Forms.ToolStrip Then
                    Dim tool As Windows.Forms.ToolStrip = TryCast(ctrl, Windows.Forms.ToolStrip)
                    If Not (tool Is Nothing) Then
                        tool.Items(0).Enabled = False
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub pdEndPrint(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not (ppDialog Is Nothing) Then
            Dim ctrl As Control
            For Each ctrl In ppDialog.Controls
                If TypeOf (ctrl) Is Windows.Forms.ToolStrip Then
                    Dim tool As Windows.Forms.ToolStrip = TryCast(ctrl, Windows.Forms.ToolStrip)
                    If Not (tool Is Nothing) Then
                        tool.Items(0).Enabled = True
                    End If
                End If
            Next
        End If
        ' Because the flag is raised after every pass, a later QueryPageSettings cancels its page
        ' unless the flag is cleared first. Print_Init clears it when PrintInitialize is set, and
        ' GetPrintSettings clears it for a new job.
        cancelPrintFlg = True

    End Sub

    Private Sub QueryPageSettings(ByVal sender As Object, ByVal e As Drawing.Printing.QueryPageSettingsEventArgs)

        Try
            ' DoEvents lets queued UI messages, such as the preview closing, be handled between
            ' pages.
            Application.DoEvents()
            ' On the first page of an initialized job, the section is reset to 0 (read) and the
            ' page counter to 0.
            If PrintInitialize Then
                printend_flg = 0
                _currentPage = 0
                Print_Init()
            End If


            ' A cancel request is used up by exactly one page: the flag is cleared and that page
            ' is cancelled.
            If cancelPrintFlg = True Then
                cancelPrintFlg = False
                e.Cancel = True
            End If

            ' Values 0 and 1 give landscape and 2 gives portrait; any other value leaves the
            ' page's orientation as it is.
            If direction_flg = 0 Then
                e.PageSettings.Landscape = True
            ElseIf direction_flg = 1 Then
                e.PageSettings.Landscape = True
            ElseIf direction_flg = 2 Then
                e.PageSettings.Landscape = False
            End If
            LandscapePaperOnMono(e.PageSettings)

        Catch ex As Exception
            ' A failure during page setup cancels the page and is shown to the user.
            e.Cancel = True
            MessageBox.Show(ex.Message, My.Resources.MSGBOX_TITLE_C, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Under Mono a page is sized from its paper alone, Landscape aside (the preview's image; the
    ''' printed sheet, which the whole job takes from DefaultPageSettings and CUPS turns once more
    ''' when it is marked landscape): there every page gets the landscape sheet as its paper.
    ''' </summary>
    Private Shared Sub LandscapePaperOnMono(ByVal settings As PageSettings)
        ' The Mono.Runtime type resolves only under Mono, so on .NET the settings are left
        ' untouched.
        If Type.GetType("Mono.Runtime") Is Nothing Then Return
        Dim paper As PaperSize = settings.PaperSize
        ' The longer side becomes the width. For example, A4 at 827 by 1169 hundredths of an inch
        ' becomes 1169 by 827 and is then marked as not landscape.
        settings.PaperSize = New PaperSize(paper.PaperName, Math.Max(paper.Width, paper.Height), Math.Min(paper.Width, paper.Height))
        settings.Landscape = False
    End Sub

    Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim wa, ha As Integer

        ' Mono's printer graphics place text in points but lines in the page unit (hundredths of an
        ' inch): drawing in points scaled to hundredths puts the text on its lines.
        If Type.GetType("Mono.Runtime") IsNot Nothing AndAlso Not CType(sender, PrintDocument).PrintController.IsPreview Then
            e.Graphics.PageUnit = GraphicsUnit.Point
            ' A scale of 0.72 turns hundredths of an inch into points, so 100 units become 72 pt,
            ' which is one inch.
            e.Graphics.Transform = New Drawing2D.Matrix(0.72F, 0, 0, 0.72F, 0, 0)
        End If
        PrintHeaderFooter(e, ha, wa)

        ' printend_flg selects the section: 0 is the read tables, 1 the write tables, 2 the
        ' connection page and 3 the end. CC-Link protocols print from the prepared command tables
        ' and fixed counts; others print from the profile's read and write pages.
        If (printend_flg = 0) Then
            If (_l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV1) _
            Or (_l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV2) Then
                GetPrintPage_CCLink(e, ha, wa, _rdCmdTble, My.Resources.PRINT_PROFILE_READ2, hash, _rdfixed)
            Else
                GetPrintPage_profileInfo(e, ha, wa, _l5adevicesheet.ProfileInfo.RdPage, My.Resources.PRINT_PROFILE_READ, hash)
            End If
        ElseIf (printend_flg = 1) Then
            If (_l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV1) _
            Or (_l5adevicesheet.ConnectionInfo.ModbusMaster.Protcols = ModbusMaster.OpennetworkProtcols.CCLinkV2) Then
                GetPrintPage_CCLink(e, ha, wa, _wrCmdTble, My.Resources.PRINT_PROFILE_WRITE2, hash, _wrfixed)
            Else
                GetPrintPage_profileInfo(e, ha, wa, _l5adevicesheet.ProfileInfo.WrPage, My.Resources.PRINT_PROFILE_WRITE, hash)
            End If

            ' If the write routine has moved the section on to 2 and the connection picture was
            ' not chosen, the section jumps straight to 3, so no connection page is printed.
            If (printend_flg = 2 And connection_flg = False) Then
                printend_flg = 3
            End If
        ElseIf (printend_flg = 2) Then
            GetPrintPage_Connection(e, ha, wa)
        End If

        ' Pages keep being requested until printend_flg reads 3, so the page routines must
        ' eventually move the section there.
        If printend_flg = 3 Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
        End If

    End Sub

End Class

' Base implements the IL5A_LAD add-in. It keeps the ladder tables and status that the host
' assigns, and it opens the ladder editor, the offline monitor and the debug monitor as MDI
' children of the host. Mnemonic conversion and compilation are handed to LadderConvert, and
' failures are reported through error lists and message boxes. The host must set Host, LadderData,
' LadderMonitorData and L5AStatus before it calls the Show methods. Each window carries
' L5AStatus.LadderState out when it opens and copies it back when it closes. The _isexecute and
' _ismonitorexecute flags, one shared _laddercommandhelps, and the ClosedLadder and ClosedMonitor
' events tell the host which windows are still open.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.RegisterAddress
Imports IL5A_Lad = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_LAD
Imports IL5A_MNG = jp.co.welbetor.[is].LL50A.L5A_MNG
Imports IL5A_Host = jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host

Imports System.Drawing.Printing
Imports System.ComponentModel

Partial Public Class Base
    Implements IL5A_LAD

#Region " メンバー変数"
    ''' <summary>
    ''' Dialog and tool-window references. _commandWindowForm is created when the editor opens and
    ''' cleared when it closes. _constValuesetForm is closed together with the editor.
    ''' </summary>
    Private _burnoutInfoForm As BurnOutInfoForm
    Private _retrievalDialog As RetrievalDialog
    Private _replacementDialog As ReplacementDialog
    Private _optionSetDialog As OptionSetDialog
    Private _constValuesetForm As ConstValueSetForm
    Private _commandInputDialog As CommandInputDialog
    Private _commandWindowForm As CommandWindowForm
    Private _programNameSetDialog As ProgramNameSetDialog
    ''' <summary>
    ''' Nothing means the editor is not open. ShowLadderForm creates the form and
    ''' LadderForm_FormClosed clears it, so a second ShowLadderForm call only activates the existing
    ''' window.
    ''' </summary>
    Private _ladderForm As LadderForm = Nothing
    ''' <summary>
    ''' One field serves both the offline monitor and the debug monitor. While either form is open,
    ''' a call to the other Show method only activates the form that already exists.
    ''' </summary>
    Private _ladderMonitorForm As LadderForm = Nothing
    Private _ladderPrintForm As LadderForm = Nothing
    Private tmpLadderForm As New LadderForm()

    ''' <summary>
    ''' Zero by default. When it equals Setting, closing the editor skips UpdateData.
    ''' LadderForm_FormClosing resets it to zero on every close attempt.
    ''' </summary>
    Private _programCheckAction As IL5A_Host.ProgramCheckForAction = 0


    Private _host As IL5A_Host                              ' ホストへの参照
    ''' <summary>
    ''' The editable program table. Its LadderCampasData is handed to the editor by reference, so
    ''' edits in the form land directly in this table.
    ''' </summary>
    Private _LadderData As L5A_DataLadder                   ' データテーブル
    ''' <summary>
    ''' The table shown by the monitor and debug forms. ShowLadderDebugForm also writes converted
    ''' mnemonic data into its LadderCampasData.
    ''' </summary>
    Private _LadderMonitorData As L5A_DataLadder            ' データテーブル
    ''' <summary>
    ''' Set to True before the editor is built and set back to False only in LadderForm_FormClosed.
    ''' </summary>
    Private _isexecute As Boolean                           ' 起動中だということを表すフラグ
    ''' <summary>
    ''' Set to True by ShowLadderMonitorForm and cleared when the monitor closes, or when opening
    ''' fails before the form becomes visible. ShowLadderDebugForm never sets it.
    ''' </summary>
    Private _ismonitorexecute As Boolean
    Private _issetconstvalueexecute As Boolean              'ConstValueSetForm起動中か。
    ''' <summary>
    ''' Its LadderState seeds the editor and the offline monitor, and the closing handlers write the
    ''' form's state back into it.
    ''' </summary>
    Private _l5AStatus As IL5A_Host.L5AStatus
    ''' <summary>
    ''' When this path is empty or Nothing, ShowLadderDebugForm skips the mnemonic file conversion
    ''' and opens the form on the current monitor table.
    ''' </summary>
    Private _rvsNimoniccPath As String                      ' ニモニック一文字づつの書かれたファイル
    Private _PrintLadderType As PrintLadderUnit
    Private _ladderSetting As LadderSettings
#End Region

#Region "<<Public メンバー変数>>"

#Region "公開変数:PasswordVerifyDialog"
    ''' <summary>(Change, Reference)NEPTUNEリソース情報の読込を行うオブジェクトを保持します.</summary>
    ''' <remarks></remarks>
    Dim _nept As IL5A_Host.NeptuneResource = Nothing
    ''' <summary>
    ''' ホストオブジェクトのリソースマネージャ情報を取得または設定します.
    ''' </summary>
    Public Property Nept() As NeptuneResource Implements IL5A_LAD.Nept
        Get
            Return (_nept)
        End Get
        Set(ByVal value As NeptuneResource)
            _nept = value
        End Set
    End Property
#End Region

#Region "公開変数:ConvertAlarmValue"
    Private _isCelsius As Boolean
    Public WriteOnly Property IsCelsius() As Boolean Implements IL5A_LAD.IsCelsius
        Set(ByVal value As Boolean)
            _isCelsius = value
        End Set
    End Property

    Private _isFahrenheit As Boolean
    Public Property IsFahrenheit() As Boolean Implements IL5A_LAD.IsFahrenheit
        Get
            Return _isFahrenheit
        End Get
        Set(ByVal value As Boolean)
            _isFahrenheit = value
        End Set
    End Property


    Dim _neptUT75A As IL5A_Host.NeptuneResource = Nothing
#End Region

#Region "公開変数:CompileNST81"
    Private _customLadderRegisters As String()
    Public Property CustomLadderRegisters() As String() Implements IL5A_LAD.CustomLadderRegisters
        Get
            Return _customLadderRegisters
        End Get
        Set(ByVal value As String())
            _customLadderRegisters = value
        End Set
    End Property
#End Region

#End Region

#Region "定数"
    ''' <summary>
    ''' 加算/乗算の最大行数（実際は9行だが、虚構行を挟んで17行）
    ''' </summary>
    ''' <remarks></remarks>
    Public Const PUSH_MAXCOUNT As Integer = 16

    ''' <summary>
    ''' 回路配線の最大行数（実際は7行だが、虚構行が入り15行）
    ''' </summary>
    ''' <remarks></remarks>
    Public Const CIRCUIT_MAXROWNUM As Integer = 15

#End Region

#Region "ヘルプファイル用クラス"
    Dim _laddercommandhelps As LadderCommandHelps
#End Region

#Region "アドイン IL5A_LAD 実装"

#Region "アドインからホストを操作するため"

    ''' <summary>
    ''' ShowLadderForm compares the program name with this value using Equals, so only an exact,
    ''' case-sensitive match runs the first-time dialogs.
    ''' </summary>
    Private INITIAL_NAME As String = "NO NAME"
#End Region
#End Region

    Public Const NORMAL_DATA As Integer = 0
    Public Const PRINT_DATA As Integer = 1

    ''' <summary>
    ''' The range is inclusive at both ends: 190 and 198 return True, while 189 and 199 return
    ''' False.
    ''' </summary>
    Public Shared Function IsCustomLadderCommand(ByVal CommandNo As Integer) As Boolean
        Return (((CommandNo >= 190) And (CommandNo <= 198)))
    End Function

#Region "シート名"


    ''' <summary>
    ''' Three sheet names in the order input, output, user, read from the resources when the
    ''' instance is constructed.
    ''' </summary>
    Dim sheetName() As String = New String() {My.Resources.Resources.LadderSheetInputName, _
                                            My.Resources.Resources.LadderSheetOutputName, _
                                            My.Resources.Resources.LadderSheetUserName _
                                            }
#End Region

#Region "ニモニックコマンド"
    ''' <summary>
    ''' Mnemonic keywords. CMD_COMENT includes a trailing space as part of its value.
    ''' </summary>
    Private Const CMD_INENDL As String = "INENDL"
    Private Const CMD_OUTENDL As String = "OUTENDL"
    Private Const CMD_USERSTART As String = "USER_START"
    Private Const CMD_COMENT As String = "NLL "
#End Region

#Region "Host"
    Public Property Host() As IL5A_Host Implements IL5A_LAD.Host
        Get
            Return (_host)
        End Get
        Set(ByVal value As IL5A_Host)
            _host = value
        End Set
    End Property
#End Region

#Region "IsExecute"
    Public ReadOnly Property IsExecute() As Boolean Implements IL5A_LAD.IsExecute
        Get
            Return (_isexecute)
        End Get
    End Property
#End Region
#Region "IsMonitorExecute"
    Public ReadOnly Property IsMonitorExecute() As Boolean Implements IL5A_LAD.IsMonitorExecute
        Get
            Return (_ismonitorexecute)
        End Get
    End Property
#End Region

#Region "IsSetConstValueExecute"
    Public ReadOnly Property IsSetConstValueExecute() As Boolean Implements IL5A_LAD.IsSetConstValueExecute
        Get
            Return (_issetconstvalueexecute)
        End Get
    End Property
#End Region

#Region "LadderData"
    Public Property LadderData() As L5A_DataLadder Implements IL5A_LAD.LadderData
        Get
            Return (_LadderData)
        End Get
        Set(ByVal value As L5A_DataLadder)
            _LadderData = value
        End Set
    End Property
#End Region
#Region "LadderMonitorData"
    Public Property LadderMonitorData() As L5A_DataLadder Implements IL5A_LAD.LadderMonitorData
        Get
            Return (_LadderMonitorData)
        End Get
        Set(ByVal value As L5A_DataLadder)
            _LadderMonitorData = value
        End Set
    End Property
#End Region
#Region "L5AStatus"
    Public Property L5AStatus() As IL5A_Host.L5AStatus Implements IL5A_LAD.L5AStatus
        Get
            Return (_l5AStatus)
        End Get
        Set(ByVal value As IL5A_Host.L5AStatus)
            _l5AStatus = value
        End Set
    End Property
#End Region
#Region "ニモニック"
    Public WriteOnly Property RvsNimoniccPath() As String Implements IL5A_LAD.RvsNimoniccPath
        Set(ByVal value As String)
            _rvsNimoniccPath = value
        End Set
    End Property
#End Region
#Region "NeptunePrint"
#Region "印刷イベント"
    ''' <summary>
    ''' Printing starts from the canvas data type unless it is changed later.
    ''' </summary>
    Dim PrintType As PrintingLadderType = PrintingLadderType.LadderCampasData


    Public WriteOnly Property PrintLadderType() As PrintLadderUnit Implements IL5A_LAD.PrintLadderType
        Set(ByVal value As PrintLadderUnit)
            _PrintLadderType = value
        End Set
    End Property

#End Region
#End Region

#Region "ラダー環境設定値"
    Public Property LadderSetting() As LadderSettings Implements IL5A_LAD.LadderSetting
        Get
            Return _ladderSetting
        End Get
        Set(ByVal value As LadderSettings)
            _ladderSetting = value
        End Set
    End Property
#End Region

#Region "ラダープログラムチェックの挙動"
    ''' <summary>
    ''' ラダープログラムチェック方式の挙動の設定
    ''' </summary>
    ''' <value></value>
    ''' <remarks></remarks>
    Public WriteOnly Property ProgramCheckAction() As IL5A_Host.ProgramCheckForAction Implements IL5A_LAD.ProgramCheckAction
        Set(ByVal value As IL5A_Host.ProgramCheckForAction)
            _programCheckAction = value
        End Set
    End Property
#End Region

#Region "CompVerVersion"
    ''' <summary>
    ''' IL5A_PFMでの、バージョン情報定義を元にコンパイルバージョン情報をunitに設定する
    ''' UT,GW,V面,SS,SB,FC,SSLOG
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Function GetCompVerDefine() As IList
        Dim _versions As New List(Of LadderTableVersion)
        With _versions
            '★ラダーOSバージョンを追加する場合は各機種毎に最高位のものを追加★

#Region "UT"
            .Add(New LadderTableVersion(DLLType.UT, "R1.04.01", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.UT, "R1.03.01", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.UT, "R1.02.03", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.UT, "R1.02.02", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.UT, "R1.02.01", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.UT, "R1.01.02", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.UT, "R1.01.01", "R0.00.12", False))
#End Region

#Region "GW"
            .Add(New LadderTableVersion(DLLType.GW, "R1.06.03", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.GW, "R1.06.01", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.GW, "Z1.68.07", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.GW, "R1.05.01", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.GW, "R1.03.01", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.GW, "R1.02.02", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.GW, "R1.02.01", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.GW, "R1.01.01", "R0.00.12", False))
#End Region

#Region "V面"
            .Add(New LadderTableVersion(DLLType.VL, "R1.03.01", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.VL, "R1.01.03", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.VL, "R1.01.02", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.VL, "R1.01.01", "R0.00.12", False))
#End Region

#Region "SS"
            .Add(New LadderTableVersion(DLLType.SS, "R1.03.09", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.SS, "R1.03.01", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.SS, "R1.01.04", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.SS, "R1.01.03", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.SS, "R1.01.02", "R0.00.12", False))
#End Region

#Region "FC"
            .Add(New LadderTableVersion(DLLType.FC, "R1.02.05", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.FC, "R1.02.01", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.FC, "R1.01.03", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.FC, "R1.01.02", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.FC, "R1.01.01", "R0.00.12", False))
#End Region

#Region "SSLOG"
            'SSLOG用
            .Add(New LadderTableVersion(DLLType.SSLOG, "R1.02.01", "R0.00.13", True))
            ' The two SSLOG entries are the only ones with the second version R0.00.13 and the
            ' flag True; every other entry uses R0.00.12 and False.
            .Add(New LadderTableVersion(DLLType.SSLOG, "R1.01.01", "R0.00.13", True))
#End Region

#Region "NFLog10"
            ' The AV800 entries sit in the same region as NFLog10 but carry their own DLLType.
            .Add(New LadderTableVersion(DLLType.AV800, "R1.02.01", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.AV800, "R1.01.01", "R0.00.12", False))
            .Add(New LadderTableVersion(DLLType.NFLog10, "R1.01.01", "R0.00.12", False))
#End Region

        End With
        Return _versions
    End Function
#End Region

#Region "ShowLadderForm プログラムエディタを表示する."
    ''' <summary>
    ''' When the program is still unnamed, this method first runs a confirmation step that depends
    ''' on the model series. It then creates and docks the editor and the command helper together,
    ''' or only activates the editor if it is already open. _LadderData must be set before the call.
    ''' </summary>
    Public Sub ShowLadderForm() Implements IL5A_LAD.ShowLadderForm

        ' プログラム名が未設定の場合
        If (_LadderData.ProgramName.Equals(INITIAL_NAME)) Then
            Dim displayPara As String = String.Empty
            Dim displayPos As String = String.Empty
            Dim PNONO As Integer = 0

            ' The series comes from the model and SYS_TYPE1. UT, SS and SSLOG get the control-mode
            ' confirmation; every other series only gets the program-name dialog.
            Select Case (IL5A_Host.ModelDLLReference.GetSeriesByModel(L5A_DataSystem.GetModel, L5A_DataSystem.GetSYS_TYPE1))

                Case IL5A_Host.DLLType.UT, IL5A_Host.DLLType.SS, IL5A_Host.DLLType.SSLOG

                    ' 制御モードを取得する
                    Host.PAR_GetParameterNoByName("PNO_CTLMD", PNONO, _l5a_dataSystem.PARA_VER, IL5A_Host.DLLType.Unknown)
                    ' An empty display name for the control mode ends the method silently, and the
                    ' editor is not opened.
                    Host.PAR_GetSelectionName(PNONO, _l5a_dataSystem.CTLMD, displayPara, displayPos, _l5a_dataSystem.PARA_VER, False, IL5A_Host.DLLType.Unknown)
                    If String.IsNullOrEmpty(displayPara) Then
                        Return
                    Else

                        ' The control mode value is shifted down by one (CTLMD 3 is passed as 2),
                        ' while the input type at 364 is passed unchanged.
                        displayPos = GetDispSelection(displayPos, (_l5a_dataSystem.CTLMD - 1), 0)

                    End If

                    Dim displayPara1 As String = String.Empty
                    Dim displayPos1 As String = String.Empty
                    ' Reset so that the input-type lookup starts from zero, just as the
                    ' control-mode lookup did.
                    PNONO = 0

                    ' 入力信号タイプを取得する
                    Host.PAR_GetParameterNoByName("PNO_SMP", PNONO, _l5a_dataSystem.PARA_VER, IL5A_Host.DLLType.Unknown)
                    ' As with the control mode, an empty display name for the input type aborts
                    ' the method without opening the editor.
                    Host.PAR_GetSelectionName(PNONO, _l5a_dataSystem.SMP, displayPara1, displayPos1, _l5a_dataSystem.PARA_VER, False, IL5A_Host.DLLType.Unknown)
                    If String.IsNullOrEmpty(displayPara1) Then
                        Return
                    Else

                        displayPos1 = GetDispSelection(displayPos1, _l5a_dataSystem.SMP, 0)

                    End If

                    '制御モードの有効な設定値を取得.
                    Dim str_Q_FixCTLMD As String = Replace(My.Resources.Resources.MSG_Q_FixCTLMD, "@CTLMD@", displayPara)
                    ' Four placeholders are filled in turn: the short and full control-mode texts,
                    ' then the short and full input-type texts. None of the placeholders is a
                    ' substring of another, so the order of replacement does not matter.
                    str_Q_FixCTLMD = Replace(str_Q_FixCTLMD, "@CTLMD_FULL@", displayPos)
                    str_Q_FixCTLMD = Replace(str_Q_FixCTLMD, "@SMP@", displayPara1)
                    str_Q_FixCTLMD = Replace(str_Q_FixCTLMD, "@SMP_FULL@", displayPos1)

                    ' Answering No opens the system data form and returns, leaving _isexecute
                    ' False and no editor open. Answering Yes continues to the naming dialogs.
                    If (NeptuneMsgBox(str_Q_FixCTLMD, MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.No) Then

                        ' 戻り値がNO（＝いいえ）の場合は、コンフィグファイル編集ダイアログを表示する
                        _host.ShowSystemdataForm(Host, Nothing)

                        Return

                    End If

                    ' These series get both the name dialog and the burnout dialog. Neither
                    ' dialog's result is checked here, so the editor opens after them in every
                    ' case.
                    ShowProgramNameSetDialog()
                    ShowBurnOutInfoForm()
                Case Else
                    ShowProgramNameSetDialog()
            End Select

        End If

        ' Set before the window is created, so IsExecute is already True while the form is being
        ' built and shown.
        _isexecute = True
        ' インスタンスが作成されていない場合
        If IsNothing(_ladderForm) Then

            ' ホストにラダーサブウインドウを追加する
            _host.AddSubWindow(IL5A_Host.TypeSubWindow.LadderTableEditor, Nothing, False)
            ' 制御パラメータをコマンド入力補助表示用TreeNodeに追加
            Dim ExpandNodes As New List(Of String)(My.Resources.Resources.DEFAULT_EXPAND_NODE.Split("|"c))
            ' The resource string is split on the '|' character; for example, "A|B" becomes the
            ' two nodes "A" and "B".
            _host.ExpandRegisterTree(ExpandNodes)
            'ラダーコマンド入力補助をオープンしておく
            _commandWindowForm = New CommandWindowForm()
            ' The command window gets its owner before RefleshLadderCommandNode runs and before it
            ' is docked into the host.
            _commandWindowForm.myOwner = Me
            Me.RefleshLadderCommandNode()

            ' DockパネルにBaseForm(コマンド入力補助)を追加
            Host.AddSubWindow(IL5A_Host.TypeSubWindow.CmdInput, _commandWindowForm, False)
            ' Dock表示させる
            _ladderForm = New LadderForm()
            ' The handlers are attached before Show, so every close goes through the handlers that
            ' write the state back and clear the references.
            AddHandler _ladderForm.FormClosing, AddressOf Me.LadderForm_FormClosing
            AddHandler _ladderForm.FormClosed, AddressOf Me.LadderForm_FormClosed
            _ladderForm.MdiParent = Host
            _ladderForm.HOST = Host
            _ladderForm.MyOwner = Me
            _ladderForm.FormType = LadderForm.ShowFormType.LadderProgramForm

            ' データテーブルの本体参照で表示するため、参照をフォームに渡す(03/03/03)
            _ladderForm.LadderCampasData = _LadderData.LadderCampasData
            ' (03/06/20)ラダーフォームの初期表示に必要なメンバをセットする
            _ladderForm.ParaVer = _l5a_dataSystem.PARA_VER
            ' This state is copied back into L5AStatus by LadderForm_FormClosing.
            _ladderForm.LadderState = _l5AStatus.LadderState

            'ヘルプファイル用
            _laddercommandhelps = New LadderCommandHelps
            ' Command help is loaded on every first open. The monitor uses the same field, so
            ' whichever window opens last replaces the instance.
            _laddercommandhelps.Load()

            _ladderForm.Show()
        Else

            ' サブウインドウをアクティブにする
            ' すでにShow()されている場合、Activate()してもフォーカスが移らないので、明示的にフォーカスを移動する
            _ladderForm.Activate()

        End If

    End Sub
    ''' <summary>
    ''' For any close reason other than the MDI parent closing, the data is saved through UpdateData
    ''' (compile and configuration checks off) unless the check action is Setting, and a failed save
    ''' cancels the close. After that the constant-setting window is asked to close; if it survives
    ''' undisposed, e.Cancel is assigned from its ValidationCancel.
    ''' </summary>
    Private Sub LadderForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        If e.CloseReason <> CloseReason.MdiFormClosing Then
            'ラダー定数設定中にラダーウインドウが閉じられた場合、ラダー定数設定ウインドウも閉じる

            If _programCheckAction <> IL5A_Host.ProgramCheckForAction.Setting Then

                If Not UpdateData(False, False) Then ' コンパイルもコンフィギュレーションのチェックも行わない
                    e.Cancel = True

                End If

            End If

            If Not _constValuesetForm Is Nothing Then
                _constValuesetForm.LadderClose = True
                _constValuesetForm.Close()
                If Not _constValuesetForm Is Nothing Then
                    If _constValuesetForm.IsDisposed = False Then
                        e.Cancel = _constValuesetForm.ValidationCancel
                        _constValuesetForm.LadderClose = False
                    End If
                End If
            End If
        End If

        ' Runs even when the close was cancelled, so a Setting action applies to one close attempt
        ' only.
        _programCheckAction = 0

        ' The editor state is written back on every close attempt, including cancelled ones and
        ' MDI parent shutdown.
        L5AStatus.LadderState = _ladderForm.LadderState
    End Sub
    ''' <summary>
    ''' Removes the editor and command-helper sub-windows from the host, clears the references and
    ''' the running flag, and reports the final ladder state through ClosedLadder.
    ''' </summary>
    Private Sub LadderForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)

        ' 通常ラダーエディタウイドウと、関連するコマンド入力補助画面のインスタンスを削除する
        _host.RemoveWindow(IL5A_Host.TypeSubWindow.LadderTableEditor)
        _host.RemoveWindow(IL5A_Host.TypeSubWindow.CmdInput)
        _commandWindowForm = Nothing

        _ladderForm = Nothing
        _isexecute = False
        ' Released without any condition here, whereas closing the monitor keeps the help while
        ' the editor is still open.
        _laddercommandhelps = Nothing
        RaiseEvent ClosedLadder(_l5AStatus.LadderState)
    End Sub
#End Region

#Region "ShowMonitor プログラムエディタモニタを表示する."

    ''' <summary>
    ''' Only the offline monitor attaches this handler, so closing the debug monitor does not copy
    ''' its state back.
    ''' </summary>
    Private Sub LadderMoniter_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        L5AStatus.LadderState = _ladderMonitorForm.LadderState

    End Sub

    ''' <summary>
    ''' Shared by the offline monitor and the debug monitor. It raises ClosedMonitor first and then
    ''' ClosedLadder with the stored status.
    ''' </summary>
    Private Sub LadderMoniter_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        _ladderMonitorForm = Nothing
        'ヘルプ用 (the editor, when open, keeps using the same command help)
        If IsNothing(_ladderForm) Then _laddercommandhelps = Nothing
        _ismonitorexecute = False

        RaiseEvent ClosedMonitor(monitorStatus.ExecluteFromOpening)
        RaiseEvent ClosedLadder(_l5AStatus.LadderState)
    End Sub

    ''' <summary>
    ''' Returns silently when there is no monitor table or no compiled data. Otherwise it builds the
    ''' offline monitor from the monitor table and the given parameter version, or activates the one
    ''' already open. Any exception is caught and shown in a message box.
    ''' </summary>
    Public Sub ShowLadderMonitorForm(ByVal monitorParaVer As String) Implements IL5A_LAD.ShowLadderMonitorForm
        Try
            If IsNothing(LadderMonitorData) Then
                Return
            End If
            If IsNothing(LadderMonitorData.CompileData) Then
                Return
            End If
            Dim paraVer As String
            paraVer = monitorParaVer

            ' Set before the form is built, so the Finally block sees True on success and does not
            ' raise ClosedMonitor.
            _ismonitorexecute = True

            ' インスタンスが作成されていない場合
            If IsNothing(_ladderMonitorForm) Then
                _ladderMonitorForm = New LadderForm()
                AddHandler _ladderMonitorForm.FormClosing, AddressOf Me.LadderMoniter_FormClosing
                AddHandler _ladderMonitorForm.FormClosed, AddressOf Me.LadderMoniter_FormClosed

                _ladderMonitorForm.MdiParent = Host
                _ladderMonitorForm.HOST = Host
                _ladderMonitorForm.MyOwner = Me

                ' データテーブルの本体参照で表示するため、参照をフォームに渡す(03/03/03)
                _ladderMonitorForm.FormType = LadderForm.ShowFormType.LadderMonitor
                _ladderMonitorForm.LadderCampasData = _LadderMonitorData.LadderCampasData
                _ladderMonitorForm.ProgramName = _LadderMonitorData.ProgramName
                _ladderMonitorForm.ParaVer = paraVer

                'ラダー環境設定値の反映
                _ladderMonitorForm.LadderSetting = _ladderSetting
                _ladderMonitorForm.LadderState = _l5AStatus.LadderState
                'ヘルプファイル用
                _laddercommandhelps = New LadderCommandHelps
                _laddercommandhelps.Load()

                ' ラダープログラムオフラインモニタエディタ表示
                _ladderMonitorForm.MonitorWindowOpen()
            Else
                ' サブウインドウをアクティブにする
                ' すでにShow()されている場合、Activate()してもフォーカスが移らないので、明示的にフォーカスを移動する
                _ladderMonitorForm.Activate()

            End If
        Catch ex As Exception
            ' If the exception came before the form was created or became visible, the handlers
            ' are detached and the form is disposed, so the next call builds a fresh form. A form
            ' that is already visible is kept, and the flag stays True.
            If IsNothing(_ladderMonitorForm) OrElse Not _ladderMonitorForm.Visible Then
                If Not IsNothing(_ladderMonitorForm) Then
                    RemoveHandler _ladderMonitorForm.FormClosing, AddressOf Me.LadderMoniter_FormClosing
                    RemoveHandler _ladderMonitorForm.FormClosed, AddressOf Me.LadderMoniter_FormClosed
                    _ladderMonitorForm.Dispose()
                    _ladderMonitorForm = Nothing
                End If
                _ismonitorexecute = False
            End If
            ' The exception message is shown in both cases: when the form is kept and when it is
            ' discarded.
            NeptuneMsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            ' ClosedMonitor is raised whenever the flag is False at the end. This includes a
            ' failed open, and an early return at 499 or 502 while no monitor was running.
            If Not (_ismonitorexecute) Then
                RaiseEvent ClosedMonitor(monitorStatus.ExecluteFromOpening)
            End If
        End Try
    End Sub
#End Region

#Region "ShowLadderDebugForm ラダープログラムデバッグ画面を表示する."
    ''' <summary>
    ''' With a mnemonic path set, the file is converted into the monitor table first, and a
    ''' non-empty result string is shown as an error that stops the method. The debug form then
    ''' reuses the monitor form field with its own form type.
    ''' </summary>
    Public Sub ShowLadderDebugForm() Implements IL5A_LAD.ShowLadderDebugForm
        If Not String.IsNullOrEmpty(_rvsNimoniccPath) Then
            Dim result As String
            Dim paraVer As String = String.Empty
            ' Without system data the parameter version stays empty for the conversion.
            If _l5AStatus.HasSystemdata Then
                paraVer = _l5a_dataSystem.PARA_VER

            End If
            Dim _convRvsNimonicc As New ConvertRvsNimonicc(IL5A_Host.DLLType.Unknown, paraVer)
            ' Requires LadderMonitorData to be set. The converted data is written into its
            ' LadderCampasData, which the form then displays.
            result = _convRvsNimonicc.GetLadderData(_rvsNimoniccPath, _LadderMonitorData.LadderCampasData)
            If Not result.Equals(String.Empty) Then
                NeptuneMsgBox(result, MsgBoxStyle.Critical)
                Return
            End If
        End If

        ' インスタンスが作成されていない場合
        If IsNothing(_ladderMonitorForm) Then
            _ladderMonitorForm = New LadderForm()
            ' Only FormClosed is attached, so closing this form clears the monitor field and
            ' raises ClosedMonitor and ClosedLadder without copying the state back.
            AddHandler _ladderMonitorForm.FormClosed, AddressOf Me.LadderMoniter_FormClosed

            _ladderMonitorForm.MdiParent = Host
            _ladderMonitorForm.HOST = Host
            _ladderMonitorForm.MyOwner = Me
            _ladderMonitorForm.FormType = LadderForm.ShowFormType.LadderDebugMonitor

            ' データテーブルの本体参照で表示するため、参照をフォームに渡す(03/03/03)
            _ladderMonitorForm.LadderCampasData = _LadderMonitorData.LadderCampasData
            ' Here PARA_VER is read directly, without the HasSystemdata check used at 564.
            _ladderMonitorForm.ParaVer = _l5a_dataSystem.PARA_VER
            _ladderMonitorForm.NimoniccTextPath = _rvsNimoniccPath
            ' ラダーエディタステート生成
            ' 空データ状態だったら、ステートは全てFALSEを渡す
            _ladderMonitorForm.LadderState = New jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_LAD.LadderStatus()

            _ladderMonitorForm.Show()

        Else

            ' サブウインドウをアクティブにする
            ' すでにShow()されている場合、Activate()してもフォーカスが移らないので、明示的にフォーカスを移動する
            _ladderMonitorForm.Activate()

        End If

    End Sub
#End Region

#Region "ニモニックコンバート処理"
    ''' <summary>
    ''' Delegates to LadderConvert.ConvNimonicc, passing Me, and returns its success. On failure the
    ''' error list is shown when either isDebug or isShowErrList is True. The completion message is
    ''' shown only in debug mode.
    ''' </summary>
    Public Function ConvNimoniccData(ByRef nimoniccData() As String, _
                                     ByVal LadderCampasdata() As LadderClass, _
                                     ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String, _
                                     ByVal isDebug As Boolean, ByVal isShowErrList As Boolean) As Boolean Implements IL5A_LAD.ConvNimoniccData

        Dim nimonicc_ERROR_DATA() As Nimonicc_ERROR_DATA = Nothing

        'ニモニックコンバート
        If LadderConvert.ConvNimonicc(nimoniccData, nimonicc_ERROR_DATA, LadderCampasdata, dllType, paraVer, Me) = False Then
            If (isDebug = True) Or (isShowErrList = True) Then
                ShowErrListNimonicc(nimonicc_ERROR_DATA)
            End If
            Return False
        End If

        If (isDebug = True) Then
            NeptuneMsgBox(My.Resources.Resources.MSG_I_EndNimonicc, MsgBoxStyle.Information)
        End If

        Return True
    End Function
#End Region

#Region "コンパイル処理"
    ''' <summary>
    ''' Delegates to LadderConvert.ConvCompile with the host and the step limit. Unlike
    ''' ConvNimoniccData, the error list here depends on isShowErrList alone: with isDebug True and
    ''' isShowErrList False, a failed compile shows no list.
    ''' </summary>
    Public Function ConvCompileData(ByRef compileData() As Byte, ByVal ConvFilePath As String, ByVal ResultFilePath As String, _
                                    ByVal dllType As IL5A_Host.DLLType, ByVal paraVer As String, ByVal isDebug As Boolean, ByVal isShowErrList As Boolean, ByVal CompileMaxStep As Integer) As Boolean Implements IL5A_LAD.ConvCompileData
        Dim comp_ERROR_DATA() As COMP_ERROR_DATA = Nothing

        'コンパイル
        If LadderConvert.ConvCompile(compileData, comp_ERROR_DATA, ConvFilePath, ResultFilePath, dllType, paraVer, isDebug, Me.Host, CompileMaxStep) = False Then
            If (isShowErrList = True) Then
                ShowErrListCompile(comp_ERROR_DATA)
            End If
            Return False
        End If

        If isDebug Then
            NeptuneMsgBox(My.Resources.Resources.MSG_I_EndCompile, MsgBoxStyle.Information)
        End If

        Return True
    End Function
#End Region

#Region " ラダー印刷項目 "

#Region " Common "

#Region "変数宣言を行う"
    ''' <summary>印字するシートの最大番号。0はじまりなので、印字する枚数より1少ない。</summary>
    Private printPage As Integer = 0
    Private printedCampasRowCount As Integer = 0
    Private printedLadderRowCount As Integer = 0
    Private printedHeight As Single = 0.0F
    Private printSheetPageNo As Integer = 0
    Private LadderBitMap As Bitmap = Nothing
#End Region


#Region " 変数最大値定数 "
    ''' <summary>ラダーヘッダーの高さ</summary>
    Private Const LADDER_HEDDER_HEIGHT As Integer = 30 'ﾗﾀﾞｰﾍｯﾀﾞｰの高さ
#End Region

#Region " フォント関連 "

    ''' <summary>見出し部分で使用するブラシ</summary>
    Private HedderBrush As Brush = Brushes.Black
    ''' <summary>データ部分で１行に使用する高さ</summary>
    Private Const LineHeight As Integer = 20
    ''' <summary>
    ''' 40 is twice LineHeight, so this leaves two data lines of space.
    ''' </summary>
    Private Const NextPrintBlank As Integer = 40

    'ヘッダーとデータに使用するフォント
    ''' <summary>見出し部分のフォントの大きさ</summary>
    Const HEADER_FONT_SIZE As Integer = 10
    ''' <summary>データ部分のフォントの大きさ</summary>
    Const DATA_AREA_FONT_SIZE As Integer = 10

    ''' <summary>見出し部分のフォント</summary>
    Private Font_Header As Font
    ''' <summary>データ部分のフォント</summary>
    Private Font_DataArea As Font
#End Region

#Region "文字列の配置"
    ''' <summary>左から描画するためのフォーマット</summary>
    Private LeftAlign As New StringFormat(StringFormatFlags.NoClip)
    ''' <summary>右から描画するためのフォーマット</summary>
    Private RightAlign As New StringFormat(LeftAlign)
#End Region


#Region " 新規インナークラス"
    ''' <summary>最後の列の幅を決定するためのループ回避用フラグ</summary>
    Private blnLoopflg As Boolean = False

#End Region

#End Region


#End Region

#Region "現在のフォームのインスタンスを渡す."

#Region " ClosedLadder "
    ''' <summary>
    ''' Raised from both FormClosed handlers with the current LadderState.
    ''' </summary>
    Public Event ClosedLadder As IL5A_LAD.ClosedLadderEventHandler Implements IL5A_LAD.ClosedLadder
#End Region

    ''' <summary>
    ''' System data whose PARA_VER, CTLMD and SMP feed the confirmation dialogs and the forms. Its
    ''' PARA_VER is read without a check in ShowLadderForm and ShowLadderDebugForm.
    ''' </summary>
    Private _l5a_dataSystem As IL5A_Host.L5A_DataSystem

#Region " ClosedMonitor "
    ''' <summary>
    ''' Raised when the monitor or debug form closes, and when ShowLadderMonitorForm ends without a
    ''' running monitor.
    ''' </summary>
    Public Event ClosedMonitor As IL5A_LAD.ClosedMonitorEventHandler Implements IL5A_LAD.ClosedMonitor
#End Region

#Region " CommRequest "
    Public Event CommRequest As IL5A_LAD.CommRequestEventHandler Implements IL5A_LAD.CommRequest
#End Region

#End Region
End Class

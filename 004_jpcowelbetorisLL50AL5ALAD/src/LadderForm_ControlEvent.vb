' Implements the window-level events and the settable properties of a ladder form that runs either
' as a program editor or as a monitor, chosen by FormType. The owner assigns FormType, then
' LadderState, then shows the form. Load builds the grid for the chosen type and opens the
' remembered sheet. Activated and Deactivate show or hide that type's tool strip, helper windows
' and help window. Closing, closed and key events tidy up per type and keep the host's saved
' properties current.
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

Partial Public Class LadderForm
    Inherits System.Windows.Forms.Form

#Region "Declare"
    Private _editFlag As Boolean = True

    ''' <summary>
    ''' Focused grid column and row start at -1, outside any valid grid index, so no cell counts as
    ''' focused until one is set.
    ''' </summary>
    Private _forcusColumn As Integer = -1
    Private _forcusRow As Integer = -1

    ''' <summary>
    ''' True only while a monitor form is the active window; Activated sets it and Deactivate clears
    ''' it.
    ''' </summary>
    Private _ActivateMonitor As Boolean = False

#Region "メニュー変更プロパティ"
    ''' <summary>
    ''' Becomes True once FormType has been assigned and is never reset here.
    ''' </summary>
    Private _typeSetFlag As Boolean = False
#End Region
#End Region

    Public Sub New()
        InitializeComponent()
        MenuStrip.Visible = False
        SetGridLadderPropaty()
        ' The grid properties are set before the folder information exists, so
        ' SetGridLadderPropaty cannot depend on folderInfo.
        folderInfo = New IL5A_Host.FolderInfo()
    End Sub

#Region "Forms"

    Private Sub LadderForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If FormType = ShowFormType.LadderProgramForm Then

            If Me.CommandPaletteToolStripMenuItem.Checked Then
                LadderProgramForm_ToolStrip.Visible = True
            End If
            '表示項目
            If Me.CommandWindowToolStripMenuItem.Checked Then
                ' Helper windows are shown again only if the matching menu item is checked, so a
                ' window the user turned off stays hidden when the editor regains focus.
                _host.VisibleWindow(IL5A_Host.TypeSubWindow.CmdInput) = True
            End If
            If _host.GetRegisterMenuChecked Then
                _host.VisibleWindow(IL5A_Host.TypeSubWindow.SearchWin) = True
            End If
        ElseIf FormType = ShowFormType.LadderMonitor Then
            If Me.BodyOperationToolStripMenuItem.Checked Then
                LadderMonitor_ToolStrip.Visible = True
            End If
            '表示項目
            _host.VisibleWindow(IL5A_Host.TypeSubWindow.SearchWin) = False
            _ActivateMonitor = True
        End If

        HOST.HelpWindowState(FormWindowState.Normal)
    End Sub

    Private Sub LadderForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate

        If FormType = ShowFormType.LadderProgramForm Then
            LadderProgramForm_ToolStrip.Visible = False
            _host.VisibleWindow(IL5A_Host.TypeSubWindow.CmdInput) = False

        ElseIf FormType = ShowFormType.LadderMonitor Then
            LadderMonitor_ToolStrip.Visible = False
            _ActivateMonitor = False

            ' The monitor tells its owner it lost focus by sending a host request through
            ' substanceOwner, so MyOwner must have been assigned before the form can be
            ' deactivated.
            Dim mrs As New IL5A_Host.uCommRequest()
            mrs.SourceId = HOST.SUBJECTID_LADDER
            mrs.SourceId_Kbn = HOST.SUBJECTID_KBN_EXTERNAL
            mrs.FuncCode = HOST.FUNCCODE_HANDLE_DEACTIVATED
            substanceOwner.CommRequested(mrs)

        End If

        ' Pairs with the Normal state in Activated: the help window is minimized whenever this
        ' form loses focus.
        HOST.HelpWindowState(FormWindowState.Minimized)
    End Sub

    ''' <summary>
    ''' Set once in Shown and never cleared, so it tells whether the form has been displayed at
    ''' least once.
    ''' </summary>
    Private _IsShowned As Boolean = False

    Private Sub LadderForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If FormType = ShowFormType.LadderProgramForm Then
            ' Key preview is switched on only after the form is shown, and only for the editor, so
            ' the Escape handling below applies just to the program form.
            KeyPreview = True
        End If
        _IsShowned = True
    End Sub

    Private Sub LadderForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closing the MDI parent is refused here, so a ladder child form does not close along with
        ' it.
        If e.CloseReason = CloseReason.MdiFormClosing Then
            e.Cancel = True
            Exit Sub
        End If

        If FormType = ShowFormType.LadderMonitor Then
            ' Only a monitor in stop mode asks for confirmation; answering No cancels the close
            ' and keeps the form open.
            If _LadderModeValue = ModeLadder.StopMode Then
                If _myOwner.NeptuneMsgBox(_host.ReplaceCRLF(My.Resources.MSG_Q_IsExitLadderMonitor), _
                                    MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.No Then
                    e.Cancel = True
                End If
            End If
            If Not IsNothing(LadderMonitor_StatusStrip) AndAlso Not IsNothing(LadderMonitor_StatusStrip.CommunicationInterval) Then
                ' The status strip's sampling interval is copied into the settings so that
                ' SaveProperty below stores it.
                _ladderSetting.LadderMonitor_SamplingInterval = LadderMonitor_StatusStrip.CommunicationInterval
            End If
        End If

        ' Properties are saved on every close attempt that reaches this line, even when the user
        ' cancelled the close above.
        _myOwner.Host.SaveProperty()
    End Sub

    Private Sub LadderForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If FormType = ShowFormType.LadderProgramForm Then
            LadderProgramForm_ToolStrip.Dispose()
            ' The command input window belongs to the editor, so it is removed from the host only
            ' when an editor closes.
            _host.RemoveWindow(IL5A_Host.TypeSubWindow.CmdInput)
        ElseIf FormType = ShowFormType.LadderMonitor Then
            LadderMonitor_ToolStrip.Dispose()
        End If
    End Sub

    Private Sub LadderForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        If FormType = ShowFormType.LadderProgramForm Then
            ' The Escape key's character code is 27, the same value as Keys.Escape, so the
            ' comparison matches only Escape.
            If Asc(e.KeyChar) = CInt(Keys.Escape) Then   ' EDIT_KEY_ESCAPE
                ' Escape puts the command palette back on entry 0 and restores the default cursor.
                SelectCmdPaletteNo(0)
                Me.Cursor = New Cursor(Cursors.Default.Handle)
            End If
        End If
    End Sub

    Private Sub LadderForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Select Case FormType
            Case ShowFormType.LadderProgramForm
                InitLadderProgramForm()
            ' A monitor needs no extra setup here; every type other than editor and monitor gets
            ' the debug setup.
            Case ShowFormType.LadderMonitor
            Case Else
                InitLadderDebug()
        End Select

        ' SelectSheetType comes from the LadderState setter, so LadderState must be assigned
        ' before the form loads for the right tab to open.
        TabLadder.SelectedIndex = SelectSheetType
        DrawRowNo()
    End Sub

#End Region

#Region "Form Property"

#End Region

#Region "プロパティ"

    Public WriteOnly Property MyOwner() As IL5A_LAD
        Set(ByVal value As IL5A_LAD)
            _myOwner = value
            ' Both owner fields hold the same object; Deactivate sends its requests through
            ' substanceOwner.
            substanceOwner = _myOwner
        End Set
    End Property

    Public Property HOST() As IL5A_Host
        Set(ByVal value As IL5A_Host)
            _host = value
        End Set
        Get
            Return _host
        End Get
    End Property

    Public Property FormType() As ShowFormType
        Set(ByVal value As ShowFormType)
            _formType = value
            _typeSetFlag = True
        End Set
        Get
            Return _formType
        End Get
    End Property


    Public Property LadderCampasData() As IL5A_LAD.LadderClass()
        Set(ByVal value As IL5A_LAD.LadderClass())
            _LadderCampasData = value
        End Set
        Get
            Return _LadderCampasData
        End Get
    End Property

    Public ReadOnly Property SelectSheet() As Base.sheetType
        Get
            Return SelectSheetType
        End Get
    End Property

    Public WriteOnly Property ParaVer() As String
        Set(ByVal value As String)
            _paraVer = value
        End Set
    End Property

    Public WriteOnly Property LadderSetting() As IL5A_LAD.LadderSettings
        Set(ByVal value As IL5A_LAD.LadderSettings)
            _ladderSetting = value
        End Set
    End Property

    Public Property LadderState() As IL5A_LAD.LadderStatus
        Set(ByVal value As IL5A_LAD.LadderStatus)
            _ladderState = value

            ' The setter branches on FormType, so FormType must be set first; the editor uses
            ' LadderOpenSheet, every other type uses MonitorOpenSheet and the monitor view
            ' options.
            If FormType = ShowFormType.LadderProgramForm Then   'CT_Offline_LADER
                SelectSheetType = _ladderState.LadderOpenSheet
            Else
                SelectSheetType = _ladderState.MonitorOpenSheet
                DetailDisplayToolStripMenuItem.Checked = _ladderState.IsMonitorShowDetail
                ' The hex and decimal menu items are always set as opposites, so exactly one of
                ' them is checked.
                FormatHexToolStripMenuItem.Checked = _ladderState.IsMonitorFormatHex
                FormatDecimalToolStripMenuItem.Checked = Not _ladderState.IsMonitorFormatHex
            End If

        End Set
        Get
            Return _ladderState
        End Get
    End Property

    Public WriteOnly Property NimoniccTextPath() As String
        Set(ByVal value As String)
            _nimoniccTextPath = value
        End Set
    End Property

    Dim _ProgramName As String = String.Empty
    Public WriteOnly Property ProgramName() As String
        Set(ByVal value As String)
            _ProgramName = value
        End Set
    End Property
    ''' <summary>
    ''' Each of these properties returns the form's own completion collection, so changes a caller
    ''' makes affect the lists this form uses.
    ''' </summary>
    Public ReadOnly Property LDRegListName() As AutoCompleteStringCollection
        Get
            Return LDRegList
        End Get
    End Property
    Public ReadOnly Property STRegListName() As AutoCompleteStringCollection
        Get
            Return STRegList
        End Get
    End Property
    Public ReadOnly Property APPRegInputListName() As AutoCompleteStringCollection
        Get
            Return APPRegInputList
        End Get
    End Property
    Public ReadOnly Property APPRegOutputListName() As AutoCompleteStringCollection
        Get
            Return APPRegOutputList
        End Get
    End Property
    Public ReadOnly Property TimeClockRegListName() As AutoCompleteStringCollection
        Get
            Return TimeClockRegList
        End Get
    End Property
    Public ReadOnly Property TIMBitRegListName() As AutoCompleteStringCollection
        Get
            Return TIMBitRegList
        End Get
    End Property
    Public ReadOnly Property CNTBitRegListName() As AutoCompleteStringCollection
        Get
            Return CNTBitRegList
        End Get
    End Property
    Public ReadOnly Property TIMBit_BKRegListName() As AutoCompleteStringCollection
        Get
            Return TIMBit_BKRegList
        End Get
    End Property
    Public ReadOnly Property CNTBit_BKRegListName() As AutoCompleteStringCollection
        Get
            Return CNTBit_BKRegList
        End Get
    End Property

#End Region

End Class

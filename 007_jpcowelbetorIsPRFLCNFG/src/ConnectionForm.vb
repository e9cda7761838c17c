''' <summary>
''' Connection settings of a profile: protocol, the master unit (model, control mode) and the
''' slave units (model, address, control mode), CC-Link occupation and multiplier. The grids are
''' laid out and read by Module_ConnectionForm.
''' </summary>
Public Class ConnectionForm

    ''' <summary>
    ''' Holds what the grids show. OK replaces it with a checked clone, so Cancel or a failed check
    ''' leaves it unchanged. Load creates an empty one when none was set.
    ''' </summary>
    Private _connectionInfo As ConnectionInfo
    ''' <summary>
    ''' Only HasProfiledata is read here, to lock the protocol. It is also passed on to the grid
    ''' setup.
    ''' </summary>
    Private _profileStatus As PRFStatus
    ''' <summary>
    ''' Zero-based index into the occupation list "1".."4": 0 means "1". OK stores SelectedIndex,
    ''' and Load clamps any value above 3 to the last item.
    ''' </summary>
    Private _ccLinkOccupation As Byte
    ''' <summary>
    ''' OK stores the list index plus one (1..4 for "1", "2", "4", "8") for CC-Link V2, and 0 for
    ''' the other protocols. Load maps both 0 and 1 to the first item.
    ''' </summary>
    Private _ccLinkBairitu As Byte
    ''' <summary>
    ''' When True, the master's control mode is shown as its pattern or program variant, if the
    ''' model offers one. OK sets it from the chosen master mode.
    ''' </summary>
    Private _patternExist As Boolean

    ''' <summary>
    ''' The form does no communication itself. It only tells the handler which upload was asked for,
    ''' and the uploaded data is shown later through ConnectionForm_Upload.
    ''' </summary>
    Public Event UploadConnectionInfo(ByVal DialogType As CommunicationDialog.CommunicationDialogType)

    ''' <summary>
    ''' The order of this array is the order of the protocol list, so list index i always means
    ''' Protocols(i). Load and SelectedProtocol both rely on that.
    ''' </summary>
    Private Shared ReadOnly Protocols() As ModbusMaster.OpennetworkProtcols = {
        ModbusMaster.OpennetworkProtcols.PROFIBUS_DP, ModbusMaster.OpennetworkProtcols.DeviceNet,
        ModbusMaster.OpennetworkProtcols.CCLinkV1, ModbusMaster.OpennetworkProtcols.CCLinkV2}

    Public Property ConnectionInfo As ConnectionInfo
        Get
            Return _connectionInfo
        End Get
        Set(ByVal value As ConnectionInfo)
            _connectionInfo = value
        End Set
    End Property

    Public Property ProfileStatus As PRFStatus
        Get
            Return _profileStatus
        End Get
        Set(ByVal value As PRFStatus)
            _profileStatus = value
        End Set
    End Property

    Public Property CCLinkOccupation As Byte
        Get
            Return _ccLinkOccupation
        End Get
        Set(ByVal value As Byte)
            _ccLinkOccupation = value
        End Set
    End Property

    Public Property CCLinkBairitu As Byte
        Get
            Return _ccLinkBairitu
        End Get
        Set(ByVal value As Byte)
            _ccLinkBairitu = value
        End Set
    End Property

    Public Property PatternExist As Boolean
        Get
            Return _patternExist
        End Get
        Set(ByVal value As Boolean)
            _patternExist = value
        End Set
    End Property

    Private Sub ConnectionForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Both objects are read right below and in the grid code, so they must not be Nothing.
        If IsNothing(_connectionInfo) Then _connectionInfo = New ConnectionInfo()
        If IsNothing(_profileStatus) Then _profileStatus = New PRFStatus()

        ComboBoxProtocol.Items.Clear()
        For Each p As ModbusMaster.OpennetworkProtcols In Protocols
            ComboBoxProtocol.Items.Add(ModbusMaster.GetProtcolName(p))
        Next
        ' A protocol that is not in the array gives -1, and the list then falls back to the first
        ' entry, PROFIBUS_DP.
        Dim idx As Integer = Array.IndexOf(Protocols, _connectionInfo.ModbusMaster.Protcols)
        ' This raises SelectedIndexChanged. The form is not yet visible, so that handler only
        ' enables the CC-Link lists and leaves the connection info alone.
        ComboBoxProtocol.SelectedIndex = If(idx < 0, 0, idx)
        ' The protocol of an existing profile stays as it is.
        ComboBoxProtocol.Enabled = Not _profileStatus.HasProfiledata

        ComboBoxOccupation.Items.Clear()
        For i As Integer = 1 To 4
            ComboBoxOccupation.Items.Add(i.ToString())
        Next
        ' Example: a stored 2 selects the third item, "3". Stored values 3 and above all select
        ' "4".
        ComboBoxOccupation.SelectedIndex = Math.Min(CInt(_ccLinkOccupation), 3)
        ComboBoxBairitu.Items.Clear()
        For Each s As String In {"1", "2", "4", "8"}
            ComboBoxBairitu.Items.Add(s)
        Next
        ' Example: a stored 3 gives index 2, which is "4". Both 0 and 1 give index 0, which is
        ' "1".
        ComboBoxBairitu.SelectedIndex = Math.Max(CInt(_ccLinkBairitu) - 1, 0)

        ' The master grid is filled first, then the slave grid. Both use the protocol already
        ' selected above.
        ShowConnectionInfo(True)
        ShowConnectionInfo(False)
    End Sub

    Private ReadOnly Property SelectedProtocol As ModbusMaster.OpennetworkProtcols
        Get
            ' Max guards against -1 when nothing is selected, which would otherwise index outside
            ' the array.
            Return Protocols(Math.Max(ComboBoxProtocol.SelectedIndex, 0))
        End Get
    End Property

    Private Sub ComboBoxProtocol_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxProtocol.SelectedIndexChanged
        ' Occupation applies to both CC-Link versions, but the multiplier applies only to V2.
        Dim isCCLink As Boolean = SelectedProtocol = ModbusMaster.OpennetworkProtcols.CCLinkV1 Or SelectedProtocol = ModbusMaster.OpennetworkProtcols.CCLinkV2
        ComboBoxOccupation.Enabled = isCCLink
        ComboBoxBairitu.Enabled = SelectedProtocol = ModbusMaster.OpennetworkProtcols.CCLinkV2
        ' Only a change made by the user after the form is shown rewrites the master. The master
        ' grid is rebuilt and the slave grid stays as it is.
        If Me.Visible Then
            ' The master's model list depends on the protocol.
            _connectionInfo.ModbusMaster.Protcols = SelectedProtocol
            ShowConnectionInfo(True)
        End If
    End Sub

    ''' <summary>Writes ConnectionInfo into the master grid (IsMaster) or the slave grid.</summary>
    Private Sub ShowConnectionInfo(ByVal IsMaster As Boolean)
        If IsMaster Then
            ' The grid layout is rebuilt on every call, so unsaved master edits are replaced by
            ' the values in _connectionInfo.
            DefaultDataGridViewSetting(DataGridViewMaster, _profileStatus, SelectedProtocol)
            DataGridViewDefaultSetting(DataGridViewMaster, DefaultGridType.ConnectionForm)
            Dim m As Connection = _connectionInfo.ModbusMaster.MasterInfo
            Dim models() As String = GetMasterModels(SelectedProtocol)
            ' If the stored model is not offered for this protocol, the first model of the list is
            ' used. This happens, for example, after the protocol is switched.
            Dim model As String = GetComboBoxItem(models, GetModelName(m.Model))
            If String.IsNullOrEmpty(model) Then model = models(0)
            DataGridViewMaster(ConnectType.Model, 0).Value = model
            ' The master is always unit 01; its address is shown as text only.
            DataGridViewMaster(ConnectType.Address, 0) = New DataGridViewTextBoxCell With {.Value = "01"}
            DataGridViewMaster(ConnectType.Address, 0).ReadOnly = True
            ' The control modes come from the model actually shown, not from m.Model, because the
            ' shown model may be the fallback.
            SetCtlmdCell(DataGridViewMaster, 0, ModelDataConvert(model), m.CTLMD, True)
            DataGridViewMaster(ConnectType.Wordorder, 0).Value = If(m.WordOrder = Connection.WordOrders.LH, My.Resources.WORDORDER_LH, My.Resources.WORDORDER_HL)
        Else
            DefaultDataGridViewSetting(DataGridViewSlave, _profileStatus, SelectedProtocol)
            DataGridViewDefaultSetting(DataGridViewSlave, DefaultGridType.ConnectionForm)
            ' There are always 31 slave rows, 0 to 30, so SlaveInfo needs at least 31 entries.
            For i As Integer = 0 To 30
                Dim s As Connection = _connectionInfo.ModbusSlave.SlaveInfo(i)
                DataGridViewSlave(ConnectType.Model, i).Value = GetModelName(s.Model)
                ' Example: address 5 is shown as "05". ADDRESS_NODATA is shown as the bar text.
                DataGridViewSlave(ConnectType.Address, i).Value = If(s.Address = Connection.ADDRESS_NODATA, My.Resources.Bar, Format(s.Address, "00"))
                SetCtlmdCell(DataGridViewSlave, i, s.Model, s.CTLMD, False)
                DataGridViewSlave(ConnectType.Wordorder, i).Value = If(s.WordOrder = Connection.WordOrders.LH, My.Resources.WORDORDER_LH, My.Resources.WORDORDER_HL)
            Next
        End If
    End Sub

    Private Sub SetCtlmdCell(ByVal dgv As DataGridView, ByVal row As Integer, ByVal model As Connection.Models, ByVal ctlmd As Connection.CTLMDs, ByVal IsMaster As Boolean)
        Dim items() As String = getCTLMDItem(model, IsMaster, SelectedProtocol)
        ' A new combo cell replaces the old one, so the choices of a previous model do not remain.
        dgv(ConnectType.Ctlmd, row) = DataGridComboBox_ItemSet(items)
        Dim text As String = items(0)
        ' The stored mode is turned into its display text. The wording differs for UT75A. None, or
        ' any unmatched value, keeps the first item.
        Select Case ctlmd
            Case Connection.CTLMDs.WithoutCAS
                text = If(model = Connection.Models.UT75A, My.Resources.CONTROLMODE_UT7_PID, My.Resources.CONTROLMODE_EXCEPT)
            Case Connection.CTLMDs.CAS
                text = If(model = Connection.Models.UT75A, My.Resources.CONTROLMODE_UT7_CAS, My.Resources.CONTROLMODE_CAS)
            Case Connection.CTLMDs.LP2
                text = My.Resources.CONTROLMODE_UT7_2LP
        End Select
        ' Only the master takes a pattern or program variant, and only when the model's list
        ' contains it.
        If IsMaster AndAlso _patternExist Then
            Dim ptn As String = text
            If text = My.Resources.CONTROLMODE_EXCEPT Then ptn = My.Resources.CONTROLMODE_EXCEPT_PTN
            If text = My.Resources.CONTROLMODE_CAS Then ptn = My.Resources.CONTROLMODE_CAS_PTN
            If text = My.Resources.Bar Then ptn = My.Resources.CONTROLMODE_BAR_PTN
            If text = My.Resources.CONTROLMODE_UT7_PID Then ptn = My.Resources.CONTROLMODE_UT7_PID_PRG
            If text = My.Resources.CONTROLMODE_UT7_CAS Then ptn = My.Resources.CONTROLMODE_UT7_CAS_PRG
            If text = My.Resources.CONTROLMODE_UT7_2LP Then ptn = My.Resources.CONTROLMODE_UT7_2LP_PRG
            If Array.IndexOf(items, ptn) >= 0 Then text = ptn
        End If
        ' This keeps the cell value within its own list, even when the mapped text is not offered.
        If Array.IndexOf(items, text) < 0 Then text = items(0)
        dgv(ConnectType.Ctlmd, row).Value = text
    End Sub

    ''' <summary>
    ''' The None model, and any value not listed below, gives MODEL_NONE.
    ''' </summary>
    Private Function GetModelName(ByVal model As Connection.Models) As String
        Select Case model
            Case Connection.Models.UT55A : Return My.Resources.MODEL_UT55A
            Case Connection.Models.UT52A : Return My.Resources.MODEL_UT52A
            Case Connection.Models.UT35A : Return My.Resources.MODEL_UT35A
            Case Connection.Models.UT32A : Return My.Resources.MODEL_UT32A
            Case Connection.Models.UP55A : Return My.Resources.MODEL_UP55A
            Case Connection.Models.UP35A : Return My.Resources.MODEL_UP35A
            Case Connection.Models.UP32A : Return My.Resources.MODEL_UP32A
            Case Connection.Models.UM33A : Return My.Resources.MODEL_UM33A
            Case Connection.Models.UT75A : Return My.Resources.MODEL_UT75A
            Case Connection.Models.UT32D : Return My.Resources.MODEL_UT32D
        End Select
        Return My.Resources.MODEL_NONE
    End Function

    ''' <summary>A new model gets the control modes it offers.</summary>
    Private Sub DataGridView_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridViewMaster.CellValueChanged, DataGridViewSlave.CellValueChanged
        ' Only a change in the model column reacts. Edits of other columns, and header rows, are
        ' ignored.
        If e.RowIndex < 0 OrElse e.ColumnIndex <> ConnectType.Model Then Return
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        Dim model As Connection.Models = ModelDataConvert(CStr(dgv(ConnectType.Model, e.RowIndex).Value))
        ' Passing None selects the first mode, or its pattern variant on the master while
        ' _patternExist is set.
        SetCtlmdCell(dgv, e.RowIndex, model, Connection.CTLMDs.None, dgv Is DataGridViewMaster)
    End Sub

    Private Sub DataGridView_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles DataGridViewMaster.CurrentCellDirtyStateChanged, DataGridViewSlave.CurrentCellDirtyStateChanged
        Dim dgv As DataGridView = DirectCast(sender, DataGridView)
        ' Committing right away makes a combo choice raise CellValueChanged at once, instead of
        ' only when the cell is left.
        If dgv.IsCurrentCellDirty Then dgv.CommitEdit(DataGridViewDataErrorContexts.Commit)
    End Sub

    Private Sub DataGridView_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs) Handles DataGridViewMaster.DataError, DataGridViewSlave.DataError
        ' Cell values that do not fit their column are ignored instead of raising an exception.
        e.ThrowException = False
    End Sub

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click
        ' Pending cell edits must be committed before ModbusData_Set reads the grids.
        DataGridViewMaster.EndEdit()
        DataGridViewSlave.EndEdit()
        ' The checks below work on a copy, so an early Return keeps the form open with
        ' _connectionInfo untouched.
        Dim info As ConnectionInfo = CType(_connectionInfo.Clone(), ConnectionInfo)
        info.ModbusMaster.Protcols = SelectedProtocol
        ModbusData_Set(DataGridViewMaster, info)
        ModbusData_Set(DataGridViewSlave, info)

        ' Any failed check returns here without closing the form.
        If Not CheckControlMode(info.ModbusMaster.MasterInfo) Then Return
        ' Slaves without an address are skipped. Example: two slaves both at address 3 give the
        ' "same address" message.
        Dim used As New List(Of Byte)
        For Each s As Connection In info.ModbusSlave.SlaveInfo
            If Not CheckModbusAddress(s) OrElse Not CheckControlMode(s) Then Return
            If s.Address <> Connection.ADDRESS_NODATA Then
                If used.Contains(s.Address) Then
                    Common.NeptuneMsgBox(My.Resources.MSG_E_ERR_CHECK_ADDRESS_SAME, MsgBoxStyle.Exclamation)
                    Return
                End If
                used.Add(s.Address)
            End If
        Next

        Dim masterCtlmd As String = CStr(DataGridViewMaster(ConnectType.Ctlmd, 0).Value)
        ' The pattern flag is True when the master's mode is one of the six pattern or program
        ' texts.
        Dim ptn As Boolean = {My.Resources.CONTROLMODE_EXCEPT_PTN, My.Resources.CONTROLMODE_CAS_PTN, My.Resources.CONTROLMODE_BAR_PTN,
                              My.Resources.CONTROLMODE_UT7_PID_PRG, My.Resources.CONTROLMODE_UT7_CAS_PRG, My.Resources.CONTROLMODE_UT7_2LP_PRG}.Contains(masterCtlmd)
        Dim occupation As Byte = CByte(Math.Max(ComboBoxOccupation.SelectedIndex, 0))
        ' Example: selecting "4" (index 2) gives 3. Protocols other than CC-Link V2 always give 0.
        Dim bairitu As Byte = If(SelectedProtocol = ModbusMaster.OpennetworkProtcols.CCLinkV2, CByte(ComboBoxBairitu.SelectedIndex + 1), CByte(0))
        If Not CheckPTN(info.ModbusMaster, ptn, occupation, bairitu) Then
            ' The message text depends on the master model: UT75A uses program wording and the
            ' other models use pattern wording.
            Common.NeptuneMsgBox(If(info.ModbusMaster.MasterInfo.Model = Connection.Models.UT75A, My.Resources.MSG_E_CCLINK_PRG, My.Resources.MSG_E_CCLINK_PTN), MsgBoxStyle.Exclamation)
            Return
        End If

        Dim slaves() As Connection = info.ModbusSlave.SlaveInfo
        ' Slaves are sorted only after all checks have passed, then stored back into the copy.
        ModbusSlaveSort(slaves)
        info.ModbusSlave.SlaveInfo = slaves

        ' The form's state changes only here, after every check has passed.
        _connectionInfo = info
        _patternExist = ptn
        _ccLinkOccupation = occupation
        _ccLinkBairitu = bairitu
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub ButtonUploadMaster_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonUploadMaster.Click
        RaiseEvent UploadConnectionInfo(CommunicationDialog.CommunicationDialogType.Upload_ModbusMaster)
    End Sub

    Private Sub ButtonUploadSlave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonUploadSlave.Click
        RaiseEvent UploadConnectionInfo(CommunicationDialog.CommunicationDialogType.Upload_ModbusSalve)
    End Sub

    ''' <summary>Shows an uploaded master (IsMaster) or slave list that MDIParent put in ConnectionInfo.</summary>
    Public Sub ConnectionForm_Upload(ByVal IsMaster As Boolean)
        ' An uploaded ConnectionInfo may come without a master. The protocol is then forced to the
        ' selected one, even when the uploaded master had another.
        If IsNothing(_connectionInfo.ModbusMaster) Then _connectionInfo.ModbusMaster = New ModbusMaster() With {.Protcols = SelectedProtocol}
        _connectionInfo.ModbusMaster.Protcols = SelectedProtocol
        ' Only the grid that was uploaded is redrawn.
        ShowConnectionInfo(IsMaster)
    End Sub
End Class

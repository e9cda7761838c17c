Imports FG_COMMLIB.ModbusCommon
Imports System.Net
Imports System.Windows.Forms
Imports System.Threading
Imports System.IO.Ports
Imports jp.co.welbetor.[is].PRFLCNFG.CommCondition

Partial Public Class CommunicationDialog
    Inherits System.Windows.Forms.Form

#Region " Property "
    ''' <summary>
    ''' Communication Condition
    ''' </summary>
    ''' <remarks></remarks>
    Public Property CommCondition() As CommCondition
        Get
            Return _commCondition
        End Get
        Set(ByVal value As CommCondition)
            _commCondition = value
        End Set
    End Property

    ''' <summary>
    ''' Host form.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property Host() As IMDIParent
        Get
            Return _host
        End Get
        Set(ByVal value As IMDIParent)
            _host = value
        End Set
    End Property

    ''' <summary>
    ''' Dialog type.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property DialogType() As CommunicationDialogType
        Get
            Return _dialogType
        End Get
        Set(ByVal value As CommunicationDialogType)
            _dialogType = value
        End Set
    End Property

    ''' <summary>
    ''' MSCode1
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Property MSCode1() As String
        Get
            Return _mscode1
        End Get
        Set(ByVal value As String)
            _mscode1 = value
        End Set
    End Property

    ''' <summary>
    ''' ModbusMaster Object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ModbusMaster() As ModbusMaster
        Get
            Return _modbusmaster
        End Get
    End Property

    ''' <summary>
    ''' ModbusSlave Object
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ModbusSlave() As ModbusSlave
        Get
            Return _modbusslave
        End Get
    End Property

    ''' <summary>
    ''' The waiting time of OpenNetworkBoard.
    ''' </summary>
    ''' <remarks></remarks>
    Public Property OpenNetworkBoardWaitLimit() As DateTime
        Get
            ' Disp_StatusBarText counts %TIME% down to this moment.
            Return _opennetworkboard_waitlimit
        End Get
        Set(ByVal value As DateTime)
            _opennetworkboard_waitlimit = value
        End Set
    End Property

    Public Property L5ADeviceSheet() As L5ADeviceSheet
        Get
            Return _l5ADeviceSheet
        End Get
        Set(ByVal value As L5ADeviceSheet)
            _l5ADeviceSheet = value
        End Set
    End Property

    Public Property PRFStatus() As PRFStatus
        Get
            Return _prfStatus
        End Get
        Set(ByVal value As PRFStatus)
            _prfStatus = value
        End Set
    End Property

#End Region

#Region " Function "

    ''' <summary>
    ''' Set the relation between Button and TextBox and ComboBox.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeSetting()

        ' Set the relation between RadioButton and GroupBox.
        RadioButtonFront.Tag = GroupBoxFront
        RadioButtonRS485.Tag = GroupBoxRS485
        RadioButtonEthernet.Tag = GroupBoxEthernet

        RadioButtonFront.Checked = True

        'RS485,Ethernet is disable.
        RadioButtonRS485.Enabled = False
        ' These buttons are also hidden, yet DispCommCondition can still check them when the
        ' stored protocol is RS485 or Ethernet. SetCommCondition then keeps that protocol.
        RadioButtonEthernet.Enabled = False

        '--- RR5 stand-by
        RadioButtonRS485.Visible = False
        GroupBoxRS485.Visible = False
        RadioButtonEthernet.Visible = False
        GroupBoxEthernet.Visible = False

        ' Fill available COM ports into combo boxes.
        InitializeSerialPort(ComboBoxFront_Serial)
        ' Errors are swallowed inside, so a combo may end up empty with no selected port.
        InitializeSerialPort(ComboBoxRS485_Serial)

        ' Fill the stop bit.
        For i As Integer = 1 To 2
            ComboBoxStop_Bit.Items.Add(i.ToString)
        Next

        ' Fill the paraty.
        ComboBoxParity.Items.Add(Parity.None.ToString.ToUpper)
        ComboBoxParity.Items.Add(Parity.Even.ToString.ToUpper)
        ComboBoxParity.Items.Add(Parity.Odd.ToString.ToUpper)

        ' Fill the baudrate.
        ComboBoxBoud_Rate.Items.Add("9600")
        ComboBoxBoud_Rate.Items.Add("19200")
        ComboBoxBoud_Rate.Items.Add("38400")

        ' Fill the address.
        For i As Integer = 1 To 99
            ' Items are strings, so DispCommCondition matches them through ToString. Only
            ' addresses from 1 to 99 can be selected.
            ComboBoxAddress.Items.Add(i.ToString)                   '' RS485 address
            ComboBoxSerialaddress.Items.Add(i.ToString)             '' Ethernet address
        Next

        ToolStripStatusLabelMSG.Text = ""
        ToolStripStatusLabelMSG.Margin = New Padding(5, 3, 0, 2)
        ' Make inactive Context Menu in textbox.
        TextBoxIP.ContextMenu = New ContextMenu()
        TextBoxDecimal.ContextMenu = New ContextMenu()
        TextBoxHex.ContextMenu = New ContextMenu()

        ' Disable the Execute Button.
        ButtonExec.Enabled = False

        ' The button text depends on DialogType, which must be set before this runs.
        ButtonExec.Text = GetExecbuttonResource(DialogType)

    End Sub

    ''' <summary>
    ''' Display the communication condition.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DispCommCondition()

        ' Used only to convert parity between the combo index and the .NET value.
        Dim sc As New SerialCondition()

        ' Set Serial
        ComboBoxFront_Serial.SelectedItem = CommCondition.Programa.SerialPortName
        ComboBoxRS485_Serial.SelectedItem = CommCondition.RS485.SerialPortName
        ComboBoxStop_Bit.SelectedItem = CommCondition.RS485.StopBits
        ' Selects by index, so the converter's result must follow the None, Even, Odd item order.
        ComboBoxParity.SelectedIndex = sc.ParityConvert_DotnetToNeptune(CommCondition.RS485.Parity)
        ' Baud rate items are strings, so the value is converted before matching.
        ComboBoxBoud_Rate.SelectedItem = CommCondition.RS485.BaudRate.ToString
        ComboBoxAddress.SelectedItem = CommCondition.RS485.Address.ToString

        ' Announce IP address.
        TextBoxIP.Text = CommCondition.Ethernet.IPAddress

        ' Announce Serial address.
        ComboBoxSerialaddress.SelectedItem = CommCondition.Ethernet.SerialAddress.ToString

        ' The port number is decimal.
        TextBoxDecimal.Text = CommCondition.Ethernet.Port.ToString

        ' The port number is hex(the place of deficient is completed "0").
        TextBoxHex.Text = Conversion.Hex(CommCondition.Ethernet.Port).PadLeft(4, "0"c)

        ' The port number is usually Decimal
        RadioButtonDec.Checked = True

        ' Select the protocol.
        Select Case CommCondition.Protcol
            Case Protcols.Programa
                RadioButtonFront.Checked = True
            Case Protcols.RS485
                RadioButtonRS485.Checked = True
            Case Protcols.Ethernet
                RadioButtonEthernet.Checked = True
            Case Else
                ' An unknown stored protocol falls back to the front port.
                RadioButtonFront.Checked = True
        End Select

    End Sub

    ''' <summary>
    ''' Set the communication condition.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetCommCondition()

        Dim sc As New SerialCondition()

        ' Set Serial
        If RadioButtonFront.Checked Then _commCondition.Protcol = Protcols.Programa
        ' If no button is checked, the stored protocol is left as it was.
        If RadioButtonRS485.Checked Then _commCondition.Protcol = Protcols.RS485
        If RadioButtonEthernet.Checked Then _commCondition.Protcol = Protcols.Ethernet
        _commCondition.Programa.SerialPortName = ComboBoxFront_Serial.Text
        With _commCondition.RS485
            .SerialPortName = ComboBoxRS485_Serial.Text
            .StopBits = ComboBoxStop_Bit.Text
            ' The parity index is the position in the combo, filled as None, Even, Odd. Reordering
            ' those items changes which parity is stored.
            .Parity = sc.ParityConvert_NeptuneToDotnet(ComboBoxParity.SelectedIndex)
            ' Integer.Parse throws on empty or non-numeric text, so the baud rate and address
            ' combos must hold a value before this runs.
            .BaudRate = Integer.Parse(ComboBoxBoud_Rate.Text)
            .Address = Integer.Parse(ComboBoxAddress.Text)
        End With

        ' Announce IP address.
        With _commCondition.Ethernet
            .IPAddress = TextBoxIP.Text

            ' get Port number, port number is not possible is nonpermissive set the number of sheet.
            Dim number As Integer = .Port
            If Integer.TryParse(TextBoxDecimal.Text, number) Then
                .Port = number
            End If

            ' Announce Serial address.
            .SerialAddress = Integer.Parse(ComboBoxSerialaddress.Text)

        End With

    End Sub

    ''' <summary>
    ''' Fill or updates the available serial ports into a combo box.
    ''' </summary>
    ''' <param name="ComboBox"></param>
    ''' <remarks></remarks>
    Private Sub InitializeSerialPort(ByVal ComboBox As ComboBox)

        Try
            ' Hold onto the current value (if any).
            Dim portName As String = ComboBox.Text

            'Get a list of serial port names.
            ComboBox.Items.Clear()
            ' Items are already cleared, so an exception here leaves the list empty or partly
            ' filled, and no selection is made.
            For Each s As String In My.Computer.Ports.SerialPortNames() ' "s" is COM1, COM2..
                ComboBox.Items.Add(s)
            Next

            ' Picks the first port by default. It becomes -1 when no port exists, because index 0
            ' on an empty list would throw.
            Dim SelectedIndex As Integer = 0

            ' If previously selected value still exists, then select it.
            If ComboBox.Items.Contains(portName) Then
                ' Setting Text to an existing item selects that item.
                ComboBox.Text = portName
            Else
                ' Select a port by default.
                If ComboBox.Items.Count <= 0 Then
                    SelectedIndex = -1
                End If

                ComboBox.SelectedIndex = SelectedIndex
            End If

        Catch ex As System.UnauthorizedAccessException
            ' The user does not have access to some security aspect of the serial ports.
            Exit Sub
        Catch ex As Exception
            ' Something unexpected failed.
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Set the Parameter Table.
    ''' </summary>
    ''' <param name="dRegList">Modbus register information list</param>
    ''' <remarks></remarks>
    Private Sub SetParameter(Optional ByVal dRegList As List(Of RegisterManager.DRegisterInfo) = Nothing)

        ' Make the Parameter.
        ReDim _param(42 - 1)

        For i As Integer = 0 To _param.Length - 1
            ' set the initial value.
            _param(i).Initialize()
        Next

        _param(0).KeyName = "PNO_SYS_MSTYPE"
        _param(0).Enabled = False
        _param(1).KeyName = "PNO_SYS_MODEL"
        _param(2).KeyName = "PNO_SYS_TYPE1"
        _param(2).Enabled = False
        _param(3).KeyName = "PNO_SYS_TYPE2"
        _param(3).Enabled = False
        _param(4).KeyName = "PNO_SYS_TYPE3"
        _param(4).Enabled = False
        _param(5).KeyName = "PNO_SYS_GUIDE"
        _param(5).Enabled = False
        _param(6).KeyName = "PNO_SYS_FIXED"
        _param(6).Enabled = False
        _param(7).KeyName = "PNO_SYS_OUTPUT1"
        _param(7).Enabled = False
        _param(8).KeyName = "PNO_SYS_OUTPUT2"
        _param(8).Enabled = False
        _param(9).KeyName = "PNO_SYS_RET"
        _param(9).Enabled = False
        _param(10).KeyName = "PNO_SYS_RSPDI"
        _param(10).Enabled = False
        _param(11).KeyName = "PNO_SYS_LPS"
        _param(11).Enabled = False
        _param(12).KeyName = "PNO_SYS_HBA"
        _param(12).Enabled = False
        _param(13).KeyName = "PNO_SYS_PWR"
        _param(13).Enabled = False
        _param(14).KeyName = "PNO_SYS_TREAT"
        _param(14).Enabled = False
        _param(15).KeyName = "PNO_SYS_CP"
        _param(15).Enabled = False
        _param(16).KeyName = "PNO_SYS_MDL"
        _param(16).Enabled = False
        _param(17).KeyName = "PNO_SYS_RSP"
        _param(17).Enabled = False
        _param(18).KeyName = "PNO_SYS_TOKU"
        _param(18).Enabled = False
        ' This entry is both hidden from the list and typed ETC.
        _param(18).ParaType = IMDIParent.ParameterType.ETC
        _param(19).KeyName = "PNO_SYS_E1"
        _param(19).Enabled = False
        _param(20).KeyName = "PNO_SYS_E2"
        _param(20).Enabled = False
        _param(21).KeyName = "PNO_SYS_E3"
        _param(21).Enabled = False
        _param(22).KeyName = "PNO_SYS_E4"
        _param(22).Enabled = False
        _param(23).KeyName = "PNO_MCU_VER"
        _param(23).ParaType = IMDIParent.ParameterType.ETC
        _param(24).KeyName = "PNO_DCU_VER"
        _param(24).ParaType = IMDIParent.ParameterType.ETC
        _param(25).KeyName = "PNO_ECU_VER_E1"
        _param(25).ParaType = IMDIParent.ParameterType.ETC
        _param(26).KeyName = "PNO_ECU_VER_E2"
        _param(26).ParaType = IMDIParent.ParameterType.ETC
        _param(27).KeyName = "PNO_ECU_VER_E3"
        _param(27).ParaType = IMDIParent.ParameterType.ETC
        _param(28).KeyName = "PNO_ECU_VER_E4"
        _param(28).ParaType = IMDIParent.ParameterType.ETC
        _param(29).KeyName = "PNO_PARA_VER"
        _param(29).ParaType = IMDIParent.ParameterType.ETC
        _param(30).KeyName = "PNO_SYS_HVER"
        _param(30).ParaType = IMDIParent.ParameterType.ETC
        _param(31).KeyName = "PNO_SYS_PROG"
        _param(31).Enabled = False
        _param(32).KeyName = "PNO_SERIAL_NO1"
        _param(32).Enabled = False
        _param(32).ParaType = IMDIParent.ParameterType.ETC
        _param(33).KeyName = "PNO_SERIAL_NO2"
        _param(33).Enabled = False
        _param(33).ParaType = IMDIParent.ParameterType.ETC
        _param(34).KeyName = "PNO_CTLMD"
        _param(35).KeyName = "PNO_SMP"
        _param(36).KeyName = "PNO_LADDER_SELECT"
        _param(37).KeyName = "PNO_COMWR"
        _param(37).Enabled = False
        _param(38).KeyName = "PNO_MODEUSB"
        _param(38).Enabled = False
        _param(39).KeyName = "PNO_LOAD"
        _param(40).KeyName = "PNO_LOAD_MAX"
        _param(41).KeyName = "PNO_PROF_WRITTING"
        _param(41).Enabled = False

        ' Set Parameter Data to MDIParent.
        Host.Set_TS_PARAMETER_TABLEs(_param, String.Empty, True, dRegList)

    End Sub

    ''' <summary>
    ''' Mark correction of port number.
    ''' </summary>
    ''' <param name="port"></param>
    ''' <returns>correction(true)/incorrect(false)</returns>
    ''' <remarks>502, or from 1024 to 65535</remarks>
    Private Function serialportcheck(ByVal Port As Integer) As Boolean
        Dim ret As Boolean = False
        ' VB's And binds tighter than Or, so this accepts 502 or any port from 1024 to 65535. For
        ' example, 502 and 1024 pass, while 1023 and 65536 fail.
        If Port = 502 Or 1024 <= Port And Port <= 65535 Then
            ret = True
        End If

        Return ret
    End Function

    ''' <summary>
    ''' The Decimal value of the port number synchronizes with the Hex value.
    ''' </summary>
    ''' <param name="port"></param>
    ''' <remarks>The place of deficient is completed "0".</remarks>
    Private Sub sync_Port(ByVal Port As Integer)
        TextBoxDecimal.Text = Port.ToString()
        ' Same four-digit, zero-padded uppercase hex as DispCommCondition uses. For example, 502
        ' becomes "1F6" and then "01F6". A port above 65535 would show more than four digits.
        TextBoxHex.Text = Port.ToString("X").PadLeft(4, "0"c)
    End Sub


    ''' <summary>
    ''' Initialization of ListView.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitListView(ByVal model As IMDIParent.L5A_DataSystem.SYS_MODELS)

        Dim itemName As List(Of String)

        Dim serial1 As String = String.Empty
        Dim serial2 As String = String.Empty
        Dim serialno As String = String.Empty

        ' Message add.
        ListView1.Items.Clear()

        ' Display the all parameter name.
        For i As Integer = 0 To _param.Length - 1

            ' Enabled parameters are listed by name. Among disabled ones, only the four below get
            ' a row, and every other disabled key is left out.
            If _param(i).Enabled Then
                ' Each row is keyed by KeyName so that deleteListViewItem can find it by key. The
                ' empty sub-item creates the value column that ClearListView writes to.
                ListView1.Items.Add(_param(i).KeyName, _param(i).Name, _param(i).DCUName)
                ListView1.Items(_param(i).KeyName).SubItems.Add("")
            Else
                Select Case _param(i).KeyName
                    Case "PNO_SYS_MSTYPE"
                        serial1 = My.Resources.COMMLIST_LINESTATUS
                    Case "PNO_SYS_TYPE1"
                        serial1 = My.Resources.COMMLIST_MSCODE1
                    Case "PNO_SYS_TYPE2"
                        serial1 = My.Resources.COMMLIST_MSCODE2
                    Case "PNO_SERIAL_NO1"
                        serial1 = My.Resources.COMMLIST_SERIAL
                    Case Else
                        Continue For
                End Select

                ' The resource text serves as key, display text and image key, so each of these
                ' four rows is found by its label, not by its KeyName.
                serial2 = serial1
                serialno = serial1
                ListView1.Items.Add(serial1, serial2, serialno)
                ' Without this sub-item, ClearListView would fail on SubItems(1) for this row.
                ListView1.Items(serial1).SubItems.Add("")

            End If

        Next

        ' UT55A, and any model not listed below, removes nothing and keeps every row.
        itemName = getDeleteItemName(model)
        deleteListViewItem(itemName)


    End Sub

    ''' <summary>
    ''' Get the names of the listview items to delete.
    ''' </summary>
    ''' <remarks></remarks>
    Private Function getDeleteItemName(ByVal model As IMDIParent.L5A_DataSystem.SYS_MODELS) As List(Of String)
        Dim deleteItem As New List(Of String)

        Select Case model
            Case IMDIParent.L5A_DataSystem.SYS_MODELS.UT55A    '' UT55A
                ' no operation
            Case IMDIParent.L5A_DataSystem.SYS_MODELS.UT35A,
                 IMDIParent.L5A_DataSystem.SYS_MODELS.UT32A,
                 IMDIParent.L5A_DataSystem.SYS_MODELS.UP35A,
                 IMDIParent.L5A_DataSystem.SYS_MODELS.UP32A    '' UT35A/UT32A/UP35A/UP32A
                deleteItem.Add("PNO_ECU_VER_E2")
                deleteItem.Add("PNO_CTLMD")
                deleteItem.Add("PNO_SMP")
            Case IMDIParent.L5A_DataSystem.SYS_MODELS.UM35A,
                 IMDIParent.L5A_DataSystem.SYS_MODELS.UM33A   '' UM35A/UM33A
                deleteItem.Add("PNO_ECU_VER_E2")
                deleteItem.Add("PNO_ECU_VER_E3")
                deleteItem.Add("PNO_ECU_VER_E4")
                deleteItem.Add("PNO_CTLMD")
                deleteItem.Add("PNO_SMP")
                deleteItem.Add("PNO_LADDER_SELECT")
        End Select

        Return deleteItem

    End Function

    ''' <summary>
    ''' Delete the specified listview item.
    ''' </summary>
    ''' <param name="deleteItem"></param>
    ''' <remarks></remarks>
    Private Sub deleteListViewItem(ByVal deleteItem As List(Of String))

        For i As Integer = 0 To deleteItem.Count - 1

            '' deleteItem.Count = 0, Don't pass to loop.
            If Not IsNothing(ListView1.Items(deleteItem(i))) Then
                ListView1.Items(deleteItem(i)).Remove()
            End If

        Next i

    End Sub

    ''' <summary>
    ''' Initializes the text of value column.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearListView()

        For i As Integer = 0 To ListView1.Items.Count - 1
            ' Relies on every row having a value column, which InitListView always adds.
            ListView1.Items(i).SubItems(1).Text = ""
        Next

    End Sub

    ''' <summary>
    ''' Initializes ProgressBar
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitializeProgressBar()

        ' Invisible Items of ProgressBar
        Me.ToolStripProgressBar1.Visible = False
        ' Initialize the Value of Progressbar
        Me.ToolStripProgressBar1.Value = 0
        ' Out Status Text
        Me.Disp_StatusBarText("")

    End Sub

    ''' <summary>
    ''' Display progress state in StatusBar.
    ''' </summary>
    ''' <param name="Text"></param>
    ''' <remarks></remarks>
    Private Sub Disp_StatusBarText(ByVal Text As String)

        ' Nothing leaves the current label text unchanged. An empty string clears it.
        If IsNothing(Text) Then Return

        ' Check Text
        If Text.Contains(PROGRESS_TIME) Then
            ' %TIME%
            Text = Text.Replace(PROGRESS_TIME, _
                                DateDiff(DateInterval.Second, Now, _opennetworkboard_waitlimit).ToString()) + "s"
        End If
        If Text.Contains(PROGRESS_ADDRESS) Then
            ' %ADDRESS%
            Text = Text.Replace(PROGRESS_ADDRESS, _
                                (_modbusslaveIndex + 2).ToString())
        End If
        If Text.Contains(PROGRESS_SIZE) Then
            ' %SIZE%
            If IsNothing(_flashUtil) Then
                ' With no flash utility the whole message is blanked instead of showing the
                ' placeholder.
                Text = String.Empty
            Else
                Text = Text.Replace(PROGRESS_SIZE, _
                                    _flashUtil.RemainingSize.ToString())
            End If
        End If
        If Text.Contains(PROGRESS_TOTAL) Then
            ' %TOTAL%
            If IsNothing(_flashUtil) Then
                Text = String.Empty
            Else
                Text = Text.Replace(PROGRESS_TOTAL, _
                                    _flashUtil.TotalDataSize.ToString())
            End If
        End If

        ToolStripStatusLabelMSG.Text = Text

    End Sub

    ''' <summary>
    ''' CreateCommList.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CreateCommList()

        ' The slot order is 0 for the cycle request, 1 for window open and 2 for the connect
        ' button.
        ReDim _CommExecType(5 - 1)

        For i As Integer = 0 To _CommExecType.Length - 1
            _CommExecType(i).Index = 0
        Next

        ' CommDialog CommCycle
        SetCommCycleAddress(_CommExecType(0))

        ' WindowOpen
        SetWindowOpenAddress(_CommExecType(1), IMDIParent.CommunicationTypes.CommunicationDialog_WindowOpen)

        ' Connect Button
        SetWindowOpenAddress(_CommExecType(2), IMDIParent.CommunicationTypes.CommunicationDialog_ConnectButton)

    End Sub

    ''' <summary>
    ''' Set CommCycleAddress of RequestType 
    ''' </summary>
    ''' <param name="CommExec">CommExecType Object</param>
    ''' <remarks></remarks>
    Private Sub SetCommCycleAddress(ByRef CommExec As IMDIParent.CommExecType)

        ' One SGET_RANDOM request reads the nine keys below in a single exchange.
        ReDim CommExec._CommMode(0)

        CommExec.Type = IMDIParent.CommunicationTypes.CommunicationDialog_CommCycle

        CommExec._CommMode(0).CommFuncCode = IMDIParent.CommFuncCode.SGET_RANDOM
        ' 9 - 1 is the upper bound, giving nine entries, 0 to 8.
        ReDim CommExec._CommMode(0).AdrList(9 - 1)

        CommExec._CommMode(0).AdrList(0).KeyName = "PNO_CTLMD"
        CommExec._CommMode(0).AdrList(1).KeyName = "PNO_LOAD"
        CommExec._CommMode(0).AdrList(2).KeyName = "PNO_LOAD_MAX"
        CommExec._CommMode(0).AdrList(3).KeyName = "PNO_ADERROR_STS1"
        CommExec._CommMode(0).AdrList(4).KeyName = "PNO_PARAERR_STS"
        CommExec._CommMode(0).AdrList(5).KeyName = "PNO_OPTERR_STS"
        CommExec._CommMode(0).AdrList(6).KeyName = "PNO_LADDERERR_STS"
        CommExec._CommMode(0).AdrList(7).KeyName = "PNO_SMP"
        CommExec._CommMode(0).AdrList(8).KeyName = "PNO_COMWR"

    End Sub

    ''' <summary>
    ''' Set WindowOpenAddress of RequestType 
    ''' </summary>
    ''' <param name="CommExec">CommExecType Object</param>
    ''' <param name="Type"></param>
    ''' <remarks></remarks>
    Private Sub SetWindowOpenAddress(ByRef CommExec As IMDIParent.CommExecType, ByVal Type As IMDIParent.CommunicationTypes)

        Dim index As Integer = 0
        ' Three requests are sent in this order: MODELINFO_SYS1, MODELINFO_INF, then
        ' MODELINFO_INFF.
        ReDim CommExec._CommMode(3 - 1)
        CommExec.Type = Type

        index = 0
        CommExec._CommMode(index).CommFuncCode = IMDIParent.CommFuncCode.MODELINFO_SYS1
        ' An upper bound of 0 gives a one-entry address list whose key name is left unset.
        ReDim CommExec._CommMode(index).AdrList(1 - 1)

        index = 1
        CommExec._CommMode(index).CommFuncCode = IMDIParent.CommFuncCode.MODELINFO_INF
        ReDim CommExec._CommMode(index).AdrList(1 - 1)

        index = 2
        CommExec._CommMode(index).CommFuncCode = IMDIParent.CommFuncCode.MODELINFO_INFF
        ReDim CommExec._CommMode(index).AdrList(1 - 1)

    End Sub

#End Region

End Class

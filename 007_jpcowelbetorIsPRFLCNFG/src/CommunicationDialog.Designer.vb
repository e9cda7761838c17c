Partial Class CommunicationDialog
    Inherits System.Windows.Forms.Form

    ''' <summary>What the dialog is opened for.</summary>
    Public Enum CommunicationDialogType
        Upload_Profile = 0
        Download_Profile = 1
        Compare_Profile = 2
        Upload_ModbusMaster = 3
        Upload_ModbusSalve = 4
        InitializedProfile = 5
    End Enum

    ''' <summary>Raised to have the main window send a request to the device.</summary>
    Public Delegate Sub CommnunicationDialog_CommRequestEventHandler(ByVal CommRequest As IMDIParent.uCommRequest, ByRef result As Boolean)

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupBoxFront = New System.Windows.Forms.GroupBox()
        Me.GroupBoxRS485 = New System.Windows.Forms.GroupBox()
        Me.GroupBoxEthernet = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.RadioButtonFront = New System.Windows.Forms.RadioButton()
        Me.ComboBoxFront_Serial = New System.Windows.Forms.ComboBox()
        Me.RadioButtonRS485 = New System.Windows.Forms.RadioButton()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBoxAddress = New System.Windows.Forms.ComboBox()
        Me.ComboBoxBoud_Rate = New System.Windows.Forms.ComboBox()
        Me.ComboBoxParity = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBoxStop_Bit = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxRS485_Serial = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.RadioButtonEthernet = New System.Windows.Forms.RadioButton()
        Me.TextBoxHex = New System.Windows.Forms.TextBox()
        Me.RadioButtonHex = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDec = New System.Windows.Forms.RadioButton()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TextBoxDecimal = New System.Windows.Forms.TextBox()
        Me.ButtonConnect = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.ButtonExec = New System.Windows.Forms.Button()
        Me.ButtonDisconnect = New System.Windows.Forms.Button()
        Me.GroupBoxAlarm = New System.Windows.Forms.GroupBox()
        Me.LabelALM_PV = New System.Windows.Forms.Label()
        Me.LabelALM_AD = New System.Windows.Forms.Label()
        Me.LabelALM_PA = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ComboBoxSerialaddress = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TimerSequence = New System.Windows.Forms.Timer(Me.components)
        Me.TextBoxIP = New System.Windows.Forms.TextBox()
        Me.StatusStripMonitor1 = New StatusStripMonitor()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabelMSG = New System.Windows.Forms.ToolStripStatusLabel()
        Me.SuspendLayout()
        Me.GroupBoxFront.Name = "GroupBoxFront"
        Me.GroupBoxFront.Location = New System.Drawing.Point(12, 12)
        Me.GroupBoxFront.Size = New System.Drawing.Size(300, 60)
        Me.GroupBoxFront.Text = "Front (USB / serial)"
        Me.Controls.Add(Me.GroupBoxFront)
        Me.GroupBoxRS485.Name = "GroupBoxRS485"
        Me.GroupBoxRS485.Location = New System.Drawing.Point(12, 80)
        Me.GroupBoxRS485.Size = New System.Drawing.Size(300, 180)
        Me.GroupBoxRS485.Text = "RS-485"
        Me.Controls.Add(Me.GroupBoxRS485)
        Me.GroupBoxEthernet.Name = "GroupBoxEthernet"
        Me.GroupBoxEthernet.Location = New System.Drawing.Point(12, 268)
        Me.GroupBoxEthernet.Size = New System.Drawing.Size(300, 90)
        Me.GroupBoxEthernet.Text = "Ethernet"
        Me.Controls.Add(Me.GroupBoxEthernet)
        Me.Label1.Name = "Label1"
        Me.Label1.Location = New System.Drawing.Point(110, 26)
        Me.Label1.Size = New System.Drawing.Size(40, 20)
        Me.Label1.Text = "Port"
        Me.GroupBoxFront.Controls.Add(Me.Label1)
        Me.Label2.Name = "Label2"
        Me.Label2.Location = New System.Drawing.Point(110, 26)
        Me.Label2.Size = New System.Drawing.Size(40, 20)
        Me.Label2.Text = "Port"
        Me.GroupBoxRS485.Controls.Add(Me.Label2)
        Me.RadioButtonFront.Name = "RadioButtonFront"
        Me.RadioButtonFront.Location = New System.Drawing.Point(10, 22)
        Me.RadioButtonFront.Size = New System.Drawing.Size(90, 24)
        Me.RadioButtonFront.Text = "Front"
        Me.GroupBoxFront.Controls.Add(Me.RadioButtonFront)
        Me.ComboBoxFront_Serial.Name = "ComboBoxFront_Serial"
        Me.ComboBoxFront_Serial.Location = New System.Drawing.Point(155, 22)
        Me.ComboBoxFront_Serial.Size = New System.Drawing.Size(130, 24)
        Me.ComboBoxFront_Serial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupBoxFront.Controls.Add(Me.ComboBoxFront_Serial)
        Me.RadioButtonRS485.Name = "RadioButtonRS485"
        Me.RadioButtonRS485.Location = New System.Drawing.Point(10, 22)
        Me.RadioButtonRS485.Size = New System.Drawing.Size(90, 24)
        Me.RadioButtonRS485.Text = "RS-485"
        Me.GroupBoxRS485.Controls.Add(Me.RadioButtonRS485)
        Me.Label7.Name = "Label7"
        Me.Label7.Location = New System.Drawing.Point(10, 146)
        Me.Label7.Size = New System.Drawing.Size(120, 20)
        Me.Label7.Text = "Address"
        Me.GroupBoxRS485.Controls.Add(Me.Label7)
        Me.Label5.Name = "Label5"
        Me.Label5.Location = New System.Drawing.Point(10, 116)
        Me.Label5.Size = New System.Drawing.Size(120, 20)
        Me.Label5.Text = "Stop bit"
        Me.GroupBoxRS485.Controls.Add(Me.Label5)
        Me.ComboBoxAddress.Name = "ComboBoxAddress"
        Me.ComboBoxAddress.Location = New System.Drawing.Point(155, 142)
        Me.ComboBoxAddress.Size = New System.Drawing.Size(130, 24)
        Me.ComboBoxAddress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxAddress)
        Me.ComboBoxBoud_Rate.Name = "ComboBoxBoud_Rate"
        Me.ComboBoxBoud_Rate.Location = New System.Drawing.Point(155, 52)
        Me.ComboBoxBoud_Rate.Size = New System.Drawing.Size(130, 24)
        Me.ComboBoxBoud_Rate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxBoud_Rate)
        Me.ComboBoxParity.Name = "ComboBoxParity"
        Me.ComboBoxParity.Location = New System.Drawing.Point(155, 82)
        Me.ComboBoxParity.Size = New System.Drawing.Size(130, 24)
        Me.ComboBoxParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxParity)
        Me.Label4.Name = "Label4"
        Me.Label4.Location = New System.Drawing.Point(10, 86)
        Me.Label4.Size = New System.Drawing.Size(120, 20)
        Me.Label4.Text = "Parity"
        Me.GroupBoxRS485.Controls.Add(Me.Label4)
        Me.ComboBoxStop_Bit.Name = "ComboBoxStop_Bit"
        Me.ComboBoxStop_Bit.Location = New System.Drawing.Point(155, 112)
        Me.ComboBoxStop_Bit.Size = New System.Drawing.Size(130, 24)
        Me.ComboBoxStop_Bit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxStop_Bit)
        Me.Label3.Name = "Label3"
        Me.Label3.Location = New System.Drawing.Point(10, 56)
        Me.Label3.Size = New System.Drawing.Size(120, 20)
        Me.Label3.Text = "Baud rate"
        Me.GroupBoxRS485.Controls.Add(Me.Label3)
        Me.ComboBoxRS485_Serial.Name = "ComboBoxRS485_Serial"
        Me.ComboBoxRS485_Serial.Location = New System.Drawing.Point(155, 22)
        Me.ComboBoxRS485_Serial.Size = New System.Drawing.Size(130, 24)
        Me.ComboBoxRS485_Serial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxRS485_Serial)
        Me.Label8.Name = "Label8"
        Me.Label8.Location = New System.Drawing.Point(110, 26)
        Me.Label8.Size = New System.Drawing.Size(40, 20)
        Me.Label8.Text = "IP"
        Me.GroupBoxEthernet.Controls.Add(Me.Label8)
        Me.RadioButtonEthernet.Name = "RadioButtonEthernet"
        Me.RadioButtonEthernet.Location = New System.Drawing.Point(10, 22)
        Me.RadioButtonEthernet.Size = New System.Drawing.Size(90, 24)
        Me.RadioButtonEthernet.Text = "Ethernet"
        Me.GroupBoxEthernet.Controls.Add(Me.RadioButtonEthernet)
        Me.TextBoxHex.Name = "TextBoxHex"
        Me.TextBoxHex.Location = New System.Drawing.Point(80, 20)
        Me.TextBoxHex.Size = New System.Drawing.Size(200, 24)
        Me.GroupBox4.Controls.Add(Me.TextBoxHex)
        Me.RadioButtonHex.Name = "RadioButtonHex"
        Me.RadioButtonHex.Location = New System.Drawing.Point(10, 20)
        Me.RadioButtonHex.Size = New System.Drawing.Size(60, 24)
        Me.RadioButtonHex.Text = "Hex"
        Me.GroupBox4.Controls.Add(Me.RadioButtonHex)
        Me.RadioButtonDec.Name = "RadioButtonDec"
        Me.RadioButtonDec.Location = New System.Drawing.Point(10, 48)
        Me.RadioButtonDec.Size = New System.Drawing.Size(60, 24)
        Me.RadioButtonDec.Text = "Dec"
        Me.GroupBox4.Controls.Add(Me.RadioButtonDec)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Location = New System.Drawing.Point(12, 366)
        Me.GroupBox4.Size = New System.Drawing.Size(300, 80)
        Me.GroupBox4.Text = "Display"
        Me.Controls.Add(Me.GroupBox4)
        Me.TextBoxDecimal.Name = "TextBoxDecimal"
        Me.TextBoxDecimal.Location = New System.Drawing.Point(80, 48)
        Me.TextBoxDecimal.Size = New System.Drawing.Size(200, 24)
        Me.GroupBox4.Controls.Add(Me.TextBoxDecimal)
        Me.ButtonConnect.Name = "ButtonConnect"
        Me.ButtonConnect.Location = New System.Drawing.Point(12, 456)
        Me.ButtonConnect.Size = New System.Drawing.Size(95, 28)
        Me.ButtonConnect.Text = "Connect"
        Me.Controls.Add(Me.ButtonConnect)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Location = New System.Drawing.Point(325, 12)
        Me.ListView1.Size = New System.Drawing.Size(360, 340)
        Me.Controls.Add(Me.ListView1)
        Me.ColumnHeader1.Name = "ColumnHeader1"
        Me.ColumnHeader2.Name = "ColumnHeader2"
        Me.ButtonExec.Name = "ButtonExec"
        Me.ButtonExec.Location = New System.Drawing.Point(218, 456)
        Me.ButtonExec.Size = New System.Drawing.Size(95, 28)
        Me.ButtonExec.Text = "Execute"
        Me.Controls.Add(Me.ButtonExec)
        Me.ButtonDisconnect.Name = "ButtonDisconnect"
        Me.ButtonDisconnect.Location = New System.Drawing.Point(115, 456)
        Me.ButtonDisconnect.Size = New System.Drawing.Size(95, 28)
        Me.ButtonDisconnect.Text = "Disconnect"
        Me.Controls.Add(Me.ButtonDisconnect)
        Me.GroupBoxAlarm.Name = "GroupBoxAlarm"
        Me.GroupBoxAlarm.Location = New System.Drawing.Point(325, 360)
        Me.GroupBoxAlarm.Size = New System.Drawing.Size(360, 90)
        Me.GroupBoxAlarm.Text = "Alarm"
        Me.Controls.Add(Me.GroupBoxAlarm)
        Me.LabelALM_PV.Name = "LabelALM_PV"
        Me.LabelALM_PV.Location = New System.Drawing.Point(10, 20)
        Me.LabelALM_PV.Size = New System.Drawing.Size(110, 20)
        Me.LabelALM_PV.Text = "PV"
        Me.GroupBoxAlarm.Controls.Add(Me.LabelALM_PV)
        Me.LabelALM_AD.Name = "LabelALM_AD"
        Me.LabelALM_AD.Location = New System.Drawing.Point(125, 20)
        Me.LabelALM_AD.Size = New System.Drawing.Size(110, 20)
        Me.LabelALM_AD.Text = "AD"
        Me.GroupBoxAlarm.Controls.Add(Me.LabelALM_AD)
        Me.LabelALM_PA.Name = "LabelALM_PA"
        Me.LabelALM_PA.Location = New System.Drawing.Point(240, 20)
        Me.LabelALM_PA.Size = New System.Drawing.Size(110, 20)
        Me.LabelALM_PA.Text = "PA"
        Me.GroupBoxAlarm.Controls.Add(Me.LabelALM_PA)
        Me.Label9.Name = "Label9"
        Me.Label9.Location = New System.Drawing.Point(10, 56)
        Me.Label9.Size = New System.Drawing.Size(140, 20)
        Me.Label9.Text = "Address"
        Me.GroupBoxEthernet.Controls.Add(Me.Label9)
        Me.ComboBoxSerialaddress.Name = "ComboBoxSerialaddress"
        Me.ComboBoxSerialaddress.Location = New System.Drawing.Point(155, 52)
        Me.ComboBoxSerialaddress.Size = New System.Drawing.Size(130, 24)
        Me.ComboBoxSerialaddress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.GroupBoxEthernet.Controls.Add(Me.ComboBoxSerialaddress)
        Me.Label10.Name = "Label10"
        Me.Label10.Location = New System.Drawing.Point(10, 50)
        Me.Label10.Size = New System.Drawing.Size(330, 20)
        Me.GroupBoxAlarm.Controls.Add(Me.Label10)
        Me.TextBoxIP.Name = "TextBoxIP"
        Me.TextBoxIP.Location = New System.Drawing.Point(155, 22)
        Me.TextBoxIP.Size = New System.Drawing.Size(130, 24)
        Me.GroupBoxEthernet.Controls.Add(Me.TextBoxIP)
        Me.StatusStripMonitor1.Name = "StatusStripMonitor1"
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        Me.ToolStripStatusLabelMSG.Name = "ToolStripStatusLabelMSG"
        Me.ColumnHeader1.Text = "Item"
        Me.ColumnHeader1.Width = 200
        Me.ColumnHeader2.Text = "Value"
        Me.ColumnHeader2.Width = 140
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView1.View = System.Windows.Forms.View.Details
        Me.ListView1.FullRowSelect = True
        Me.StatusStripMonitor1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripProgressBar1, Me.ToolStripStatusLabelMSG})
        Me.Controls.Add(Me.StatusStripMonitor1)
        Me.ClientSize = New System.Drawing.Size(700, 520)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "CommunicationDialog"
        Me.Text = "Communication"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class

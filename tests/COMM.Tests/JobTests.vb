Imports System.IO
Imports jp.co.welbetor.Is.PRFLCNFG
Imports LL50ADevice
Imports Xunit

''' <summary>
''' The communication jobs of part 007 as a user runs them from the main window (menus, start
''' form, connection form), through CommunicationDialog against the stand-in device.
''' </summary>
Public Class JobTests

    ''' <summary>
    ''' The program's own message texts are read from its resources, so the asserts compare against
    ''' exactly what its message boxes show.
    ''' </summary>
    Private Shared ReadOnly Texts As New Resources.ResourceManager("jp.co.welbetor.is.PRFLCNFG.Resources", GetType(MDIParent).Assembly)

    Private Shared Function Text(ByVal name As String) As String
        ' @CRLF@ in a resource string is turned into a line break to match the displayed text.
        Return Texts.GetString(name).Replace("@CRLF@", vbCrLf)
    End Function

    ''' <summary>A UT55A profile with a row on each page; the read area size makes two profiles differ.</summary>
    Private Shared Function NewSheet(ByVal readAreaSize As Integer) As L5ADeviceSheet
        Dim sheet As New L5ADeviceSheet()
        sheet.ConnectionInfo.ModbusMaster.MasterInfo.Model = Connection.Models.UT55A
        sheet.ConnectionInfo.ModbusMaster.MasterInfo.Address = 1
        sheet.ProfileInfo = New ProfileInfo()
        sheet.ProfileInfo.Initialize()
        For page As Integer = 0 To 3
            ' Each of the four read and write pages gets one command row, numbered page + 1, so no
            ' page is empty.
            sheet.ProfileInfo.RdPage(page).CommandTable.Add(New CommandDefinitionTable(page + 1, "IN", "WORD", 255, "PNO_PV") With {.Address = 1, .DregNum = 3})
            sheet.ProfileInfo.WrPage(page).CommandTable.Add(New CommandDefinitionTable(page + 1, "OUT", "WORD", 255, "PNO_SP") With {.Address = 1, .DregNum = 52})
        Next
        sheet.ProfileInfo.RdAreaSize = readAreaSize
        Return sheet
    End Function

    <Fact>
    Public Sub Upload_ShowsTheProfileTheDeviceHolds()
        Using ui As New UiDriver()
            Dim stored As L5ADeviceSheet = NewSheet(6)
            ' The sheet's bytes for this file name are copied into flash from offset 0, as if a
            ' download had already put them there.
            stored.GetBytes("stored.prf").CopyTo(ui.Device.Flash, 0)
            ' A message box with this text is answered with its last button instead of its first.
            ui.Decline.Add(Text("MSG_E_ERR_CHECK_AREA"))  

            ui.ClickMenu("CommunicationMenu", "UploadToolStripMenuItem")

            Assert.Contains(Text("MSG_I_UPLOAD_COMPLETE"), ui.Messages)
            ' The file name comes from the profile held in the device, not from any user input.
            Assert.Equal("stored.prf", ui.GetField(Of PRFStatus)("_prfstatus").FileName)
            Assert.True(ui.GetField(Of Form)("_profileForm").Visible)
            Dim shown As L5ADeviceSheet = ui.GetField(Of L5ADeviceSheet)("_l5adevicesheet")
            Assert.Equal(6, shown.ProfileInfo.RdAreaSize)
            ' Matching GetSum values show the whole profile came across, not only the area size.
            Assert.Equal(stored.GetSum("x"), shown.GetSum("x"))
        End Using
    End Sub

    <Fact>
    Public Sub Download_StoresTheOpenProfileInTheDevice()
        Using ui As New UiDriver()
            Dim sheet As L5ADeviceSheet = NewSheet(5)
            ui.Decline.Add(Text("MSG_E_ERR_CHECK_AREA"))
            ui.OpenProfile(sheet, "mine.prf")

            ui.ClickMenu("CommunicationMenu", "DownloadToolStripMenuItem")

            Assert.Contains(Text("MSG_I_DOWNLOAD_COMPLETE"), ui.Messages)
            ' The flash must equal, byte for byte, what GetBytes makes for the open profile's file
            ' name.
            Assert.Equal(sheet.GetBytes("mine.prf"), ui.Device.Flash)
            Assert.Equal(0US, ui.Device.Bank(203))   ' profile writing flag back off
        End Using
    End Sub

    <Fact>
    Public Sub Compare_ReportsSameThenTheDifferenceMade()
        Using ui As New UiDriver()
            Dim sheet As L5ADeviceSheet = NewSheet(4)
            ui.Decline.Add(Text("MSG_E_ERR_CHECK_AREA"))
            ui.OpenProfile(sheet, "cmp.prf")
            ' The device holds the same bytes as the open profile, so the first compare must
            ' report a match and nothing else.
            sheet.GetBytes("cmp.prf").CopyTo(ui.Device.Flash, 0)

            ui.ClickMenu("CommunicationMenu", "CompareCommunicationToolStripMenuItem")
            Assert.Equal({Text("MSG_I_COMPARE_OK")}, ui.Messages.ToArray())

            ' A sheet with another area size, under the same file name, changes the flash, so the
            ' second compare must report a difference. Messages is cleared so that only this run's
            ' message counts.
            NewSheet(9).GetBytes("cmp.prf").CopyTo(ui.Device.Flash, 0)
            ui.Messages.Clear()
            ui.ClickMenu("CommunicationMenu", "CompareCommunicationToolStripMenuItem")
            Assert.Equal({Text("MSG_I_COMPARE_NG")}, ui.Messages.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub InitializeDevice_RefusesAWrongPassword_ThenRunsWithTheProgramsPassword()
        Using ui As New UiDriver()
            Dim before() As Byte = NewSheet(3).GetBytes("old.prf")
            before.CopyTo(ui.Device.Flash, 0)

            ' A wrong password gets the question and then the password error, and the flash is
            ' left unchanged.
            ui.Password = "not-the-password"
            ui.ClickMenu("CommunicationMenu", "MyDataInitToolStripMenuItem")
            Assert.Equal({Text("MSG_Q_INITPROFILE"), Text("MSG_E_DIFF_PASSWORD")}, ui.Messages.ToArray())
            Assert.Equal(before, ui.Device.Flash)

            ' The password MDIParent checks against (NEPTUNE_INITIALIZED_PASS).
            ui.Password = "UTAdvanced_INIT"
            ui.Messages.Clear()
            ui.ClickMenu("CommunicationMenu", "MyDataInitToolStripMenuItem")
            Assert.Equal({Text("MSG_Q_INITPROFILE"), Text("MSG_I_INITIALIZED_COMPLETE")}, ui.Messages.ToArray())
            ' The older-board test below makes the same check after a download instead of the
            ' initialize command, so both paths must leave the same value here.
            Assert.Equal(8UI, BitConverter.ToUInt32(ui.Device.Flash, DeviceServer.SHEET_ADDRESS + 4))
            Assert.Equal(0US, ui.Device.Bank(204))   ' tool stop released
        End Using
    End Sub

    <Fact>
    Public Sub InitializeDevice_OlderBoard_GetsTheEmptySheet_UploadFindsNoProfile()
        Using ui As New UiDriver()
            ' With &H100 instead of the driver's usual &H111, initialize is carried out by a
            ' download.
            ui.Device.Bank(211) = &H100   ' board 1.00.00: no initialize command, a download instead
            NewSheet(3).GetBytes("old.prf").CopyTo(ui.Device.Flash, 0)

            ui.Password = "UTAdvanced_INIT"
            ui.ClickMenu("CommunicationMenu", "MyDataInitToolStripMenuItem")
            ' An upload right after initialize must find no profile, which gives the third
            ' message.
            ui.ClickMenu("CommunicationMenu", "UploadToolStripMenuItem")

            Assert.Equal({Text("MSG_Q_INITPROFILE"), Text("MSG_I_INITIALIZED_COMPLETE"), Text("MSG_E_NOTEXISTPROFILE")}, ui.Messages.ToArray())
            Assert.Equal(8UI, BitConverter.ToUInt32(ui.Device.Flash, DeviceServer.SHEET_ADDRESS + 4))
        End Using
    End Sub

    <Fact>
    Public Sub ConnectionForm_UploadsModbusMasterAndSlaves()
        Using ui As New UiDriver()
            ' The uploaded CTLMD is kept for a model with a choice (UT55A: cascade), reset for the
            ' single-mode models MDIParent lists (UT35A ...).
            ui.Device.Bank(201) = 1
            ' Slave registers are indexed by address, and SlaveInfo is indexed by address minus 2.
            ' Address 2 lands in SlaveInfo(0) and address 20 in SlaveInfo(18); unset addresses
            ' come back with no model.
            ui.Device.Bank(DeviceServer.SLAVE_MODEL + 2) = Connection.Models.UT35A
            ui.Device.Bank(DeviceServer.SLAVE_CTLMD + 2) = 2
            ui.Device.Bank(DeviceServer.SLAVE_MODEL + 20) = Connection.Models.UT55A
            Dim master As ConnectionInfo = Nothing
            Dim slaves As ConnectionInfo = Nothing
            ' The driver posts this callback once, when the connection form is visible. master is
            ' read again after the master upload so the asserts see uploaded values, and closing
            ' the form ends the New command.
            ui.OnConnectionForm =
                Sub(f)
                    Dim form As ConnectionForm = CType(f, ConnectionForm)
                    If master Is Nothing Then
                        master = form.ConnectionInfo
                        CType(f.Controls.Find("ButtonUploadMaster", True)(0), Button).PerformClick()
                        master = form.ConnectionInfo
                        CType(f.Controls.Find("ButtonUploadSlave", True)(0), Button).PerformClick()
                        slaves = form.ConnectionInfo
                        f.Close()
                    End If
                End Sub

            ' New from the File menu opens the connection form, where the callback does both
            ' uploads.
            ui.ClickMenu("FileMenu", "NewToolStripMenuItem")

            ' Failure holds anything the callback threw, so it must be Nothing before the field
            ' checks mean anything.
            Assert.Null(ui.Failure)
            Assert.NotNull(slaves)
            Assert.Equal(Connection.Models.UT55A, master.ModbusMaster.MasterInfo.Model)
            Assert.Equal(Connection.CTLMDs.CAS, master.ModbusMaster.MasterInfo.CTLMD)
            Assert.Equal(Connection.Models.UT35A, slaves.ModbusSlave.SlaveInfo(0).Model)
            Assert.Equal(2, slaves.ModbusSlave.SlaveInfo(0).Address)
            ' Address 2's register held 2, yet it comes back with CTLMD None because its model is
            ' reset.
            Assert.Equal(Connection.CTLMDs.None, slaves.ModbusSlave.SlaveInfo(0).CTLMD)
            Assert.Equal(Connection.Models.UT55A, slaves.ModbusSlave.SlaveInfo(18).Model)
            Assert.Equal(20, slaves.ModbusSlave.SlaveInfo(18).Address)
            Assert.Equal(Connection.Models.None, slaves.ModbusSlave.SlaveInfo(1).Model)
        End Using
    End Sub

End Class

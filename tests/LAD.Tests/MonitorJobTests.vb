Imports System.Windows.Forms
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports Xunit

''' <summary>The ladder monitor: its requests go to the host, which answers from its register bank.</summary>
Public Class MonitorJobTests
    <Fact>
    Public Sub ShowsTheRegisterValuesInTheCells()
        Using ed As New Editor()
            ed.OpenSheet(0)
            ' Same contact-and-coil row as the editor tests, but the TypeText results are not
            ' asserted here.
            ed.Place(50, 1, 0) : ed.TypeText("AT")
            ed.Place(54, 1, 5) : ed.TypeText("A1")
            Dim pno, first, last As Integer
            ' The register behind the sign "AT" is found in two steps: sign to parameter number,
            ' then parameter number to its first data register.
            Assert.True(ed.Host.PAR_GetParameterNoBySign("AT", pno, ed.Host.PARA_VER))
            Assert.True(ed.Host.PAR_DRegNo(pno, first, last, ed.Host.PARA_VER))
            ' Value 1 is written in the host's register bank, which answers the monitor's reads.
            ed.Host.RegisterBank.Write(New Integer() {first}, New Integer() {1})
            ' The monitor works on a clone of the edited ladder. CompileData is set to an empty
            ' array before the form is shown.
            ed.Lad.LadderMonitorData = DirectCast(ed.Lad.LadderData.Clone(), IL5A_LAD.L5A_DataLadder)
            ed.Lad.LadderMonitorData.CompileData = New Byte() {}
            ed.Lad.ShowLadderMonitorForm(ed.Host.PARA_VER)
            Dim cell As IL5A_LAD.CellInfomation = Nothing
            ' Poll for up to 200 × 20 ms, about 4 seconds, pumping messages so the monitor's reads
            ' and updates can run on this thread. The loop stops at the first non-empty value.
            For i As Integer = 1 To 200
                Application.DoEvents()
                Threading.Thread.Sleep(20)
                cell = ed.Lad.LadderMonitorData.LadderCampasData(0).CellInfo(1, 0)
                If Not String.IsNullOrEmpty(cell.MonitorValue) Then Exit For
            Next
            Assert.Empty(ed.Messages.Where(Function(m) m.Contains("communication error")))
            Assert.Equal("1", cell.MonitorValue)
        End Using
    End Sub

    ''' <summary>
    ''' Gives the first data register of the parameter whose key name is given. The Asserts fail the
    ''' test if the name or its register range is unknown.
    ''' </summary>
    Private Shared Function Register(ByVal ed As Editor, ByVal key As String) As Integer
        Dim pno, first, last As Integer
        Assert.True(ed.Host.PAR_GetParameterNoByName(key, pno, ed.Host.PARA_VER))
        Assert.True(ed.Host.PAR_DRegNo(pno, first, last, ed.Host.PARA_VER))
        Return first
    End Function

    <Fact>
    Public Sub SamplingIntervalIsRangeChecked()
        Using ed As New Editor()
            ed.Lad.LadderMonitorData = DirectCast(ed.Lad.LadderData.Clone(), IL5A_LAD.L5A_DataLadder)
            ed.Lad.LadderMonitorData.CompileData = New Byte() {}
            ed.Lad.ShowLadderMonitorForm(ed.Host.PARA_VER)
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            ' The monitor form and its status strip are private fields, reached by reflection with
            ' the non-public instance flags.
            Dim monitor As Form = DirectCast(ed.Lad.GetType().GetField("_ladderMonitorForm", flags).GetValue(ed.Lad), Form)
            Dim strip As Object = monitor.GetType().GetField("LadderMonitor_StatusStrip", flags).GetValue(monitor)
            ' Inside the dialog, 0 is tried first. The dialog stays visible after OK, so the value
            ' is refused. Then 5 is entered and accepted.
            ed.OnDialog("SMPDialog") = Sub(f)
                                           Dim box As TextBox = Editor.Find(Of TextBox)(f, "TextBoxSecond")
                                           Dim ok As Button = Editor.Find(Of Button)(f, "OK_Button")
                                           box.Text = "0"
                                           ok.PerformClick()
                                           Assert.True(f.Visible)
                                           box.Text = "5"
                                           ok.PerformClick()
                                       End Sub
            ' ShowSamplingDialog returns only after the handler has closed the dialog with the
            ' accepted value.
            strip.GetType().GetMethod("ShowSamplingDialog").Invoke(strip, Nothing)
            ' The refusal of 0 is reported with the allowed range 1 to 3600.
            Assert.Contains(ed.Messages, Function(m) m.Contains("1 to 3600"))
            ' CommunicationInterval holds the accepted 5.
            Assert.Equal(5, CInt(strip.GetType().GetProperty("CommunicationInterval").GetValue(strip)))
        End Using
    End Sub

    <Fact>
    Public Sub StopsTheLadder()
        Using ed As New Editor()
            ed.Lad.LadderMonitorData = DirectCast(ed.Lad.LadderData.Clone(), IL5A_LAD.L5A_DataLadder)
            ed.Lad.LadderMonitorData.CompileData = New Byte() {}
            ed.Lad.ShowLadderMonitorForm(ed.Host.PARA_VER)
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            Dim monitor As Form = DirectCast(ed.Lad.GetType().GetField("_ladderMonitorForm", flags).GetValue(ed.Lad), Form)
            Dim mode As ToolStripComboBox = DirectCast(monitor.GetType().GetField("cboLadderMode", flags).GetValue(monitor), ToolStripComboBox)
            ' About one second of message pumping lets the monitor start its cycle before the mode
            ' is changed.
            For i As Integer = 1 To 50 : Application.DoEvents() : Threading.Thread.Sleep(20) : Next
            ' Setting SelectedValue to 2 runs the same handler as a user's choice, which writes
            ' the mode.
            mode.ComboBox.SelectedValue = 2
            For i As Integer = 1 To 50 : Application.DoEvents() : Threading.Thread.Sleep(20) : Next
            ' The bank holds 16-bit values, hence the 2US.
            Assert.Equal(2US, ed.Host.RegisterBank.Read(New Integer() {Register(ed, "PNO_LADDER_MODE")})(0))
            ' The combo box is enabled again after the write.
            Assert.True(mode.Enabled)
            Assert.Empty(ed.Messages.Where(Function(m) m.Contains("communication error")))
        End Using
    End Sub

    <Fact>
    Public Sub OneScanWritesTheScanMode()
        Using ed As New Editor()
            Dim modeRegister As Integer = Register(ed, "PNO_LADDER_MODE")
            ' The mode register is preset to 2 before the monitor opens. The later write of 1 then
            ' cannot be a value that was already there.
            ed.Host.RegisterBank.Write(New Integer() {modeRegister}, New Integer() {2})
            ed.Lad.LadderMonitorData = DirectCast(ed.Lad.LadderData.Clone(), IL5A_LAD.L5A_DataLadder)
            ed.Lad.LadderMonitorData.CompileData = New Byte() {}
            ed.Lad.ShowLadderMonitorForm(ed.Host.PARA_VER)
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            Dim monitor As Form = DirectCast(ed.Lad.GetType().GetField("_ladderMonitorForm", flags).GetValue(ed.Lad), Form)
            ' The one-scan button is a control hosted in the tool strip. Its inner Control
            ' receives the mouse messages.
            Dim scan As Control = DirectCast(monitor.GetType().GetField("btn1Scan", flags).GetValue(monitor), ToolStripControlHost).Control
            Dim writes As New List(Of IL5A_Host.uCommRequest)
            ' Only Write requests are recorded. Reads from the monitoring cycle pass through
            ' untouched.
            AddHandler ed.Lad.CommRequest, Sub(request As IL5A_Host.uCommRequest, ByRef result As Boolean)
                                               If request.FuncCode = IL5A_Host.CommFuncCode.Write Then writes.Add(request)
                                           End Sub
            For i As Integer = 1 To 50 : Application.DoEvents() : Threading.Thread.Sleep(20) : Next
            Assert.True(scan.Enabled)
            ' The mouse's button down and up reach the hosted button as the windowing system sends them.
            Dim wndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", flags)
            For Each msg As Integer In {&H201, &H202}
                ' Win32 messages &H201 and &H202 are the left button down and up. For wParam, msg
                ' And 1 gives 1 on the down message (button held) and 0 on the up message.
                wndProc.Invoke(scan, New Object() {Message.Create(scan.Handle, msg, New IntPtr(msg And 1), New IntPtr(&H50005))})
            Next
            ' The ladder mode 1 (1-scan) goes to the mode register.
            Dim write As IL5A_Host.uCommRequest = Assert.Single(writes)
            ' The write may carry several registers. The value is taken at the position of the
            ' mode register within DRegNo.
            Assert.Equal(1, write.WriteData(Array.IndexOf(write.DRegNo, modeRegister)))
        End Using
    End Sub

    <Fact>
    Public Sub MonitorsTheLadderRebuiltFromTheCompiledDataOfTheFile()
        ' A unique temp file name, so parallel or repeated runs never share a file. The Finally
        ' deletes it even when an assert fails.
        Dim saved As String = IO.Path.Combine(IO.Path.GetTempPath(), "ladder_" & Guid.NewGuid().ToString("N") & ".xml")
        Try
            Using ed As New Editor()
                ed.OpenSheet(0)
                ed.Place(50, 1, 0) : ed.TypeText("AT")
                ed.Place(54, 1, 5) : ed.TypeText("A1")
                ed.AnswerFileDialog(saved)
                ed.HostMenu("FileMenu", "SaveLadderDataMenuItem")
            End Using
            ' the file's sheets emptied: only its compiled data (what the controller holds) keeps the ladder
            Dim file As New IL5A_LAD.L5A_DataLadder
            Assert.True(file.Load(saved))
            ' The sheets are replaced by the empty sheets of a new L5A_DataLadder, and the file is
            ' saved again. The ladder survives only in the compiled data.
            file.LadderCampasData = New IL5A_LAD.L5A_DataLadder().LadderCampasData
            Assert.True(file.Save(saved))
            ' The editor opens in LADMONITOR mode with the file, so the monitor data is built at
            ' start.
            Using ed As New Editor("LADMONITOR", saved)
                ed.Host.RegisterBank.Write(New Integer() {Register(ed, "PNO_AT_L1")}, New Integer() {1})
                ' The rebuilt ladder starts at row 0, though it was drawn at row 1, and its coil
                ' is at column 10.
                Dim sheet As IL5A_LAD.LadderClass = ed.Lad.LadderMonitorData.LadderCampasData(0)
                For i As Integer = 1 To 200
                    Application.DoEvents()
                    Threading.Thread.Sleep(20)
                    If sheet.CellInfo(0, 0).MonitorValue = "1" Then Exit For
                Next
                Assert.Equal("AT", sheet.CellInfo(0, 0).regesterName)
                Assert.Equal("1", sheet.CellInfo(0, 0).MonitorValue)
                Assert.Equal("A1", sheet.CellInfo(0, 10).regesterName)
            End Using
        Finally
            IO.File.Delete(saved)
        End Try
    End Sub
End Class

Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports jp.co.welbetor.[is].LL50A.L5A_MNT
Imports Xunit

''' <summary>
''' The tuning / register monitor (part 006) as the stand-in host opens it for its command-line
''' arguments TUNING / REGISTER, answering from the register bank of its stand-in controller (the
''' stand-in parameter table gives the registers), in a temporary LL50A_DATA.
''' </summary>
Public Class JobTests
    Implements IDisposable

    ''' <summary>
    ''' Each xUnit test gets a fresh instance of this class, so each test has its own folder under
    ''' the temp path: "mnt_" plus the 32 hex digits of a new GUID ("N" format has no hyphens).
    ''' </summary>
    Private ReadOnly _data As String = Path.Combine(Path.GetTempPath(), "mnt_" & Guid.NewGuid().ToString("N"))
    Private _host As LL50AHost.Host
    Private ReadOnly _messages As New List(Of String)

    ''' <summary>D registers of the stand-in table</summary>
    Private Const PV_L1 As Integer = 2003, CSP_L1 As Integer = 2004, OUT_L1 As Integer = 2005, A_M_L1 As Integer = 2101, AT_L1 As Integer = 2102
    Private Const S_R As Integer = 2103, R_L_L1 As Integer = 2105, A1_L1 As Integer = 4002, PV_RH_L1 As Integer = 5201, PV_DP_L1 As Integer = 5203, CTLMD As Integer = 5101, AL1_SEL_L1 As Integer = 4001
    Private Const SPNO_L1 As Integer = 2301, PIDNO_L1 As Integer = 2302, PV_UNI_L1 As Integer = 5204
    Private Const C_A_M As Integer = 2104, OUT_L2 As Integer = 2008, PIDNO_L2 As Integer = 2303

    Public Sub New()
        ' Set in the constructor, so the variable already names this test's folder when Start
        ' creates the host; a second Start in the same test sees the same folder.
        Environment.SetEnvironmentVariable("LL50A_DATA", _data)
    End Sub

    ''' <summary>
    ''' Runs after each test. Windows are disposed first, then the variable is cleared and the
    ''' folder removed.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' _host stays Nothing when a test fails before Start, so there is nothing to dispose then.
        If _host IsNot Nothing Then
            ' the monitor's data set window (owned, shown as a dialog) is not disposed by the monitor; under Mono its finalizer would reach the disposed monitor
            For Each owned As Form In _host.MdiChildren.SelectMany(Function(child) child.OwnedForms).ToList()
                ' The owned forms are copied to a list first, so disposing them does not change
                ' the collection being walked.
                owned.Dispose()
            Next
            _host.Dispose()
        End If
        Environment.SetEnvironmentVariable("LL50A_DATA", Nothing)
        Try
            ' A recursive delete. An IOException is ignored so a failed clean-up does not fail the
            ' test; this includes a folder that was never created, since
            ' DirectoryNotFoundException is an IOException.
            Directory.Delete(_data, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>Starts the host with a controller holding PV 123.4 C, SP 150.0 C (one decimal place), OUT 45.6 % (single-loop control unless another control mode is given) and returns the monitor once shown.</summary>
    Private Function Start(ByVal argument As String, Optional ByVal controlMode As Integer = 1) As RegisterTuning
        ' The argument (TUNING or REGISTER) chooses which monitor view the host opens.
        _host = New LL50AHost.Host(argument)
        ' The bank is indexed by D register number, and tests may change it at any time to
        ' simulate the controller.
        Dim bank As LL50ADevice.RegisterBank = _host.RegisterBank
        ' With PV_DP_L1 = 1 (one decimal place), raw 1234 reads as "123.4", 1500 as "150.0" and
        ' 456 as "45.6". The tests assert these texts.
        bank(PV_L1) = 1234 : bank(CSP_L1) = 1500 : bank(OUT_L1) = 456
        ' PV_RH_L1 = 2000 with one decimal place gives the bar scale maximum "200.0". R_L_L1 = 1
        ' is the starting "LCL" state that the operating test later switches to 0.
        bank(PV_RH_L1) = 2000 : bank(PV_DP_L1) = 1 : bank(CTLMD) = controlMode : bank(R_L_L1) = 1 : bank(SPNO_L1) = 1 : bank(PIDNO_L1) = 1 : bank(PIDNO_L2) = 1 : bank(PV_UNI_L1) = 1
        ' The registers are filled before Show, so they are already in place when the monitor
        ' first opens.
        _host.Show()
        Dim monitor As RegisterTuning = Nothing
        ' Polls for up to 5 seconds. The lambda stores each lookup in the captured variable, so
        ' after Pump it holds the last monitor found.
        Pump(5, Function()
                    monitor = _host.MdiChildren.OfType(Of RegisterTuning)().FirstOrDefault()
                    Return monitor IsNot Nothing AndAlso monitor.Visible
                End Function)
        Assert.NotNull(monitor)
        Return monitor
    End Function

    ''' <summary>Runs the message loop until the condition holds (or the time is up); returns the condition.</summary>
    Private Shared Function Pump(ByVal seconds As Double, Optional ByVal condition As Func(Of Boolean) = Nothing) As Boolean
        ' The deadline comes from wall-clock time, so a slow machine gets fewer iterations, not
        ' more time.
        Dim until As Date = Now.AddSeconds(seconds)
        While Now < until
            ' Lets the host's timers, handlers and pending paints run on this thread, because the
            ' tests have no separate UI thread.
            Application.DoEvents()
            If condition IsNot Nothing AndAlso condition() Then Return True
            ' A 20 ms pause keeps the loop from spinning between checks.
            Threading.Thread.Sleep(20)
        End While
        ' With no condition this always returns False, so Pump(seconds) just runs the message loop
        ' for that long. With a condition, one last check catches a change made in the final pass.
        Return condition IsNot Nothing AndAlso condition()
    End Function

    Private Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        ' Searches all descendants by control name. Single throws when the name matches no control
        ' or more than one, which fails the test at once.
        Return DirectCast(parent.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function Run(ByVal target As Object, ByVal method As String, ParamArray args As Object()) As Object
        ' Reaches handlers that are not public by reflection. The name must match exactly one
        ' instance method, or GetMethod will not find a single one to invoke.
        Return target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>Picks an item of a combo box as the user does (the change is committed).</summary>
    Private Shared Sub Choose(ByVal combo As ComboBox, ByVal item As String)
        ' Setting SelectedItem in code does not raise SelectionChangeCommitted, which only fires
        ' on user action. The enter and commit events are raised by hand around the change, as a
        ' real pick would.
        Run(combo, "OnEnter", EventArgs.Empty)
        combo.SelectedItem = item
        Run(combo, "OnSelectionChangeCommitted", EventArgs.Empty)
    End Sub

    ''' <summary>Drops a register (by key) on a cell of the register monitor, as the host's register list gives it when dragged (its D register item).</summary>
    Private Sub DropRegister(ByVal monitor As RegisterTuning, ByVal key As String, ByVal column As Integer, ByVal row As Integer)
        ' The grid that takes dropped registers in the REGISTER view. The same grid is also
        ' reached in the TUNING view by the restart test.
        Dim grid As DataGridView = Find(Of DataGridView)(monitor, "DataGridView_Kahen")
        Dim list As TreeView = Find(Of TreeView)(_host, "RegisterTree")
        ' Looks only at the children of the list's first top-level node, whose tags are D register
        ' items. Single fails the test if the key is absent or repeated.
        Dim info As IL5A_Host.DRegisterInfo = list.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) DirectCast(n.Tag, IL5A_Host.DRegisterInfo)).Single(Function(d) d.KeyName = key)
        ' Cell coordinates are client-relative. The drop point is 4 pixels inside the cell's
        ' top-left corner, converted to screen coordinates as real drag events carry them.
        Dim cell As Drawing.Rectangle = grid.GetCellDisplayRectangle(column, row, False)
        Dim pt As Drawing.Point = grid.PointToScreen(New Drawing.Point(cell.Left + 4, cell.Top + 4))
        ' The data format name is the item type's full name, so the monitor can ask for the item
        ' by that format.
        Dim e As New DragEventArgs(New DataObject(GetType(IL5A_Host.DRegisterInfo).FullName, info), 0, pt.X, pt.Y, DragDropEffects.Copy, DragDropEffects.None)
        Run(monitor, "DataGridView_Kahen_DragOver", grid, e)
        ' DragOver must accept the data with Copy. Otherwise the drop handler would be exercised
        ' on data a real drag could never deliver.
        Assert.Equal(DragDropEffects.Copy, e.Effect)
        Run(monitor, "DataGridView_Kahen_DragDrop", grid, e)
    End Sub

    ''' <summary>
    ''' Answers the message boxes that open while the returned timer runs (with the button of that text
    ''' if there is one, else by closing them), keeping their texts.
    ''' </summary>
    Private Function AnswerMessageBoxes(Optional ByVal button As String = "No") As Timer
        ' Fires every 100 ms. While a modal box runs its own message loop, this timer still ticks
        ' inside that loop, which is how the box gets answered.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       ' Only modal forms whose type name contains "MessageBox"
                                       ' are handled, so other dialogs open at the same time are
                                       ' left alone.
                                       If f.Modal AndAlso f.GetType().Name.Contains("MessageBox") Then
                                           Dim texts As New List(Of String)
                                           Dim choice As Button = Nothing
                                           For Each c As Control In f.Controls
                                               texts.Add(c.Text)
                                               ' The "&" is removed so a mnemonic label such as
                                               ' "&Yes" still matches the requested text "Yes".
                                               If TypeOf c Is Button AndAlso c.Text.Replace("&", "") = button Then choice = DirectCast(c, Button)
                                           Next
                                           ' Every handled box adds one entry, so tests can count
                                           ' refusals with Assert.Single or check the count.
                                           _messages.Add(String.Join(" ", texts))
                                           ' Without a matching button the box is closed, which
                                           ' answers it like its close box would.
                                           If choice IsNot Nothing Then choice.PerformClick() Else f.Close()
                                       End If
                                   Next
                               End Sub
        ' Callers wrap the returned timer in Using; disposing it at the end of the block stops the
        ' answering.
        timer.Start()
        Return timer
    End Function

    ''' <summary>Runs the steps, one a tick, on the modal window of type T while it is open (each step waits until the step before it is done).</summary>
    Private Shared Function OnModal(Of T As Form)(ByVal ready As Func(Of T, Boolean), ParamArray steps As Action(Of T)()) As Timer
        Dim timer As New Timer With {.Interval = 100}
        ' Shared by all ticks of this timer, so it counts the steps already run.
        Dim index As Integer = 0
        AddHandler timer.Tick, Sub()
                                   Dim window As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                   ' A tick does nothing while the window is missing or hidden,
                                   ' after the last step, or while ready rejects it. This lets a
                                   ' step's effects, such as a refusal message, finish before the
                                   ' next step runs.
                                   If window Is Nothing OrElse index >= steps.Length OrElse Not window.Visible OrElse Not ready(window) Then Return
                                   ' The index moves on before the step runs. A step that opens a
                                   ' nested modal loop (a message box from PerformClick) lets this
                                   ' timer tick again inside that loop, and the same step must not
                                   ' run twice.
                                   index += 1
                                   steps(index - 1)(window)
                               End Sub
        timer.Start()
        Return timer
    End Function

    Private Shared Function MenuItem(ByVal monitor As RegisterTuning, ByVal name As String) As ToolStripMenuItem
        ' Menu items are read as properties by name, public or not, and cast to ToolStripMenuItem.
        Return DirectCast(GetType(RegisterTuning).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(monitor), ToolStripMenuItem)
    End Function

    Private Function Plugin() As Base
        ' Reads the host's "_mnt" property, which is not public, as the Base instance.
        Return DirectCast(GetType(LL50AHost.Host).GetProperty("_mnt", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(_host), Base)
    End Function

    <Fact>
    Public Sub TuningMonitorShowsTheControllersValuesAndFollowsThem()
        Dim monitor As RegisterTuning = Start("TUNING")
        Dim pv As Label = Find(Of Label)(monitor, "LabelLoopPVValue")
        ' The first read after opening must turn raw 1234 into "123.4". The label's current text
        ' is the failure message.
        Assert.True(Pump(5, Function() pv.Text = "123.4"), pv.Text)
        Assert.Equal("150.0", Find(Of Label)(monitor, "LabelLoopSPValue").Text)
        Assert.Equal("45.6", Find(Of Label)(monitor, "LabelLoopOut1Value").Text)
        ' TrendData1 follows the SP value and TrendData2 the PV value, as the assertion after the
        ' update shows.
        Assert.Equal("150.0", Find(Of TrendData)(monitor, "TrendData1").TrendValue)

        ' Changing the bank simulates the controller. The monitor must pick up 1300 on a later
        ' read and show "130.0".
        _host.RegisterBank(PV_L1) = 1300
        Assert.True(Pump(4, Function() pv.Text = "130.0"), pv.Text)
        Assert.Equal("130.0", Find(Of TrendData)(monitor, "TrendData2").TrendValue)
        Assert.Equal("200.0", Find(Of Label)(monitor, "LabelBarScaleMAX").Text)
    End Sub

    <Fact>
    Public Sub OperatingTheControllerWritesAndReadsTheValueBack()
        Dim monitor As RegisterTuning = Start("TUNING")
        Dim runStop As ComboBox = Find(Of ComboBox)(monitor, "ComboboxMove")
        Dim autoMan As ComboBox = Find(Of ComboBox)(monitor, "ComboBoxAutoMan")
        Dim remote As ComboBox = Find(Of ComboBox)(monitor, "ComboBoxRemoteLocale")
        Dim tuning As ComboBox = Find(Of ComboBox)(monitor, "ComboBoxAutoTuning")
        ' The combos start at RUN and LCL. This matches R_L_L1 = 1 set in Start.
        Assert.True(Pump(5, Function() runStop.Text = "RUN" AndAlso remote.Text = "LCL"))

        Choose(runStop, "STOP")
        Choose(autoMan, "MAN")
        Choose(remote, "REM")
        Choose(tuning, "ON")
        ' Each pick writes one register: STOP sets S_R to 1, MAN sets A_M_L1 to 1, REM sets R_L_L1
        ' from 1 to 0, and tuning ON sets AT_L1 to 1.
        Assert.True(Pump(2, Function() _host.RegisterBank(S_R) = 1 AndAlso _host.RegisterBank(AT_L1) = 1))
        Assert.Equal(1, CInt(_host.RegisterBank(A_M_L1)))
        Assert.Equal(0, CInt(_host.RegisterBank(R_L_L1)))
        ' Right after the write the combo is disabled, so the user cannot pick again before the
        ' value is read back.
        Assert.False(runStop.Enabled)
        ' read back a second after the write: the combo is enabled again with the controller's value
        Assert.True(Pump(4, Function() runStop.Enabled AndAlso tuning.Enabled AndAlso remote.Enabled))
        Assert.Equal("STOP", runStop.Text)
        Assert.Equal("MAN", autoMan.Text)
        Assert.Equal("REM", remote.Text)
        Assert.Equal("ON", tuning.Text)
    End Sub

    <Fact>
    Public Sub RegisterMonitorShowsADroppedRegisterUntilItIsRemoved()
        Dim monitor As RegisterTuning = Start("REGISTER")
        Dim grid As DataGridView = Find(Of DataGridView)(monitor, "DataGridView_Kahen")
        _host.RegisterBank(A1_L1) = 1234
        ' A drop on column 0 puts the register's sign in that column and its value in the next
        ' one. The pair at columns 2 and 3 is filled the same way.
        DropRegister(monitor, "PNO_A1_L1", 0, 0)
        DropRegister(monitor, "PNO_AL1_SEL_L1", 2, 0)
        ' AL1_SEL_L1 is shown as a choice text: 2 reads "PL" and 1 reads "PH".
        _host.RegisterBank(AL1_SEL_L1) = 2
        Assert.True(Pump(4, Function() "123.4".Equals(grid(1, 0).Value) AndAlso "PL".Equals(grid(3, 0).Value)))
        Assert.Equal("A1", grid(0, 0).Value)
        Assert.Equal("AL1", grid(2, 0).Value)

        grid.ClearSelection()
        grid(0, 0).Selected = True
        ' Only the selected pair is removed. The grid is passed as Nothing because the handler is
        ' called with no sender.
        Run(monitor, "DeleteRegisterToolStripMenuItem_Click", Nothing, EventArgs.Empty)
        Assert.Null(grid(0, 0).Value)
        _host.RegisterBank(A1_L1) = 999
        _host.RegisterBank(AL1_SEL_L1) = 1
        ' The remaining pair keeps updating (now "PH"), while the removed pair's value cell stays
        ' empty even though A1_L1 changed to 999.
        Assert.True(Pump(4, Function() "PH".Equals(grid(3, 0).Value)))
        Assert.Null(grid(1, 0).Value)

        ' the last of the 24 places (row 6), then "Delete all" (answered Yes)
        DropRegister(monitor, "PNO_P_L1_P1", 6, 5)
        ' Column 6, row 5 is the last place: four name/value pairs across six rows give 24 places.
        ' Its value lands in column 7.
        Assert.True(Pump(4, Function() grid(7, 5).Value IsNot Nothing))
        Using boxes As Timer = AnswerMessageBoxes("Yes")
            Find(Of Button)(monitor, "ButtonAllDel").PerformClick()
        End Using
        ' The click runs inside the Using block, so its confirmation box is answered Yes and every
        ' place is cleared, including the pair at column 2.
        Assert.Null(grid(6, 5).Value)
        Assert.Null(grid(2, 0).Value)
    End Sub

    <Fact>
    Public Sub DataSetWindowStoresAValueInRangeAndRefusesOneOutOfRange()
        Dim monitor As RegisterTuning = Start("REGISTER")
        Dim grid As DataGridView = Find(Of DataGridView)(monitor, "DataGridView_Kahen")
        DropRegister(monitor, "PNO_A1_L1", 0, 0)
        ' A1_L1 starts at 0 and reads "0.0" with one decimal place.
        Assert.True(Pump(4, Function() "0.0".Equals(grid(1, 0).Value)))
        Dim value As Func(Of DataSetWindow, TextBox) = Function(w) w.Controls.OfType(Of TextBox)().First()
        Dim ok As Func(Of DataSetWindow, Button) = Function(w) DirectCast(w.AcceptButton, Button)
        ' The two steps share one window. The first step waits for no message. Once the text is
        ' "3000.1", the window stays open after the refusal, and the second step waits until that
        ' refusal has been answered and counted.
        Using boxes As Timer = AnswerMessageBoxes("OK"), window As Timer = OnModal(Of DataSetWindow)(
                Function(w) ok(w).Enabled AndAlso _messages.Count = If(value(w).Text = "3000.1", 1, 0),
                Sub(w)
                    value(w).Text = "3000.1"
                    ok(w).PerformClick()
                End Sub,
                Sub(w)
                    value(w).Text = "-12.5"
                    ok(w).PerformClick()
                End Sub)
            grid.CurrentCell = grid(1, 0)
            ' Double-clicking the value cell opens the data set window modally. Both timers run
            ' inside its loop until it closes.
            Run(monitor, "DataGridView_CellDoubleClick", grid, New DataGridViewCellEventArgs(1, 0))
        End Using
        ' 3000.1 is above the upper limit 3000.0: refused with a message, nothing written
        Assert.Single(_messages)
        ' -12.5 with one decimal place is -125, stored as a 16-bit two's-complement word: 65536 -
        ' 125 = 65411.
        Assert.True(Pump(4, Function() _host.RegisterBank(A1_L1) = &H10000 - 125))
        Assert.True(Pump(4, Function() "-12.5".Equals(grid(1, 0).Value)))
    End Sub

    <Fact>
    Public Sub HexDisplayShowsAndTakesRegisterValuesInHex()
        Dim monitor As RegisterTuning = Start("REGISTER")
        Dim grid As DataGridView = Find(Of DataGridView)(monitor, "DataGridView_Kahen")
        _host.RegisterBank(A1_L1) = 1234
        DropRegister(monitor, "PNO_A1_L1", 0, 0)
        ' Switching to hex unchecks the decimal item, so only one format is checked at a time.
        MenuItem(monitor, "FormatHexToolStripMenuItem").PerformClick()
        Assert.False(MenuItem(monitor, "FormatDecimalToolStripMenuItem").Checked)
        ' Raw 1234 is 0x4D2, shown without the decimal point.
        Assert.True(Pump(4, Function() "0x4D2".Equals(grid(1, 0).Value)))
        Dim value As Func(Of DataSetWindow, TextBox) = Function(w) w.Controls.OfType(Of TextBox)().First()
        Using window As Timer = OnModal(Of DataSetWindow)(Function(w) w.AcceptButton IsNot Nothing AndAlso DirectCast(w.AcceptButton, Button).Enabled,
                                                            Sub(w)
                                                                value(w).Text = "0x1F"
                                                                DirectCast(w.AcceptButton, Button).PerformClick()
                                                            End Sub)
            grid.CurrentCell = grid(1, 0)
            Run(monitor, "DataGridView_CellDoubleClick", grid, New DataGridViewCellEventArgs(1, 0))
        End Using
        ' The text "0x1F" is stored as 31 and read back in the same hex form.
        Assert.True(Pump(4, Function() _host.RegisterBank(A1_L1) = 31 AndAlso "0x1F".Equals(grid(1, 0).Value)))
    End Sub

    <Fact>
    Public Sub CopyPutsTheWindowWithItsValuesOnTheClipboard()
        Dim monitor As RegisterTuning = Start("TUNING")
        Dim pv As Label = Find(Of Label)(monitor, "LabelLoopPVValue")
        Assert.True(Pump(6, Function() pv.Text = "123.4"))
        MenuItem(monitor, "CopyClipboadToolStripMenuItem").PerformClick()
        ' the image on the program's clipboard (Mono's X11 driver holds it; other programs get none)
        Dim x11 As Type = GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        Dim clipboard As Object = x11.GetField("Clipboard", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)
        Dim image As Drawing.Bitmap = DirectCast(clipboard.GetType().GetMethod("GetImage", BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(clipboard, Nothing), Drawing.Bitmap)
        ' The image is the whole monitor window, not only its client area or a single panel.
        Assert.Equal(monitor.Size, image.Size)
        ' the PV panel's digits are in the image, where the panel is in the window
        Dim at As Drawing.Point = pv.PointToScreen(Drawing.Point.Empty) - New Drawing.Size(monitor.Parent.PointToScreen(monitor.Location))
        ' A pixel counts as a digit pixel when the sum of its absolute R, G and B differences from
        ' the label's fore colour is under 60. This tolerates smoothed edges.
        Dim near As Func(Of Drawing.Color, Boolean) = Function(c) Math.Abs(CInt(c.R) - pv.ForeColor.R) + Math.Abs(CInt(c.G) - pv.ForeColor.G) + Math.Abs(CInt(c.B) - pv.ForeColor.B) < 60
        ' Walks every pixel of the label's area: index i maps to x = i Mod Width and y = i \
        ' Width. Mod and \ bind tighter than +, so each is added to the offset.
        Assert.Contains(Enumerable.Range(0, pv.Width * pv.Height), Function(i) near(image.GetPixel(at.X + i Mod pv.Width, at.Y + i \ pv.Width)))
    End Sub

    <Fact>
    Public Sub TrendDataIsSavedAsCsv()
        Dim monitor As RegisterTuning = Start("TUNING")
        _host.RegisterBank(2311) = 1500 ' SP 1 of loop 1
        _host.RegisterBank(3001) = 50 ' P of PID group 1
        Assert.True(Pump(6, Function() Find(Of Label)(monitor, "LabelLoopPVValue").Text = "123.4"))
        ' Two more seconds of message loop before saving, so the file has recorded data after the
        ' value check.
        Pump(2)
        Dim file As String = Path.Combine(_data, "trend.csv")
        ' FileSave returns a Boolean telling whether the file was written; the second call below
        ' relies on that.
        Run(monitor, "FileSave", file)
        Dim lines As String() = IO.File.ReadAllLines(file)
        ' Index 6 is the header of the trend table. The row for Trend2 (PV of LOOP1) follows two
        ' lines later.
        Assert.Equal("Trend,Loop,Data,Decimal point,Unit,Color,Scale min,Scale max", lines(6))
        Assert.StartsWith("Trend2,LOOP1,PV,1,C,Blue,""0"",""2000""", lines(8))
        Dim data As String() = lines.Last().Split(","c)
        ' In the last data line, field 2 is SP and field 3 is PV, each in quotes.
        Assert.Equal("""150.0""", data(2))
        Assert.Equal("""123.4""", data(3))
        ' fixed registers: SPNO 1, SP1 150.0, PIDNO 1, P 5.0 (%, one decimal place)
        Assert.True(lines.Last().Contains("""1"",""150.0"","""",""1"",""5.0"""), lines.Last())
        ' a file that cannot be written is reported, and not taken as saved
        Using boxes As Timer = AnswerMessageBoxes("OK")
            ' The folder "missing" does not exist, so the write fails. False is returned and one
            ' message box is answered.
            Assert.Equal(False, Run(monitor, "FileSave", Path.Combine(_data, "missing", "trend.csv")))
        End Using
        Assert.Single(_messages)
    End Sub

    <Fact>
    Public Sub SamplingIntervalRegistersAndColoursAreKeptAcrossARestart()
        Dim monitor As RegisterTuning = Start("TUNING")
        ' A register dropped in the TUNING view. Its name "A1" is expected back at column 2, row 1
        ' after the restart.
        DropRegister(monitor, "PNO_A1_L1", 2, 1)
        Find(Of TrendData)(monitor, "TrendData1").TrendColor = Drawing.Color.Red
        Dim status As StatusStripMonitor = Find(Of StatusStripMonitor)(monitor, "StatusStripMonitor1")
        Using dialog As Timer = OnModal(Of StatusStripMonitor.SMPDialog)(Function(d) True,
                                   Sub(d)
                                       Find(Of TextBox)(d, "TextBoxSecond").Text = "5"
                                       Find(Of Button)(d, "OK_Button").PerformClick()
                                   End Sub)
            ' Opens the sampling dialog modally. The timer fills in 5 seconds and clicks OK inside
            ' that dialog's loop.
            status.ShowSamplingDialog()
        End Using
        Assert.Equal(5, status.CommunicationInterval)
        ' the host's Exit: the monitor closes first (its settings go to the host's file), then the host
        Using boxes As Timer = AnswerMessageBoxes("No")
            ' The monitor closes first, then the host. A box that opens on the way is answered
            ' "No" while the pump waits for the host to be disposed.
            MenuItem(monitor, "ExitToolStripMenuItem").PerformClick()
            Assert.True(Pump(3, Function() _host.IsDisposed))
        End Using

        ' A new host in the same data folder, since the variable is still set. The restored
        ' interval, register and colour show what the first host stored.
        monitor = Start("TUNING")
        Assert.Equal(5, Find(Of StatusStripMonitor)(monitor, "StatusStripMonitor1").CommunicationInterval)
        Assert.Equal("A1", Find(Of DataGridView)(monitor, "DataGridView_Kahen")(2, 1).Value)
        Assert.Equal(Drawing.Color.Red.ToArgb(), Find(Of TrendData)(monitor, "TrendData1").TrendColor.ToArgb())
    End Sub

    <Fact>
    Public Sub TuningMonitorRunsInCascadeControl()
        ' A cascade control mode replaces the single-loop default, so the output shown comes from
        ' the second loop.
        Dim monitor As RegisterTuning = Start("TUNING", IL5A_Host.ControlMode.CTLMD_CS_PV_FF_CLOSE)
        _host.RegisterBank(OUT_L2) = 321
        Dim out As Label = Find(Of Label)(monitor, "LabelLoopOut1Value")
        ' OUT_L2 = 321 with one decimal place reads "32.1" in the same output label the
        ' single-loop test uses.
        Assert.True(Pump(5, Function() out.Text = "32.1"), out.Text)
        Assert.Equal("123.4", Find(Of Label)(monitor, "LabelLoopPVValue").Text)
        Assert.Equal("150.0", Find(Of Label)(monitor, "LabelLoopSPValue").Text)
        Assert.Equal("CAS-FF", Find(Of Label)(monitor, "LabelContModeValue").Text)

        Dim cam As ComboBox = Find(Of ComboBox)(monitor, "ComboboxCAM")
        Choose(cam, "MAN")
        ' Picking MAN on the cascade combo writes 2 to C_A_M. The combo is disabled until the
        ' read-back enables it again.
        Assert.True(Pump(2, Function() _host.RegisterBank(C_A_M) = 2))
        Assert.True(Pump(4, Function() cam.Enabled))
        Assert.Equal("MAN", cam.Text)
    End Sub
End Class

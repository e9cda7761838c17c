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

    Private ReadOnly _data As String = Path.Combine(Path.GetTempPath(), "mnt_" & Guid.NewGuid().ToString("N"))
    Private _host As LL50AHost.Host
    Private ReadOnly _messages As New List(Of String)

    ''' <summary>D registers of the stand-in table</summary>
    Private Const PV_L1 As Integer = 2003, CSP_L1 As Integer = 2004, OUT_L1 As Integer = 2005, A_M_L1 As Integer = 2101, AT_L1 As Integer = 2102
    Private Const S_R As Integer = 2103, R_L_L1 As Integer = 2105, A1_L1 As Integer = 4002, PV_RH_L1 As Integer = 5201, PV_DP_L1 As Integer = 5203, CTLMD As Integer = 5101
    Private Const SPNO_L1 As Integer = 2301, PIDNO_L1 As Integer = 2302

    Public Sub New()
        Environment.SetEnvironmentVariable("LL50A_DATA", _data)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If _host IsNot Nothing Then _host.Dispose()
        Environment.SetEnvironmentVariable("LL50A_DATA", Nothing)
        Try
            Directory.Delete(_data, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>Starts the host with a controller holding PV 123.4, SP 150.0, OUT 45.6 % (one decimal place) and returns the monitor once shown.</summary>
    Private Function Start(ByVal argument As String) As RegisterTuning
        _host = New LL50AHost.Host(argument)
        Dim bank As LL50ADevice.RegisterBank = _host.RegisterBank
        bank(PV_L1) = 1234 : bank(CSP_L1) = 1500 : bank(OUT_L1) = 456
        bank(PV_RH_L1) = 2000 : bank(PV_DP_L1) = 1 : bank(CTLMD) = 1 : bank(R_L_L1) = 1 : bank(SPNO_L1) = 1 : bank(PIDNO_L1) = 1
        _host.Show()
        Dim monitor As RegisterTuning = Nothing
        Pump(5, Function()
                    monitor = _host.MdiChildren.OfType(Of RegisterTuning)().FirstOrDefault()
                    Return monitor IsNot Nothing AndAlso monitor.Visible
                End Function)
        Assert.NotNull(monitor)
        Return monitor
    End Function

    ''' <summary>Runs the message loop until the condition holds (or the time is up); returns the condition.</summary>
    Private Shared Function Pump(ByVal seconds As Double, Optional ByVal condition As Func(Of Boolean) = Nothing) As Boolean
        Dim until As Date = Now.AddSeconds(seconds)
        While Now < until
            Application.DoEvents()
            If condition IsNot Nothing AndAlso condition() Then Return True
            Threading.Thread.Sleep(20)
        End While
        Return condition IsNot Nothing AndAlso condition()
    End Function

    Private Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return DirectCast(parent.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function Run(ByVal target As Object, ByVal method As String, ParamArray args As Object()) As Object
        Return target.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).Invoke(target, args)
    End Function

    ''' <summary>Picks an item of a combo box as the user does (the change is committed).</summary>
    Private Shared Sub Choose(ByVal combo As ComboBox, ByVal item As String)
        Run(combo, "OnEnter", EventArgs.Empty)
        combo.SelectedItem = item
        Run(combo, "OnSelectionChangeCommitted", EventArgs.Empty)
    End Sub

    ''' <summary>Drops a register of the table (by key) on a cell of the register monitor, as dragged from the register list.</summary>
    Private Sub DropRegister(ByVal monitor As RegisterTuning, ByVal key As String, ByVal column As Integer, ByVal row As Integer)
        Dim grid As DataGridView = Find(Of DataGridView)(monitor, "DataGridView_Kahen")
        Dim pno As Integer
        _host.PAR_GetParameterNoByName(key, pno, _host.PARA_VER)
        Dim info As IL5A_Host.DRegisterInfo = _host.DRegInfo(pno)
        info.RegisterEnabledBit = IL5A_Host.RegisterEnabledBit.LadderLD
        Dim cell As Drawing.Rectangle = grid.GetCellDisplayRectangle(column, row, False)
        Dim pt As Drawing.Point = grid.PointToScreen(New Drawing.Point(cell.Left + 4, cell.Top + 4))
        Dim e As New DragEventArgs(New DataObject(GetType(IL5A_Host.DRegisterInfo).FullName, info), 0, pt.X, pt.Y, DragDropEffects.Copy, DragDropEffects.None)
        Run(monitor, "DataGridView_Kahen_DragOver", grid, e)
        Assert.Equal(DragDropEffects.Copy, e.Effect)
        Run(monitor, "DataGridView_Kahen_DragDrop", grid, e)
    End Sub

    ''' <summary>Closes the modal windows (message boxes) that open while the returned timer runs, keeping their texts.</summary>
    Private Function CloseMessageBoxes() As Timer
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f.Modal AndAlso Not TypeOf f Is DataSetWindow Then
                                           _messages.Add(String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                           f.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Return timer
    End Function

    <Fact>
    Public Sub TuningMonitorShowsTheControllersValuesAndFollowsThem()
        Dim monitor As RegisterTuning = Start("TUNING")
        Dim pv As Label = Find(Of Label)(monitor, "LabelLoopPVValue")
        Assert.True(Pump(5, Function() pv.Text = "123.4"), pv.Text)
        Assert.Equal("150.0", Find(Of Label)(monitor, "LabelLoopSPValue").Text)
        Assert.Equal("150.0", Find(Of TrendData)(monitor, "TrendData1").TrendValue)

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
        Assert.True(Pump(5, Function() runStop.Text = "RUN" AndAlso remote.Text = "LCL"))

        Choose(runStop, "STOP")
        Choose(autoMan, "MAN")
        Choose(remote, "REM")
        Choose(tuning, "ON")
        Assert.True(Pump(2, Function() _host.RegisterBank(S_R) = 1 AndAlso _host.RegisterBank(AT_L1) = 1))
        Assert.Equal(1, CInt(_host.RegisterBank(A_M_L1)))
        Assert.Equal(0, CInt(_host.RegisterBank(R_L_L1)))
        Assert.False(runStop.Enabled)
        ' read back a second after the write: the combo is enabled again with the controller's value
        Assert.True(Pump(4, Function() runStop.Enabled AndAlso tuning.Enabled AndAlso remote.Enabled))
        Assert.Equal("STOP", runStop.Text)
        Assert.Equal("MAN", autoMan.Text)
        Assert.Equal("REM", remote.Text)
        Assert.Equal("ON", tuning.Text)
    End Sub
End Class

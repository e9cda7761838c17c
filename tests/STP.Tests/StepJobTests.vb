Imports Xunit

''' <summary>
''' The step editor's jobs through its Base, joined to the stand-in host as the host joins it.
''' The host's message boxes are recorded (answered OK/Yes) instead of shown.
''' </summary>
Public Class StepJobTests
    Implements IDisposable

    ''' <summary>
    ''' This host answers its message boxes itself and records each prompt, so tests can assert on
    ''' the messages without a dialog blocking them.
    ''' </summary>
    Private Class TestHost
        Inherits LL50AHost.Host
        Implements IL5A_Host
        Public ReadOnly Messages As New List(Of String)
        Public Sub New()
            ' no plug-in of its own: the tests hand the host's data to Base as OpenTarget does
            MyBase.New("NONE")
        End Sub
        Public Function NeptuneMsgBox(ByVal Prompt As String, Optional ByVal Buttons As MsgBoxStyle = MsgBoxStyle.OkOnly) As MsgBoxResult Implements IL5A_Host.NeptuneMsgBox
            Messages.Add(Prompt)
            ' Any style that includes the YesNo bits is answered Yes; OkOnly and every style
            ' without those bits get OK.
            Return If((Buttons And MsgBoxStyle.YesNo) = MsgBoxStyle.YesNo, MsgBoxResult.Yes, MsgBoxResult.Ok)
        End Function
    End Class

    Private ReadOnly _host As TestHost
    Private ReadOnly _stp As Base
    Private ReadOnly _ver As String

    Public Sub New()
        ' The variable is set before the host is created, so the host starts with its data
        ' variable already pointing at a temp folder.
        Environment.SetEnvironmentVariable("LL50A_DATA", IO.Path.Combine(IO.Path.GetTempPath(), "ll50a-stp-tests"))
        _host = New TestHost
        ' The host's version string is handed to Base and passed to every parameter call, so both
        ' sides work with the same version.
        _ver = _host.PARA_VER
        _stp = New Base
        _stp.Host = _host
        _stp.PARA_VER = _ver
        _stp.LEVL_PARA = IL5A_Host.LEVL_PARAMETER.CONF_LEVL_ADVANCE
        ' Patterns 1 to 30 are cleared silently before and after each test so every test starts
        ' with no pattern in use; 30 is the highest number the range test accepts.
        For ptn As Integer = 1 To 30
            _stp.DeletePattern(ptn, False)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For ptn As Integer = 1 To 30
            _stp.DeletePattern(ptn, False)
        Next
        _host.Dispose()
    End Sub

    ''' <summary>Writes segments (TSP, TIME) 1.. of a pattern and its name into the table.</summary>
    Private Sub MakePattern(ByVal ptn As Integer, ByVal name As String, ParamArray segs As Integer())
        Dim tsp, time, pname As Integer
        _host.PAR_GetParameterNoByName("PNO_SEG_TSP", tsp, _ver)
        _host.PAR_GetParameterNoByName("PNO_SEG_TIME", time, _ver)
        _host.PAR_GetParameterNoByName("PNO_PTN_PNAME", pname, _ver)
        ' The name is written at segment 1, which is where SegValue reads it back.
        _host.PTN_SetParameter(pname, name, _ver, 0, ptn, 1)
        For s As Integer = 1 To segs.Length
            _host.PTN_SetParameter(tsp, segs(s - 1).ToString, _ver, 0, ptn, s)
            ' Every segment gets time 60, which the CSV test expects as "Segment time,s,60,60".
            _host.PTN_SetParameter(time, "60", _ver, 0, ptn, s)
        Next
    End Sub

    Private Function SegValue(ByVal key As String, ByVal ptn As Integer, ByVal seg As Integer) As String
        Dim pno As Integer
        Dim data As String = String.Empty
        _host.PAR_GetParameterNoByName(key, pno, _ver)
        _host.PTN_GetParameter(pno, data, _ver, , ptn, seg)
        Return data.Trim()
    End Function

    <Fact>
    Public Sub OpenEditor_ShowsThePatternsInTabs()
        MakePattern(2, "RAMP", 1000, 5000)
        ' a stored setting that matches none of its choices is shown empty
        Dim tmrt As Integer
        _host.PAR_GetParameterNoByName("PNO_SEG_TMRT", tmrt, _ver)
        _host.PTN_SetParameter(tmrt, "5", _ver, 0, 2, 1)
        _host.Show()
        _stp.PatternSetting = New IL5A_STP.PatternSettings
        _stp.Show()
        ' DoEvents lets the form finish loading before its controls are searched.
        Application.DoEvents()
        Dim form As Form = _host.MdiChildren.Single()
        Dim tabs As TabControl = DirectCast(form.Controls.Find("TabPattern", True).Single(), TabControl)
        ' Only pattern 2 exists, so it is the first tab and the only number in PatternNum.
        Assert.Equal("PTN2", tabs.TabPages(0).Text)
        Assert.Equal(New Integer() {2}, _stp.L5A_StepData.PatternNum.ToArray())
        Assert.Equal("RAMP", _stp.L5A_StepData.PatternDatas(0).PTN_PNAME)
        ' The two segments from MakePattern, counted against the 99-segment total, give "2 / 99".
        Assert.Equal("Segments used: 2 / 99", DirectCast(form.Controls.Find("StatusStrip1", True).Single(), StatusStrip).Items(0).Text)
        Dim stat As DataGridView = DirectCast(form.Controls.Find("DataGridViewSTAT", True).Single(), DataGridView)
        Assert.Null(stat.Rows.Cast(Of DataGridViewRow)().Single(Function(r) "TM.RT".Equals(r.HeaderCell.Value)).Cells(1).Value)
        form.Close()
    End Sub

    ''' <summary>Shows the editor on the host and returns it with its segment tab selected.</summary>
    Private Function ShowSegments() As StepForm
        _host.Show()
        _stp.PatternSetting = New IL5A_STP.PatternSettings
        _stp.Show()
        Dim form As StepForm = DirectCast(_host.MdiChildren.Single(), StepForm)
        ' The segment tab is selected before DoEvents so the segment grid is on view when the
        ' helpers edit it.
        form.TabMenu.SelectedTab = form.TabPage3
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Types a value into segment seg's row for key, as a user leaves the cell.</summary>
    Private Sub TypeSegmentValue(ByVal form As StepForm, ByVal key As String, ByVal seg As Integer, ByVal text As String)
        Dim grid As DataGridView = form.DataGridViewSEG
        ' Segment rows are found by the parameter key held in their Tag.
        Dim row As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) key.Equals(r.Tag))
        ' Segment seg sits in column seg + 1, so segment 1 is column 2.
        grid.CurrentCell = grid(seg + 1, row.Index)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        ' Moving to the row above ends the edit the way leaving the cell does, which needs the
        ' key's row not to be the grid's first.
        grid.CurrentCell = grid(seg + 1, row.Index - 1)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub EditSegmentValue_StoresInRange_RefusesOutOfRange()
        Dim form As StepForm = ShowSegments()
        ' With no pattern in use, typing into segment 1 goes to pattern 1, which then counts one
        ' segment in use.
        TypeSegmentValue(form, "PNO_SEG_TIME", 1, "90")
        TypeSegmentValue(form, "PNO_SEG_TSP", 1, "250.5")
        Assert.Equal("90", SegValue("PNO_SEG_TIME", 1, 1))
        ' Worked: 250.5 is stored as 2505, with one decimal place kept in the integer, while time
        ' 90 stays 90.
        Assert.Equal("2505", SegValue("PNO_SEG_TSP", 1, 1))
        Assert.Equal(1, _host.GetPTN_USE_SEG(_ver, 1))
        Assert.Empty(_host.Messages)

        ' 1000.1 lies outside 0.0 to 1000.0, so one MSG_E_INPUT message is expected, the stored
        ' 2505 stays unchanged, and the label shows the range.
        TypeSegmentValue(form, "PNO_SEG_TSP", 1, "1000.1")
        Assert.Equal("2505", SegValue("PNO_SEG_TSP", 1, 1))
        Assert.Equal(Global.jp.co.welbetor.is.LL50A.L5A_STP.My.Resources.MSG_E_INPUT, _host.Messages.Single())
        Assert.Equal("Range: 0.0 to 1000.0", form.lblSettingZoon.Text)
        form.Close()
    End Sub

    <Fact>
    Public Sub EditUnusedSegment_TheNextValueIsStoredToo()
        Dim form As StepForm = ShowSegments()
        TypeSegmentValue(form, "PNO_SEG_TSP", 1, "100")
        ' a user types the next value some time later
        Dim later As Date = Date.Now.AddMilliseconds(300)
        While Date.Now < later
            Application.DoEvents()
        End While
        TypeSegmentValue(form, "PNO_SEG_TIME", 1, "60")
        Assert.Equal("60", SegValue("PNO_SEG_TIME", 1, 1))
        Assert.Equal(1, _host.GetPTN_USE_SEG(_ver, 1))
        form.Close()
    End Sub

    <Fact>
    Public Sub EditTheSelectedCellAgain_StoresTheSecondValue()
        MakePattern(1, "P", 100)
        Dim form As StepForm = ShowSegments()
        Dim grid As DataGridView = form.DataGridViewSEG
        ' Column 2 is segment 1, and the cell stays current while it is edited twice, each edit
        ' ended with EndEdit.
        grid.CurrentCell = grid(2, grid.Rows.Cast(Of DataGridViewRow)().Single(Function(r) "PNO_SEG_TSP".Equals(r.Tag)).Index)
        For Each value As String In {"700", "600"}
            grid.BeginEdit(True)
            grid.EditingControl.Text = value
            grid.EndEdit()
            Application.DoEvents()
        Next
        ' Only the second value is kept: 600 is stored as 6000.
        Assert.Equal("6000", SegValue("PNO_SEG_TSP", 1, 1))
        form.Close()
    End Sub

    <Fact>
    Public Sub InsertThenDeleteSegment_ShiftsTheSegments()
        MakePattern(1, "P", 100, 200)
        Dim form As StepForm = ShowSegments()
        ' Worked: with segments 100 and 200 and current segment 2, the insert adds a 0 segment at
        ' 2 and pushes 200 to 3.
        form._ptnInfo.CurrentSegment = 2
        form.InsertSegmentToolStripMenuItem.PerformClick()
        Assert.Equal(3, _host.GetPTN_USE_SEG(_ver, 1))
        Assert.Equal("0", SegValue("PNO_SEG_TSP", 1, 2))
        Assert.Equal("200", SegValue("PNO_SEG_TSP", 1, 3))

        form._ptnInfo.CurrentSegment = 1
        ' Deleting segment 1 (the 100) shifts 0 and 200 down to segments 1 and 2.
        form.DeleteSegmentToolStripMenuItem.PerformClick()
        Assert.Equal(2, _host.GetPTN_USE_SEG(_ver, 1))
        Assert.Equal("0", SegValue("PNO_SEG_TSP", 1, 1))
        Assert.Equal("200", SegValue("PNO_SEG_TSP", 1, 2))
        form.Close()
    End Sub

    <Fact>
    Public Sub CopyThenDeletePattern_MovesSegmentsInTheTable()
        MakePattern(1, "SOURCE", 100, 200, 300)
        ' The copy brings all three segments and the name from pattern 1 to pattern 4.
        _stp.CopyPTN(1, 4)
        Assert.Equal(3, _host.GetPTN_USE_SEG(_ver, 4))
        Assert.Equal("200", SegValue("PNO_SEG_TSP", 4, 2))
        Assert.Equal("SOURCE", SegValue("PNO_PTN_PNAME", 4, 1))

        ' Deleting the copy returns True and leaves the source's three segments in place.
        Assert.True(_stp.DeletePattern(4, True))
        Assert.Equal(0, _host.GetPTN_USE_SEG(_ver, 4))
        Assert.Equal(3, _host.GetPTN_USE_SEG(_ver, 1))
    End Sub

    ''' <summary>When the pattern dialog opens, ticks the 1-based rows of its tool side, then of its
    ''' other side, and presses its button; a dialog left open is closed.</summary>
    Private Sub AnswerPatternDialog(ByVal toolRows As Integer(), ByVal otherRows As Integer())
        ' A Windows Forms timer ticks inside whatever message loop is running, including one a
        ' dialog opens, so it can find the dialog among the open forms.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim dialog As PTNSelectDialog = Application.OpenForms.OfType(Of PTNSelectDialog)().FirstOrDefault()
                If dialog Is Nothing OrElse Not dialog.Visible Then Return
                ' Disposing the timer stops it first, so each dialog is answered only once.
                timer.Dispose()
                For Each side As Tuple(Of DataGridView, Integer()) In {Tuple.Create(dialog.DataGridViewPTN_A, toolRows), Tuple.Create(dialog.DataGridViewPTN_B, otherRows)}
                    For Each row As Integer In side.Item2
                        ' Rows are given 1-based, so the cell clicked is column 0 of row - 1.
                        Dim cell As Rectangle = side.Item1.GetCellDisplayRectangle(0, row - 1, False)
                        Dim click As New MouseEventArgs(MouseButtons.Left, 1, cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2, 0)
                        For Each name As String In {"OnMouseDown", "OnMouseUp", "OnMouseClick"}
                            ' DataGridView's OnMouseDown, OnMouseUp and OnMouseClick are
                            ' protected, so reflection raises them at the cell's centre in the
                            ' order of a real click.
                            GetType(DataGridView).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(side.Item1, {click})
                        Next
                    Next
                Next
                dialog.ButtonExec.PerformClick()
                ' A dialog still open after the button is closed, so the menu click that opened it
                ' can return.
                If dialog.Visible Then dialog.Close()
            End Sub
        timer.Start()
    End Sub

    <Fact>
    Public Sub CopyPatternOntoAddedPattern_ReplacesItsEntry()
        MakePattern(2, "SOURCE", 100, 200)
        Dim form As StepForm = ShowSegments()
        ' Each answer is armed before its menu click, so the timer is already running when the
        ' dialog opens.
        AnswerPatternDialog({1}, {})
        form.AddPatternToolStripMenuItem.PerformClick()
        ' Tool-side row 2 is copied onto other-side row 1, and pattern 1 is expected to end with
        ' pattern 2's two segments and name.
        AnswerPatternDialog({2}, {1})
        form.CopyPatternToolStripMenuItem.PerformClick()
        Assert.Equal(2, _host.GetPTN_USE_SEG(_ver, 1))
        Assert.Equal("SOURCE", _stp.L5A_StepData.PatternDatas.Single(Function(p) p.PTN_No = 1).PTN_PNAME)
        form.Close()
    End Sub

    <Fact>
    Public Sub SaveAndReload_StepData_RestoresThePatterns()
        MakePattern(3, "SAVED", 150, 250)
        Dim saved As New Text.StringBuilder
        Using writer As Xml.XmlWriter = Xml.XmlWriter.Create(saved)
            ' The data is written inside an STP element, and MoveToContent below puts the reader
            ' on that element before ReadXml.
            writer.WriteStartElement("STP")
            _stp.WriteXml(writer)
            writer.WriteEndElement()
        End Using
        _stp.DeletePattern(3, False)
        Assert.Equal(0, _host.GetPTN_USE_SEG(_ver, 3))

        Using reader As Xml.XmlReader = Xml.XmlReader.Create(New IO.StringReader(saved.ToString))
            reader.MoveToContent()
            _stp.ReadXml(reader)
        End Using
        Assert.Equal(2, _host.GetPTN_USE_SEG(_ver, 3))
        Assert.Equal("250", SegValue("PNO_SEG_TSP", 3, 2))
        Assert.Equal("SAVED", SegValue("PNO_PTN_PNAME", 3, 1))
        Assert.Equal(New Integer() {3}, _stp.L5A_StepData.PatternNum.ToArray())
    End Sub

    <Fact>
    Public Sub PatternCsv_HoldsNameAndSegmentValues()
        MakePattern(5, "CSV, ONE", 10, 20)
        Dim data As New IL5A_STP.L5A_DataStep
        data.PatternDatas = New IL5A_STP.PatternData() {_host.GetParaDataDLLBySteoOne(5, _host.GetAllMenuInfoByPTN(1, _ver), _ver, True)}
        Dim lines As String() = _stp.GetPatternCSVData(5, data, _ver).ToString().Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
        ' A name containing a comma is quoted in the CSV line.
        Assert.Equal("PTN5,""CSV, ONE""", lines(0))
        ' Worked: stored TSP values 10 and 20 appear as 1.0 and 2.0.
        Assert.Contains("Final target setpoint,,1.0,2.0", lines)
        Assert.Contains("Segment time,s,60,60", lines)
    End Sub

    <Fact>
    Public Sub SegmentLimits_RefuseMoreThanTheMaximum()
        ' total segments (PNO_PRG_SEG_MAX 99): a copy adds the source and drops the destination's
        Assert.True(_stp.CheckOneSegNum(IL5A_STP.MaxSegCheckType.SEGTOTAL, 1, 10, 90, 1))
        Assert.False(_stp.CheckOneSegNum(IL5A_STP.MaxSegCheckType.SEGTOTAL, 1, 10, 90, 0))
        Assert.Contains("(100 of 99)", _host.Messages.Last())
        ' adding one segment counts the segments in use
        MakePattern(1, "A", Enumerable.Repeat(1, 50).ToArray())
        MakePattern(2, "B", Enumerable.Repeat(1, 48).ToArray())
        ' 50 + 48 = 98 segments are in use, so one more makes 99 and is allowed.
        Assert.True(_stp.CheckOneSegNum(IL5A_STP.MaxSegCheckType.ADD, 1, 51))
        MakePattern(3, "C", 1)
        ' Pattern 3 brings the total to 99, so one more would make 100 and is refused.
        Assert.False(_stp.CheckOneSegNum(IL5A_STP.MaxSegCheckType.ADD, 1, 52))
        ' inserting into one pattern: its segments plus the inserted ones
        Assert.True(_stp.CheckOnePatternSegNum(IL5A_STP.SegCheckType.InsertSegment, 98, 1, 1))
        Assert.False(_stp.CheckOnePatternSegNum(IL5A_STP.SegCheckType.InsertSegment, 99, 1, 1))
    End Sub

    <Fact>
    Public Sub PatternNumberRange_IsOneToPatternMaximum()
        Assert.False(_stp.CheckOnePatternSegNum(IL5A_STP.SegCheckType.LOAD_PATTERN_INCLUDE_SEG0, 0, 0))
        Assert.True(_stp.CheckOnePatternSegNum(IL5A_STP.SegCheckType.LOAD_PATTERN_INCLUDE_SEG0, 30, 30))
        Assert.False(_stp.CheckOnePatternSegNum(IL5A_STP.SegCheckType.LOAD_PATTERN_INCLUDE_SEG0, 31, 31))
        _host.Messages.Clear()
        ' Only the call with True adds a message; the silent call with False adds none, so a
        ' single message is expected.
        Assert.False(_stp.DeletePattern(31, True))
        Assert.False(_stp.DeletePattern(0, False))
        Assert.Equal(New String() {"Pattern 31 is outside the pattern numbers."}, _host.Messages.ToArray())
    End Sub
End Class

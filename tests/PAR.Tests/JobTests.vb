Imports System.IO
Imports System.Windows.Forms
Imports jp.co.welbetor.[is].LL50A.L5A_MNG
Imports jp.co.welbetor.[is].LL50A.L5A_PAR
Imports Xunit

''' <summary>
''' The parameter window and custom display (part 003) as the stand-in host opens them for its
''' command-line arguments PAR / PARCUSTOM, on the stand-in parameter table in a temporary
''' LL50A_DATA. The user's input goes to the grid as typed text.
''' </summary>
Public Class JobTests
    Implements IDisposable

    Private ReadOnly _data As String = Path.Combine(Path.GetTempPath(), "par_" & Guid.NewGuid().ToString("N"))
    Private _host As LL50AHost.Host
    ''' <summary>Texts of the message boxes closed by CloseMessageBoxes</summary>
    Friend ReadOnly _messages As New List(Of String)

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

    ''' <summary>Starts the host with its command-line argument and returns the window it opens.</summary>
    Friend Function Start(Of T As Form)(ByVal argument As String) As T
        _host = New LL50AHost.Host(argument)
        _host.Show()
        For i As Integer = 1 To 100
            Application.DoEvents()
            Dim window As T = _host.MdiChildren.OfType(Of T)().FirstOrDefault()
            If window IsNot Nothing Then Return window
            Threading.Thread.Sleep(20)
        Next
        Throw New TimeoutException(argument)
    End Function

    Friend Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return DirectCast(parent.Controls.Find(name, True).Single(), T)
    End Function

    Friend Sub HostPar(ByVal key As String, ByRef pno As Integer)
        _host.PAR_GetParameterNoByName(key, pno, _host.PARA_VER)
    End Sub

    Friend Function HostValue(ByVal key As String) As String
        Dim pno As Integer, value As String = String.Empty
        _host.PAR_GetParameterNoByName(key, pno, _host.PARA_VER)
        _host.PAR_GetParameter(pno, value, _host.PARA_VER)
        Return value.Trim()
    End Function

    ''' <summary>Types a value into a grid cell as the user does: enter the cell, edit, leave it.</summary>
    Friend Shared Sub TypeInto(ByVal grid As DataGridView, ByVal row As Integer, ByVal text As String, Optional ByVal col As Integer = 1, Optional ByVal leaveTo As Integer = -1)
        grid.CurrentCell = grid(col, row)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.CurrentCell = grid(col, If(leaveTo >= 0, leaveTo, If(row = 0, 1, 0)))
        Application.DoEvents()
        Threading.Thread.Sleep(100)
        Application.DoEvents()
    End Sub

    ''' <summary>Closes the message boxes that open while the returned timer runs, keeping their texts.</summary>
    Friend Function CloseMessageBoxes() As Timer
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If f.Modal Then
                                           _messages.Add(String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                           f.Close()
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Return timer
    End Function

    ''' <summary>Selects a menu of the parameter window's tree by its text.</summary>
    Friend Shared Sub SelectMenu(ByVal form As ParameterForm, ByVal text As String)
        Dim tree As TreeView = Find(Of TreeView)(form, "TreeViewMenu")
        tree.SelectedNode = tree.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).Single(Function(n) n.Text = text)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub EditParameter_ValueStoredThroughHost_OutOfRangeRefusedWithRangeShown()
        Dim form As ParameterForm = Start(Of ParameterForm)("PAR")
        Assert.Equal({"セットアップパラメータ", "オペレーティングパラメータ"}, Find(Of TreeView)(form, "TreeViewMenu").Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        SelectMenu(form, "Operation parameters")
        Assert.Equal({"Group1", "Group2"}, Find(Of TabControl)(form, "TabGroup").TabPages.Cast(Of TabPage)().Select(Function(t) t.Text))
        Dim grid As DataGridView = Find(Of DataGridView)(form, "DataGridView1")
        Assert.Equal("SP", grid.Rows(0).HeaderCell.Value)

        ' SP: 0.0 to 1000.0 shown, stored with one decimal place (123.4 -> 1234) and read back
        TypeInto(grid, 0, "123.4")
        Assert.Equal("1234", HostValue("PNO_CSP_L1"))
        Assert.Equal("123.4", CStr(grid(1, 0).Value))
        Assert.True(form.ParaData.Modified)

        ' out of range: refused with a message, the range stays shown, nothing is stored
        Dim closer As Timer = CloseMessageBoxes()
        TypeInto(grid, 0, "2000")
        closer.Stop()
        Assert.Equal("設定範囲 : 0.0 ～ 1000.0", Find(Of Label)(form, "LblSettingRange").Text)
        Assert.Single(_messages)
        Assert.Equal("1234", HostValue("PNO_CSP_L1"))
        Assert.Equal("123.4", CStr(grid(1, 0).Value))
    End Sub

    <Fact>
    Public Sub CustomDisplay_ItemsFollowRows_RelaySignDroppedAndStored()
        Dim form As CustomDisp = Start(Of CustomDisp)("PARCUSTOM")
        Dim owner As Base = form.MyOwner
        Dim grid As DataGridView = Find(Of DataGridView)(form, "DataGridView1")
        Assert.Equal("EV3.I", grid.Rows(8).HeaderCell.Value)
        Assert.Equal("OFF", CStr(grid(1, 8).Value))
        Assert.False(owner.GetCustomDispONOFF({"PNO_EVENT3_RERAY_CD"}, 0))

        ' the host's register list: its I relay A1 (number 3) may be dropped on the event lamp's row, a D register may not
        Dim tree As TreeView = Find(Of TreeView)(_host, "RegisterTree")
        Dim relay As Object = tree.Nodes(1).Nodes.Cast(Of TreeNode)().Single(Function(n) DirectCast(n.Tag, IL5A_Host.DRegisterInfo).sDRegMark = "A1").Tag
        Dim cell As Drawing.Rectangle = grid.GetCellDisplayRectangle(1, 8, False)
        Dim target As Drawing.Point = grid.PointToScreen(New Drawing.Point(cell.X + 5, cell.Y + 5))
        Assert.Equal(DragDropEffects.Copy, Drag(grid, "OnDragOver", relay, target))
        Assert.Equal(DragDropEffects.None, Drag(grid, "OnDragOver", tree.Nodes(0).Nodes(0).Tag, target))

        ' dropped: stored as the relay number and shown as the sign at once, the lamp is on
        Drag(grid, "OnDragDrop", relay, target)
        Assert.Equal("3", HostValue("PNO_EVENT3_RERAY_CD1"))
        Assert.Equal("A1", CStr(grid(1, 8).Value))
        Assert.True(owner.GetCustomDispONOFF({"PNO_EVENT3_RERAY_CD"}, 0))
    End Sub

    ''' <summary>Raises the grid's drag event as the mouse over a screen point does, carrying a register list item; returns the effect.</summary>
    Private Shared Function Drag(ByVal grid As DataGridView, ByVal handler As String, ByVal item As Object, ByVal point As Drawing.Point) As DragDropEffects
        Dim e As New DragEventArgs(New DataObject(item), 0, point.X, point.Y, DragDropEffects.Copy, DragDropEffects.None)
        GetType(Control).GetMethod(handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, New Object() {e})
        Return e.Effect
    End Function

    <Fact>
    Public Sub ProgramPattern_SegmentGridTimesAndGraph_EndOfPatternLocksLaterSegments()
        Dim form As ParameterForm = Start(Of ParameterForm)("PAR")
        SelectMenu(form, "Program pattern (setpoints)")
        Find(Of TabControl)(form, "TabGroup").SelectedIndex = 1
        Application.DoEvents()
        Dim grid As DataGridView = Find(Of DataGridView)(form, "DataGridView1")
        ' columns name, unit, SEG1..SEG4; rows graph, cumulative time, TSP, TSP2, TIME
        Assert.Equal({"SEG1", "SEG2", "SEG3", "SEG4"}, grid.Columns.Cast(Of DataGridViewColumn)().Skip(2).Select(Function(c) c.HeaderText))
        Assert.Equal({"60", "90", "180"}, {grid(2, 1).Value, grid(3, 1).Value, grid(4, 1).Value})
        Assert.Equal({"500.0", "800.0", "300.0"}, {grid(2, 2).Value, grid(3, 2).Value, grid(4, 2).Value})
        Assert.Equal({2000, 5000, 8000, 3000, 0}, form.MyOwner._SPGraphData.TSP1)

        ' SEG2 ends the pattern: stored, the graph's time follows, SEG3 is cleared and locked
        TypeInto(grid, 4, "-1", 3, 2)
        Assert.Equal("-1", HostValue("PNO_UT_PTN_TIME_SEG2"))
        Assert.Equal(-1, form.MyOwner._SPGraphData.TIME(2))
        Assert.Equal("", CStr(grid(4, 2).Value))
        Assert.True(grid(4, 2).ReadOnly)
    End Sub

    <Fact>
    Public Sub Print_PagesFollowOnWithoutRepeatingTheSystemData()
        Dim form As ParameterForm = Start(Of ParameterForm)("PAR")
        Dim owner As Base = form.MyOwner
        ' as the host prints a group: level, title, system data (more than one page of it), then the pages
        owner.PRINT_LEVL_PARA = IL5A_Host.LEVL_PARAMETER.CONF_LEVL_ADVANCE
        owner.PRINT_TITLE = "System data"
        owner.PRINT_SYSTEMDATA = Enumerable.Range(1, 30).Select(Function(i) New IL5A_PAR.SystemDataInformation With {.Name = "Item " & i, .Value = i.ToString()}).ToArray()
        Dim group As New List(Of IL5A_PAR.ParameterInfomation) From {New IL5A_PAR.ParameterInfomation With {.paraKeyName = "PNO_MENU_OPE", .ParaData = "1"}}
        ' a choice value that matches none of its choices prints empty
        Dim am As Integer
        HostPar("PNO_A_M_L1", am)
        _host.PAR_SetParameter(am, "5", _host.PARA_VER)
        owner.Print_Init()
        Dim pages As Integer = 0
        Using page As New Drawing.Bitmap(850, 1100), g As Drawing.Graphics = Drawing.Graphics.FromImage(page)
            Dim more As Boolean = True
            While more AndAlso pages < 10
                Dim e As New Drawing.Printing.PrintPageEventArgs(g, New Drawing.Rectangle(100, 100, 650, 500), New Drawing.Rectangle(0, 0, 850, 1100), New Drawing.Printing.PageSettings)
                owner.GetPrintPage(owner.DataParameter, e, 130, 560, group)
                more = e.HasMorePages
                pages += 1
            End While
        End Using
        ' 30 system rows and the group's 5 rows at 20 units a row, 21 rows a page: each page goes on
        ' where the last one stopped, so the job ends after a few pages
        Assert.InRange(pages, 2, 3)
    End Sub

    <Fact>
    Public Sub CopyGroup_ValuesOfTheSourceGroupGoToTheTargetGroup()
        Dim form As ParameterForm = Start(Of ParameterForm)("PAR")
        SelectMenu(form, "PID groups (loop 2)")
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim dialog As CopyDialog = Application.OpenForms.OfType(Of CopyDialog)().FirstOrDefault()
                                   If dialog Is Nothing OrElse Not dialog.Visible Then Return
                                   Find(Of ListView)(dialog, "ListViewDestination").Items(2).Checked = True
                                   Find(Of Button)(dialog, "OK_Button").PerformClick()
                               End Sub
        timer.Start()
        Find(Of ToolStrip)(form, "ToolStrip1").Items("ToolStripButtonCopy").PerformClick()
        timer.Stop()
        Assert.Equal({"500", "240", "60"}, {HostValue("PNO_P_L2_P3"), HostValue("PNO_I_L2_P3"), HostValue("PNO_D_L2_P3")})
        Assert.Equal("800", HostValue("PNO_P_L2_P2"))
    End Sub

End Class

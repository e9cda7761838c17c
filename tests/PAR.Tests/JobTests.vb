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
    Private ReadOnly _messages As New List(Of String)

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
    Private Function Start(Of T As Form)(ByVal argument As String) As T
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

    Private Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return DirectCast(parent.Controls.Find(name, True).Single(), T)
    End Function

    Private Function HostValue(ByVal key As String) As String
        Dim pno As Integer, value As String = String.Empty
        _host.PAR_GetParameterNoByName(key, pno, _host.PARA_VER)
        _host.PAR_GetParameter(pno, value, _host.PARA_VER)
        Return value.Trim()
    End Function

    ''' <summary>Types a value into a grid cell as the user does: enter the cell, edit, leave it.</summary>
    Private Shared Sub TypeInto(ByVal grid As DataGridView, ByVal row As Integer, ByVal text As String)
        grid.CurrentCell = grid(1, row)
        grid.BeginEdit(True)
        grid.EditingControl.Text = text
        grid.CurrentCell = grid(1, If(row = 0, 1, 0))
        Application.DoEvents()
    End Sub

    ''' <summary>Closes the message boxes that open while the returned timer runs, keeping their texts.</summary>
    Private Function CloseMessageBoxes() As Timer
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

    <Fact>
    Public Sub EditParameter_ValueStoredThroughHost_OutOfRangeRefusedWithRangeShown()
        Dim form As ParameterForm = Start(Of ParameterForm)("PAR")
        Dim tree As TreeView = Find(Of TreeView)(form, "TreeViewMenu")
        tree.SelectedNode = tree.Nodes.Cast(Of TreeNode)().SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)()).Single(Function(n) n.Text = "Operation parameters")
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

End Class

Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms
Imports jp.co.welbetor.[is].LL50A.L5A_MNG

<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The ladder editor (part 004) as the stand-in host opens it for its argument LAD, on the
''' stand-in parameter table in a temporary LL50A_DATA holding the editor's data files. The
''' user's clicks and typing reach the editor's own handlers.
''' </summary>
Public Class Editor
    Implements IDisposable

    Public ReadOnly Data As String = Path.Combine(Path.GetTempPath(), "lad_" & Guid.NewGuid().ToString("N"))
    Public Host As LL50AHost.Host
    Public Form As Form
    ''' <summary>Texts of the message boxes closed while CloseMessageBoxes runs</summary>
    Public ReadOnly Messages As New List(Of String)
    Private _closer As Timer
    Private _actor As Timer

    Public Sub New(Optional ByVal argument As String = "LAD", Optional ByVal ladderFile As String = Nothing)
        Environment.SetEnvironmentVariable("LL50A_DATA", Data)
        Dim ladder As String = Path.Combine(Data, "Ladder")
        Directory.CreateDirectory(ladder)
        For Each f As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Ladder"))
            File.Copy(f, Path.Combine(ladder, Path.GetFileName(f)))
        Next
        CloseMessageBoxes()
        Host = New LL50AHost.Host(argument, ladderFile)
        Host.Show()
        For i As Integer = 1 To 200
            Application.DoEvents()
            Form = Host.MdiChildren.FirstOrDefault(Function(f) f.GetType().Name = "LadderForm" AndAlso f.Visible)
            If Form IsNot Nothing Then Exit For
            Threading.Thread.Sleep(20)
        Next
        If Form Is Nothing Then Throw New TimeoutException(argument & ": " & String.Join(" | ", Messages))
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _closer.Stop()
        _actor.Stop()
        ' The plug-in keeps its dialogs after they close; they are disposed before their owner.
        Dim plugin As Object = Lad
        For Each f As FieldInfo In plugin.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
            Dim dialog As Form = TryCast(f.GetValue(plugin), Form)
            If dialog IsNot Nothing AndAlso Not dialog.IsDisposed Then dialog.Dispose()
        Next
        Host.Dispose()
        Environment.SetEnvironmentVariable("LL50A_DATA", Nothing)
        Try
            Directory.Delete(Data, True)
        Catch ex As IOException
        End Try
    End Sub

    ''' <summary>The plug-in the host loaded (its IL5A_LAD)</summary>
    Public ReadOnly Property Lad As IL5A_LAD
        Get
            Return DirectCast(GetType(LL50AHost.Host).GetProperty("_lad", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(Host), IL5A_LAD)

        End Get
    End Property

    Public ReadOnly Property Grid As DataGridView
        Get
            Return DirectCast(Form.Controls.Find("GridLadder", True).Single(), DataGridView)
        End Get
    End Property

    ''' <summary>The sheet shown (0 input, 1 output, 2 user)</summary>
    Public ReadOnly Property Sheet As IL5A_LAD.LadderClass
        Get
            Dim sheets As IL5A_LAD.LadderClass() = DirectCast(Field("LadderCampasData"), IL5A_LAD.LadderClass())
            Return sheets(CInt(Field("SelectSheetType")))
        End Get
    End Property

    Public Function Field(ByVal name As String) As Object
        Dim t As Type = Form.GetType()
        Dim f As FieldInfo = t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        If f IsNot Nothing Then Return f.GetValue(Form)
        Return t.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(Form)
    End Function

    Public Function [Call](ByVal name As String, ParamArray args As Object()) As Object
        Dim m As MethodInfo = Form.GetType().GetMethods(BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).First(Function(x) x.Name = name AndAlso x.GetParameters().Length = args.Length)
        Return m.Invoke(Form, args)
    End Function

    ''' <summary>Opens a sheet's tab (0 input, 1 output, 2 user) as the user does</summary>
    Public Sub OpenSheet(ByVal index As Integer)
        DirectCast(Form.Controls.Find("TabLadder", True).Single(), TabControl).SelectedIndex = index
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks a palette button (by its command number) and then the cell, as the user does.</summary>
    Public Sub Place(ByVal commandNo As Integer, ByVal row As Integer, ByVal column As Integer)
        Dim strip As ToolStrip = DirectCast(Field("LadderProgramForm_ToolStrip"), ToolStrip)
        strip.Items(commandNo.ToString()).PerformClick()
        Dim args As New DataGridViewCellMouseEventArgs(column, row, 5, 5, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        Grid.CurrentCell = Grid(column, row)
        [Call]("GridLadder_CellMouseDown", Grid, args)
        [Call]("GridLadder_CellMouseUp", Grid, args)
        Application.DoEvents()
    End Sub

    ''' <summary>Drags a command of the command window (an application command) onto a cell.</summary>
    Public Sub Drop(ByVal commandNo As Integer, ByVal row As Integer, ByVal column As Integer)
        Dim command As IL5A_LAD.TS_LADDER_COMMAND = Lad.GetCommandInfo(commandNo).Value
        Dim data As New DataObject()
        data.SetData(GetType(IL5A_LAD.TS_LADDER_COMMAND), command)
        Dim cell As Drawing.Rectangle = Grid.GetCellDisplayRectangle(column, row, False)
        Dim p As Drawing.Point = Grid.PointToScreen(New Drawing.Point(cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2))
        [Call]("GridLadder_DragDrop", Grid, New DragEventArgs(data, 0, p.X, p.Y, DragDropEffects.All, DragDropEffects.Copy))
        Application.DoEvents()
    End Sub

    ''' <summary>Answers the next open / save file dialog with a path, as the user types it and clicks the button.</summary>
    Public Sub AnswerFileDialog(ByVal path As String)
        OnDialog("DialogForm") = Sub(f)
                                     Dim owner As Object = f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                                     Dim fields As Type = GetType(FileDialog)
                                     DirectCast(fields.GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), ComboBox).Text = path
                                     DirectCast(fields.GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(owner), Button).PerformClick()
                                 End Sub
    End Sub

    ''' <summary>Types a register into the open input box and presses Enter; False when no box is open.</summary>
    Public Function TypeText(ByVal text As String) As Boolean
        Dim box As TextBox = Form.Controls.OfType(Of TextBox)().FirstOrDefault(Function(b) b.Visible)
        If box Is Nothing Then box = Grid.Controls.OfType(Of TextBox)().FirstOrDefault(Function(b) b.Visible)
        If box Is Nothing Then Return False
        box.Text = text
        [Call]("txtInput_KeyDown", box, New KeyEventArgs(Keys.Enter))
        Application.DoEvents()
        Return True
    End Function

    ''' <summary>
    ''' Two timers: one answers message boxes (keeping their texts), one runs what the user does in
    ''' the dialogs of OnDialog. They are separate so a message box opened inside a dialog action is
    ''' answered while that action waits; a dialog still open 5 s after its action is closed.
    ''' </summary>
    Private Sub CloseMessageBoxes()
        _closer = New Timer With {.Interval = 100}
        AddHandler _closer.Tick, Sub()
                                     For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                         If f.Modal AndAlso Not OnDialog.ContainsKey(f.GetType().Name) AndAlso Not OnDialog.ContainsKey(f.Name) Then
                                             Dim text As FieldInfo = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                                             Messages.Add(If(text IsNot Nothing, CStr(text.GetValue(f)), f.Text))
                                             Dim button As Button = f.Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Text.Replace("&", "") = Answer)
                                             If button IsNot Nothing Then button.PerformClick() Else f.Close()
                                         ElseIf f.Modal AndAlso _acted.ContainsKey(f) AndAlso (Now - _acted(f)).TotalSeconds > 5 Then
                                             f.Close()
                                         End If
                                     Next
                                 End Sub
        _closer.Start()
        _actor = New Timer With {.Interval = 150}
        AddHandler _actor.Tick, Sub()
                                    For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                        Dim act As Action(Of Form) = Nothing
                                        If f.Modal AndAlso Not _acted.ContainsKey(f) AndAlso (OnDialog.TryGetValue(f.GetType().Name, act) OrElse OnDialog.TryGetValue(f.Name, act)) Then
                                            _acted(f) = Now
                                            ' Run from the message loop, not inside this tick, so the message box
                                            ' timer keeps ticking while the action waits in a nested loop.
                                            Dim target As Form = f, todo As Action(Of Form) = act
                                            f.BeginInvoke(New MethodInvoker(Sub() todo(target)))
                                        End If
                                    Next
                                End Sub
        _actor.Start()
    End Sub

    ''' <summary>The button the closer clicks in a message box ("Yes", "No", "OK" ...)</summary>
    Public Answer As String = "Yes"

    ''' <summary>Clicks a menu item of the editor (its name in the designer)</summary>
    Public Sub Menu(ByVal name As String)
        DirectCast(Field(name), ToolStripMenuItem).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Opens a menu of the host (its name) and clicks one of its items, as the user does</summary>
    Public Sub HostMenu(ByVal menuName As String, ByVal itemName As String)
        Dim menu As ToolStripMenuItem = DirectCast(Host.MainMenuStrip.Items(menuName), ToolStripMenuItem)
        menu.ShowDropDown()
        Application.DoEvents()
        Dim item As ToolStripItem = menu.DropDownItems(itemName)
        menu.HideDropDown()
        Xunit.Assert.True(item.Enabled, itemName & " is disabled")
        item.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Selects cells as the user does (first and last row, first and last column)</summary>
    Public Sub SelectCells(ByVal row1 As Integer, ByVal row2 As Integer, ByVal col1 As Integer, ByVal col2 As Integer)
        Grid.ClearSelection()
        Grid.CurrentCell = Grid(col1, row1)
        For r As Integer = row1 To row2
            For c As Integer = col1 To col2
                Grid(c, r).Selected = True
            Next
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>The command numbers and register names of a row: "50:AT 1: ... 54:A1"</summary>
    Public Function Row(ByVal index As Integer) As String
        Dim s As IL5A_LAD.LadderClass = Sheet
        Return String.Join(" ", Enumerable.Range(0, 11).Select(Function(c) s.CellInfo(index, c).commandNo & ":" & s.CellInfo(index, c).regesterName))
    End Function

    ''' <summary>What the user does in a dialog (by its class name) when it opens</summary>
    Public ReadOnly OnDialog As New Dictionary(Of String, Action(Of Form))
    Private ReadOnly _acted As New Dictionary(Of Form, Date)

    Public Shared Function Find(Of T As Control)(ByVal parent As Control, ByVal name As String) As T
        Return DirectCast(parent.Controls.Find(name, True).Single(), T)
    End Function

End Class

Imports System.IO
Imports System.Reflection
Imports jp.co.welbetor.Is.PRFLCNFG
Imports LL50ADevice
Imports Xunit

''' <summary>
''' Test helper: runs part 007's main window against a stand-in device (stubs/Device) on
''' 127.0.0.1, with PRFLCNFGSettings.xml pointing there, and acts as the user while modal windows
''' run: presses the execute button of the communication dialog once it is ready, answers message
''' boxes with their first button (recording their text), types into the password dialog.
''' </summary>
Friend Class UiDriver
    Implements IDisposable

    Public ReadOnly Device As New DeviceServer()
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Main As MDIParent
    Public Password As String = String.Empty
    ''' <summary>Questions answered with their last button (No) instead of the first.</summary>
    Public ReadOnly Decline As New List(Of String)
    ''' <summary>Run on each tick while a ConnectionForm is open (for the Modbus upload jobs).</summary>
    Public OnConnectionForm As Action(Of Form)
    ''' <summary>What OnConnectionForm threw.</summary>
    Public Failure As Exception

    Private ReadOnly _data As String = Path.Combine(Path.GetTempPath(), "comm_" & Guid.NewGuid().ToString("N"))
    Private ReadOnly _timer As New Timer With {.Interval = 100}
    Private ReadOnly _pressed As New HashSet(Of Form)
    Private _busy As Boolean

    Public Sub New()
        ' The program reads its Table folder next to the running executable (the test runner).
        Dim target As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), "Table")
        Directory.CreateDirectory(target)
        For Each f As String In Directory.GetFiles(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Table"))
            File.Copy(f, Path.Combine(target, Path.GetFileName(f)), True)
        Next
        Environment.SetEnvironmentVariable("XDG_DATA_HOME", _data)
        Environment.SetEnvironmentVariable("HOME", _data)

        ' The controller: a UT55A (model information series 5, grade 5, size 5, type UT) whose
        ' board knows the initialize command (extension 3 version 1.01.01).
        Dim port As Integer = Device.Start(0)
        Device.Bank(DeviceServer.MODEL_INFO + 1) = &H5551
        Device.Bank(200) = 0
        Device.Bank(211) = &H111

        Dim settings As New PRFProperty()
        settings.Load()
        settings.CommunicationCondition.Protcol = CommCondition.Protcols.Ethernet
        settings.CommunicationCondition.Ethernet.IPAddress = "127.0.0.1"
        settings.CommunicationCondition.Ethernet.Port = port
        settings.CommunicationCondition.Ethernet.SerialAddress = 1
        settings.Save()

        Main = New MDIParent()
        Main.Show()
        Application.DoEvents()
        AddHandler _timer.Tick, AddressOf Tick
        _timer.Start()
    End Sub

    ''' <summary>Opens a menu (so its items are enabled as the program decides) and clicks an item.</summary>
    Public Sub ClickMenu(ByVal menuName As String, ByVal itemName As String)
        Dim menu As ToolStripMenuItem = CType(Main.MainMenuStrip.Items(menuName), ToolStripMenuItem)
        menu.ShowDropDown()
        Application.DoEvents()
        Dim item As ToolStripItem = menu.DropDownItems(itemName)
        menu.HideDropDown()
        Assert.True(item.Enabled, itemName & " is disabled")
        item.PerformClick()
        Application.DoEvents()
    End Sub

    Public Function GetField(Of T)(ByVal name As String) As T
        Return CType(GetType(MDIParent).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(Main), T)
    End Function

    Public Sub SetField(ByVal name As String, ByVal value As Object)
        GetType(MDIParent).GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(Main, value)
    End Sub

    Public Function CallMain(ByVal name As String, ParamArray args() As Object) As Object
        Return GetType(MDIParent).GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Main, args)
    End Function

    ''' <summary>A profile open as File Open leaves it (sheet, saved status, file name), then ProfileForm.</summary>
    Public Sub OpenProfile(ByVal sheet As L5ADeviceSheet, ByVal fileName As String)
        SetField("_l5adevicesheet", sheet)
        Dim status As PRFStatus = GetField(Of PRFStatus)("_prfstatus")
        status.HasProfiledata = True
        status.FilePath = Path.Combine(_data, fileName)
        status.FileName = fileName
        status.Modified = False
        CallMain("ShowProfileForm")
        Application.DoEvents()
    End Sub

    Private Sub Tick(ByVal sender As Object, ByVal e As EventArgs)
        If _busy Then Return
        _busy = True
        Dim connection As Form = Nothing
        Try
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                If f.GetType().Name = "MessageBoxForm" Then
                    Dim text As String = CStr(f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f))
                    Messages.Add(text)
                    Dim buttons() As Button = CType(f.GetType().GetField("buttons", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(f), Button())
                    buttons(If(Decline.Contains(text), buttons.Count(Function(b) b IsNot Nothing) - 1, 0)).PerformClick()
                ElseIf TypeOf f Is CommunicationDialog AndAlso Not _pressed.Contains(f) Then
                    Dim exec As Button = CType(f.Controls.Find("ButtonExec", True)(0), Button)
                    If exec.Enabled Then
                        _pressed.Add(f)
                        exec.PerformClick()
                    End If
                ElseIf TypeOf f Is PasswordDialog AndAlso Not _pressed.Contains(f) AndAlso f.Visible Then
                    _pressed.Add(f)
                    f.Controls.Find("TextBoxPassword", True)(0).Text = Password
                    ' Posted: a refused password shows a message box inside the click, and the timer
                    ' does not tick while its own handler runs.
                    Dim ok As Button = CType(f.Controls.Find("OK_Button", True)(0), Button)
                    f.BeginInvoke(New Action(AddressOf ok.PerformClick))
                ElseIf TypeOf f Is PasswordDialog AndAlso f.Visible Then
                    ' The password was refused and the dialog stays: give up.
                    CType(f.Controls.Find("Cancel_Button", True)(0), Button).PerformClick()
                ElseIf TypeOf f Is ConnectionForm AndAlso OnConnectionForm IsNot Nothing AndAlso f.Visible Then
                    connection = f
                End If
            Next
        Finally
            _busy = False
        End Try
        ' Its buttons open modal windows that later ticks must see: posted.
        If connection IsNot Nothing Then
            Dim act As Action(Of Form) = OnConnectionForm
            OnConnectionForm = Nothing
            connection.BeginInvoke(New Action(Sub()
                                                  Try
                                                      act(connection)
                                                  Catch ex As Exception
                                                      Failure = ex
                                                      connection.Close()
                                                  End Try
                                              End Sub))
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The request ring of Communication is shared: the closed window's instance stops polling.
        Dim comm As Object = GetField(Of Object)("_Comm")
        If comm IsNot Nothing Then CType(comm.GetType().GetField("_BufTimer", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(comm), Timer).Stop()
        GetField(Of PRFStatus)("_prfstatus").Modified = False
        Try
            Main.Close()
            Main.Dispose()
        Catch ex As Exception
        End Try
        _timer.Stop()
        Device.Stop()
        Try
            Directory.Delete(_data, True)
        Catch ex As IOException
        End Try
    End Sub
End Class

Imports System.Threading
Imports System.Windows.Forms
Imports Xunit
Imports jp.co.welbetor.Is.PRFLCNFG

''' <summary>The program started as a user starts it: its entry point, main window and start form.</summary>
Public Class ProgramTests

    <Fact>
    Public Sub ProgramStart_ShowsMainWindowWithStartForm_AndExitCloses()
        TestTables.Install()
        ' The assembly's entry point is the program's own startup routine, run with an empty
        ' argument array as a plain launch would.
        Dim entry As Reflection.MethodInfo = GetType(MDIParent).Assembly.EntryPoint
        Dim failure As Exception = Nothing
        Dim ui As New Thread(Sub()
                                 Try
                                     entry.Invoke(Nothing, New Object() {New String() {}})
                                 Catch ex As Exception
                                     failure = ex
                                 End Try
                             End Sub)
        ' Windows Forms needs a single-threaded apartment, and a failure inside the program is
        ' kept in failure so it can be asserted on the test thread.
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()

        Dim main As MDIParent = Nothing
        Dim startShown As Boolean = False
        Dim limit As DateTime = Now.AddSeconds(60)
        ' Polls every 200 ms for up to 60 seconds until the main window is visible with a visible
        ' StartForm child.
        Do While Now < limit AndAlso Not startShown
            Thread.Sleep(200)
            main = Application.OpenForms.OfType(Of MDIParent)().FirstOrDefault()
            If main IsNot Nothing AndAlso main.IsHandleCreated Then
                ' Invoke reads the forms on their own UI thread.
                startShown = CBool(main.Invoke(Function() main.Visible AndAlso main.MdiChildren.Any(Function(f) TypeOf f Is StartForm AndAlso f.Visible)))
            End If
        Loop
        Assert.Null(failure)
        Assert.True(startShown, "the main window with the start form was not shown")

        ' File - Exit closes the program.
        main.Invoke(Sub()
                        main.MdiChildren.First(Function(f) TypeOf f Is StartForm).Activate()
                        main.FileMenu.ShowDropDown()
                    End Sub)
        ' The pause lets the opened drop-down show before Exit is clicked.
        Thread.Sleep(300)
        main.Invoke(Sub() main.ExitToolStripMenuItem.PerformClick())
        ' Join returns False if the program's thread is still running after 30 seconds.
        Assert.True(ui.Join(30000), "the program did not end after Exit")
        Assert.Null(failure)
    End Sub
End Class

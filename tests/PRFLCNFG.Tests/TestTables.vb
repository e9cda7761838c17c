<Assembly: Xunit.CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program reads its Table folder next to the running executable (Application.ExecutablePath),
''' which under the test runner is the runner's folder: the build's Table files are put there.
''' </summary>
Friend Module TestTables
    Private _installed As Boolean

    Public Sub Install()
        If _installed Then Return
        Dim target As String = IO.Path.Combine(IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "Table")
        Dim source As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Table")
        IO.Directory.CreateDirectory(target)
        For Each f As String In IO.Directory.GetFiles(source)
            IO.File.Copy(f, IO.Path.Combine(target, IO.Path.GetFileName(f)), True)
        Next
        _installed = True
    End Sub
End Module

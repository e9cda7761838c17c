Partial Public Class PTNSelectDialog

    ''' <summary>
    ''' Mono ticks a check box cell without making the cell dirty, so CurrentCellDirtyStateChanged,
    ''' to which InitForm attaches the tick handlers, is not raised. It is raised here for that case.
    ''' </summary>
    Private Sub DataGridViewPTN_CheckBoxContentClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridViewPTN_A.CellContentClick, DataGridViewPTN_B.CellContentClick
        Dim grid As DataGridView = CType(sender, DataGridView)
        If e.ColumnIndex <> 0 OrElse grid.IsCurrentCellDirty Then Exit Sub
        GetType(DataGridView).GetMethod("OnCurrentCellDirtyStateChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, New Object() {EventArgs.Empty})
    End Sub

End Class

''' <summary>
''' Builds a grid with one column per segment, SEG0 through SEG(MaxSegument), so MaxSegument+1
''' columns, plus a single TimeEvent1 row.
''' </summary>
Public Class TimeEventDebugForm
    Friend _ptninfo As StepForm.PatternInfo

    Private Sub TimeEventDebugForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer
        With Me.DataGridViewTimeEvent
            For i = 0 To _ptninfo.MaxSegument
                .Columns.Add("SEG" & i.ToString, "SEG" & i.ToString)
            Next
            .Rows.Add(New Object() {"TimeEvent1"})
        End With
    End Sub
End Class

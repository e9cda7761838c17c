' Form where each button stores the user's print choice and closes the form; the caller reads
' PrintDialogRslt once the form has closed.
Imports System.Windows.Forms
Public Class PrintSelectionDialog

    Public Enum PrintSelectResult
        Cancel = 0
        Preview = 1
        Print = 2
    End Enum

    Private _printDialogResult As PrintSelectResult

    Public ReadOnly Property PrintDialogRslt() As PrintSelectResult
        Get
            Return Me._printDialogResult
        End Get
    End Property

    Private Sub ButtonPreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonPreview.Click

        Me._printDialogResult = PrintSelectResult.Preview
        Me.Close()
    End Sub

    Private Sub ButtonPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ButtonPrint.Click
        Me._printDialogResult = PrintSelectResult.Print
        Me.Close()
    End Sub

    Private Sub PrintSelectionDialog_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Set as the default before any button is pressed, so closing the form any other way
        ' leaves the result as Cancel.
        Me._printDialogResult = PrintSelectResult.Cancel
    End Sub
End Class

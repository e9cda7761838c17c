' Shows a modal dialog, nested in StatusStripMonitor, for editing a whole number of seconds held
' as text in TextBoxSecond. OK runs a range check first; if the check fails, the dialog stays
' open, otherwise it closes with OK. Cancel closes with Cancel without checking anything. Callers
' read Second only after OK, when the text has already passed the check.
Partial Class StatusStripMonitor
Partial Public Class SMPDialog
    Public Sub New()
        Me.InitializeComponent()
    End Sub

    Public Property Second() As Integer
        Get
            ' Integer.Parse throws on text that is not a number, so read this after OK, when
            ' SecondRangeCheck has already accepted the text.
            Return Integer.Parse(Me.TextBoxSecond.Text)
        End Get
        Set(ByVal value As Integer)
            Me.TextBoxSecond.Text = value.ToString()
        End Set
    End Property

    Private Function SecondRangeCheck() As Boolean
        Dim check As Integer = 0
        ' If TryParse fails, check is set to 0, so empty or non-numeric text is rejected by the 1
        ' to 3600 test below, just like an out-of-range number.
        Integer.TryParse(Me.TextBoxSecond.Text, check)

        If (check < 1 Or check > 3600) Then
            Dim resources As ComponentModel.ComponentResourceManager = _
                New ComponentModel.ComponentResourceManager(GetType(StatusStripMonitor))
            MsgBox(resources.GetString("ERR_OVER"), vbExclamation, resources.GetString("MSGBOX_TITLE_E"))
            Return False
        Else
            Return True
        End If
    End Function

#Region "Event"
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If Not SecondRangeCheck() Then
            Return
        End If

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

End Class
End Class

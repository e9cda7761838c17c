''' <summary>Help - About: the program's title, version and copyright from the assembly.</summary>
Public NotInheritable Class AboutBox

    Private Sub AboutBox_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Dim title As String = My.Resources.PROFILE_TITLE
        ' The resource title is appended after the caption already on the form, so that caption's
        ' own text comes first.
        Me.Text = String.Format("{0} {1}", Me.Text, title)
        Me.LabelProductName.Text = title
        ' GetVersion3 pads minor and build to two digits, so version 1.2.3 shows as "Version
        ' 1.02.03".
        Me.LabelVersion.Text = String.Format("Version {0}", Common.GetVersion3(My.Application.Info.Version))
        Me.LabelCopyright.Text = My.Application.Info.Copyright
    End Sub

    Private Sub OKButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub
End Class

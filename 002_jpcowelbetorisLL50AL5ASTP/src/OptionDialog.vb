' Lets the user edit four colors held in a PatternSettings object. Load shows each stored ARGB
' Integer as a picture box background and tags each reference button with its box. One shared
' click handler then edits whichever box the button points to. OK writes the four box colors back
' into _patternSettings; Cancel leaves it unchanged.
Option Explicit On
Option Strict Off


Public Class OptionDialog

    ''' <summary>
    ''' 設定格納
    ''' </summary>
    Public Property PatternSettings() As PatternSettings
        Get
            Return _patternSettings
        End Get
        Set(ByVal value As PatternSettings)
            _patternSettings = value
        End Set
    End Property
    Private _patternSettings As PatternSettings

#Region "IEEE-II 210-063"
    Private Sub OptionDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' PatternSettings must be assigned before the form loads, since these lines read its
        ' colors.
        PictureBoxTimeEvent.BackColor = System.Drawing.Color.FromArgb(_patternSettings.TimeEventColor)
        PictureBoxLine1.BackColor = System.Drawing.Color.FromArgb(_patternSettings.Line1Color)
        PictureBoxLine2.BackColor = System.Drawing.Color.FromArgb(_patternSettings.Line2Color)
        PictureBoxBackColor.BackColor = System.Drawing.Color.FromArgb(_patternSettings.BackColor)

        ' The Tag links each button to the box it edits, so one Click handler serves all four
        ' buttons.
        ButtonRef1.Tag = PictureBoxTimeEvent
        ButtonRef2.Tag = PictureBoxLine1
        ButtonRef3.Tag = PictureBoxLine2
        ButtonRef4.Tag = PictureBoxBackColor

    End Sub
#End Region

#Region "IEEE-II 210-064"
    Private Sub ButtonRef_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonRef4.Click, ButtonRef3.Click, ButtonRef2.Click, ButtonRef1.Click

        Dim button As System.Windows.Forms.Button = CType(sender, System.Windows.Forms.Button)
        Dim pic As System.Windows.Forms.PictureBox = CType(button.Tag, System.Windows.Forms.PictureBox)

        Dim colorDlg As New ColorDialog()
        ' The picker opens on the box's current color; cancelling the picker leaves that box as it
        ' was.
        colorDlg.Color = pic.BackColor

        If colorDlg.ShowDialog() = DialogResult.OK Then
            pic.BackColor = colorDlg.Color
        End If


    End Sub
#End Region

#Region "IEEE-II 210-065"
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' ToArgb packs alpha and RGB into one Integer, the same form Load reads, so colors
        ' round-trip unchanged.
        _patternSettings.BackColor = Me.PictureBoxBackColor.BackColor.ToArgb
        _patternSettings.Line1Color = Me.PictureBoxLine1.BackColor.ToArgb
        _patternSettings.Line2Color = Me.PictureBoxLine2.BackColor.ToArgb
        _patternSettings.TimeEventColor = Me.PictureBoxTimeEvent.BackColor.ToArgb

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
#End Region

#Region "IEEE-II 210-066"
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' No write-back happens here, so colors picked in this session stay only in the boxes.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
#End Region

End Class

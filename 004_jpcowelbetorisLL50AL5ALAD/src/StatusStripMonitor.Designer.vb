Partial Class StatusStripMonitor

#Region " Designer Code "
    'Containers forms to a list of components
    Private components As System.ComponentModel.IContainer

    'Disposes the control
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    ' NOTE: THE FOLLOWING PROCEDURE IS REQUIRED BY THE DESIGNER
    ' IT CAN BE MODIFIED USING THE DESIGNER.
    ' DO NOT MODIFY IT USING THE CODE EDITOR.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StatusStripMonitor))
        Me.SuspendLayout()
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabelCommStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelCommInterval = New System.Windows.Forms.ToolStripStatusLabel()
        '
        'Me
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Font = Nothing
        Me.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelCommStatus, Me.ToolStripStatusLabelCommInterval})
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabelCommStatus.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabelCommStatus.Name = "ToolStripStatusLabelCommStatus"
        Me.ToolStripStatusLabelCommStatus.AutoSize = False
        Me.ToolStripStatusLabelCommStatus.Size = New Size(200, 17)
        Me.ToolStripStatusLabelCommStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabelCommStatus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabelCommStatus.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ToolStripStatusLabelCommStatus.Text = resources.GetString("COMMSTATUS_OFF")
        Me.ToolStripStatusLabelCommStatus.Image = CType(resources.GetObject("Comm_OFF"), System.Drawing.Image)
        Me.ToolStripStatusLabelCommStatus.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        '
        'ToolStripStatusLabel
        '
        AddHandler Me.ToolStripStatusLabelCommInterval.DoubleClick, AddressOf ToolStripStatusLabelCommInterval_DoubleClick
        AddHandler Me.ToolStripStatusLabelCommInterval.MouseEnter, AddressOf ToolStripStatusLabelCommInterval_MouseEnter
        AddHandler Me.ToolStripStatusLabelCommInterval.MouseLeave, AddressOf ToolStripStatusLabelCommInterval_MouseLeave
        Me.ToolStripStatusLabelCommInterval.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.ToolStripStatusLabelCommInterval.Name = "ToolStripStatusLabelCommInterval"
        Me.ToolStripStatusLabelCommInterval.AutoSize = False
        Me.ToolStripStatusLabelCommInterval.Size = New Size(200, 17)
        Me.ToolStripStatusLabelCommInterval.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabelCommInterval.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.ToolStripStatusLabelCommInterval.ImageTransparentColor = System.Drawing.Color.Transparent
        Me.ToolStripStatusLabelCommInterval.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripStatusLabelCommInterval.DoubleClickEnabled = True
        '
        _resource_interval = resources.GetString("COMMINTERVAL")
        '
        Me.ResumeLayout(False)

    End Sub
#End Region

    Private ToolStripStatusLabelCommStatus As ToolStripStatusLabel
    Private ToolStripStatusLabelCommInterval As ToolStripStatusLabel

    <Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class SMPDialog

        '' Form overrides dispose to clean up the component list.
        <System.Diagnostics.DebuggerNonUserCode()> _
        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            Try
                If disposing AndAlso Not (Me.components Is Nothing) Then
                    Me.components.Dispose()
                End If
            Finally
                MyBase.Dispose(disposing)
            End Try
        End Sub

        '' Required by the Windows Form Designer
        Private components As System.ComponentModel.IContainer

        '' NOTE: The following procedure is required by the Windows Form Designer
        '' It can be modified using the Windows Form Designer.  
        '' Do not modify it using the code editor.
        <System.Diagnostics.DebuggerStepThrough()> _
        Private Sub InitializeComponent()
            Me.Size = New Size(313, 131)
            Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(StatusStripMonitor))
            Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
            Me.OK_Button = New System.Windows.Forms.Button()
            Me.Cancel_Button = New System.Windows.Forms.Button()
            Me.LabelDesctiption = New System.Windows.Forms.Label()
            Me.TextBoxSecond = New System.Windows.Forms.TextBox()
            Me.TableLayoutPanel1.SuspendLayout()
            Me.SuspendLayout()
            '
            'TableLayoutPanel1
            '
            Me.TableLayoutPanel1.AccessibleDescription = Nothing
            Me.TableLayoutPanel1.AccessibleName = Nothing
            Me.TableLayoutPanel1.Location = New Point(149, 61)
            Me.TableLayoutPanel1.Size = New Size(146, 27)
            Me.TableLayoutPanel1.BackgroundImage = Nothing
            Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
            Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
            Me.TableLayoutPanel1.Font = Nothing
            Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
            '
            'OK_Button
            '
            Me.OK_Button.AccessibleDescription = Nothing
            Me.OK_Button.AccessibleName = Nothing
            Me.OK_Button.Location = New Point(3, 3)
            Me.OK_Button.Size = New Size(67, 24)
            Me.OK_Button.Text = resources.GetString("OK_Button.Text")
            Me.OK_Button.BackgroundImage = Nothing
            Me.OK_Button.Font = Nothing
            Me.OK_Button.Name = "OK_Button"
            '
            'Cancel_Button
            '
            Me.Cancel_Button.AccessibleDescription = Nothing
            Me.Cancel_Button.AccessibleName = Nothing
            Me.Cancel_Button.Location = New Point(76, 3)
            Me.Cancel_Button.Size = New Size(67, 24)
            Me.Cancel_Button.Text = resources.GetString("Cancel_Button.Text")
            Me.Cancel_Button.BackgroundImage = Nothing
            Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
            Me.Cancel_Button.Font = Nothing
            Me.Cancel_Button.Name = "Cancel_Button"
            '
            'LabelDesctiption
            '
            Me.LabelDesctiption.AccessibleDescription = Nothing
            Me.LabelDesctiption.AccessibleName = Nothing
            Me.LabelDesctiption.Location = New Point(13, 13)
            Me.LabelDesctiption.AutoSize = True
            Me.LabelDesctiption.Text = resources.GetString("LabelDesctiption.Text")
            Me.LabelDesctiption.Font = Nothing
            Me.LabelDesctiption.Name = "LabelDesctiption"
            '
            'TextBoxSecond
            '
            Me.TextBoxSecond.AccessibleDescription = Nothing
            Me.TextBoxSecond.AccessibleName = Nothing
            Me.TextBoxSecond.Location = New Point(15, 29)
            Me.TextBoxSecond.Size = New Size(277, 19)
            Me.TextBoxSecond.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
            Me.TextBoxSecond.ImeMode = System.Windows.Forms.ImeMode.Off
            Me.TextBoxSecond.BackgroundImage = Nothing
            Me.TextBoxSecond.Font = Nothing
            Me.TextBoxSecond.Name = "TextBoxSecond"
            '
            'SMPDialog
            '
            Me.AcceptButton = Me.OK_Button
            Me.AccessibleDescription = Nothing
            Me.AccessibleName = Nothing
            Me.Text = resources.GetString("$SMPDialog.Text")
            Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
            Me.BackgroundImage = Nothing
            Me.CancelButton = Me.Cancel_Button
            Me.Controls.Add(Me.TextBoxSecond)
            Me.Controls.Add(Me.LabelDesctiption)
            Me.Controls.Add(Me.TableLayoutPanel1)
            Me.Font = Nothing
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
            Me.Icon = Nothing
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.Name = "SMPDialog"
            Me.ShowInTaskbar = False
            Me.TableLayoutPanel1.ResumeLayout(False)
            Me.ResumeLayout(False)
            Me.PerformLayout()
        End Sub
        Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
        Friend WithEvents OK_Button As Button
        Friend WithEvents Cancel_Button As Button
        Friend WithEvents LabelDesctiption As Label
        Friend WithEvents TextBoxSecond As TextBox

    End Class

End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParameterForm
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ParameterForm))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripDropDownButtonPrint = New System.Windows.Forms.ToolStripDropDownButton()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripButtonCopy = New System.Windows.Forms.ToolStripButton()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TreeViewMenu = New System.Windows.Forms.TreeView()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.TabGroup = New System.Windows.Forms.TabControl()
        Me.PanelRange = New System.Windows.Forms.Panel()
        Me.LblSettingRange = New System.Windows.Forms.Label()
        Me.LblInitValue = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.StatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.UpdateTimer = New System.Windows.Forms.Timer(Me.components)
        Me.ToolStrip1.SuspendLayout()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelRange.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripDropDownButtonPrint, Me.ToolStripButtonCopy})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripDropDownButtonPrint
        '
        Me.ToolStripDropDownButtonPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButtonPrint.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PrintToolStripMenuItem, Me.PrintPreviewToolStripMenuItem})
        Me.ToolStripDropDownButtonPrint.Name = "ToolStripDropDownButtonPrint"
        resources.ApplyResources(Me.ToolStripDropDownButtonPrint, "ToolStripDropDownButtonPrint")
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        resources.ApplyResources(Me.PrintPreviewToolStripMenuItem, "PrintPreviewToolStripMenuItem")
        '
        'ToolStripButtonCopy
        '
        Me.ToolStripButtonCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonCopy.Name = "ToolStripButtonCopy"
        resources.ApplyResources(Me.ToolStripButtonCopy, "ToolStripButtonCopy")
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Panel1.Controls.Add(Me.TreeViewMenu)
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGridView1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.TabGroup)
        Me.SplitContainer1.Panel2.Controls.Add(Me.PanelRange)
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        '
        'TreeViewMenu
        '
        Me.TreeViewMenu.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeViewMenu.HideSelection = False
        Me.TreeViewMenu.Name = "TreeViewMenu"
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowDrop = True
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        '
        'TabGroup
        '
        Me.TabGroup.Dock = System.Windows.Forms.DockStyle.Top
        Me.TabGroup.Name = "TabGroup"
        Me.TabGroup.Height = 22
        '
        'PanelRange
        '
        Me.PanelRange.Controls.Add(Me.LblSettingRange)
        Me.PanelRange.Controls.Add(Me.LblInitValue)
        Me.PanelRange.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.PanelRange.Height = 24
        Me.PanelRange.Name = "PanelRange"
        '
        'LblSettingRange
        '
        Me.LblSettingRange.BackColor = System.Drawing.Color.Gainsboro
        Me.LblSettingRange.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblSettingRange.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblSettingRange.Name = "LblSettingRange"
        Me.LblSettingRange.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LblInitValue
        '
        Me.LblInitValue.BackColor = System.Drawing.Color.Gainsboro
        Me.LblInitValue.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblInitValue.Dock = System.Windows.Forms.DockStyle.Right
        Me.LblInitValue.Name = "LblInitValue"
        Me.LblInitValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.LblInitValue.Width = 200
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusLabel})
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusLabel.Name = "StatusLabel"
        '
        'UpdateTimer
        '
        Me.UpdateTimer.Interval = 50
        '
        'ParameterForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "ParameterForm"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelRange.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripDropDownButtonPrint As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents TreeViewMenu As System.Windows.Forms.TreeView
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents TabGroup As System.Windows.Forms.TabControl
    Friend WithEvents PanelRange As System.Windows.Forms.Panel
    Friend WithEvents LblSettingRange As System.Windows.Forms.Label
    Friend WithEvents LblInitValue As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents UpdateTimer As System.Windows.Forms.Timer
End Class

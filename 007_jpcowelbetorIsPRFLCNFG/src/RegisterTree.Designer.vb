<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegisterTree
    Inherits System.Windows.Forms.UserControl

    'UserControl será invalidado al eliminar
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

    ' Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ' NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    ' Se puede modificar usando el Diseñador de Windows Forms.  
    ' No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegisterTree))
        Me.ToolStripHeader = New System.Windows.Forms.ToolStrip()
        Me.ToolStripLabelModel = New System.Windows.Forms.ToolStripLabel()
        Me.TreeViewRegister = New System.Windows.Forms.TreeView()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExpandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollapseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripHeader.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripHeader
        '
        Me.ToolStripHeader.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStripHeader.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabelModel})
        resources.ApplyResources(Me.ToolStripHeader, "ToolStripHeader")
        Me.ToolStripHeader.Name = "ToolStripHeader"
        '
        'ToolStripLabelModel
        '
        resources.ApplyResources(Me.ToolStripLabelModel, "ToolStripLabelModel")
        Me.ToolStripLabelModel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ToolStripLabelModel.Name = "ToolStripLabelModel"
        '
        'TreeViewRegister
        '
        Me.TreeViewRegister.AllowDrop = True
        Me.TreeViewRegister.ContextMenuStrip = Me.ContextMenuStrip1
        resources.ApplyResources(Me.TreeViewRegister, "TreeViewRegister")
        Me.TreeViewRegister.Name = "TreeViewRegister"
        Me.TreeViewRegister.ShowNodeToolTips = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExpandToolStripMenuItem, Me.CollapseToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'ExpandToolStripMenuItem
        '
        Me.ExpandToolStripMenuItem.Name = "ExpandToolStripMenuItem"
        resources.ApplyResources(Me.ExpandToolStripMenuItem, "ExpandToolStripMenuItem")
        '
        'CollapseToolStripMenuItem
        '
        Me.CollapseToolStripMenuItem.Name = "CollapseToolStripMenuItem"
        resources.ApplyResources(Me.CollapseToolStripMenuItem, "CollapseToolStripMenuItem")
        '
        'RegisterTree
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TreeViewRegister)
        Me.Controls.Add(Me.ToolStripHeader)
        Me.Name = "RegisterTree"
        Me.ToolStripHeader.ResumeLayout(False)
        Me.ToolStripHeader.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStripHeader As ToolStrip
    Friend WithEvents ToolStripLabelModel As System.Windows.Forms.ToolStripLabel
    Friend WithEvents TreeViewRegister As System.Windows.Forms.TreeView
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExpandToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollapseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class

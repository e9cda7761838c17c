<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ConnectionForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()>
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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConnectionForm))
        Me.LabelProtocol = New System.Windows.Forms.Label()
        Me.ComboBoxProtocol = New System.Windows.Forms.ComboBox()
        Me.LabelOccupation = New System.Windows.Forms.Label()
        Me.ComboBoxOccupation = New System.Windows.Forms.ComboBox()
        Me.LabelBairitu = New System.Windows.Forms.Label()
        Me.ComboBoxBairitu = New System.Windows.Forms.ComboBox()
        Me.LabelMaster = New System.Windows.Forms.Label()
        Me.DataGridViewMaster = New System.Windows.Forms.DataGridView()
        Me.ButtonUploadMaster = New System.Windows.Forms.Button()
        Me.LabelSlave = New System.Windows.Forms.Label()
        Me.DataGridViewSlave = New System.Windows.Forms.DataGridView()
        Me.ButtonUploadSlave = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        CType(Me.DataGridViewMaster, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewSlave, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        resources.ApplyResources(Me.LabelProtocol, "LabelProtocol")
        Me.LabelProtocol.Name = "LabelProtocol"
        resources.ApplyResources(Me.ComboBoxProtocol, "ComboBoxProtocol")
        Me.ComboBoxProtocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxProtocol.Name = "ComboBoxProtocol"
        resources.ApplyResources(Me.LabelOccupation, "LabelOccupation")
        Me.LabelOccupation.Name = "LabelOccupation"
        resources.ApplyResources(Me.ComboBoxOccupation, "ComboBoxOccupation")
        Me.ComboBoxOccupation.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxOccupation.Name = "ComboBoxOccupation"
        resources.ApplyResources(Me.LabelBairitu, "LabelBairitu")
        Me.LabelBairitu.Name = "LabelBairitu"
        resources.ApplyResources(Me.ComboBoxBairitu, "ComboBoxBairitu")
        Me.ComboBoxBairitu.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxBairitu.Name = "ComboBoxBairitu"
        resources.ApplyResources(Me.LabelMaster, "LabelMaster")
        Me.LabelMaster.Name = "LabelMaster"
        resources.ApplyResources(Me.DataGridViewMaster, "DataGridViewMaster")
        Me.DataGridViewMaster.AllowUserToAddRows = False
        Me.DataGridViewMaster.AllowUserToDeleteRows = False
        Me.DataGridViewMaster.Name = "DataGridViewMaster"
        resources.ApplyResources(Me.ButtonUploadMaster, "ButtonUploadMaster")
        Me.ButtonUploadMaster.Name = "ButtonUploadMaster"
        resources.ApplyResources(Me.LabelSlave, "LabelSlave")
        Me.LabelSlave.Name = "LabelSlave"
        resources.ApplyResources(Me.DataGridViewSlave, "DataGridViewSlave")
        Me.DataGridViewSlave.AllowUserToAddRows = False
        Me.DataGridViewSlave.AllowUserToDeleteRows = False
        Me.DataGridViewSlave.Name = "DataGridViewSlave"
        resources.ApplyResources(Me.ButtonUploadSlave, "ButtonUploadSlave")
        Me.ButtonUploadSlave.Name = "ButtonUploadSlave"
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        resources.ApplyResources(Me, "$this")
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.LabelProtocol)
        Me.Controls.Add(Me.ComboBoxProtocol)
        Me.Controls.Add(Me.LabelOccupation)
        Me.Controls.Add(Me.ComboBoxOccupation)
        Me.Controls.Add(Me.LabelBairitu)
        Me.Controls.Add(Me.ComboBoxBairitu)
        Me.Controls.Add(Me.LabelMaster)
        Me.Controls.Add(Me.DataGridViewMaster)
        Me.Controls.Add(Me.ButtonUploadMaster)
        Me.Controls.Add(Me.LabelSlave)
        Me.Controls.Add(Me.DataGridViewSlave)
        Me.Controls.Add(Me.ButtonUploadSlave)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.Cancel_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Name = "ConnectionForm"
        CType(Me.DataGridViewMaster, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewSlave, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents LabelProtocol As System.Windows.Forms.Label
    Friend WithEvents ComboBoxProtocol As System.Windows.Forms.ComboBox
    Friend WithEvents LabelOccupation As System.Windows.Forms.Label
    Friend WithEvents ComboBoxOccupation As System.Windows.Forms.ComboBox
    Friend WithEvents LabelBairitu As System.Windows.Forms.Label
    Friend WithEvents ComboBoxBairitu As System.Windows.Forms.ComboBox
    Friend WithEvents LabelMaster As System.Windows.Forms.Label
    Friend WithEvents DataGridViewMaster As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonUploadMaster As System.Windows.Forms.Button
    Friend WithEvents LabelSlave As System.Windows.Forms.Label
    Friend WithEvents DataGridViewSlave As System.Windows.Forms.DataGridView
    Friend WithEvents ButtonUploadSlave As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
End Class

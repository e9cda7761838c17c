<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TrendData
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TrendData))
        Me.GroupBox = New System.Windows.Forms.GroupBox
        Me.LabelData = New System.Windows.Forms.Label
        Me.CheckBoxVisible = New System.Windows.Forms.CheckBox
        Me.btnColor = New System.Windows.Forms.Button
        Me.LabelValue = New System.Windows.Forms.Label
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox
        '
        Me.GroupBox.Controls.Add(Me.LabelData)
        Me.GroupBox.Controls.Add(Me.CheckBoxVisible)
        Me.GroupBox.Controls.Add(Me.btnColor)
        Me.GroupBox.Controls.Add(Me.LabelValue)
        resources.ApplyResources(Me.GroupBox, "GroupBox")
        Me.GroupBox.Name = "GroupBox"
        Me.GroupBox.TabStop = False
        '
        'LabelData
        '
        Me.LabelData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.LabelData, "LabelData")
        Me.LabelData.Name = "LabelData"
        '
        'CheckBoxVisible
        '
        resources.ApplyResources(Me.CheckBoxVisible, "CheckBoxVisible")
        Me.CheckBoxVisible.Checked = True
        Me.CheckBoxVisible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBoxVisible.Name = "CheckBoxVisible"
        Me.CheckBoxVisible.UseVisualStyleBackColor = True
        '
        'btnColor
        '
        Me.btnColor.BackColor = System.Drawing.SystemColors.Control
        Me.btnColor.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.btnColor, "btnColor")
        Me.btnColor.Name = "btnColor"
        Me.ToolTip1.SetToolTip(Me.btnColor, resources.GetString("btnColor.ToolTip"))
        Me.btnColor.UseVisualStyleBackColor = False
        '
        'LabelValue
        '
        resources.ApplyResources(Me.LabelValue, "LabelValue")
        Me.LabelValue.Name = "LabelValue"
        '
        'TrendData
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox)
        Me.Name = "TrendData"
        Me.GroupBox.ResumeLayout(False)
        Me.GroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LabelData As System.Windows.Forms.Label
    Friend WithEvents CheckBoxVisible As System.Windows.Forms.CheckBox
    Friend WithEvents btnColor As System.Windows.Forms.Button
    Friend WithEvents LabelValue As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class

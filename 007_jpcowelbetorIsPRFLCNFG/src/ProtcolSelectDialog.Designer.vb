<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProtcolSelectDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProtcolSelectDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.RadioButtonPROFIBUSDP = New System.Windows.Forms.RadioButton()
        Me.RadioButtonDeviceNet = New System.Windows.Forms.RadioButton()
        Me.RadioButtonCCLink = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'RadioButtonPROFIBUSDP
        '
        resources.ApplyResources(Me.RadioButtonPROFIBUSDP, "RadioButtonPROFIBUSDP")
        Me.RadioButtonPROFIBUSDP.Name = "RadioButtonPROFIBUSDP"
        Me.RadioButtonPROFIBUSDP.TabStop = True
        Me.RadioButtonPROFIBUSDP.UseVisualStyleBackColor = True
        '
        'RadioButtonDeviceNet
        '
        resources.ApplyResources(Me.RadioButtonDeviceNet, "RadioButtonDeviceNet")
        Me.RadioButtonDeviceNet.Name = "RadioButtonDeviceNet"
        Me.RadioButtonDeviceNet.TabStop = True
        Me.RadioButtonDeviceNet.UseVisualStyleBackColor = True
        '
        'RadioButtonCCLink
        '
        resources.ApplyResources(Me.RadioButtonCCLink, "RadioButtonCCLink")
        Me.RadioButtonCCLink.Name = "RadioButtonCCLink"
        Me.RadioButtonCCLink.TabStop = True
        Me.RadioButtonCCLink.UseVisualStyleBackColor = True
        '
        'ProtcolSelectDialog
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.RadioButtonCCLink)
        Me.Controls.Add(Me.RadioButtonDeviceNet)
        Me.Controls.Add(Me.RadioButtonPROFIBUSDP)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProtcolSelectDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents RadioButtonPROFIBUSDP As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonDeviceNet As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonCCLink As System.Windows.Forms.RadioButton

End Class

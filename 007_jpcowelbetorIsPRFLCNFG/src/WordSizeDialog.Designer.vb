<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WordSizeDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WordSizeDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.txtRdWordSize = New System.Windows.Forms.TextBox
        Me.txtWrWordSize = New System.Windows.Forms.TextBox
        Me.lblRdWordSize = New System.Windows.Forms.Label
        Me.lblWrWordSize = New System.Windows.Forms.Label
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
        'txtRdWordSize
        '
        resources.ApplyResources(Me.txtRdWordSize, "txtRdWordSize")
        Me.txtRdWordSize.Name = "txtRdWordSize"
        '
        'txtWrWordSize
        '
        resources.ApplyResources(Me.txtWrWordSize, "txtWrWordSize")
        Me.txtWrWordSize.Name = "txtWrWordSize"
        '
        'lblRdWordSize
        '
        resources.ApplyResources(Me.lblRdWordSize, "lblRdWordSize")
        Me.lblRdWordSize.Name = "lblRdWordSize"
        '
        'lblWrWordSize
        '
        resources.ApplyResources(Me.lblWrWordSize, "lblWrWordSize")
        Me.lblWrWordSize.Name = "lblWrWordSize"
        '
        'WordSizeDialog
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.lblWrWordSize)
        Me.Controls.Add(Me.lblRdWordSize)
        Me.Controls.Add(Me.txtWrWordSize)
        Me.Controls.Add(Me.txtRdWordSize)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WordSizeDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtRdWordSize As System.Windows.Forms.TextBox
    Friend WithEvents txtWrWordSize As System.Windows.Forms.TextBox
    Friend WithEvents lblRdWordSize As System.Windows.Forms.Label
    Friend WithEvents lblWrWordSize As System.Windows.Forms.Label

End Class

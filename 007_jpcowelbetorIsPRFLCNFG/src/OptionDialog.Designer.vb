<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBoxPath = New System.Windows.Forms.TextBox()
        Me.ButtonRef = New System.Windows.Forms.Button()
        Me.CheckBoxLog = New System.Windows.Forms.CheckBox()
        Me.LabelTimeout = New System.Windows.Forms.Label()
        Me.ComboBoxTimeout = New System.Windows.Forms.ComboBox()
        Me.LabelTimeoutUnit = New System.Windows.Forms.Label()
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
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TextBoxPath
        '
        resources.ApplyResources(Me.TextBoxPath, "TextBoxPath")
        Me.TextBoxPath.Name = "TextBoxPath"
        '
        'ButtonRef
        '
        resources.ApplyResources(Me.ButtonRef, "ButtonRef")
        Me.ButtonRef.Name = "ButtonRef"
        Me.ButtonRef.UseVisualStyleBackColor = True
        '
        'CheckBoxLog
        '
        resources.ApplyResources(Me.CheckBoxLog, "CheckBoxLog")
        Me.CheckBoxLog.Name = "CheckBoxLog"
        Me.CheckBoxLog.UseVisualStyleBackColor = True
        '
        'LabelTimeout
        '
        resources.ApplyResources(Me.LabelTimeout, "LabelTimeout")
        Me.LabelTimeout.Name = "LabelTimeout"
        '
        'ComboBoxTimeout
        '
        Me.ComboBoxTimeout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxTimeout.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxTimeout, "ComboBoxTimeout")
        Me.ComboBoxTimeout.Name = "ComboBoxTimeout"
        '
        'LabelTimeoutUnit
        '
        resources.ApplyResources(Me.LabelTimeoutUnit, "LabelTimeoutUnit")
        Me.LabelTimeoutUnit.Name = "LabelTimeoutUnit"
        '
        'OptionDialog
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.LabelTimeoutUnit)
        Me.Controls.Add(Me.ComboBoxTimeout)
        Me.Controls.Add(Me.LabelTimeout)
        Me.Controls.Add(Me.CheckBoxLog)
        Me.Controls.Add(Me.ButtonRef)
        Me.Controls.Add(Me.TextBoxPath)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxPath As System.Windows.Forms.TextBox
    Friend WithEvents ButtonRef As System.Windows.Forms.Button
    Friend WithEvents CheckBoxLog As System.Windows.Forms.CheckBox
    Friend WithEvents LabelTimeout As System.Windows.Forms.Label
    Friend WithEvents ComboBoxTimeout As System.Windows.Forms.ComboBox
    Friend WithEvents LabelTimeoutUnit As System.Windows.Forms.Label

End Class

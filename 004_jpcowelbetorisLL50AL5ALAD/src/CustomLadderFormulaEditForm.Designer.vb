<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomLadderFormulaEditForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomLadderFormulaEditForm))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.OK_Button = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.NameLabel = New System.Windows.Forms.Label
        Me.ArgumentLabel = New System.Windows.Forms.Label
        Me.ArgumentComboBox = New System.Windows.Forms.ComboBox
        Me.FormulaLabel = New System.Windows.Forms.Label
        Me.CommentLabel = New System.Windows.Forms.Label
        Me.TextBoxComment = New System.Windows.Forms.TextBox
        Me.MathText = New jp.co.welbetor.[is].LL50A.L5A_LAD.CustomLadderMathText
        Me.FormulaName = New jp.co.welbetor.[is].LL50A.L5A_LAD.CustomLadderFormulaName
        Me.CheckBoxPassword = New System.Windows.Forms.CheckBox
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
        'NameLabel
        '
        resources.ApplyResources(Me.NameLabel, "NameLabel")
        Me.NameLabel.Name = "NameLabel"
        '
        'ArgumentLabel
        '
        resources.ApplyResources(Me.ArgumentLabel, "ArgumentLabel")
        Me.ArgumentLabel.Name = "ArgumentLabel"
        '
        'ArgumentComboBox
        '
        Me.ArgumentComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ArgumentComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.ArgumentComboBox, "ArgumentComboBox")
        Me.ArgumentComboBox.Name = "ArgumentComboBox"
        '
        'FormulaLabel
        '
        resources.ApplyResources(Me.FormulaLabel, "FormulaLabel")
        Me.FormulaLabel.Name = "FormulaLabel"
        '
        'CommentLabel
        '
        resources.ApplyResources(Me.CommentLabel, "CommentLabel")
        Me.CommentLabel.Name = "CommentLabel"
        '
        'TextBoxComment
        '
        resources.ApplyResources(Me.TextBoxComment, "TextBoxComment")
        Me.TextBoxComment.Name = "TextBoxComment"
        '
        'MathText
        '
        resources.ApplyResources(Me.MathText, "MathText")
        Me.MathText.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.MathText.Name = "MathText"
        '
        'FormulaName
        '
        Me.FormulaName.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.FormulaName, "FormulaName")
        Me.FormulaName.Name = "FormulaName"
        '
        'CheckBoxPassword
        '
        resources.ApplyResources(Me.CheckBoxPassword, "CheckBoxPassword")
        Me.CheckBoxPassword.Name = "CheckBoxPassword"
        Me.CheckBoxPassword.UseVisualStyleBackColor = True
        '
        'CustomLadderFormulaEditForm
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.CheckBoxPassword)
        Me.Controls.Add(Me.TextBoxComment)
        Me.Controls.Add(Me.CommentLabel)
        Me.Controls.Add(Me.MathText)
        Me.Controls.Add(Me.FormulaLabel)
        Me.Controls.Add(Me.ArgumentComboBox)
        Me.Controls.Add(Me.ArgumentLabel)
        Me.Controls.Add(Me.FormulaName)
        Me.Controls.Add(Me.NameLabel)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CustomLadderFormulaEditForm"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents NameLabel As System.Windows.Forms.Label
    Friend WithEvents FormulaName As jp.co.welbetor.[is].LL50A.L5A_LAD.CustomLadderFormulaName
    Friend WithEvents ArgumentLabel As System.Windows.Forms.Label
    Friend WithEvents ArgumentComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FormulaLabel As System.Windows.Forms.Label
    Friend WithEvents MathText As jp.co.welbetor.[is].LL50A.L5A_LAD.CustomLadderMathText
    Friend WithEvents CommentLabel As System.Windows.Forms.Label
    Friend WithEvents TextBoxComment As System.Windows.Forms.TextBox
    Friend WithEvents CheckBoxPassword As System.Windows.Forms.CheckBox
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SortDialog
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SortDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.GroupBoxINOrder = New System.Windows.Forms.GroupBox()
        Me.RdoINOrderWord = New System.Windows.Forms.RadioButton()
        Me.RdoINOrderAdr = New System.Windows.Forms.RadioButton()
        Me.RdoINOrderPara = New System.Windows.Forms.RadioButton()
        Me.CheckBoxArea = New System.Windows.Forms.CheckBox()
        Me.GroupBoxOUTOrder = New System.Windows.Forms.GroupBox()
        Me.RdoOUTOrderWord = New System.Windows.Forms.RadioButton()
        Me.RdoOUTOrderAdr = New System.Windows.Forms.RadioButton()
        Me.RdoOUTOrderPara = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBoxINOrder.SuspendLayout()
        Me.GroupBoxOUTOrder.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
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
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.BackgroundImage = Nothing
        Me.OK_Button.Font = Nothing
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.AccessibleDescription = Nothing
        Me.Cancel_Button.AccessibleName = Nothing
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.BackgroundImage = Nothing
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Font = Nothing
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'GroupBoxINOrder
        '
        Me.GroupBoxINOrder.AccessibleDescription = Nothing
        Me.GroupBoxINOrder.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBoxINOrder, "GroupBoxINOrder")
        Me.GroupBoxINOrder.BackgroundImage = Nothing
        Me.GroupBoxINOrder.Controls.Add(Me.RdoINOrderWord)
        Me.GroupBoxINOrder.Controls.Add(Me.RdoINOrderAdr)
        Me.GroupBoxINOrder.Controls.Add(Me.RdoINOrderPara)
        Me.GroupBoxINOrder.Font = Nothing
        Me.GroupBoxINOrder.Name = "GroupBoxINOrder"
        Me.GroupBoxINOrder.TabStop = False
        '
        'RdoINOrderWord
        '
        Me.RdoINOrderWord.AccessibleDescription = Nothing
        Me.RdoINOrderWord.AccessibleName = Nothing
        resources.ApplyResources(Me.RdoINOrderWord, "RdoINOrderWord")
        Me.RdoINOrderWord.BackgroundImage = Nothing
        Me.RdoINOrderWord.Font = Nothing
        Me.RdoINOrderWord.Name = "RdoINOrderWord"
        Me.RdoINOrderWord.TabStop = True
        Me.RdoINOrderWord.UseVisualStyleBackColor = True
        '
        'RdoINOrderAdr
        '
        Me.RdoINOrderAdr.AccessibleDescription = Nothing
        Me.RdoINOrderAdr.AccessibleName = Nothing
        resources.ApplyResources(Me.RdoINOrderAdr, "RdoINOrderAdr")
        Me.RdoINOrderAdr.BackgroundImage = Nothing
        Me.RdoINOrderAdr.Font = Nothing
        Me.RdoINOrderAdr.Name = "RdoINOrderAdr"
        Me.RdoINOrderAdr.TabStop = True
        Me.RdoINOrderAdr.UseVisualStyleBackColor = True
        '
        'RdoINOrderPara
        '
        Me.RdoINOrderPara.AccessibleDescription = Nothing
        Me.RdoINOrderPara.AccessibleName = Nothing
        resources.ApplyResources(Me.RdoINOrderPara, "RdoINOrderPara")
        Me.RdoINOrderPara.BackgroundImage = Nothing
        Me.RdoINOrderPara.Font = Nothing
        Me.RdoINOrderPara.Name = "RdoINOrderPara"
        Me.RdoINOrderPara.TabStop = True
        Me.RdoINOrderPara.UseVisualStyleBackColor = True
        '
        'CheckBoxArea
        '
        Me.CheckBoxArea.AccessibleDescription = Nothing
        Me.CheckBoxArea.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckBoxArea, "CheckBoxArea")
        Me.CheckBoxArea.BackgroundImage = Nothing
        Me.CheckBoxArea.Font = Nothing
        Me.CheckBoxArea.Name = "CheckBoxArea"
        Me.CheckBoxArea.UseVisualStyleBackColor = True
        '
        'GroupBoxOUTOrder
        '
        Me.GroupBoxOUTOrder.AccessibleDescription = Nothing
        Me.GroupBoxOUTOrder.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBoxOUTOrder, "GroupBoxOUTOrder")
        Me.GroupBoxOUTOrder.BackgroundImage = Nothing
        Me.GroupBoxOUTOrder.Controls.Add(Me.RdoOUTOrderWord)
        Me.GroupBoxOUTOrder.Controls.Add(Me.RdoOUTOrderAdr)
        Me.GroupBoxOUTOrder.Controls.Add(Me.RdoOUTOrderPara)
        Me.GroupBoxOUTOrder.Font = Nothing
        Me.GroupBoxOUTOrder.Name = "GroupBoxOUTOrder"
        Me.GroupBoxOUTOrder.TabStop = False
        '
        'RdoOUTOrderWord
        '
        Me.RdoOUTOrderWord.AccessibleDescription = Nothing
        Me.RdoOUTOrderWord.AccessibleName = Nothing
        resources.ApplyResources(Me.RdoOUTOrderWord, "RdoOUTOrderWord")
        Me.RdoOUTOrderWord.BackgroundImage = Nothing
        Me.RdoOUTOrderWord.Font = Nothing
        Me.RdoOUTOrderWord.Name = "RdoOUTOrderWord"
        Me.RdoOUTOrderWord.TabStop = True
        Me.RdoOUTOrderWord.UseVisualStyleBackColor = True
        '
        'RdoOUTOrderAdr
        '
        Me.RdoOUTOrderAdr.AccessibleDescription = Nothing
        Me.RdoOUTOrderAdr.AccessibleName = Nothing
        resources.ApplyResources(Me.RdoOUTOrderAdr, "RdoOUTOrderAdr")
        Me.RdoOUTOrderAdr.BackgroundImage = Nothing
        Me.RdoOUTOrderAdr.Font = Nothing
        Me.RdoOUTOrderAdr.Name = "RdoOUTOrderAdr"
        Me.RdoOUTOrderAdr.TabStop = True
        Me.RdoOUTOrderAdr.UseVisualStyleBackColor = True
        '
        'RdoOUTOrderPara
        '
        Me.RdoOUTOrderPara.AccessibleDescription = Nothing
        Me.RdoOUTOrderPara.AccessibleName = Nothing
        resources.ApplyResources(Me.RdoOUTOrderPara, "RdoOUTOrderPara")
        Me.RdoOUTOrderPara.BackgroundImage = Nothing
        Me.RdoOUTOrderPara.Font = Nothing
        Me.RdoOUTOrderPara.Name = "RdoOUTOrderPara"
        Me.RdoOUTOrderPara.TabStop = True
        Me.RdoOUTOrderPara.UseVisualStyleBackColor = True
        '
        'SortDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.CheckBoxArea)
        Me.Controls.Add(Me.GroupBoxOUTOrder)
        Me.Controls.Add(Me.GroupBoxINOrder)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SortDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBoxINOrder.ResumeLayout(False)
        Me.GroupBoxINOrder.PerformLayout()
        Me.GroupBoxOUTOrder.ResumeLayout(False)
        Me.GroupBoxOUTOrder.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GroupBoxINOrder As System.Windows.Forms.GroupBox
    Friend WithEvents RdoINOrderAdr As System.Windows.Forms.RadioButton
    Friend WithEvents RdoINOrderPara As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBoxArea As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBoxOUTOrder As System.Windows.Forms.GroupBox
    Friend WithEvents RdoOUTOrderAdr As System.Windows.Forms.RadioButton
    Friend WithEvents RdoOUTOrderPara As System.Windows.Forms.RadioButton
    Friend WithEvents RdoINOrderWord As System.Windows.Forms.RadioButton
    Friend WithEvents RdoOUTOrderWord As System.Windows.Forms.RadioButton
End Class

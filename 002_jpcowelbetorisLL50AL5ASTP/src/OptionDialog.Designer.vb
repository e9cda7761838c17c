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
        Me.ButtonRef1 = New System.Windows.Forms.Button()
        Me.LabelTimeEvent = New System.Windows.Forms.Label()
        Me.PictureBoxTimeEvent = New System.Windows.Forms.PictureBox()
        Me.PictureBoxLine1 = New System.Windows.Forms.PictureBox()
        Me.LabelLine1 = New System.Windows.Forms.Label()
        Me.ButtonRef2 = New System.Windows.Forms.Button()
        Me.PictureBoxLine2 = New System.Windows.Forms.PictureBox()
        Me.LabelLine2 = New System.Windows.Forms.Label()
        Me.ButtonRef3 = New System.Windows.Forms.Button()
        Me.PictureBoxBackColor = New System.Windows.Forms.PictureBox()
        Me.LabelBack = New System.Windows.Forms.Label()
        Me.ButtonRef4 = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBoxTimeEvent, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxLine1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxLine2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBoxBackColor, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'ButtonRef1
        '
        Me.ButtonRef1.AccessibleDescription = Nothing
        Me.ButtonRef1.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonRef1, "ButtonRef1")
        Me.ButtonRef1.BackgroundImage = Nothing
        Me.ButtonRef1.Font = Nothing
        Me.ButtonRef1.Name = "ButtonRef1"
        Me.ButtonRef1.UseVisualStyleBackColor = True
        '
        'LabelTimeEvent
        '
        Me.LabelTimeEvent.AccessibleDescription = Nothing
        Me.LabelTimeEvent.AccessibleName = Nothing
        resources.ApplyResources(Me.LabelTimeEvent, "LabelTimeEvent")
        Me.LabelTimeEvent.Font = Nothing
        Me.LabelTimeEvent.Name = "LabelTimeEvent"
        '
        'PictureBoxTimeEvent
        '
        Me.PictureBoxTimeEvent.AccessibleDescription = Nothing
        Me.PictureBoxTimeEvent.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBoxTimeEvent, "PictureBoxTimeEvent")
        Me.PictureBoxTimeEvent.BackgroundImage = Nothing
        Me.PictureBoxTimeEvent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxTimeEvent.Font = Nothing
        Me.PictureBoxTimeEvent.ImageLocation = Nothing
        Me.PictureBoxTimeEvent.Name = "PictureBoxTimeEvent"
        Me.PictureBoxTimeEvent.TabStop = False
        '
        'PictureBoxLine1
        '
        Me.PictureBoxLine1.AccessibleDescription = Nothing
        Me.PictureBoxLine1.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBoxLine1, "PictureBoxLine1")
        Me.PictureBoxLine1.BackgroundImage = Nothing
        Me.PictureBoxLine1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxLine1.Font = Nothing
        Me.PictureBoxLine1.ImageLocation = Nothing
        Me.PictureBoxLine1.Name = "PictureBoxLine1"
        Me.PictureBoxLine1.TabStop = False
        '
        'LabelLine1
        '
        Me.LabelLine1.AccessibleDescription = Nothing
        Me.LabelLine1.AccessibleName = Nothing
        resources.ApplyResources(Me.LabelLine1, "LabelLine1")
        Me.LabelLine1.Font = Nothing
        Me.LabelLine1.Name = "LabelLine1"
        '
        'ButtonRef2
        '
        Me.ButtonRef2.AccessibleDescription = Nothing
        Me.ButtonRef2.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonRef2, "ButtonRef2")
        Me.ButtonRef2.BackgroundImage = Nothing
        Me.ButtonRef2.Font = Nothing
        Me.ButtonRef2.Name = "ButtonRef2"
        Me.ButtonRef2.UseVisualStyleBackColor = True
        '
        'PictureBoxLine2
        '
        Me.PictureBoxLine2.AccessibleDescription = Nothing
        Me.PictureBoxLine2.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBoxLine2, "PictureBoxLine2")
        Me.PictureBoxLine2.BackgroundImage = Nothing
        Me.PictureBoxLine2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxLine2.Font = Nothing
        Me.PictureBoxLine2.ImageLocation = Nothing
        Me.PictureBoxLine2.Name = "PictureBoxLine2"
        Me.PictureBoxLine2.TabStop = False
        '
        'LabelLine2
        '
        Me.LabelLine2.AccessibleDescription = Nothing
        Me.LabelLine2.AccessibleName = Nothing
        resources.ApplyResources(Me.LabelLine2, "LabelLine2")
        Me.LabelLine2.Font = Nothing
        Me.LabelLine2.Name = "LabelLine2"
        '
        'ButtonRef3
        '
        Me.ButtonRef3.AccessibleDescription = Nothing
        Me.ButtonRef3.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonRef3, "ButtonRef3")
        Me.ButtonRef3.BackgroundImage = Nothing
        Me.ButtonRef3.Font = Nothing
        Me.ButtonRef3.Name = "ButtonRef3"
        Me.ButtonRef3.UseVisualStyleBackColor = True
        '
        'PictureBoxBackColor
        '
        Me.PictureBoxBackColor.AccessibleDescription = Nothing
        Me.PictureBoxBackColor.AccessibleName = Nothing
        resources.ApplyResources(Me.PictureBoxBackColor, "PictureBoxBackColor")
        Me.PictureBoxBackColor.BackgroundImage = Nothing
        Me.PictureBoxBackColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxBackColor.Font = Nothing
        Me.PictureBoxBackColor.ImageLocation = Nothing
        Me.PictureBoxBackColor.Name = "PictureBoxBackColor"
        Me.PictureBoxBackColor.TabStop = False
        '
        'LabelBack
        '
        Me.LabelBack.AccessibleDescription = Nothing
        Me.LabelBack.AccessibleName = Nothing
        resources.ApplyResources(Me.LabelBack, "LabelBack")
        Me.LabelBack.Font = Nothing
        Me.LabelBack.Name = "LabelBack"
        '
        'ButtonRef4
        '
        Me.ButtonRef4.AccessibleDescription = Nothing
        Me.ButtonRef4.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonRef4, "ButtonRef4")
        Me.ButtonRef4.BackgroundImage = Nothing
        Me.ButtonRef4.Font = Nothing
        Me.ButtonRef4.Name = "ButtonRef4"
        Me.ButtonRef4.UseVisualStyleBackColor = True
        '
        'OptionDialog
        '
        Me.AcceptButton = Me.OK_Button
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.PictureBoxBackColor)
        Me.Controls.Add(Me.LabelBack)
        Me.Controls.Add(Me.ButtonRef4)
        Me.Controls.Add(Me.PictureBoxLine2)
        Me.Controls.Add(Me.LabelLine2)
        Me.Controls.Add(Me.ButtonRef3)
        Me.Controls.Add(Me.PictureBoxLine1)
        Me.Controls.Add(Me.LabelLine1)
        Me.Controls.Add(Me.ButtonRef2)
        Me.Controls.Add(Me.PictureBoxTimeEvent)
        Me.Controls.Add(Me.LabelTimeEvent)
        Me.Controls.Add(Me.ButtonRef1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionDialog"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.PictureBoxTimeEvent, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxLine1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxLine2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBoxBackColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ButtonRef1 As System.Windows.Forms.Button
    Friend WithEvents LabelTimeEvent As System.Windows.Forms.Label
    Friend WithEvents PictureBoxTimeEvent As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBoxLine1 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelLine1 As System.Windows.Forms.Label
    Friend WithEvents ButtonRef2 As System.Windows.Forms.Button
    Friend WithEvents PictureBoxLine2 As System.Windows.Forms.PictureBox
    Friend WithEvents LabelLine2 As System.Windows.Forms.Label
    Friend WithEvents ButtonRef3 As System.Windows.Forms.Button
    Friend WithEvents PictureBoxBackColor As System.Windows.Forms.PictureBox
    Friend WithEvents LabelBack As System.Windows.Forms.Label
    Friend WithEvents ButtonRef4 As System.Windows.Forms.Button

End Class

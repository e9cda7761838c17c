<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionSetDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionSetDialog))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.RadioCoilNo = New System.Windows.Forms.RadioButton()
        Me.RadioCoilWorning = New System.Windows.Forms.RadioButton()
        Me.RadioCoilErr = New System.Windows.Forms.RadioButton()
        Me.lblErr = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.RadioSetNo = New System.Windows.Forms.RadioButton()
        Me.RadioSetWorning = New System.Windows.Forms.RadioButton()
        Me.RadioSetErr = New System.Windows.Forms.RadioButton()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.RadioTimeNo = New System.Windows.Forms.RadioButton()
        Me.RadioTimeWorning = New System.Windows.Forms.RadioButton()
        Me.RadioTimeErr = New System.Windows.Forms.RadioButton()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnDefault = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.RadioDblUseNocheck = New System.Windows.Forms.RadioButton()
        Me.RadioDblUseWarning = New System.Windows.Forms.RadioButton()
        Me.RadioDblUseErr = New System.Windows.Forms.RadioButton()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.RadioCoilNo)
        Me.Panel1.Controls.Add(Me.RadioCoilWorning)
        Me.Panel1.Controls.Add(Me.RadioCoilErr)
        Me.Panel1.Name = "Panel1"
        '
        'RadioCoilNo
        '
        resources.ApplyResources(Me.RadioCoilNo, "RadioCoilNo")
        Me.RadioCoilNo.Name = "RadioCoilNo"
        Me.RadioCoilNo.UseVisualStyleBackColor = True
        '
        'RadioCoilWorning
        '
        resources.ApplyResources(Me.RadioCoilWorning, "RadioCoilWorning")
        Me.RadioCoilWorning.Name = "RadioCoilWorning"
        Me.RadioCoilWorning.UseVisualStyleBackColor = True
        '
        'RadioCoilErr
        '
        resources.ApplyResources(Me.RadioCoilErr, "RadioCoilErr")
        Me.RadioCoilErr.Checked = True
        Me.RadioCoilErr.Name = "RadioCoilErr"
        Me.RadioCoilErr.TabStop = True
        Me.RadioCoilErr.UseVisualStyleBackColor = True
        '
        'lblErr
        '
        resources.ApplyResources(Me.lblErr, "lblErr")
        Me.lblErr.Name = "lblErr"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.RadioSetNo)
        Me.Panel2.Controls.Add(Me.RadioSetWorning)
        Me.Panel2.Controls.Add(Me.RadioSetErr)
        Me.Panel2.Name = "Panel2"
        '
        'RadioSetNo
        '
        resources.ApplyResources(Me.RadioSetNo, "RadioSetNo")
        Me.RadioSetNo.Name = "RadioSetNo"
        Me.RadioSetNo.UseVisualStyleBackColor = True
        '
        'RadioSetWorning
        '
        resources.ApplyResources(Me.RadioSetWorning, "RadioSetWorning")
        Me.RadioSetWorning.Name = "RadioSetWorning"
        Me.RadioSetWorning.UseVisualStyleBackColor = True
        '
        'RadioSetErr
        '
        resources.ApplyResources(Me.RadioSetErr, "RadioSetErr")
        Me.RadioSetErr.Checked = True
        Me.RadioSetErr.Name = "RadioSetErr"
        Me.RadioSetErr.TabStop = True
        Me.RadioSetErr.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Controls.Add(Me.RadioTimeNo)
        Me.Panel3.Controls.Add(Me.RadioTimeWorning)
        Me.Panel3.Controls.Add(Me.RadioTimeErr)
        Me.Panel3.Name = "Panel3"
        '
        'RadioTimeNo
        '
        resources.ApplyResources(Me.RadioTimeNo, "RadioTimeNo")
        Me.RadioTimeNo.Name = "RadioTimeNo"
        Me.RadioTimeNo.UseVisualStyleBackColor = True
        '
        'RadioTimeWorning
        '
        resources.ApplyResources(Me.RadioTimeWorning, "RadioTimeWorning")
        Me.RadioTimeWorning.Name = "RadioTimeWorning"
        Me.RadioTimeWorning.UseVisualStyleBackColor = True
        '
        'RadioTimeErr
        '
        resources.ApplyResources(Me.RadioTimeErr, "RadioTimeErr")
        Me.RadioTimeErr.Checked = True
        Me.RadioTimeErr.Name = "RadioTimeErr"
        Me.RadioTimeErr.TabStop = True
        Me.RadioTimeErr.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        resources.ApplyResources(Me.btnOK, "btnOK")
        Me.btnOK.Name = "btnOK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnDefault
        '
        resources.ApplyResources(Me.btnDefault, "btnDefault")
        Me.btnDefault.Name = "btnDefault"
        Me.btnDefault.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        resources.ApplyResources(Me.btnCancel, "btnCancel")
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnDefault, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Controls.Add(Me.lblErr)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Name = "Panel4"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Panel5
        '
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.Controls.Add(Me.RadioDblUseNocheck)
        Me.Panel5.Controls.Add(Me.RadioDblUseWarning)
        Me.Panel5.Controls.Add(Me.RadioDblUseErr)
        Me.Panel5.Name = "Panel5"
        '
        'RadioDblUseNocheck
        '
        resources.ApplyResources(Me.RadioDblUseNocheck, "RadioDblUseNocheck")
        Me.RadioDblUseNocheck.Name = "RadioDblUseNocheck"
        Me.RadioDblUseNocheck.UseVisualStyleBackColor = True
        '
        'RadioDblUseWarning
        '
        resources.ApplyResources(Me.RadioDblUseWarning, "RadioDblUseWarning")
        Me.RadioDblUseWarning.Name = "RadioDblUseWarning"
        Me.RadioDblUseWarning.UseVisualStyleBackColor = True
        '
        'RadioDblUseErr
        '
        resources.ApplyResources(Me.RadioDblUseErr, "RadioDblUseErr")
        Me.RadioDblUseErr.Checked = True
        Me.RadioDblUseErr.Name = "RadioDblUseErr"
        Me.RadioDblUseErr.TabStop = True
        Me.RadioDblUseErr.UseVisualStyleBackColor = True
        '
        'OptionSetDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Panel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OptionSetDialog"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RadioCoilErr As System.Windows.Forms.RadioButton
    Friend WithEvents lblErr As System.Windows.Forms.Label
    Friend WithEvents RadioCoilWorning As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RadioCoilNo As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents RadioSetNo As System.Windows.Forms.RadioButton
    Friend WithEvents RadioSetWorning As System.Windows.Forms.RadioButton
    Friend WithEvents RadioSetErr As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents RadioTimeNo As System.Windows.Forms.RadioButton
    Friend WithEvents RadioTimeWorning As System.Windows.Forms.RadioButton
    Friend WithEvents RadioTimeErr As System.Windows.Forms.RadioButton
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnDefault As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents RadioDblUseNocheck As System.Windows.Forms.RadioButton
    Friend WithEvents RadioDblUseWarning As System.Windows.Forms.RadioButton
    Friend WithEvents RadioDblUseErr As System.Windows.Forms.RadioButton
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ReplacementDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ReplacementDialog))
        Me.lblConditionString = New System.Windows.Forms.Label
        Me.txtConditionString = New System.Windows.Forms.TextBox
        Me.txtReplaceString = New System.Windows.Forms.TextBox
        Me.lblReplaceString = New System.Windows.Forms.Label
        Me.grpFindOption = New System.Windows.Forms.GroupBox
        Me.chkFindUp = New System.Windows.Forms.CheckBox
        Me.chkSensitive = New System.Windows.Forms.CheckBox
        Me.chkWordUnit = New System.Windows.Forms.CheckBox
        Me.btnFindNext = New System.Windows.Forms.Button
        Me.btnReplace = New System.Windows.Forms.Button
        Me.btnReplaceAll = New System.Windows.Forms.Button
        Me.grpLadderSheet = New System.Windows.Forms.GroupBox
        Me.rdoUserSheet = New System.Windows.Forms.RadioButton
        Me.rdoOutputSheet = New System.Windows.Forms.RadioButton
        Me.rdoInputSheet = New System.Windows.Forms.RadioButton
        Me.grpFindOption.SuspendLayout()
        Me.grpLadderSheet.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblConditionString
        '
        resources.ApplyResources(Me.lblConditionString, "lblConditionString")
        Me.lblConditionString.Name = "lblConditionString"
        '
        'txtConditionString
        '
        resources.ApplyResources(Me.txtConditionString, "txtConditionString")
        Me.txtConditionString.Name = "txtConditionString"
        '
        'txtReplaceString
        '
        resources.ApplyResources(Me.txtReplaceString, "txtReplaceString")
        Me.txtReplaceString.Name = "txtReplaceString"
        '
        'lblReplaceString
        '
        resources.ApplyResources(Me.lblReplaceString, "lblReplaceString")
        Me.lblReplaceString.Name = "lblReplaceString"
        '
        'grpFindOption
        '
        Me.grpFindOption.Controls.Add(Me.chkFindUp)
        Me.grpFindOption.Controls.Add(Me.chkSensitive)
        Me.grpFindOption.Controls.Add(Me.chkWordUnit)
        resources.ApplyResources(Me.grpFindOption, "grpFindOption")
        Me.grpFindOption.Name = "grpFindOption"
        Me.grpFindOption.TabStop = False
        '
        'chkFindUp
        '
        resources.ApplyResources(Me.chkFindUp, "chkFindUp")
        Me.chkFindUp.Name = "chkFindUp"
        Me.chkFindUp.UseVisualStyleBackColor = True
        '
        'chkSensitive
        '
        resources.ApplyResources(Me.chkSensitive, "chkSensitive")
        Me.chkSensitive.Name = "chkSensitive"
        Me.chkSensitive.UseVisualStyleBackColor = True
        '
        'chkWordUnit
        '
        resources.ApplyResources(Me.chkWordUnit, "chkWordUnit")
        Me.chkWordUnit.Name = "chkWordUnit"
        Me.chkWordUnit.UseVisualStyleBackColor = True
        '
        'btnFindNext
        '
        resources.ApplyResources(Me.btnFindNext, "btnFindNext")
        Me.btnFindNext.Name = "btnFindNext"
        Me.btnFindNext.UseVisualStyleBackColor = True
        '
        'btnReplace
        '
        resources.ApplyResources(Me.btnReplace, "btnReplace")
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.UseVisualStyleBackColor = True
        '
        'btnReplaceAll
        '
        resources.ApplyResources(Me.btnReplaceAll, "btnReplaceAll")
        Me.btnReplaceAll.Name = "btnReplaceAll"
        Me.btnReplaceAll.UseVisualStyleBackColor = True
        '
        'grpLadderSheet
        '
        Me.grpLadderSheet.Controls.Add(Me.rdoUserSheet)
        Me.grpLadderSheet.Controls.Add(Me.rdoOutputSheet)
        Me.grpLadderSheet.Controls.Add(Me.rdoInputSheet)
        resources.ApplyResources(Me.grpLadderSheet, "grpLadderSheet")
        Me.grpLadderSheet.Name = "grpLadderSheet"
        Me.grpLadderSheet.TabStop = False
        '
        'rdoUserSheet
        '
        resources.ApplyResources(Me.rdoUserSheet, "rdoUserSheet")
        Me.rdoUserSheet.Name = "rdoUserSheet"
        Me.rdoUserSheet.TabStop = True
        Me.rdoUserSheet.UseVisualStyleBackColor = True
        '
        'rdoOutputSheet
        '
        resources.ApplyResources(Me.rdoOutputSheet, "rdoOutputSheet")
        Me.rdoOutputSheet.Name = "rdoOutputSheet"
        Me.rdoOutputSheet.TabStop = True
        Me.rdoOutputSheet.UseVisualStyleBackColor = True
        '
        'rdoInputSheet
        '
        resources.ApplyResources(Me.rdoInputSheet, "rdoInputSheet")
        Me.rdoInputSheet.Name = "rdoInputSheet"
        Me.rdoInputSheet.TabStop = True
        Me.rdoInputSheet.UseVisualStyleBackColor = True
        '
        'ReplacementDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpLadderSheet)
        Me.Controls.Add(Me.btnReplaceAll)
        Me.Controls.Add(Me.btnReplace)
        Me.Controls.Add(Me.btnFindNext)
        Me.Controls.Add(Me.grpFindOption)
        Me.Controls.Add(Me.txtReplaceString)
        Me.Controls.Add(Me.lblReplaceString)
        Me.Controls.Add(Me.txtConditionString)
        Me.Controls.Add(Me.lblConditionString)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ReplacementDialog"
        Me.grpFindOption.ResumeLayout(False)
        Me.grpFindOption.PerformLayout()
        Me.grpLadderSheet.ResumeLayout(False)
        Me.grpLadderSheet.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblConditionString As System.Windows.Forms.Label
    Friend WithEvents txtConditionString As System.Windows.Forms.TextBox
    Friend WithEvents txtReplaceString As System.Windows.Forms.TextBox
    Friend WithEvents lblReplaceString As System.Windows.Forms.Label
    Friend WithEvents grpFindOption As System.Windows.Forms.GroupBox
    Friend WithEvents chkWordUnit As System.Windows.Forms.CheckBox
    Friend WithEvents chkSensitive As System.Windows.Forms.CheckBox
    Friend WithEvents chkFindUp As System.Windows.Forms.CheckBox
    Friend WithEvents btnFindNext As System.Windows.Forms.Button
    Friend WithEvents btnReplace As System.Windows.Forms.Button
    Friend WithEvents btnReplaceAll As System.Windows.Forms.Button
    Friend WithEvents grpLadderSheet As System.Windows.Forms.GroupBox
    Friend WithEvents rdoOutputSheet As System.Windows.Forms.RadioButton
    Friend WithEvents rdoInputSheet As System.Windows.Forms.RadioButton
    Friend WithEvents rdoUserSheet As System.Windows.Forms.RadioButton
End Class

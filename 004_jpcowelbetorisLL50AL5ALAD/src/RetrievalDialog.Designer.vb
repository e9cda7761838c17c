<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RetrievalDialog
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
Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RetrievalDialog))
Me.cboRtrvlCondition = New System.Windows.Forms.ComboBox
Me.Label1 = New System.Windows.Forms.Label
Me.Label2 = New System.Windows.Forms.Label
Me.txtRtrvlString = New System.Windows.Forms.TextBox
Me.btnRetrieval = New System.Windows.Forms.Button
Me.lstResult = New System.Windows.Forms.ListView
Me.grpLadderSheet = New System.Windows.Forms.GroupBox
Me.rdoUserSheet = New System.Windows.Forms.RadioButton
Me.rdoOutputSheet = New System.Windows.Forms.RadioButton
Me.rdoInputSheet = New System.Windows.Forms.RadioButton
Me.grpLadderSheet.SuspendLayout()
Me.SuspendLayout()
'
'cboRtrvlCondition
'
Me.cboRtrvlCondition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
Me.cboRtrvlCondition.FormattingEnabled = True
Me.cboRtrvlCondition.Items.AddRange(New Object() {resources.GetString("cboRtrvlCondition.Items"), resources.GetString("cboRtrvlCondition.Items1")})
resources.ApplyResources(Me.cboRtrvlCondition, "cboRtrvlCondition")
Me.cboRtrvlCondition.Name = "cboRtrvlCondition"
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
'txtRtrvlString
'
resources.ApplyResources(Me.txtRtrvlString, "txtRtrvlString")
Me.txtRtrvlString.Name = "txtRtrvlString"
'
'btnRetrieval
'
resources.ApplyResources(Me.btnRetrieval, "btnRetrieval")
Me.btnRetrieval.Name = "btnRetrieval"
Me.btnRetrieval.UseVisualStyleBackColor = True
'
'lstResult
'
resources.ApplyResources(Me.lstResult, "lstResult")
Me.lstResult.Name = "lstResult"
Me.lstResult.UseCompatibleStateImageBehavior = False
Me.lstResult.View = System.Windows.Forms.View.Details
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
'RetrievalDialog
'
resources.ApplyResources(Me, "$this")
Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
Me.Controls.Add(Me.grpLadderSheet)
Me.Controls.Add(Me.lstResult)
Me.Controls.Add(Me.btnRetrieval)
Me.Controls.Add(Me.txtRtrvlString)
Me.Controls.Add(Me.Label2)
Me.Controls.Add(Me.Label1)
Me.Controls.Add(Me.cboRtrvlCondition)
Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
Me.KeyPreview = True
Me.MaximizeBox = False
Me.MinimizeBox = False
Me.Name = "RetrievalDialog"
Me.grpLadderSheet.ResumeLayout(False)
Me.grpLadderSheet.PerformLayout()
Me.ResumeLayout(False)
Me.PerformLayout()

End Sub
    Friend WithEvents cboRtrvlCondition As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtRtrvlString As System.Windows.Forms.TextBox
    Friend WithEvents btnRetrieval As System.Windows.Forms.Button
    Friend WithEvents lstResult As System.Windows.Forms.ListView
    Friend WithEvents grpLadderSheet As System.Windows.Forms.GroupBox
    Friend WithEvents rdoOutputSheet As System.Windows.Forms.RadioButton
    Friend WithEvents rdoInputSheet As System.Windows.Forms.RadioButton
    Friend WithEvents rdoUserSheet As System.Windows.Forms.RadioButton

End Class

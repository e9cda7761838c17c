<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StartForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StartForm))
        Me.LinkLabelNew = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelUpload = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelFileOpen = New System.Windows.Forms.LinkLabel()
        Me.LinkLabelInitialize = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        '
        'LinkLabelNew
        '
        resources.ApplyResources(Me.LinkLabelNew, "LinkLabelNew")
        Me.LinkLabelNew.Name = "LinkLabelNew"
        Me.LinkLabelNew.TabStop = True
        '
        'LinkLabelUpload
        '
        resources.ApplyResources(Me.LinkLabelUpload, "LinkLabelUpload")
        Me.LinkLabelUpload.Name = "LinkLabelUpload"
        Me.LinkLabelUpload.TabStop = True
        '
        'LinkLabelFileOpen
        '
        resources.ApplyResources(Me.LinkLabelFileOpen, "LinkLabelFileOpen")
        Me.LinkLabelFileOpen.Name = "LinkLabelFileOpen"
        Me.LinkLabelFileOpen.TabStop = True
        '
        'LinkLabelInitialize
        '
        resources.ApplyResources(Me.LinkLabelInitialize, "LinkLabelInitialize")
        Me.LinkLabelInitialize.Name = "LinkLabelInitialize"
        Me.LinkLabelInitialize.TabStop = True
        '
        'StartForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.LinkLabelInitialize)
        Me.Controls.Add(Me.LinkLabelFileOpen)
        Me.Controls.Add(Me.LinkLabelUpload)
        Me.Controls.Add(Me.LinkLabelNew)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "StartForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LinkLabelNew As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelUpload As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelFileOpen As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelInitialize As System.Windows.Forms.LinkLabel
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimeEventDebugForm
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
        Me.DataGridViewTimeEvent = New System.Windows.Forms.DataGridView()
        CType(Me.DataGridViewTimeEvent, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridViewTimeEvent
        '
        Me.DataGridViewTimeEvent.AllowUserToAddRows = False
        Me.DataGridViewTimeEvent.AllowUserToDeleteRows = False
        Me.DataGridViewTimeEvent.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewTimeEvent.Location = New System.Drawing.Point(12, 12)
        Me.DataGridViewTimeEvent.Name = "DataGridViewTimeEvent"
        Me.DataGridViewTimeEvent.ReadOnly = True
        Me.DataGridViewTimeEvent.RowTemplate.Height = 21
        Me.DataGridViewTimeEvent.Size = New System.Drawing.Size(610, 449)
        Me.DataGridViewTimeEvent.TabIndex = 0
        '
        'TimeEventDebugForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(634, 473)
        Me.Controls.Add(Me.DataGridViewTimeEvent)
        Me.Name = "TimeEventDebugForm"
        Me.Text = "TimeEventDebugForm"
        CType(Me.DataGridViewTimeEvent, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridViewTimeEvent As System.Windows.Forms.DataGridView
End Class

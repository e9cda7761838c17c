<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataMenuForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataMenuForm))
        Me.LinkLabelCheckData = New System.Windows.Forms.LinkLabel
        Me.LinkLabelSaveFile = New System.Windows.Forms.LinkLabel
        Me.LinkLabelDownload = New System.Windows.Forms.LinkLabel
        Me.LinkLabelPrint = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'LinkLabelCheckData
        '
        resources.ApplyResources(Me.LinkLabelCheckData, "LinkLabelCheckData")
        Me.LinkLabelCheckData.Name = "LinkLabelCheckData"
        Me.LinkLabelCheckData.TabStop = True
        '
        'LinkLabelSaveFile
        '
        resources.ApplyResources(Me.LinkLabelSaveFile, "LinkLabelSaveFile")
        Me.LinkLabelSaveFile.Name = "LinkLabelSaveFile"
        Me.LinkLabelSaveFile.TabStop = True
        '
        'LinkLabelDownload
        '
        resources.ApplyResources(Me.LinkLabelDownload, "LinkLabelDownload")
        Me.LinkLabelDownload.Name = "LinkLabelDownload"
        Me.LinkLabelDownload.TabStop = True
        '
        'LinkLabelPrint
        '
        resources.ApplyResources(Me.LinkLabelPrint, "LinkLabelPrint")
        Me.LinkLabelPrint.Name = "LinkLabelPrint"
        Me.LinkLabelPrint.TabStop = True
        '
        'DataMenuForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LinkLabelPrint)
        Me.Controls.Add(Me.LinkLabelDownload)
        Me.Controls.Add(Me.LinkLabelSaveFile)
        Me.Controls.Add(Me.LinkLabelCheckData)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DataMenuForm"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LinkLabelCheckData As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelSaveFile As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelDownload As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabelPrint As System.Windows.Forms.LinkLabel
End Class

Imports System.Windows.Forms
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintSelectionDialog
    Inherits System.Windows.Forms.Form

    'Form オーバーライドは、コンポーネント一覧をクリーンアップするために dispose を実行します。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintSelectionDialog))
        Me.GroupBoxData = New System.Windows.Forms.GroupBox
        Me.CheckBoxPrintDetail = New System.Windows.Forms.CheckBox
        Me.CheckBoxPicture = New System.Windows.Forms.CheckBox
        Me.ButtonPreview = New System.Windows.Forms.Button
        Me.ButtonPrint = New System.Windows.Forms.Button
        Me.GroupBoxData.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxData
        '
        Me.GroupBoxData.Controls.Add(Me.CheckBoxPrintDetail)
        resources.ApplyResources(Me.GroupBoxData, "GroupBoxData")
        Me.GroupBoxData.Name = "GroupBoxData"
        Me.GroupBoxData.TabStop = False
        '
        'CheckBoxPrintDetail
        '
        resources.ApplyResources(Me.CheckBoxPrintDetail, "CheckBoxPrintDetail")
        Me.CheckBoxPrintDetail.Name = "CheckBoxPrintDetail"
        Me.CheckBoxPrintDetail.UseVisualStyleBackColor = True
        '
        'CheckBoxPicture
        '
        resources.ApplyResources(Me.CheckBoxPicture, "CheckBoxPicture")
        Me.CheckBoxPicture.Name = "CheckBoxPicture"
        Me.CheckBoxPicture.UseVisualStyleBackColor = True
        '
        'ButtonPreview
        '
        resources.ApplyResources(Me.ButtonPreview, "ButtonPreview")
        Me.ButtonPreview.Name = "ButtonPreview"
        Me.ButtonPreview.UseVisualStyleBackColor = True
        '
        'ButtonPrint
        '
        resources.ApplyResources(Me.ButtonPrint, "ButtonPrint")
        Me.ButtonPrint.Name = "ButtonPrint"
        Me.ButtonPrint.UseVisualStyleBackColor = True
        '
        'PrintSelectionDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonPrint)
        Me.Controls.Add(Me.ButtonPreview)
        Me.Controls.Add(Me.CheckBoxPicture)
        Me.Controls.Add(Me.GroupBoxData)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PrintSelectionDialog"
        Me.ShowInTaskbar = False
        Me.GroupBoxData.ResumeLayout(False)
        Me.GroupBoxData.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBoxData As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxPrintDetail As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxPicture As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonPreview As System.Windows.Forms.Button
    Friend WithEvents ButtonPrint As System.Windows.Forms.Button

End Class

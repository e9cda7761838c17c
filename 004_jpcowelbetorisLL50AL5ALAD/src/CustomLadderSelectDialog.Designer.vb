<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomLadderSelectDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomLadderSelectDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.ButtonDelete = New System.Windows.Forms.Button
        Me.ButtonEdit = New System.Windows.Forms.Button
        Me.ButtonNew = New System.Windows.Forms.Button
        Me.Cancel_Button = New System.Windows.Forms.Button
        Me.ListViewCustomList = New System.Windows.Forms.ListView
        Me.ColumnHeaderName = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeaderStatus = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeaderExp = New System.Windows.Forms.ColumnHeader
        Me.ButtonExport = New System.Windows.Forms.Button
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AccessibleDescription = Nothing
        Me.TableLayoutPanel1.AccessibleName = Nothing
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.BackgroundImage = Nothing
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonDelete, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonEdit, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ButtonNew, 0, 0)
        Me.TableLayoutPanel1.Font = Nothing
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'ButtonDelete
        '
        Me.ButtonDelete.AccessibleDescription = Nothing
        Me.ButtonDelete.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonDelete, "ButtonDelete")
        Me.ButtonDelete.BackgroundImage = Nothing
        Me.ButtonDelete.Font = Nothing
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.UseVisualStyleBackColor = True
        '
        'ButtonEdit
        '
        Me.ButtonEdit.AccessibleDescription = Nothing
        Me.ButtonEdit.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonEdit, "ButtonEdit")
        Me.ButtonEdit.BackgroundImage = Nothing
        Me.ButtonEdit.Font = Nothing
        Me.ButtonEdit.Name = "ButtonEdit"
        '
        'ButtonNew
        '
        Me.ButtonNew.AccessibleDescription = Nothing
        Me.ButtonNew.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonNew, "ButtonNew")
        Me.ButtonNew.BackgroundImage = Nothing
        Me.ButtonNew.Font = Nothing
        Me.ButtonNew.Name = "ButtonNew"
        Me.ButtonNew.UseVisualStyleBackColor = True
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
        'ListViewCustomList
        '
        Me.ListViewCustomList.AccessibleDescription = Nothing
        Me.ListViewCustomList.AccessibleName = Nothing
        resources.ApplyResources(Me.ListViewCustomList, "ListViewCustomList")
        Me.ListViewCustomList.BackgroundImage = Nothing
        Me.ListViewCustomList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeaderName, Me.ColumnHeaderStatus, Me.ColumnHeaderExp})
        Me.ListViewCustomList.Font = Nothing
        Me.ListViewCustomList.FullRowSelect = True
        Me.ListViewCustomList.HideSelection = False
        Me.ListViewCustomList.MinimumSize = New System.Drawing.Size(411, 235)
        Me.ListViewCustomList.MultiSelect = False
        Me.ListViewCustomList.Name = "ListViewCustomList"
        Me.ListViewCustomList.UseCompatibleStateImageBehavior = False
        Me.ListViewCustomList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeaderName
        '
        resources.ApplyResources(Me.ColumnHeaderName, "ColumnHeaderName")
        '
        'ColumnHeaderStatus
        '
        resources.ApplyResources(Me.ColumnHeaderStatus, "ColumnHeaderStatus")
        '
        'ColumnHeaderExp
        '
        resources.ApplyResources(Me.ColumnHeaderExp, "ColumnHeaderExp")
        '
        'ButtonExport
        '
        Me.ButtonExport.AccessibleDescription = Nothing
        Me.ButtonExport.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonExport, "ButtonExport")
        Me.ButtonExport.BackgroundImage = Nothing
        Me.ButtonExport.Font = Nothing
        Me.ButtonExport.Name = "ButtonExport"
        Me.ButtonExport.UseVisualStyleBackColor = True
        '
        'CustomLadderSelectDialog
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.ButtonExport)
        Me.Controls.Add(Me.ListViewCustomList)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = Nothing
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CustomLadderSelectDialog"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ButtonEdit As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ListViewCustomList As System.Windows.Forms.ListView
    Friend WithEvents ButtonNew As System.Windows.Forms.Button
    Friend WithEvents ColumnHeaderName As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeaderExp As System.Windows.Forms.ColumnHeader
    Friend WithEvents ButtonDelete As System.Windows.Forms.Button
    Friend WithEvents ButtonExport As System.Windows.Forms.Button
    Friend WithEvents ColumnHeaderStatus As System.Windows.Forms.ColumnHeader
End Class

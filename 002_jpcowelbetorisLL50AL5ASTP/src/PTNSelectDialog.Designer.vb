<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PTNSelectDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PTNSelectDialog))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.GroupBoxA_Tool = New System.Windows.Forms.GroupBox()
        Me.ExplanationLabel_A = New System.Windows.Forms.Label()
        Me.CheckBoxAllSelect_A = New System.Windows.Forms.CheckBox()
        Me.DataGridViewSEG_A = New System.Windows.Forms.DataGridView()
        Me.DataGridViewPTN_A = New System.Windows.Forms.DataGridView()
        Me.DataGridViewPAR_A = New System.Windows.Forms.DataGridView()
        Me.DataGridViewModel_A = New System.Windows.Forms.DataGridView()
        Me.GroupBoxB = New System.Windows.Forms.GroupBox()
        Me.ExplanationLabel_B = New System.Windows.Forms.Label()
        Me.CheckBoxAllSelect_B = New System.Windows.Forms.CheckBox()
        Me.DataGridViewSEG_B = New System.Windows.Forms.DataGridView()
        Me.DataGridViewPTN_B = New System.Windows.Forms.DataGridView()
        Me.DataGridViewPAR_B = New System.Windows.Forms.DataGridView()
        Me.DataGridViewModel_B = New System.Windows.Forms.DataGridView()
        Me.ButtonExec = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBoxA_Tool.SuspendLayout()
        CType(Me.DataGridViewSEG_A, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewPTN_A, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewPAR_A, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewModel_A, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxB.SuspendLayout()
        CType(Me.DataGridViewSEG_B, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewPTN_B, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewPAR_B, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewModel_B, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBoxA_Tool)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.GroupBoxB)
        '
        'GroupBoxA_Tool
        '
        Me.GroupBoxA_Tool.Controls.Add(Me.ExplanationLabel_A)
        Me.GroupBoxA_Tool.Controls.Add(Me.CheckBoxAllSelect_A)
        Me.GroupBoxA_Tool.Controls.Add(Me.DataGridViewSEG_A)
        Me.GroupBoxA_Tool.Controls.Add(Me.DataGridViewPTN_A)
        Me.GroupBoxA_Tool.Controls.Add(Me.DataGridViewPAR_A)
        Me.GroupBoxA_Tool.Controls.Add(Me.DataGridViewModel_A)
        resources.ApplyResources(Me.GroupBoxA_Tool, "GroupBoxA_Tool")
        Me.GroupBoxA_Tool.Name = "GroupBoxA_Tool"
        Me.GroupBoxA_Tool.TabStop = False
        '
        'ExplanationLabel_A
        '
        resources.ApplyResources(Me.ExplanationLabel_A, "ExplanationLabel_A")
        Me.ExplanationLabel_A.Name = "ExplanationLabel_A"
        '
        'CheckBoxAllSelect_A
        '
        resources.ApplyResources(Me.CheckBoxAllSelect_A, "CheckBoxAllSelect_A")
        Me.CheckBoxAllSelect_A.Name = "CheckBoxAllSelect_A"
        Me.CheckBoxAllSelect_A.UseVisualStyleBackColor = True
        '
        'DataGridViewSEG_A
        '
        Me.DataGridViewSEG_A.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.DataGridViewSEG_A, "DataGridViewSEG_A")
        Me.DataGridViewSEG_A.Name = "DataGridViewSEG_A"
        Me.DataGridViewSEG_A.RowTemplate.Height = 21
        '
        'DataGridViewPTN_A
        '
        Me.DataGridViewPTN_A.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.DataGridViewPTN_A, "DataGridViewPTN_A")
        Me.DataGridViewPTN_A.Name = "DataGridViewPTN_A"
        Me.DataGridViewPTN_A.RowTemplate.Height = 21
        '
        'DataGridViewPAR_A
        '
        Me.DataGridViewPAR_A.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.DataGridViewPAR_A, "DataGridViewPAR_A")
        Me.DataGridViewPAR_A.Name = "DataGridViewPAR_A"
        Me.DataGridViewPAR_A.RowTemplate.Height = 21
        '
        'DataGridViewModel_A
        '
        Me.DataGridViewModel_A.AllowUserToAddRows = False
        Me.DataGridViewModel_A.AllowUserToDeleteRows = False
        Me.DataGridViewModel_A.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.DataGridViewModel_A, "DataGridViewModel_A")
        Me.DataGridViewModel_A.Name = "DataGridViewModel_A"
        Me.DataGridViewModel_A.ReadOnly = True
        Me.DataGridViewModel_A.RowTemplate.Height = 21
        '
        'GroupBoxB
        '
        Me.GroupBoxB.Controls.Add(Me.ExplanationLabel_B)
        Me.GroupBoxB.Controls.Add(Me.CheckBoxAllSelect_B)
        Me.GroupBoxB.Controls.Add(Me.DataGridViewSEG_B)
        Me.GroupBoxB.Controls.Add(Me.DataGridViewPTN_B)
        Me.GroupBoxB.Controls.Add(Me.DataGridViewPAR_B)
        Me.GroupBoxB.Controls.Add(Me.DataGridViewModel_B)
        resources.ApplyResources(Me.GroupBoxB, "GroupBoxB")
        Me.GroupBoxB.Name = "GroupBoxB"
        Me.GroupBoxB.TabStop = False
        '
        'ExplanationLabel_B
        '
        resources.ApplyResources(Me.ExplanationLabel_B, "ExplanationLabel_B")
        Me.ExplanationLabel_B.Name = "ExplanationLabel_B"
        '
        'CheckBoxAllSelect_B
        '
        resources.ApplyResources(Me.CheckBoxAllSelect_B, "CheckBoxAllSelect_B")
        Me.CheckBoxAllSelect_B.Name = "CheckBoxAllSelect_B"
        Me.CheckBoxAllSelect_B.UseVisualStyleBackColor = True
        '
        'DataGridViewSEG_B
        '
        Me.DataGridViewSEG_B.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.DataGridViewSEG_B, "DataGridViewSEG_B")
        Me.DataGridViewSEG_B.Name = "DataGridViewSEG_B"
        Me.DataGridViewSEG_B.RowTemplate.Height = 21
        '
        'DataGridViewPTN_B
        '
        Me.DataGridViewPTN_B.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.DataGridViewPTN_B, "DataGridViewPTN_B")
        Me.DataGridViewPTN_B.Name = "DataGridViewPTN_B"
        Me.DataGridViewPTN_B.RowTemplate.Height = 21
        '
        'DataGridViewPAR_B
        '
        Me.DataGridViewPAR_B.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.DataGridViewPAR_B, "DataGridViewPAR_B")
        Me.DataGridViewPAR_B.Name = "DataGridViewPAR_B"
        Me.DataGridViewPAR_B.RowTemplate.Height = 21
        '
        'DataGridViewModel_B
        '
        Me.DataGridViewModel_B.AllowUserToAddRows = False
        Me.DataGridViewModel_B.AllowUserToDeleteRows = False
        Me.DataGridViewModel_B.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.DataGridViewModel_B, "DataGridViewModel_B")
        Me.DataGridViewModel_B.Name = "DataGridViewModel_B"
        Me.DataGridViewModel_B.ReadOnly = True
        Me.DataGridViewModel_B.RowTemplate.Height = 21
        '
        'ButtonExec
        '
        resources.ApplyResources(Me.ButtonExec, "ButtonExec")
        Me.ButtonExec.Name = "ButtonExec"
        Me.ButtonExec.UseVisualStyleBackColor = True
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.SizingGrip = False
        '
        'PTNSelectDialog
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ButtonExec)
        Me.Controls.Add(Me.StatusStrip1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PTNSelectDialog"
        Me.ShowInTaskbar = False
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBoxA_Tool.ResumeLayout(False)
        Me.GroupBoxA_Tool.PerformLayout()
        CType(Me.DataGridViewSEG_A, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewPTN_A, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewPAR_A, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewModel_A, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxB.ResumeLayout(False)
        Me.GroupBoxB.PerformLayout()
        CType(Me.DataGridViewSEG_B, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewPTN_B, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewPAR_B, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewModel_B, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonExec As System.Windows.Forms.Button
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents GroupBoxA_Tool As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridViewPTN_A As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewPAR_A As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewModel_A As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewSEG_A As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBoxB As System.Windows.Forms.GroupBox
    Friend WithEvents DataGridViewSEG_B As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewPTN_B As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewPAR_B As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewModel_B As System.Windows.Forms.DataGridView
    Friend WithEvents CheckBoxAllSelect_A As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxAllSelect_B As System.Windows.Forms.CheckBox
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ExplanationLabel_A As System.Windows.Forms.Label
    Friend WithEvents ExplanationLabel_B As System.Windows.Forms.Label
End Class

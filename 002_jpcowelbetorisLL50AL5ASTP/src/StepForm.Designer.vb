<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StepForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StepForm))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.UpdateTimer = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelSEG = New System.Windows.Forms.ToolStripStatusLabel()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsertSegmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteSegmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyPatternToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AddPatternToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DelPatternToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AllSegmentToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DisableTimeEventToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DispPVEvent_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgramPatternToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabMenu = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.DataGridViewSTAT = New System.Windows.Forms.DataGridView()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtPatternName = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblSettingZoon = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DataGridViewSEG = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPattern = New System.Windows.Forms.TabControl()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabMenu.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.DataGridViewSTAT, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.DataGridViewSEG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPattern.SuspendLayout()
        Me.SuspendLayout()
        '
        'UpdateTimer
        '
        '
        'StatusStrip1
        '
        Me.StatusStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelSEG})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabelSEG
        '
        Me.ToolStripStatusLabelSEG.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripStatusLabelSEG.Name = "ToolStripStatusLabelSEG"
        resources.ApplyResources(Me.ToolStripStatusLabelSEG, "ToolStripStatusLabelSEG")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditMenu, Me.ViewMenu, Me.ToolsMenu})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'EditMenu
        '
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.InsertSegmentToolStripMenuItem, Me.DeleteSegmentToolStripMenuItem, Me.CopyPatternToolStripMenuItem, Me.AddPatternToolStripMenuItem, Me.DelPatternToolStripMenuItem})
        Me.EditMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.EditMenu.Name = "EditMenu"
        resources.ApplyResources(Me.EditMenu, "EditMenu")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'InsertSegmentToolStripMenuItem
        '
        resources.ApplyResources(Me.InsertSegmentToolStripMenuItem, "InsertSegmentToolStripMenuItem")
        Me.InsertSegmentToolStripMenuItem.Name = "InsertSegmentToolStripMenuItem"
        '
        'DeleteSegmentToolStripMenuItem
        '
        resources.ApplyResources(Me.DeleteSegmentToolStripMenuItem, "DeleteSegmentToolStripMenuItem")
        Me.DeleteSegmentToolStripMenuItem.Name = "DeleteSegmentToolStripMenuItem"
        '
        'CopyPatternToolStripMenuItem
        '
        Me.CopyPatternToolStripMenuItem.Name = "CopyPatternToolStripMenuItem"
        resources.ApplyResources(Me.CopyPatternToolStripMenuItem, "CopyPatternToolStripMenuItem")
        '
        'AddPatternToolStripMenuItem
        '
        Me.AddPatternToolStripMenuItem.Name = "AddPatternToolStripMenuItem"
        resources.ApplyResources(Me.AddPatternToolStripMenuItem, "AddPatternToolStripMenuItem")
        '
        'DelPatternToolStripMenuItem
        '
        Me.DelPatternToolStripMenuItem.Name = "DelPatternToolStripMenuItem"
        resources.ApplyResources(Me.DelPatternToolStripMenuItem, "DelPatternToolStripMenuItem")
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AllSegmentToolStripMenuItem, Me.DisableTimeEventToolStripMenuItem, Me.DispPVEvent_ToolStripMenuItem})
        Me.ViewMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ViewMenu.Name = "ViewMenu"
        resources.ApplyResources(Me.ViewMenu, "ViewMenu")
        '
        'AllSegmentToolStripMenuItem
        '
        Me.AllSegmentToolStripMenuItem.CheckOnClick = True
        resources.ApplyResources(Me.AllSegmentToolStripMenuItem, "AllSegmentToolStripMenuItem")
        Me.AllSegmentToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.AllSegmentToolStripMenuItem.Name = "AllSegmentToolStripMenuItem"
        '
        'DisableTimeEventToolStripMenuItem
        '
        Me.DisableTimeEventToolStripMenuItem.Checked = True
        Me.DisableTimeEventToolStripMenuItem.CheckOnClick = True
        Me.DisableTimeEventToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.DisableTimeEventToolStripMenuItem, "DisableTimeEventToolStripMenuItem")
        Me.DisableTimeEventToolStripMenuItem.Name = "DisableTimeEventToolStripMenuItem"
        '
        'DispPVEvent_ToolStripMenuItem
        '
        Me.DispPVEvent_ToolStripMenuItem.Checked = True
        Me.DispPVEvent_ToolStripMenuItem.CheckOnClick = True
        Me.DispPVEvent_ToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.DispPVEvent_ToolStripMenuItem, "DispPVEvent_ToolStripMenuItem")
        Me.DispPVEvent_ToolStripMenuItem.Name = "DispPVEvent_ToolStripMenuItem"
        '
        'ToolsMenu
        '
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgramPatternToolStripMenuItem})
        Me.ToolsMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolsMenu.Name = "ToolsMenu"
        resources.ApplyResources(Me.ToolsMenu, "ToolsMenu")
        '
        'ProgramPatternToolStripMenuItem
        '
        resources.ApplyResources(Me.ProgramPatternToolStripMenuItem, "ProgramPatternToolStripMenuItem")
        Me.ProgramPatternToolStripMenuItem.Name = "ProgramPatternToolStripMenuItem"
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TabMenu)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabMenu
        '
        resources.ApplyResources(Me.TabMenu, "TabMenu")
        Me.TabMenu.Controls.Add(Me.TabPage2)
        Me.TabMenu.Controls.Add(Me.TabPage3)
        Me.TabMenu.Name = "TabMenu"
        Me.TabMenu.SelectedIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.DataGridViewSTAT)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.txtPatternName)
        Me.TabPage2.Controls.Add(Me.Label8)
        Me.TabPage2.Controls.Add(Me.lblSettingZoon)
        Me.TabPage2.Controls.Add(Me.Label3)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'DataGridViewSTAT
        '
        resources.ApplyResources(Me.DataGridViewSTAT, "DataGridViewSTAT")
        Me.DataGridViewSTAT.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.DataGridViewSTAT.Name = "DataGridViewSTAT"
        Me.DataGridViewSTAT.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridViewSTAT.RowTemplate.Height = 21
        Me.DataGridViewSTAT.StandardTab = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Gainsboro
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'txtPatternName
        '
        Me.txtPatternName.ForeColor = System.Drawing.SystemColors.WindowText
        resources.ApplyResources(Me.txtPatternName, "txtPatternName")
        Me.txtPatternName.Name = "txtPatternName"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'lblSettingZoon
        '
        Me.lblSettingZoon.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSettingZoon.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblSettingZoon, "lblSettingZoon")
        Me.lblSettingZoon.Name = "lblSettingZoon"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Gainsboro
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage3.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.DataGridViewSEG, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'DataGridViewSEG
        '
        Me.DataGridViewSEG.AllowUserToAddRows = False
        Me.DataGridViewSEG.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.DataGridViewSEG, "DataGridViewSEG")
        Me.DataGridViewSEG.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle5.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewSEG.DefaultCellStyle = DataGridViewCellStyle5
        Me.DataGridViewSEG.GridColor = System.Drawing.SystemColors.ControlDarkDark
        Me.DataGridViewSEG.Name = "DataGridViewSEG"
        Me.DataGridViewSEG.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.DisableResizing
        Me.DataGridViewSEG.RowTemplate.Height = 21
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'TabPattern
        '
        resources.ApplyResources(Me.TabPattern, "TabPattern")
        Me.TabPattern.Controls.Add(Me.TabPage1)
        Me.TabPattern.Name = "TabPattern"
        Me.TabPattern.SelectedIndex = 0
        '
        'StepForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabPattern)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "StepForm"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabMenu.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.DataGridViewSTAT, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.DataGridViewSEG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPattern.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents UpdateTimer As System.Windows.Forms.Timer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgramPatternToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllSegmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DisableTimeEventToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DispPVEvent_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabMenu As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtPatternName As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblSettingZoon As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DataGridViewSEG As System.Windows.Forms.DataGridView
    Friend WithEvents TabPattern As System.Windows.Forms.TabControl
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InsertSegmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteSegmentToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyPatternToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AddPatternToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DelPatternToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Friend WithEvents ToolStripStatusLabelSEG As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents DataGridViewSTAT As System.Windows.Forms.DataGridView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator

    Private _paraData As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.L5A_DataParameter
    Private _mLEVL_PARA As Integer
    Private _myOwner As Base
    Private _dllVersion As String
    Private Const UPPER_DATA As String = "@UPPERDATA@"
    Private Const LOWER_DATA As String = "@LOWERDATA@"
    Private Const LEVL_DATA As String = "@LEVLDATA@"
    Private TextEditCtrl As System.Windows.Forms.DataGridViewTextBoxEditingControl
    Private CBoxEditCtrl As System.Windows.Forms.DataGridViewComboBoxEditingControl
    Private _StrConv As VbStrConv
    Private Const txtOFF As String = "OFF"
    Private patternCount As Integer
    Private newPattern As System.Windows.Forms.TabPage
    Private GraphDataCol As List(Of Double)
    Private GraphDataCol2 As List(Of Double)
    Private colPVEvent As System.Drawing.Color
    Friend _LEVLItem() As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_Host.SelectionItem
    Private _patternSettings As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_STP.PatternSettings
    Private _paramSTAT() As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.ParameterInfomation
    Private _paramSEG() As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.ParameterInfomation
    Private _paramSEGPRO() As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.ParameterInfomation
    Private Const SEG_PTYn As String = "PNO_SEG_PTY"
    Private Const SEG_COLWIDTH As Integer = 75
    Private _paramSEGRow As Integer
    Private _seg1Col As Integer
    Friend _ptnInfo As StepForm.PatternInfo
    Private Const PTN_PNAME_MAXBYTE As Integer = 20
    Private _editParam As jp.co.welbetor.[is].LL50A.L5A_MNG.IL5A_PAR.ParameterInfomation
End Class

Partial Class LadderForm
    Inherits System.Windows.Forms.Form
#Region "Windows フォーム デザイナで生成されたコード "

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(LadderForm))
        Me.TabLadder = New System.Windows.Forms.TabControl
        Me.TabPageInput = New System.Windows.Forms.TabPage
        Me.GridLadder = New System.Windows.Forms.DataGridView
        Me.TabPageOutPut = New System.Windows.Forms.TabPage
        Me.TabPageUser = New System.Windows.Forms.TabPage
        Me.ToolStrip = New System.Windows.Forms.ToolStrip
        Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.ImageListPalette = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListLadder = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip = New System.Windows.Forms.MenuStrip
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.InsertRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FindToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReplaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.CommandPaletteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BodyOperationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CommandWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ProgramCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.LadderProgramNameToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.BurnoutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ConstantSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DisplayFormatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FormatDecimalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FormatHexToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DetailDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Timer_CommCycle = New System.Windows.Forms.Timer(Me.components)
        Me.ImageListMonitor = New System.Windows.Forms.ImageList(Me.components)
        Me.TabLadder.SuspendLayout()
        Me.TabPageInput.SuspendLayout()
        CType(Me.GridLadder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabLadder
        '
        resources.ApplyResources(Me.TabLadder, "TabLadder")
        Me.TabLadder.Controls.Add(Me.TabPageInput)
        Me.TabLadder.Controls.Add(Me.TabPageOutPut)
        Me.TabLadder.Controls.Add(Me.TabPageUser)
        Me.TabLadder.Name = "TabLadder"
        Me.TabLadder.SelectedIndex = 0
        '
        'TabPageInput
        '
        Me.TabPageInput.Controls.Add(Me.GridLadder)
        resources.ApplyResources(Me.TabPageInput, "TabPageInput")
        Me.TabPageInput.Name = "TabPageInput"
        Me.TabPageInput.Tag = "0"
        Me.TabPageInput.UseVisualStyleBackColor = True
        '
        'GridLadder
        '
        Me.GridLadder.AllowUserToDeleteRows = False
        Me.GridLadder.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.GridLadder.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        resources.ApplyResources(Me.GridLadder, "GridLadder")
        Me.GridLadder.Name = "GridLadder"
        Me.GridLadder.RowTemplate.Height = 21
        '
        'TabPageOutPut
        '
        resources.ApplyResources(Me.TabPageOutPut, "TabPageOutPut")
        Me.TabPageOutPut.Name = "TabPageOutPut"
        Me.TabPageOutPut.Tag = "1"
        Me.TabPageOutPut.UseVisualStyleBackColor = True
        '
        'TabPageUser
        '
        resources.ApplyResources(Me.TabPageUser, "TabPageUser")
        Me.TabPageUser.Name = "TabPageUser"
        Me.TabPageUser.Tag = "2"
        Me.TabPageUser.UseVisualStyleBackColor = True
        '
        'ToolStrip
        '
        resources.ApplyResources(Me.ToolStrip, "ToolStrip")
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripButton, Me.CopyToolStripButton, Me.PasteToolStripButton, Me.DeleteToolStripButton})
        Me.ToolStrip.Name = "ToolStrip"
        '
        'CutToolStripButton
        '
        Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.CutToolStripButton, "CutToolStripButton")
        Me.CutToolStripButton.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CutToolStripButton.Name = "CutToolStripButton"
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.CopyToolStripButton, "CopyToolStripButton")
        Me.CopyToolStripButton.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        '
        'PasteToolStripButton
        '
        Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.PasteToolStripButton, "PasteToolStripButton")
        Me.PasteToolStripButton.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.PasteToolStripButton.Name = "PasteToolStripButton"
        '
        'DeleteToolStripButton
        '
        Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.DeleteToolStripButton, "DeleteToolStripButton")
        Me.DeleteToolStripButton.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        '
        'ImageListPalette
        '
        Me.ImageListPalette.ImageStream = CType(resources.GetObject("ImageListPalette.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListPalette.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListPalette.Images.SetKeyName(0, "000ICO.ico")
        Me.ImageListPalette.Images.SetKeyName(1, "050ICO.ico")
        Me.ImageListPalette.Images.SetKeyName(2, "051ICO.ico")
        Me.ImageListPalette.Images.SetKeyName(3, "052ICO.ico")
        Me.ImageListPalette.Images.SetKeyName(4, "053ICO.ico")
        Me.ImageListPalette.Images.SetKeyName(5, "054ICO.ico")
        Me.ImageListPalette.Images.SetKeyName(6, "004ICO.ico")
        Me.ImageListPalette.Images.SetKeyName(7, "013ICO.ico")
        Me.ImageListPalette.Images.SetKeyName(8, "001ICO.ico")
        Me.ImageListPalette.Images.SetKeyName(9, "005ICO.ico")
        Me.ImageListPalette.Images.SetKeyName(10, "057ICO.ico")
        Me.ImageListPalette.Images.SetKeyName(11, "058ICO.ico")
        Me.ImageListPalette.Images.SetKeyName(12, "055ICO.ico")
        Me.ImageListPalette.Images.SetKeyName(13, "056ICO.ico")
        Me.ImageListPalette.Images.SetKeyName(14, "008ICO.ico")
        '
        'ImageListLadder
        '
        Me.ImageListLadder.ImageStream = CType(resources.GetObject("ImageListLadder.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListLadder.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListLadder.Images.SetKeyName(0, "001GIF.gif")
        Me.ImageListLadder.Images.SetKeyName(1, "002GIF.gif")
        Me.ImageListLadder.Images.SetKeyName(2, "003GIF.gif")
        Me.ImageListLadder.Images.SetKeyName(3, "004GIF.gif")
        Me.ImageListLadder.Images.SetKeyName(4, "005GIF.gif")
        Me.ImageListLadder.Images.SetKeyName(5, "006GIF.gif")
        Me.ImageListLadder.Images.SetKeyName(6, "050GIF.gif")
        Me.ImageListLadder.Images.SetKeyName(7, "051GIF.gif")
        Me.ImageListLadder.Images.SetKeyName(8, "054GIF.gif")
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditMenu, Me.ViewMenu, Me.ToolsMenu, Me.MonitorToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip, "MenuStrip")
        Me.MenuStrip.Name = "MenuStrip"
        '
        'EditMenu
        '
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.ToolStripSeparator6, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.ToolStripSeparator7, Me.InsertRowToolStripMenuItem, Me.DeleteRowToolStripMenuItem, Me.SelectAllToolStripMenuItem, Me.FindToolStripMenuItem, Me.ReplaceToolStripMenuItem})
        Me.EditMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.EditMenu.Name = "EditMenu"
        resources.ApplyResources(Me.EditMenu, "EditMenu")
        '
        'UndoToolStripMenuItem
        '
        resources.ApplyResources(Me.UndoToolStripMenuItem, "UndoToolStripMenuItem")
        Me.UndoToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        '
        'RedoToolStripMenuItem
        '
        resources.ApplyResources(Me.RedoToolStripMenuItem, "RedoToolStripMenuItem")
        Me.RedoToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'CutToolStripMenuItem
        '
        resources.ApplyResources(Me.CutToolStripMenuItem, "CutToolStripMenuItem")
        Me.CutToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        '
        'CopyToolStripMenuItem
        '
        resources.ApplyResources(Me.CopyToolStripMenuItem, "CopyToolStripMenuItem")
        Me.CopyToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        '
        'PasteToolStripMenuItem
        '
        resources.ApplyResources(Me.PasteToolStripMenuItem, "PasteToolStripMenuItem")
        Me.PasteToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        '
        'DeleteToolStripMenuItem
        '
        resources.ApplyResources(Me.DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        Me.DeleteToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'InsertRowToolStripMenuItem
        '
        resources.ApplyResources(Me.InsertRowToolStripMenuItem, "InsertRowToolStripMenuItem")
        Me.InsertRowToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.InsertRowToolStripMenuItem.Name = "InsertRowToolStripMenuItem"
        '
        'DeleteRowToolStripMenuItem
        '
        resources.ApplyResources(Me.DeleteRowToolStripMenuItem, "DeleteRowToolStripMenuItem")
        Me.DeleteRowToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.DeleteRowToolStripMenuItem.Name = "DeleteRowToolStripMenuItem"
        '
        'SelectAllToolStripMenuItem
        '
        resources.ApplyResources(Me.SelectAllToolStripMenuItem, "SelectAllToolStripMenuItem")
        Me.SelectAllToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        '
        'FindToolStripMenuItem
        '
        resources.ApplyResources(Me.FindToolStripMenuItem, "FindToolStripMenuItem")
        Me.FindToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.FindToolStripMenuItem.Name = "FindToolStripMenuItem"
        '
        'ReplaceToolStripMenuItem
        '
        resources.ApplyResources(Me.ReplaceToolStripMenuItem, "ReplaceToolStripMenuItem")
        Me.ReplaceToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ReplaceToolStripMenuItem.Name = "ReplaceToolStripMenuItem"
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CommandPaletteToolStripMenuItem, Me.BodyOperationToolStripMenuItem, Me.CommandWindowToolStripMenuItem})
        Me.ViewMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ViewMenu.Name = "ViewMenu"
        resources.ApplyResources(Me.ViewMenu, "ViewMenu")
        '
        'CommandPaletteToolStripMenuItem
        '
        Me.CommandPaletteToolStripMenuItem.CheckOnClick = True
        resources.ApplyResources(Me.CommandPaletteToolStripMenuItem, "CommandPaletteToolStripMenuItem")
        Me.CommandPaletteToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CommandPaletteToolStripMenuItem.Name = "CommandPaletteToolStripMenuItem"
        '
        'BodyOperationToolStripMenuItem
        '
        Me.BodyOperationToolStripMenuItem.CheckOnClick = True
        resources.ApplyResources(Me.BodyOperationToolStripMenuItem, "BodyOperationToolStripMenuItem")
        Me.BodyOperationToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.BodyOperationToolStripMenuItem.Name = "BodyOperationToolStripMenuItem"
        '
        'CommandWindowToolStripMenuItem
        '
        Me.CommandWindowToolStripMenuItem.CheckOnClick = True
        resources.ApplyResources(Me.CommandWindowToolStripMenuItem, "CommandWindowToolStripMenuItem")
        Me.CommandWindowToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CommandWindowToolStripMenuItem.Name = "CommandWindowToolStripMenuItem"
        '
        'ToolsMenu
        '
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgramCheckToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.LadderProgramNameToolStripMenuItem, Me.BurnoutToolStripMenuItem, Me.ConstantSettingToolStripMenuItem})
        Me.ToolsMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolsMenu.Name = "ToolsMenu"
        resources.ApplyResources(Me.ToolsMenu, "ToolsMenu")
        '
        'ProgramCheckToolStripMenuItem
        '
        resources.ApplyResources(Me.ProgramCheckToolStripMenuItem, "ProgramCheckToolStripMenuItem")
        Me.ProgramCheckToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ProgramCheckToolStripMenuItem.Name = "ProgramCheckToolStripMenuItem"
        '
        'OptionsToolStripMenuItem
        '
        resources.ApplyResources(Me.OptionsToolStripMenuItem, "OptionsToolStripMenuItem")
        Me.OptionsToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        '
        'LadderProgramNameToolStripMenuItem
        '
        resources.ApplyResources(Me.LadderProgramNameToolStripMenuItem, "LadderProgramNameToolStripMenuItem")
        Me.LadderProgramNameToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.LadderProgramNameToolStripMenuItem.Name = "LadderProgramNameToolStripMenuItem"
        '
        'BurnoutToolStripMenuItem
        '
        resources.ApplyResources(Me.BurnoutToolStripMenuItem, "BurnoutToolStripMenuItem")
        Me.BurnoutToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.BurnoutToolStripMenuItem.Name = "BurnoutToolStripMenuItem"
        '
        'ConstantSettingToolStripMenuItem
        '
        resources.ApplyResources(Me.ConstantSettingToolStripMenuItem, "ConstantSettingToolStripMenuItem")
        Me.ConstantSettingToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ConstantSettingToolStripMenuItem.Name = "ConstantSettingToolStripMenuItem"
        '
        'MonitorToolStripMenuItem
        '
        Me.MonitorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DisplayFormatToolStripMenuItem, Me.DetailDisplayToolStripMenuItem})
        Me.MonitorToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.MonitorToolStripMenuItem.Name = "MonitorToolStripMenuItem"
        resources.ApplyResources(Me.MonitorToolStripMenuItem, "MonitorToolStripMenuItem")
        '
        'DisplayFormatToolStripMenuItem
        '
        Me.DisplayFormatToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FormatDecimalToolStripMenuItem, Me.FormatHexToolStripMenuItem})
        resources.ApplyResources(Me.DisplayFormatToolStripMenuItem, "DisplayFormatToolStripMenuItem")
        Me.DisplayFormatToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.DisplayFormatToolStripMenuItem.Name = "DisplayFormatToolStripMenuItem"
        '
        'FormatDecimalToolStripMenuItem
        '
        Me.FormatDecimalToolStripMenuItem.Checked = True
        Me.FormatDecimalToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.FormatDecimalToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.FormatDecimalToolStripMenuItem.Name = "FormatDecimalToolStripMenuItem"
        resources.ApplyResources(Me.FormatDecimalToolStripMenuItem, "FormatDecimalToolStripMenuItem")
        '
        'FormatHexToolStripMenuItem
        '
        Me.FormatHexToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.FormatHexToolStripMenuItem.Name = "FormatHexToolStripMenuItem"
        resources.ApplyResources(Me.FormatHexToolStripMenuItem, "FormatHexToolStripMenuItem")
        '
        'DetailDisplayToolStripMenuItem
        '
        Me.DetailDisplayToolStripMenuItem.CheckOnClick = True
        resources.ApplyResources(Me.DetailDisplayToolStripMenuItem, "DetailDisplayToolStripMenuItem")
        Me.DetailDisplayToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.DetailDisplayToolStripMenuItem.Name = "DetailDisplayToolStripMenuItem"
        '
        'ImageListMonitor
        '
        Me.ImageListMonitor.ImageStream = CType(resources.GetObject("ImageListMonitor.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListMonitor.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListMonitor.Images.SetKeyName(0, "050GIF.gif")
        Me.ImageListMonitor.Images.SetKeyName(1, "051GIF.gif")
        Me.ImageListMonitor.Images.SetKeyName(2, "005GIF.gif")
        Me.ImageListMonitor.Images.SetKeyName(3, "006GIF.gif")
        Me.ImageListMonitor.Images.SetKeyName(4, "054GIF.gif")
        '
        'LadderForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MenuStrip)
        Me.Controls.Add(Me.ToolStrip)
        Me.Controls.Add(Me.TabLadder)
        Me.Name = "LadderForm"
        Me.TabLadder.ResumeLayout(False)
        Me.TabPageInput.ResumeLayout(False)
        CType(Me.GridLadder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabLadder As System.Windows.Forms.TabControl
    Friend WithEvents TabPageInput As System.Windows.Forms.TabPage
    Friend WithEvents TabPageOutPut As System.Windows.Forms.TabPage
    Friend WithEvents GridLadder As System.Windows.Forms.DataGridView
    Friend WithEvents ImageListPalette As System.Windows.Forms.ImageList
    Friend WithEvents ImageListLadder As System.Windows.Forms.ImageList
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
#End Region 'Windows フォーム デザイナで生成されたコード 
End Class

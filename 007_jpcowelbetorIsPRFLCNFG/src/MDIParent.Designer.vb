Partial Class MDIParent
    Inherits System.Windows.Forms.Form

    ' The main window: MDI container with the menu bar, tool bar and status bar that MDIParent handles.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIParent))
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.StatusStrip = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStripPanelTop = New System.Windows.Forms.ToolStripPanel()
        Me.ToolStripPanelLeft = New System.Windows.Forms.ToolStripPanel()
        Me.ToolStripPanelBottom = New System.Windows.Forms.ToolStripPanel()
        Me.ToolStripPanelRight = New System.Windows.Forms.ToolStripPanel()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommunicationMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenDeviceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveDeviceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.CompareFilesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.EnvironmentalSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.InsertRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteRowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ConnectTreeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegisterTreeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AreaPlaceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KoteiDatadetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectionSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AreaCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SortToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WordSizeSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UploadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CompareCommunicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MyDataInitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugEditProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugNoCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugSaveDownloadfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LanguageSwitchToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LanguageEnglishToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LanguageJapaneseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.DeleteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.UndoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.RedoToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.StatusStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.EditMenu, Me.ViewMenu, Me.ToolsMenu, Me.DataMenu, Me.CommunicationMenu, Me.HelpMenu, Me.DebugMenu})
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Dock = System.Windows.Forms.DockStyle.Top
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.OpenDeviceToolStripMenuItem, Me.SaveDeviceToolStripMenuItem, Me.ToolStripSeparator3, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripMenuItem1, Me.CompareFilesToolStripMenuItem, Me.ToolStripSeparator4, Me.PrintToolStripMenuItem, Me.ToolStripSeparator5, Me.EnvironmentalSettingToolStripMenuItem, Me.ExitToolStripMenuItem})
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.ToolStripSeparator6, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.ToolStripSeparator7, Me.InsertRowToolStripMenuItem, Me.DeleteRowToolStripMenuItem})
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolBarToolStripMenuItem, Me.StatusBarToolStripMenuItem, Me.ToolStripMenuItem2, Me.ConnectTreeToolStripMenuItem, Me.RegisterTreeToolStripMenuItem, Me.AreaPlaceToolStripMenuItem, Me.KoteiDatadetailsToolStripMenuItem, Me.ConnectionSettingToolStripMenuItem})
        Me.ToolsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AreaCheckToolStripMenuItem})
        Me.DataMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SortToolStripMenuItem, Me.WordSizeSettingToolStripMenuItem})
        Me.CommunicationMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UploadToolStripMenuItem, Me.DownloadToolStripMenuItem, Me.CompareCommunicationToolStripMenuItem, Me.MyDataInitToolStripMenuItem})
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TableListToolStripMenuItem, Me.AboutToolStripMenuItem})
        Me.DebugMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DebugEditProfileToolStripMenuItem, Me.DebugNoCheckToolStripMenuItem, Me.DebugSaveDownloadfileToolStripMenuItem, Me.LanguageSwitchToolStripMenuItem})
        Me.LanguageSwitchToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LanguageEnglishToolStripMenuItem, Me.LanguageJapaneseToolStripMenuItem})
        Me.FileMenu.Name = "FileMenu"
        resources.ApplyResources(Me.FileMenu, "FileMenu")
        Me.EditMenu.Name = "EditMenu"
        resources.ApplyResources(Me.EditMenu, "EditMenu")
        Me.ViewMenu.Name = "ViewMenu"
        resources.ApplyResources(Me.ViewMenu, "ViewMenu")
        Me.ToolsMenu.Name = "ToolsMenu"
        resources.ApplyResources(Me.ToolsMenu, "ToolsMenu")
        Me.DataMenu.Name = "DataMenu"
        resources.ApplyResources(Me.DataMenu, "DataMenu")
        Me.CommunicationMenu.Name = "CommunicationMenu"
        resources.ApplyResources(Me.CommunicationMenu, "CommunicationMenu")
        Me.HelpMenu.Name = "HelpMenu"
        resources.ApplyResources(Me.HelpMenu, "HelpMenu")
        Me.DebugMenu.Name = "DebugMenu"
        resources.ApplyResources(Me.DebugMenu, "DebugMenu")
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        resources.ApplyResources(Me.NewToolStripMenuItem, "NewToolStripMenuItem")
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        resources.ApplyResources(Me.OpenToolStripMenuItem, "OpenToolStripMenuItem")
        Me.OpenDeviceToolStripMenuItem.Name = "OpenDeviceToolStripMenuItem"
        resources.ApplyResources(Me.OpenDeviceToolStripMenuItem, "OpenDeviceToolStripMenuItem")
        Me.SaveDeviceToolStripMenuItem.Name = "SaveDeviceToolStripMenuItem"
        resources.ApplyResources(Me.SaveDeviceToolStripMenuItem, "SaveDeviceToolStripMenuItem")
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        resources.ApplyResources(Me.SaveToolStripMenuItem, "SaveToolStripMenuItem")
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        resources.ApplyResources(Me.SaveAsToolStripMenuItem, "SaveAsToolStripMenuItem")
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.CompareFilesToolStripMenuItem.Name = "CompareFilesToolStripMenuItem"
        resources.ApplyResources(Me.CompareFilesToolStripMenuItem, "CompareFilesToolStripMenuItem")
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.EnvironmentalSettingToolStripMenuItem.Name = "EnvironmentalSettingToolStripMenuItem"
        resources.ApplyResources(Me.EnvironmentalSettingToolStripMenuItem, "EnvironmentalSettingToolStripMenuItem")
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        resources.ApplyResources(Me.UndoToolStripMenuItem, "UndoToolStripMenuItem")
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        resources.ApplyResources(Me.RedoToolStripMenuItem, "RedoToolStripMenuItem")
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        resources.ApplyResources(Me.CutToolStripMenuItem, "CutToolStripMenuItem")
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        resources.ApplyResources(Me.CopyToolStripMenuItem, "CopyToolStripMenuItem")
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        resources.ApplyResources(Me.PasteToolStripMenuItem, "PasteToolStripMenuItem")
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        resources.ApplyResources(Me.DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.InsertRowToolStripMenuItem.Name = "InsertRowToolStripMenuItem"
        resources.ApplyResources(Me.InsertRowToolStripMenuItem, "InsertRowToolStripMenuItem")
        Me.DeleteRowToolStripMenuItem.Name = "DeleteRowToolStripMenuItem"
        resources.ApplyResources(Me.DeleteRowToolStripMenuItem, "DeleteRowToolStripMenuItem")
        Me.ToolBarToolStripMenuItem.Name = "ToolBarToolStripMenuItem"
        resources.ApplyResources(Me.ToolBarToolStripMenuItem, "ToolBarToolStripMenuItem")
        Me.StatusBarToolStripMenuItem.Name = "StatusBarToolStripMenuItem"
        resources.ApplyResources(Me.StatusBarToolStripMenuItem, "StatusBarToolStripMenuItem")
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ConnectTreeToolStripMenuItem.Name = "ConnectTreeToolStripMenuItem"
        resources.ApplyResources(Me.ConnectTreeToolStripMenuItem, "ConnectTreeToolStripMenuItem")
        Me.RegisterTreeToolStripMenuItem.Name = "RegisterTreeToolStripMenuItem"
        resources.ApplyResources(Me.RegisterTreeToolStripMenuItem, "RegisterTreeToolStripMenuItem")
        Me.AreaPlaceToolStripMenuItem.Name = "AreaPlaceToolStripMenuItem"
        resources.ApplyResources(Me.AreaPlaceToolStripMenuItem, "AreaPlaceToolStripMenuItem")
        Me.KoteiDatadetailsToolStripMenuItem.Name = "KoteiDatadetailsToolStripMenuItem"
        resources.ApplyResources(Me.KoteiDatadetailsToolStripMenuItem, "KoteiDatadetailsToolStripMenuItem")
        Me.ConnectionSettingToolStripMenuItem.Name = "ConnectionSettingToolStripMenuItem"
        resources.ApplyResources(Me.ConnectionSettingToolStripMenuItem, "ConnectionSettingToolStripMenuItem")
        Me.AreaCheckToolStripMenuItem.Name = "AreaCheckToolStripMenuItem"
        resources.ApplyResources(Me.AreaCheckToolStripMenuItem, "AreaCheckToolStripMenuItem")
        Me.SortToolStripMenuItem.Name = "SortToolStripMenuItem"
        resources.ApplyResources(Me.SortToolStripMenuItem, "SortToolStripMenuItem")
        Me.WordSizeSettingToolStripMenuItem.Name = "WordSizeSettingToolStripMenuItem"
        resources.ApplyResources(Me.WordSizeSettingToolStripMenuItem, "WordSizeSettingToolStripMenuItem")
        Me.UploadToolStripMenuItem.Name = "UploadToolStripMenuItem"
        resources.ApplyResources(Me.UploadToolStripMenuItem, "UploadToolStripMenuItem")
        Me.DownloadToolStripMenuItem.Name = "DownloadToolStripMenuItem"
        resources.ApplyResources(Me.DownloadToolStripMenuItem, "DownloadToolStripMenuItem")
        Me.CompareCommunicationToolStripMenuItem.Name = "CompareCommunicationToolStripMenuItem"
        resources.ApplyResources(Me.CompareCommunicationToolStripMenuItem, "CompareCommunicationToolStripMenuItem")
        Me.MyDataInitToolStripMenuItem.Name = "MyDataInitToolStripMenuItem"
        resources.ApplyResources(Me.MyDataInitToolStripMenuItem, "MyDataInitToolStripMenuItem")
        Me.TableListToolStripMenuItem.Name = "TableListToolStripMenuItem"
        resources.ApplyResources(Me.TableListToolStripMenuItem, "TableListToolStripMenuItem")
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        Me.DebugEditProfileToolStripMenuItem.Name = "DebugEditProfileToolStripMenuItem"
        resources.ApplyResources(Me.DebugEditProfileToolStripMenuItem, "DebugEditProfileToolStripMenuItem")
        Me.DebugNoCheckToolStripMenuItem.Name = "DebugNoCheckToolStripMenuItem"
        resources.ApplyResources(Me.DebugNoCheckToolStripMenuItem, "DebugNoCheckToolStripMenuItem")
        Me.DebugSaveDownloadfileToolStripMenuItem.Name = "DebugSaveDownloadfileToolStripMenuItem"
        resources.ApplyResources(Me.DebugSaveDownloadfileToolStripMenuItem, "DebugSaveDownloadfileToolStripMenuItem")
        Me.LanguageSwitchToolStripMenuItem.Name = "LanguageSwitchToolStripMenuItem"
        resources.ApplyResources(Me.LanguageSwitchToolStripMenuItem, "LanguageSwitchToolStripMenuItem")
        Me.LanguageEnglishToolStripMenuItem.Name = "LanguageEnglishToolStripMenuItem"
        resources.ApplyResources(Me.LanguageEnglishToolStripMenuItem, "LanguageEnglishToolStripMenuItem")
        Me.LanguageJapaneseToolStripMenuItem.Name = "LanguageJapaneseToolStripMenuItem"
        resources.ApplyResources(Me.LanguageJapaneseToolStripMenuItem, "LanguageJapaneseToolStripMenuItem")
        Me.NewToolStripButton.Name = "NewToolStripButton"
        resources.ApplyResources(Me.NewToolStripButton, "NewToolStripButton")
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        resources.ApplyResources(Me.OpenToolStripButton, "OpenToolStripButton")
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        resources.ApplyResources(Me.SaveToolStripButton, "SaveToolStripButton")
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        resources.ApplyResources(Me.PrintToolStripButton, "PrintToolStripButton")
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.CutToolStripButton.Name = "CutToolStripButton"
        resources.ApplyResources(Me.CutToolStripButton, "CutToolStripButton")
        Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        resources.ApplyResources(Me.CopyToolStripButton, "CopyToolStripButton")
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.PasteToolStripButton.Name = "PasteToolStripButton"
        resources.ApplyResources(Me.PasteToolStripButton, "PasteToolStripButton")
        Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.DeleteToolStripButton.Name = "DeleteToolStripButton"
        resources.ApplyResources(Me.DeleteToolStripButton, "DeleteToolStripButton")
        Me.DeleteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.UndoToolStripButton.Name = "UndoToolStripButton"
        resources.ApplyResources(Me.UndoToolStripButton, "UndoToolStripButton")
        Me.UndoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.RedoToolStripButton.Name = "RedoToolStripButton"
        resources.ApplyResources(Me.RedoToolStripButton, "RedoToolStripButton")
        Me.RedoToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        resources.ApplyResources(Me.HelpToolStripButton, "HelpToolStripButton")
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolBarToolStripMenuItem.Checked = True
        Me.ToolBarToolStripMenuItem.CheckOnClick = True
        Me.StatusBarToolStripMenuItem.Checked = True
        Me.StatusBarToolStripMenuItem.CheckOnClick = True
        Me.DebugEditProfileToolStripMenuItem.CheckOnClick = True
        Me.DebugNoCheckToolStripMenuItem.CheckOnClick = True
        Me.DebugSaveDownloadfileToolStripMenuItem.CheckOnClick = True
        ' The tags hold the low byte of the language's LCID (1033 and 1041).
        Me.LanguageEnglishToolStripMenuItem.Tag = "9"
        Me.LanguageJapaneseToolStripMenuItem.Tag = "17"
        '
        'ToolStrip
        '
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.ToolStripSeparator1, Me.PrintToolStripButton, Me.ToolStripSeparator2, Me.CutToolStripButton, Me.CopyToolStripButton, Me.PasteToolStripButton, Me.DeleteToolStripButton, Me.ToolStripSeparator8, Me.UndoToolStripButton, Me.RedoToolStripButton, Me.ToolStripSeparator9, Me.HelpToolStripButton})
        Me.ToolStrip.Name = "ToolStrip"
        '
        'StatusStrip
        '
        Me.StatusStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel, Me.ToolStripProgressBar})
        Me.StatusStrip.Name = "StatusStrip"
        ' Its labels start hidden; the strip keeps its height.
        Me.StatusStrip.AutoSize = False
        Me.StatusStrip.Size = New System.Drawing.Size(1024, 22)
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripProgressBar.Name = "ToolStripProgressBar"
        Me.ToolStripPanelTop.Name = "ToolStripPanelTop"
        Me.ToolStripPanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.ToolStripPanelLeft.Name = "ToolStripPanelLeft"
        Me.ToolStripPanelLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.ToolStripPanelBottom.Name = "ToolStripPanelBottom"
        Me.ToolStripPanelBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolStripPanelRight.Name = "ToolStripPanelRight"
        Me.ToolStripPanelRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.ToolStripPanelLeft.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.ToolStripPanelRight.Orientation = System.Windows.Forms.Orientation.Vertical
        '
        'MDIParent
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1024, 720)
        Me.Controls.Add(Me.ToolStripPanelLeft)
        Me.Controls.Add(Me.ToolStripPanelRight)
        Me.Controls.Add(Me.ToolStripPanelBottom)
        Me.Controls.Add(Me.ToolStripPanelTop)
        Me.Controls.Add(Me.StatusStrip)
        Me.Controls.Add(Me.MenuStrip)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "MDIParent"
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.StatusStrip.ResumeLayout(False)
        Me.StatusStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class

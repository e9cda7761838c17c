' Stand-in plug-in host, not part of the product: its window (menus the plug-ins merge into, status line).
Partial Public Class Host

    Friend WithEvents MainMenu As MenuStrip
    Friend WithEvents FileMenu As ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EditMenu As ToolStripMenuItem
    Friend WithEvents ViewMenu As ToolStripMenuItem
    Friend WithEvents ToolsMenu As ToolStripMenuItem
    Friend WithEvents MonitorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents WindowMenu As ToolStripMenuItem
    Friend WithEvents HelpMenu As ToolStripMenuItem
    Friend WithEvents StatusBar As StatusStrip
    Friend WithEvents StatusLabel As ToolStripStatusLabel

    ''' <summary>Top-level menus named as the plug-ins' MatchOnly menus (FileMenu, EditMenu, ViewMenu, ToolsMenu, MonitorToolStripMenuItem).</summary>
    Private Sub InitializeComponent()
        MainMenu = New MenuStrip With {.Name = "MainMenu"}
        FileMenu = New ToolStripMenuItem("&File") With {.Name = "FileMenu"}
        ExitToolStripMenuItem = New ToolStripMenuItem("E&xit") With {.Name = "ExitToolStripMenuItem"}
        EditMenu = New ToolStripMenuItem("&Edit") With {.Name = "EditMenu"}
        ViewMenu = New ToolStripMenuItem("&View") With {.Name = "ViewMenu"}
        ToolsMenu = New ToolStripMenuItem("&Tools") With {.Name = "ToolsMenu"}
        MonitorToolStripMenuItem = New ToolStripMenuItem("&Monitor") With {.Name = "MonitorToolStripMenuItem"}
        WindowMenu = New ToolStripMenuItem("&Window") With {.Name = "WindowMenu"}
        HelpMenu = New ToolStripMenuItem("&Help") With {.Name = "HelpMenu"}
        StatusBar = New StatusStrip With {.Name = "StatusBar"}
        StatusLabel = New ToolStripStatusLabel With {.Name = "StatusLabel", .Spring = True, .TextAlign = ContentAlignment.MiddleLeft}

        FileMenu.DropDownItems.Add(ExitToolStripMenuItem)
        MainMenu.Items.AddRange(New ToolStripItem() {FileMenu, EditMenu, ViewMenu, ToolsMenu, MonitorToolStripMenuItem, WindowMenu, HelpMenu})
        MainMenu.MdiWindowListItem = WindowMenu
        StatusBar.Items.Add(StatusLabel)

        IsMdiContainer = True
        Bounds = Screen.PrimaryScreen.WorkingArea
        Controls.Add(StatusBar)
        Controls.Add(MainMenu)
        MainMenuStrip = MainMenu
        Name = "Host"
        StartPosition = FormStartPosition.CenterScreen
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExitToolStripMenuItem.Click
        Close()
    End Sub

End Class

Imports System.Windows.Forms
Imports Xunit
Imports jp.co.welbetor.Is.PRFLCNFG

''' <summary>The main window's Edit menu on the profile window that MDIParent opens.</summary>
Public Class MenuTests

    Private Shared Sub Pump(ByVal ms As Integer)
        Dim limit As DateTime = Now.AddMilliseconds(ms)
        Do While Now < limit
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    Private Shared Sub Click(ByVal main As MDIParent, ByVal text As String)
        main.EditMenu.ShowDropDown()
        Pump(100)
        Dim item As ToolStripItem = main.EditMenu.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = text)
        Assert.True(item.Enabled, text & " is disabled")
        item.PerformClick()
        main.EditMenu.HideDropDown()
        Pump(300)
    End Sub

    <Fact>
    Public Sub EditMenu_InsertsUndoesCopiesAndPastesProfileRows()
        TestTables.Install()
        Dim main As New MDIParent()
        Try
            main.Show()
            Pump(500)
            ' The profile as File - New leaves it, shown the way ShowProfileForm shows it.
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            Dim sheet As L5ADeviceSheet = ProfileJobTests.NewProfile(ModbusMaster.OpennetworkProtcols.PROFIBUS_DP)
            ' (room left at the end, so inserting a row pushes out no entry)
            sheet.ProfileInfo.UpdateAreaSize(CommandDefinitionTable.AreaTypes.ReadArea, 16)
            GetType(MDIParent).GetField("_l5adevicesheet", flags).SetValue(main, sheet)
            GetType(MDIParent).GetMethod("ShowProfileForm", flags).Invoke(main, Nothing)
            Pump(800)
            Dim form As ProfileForm = main.MdiChildren.OfType(Of ProfileForm)().Single()
            Dim page = Function() form.ProfileData.ProfileInfo.RdPage(0).CommandTable
            Dim grid As DataGridView = form.dgvReadArea
            Dim row = Function(key As String) grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) key.Equals(r.Cells(4).Value)).Index
            Dim cspWord As Byte = page().First(Function(c) c.KeyName = "PNO_CSP").WordPos

            ' Insert rows: an empty word takes CSP's place, CSP moves one word on.
            grid.Focus()
            grid.CurrentCell = grid(1, row("CSP"))
            Pump(200)
            Click(main, "&Insert rows")
            Assert.Equal(CByte(cspWord + 1), page().First(Function(c) c.KeyName = "PNO_CSP").WordPos)
            Dim inserted As CommandDefinitionTable = page().First(Function(c) c.WordPos = cspWord)
            Assert.Equal(CommandDefinitionTable.ADDRESS_NONE, inserted.Address)
            Assert.Equal("-", grid(3, row("CSP") - 1).FormattedValue)

            ' Undo brings the profile back.
            Click(main, "&Undo")
            Assert.Equal(cspWord, page().First(Function(c) c.KeyName = "PNO_CSP").WordPos)

            ' Copy the CSP row and paste it over the PV row.
            grid.Focus()
            grid.CurrentCell = grid(1, row("CSP"))
            Pump(200)
            Click(main, "&Copy")
            Dim pvWord As Byte = page().First(Function(c) c.KeyName = "PNO_PV").WordPos
            grid.CurrentCell = grid(1, row("PV"))
            Pump(200)
            Click(main, "&Paste")
            Assert.Equal(2, page().Where(Function(c) c.KeyName = "PNO_CSP").Count())
            Assert.Equal("PNO_CSP", page().First(Function(c) c.WordPos = pvWord AndAlso Not c.IsFixed).KeyName)

            ' Closed, the profile window takes its items back and the main menu has its own again.
            ' (saved, so closing asks nothing)
            DirectCast(GetType(MDIParent).GetField("_prfstatus", flags).GetValue(main), PRFStatus).Modified = False
            form.Close()
            Pump(500)
            Assert.Same(main.UndoToolStripMenuItem, main.EditMenu.DropDownItems(0))
        Finally
            main.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Japanese_MainMenuInJapanese_AndTheProfileItemsStillMerge()
        TestTables.Install()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        ' Debug - Language - Japanese saves the language; the restarted program reads it.
        Dim settings As New PRFProperty()
        settings.Load()
        Dim language As Integer = settings.Language
        settings.Language = 1041
        settings.Save()
        Dim main As New MDIParent()
        Try
            main.Show()
            Pump(500)
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            GetType(MDIParent).GetField("_l5adevicesheet", flags).SetValue(main, ProfileJobTests.NewProfile(ModbusMaster.OpennetworkProtcols.PROFIBUS_DP))
            GetType(MDIParent).GetMethod("ShowProfileForm", flags).Invoke(main, Nothing)
            Pump(800)
            Dim form As ProfileForm = main.MdiChildren.OfType(Of ProfileForm)().Single()
            Assert.Equal("ファイル(&F)", main.FileMenu.Text)
            Assert.Equal("編集(&E)", main.EditMenu.Text)
            Assert.Same(form.InsertRowToolStripMenuItem, main.EditMenu.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = "行の挿入(&I)"))
            Assert.Same(form.WordSizeSettingToolStripMenuItem.OwnerItem, main.MenuStrip.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = "データ(&D)"))
        Finally
            main.Dispose()
            settings.Language = language
            settings.Save()
            Threading.Thread.CurrentThread.CurrentUICulture = culture
        End Try
    End Sub

    <Fact>
    Public Sub PrintPreview_ShowsTheProfilePagesInLandscape()
        ' Without a printer (a CUPS queue) the preview cannot run at all.
        If Not New Drawing.Printing.PrinterSettings().IsValid Then Return
        TestTables.Install()
        Dim main As New MDIParent()
        Try
            main.Show()
            Pump(500)
            Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
            GetType(MDIParent).GetField("_l5adevicesheet", flags).SetValue(main, ProfileJobTests.NewProfile(ModbusMaster.OpennetworkProtcols.PROFIBUS_DP))
            GetType(MDIParent).GetMethod("ShowProfileForm", flags).Invoke(main, Nothing)
            Pump(500)
            ' The document File - Print - Preview renders, as the preview dialog renders it.
            Dim args() As Object = {Nothing}
            GetType(MDIParent).GetMethod("GetPrintSettings", flags).Invoke(main, args)
            Dim document As Drawing.Printing.PrintDocument = CType(args(0), Drawing.Printing.PrintDocument)
            GetType(MDIParent).GetField("PrintInitialize", flags).SetValue(main, True)
            Dim preview As New Drawing.Printing.PreviewPrintController()
            document.PrintController = preview
            document.Print()

            Dim pages() As Drawing.Printing.PreviewPageInfo = preview.GetPreviewPageInfo()
            Assert.NotEmpty(pages)
            Assert.All(pages, Sub(page) Assert.True(page.Image.Width > page.Image.Height, page.Image.Size.ToString()))
        Finally
            main.Dispose()
        End Try
    End Sub

End Class

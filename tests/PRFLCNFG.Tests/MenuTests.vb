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

    Private Shared Sub Click(ByVal menu As ToolStripMenuItem, ByVal text As String)
        menu.ShowDropDown()
        Pump(100)
        Dim item As ToolStripItem = menu.DropDownItems.Cast(Of ToolStripItem)().First(Function(i) i.Text = text)
        menu.HideDropDown()
        Assert.True(item.Enabled, text & " is disabled")
        item.PerformClick()
        Pump(300)
    End Sub

    ''' <summary>Clicks a menu item and, while the modal windows it opens run, answers each shown window of type T.</summary>
    Private Shared Sub ClickAndAnswer(Of T As Form)(ByVal menu As ToolStripMenuItem, ByVal text As String, ByVal answer As Action(Of T))
        Using user As New Timer With {.Interval = 200}
            AddHandler user.Tick, Sub()
                                      For Each f As T In Application.OpenForms.OfType(Of T)().Where(Function(x) x.Visible).ToList()
                                          answer(f)
                                      Next
                                  End Sub
            user.Start()
            Click(menu, text)
        End Using
    End Sub

    ''' <summary>The main window shown, File - New and the connection settings taken as they come
    ''' (UT55A on PROFIBUS-DP, or on the protocol given, and the CC-Link stations given) with OK: the
    ''' profile window that opens (a message that the recommended data was cut is closed).</summary>
    Friend Shared Function OpenNewProfile(Optional ByVal protocol As String = Nothing, Optional ByVal stations As Integer = 0) As ProfileForm
        TestTables.Install()
        Dim main As New MDIParent()
        main.Show()
        Pump(500)
        ClickAndAnswer(Of Form)(main.FileMenu, main.NewToolStripMenuItem.Text,
                                Sub(f)
                                    If Not TypeOf f Is ConnectionForm Then
                                        If f.Modal Then f.Close()
                                        Return
                                    End If
                                    Dim connection As ConnectionForm = CType(f, ConnectionForm)
                                    If Not IsNothing(protocol) Then connection.ComboBoxProtocol.SelectedItem = protocol
                                    If stations > 0 Then connection.ComboBoxOccupation.SelectedIndex = stations - 1
                                    connection.OK_Button.PerformClick()
                                End Sub)
        Pump(500)
        Return main.MdiChildren.OfType(Of ProfileForm)().Single()
    End Function

    ''' <summary>Data - Word size of the profile window: the read and write sizes typed, OK.</summary>
    Friend Shared Sub SetWordSizes(ByVal form As ProfileForm, ByVal read As Integer, ByVal write As Integer)
        Dim item As ToolStripMenuItem = form.WordSizeSettingToolStripMenuItem
        ClickAndAnswer(Of WordSizeDialog)(CType(item.OwnerItem, ToolStripMenuItem), item.Text,
                                          Sub(dialog)
                                              dialog.txtRdWordSize.Text = read.ToString()
                                              dialog.txtWrWordSize.Text = write.ToString()
                                              dialog.OK_Button.PerformClick()
                                          End Sub)
    End Sub

    <Fact>
    Public Sub EditMenu_InsertsUndoesCopiesAndPastesProfileRows()
        Dim form As ProfileForm = OpenNewProfile()
        Dim main As MDIParent = CType(form.MdiParent, MDIParent)
        Try
            ' (room left at the end, so inserting a row pushes out no entry)
            SetWordSizes(form, 16, form.ProfileData.ProfileInfo.WrAreaSize)
            Dim page = Function() form.ProfileData.ProfileInfo.RdPage(0).CommandTable
            Dim grid As DataGridView = form.dgvReadArea
            Dim row = Function(key As String) grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) key.Equals(r.Cells(4).Value)).Index
            Dim cspWord As Byte = page().First(Function(c) c.KeyName = "PNO_CSP").WordPos

            ' Insert rows: an empty word takes CSP's place, CSP moves one word on.
            grid.Focus()
            grid.CurrentCell = grid(1, row("CSP"))
            Pump(200)
            Click(main.EditMenu, "&Insert rows")
            Assert.Equal(CByte(cspWord + 1), page().First(Function(c) c.KeyName = "PNO_CSP").WordPos)
            Dim inserted As CommandDefinitionTable = page().First(Function(c) c.WordPos = cspWord)
            Assert.Equal(CommandDefinitionTable.ADDRESS_NONE, inserted.Address)
            Assert.Equal("-", grid(3, row("CSP") - 1).FormattedValue)

            ' Undo brings the profile back.
            Click(main.EditMenu, "&Undo")
            Assert.Equal(cspWord, page().First(Function(c) c.KeyName = "PNO_CSP").WordPos)

            ' Copy the CSP row and paste it over the PV row.
            grid.Focus()
            grid.CurrentCell = grid(1, row("CSP"))
            Pump(200)
            Click(main.EditMenu, "&Copy")
            Dim pvWord As Byte = page().First(Function(c) c.KeyName = "PNO_PV").WordPos
            grid.CurrentCell = grid(1, row("PV"))
            Pump(200)
            Click(main.EditMenu, "&Paste")
            Assert.Equal(2, page().Where(Function(c) c.KeyName = "PNO_CSP").Count())
            Assert.Equal("PNO_CSP", page().First(Function(c) c.WordPos = pvWord AndAlso Not c.IsFixed).KeyName)

            ' The write area's last two rows (SP, A1) copied, the one before the last taken out of the
            ' selection (Ctrl+click): pasting them from the last row would run past the end, so it is
            ' refused with a message and the profile stays as it was.
            Dim writeGrid As DataGridView = form.dgvWriteArea
            Dim writePage = Function() form.ProfileData.ProfileInfo.WrPage(0).CommandTable.Select(Function(c) c.ExportToString()).ToList()
            Dim last As Integer = writeGrid.RowCount - 1
            writeGrid.Focus()
            writeGrid.CurrentCell = writeGrid(1, last - 1)
            writeGrid.Rows(last).Selected = True
            Pump(200)
            Click(main.EditMenu, "&Copy")
            writeGrid.Rows(last - 1).Selected = False
            Pump(200)
            Dim before As List(Of String) = writePage()
            Dim refused As Boolean = False
            ClickAndAnswer(Of Form)(main.EditMenu, "&Paste", Sub(f)
                                                                 If Not f.Modal Then Return
                                                                 refused = True
                                                                 f.Close()
                                                             End Sub)
            Assert.True(refused)
            Assert.Equal(before, writePage())

            ' Closed, the profile window takes its items back and the main menu has its own again.
            ' (saved, so closing asks nothing)
            form.PRFStatus.Modified = False
            form.Close()
            Pump(500)
            Assert.Same(main.UndoToolStripMenuItem, main.EditMenu.DropDownItems(0))
        Finally
            main.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub EditMenu_InsertRowsOnTwoCCLinkBitWords_InsertsTwoWholeWords()
        Dim form As ProfileForm = OpenNewProfile("CC-Link Ver.1", 4)
        Dim main As MDIParent = CType(form.MdiParent, MDIParent)
        Try
            Dim page = Function() form.ProfileData.ProfileInfo.RdPage(0).CommandTable
            Dim al1Word As Byte = page().First(Function(c) c.KeyName = "PNO_AL1_STS").WordPos
            ' The 32 rows of AL1's bit word and the next one (row 0 sums up the fixed bits).
            Dim grid As DataGridView = form.DataGridViewCCLinkINBit
            grid.Focus()
            grid.CurrentCell = grid(1, 1)
            grid.ClearSelection()
            For i As Integer = 1 To 32
                grid.Rows(i).Selected = True
            Next
            Click(main.EditMenu, "&Insert rows")
            ' Two empty words take their place, each of its 16 bits in a row, as the grid shows them.
            Dim bits As List(Of CommandDefinitionTable) = page().Where(Function(c) c.Type = CommandDefinitionTable.CommandDefineTypes.Bit AndAlso Not c.IsFixed).ToList()
            Assert.Equal(bits.OrderBy(Function(c) c.WordPos).ThenBy(Function(c) c.BitPos), bits)
            Assert.Equal(CByte(al1Word + 2), page().First(Function(c) c.KeyName = "PNO_AL1_STS").WordPos)
            form.PRFStatus.Modified = False
        Finally
            main.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub Japanese_MainMenuInJapanese_AndTheProfileItemsStillMerge()
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        ' Debug - Language - Japanese saves the language; the restarted program reads it.
        Dim settings As New PRFProperty()
        settings.Load()
        Dim language As Integer = settings.Language
        settings.Language = 1041
        settings.Save()
        Dim form As ProfileForm = OpenNewProfile()
        Dim main As MDIParent = CType(form.MdiParent, MDIParent)
        Try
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
        Assert.True(New Drawing.Printing.PrinterSettings().IsValid, "no printer: the preview needs a CUPS default queue")
        Dim form As ProfileForm = OpenNewProfile()
        Dim main As MDIParent = CType(form.MdiParent, MDIParent)
        ' The user takes Preview in the print dialog, then looks at the first page (white on the preview's grey).
        Dim page As Drawing.Rectangle = Drawing.Rectangle.Empty
        Try
            ClickAndAnswer(Of Form)(main.FileMenu, main.PrintToolStripMenuItem.Text,
                                    Sub(f)
                                        If TypeOf f Is PrintSelectionDialog Then
                                            CType(f, PrintSelectionDialog).ButtonPreview.PerformClick()
                                        ElseIf TypeOf f Is PrintPreviewDialog AndAlso Not New Diagnostics.StackTrace().GetFrames().Any(Function(frame) frame.GetMethod().Name = "GeneratePreview") Then
                                            ' (not while the preview builds its pages: the print's QueryPageSettings runs DoEvents,
                                            ' and drawing the control then builds them anew and disposes the first ones)
                                            page = FirstPage(CType(f, PrintPreviewDialog).PrintPreviewControl)
                                            If Not page.IsEmpty Then f.Close()
                                        End If
                                    End Sub)
        Finally
            main.Dispose()
        End Try
        Assert.False(page.IsEmpty, "no page in the preview")
        Assert.True(page.Width > page.Height, page.ToString())
    End Sub

    ''' <summary>The first page a preview control shows: its white pixels from the first row holding
    ''' any down to the next row without (the grey between the pages).</summary>
    Private Shared Function FirstPage(ByVal control As Control) As Drawing.Rectangle
        Using image As New Drawing.Bitmap(control.Width, control.Height)
            control.DrawToBitmap(image, New Drawing.Rectangle(0, 0, image.Width, image.Height))
            Dim page As Drawing.Rectangle = Drawing.Rectangle.Empty
            For y As Integer = 0 To image.Height - 1
                Dim white As List(Of Integer) = Enumerable.Range(0, image.Width).Where(Function(x) image.GetPixel(x, y).ToArgb() = Drawing.Color.White.ToArgb()).ToList()
                If white.Count = 0 Then
                    If Not page.IsEmpty Then Exit For
                Else
                    Dim row As Drawing.Rectangle = Drawing.Rectangle.FromLTRB(white.Min(), y, white.Max() + 1, y + 1)
                    page = If(page.IsEmpty, row, Drawing.Rectangle.Union(page, row))
                End If
            Next
            Return page
        End Using
    End Function

End Class

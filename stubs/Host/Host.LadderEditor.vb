' Stand-in plug-in host, not part of the product: the IL5A_Host members the ladder plug-in (004)
' calls - sub windows, the plug-in's tool bar, zip files of user ladders, the custom-ladder
' password dialogs, and the saving of the ladder data; the File menu's ladder items (save / open
' the ladder data, print, print preview) and the ladder file named on the command line.
Partial Public Class Host

    ''' <summary>Ladder data file named on the command line (Nothing: the default ladder)</summary>
    Private ReadOnly _ladderFile As String

    ''' <summary>A command-line file is ladder data (L5A_DataLadder.Save) when its extension is .xml</summary>
    Private Shared Function IsLadderFile(ByVal path As String) As Boolean
        Return String.Equals(IO.Path.GetExtension(path), ".xml", StringComparison.OrdinalIgnoreCase)
    End Function

#Region "File menu for the ladder editor (save/open ladder data, print, print preview)"
    Private Sub Host_LoadLadderMenus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        If _target <> "LAD" Then Return
        Dim items As ToolStripItem() = {
            New ToolStripMenuItem("&Save ladder data...", Nothing, AddressOf SaveLadderData_Click) With {.Name = "SaveLadderDataMenuItem"},
            New ToolStripMenuItem("&Open ladder data...", Nothing, AddressOf OpenLadderData_Click) With {.Name = "OpenLadderDataMenuItem"},
            New ToolStripMenuItem("&Print ladder...", Nothing, Sub() PrintLadder(False)) With {.Name = "PrintLadderMenuItem"},
            New ToolStripMenuItem("Print pre&view...", Nothing, Sub() PrintLadder(True)) With {.Name = "PrintPreviewLadderMenuItem"},
            New ToolStripSeparator()}
        For i As Integer = 0 To items.Length - 1
            FileMenu.DropDownItems.Insert(i, items(i))
        Next
    End Sub

    ''' <summary>
    ''' Writes the editor's ladder to a file (L5A_DataLadder.Save) after the plug-in's own save
    ''' step (UpdateData: program check, compile, the question on error data).
    ''' </summary>
    Private Sub SaveLadderData_Click(ByVal sender As Object, ByVal e As EventArgs)
        If _lad Is Nothing OrElse Not _lad.UpdateData(True, False) Then Return
        SaveOrOpenData(New SaveFileDialog With {.FileName = _lad.LadderData.GetFileName()}, "Ladder data", AddressOf _lad.LadderData.Save)
    End Sub

    ''' <summary>Reads a file written by SaveLadderData into the editor's ladder (L5A_DataLadder.Load, ReloadData).</summary>
    Private Sub OpenLadderData_Click(ByVal sender As Object, ByVal e As EventArgs)
        If _lad Is Nothing Then Return
        SaveOrOpenData(New OpenFileDialog, "Ladder data", Function(file)
                                                              If Not _lad.LadderData.Load(file) Then Return False
                                                              _lad.ReloadData()
                                                              Return True
                                                          End Function)
    End Sub

    ''' <summary>
    ''' Prints (printer chosen in the print dialog) or previews the editor's ladder: the plug-in
    ''' draws the sheets, burnout and constants below the host's title (Print_Init, GetPrintPage).
    ''' </summary>
    Private Sub PrintLadder(ByVal preview As Boolean)
        If _lad Is Nothing Then Return
        Dim data As IL5A_LAD.L5A_DataLadder = DirectCast(_lad.LadderData.Clone(), IL5A_LAD.L5A_DataLadder)
        PrintPages("Ladder", AddressOf _lad.Print_Init, Sub(page) _lad.GetPrintPage(data, page, PrintTitle(page, "Ladder"), page.MarginBounds.Bottom), preview)
    End Sub
#End Region

    ''' <summary>Register-tree nodes the plug-in asked to expand (the stand-in has no tree)</summary>
    Private ReadOnly _expandedNodes As New List(Of String)
    Private _helpPage As Integer

    Public Function AddSubWindow(ByVal type As IL5A_Host.TypeSubWindow, ByVal window As Form, Optional ByVal isVisible As Boolean = True) As Boolean Implements IL5A_Host.AddSubWindow
        _subWindows(type) = window
        If window Is Nothing Then Return True
        ' docked beside the MDI children (as a dock panel holds it): shown, it takes no activation from the editor
        If window.TopLevel Then
            window.TopLevel = False
            window.Dock = DockStyle.Right
            Controls.Add(window)
        End If
        Dim show As Boolean = isVisible
        If _visibleWindows.ContainsKey(type) Then show = _visibleWindows(type)
        _visibleWindows(type) = show
        If show Then window.Show()
        Return True
    End Function

    Public Sub RemoveWindow(ByVal type As IL5A_Host.TypeSubWindow) Implements IL5A_Host.RemoveWindow
        Dim window As Form = Nothing
        If _subWindows.TryGetValue(type, window) Then
            _subWindows.Remove(type)
            If window IsNot Nothing AndAlso Not window.IsDisposed Then window.Close()
        End If
    End Sub

    Public Sub ExpandRegisterTree(ByVal ExpandNodes As List(Of String)) Implements IL5A_Host.ExpandRegisterTree
        _expandedNodes.Clear()
        If ExpandNodes IsNot Nothing Then _expandedNodes.AddRange(ExpandNodes)
    End Sub

    ''' <summary>Puts the plug-in's tool bar under the host's menu</summary>
    Public Sub JoinToolStrip(ByVal toolStrip As ToolStrip) Implements IL5A_Host.JoinToolStrip
        If toolStrip Is Nothing OrElse Controls.Contains(toolStrip) Then Return
        toolStrip.Dock = DockStyle.Top
        Controls.Add(toolStrip)
        toolStrip.BringToFront()
        MainMenu.SendToBack()
    End Sub

    Public Sub HelpWindowState(ByVal state As FormWindowState) Implements IL5A_Host.HelpWindowState
    End Sub

    Public Sub ShowHelpWindow(ByVal page As Integer) Implements IL5A_Host.ShowHelpWindow
        _helpPage = page
        ShowStatus("help page " & page.ToString())
    End Sub

    Public Sub ShowSystemdataForm(ByVal owner As IL5A_Host, ByVal systemData As IL5A_Host.L5A_DataSystem) Implements IL5A_Host.ShowSystemdataForm
        ShowStatus("system data: CTLMD=" & _dataSystem.CTLMD.ToString())
    End Sub

    ''' <summary>Saves the ladder data to Ladder.xml in the data folder</summary>
    Public Sub ForceSaveData(ByVal showMessage As Boolean) Implements IL5A_Host.ForceSaveData
        If _lad Is Nothing OrElse _lad.LadderData Is Nothing Then Return
        _lad.LadderData.Save(IO.Path.Combine(_folderInfo.CommonAppDataFolder, "Ladder.xml"))
        _modified = False
        ShowStatus("ladder data saved")
        If showMessage Then NeptuneMsgBox("Saved.", MsgBoxStyle.Information)
    End Sub

    Public Function ZipFile(ByVal zipPath As String, ByVal files As List(Of String)) As Boolean Implements IL5A_Host.ZipFile
        Try
            If IO.File.Exists(zipPath) Then IO.File.Delete(zipPath)
            Using archive As IO.Compression.ZipArchive = IO.Compression.ZipFile.Open(zipPath, IO.Compression.ZipArchiveMode.Create)
                For Each file As String In files
                    IO.Compression.ZipFileExtensions.CreateEntryFromFile(archive, file, IO.Path.GetFileName(file))
                Next
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>Extracts the archive into a new folder under Temp and adds the extracted paths to files</summary>
    Public Function UnZipFile(ByVal zipPath As String, ByRef files As List(Of String)) As Boolean Implements IL5A_Host.UnZipFile
        Try
            Dim target As String = IO.Path.Combine(_folderInfo.TempFolder, "unzip_" & Guid.NewGuid().ToString("N"))
            IO.Compression.ZipFile.ExtractToDirectory(zipPath, target)
            If files Is Nothing Then files = New List(Of String)
            files.AddRange(IO.Directory.GetFiles(target))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Function ShowDialogConfirmCustomLadderPassword(ByVal password As String) As Boolean Implements IL5A_Host.ShowDialogConfirmCustomLadderPassword
        Dim entered As String = String.Empty
        If Not AskPassword("Password", False, entered) Then Return False
        If entered <> password Then
            NeptuneMsgBox("The password is wrong.", MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
    End Function

    Public Function ShowDialogSetCustomLadderPassword(ByRef password As String) As Boolean Implements IL5A_Host.ShowDialogSetCustomLadderPassword
        Dim entered As String = String.Empty
        If Not AskPassword("New password", True, entered) Then Return False
        password = entered
        Return True
    End Function

    ''' <summary>
    ''' A password dialog (form "PasswordDialog": text boxes "Password" and, with confirm, "Confirm";
    ''' buttons "OK", "Cancel"). OK with an empty password, or with two different entries, is refused.
    ''' </summary>
    Private Function AskPassword(ByVal caption As String, ByVal confirm As Boolean, ByRef entered As String) As Boolean
        Using dialog As New Form With {.Name = "PasswordDialog", .Text = caption, .FormBorderStyle = FormBorderStyle.FixedDialog,
                                       .StartPosition = FormStartPosition.CenterParent, .ClientSize = New Size(260, If(confirm, 110, 80)),
                                       .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False}
            Dim first As New TextBox With {.Name = "Password", .UseSystemPasswordChar = True, .Location = New Point(10, 10), .Width = 240}
            Dim second As New TextBox With {.Name = "Confirm", .UseSystemPasswordChar = True, .Location = New Point(10, 40), .Width = 240, .Visible = confirm}
            Dim ok As New Button With {.Name = "OK", .Text = "OK", .Location = New Point(90, If(confirm, 75, 45))}
            Dim cancel As New Button With {.Name = "Cancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(175, If(confirm, 75, 45))}
            AddHandler ok.Click, Sub()
                                     If first.Text.Length = 0 OrElse (confirm AndAlso first.Text <> second.Text) Then
                                         ShowStatus("password refused")
                                         Return
                                     End If
                                     dialog.DialogResult = DialogResult.OK
                                 End Sub
            dialog.Controls.AddRange(New Control() {first, second, ok, cancel})
            dialog.AcceptButton = ok
            dialog.CancelButton = cancel
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return False
            entered = first.Text
            Return True
        End Using
    End Function

    ''' <summary>
    ''' The registers the ladder editor offers: the table's registers (GetALLRegister), I relays as
    ''' contacts (LD) and, when writable, coils (ST); D registers for application commands.
    ''' </summary>
    Public Function LadderRegisters() As IL5A_Host.NeptuneResource
        Dim resource As IL5A_Host.NeptuneResource = GetALLRegister(PARA_VER)
        For Each item As IL5A_Host.NeptuneResource.Item In resource.Items
            If item.IRelayAddress <> -1 Then
                item.IsVisibleTree_LadderLD = 1
                item.IsVisibleTree_LadderST = item.CanWriteDRegister
            End If
            item.IsVisibleTree_Monitor = If(item.DRegisterAddress <> -1, 1, 0)
        Next
        Return resource
    End Function

    ''' <summary>
    ''' The host's Ladder menu: custom ladders (edit or create, export and import of .lcf files) and
    ''' the user ladder of the input sheet (export and import of .pld files), from the data folder.
    ''' </summary>
    Private Sub AddLadderMenu()
        Dim menu As New ToolStripMenuItem("&Ladder") With {.Name = "LadderMenu"}
        Dim folder As String = _folderInfo.CommonAppDataFolder
        Dim usingNames As Func(Of List(Of String)) = Function() _lad.GetCustomLadderHashTableFromCampassData(_lad.LadderData.LadderCampasData).Keys.Cast(Of String)().ToList()
        Dim edited As Action(Of Boolean) = Sub(changed)
                                               If Not changed Then Return
                                               _lad.UpdateModified()
                                               _lad.GridLadderRefresh()
                                               _modified = True
                                               ShowStatus()
                                           End Sub
        menu.DropDownItems.Add("&Custom ladder...", Nothing, Sub() edited(_lad.CustomLadderEdit(usingNames(), _lad.LadderData.LadderCampasData))).Name = "CustomLadderEditMenuItem"
        menu.DropDownItems.Add("&Export custom ladder...", Nothing, Sub() _lad.CustomLadderExport(True, folder, usingNames())).Name = "CustomLadderExportMenuItem"
        menu.DropDownItems.Add("&Import custom ladder...", Nothing, Sub() edited(_lad.CustomLadderImport(True, folder, _lad.LadderData.LadderCampasData))).Name = "CustomLadderImportMenuItem"
        menu.DropDownItems.Add("E&xport user ladder...", Nothing, Sub() _lad.UserLadderExport(folder, _lad.LadderData.LadderCampasData(IL5A_LAD.InputOrOutPut.InputData))).Name = "UserLadderExportMenuItem"
        menu.DropDownItems.Add("I&mport user ladder...", Nothing, Sub() edited(_lad.UserLadderImport(folder, _lad.LadderData))).Name = "UserLadderImportMenuItem"
        MainMenu.Items.Insert(MainMenu.Items.IndexOf(ToolsMenu) + 1, menu)
    End Sub

    ''' <summary>
    ''' The registers a custom ladder's formula may load: the ladder's registers (a list of their
    ''' own, the editor's stays as it is), the formula's arguments ARGU01 to ARGU08 and PLS1, which
    ''' every formula's mnemonic ends with.
    ''' </summary>
    Public Function CustomLadderRegisterResource(ByVal ladderRegisters As IL5A_Host.NeptuneResource) As IL5A_Host.NeptuneResource
        Dim resource As New IL5A_Host.NeptuneResource
        resource.Items.AddRange(ladderRegisters.Items)
        Dim marks As New List(Of String) From {"PLS1"}
        For argument As Integer = 1 To 8
            marks.Add(String.Format("ARGU{0:D2}", argument))
        Next
        For Each mark As String In marks
            resource.Items.Add(New IL5A_Host.NeptuneResource.Item With {.KeyName = mark, .Mark = mark, .Name = mark, .IsVisibleTree_Monitor = 1})
        Next
        Return resource
    End Function

    ''' <summary>
    ''' The stand-in controller's 1-scan: the ladder mode 1 (1-scan, written by the monitor) runs one
    ''' scan and goes back to 2 (stop) before the next read of the mode (PNO_LADDER_MODE) is answered.
    ''' </summary>
    Private Sub Lad_ScanOnce(ByVal request As IL5A_Host.uCommRequest, ByRef result As Boolean) Handles _lad.CommRequest
        If request.FuncCode = IL5A_Host.CommFuncCode.Write OrElse request.FuncCode = IL5A_Host.CommFuncCode.TrendMsgWrite Then Return
        Dim pno, modeRegister, regEnd As Integer
        If Not PAR_GetParameterNoByName("PNO_LADDER_MODE", pno, PARA_VER) OrElse Not PAR_DRegNo(pno, modeRegister, regEnd, PARA_VER) Then Return
        If Not If(request.DRegNo, New Integer() {}).Contains(modeRegister) Then Return
        If _bank.Read(New Integer() {modeRegister})(0) = 1 Then _bank.Write(New Integer() {modeRegister}, New Integer() {2})
    End Sub

    Public ReadOnly Property SUBJECTID_LADDER As Integer Implements IL5A_Host.SUBJECTID_LADDER

        Get
            Return IL5A_Host.CommSourceIDType.LADDER
        End Get
    End Property

    Public ReadOnly Property SUBJECTID_KBN_EXTERNAL As Integer Implements IL5A_Host.SUBJECTID_KBN_EXTERNAL
        Get
            Return -1
        End Get
    End Property

    Public ReadOnly Property FUNCCODE_HANDLE_DEACTIVATED As Integer Implements IL5A_Host.FUNCCODE_HANDLE_DEACTIVATED
        Get
            Return -1
        End Get
    End Property
End Class

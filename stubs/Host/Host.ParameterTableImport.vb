' Stand-in host, not part of the product: the host's part of the parameter tables (part 005) -
' the Tools menu item that imports a parameter table file the user picks as a custom table
' (IL5A_LLP.ImportCustomParameterDLL) and shows what the import returned.
Partial Public Class Host

    Private Sub Host_LoadParameterTableMenu(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        ToolsMenu.DropDownItems.Add(New ToolStripMenuItem("&Import parameter table...", Nothing, AddressOf ImportParameterTable_Click) With {.Name = "ImportParameterTableMenuItem"})
    End Sub

    ''' <summary>
    ''' Imports the picked file through part 005 and lists the files it refused (with the reason)
    ''' or skipped, and the versions of the host's series afterwards.
    ''' </summary>
    Private Sub ImportParameterTable_Click(ByVal sender As Object, ByVal e As EventArgs)
        If _llp Is Nothing Then Return
        Using dialog As New OpenFileDialog With {.Title = "Import parameter table", .InitialDirectory = _folderInfo.TableFolder, .Filter = "Parameter tables (*.dll)|*.dll|All files (*.*)|*.*"}
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim errors As List(Of IL5A_LLP.ErrorImportDLL) = Nothing
            Dim skips As List(Of IL5A_LLP.ErrorImportDLL) = Nothing
            Dim before As Integer = _llp.NPTPAR_LIST(IL5A_Host.DLLType.UT5x, True).Length
            _llp.ImportCustomParameterDLL(New List(Of String) From {dialog.FileName}, errors, skips)
            Dim lines As New List(Of String)
            For Each refused As IL5A_LLP.ErrorImportDLL In errors.Concat(skips)
                lines.Add(String.Format("{0}: not imported ({1})", refused.Path, refused.ErrorType))
            Next
            Dim versions As String() = _llp.NPTPAR_LIST(IL5A_Host.DLLType.UT5x, True)
            ' 005 skips a file named like a version it has without a word: then no version is added
            If lines.Count = 0 Then lines.Add(dialog.FileName & If(versions.Length = before, ": nothing imported (a table of this version is there already)", ": imported"))
            lines.Add("Versions: " & String.Join(", ", versions))
            ShowStatus(lines(0))
            NeptuneMsgBox(String.Join(vbCrLf, lines), If(errors.Count + skips.Count > 0, MsgBoxStyle.Exclamation, MsgBoxStyle.Information))
        End Using
    End Sub

End Class

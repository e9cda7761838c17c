' Stand-in plug-in host, not part of the product: what the plug-ins' File items share - saving and
' opening a data file of the data folder, printing and previewing a plug-in's pages.
Partial Public Class Host

    ''' <summary>
    ''' Asks for an .xml file of the data folder (the save or open dialog given) and hands it to job:
    ''' done, the status bar tells it; failed (job gives False), a message.
    ''' </summary>
    Private Sub SaveOrOpenData(ByVal dialog As FileDialog, ByVal what As String, ByVal job As Func(Of String, Boolean))
        Using dialog
            dialog.Filter = what & " (*.xml)|*.xml"
            dialog.InitialDirectory = _folderInfo.CommonAppDataFolder
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Return
            Dim done As String = If(TypeOf dialog Is SaveFileDialog, " saved", " read")
            If Not job(dialog.FileName) Then
                NeptuneMsgBox("No " & what.ToLower() & done & ": " & dialog.FileName, MsgBoxStyle.Exclamation)
                Return
            End If
            _modified = False
            ShowStatus(what.ToLower() & done & ": " & dialog.FileName)
        End Using
    End Sub

    ''' <summary>
    ''' Prints or previews a plug-in's pages: init as the printing starts (the plug-in's Print_Init),
    ''' drawPage for each page. Printing goes to print, or else to the printer the print dialog names.
    ''' </summary>
    Private Sub PrintPages(ByVal name As String, ByVal init As Action, ByVal drawPage As Action(Of Printing.PrintPageEventArgs), ByVal preview As Boolean, Optional ByVal print As Action(Of Printing.PrintDocument) = Nothing)
        Using document As New Printing.PrintDocument With {.DocumentName = name}
            AddHandler document.BeginPrint, Sub() init()
            AddHandler document.PrintPage, Sub(sender As Object, e As Printing.PrintPageEventArgs)
                                               If Not document.PrintController.IsPreview Then
                                                   ' Mono's printer graphics draws text in points whatever the page unit, while lines
                                                   ' follow it: in points scaled to hundredths of an inch both land where the preview has them
                                                   ' (the scale set, not added: Mono hands every page the same graphics).
                                                   e.Graphics.PageUnit = GraphicsUnit.Point
                                                   e.Graphics.Transform = New Drawing2D.Matrix(0.72F, 0, 0, 0.72F, 0, 0)
                                               End If
                                               drawPage(e)
                                           End Sub
            If preview Then
                Using dialog As New PrintPreviewDialog With {.Document = document, .Width = 800, .Height = 700}
                    dialog.ShowDialog(Me)
                End Using
            ElseIf print IsNot Nothing Then
                print(document)
            Else
                Using dialog As New PrintDialog With {.Document = document}
                    If dialog.ShowDialog(Me) = DialogResult.OK Then document.Print()
                End Using
            End If
        End Using
    End Sub

    ''' <summary>The host's title over a plug-in's page (with the table version); gives the top of the plug-in's part.</summary>
    Private Function PrintTitle(ByVal e As Printing.PrintPageEventArgs, ByVal title As String) As Integer
        Using font As New Font("Arial", 12, FontStyle.Bold)
            e.Graphics.DrawString(title & "  " & PARA_VER, font, Brushes.Black, e.MarginBounds.Left, e.MarginBounds.Top)
        End Using
        Return e.MarginBounds.Top + 30
    End Function

End Class

' Stand-in, not part of the product: the PrintForm component of the Visual Basic Power Packs,
' with the members the monitor (part 006) calls. It takes the image of a form as shown on the
' screen (whole window or client area) and prints it, fitted into the page margins, through a
' PrintDocument: to the printer, to a print preview, or to the file PrintFileName.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.PowerPacks.Printing

    Public Class PrintForm
        Inherits Component

        ''' <summary>Which part of the form is printed.</summary>
        Public Enum PrintOption
            FullWindow = 0
            ClientAreaOnly = 1
            CompatibleModeFullWindow = 2
            CompatibleModeClientAreaOnly = 3
            Scrollable = 4
        End Enum

        Private _printerSettings As PrinterSettings
        Private _image As Bitmap

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal container As IContainer)
            Me.New()
            If container IsNot Nothing Then container.Add(Me)
        End Sub

        ''' <summary>The form the component belongs to.</summary>
        Public Property Form As Form
        Public Property DocumentName As String = "document"
        Public Property PrintAction As PrintAction = PrintAction.PrintToPrinter
        ''' <summary>File written when PrintAction is PrintToFile.</summary>
        Public Property PrintFileName As String

        ''' <summary>Printer and page settings (new default settings until one is given).</summary>
        Public Property PrinterSettings As PrinterSettings
            Get
                If _printerSettings Is Nothing Then _printerSettings = New PrinterSettings()
                Return _printerSettings
            End Get
            Set(ByVal value As PrinterSettings)
                _printerSettings = value
            End Set
        End Property

        ''' <summary>Prints the image of the form, the whole window or its client area.</summary>
        Public Sub Print(ByVal printForm As Form, ByVal printFormOption As PrintOption)
            ' the image of the form as it is on the screen (its child controls included), once a
            ' dialog just closed over it is gone
            For i As Integer = 1 To 10
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Next
            printForm.Refresh()
            Dim area As Rectangle = printForm.RectangleToScreen(printForm.ClientRectangle)
            If printFormOption <> PrintOption.ClientAreaOnly AndAlso printFormOption <> PrintOption.CompatibleModeClientAreaOnly Then
                area = If(printForm.Parent Is Nothing, printForm.Bounds, printForm.Parent.RectangleToScreen(printForm.Bounds))
            End If
            _image = New Bitmap(Math.Max(area.Width, 1), Math.Max(area.Height, 1))
            Using g As Graphics = Graphics.FromImage(_image)
                g.CopyFromScreen(area.Location, Point.Empty, area.Size)
            End Using

            Using doc As New PrintDocument()
                doc.DocumentName = DocumentName
                doc.PrinterSettings = PrinterSettings
                doc.DefaultPageSettings = PrinterSettings.DefaultPageSettings
                AddHandler doc.PrintPage, AddressOf PrintPage
                Select Case PrintAction
                    Case PrintAction.PrintToPreview
                        Using preview As New PrintPreviewDialog()
                            preview.Document = doc
                            preview.ShowDialog()
                        End Using
                    Case PrintAction.PrintToFile
                        doc.PrinterSettings.PrintToFile = True
                        doc.PrinterSettings.PrintFileName = PrintFileName
                        doc.Print()
                    Case Else
                        doc.Print()
                End Select
            End Using
            _image.Dispose()
            _image = Nothing
        End Sub

        ''' <summary>Draws the image on one page, fitted into the margins with its proportions kept.</summary>
        Private Sub PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
            Dim bounds As Rectangle = e.MarginBounds
            Dim scale As Double = Math.Min(bounds.Width / _image.Width, bounds.Height / _image.Height)
            e.Graphics.DrawImage(_image, bounds.Left, bounds.Top, CInt(_image.Width * scale), CInt(_image.Height * scale))
            e.HasMorePages = False
        End Sub

    End Class

End Namespace

' Stand-in for Microsoft.VisualBasic.PowerPacks.Printing.PrintForm, which can't be had here.
' Only what the program's designers and Print buttons use: it prints the image of a form, as the
' user sees it on screen, through System.Drawing.Printing to the printer its settings name.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms

Namespace Microsoft.VisualBasic.PowerPacks.Printing
    Public Class PrintForm
        Inherits Component

        Private _printerSettings As New PrinterSettings()

        Public Sub New(container As IContainer)
            container.Add(Me)
        End Sub

        Public Property DocumentName As String = "document"
        Public Property Form As Form
        Public Property PrintAction As PrintAction = PrintAction.PrintToPrinter
        Public Property PrintFileName As String

        ''' <summary>The default printer's settings while none are given.</summary>
        Public Property PrinterSettings As PrinterSettings
            Get
                Return _printerSettings
            End Get
            Set(value As PrinterSettings)
                If value IsNot Nothing Then _printerSettings = value
            End Set
        End Property

        ''' <summary>Prints the form's client area at its size on screen, from the page's top left margin.</summary>
        Public Sub Print()
            If PrintAction <> PrintAction.PrintToPrinter Then Throw New NotSupportedException("Only PrintToPrinter is supported.")
            Form.Refresh()
            Application.DoEvents()
            Dim area As Rectangle = Form.RectangleToScreen(Form.ClientRectangle)
            Using image As New Bitmap(area.Width, area.Height)
                Using g As Graphics = Graphics.FromImage(image)
                    g.CopyFromScreen(area.Location, Point.Empty, area.Size)
                End Using
                Using document As New PrintDocument()
                    document.DocumentName = DocumentName
                    document.PrinterSettings = _printerSettings
                    document.DefaultPageSettings = _printerSettings.DefaultPageSettings
                    document.PrintController = New StandardPrintController()
                    AddHandler document.PrintPage, Sub(sender, e) e.Graphics.DrawImage(image, e.MarginBounds.Location)
                    document.Print()
                End Using
            End Using
        End Sub
    End Class
End Namespace

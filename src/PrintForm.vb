Imports System.Drawing.Printing

''' <summary>
''' Prints a screen image of a form through System.Drawing.Printing. StochasticOutputForm's Print to
''' Fit uses it to put the whole form on one page.
''' </summary>
Public Class PrintForm
    Public Enum PrintMode_ENUM
        FitToPage
    End Enum

    Private ReadOnly TheForm As Form

    Public Sub New(ByVal FormToPrint As Form)
        TheForm = FormToPrint
    End Sub

    ''' <summary>
    ''' Takes the form's client area as it is on screen and prints it on one page, scaled with its
    ''' proportions kept to the printable area. An empty PrinterName means the default printer.
    ''' </summary>
    Public Sub Print(ByVal Landscape As Boolean, ByVal PrintMode As PrintMode_ENUM, ByVal DocumentName As String, ByVal PrinterName As String)
        TheForm.Refresh()
        Application.DoEvents()
        Dim Area As Rectangle = TheForm.RectangleToScreen(TheForm.ClientRectangle)
        Using FormImage As New Bitmap(Area.Width, Area.Height)
            Using g As Graphics = Graphics.FromImage(FormImage)
                g.CopyFromScreen(Area.Location, Point.Empty, Area.Size)
            End Using
            Using Document As New PrintDocument()
                Document.DocumentName = DocumentName
                If PrinterName <> "" Then Document.PrinterSettings.PrinterName = PrinterName
                Document.DefaultPageSettings.Landscape = Landscape
                Document.PrintController = New StandardPrintController()
                AddHandler Document.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        ' FitToPage: the largest scale at which the whole image fits the margins.
                        Dim Scale As Double = Math.Min(e.MarginBounds.Width / FormImage.Width, e.MarginBounds.Height / FormImage.Height)
                        e.Graphics.DrawImage(FormImage, e.MarginBounds.Left, e.MarginBounds.Top, CSng(FormImage.Width * Scale), CSng(FormImage.Height * Scale))
                    End Sub
                Document.Print()
            End Using
        End Using
    End Sub
End Class

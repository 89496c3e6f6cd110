''' <summary>
''' Form with a close button and a print button that prints it through PrintForm1 on a landscape
''' page.
''' </summary>
Public Class ChartForm
    Private Sub CloseThisForm_Click(sender As Object, e As EventArgs) Handles CloseThisForm.Click
        Close()
    End Sub

    Private Sub PrintButton_Click(sender As Object, e As EventArgs) Handles PrintButton.Click
        PrintForm1.PrinterSettings.DefaultPageSettings.Landscape = True
        PrintForm1.Print()
    End Sub
End Class

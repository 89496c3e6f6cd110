''' <summary>
''' Form whose two button handlers either close it or print it through PrintForm1, setting landscape
''' orientation before each print.
''' </summary>
Public Class AnnualResults
    Private Sub CloseThisForm_Click(sender As Object, e As EventArgs) Handles CloseThisForm.Click
        Close()
    End Sub

    Private Sub PrintButton_Click(sender As Object, e As EventArgs) Handles PrintButton.Click
        PrintForm1.PrinterSettings.DefaultPageSettings.Landscape = True
        PrintForm1.Print()
    End Sub
End Class

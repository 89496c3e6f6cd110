''' <summary>
''' Portfolio window; its one handler closes the form when the close button is clicked.
''' </summary>
Public Class PortfoliosForm
    Private Sub CloseThisForm_Click(sender As Object, e As EventArgs) Handles CloseThisForm.Click

        Me.Close()

    End Sub
End Class

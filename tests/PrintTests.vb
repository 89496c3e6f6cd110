Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Threading

''' <summary>Needs the default printer of stubs/printer.sh: CUPS with its PDF queue.</summary>
Public Class PrintTests
    ''' <summary>
    ''' PDFs from the CUPS PDF queue land in $HOME/PDF.
    ''' </summary>
    Private Shared ReadOnly PdfFolder As String = Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")

    Private Shared Function Pdfs() As String()
        ' A missing folder counts as no PDFs, so the first snapshot works before any job has run.
        Return If(Directory.Exists(PdfFolder), Directory.GetFiles(PdfFolder, "*.pdf"), {})
    End Function

    ''' <summary>Waits for the one PDF that the printer writes after the click, and gives its page count.</summary>
    Private Shared Function NewPdfPages(before As String()) As Integer
        ' Polls up to 60 times at 500 ms, about 30 seconds, before giving up.
        For i = 1 To 60
            Dim added = Pdfs().Except(before).ToList()
            If added.Count = 1 AndAlso New FileInfo(added(0)).Length > 0 Then
                ' A non-empty file may still be growing, so waits once more before reading it.
                Thread.Sleep(500)
                ' The \b keeps "/Type /Pages" out of the page count.
                Return Regex.Matches(IO.File.ReadAllText(added(0)), "/Type\s*/Page\b").Count
            End If
            Thread.Sleep(500)
        Next
        Throw New TimeoutException("No PDF appeared in " & PdfFolder)
    End Function

    <Fact>
    Public Sub PrintAndPrintToFitSendOneJobEach()
        Dim before As String() = Nothing
        Ui.Run(Sub()
                   Browse(DataFile("retired.csv"))
                   Click(Forms.WelcomeForm.CalculateButton)
                   ' The snapshot is taken inside Ui.Run before the click, and the PDF is awaited
                   ' outside it, so that only this job's PDF is new.
                   before = Pdfs()
                   Click(Forms.StochasticOutputForm.PrintButton)
               End Sub)
        Assert.True(NewPdfPages(before) >= 1)
        Ui.Run(Sub()
                   before = Pdfs()
                   Click(Forms.StochasticOutputForm.PrinttoFitButton)
               End Sub)
        ' Print may give more than one page, but Print to Fit must give exactly one.
        Assert.Equal(1, NewPdfPages(before))
    End Sub
End Class

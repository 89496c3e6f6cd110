''' <summary>
''' Drives the program as a user does and checks what its review forms show, from the state a file
''' read leaves behind. Each test runs on the single worker thread from Ui.Run, so the default form
''' instances and global variables persist from one test to the next. Browse types the data file's
''' path into the open-file dialog, and Click then opens a review form. Each test then reads that
''' form's boxes and grids, and sometimes changes a selection to make the grid recompute. Click
''' returns the text of every MsgBox it met, and each answer passed to it must be used by some
''' dialog or Answer fails.
''' </summary>
Public Class ReviewTests
    ''' <summary>
    ''' Row and column are zero-based, and the cell's Value is converted with CStr.
    ''' </summary>
    Private Shared Function Cell(grid As DataGridView, row As Integer, column As Integer) As String
        Return CStr(grid.Rows(row).Cells(column).Value)
    End Function

    <Fact>
    Public Sub ReviewAndCalculateRefuseBeforeAnyFile()
        Ui.Run(Sub()
                   ' As at start: no file read.
                   InputDataFile = ""
                   ' The globals are reset because an earlier test on the same thread may have
                   ' read a file; with RunType Nothing the message shows nothing between "of" and
                   ' ".".
                   GlobalVariables.RunType = Nothing
                   ' "OK" is queued as the answer, and AnswerDialog records the MsgBox text before
                   ' pressing that button.
                   Assert.Equal({"Either you have not read in a data file yet or an error has been encountered reading it."}, Click(Forms.WelcomeForm.ReviewButton, "OK"))
                   Assert.Equal({"No calculations defined for runtype of ."}, Click(Forms.WelcomeForm.CalculateButton, "OK"))
               End Sub)
    End Sub

    <Fact>
    Public Sub MixtureReviewShowsInputAndAnnualReturns()
        Ui.Run(Sub()
                   ' AnswerDialog takes an answer as a path only when it starts with "/"; it then
                   ' types it into the dialog's active control and presses Open.
                   Browse(DataFile("mixture.csv"))
                   Click(Forms.WelcomeForm.ReviewButton)
                   Dim review = Forms.InputReview
                   Assert.Equal({DataFile("mixture.csv"), "Example Mixture", "2010", "10", "4", "20", "5"},
                                {review.FilenameBox.Text, review.TitleBox.Text, review.StartYearBox.Text, review.NumYearsBox.Text, review.NumFundsBox.Text, review.PercentBoxMax.Text, review.PercentBoxMin.Text})
                   Click(review.ReturnsTableButton)
                   Dim grid = Forms.AnnualResults.ReturnsDataGrid
                   ' There is one row per fund, four in all. The columns are the fund name plus
                   ' ten years from 2010.
                   Assert.Equal(4, grid.RowCount)
                   Assert.Equal(11, grid.ColumnCount)
                   ' Column 10 is the tenth year, 2010 + 9 = 2019.
                   Assert.Equal("2019", grid.Columns(10).Name)
                   Assert.Equal("17.00%", Cell(grid, 0, 1))
                   ' The last fund's row holds its values.
                   Assert.Equal("CASH", Cell(grid, 3, 0))
                   Assert.Equal("2.10%", Cell(grid, 3, 10))
               End Sub)
    End Sub

    <Theory>
    <InlineData("saving.csv", "Range of Retirement Start Ages:", "62", "66", "2055")>
    <InlineData("retired.csv", "Range of End Ages:", "85", "95", "2053")>
    Public Sub StochasticReviewShowsInput(file As String, rangeLabel As String, earliest As String, latest As String, lastYear As String)
        Ui.Run(Sub()
                   Browse(DataFile(file))
                   ' Disposing the default instance makes the next access build a fresh form, so
                   ' the second data row does not see boxes filled by the first.
                   Forms.StochasticInputReviewForm.Dispose()
                   Click(Forms.WelcomeForm.ReviewButton)
                   Dim review = Forms.StochasticInputReviewForm
                   Assert.Equal({"2025", lastYear, "2.00%", "20.0%", rangeLabel, earliest, latest, "200"},
                                {review.StartYearBox.Text, review.LastYearBox.Text, review.InflationBox.Text, review.RetiredTaxRate.Text, review.Label5.Text,
                                 review.RetirementEarliestBox.Text, review.RetirementLatestBox.Text, review.NumTrialsBox.Text})
               End Sub)
    End Sub

    <Fact>
    Public Sub CashFlowReviewSumsAllPortfoliosAndRecomputes()
        Ui.Run(Sub()
                   Browse(DataFile("saving.csv"))
                   Click(Forms.WelcomeForm.ReviewButton)
                   Click(Forms.StochasticInputReviewForm.CashFlowButton)
                   Dim form = Forms.CashFlowReviewForm
                   Dim grid = form.CashFlowGrid
                   ' The rows run from 2025 through 2055, one per year, so a year's row index is
                   ' the year minus 2025.
                   Assert.Equal(31, grid.RowCount)
                   ' 2025, age 60: both portfolios contribute, 15,000 and 5,000; nothing is spent yet.
                   Assert.Equal({"2025", "60", "20,000", "0,000"}, Enumerable.Range(0, 4).Select(Function(c) CStr(grid.Rows(0).Cells(c).Value)))
                   ' 2027, age 62: Modest spends 0.6 x 80,000; the pension starts at 67.
                   Assert.Equal({"0,000", "48,000", "0,000", "48,000"}, Enumerable.Range(2, 4).Select(Function(c) CStr(grid.Rows(2).Cells(c).Value)))
                   ' 2032, age 67: Social Security 24,000 at ratio 1.0, taxed at 20%.
                   Assert.Equal({"48,000", "19,200", "28,800"}, Enumerable.Range(3, 3).Select(Function(c) CStr(grid.Rows(7).Cells(c).Value)))
                   Assert.Equal("2055", CStr(grid.Rows(30).Cells(0).Value))
                   ' Changing the lifestyle recomputes the grid. In 2032 spending goes from 48,000
                   ' to 64,000, the taxed pension stays at 19,200, and the net becomes 64,000 −
                   ' 19,200 = 44,800.
                   form.LifestyleChoice.SelectedIndex = 1
                   Assert.Equal({"64,000", "19,200", "44,800"}, Enumerable.Range(3, 3).Select(Function(c) CStr(grid.Rows(7).Cells(c).Value)))
                   ' Retiring at 64: contributions go on through age 63, spending starts at 64.
                   form.RetirementAge.SelectedIndex = 2
                   ' Row 3 is 2028, age 63.
                   Assert.Equal({"20,000", "0,000"}, Enumerable.Range(2, 2).Select(Function(c) CStr(grid.Rows(3).Cells(c).Value)))
                   ' Row 4 is 2029, age 64.
                   Assert.Equal({"0,000", "64,000"}, Enumerable.Range(2, 2).Select(Function(c) CStr(grid.Rows(4).Cells(c).Value)))
               End Sub)
    End Sub

    <Fact>
    Public Sub PortfolioReturnsReviewShowsEachPortfolio()
        Ui.Run(Sub()
                   Browse(DataFile("saving.csv"))
                   Click(Forms.WelcomeForm.ReviewButton)
                   Click(Forms.StochasticInputReviewForm.ReturnsTableButton)
                   Dim form = Forms.StochasticPortfolioResultsForm
                   Dim grid = form.ReturnsDataGrid
                   Assert.Equal({"USD100,000.00", "USD300,000.00", "USD0.00"}, {form.ExemptBalance.Text, form.ShelteredBalance.Text, form.TaxableBalance.Text})
                   ' The grid has two investment rows plus the Portfolio Total row.
                   Assert.Equal(3, grid.RowCount)
                   Assert.Equal({"US Stock Index", "60.00%", "17.00%"}, Enumerable.Range(0, 3).Select(Function(c) Cell(grid, 0, c)))
                   ' The Portfolio Total row: 0.6 x 17% + 0.4 x 6% in 2010.
                   Assert.Equal({"Portfolio Total", "100.00%", "12.60%"}, Enumerable.Range(0, 3).Select(Function(c) Cell(grid, 2, c)))
                   ' PortfolioAvgReturn is indexed from 1 for the first portfolio, and the box
                   ' shows it as a percent with two decimals.
                   Assert.Equal((100 * PortfolioAvgReturn(1)).ToString("N2"), form.AvgReturn.Text)
                   ' The combo index is zero-based, so index 1 selects the portfolio that the
                   ' globals hold at index 2.
                   form.PortfolioBox.SelectedIndex = 1
                   Assert.Equal({"USD0.00", "USD150,000.00"}, {form.ShelteredBalance.Text, form.TaxableBalance.Text})
                   Assert.Equal({"Portfolio Total", "100.00%", "5.55%"}, Enumerable.Range(0, 3).Select(Function(c) Cell(grid, 2, c)))
                   Assert.Equal((100 * PortfolioStdDev(2)).ToString("N2"), form.PortfolioDeviation.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub LateRetireeReadsLifestyleAndPensionByAge()
        Ui.Run(Sub()
                   ' An empty list means no MsgBox appeared while the file was read.
                   Assert.Empty(Browse(DataFile("late-retiree.csv")))
                   ' 2025 is age 67: the lifestyle's 0.5 and the pension's ratio 1.0 for that age.
                   Assert.Equal(0.5, IncomeFraction(1, 1))
                   Assert.Equal(1.0, PensionRatios(1, 1))
                   ' The ratio is 1.24 from the fourth year on; the tenth year confirms it holds.
                   Assert.Equal(1.24, PensionRatios(1, 4))
                   Assert.Equal(1.24, PensionRatios(1, 10))
                   Click(Forms.WelcomeForm.ReviewButton)
                   Click(Forms.StochasticInputReviewForm.CashFlowButton)
                   Dim grid = Forms.CashFlowReviewForm.CashFlowGrid
                   ' Row 0 is 2025, and its net of 20,800 is the 40,000 spent minus the 19,200
                   ' taxed pension.
                   Assert.Equal({"67", "0,000", "40,000", "19,200", "20,800"}, Enumerable.Range(1, 5).Select(Function(c) Cell(grid, 0, c)))
               End Sub)
    End Sub

    <Fact>
    Public Sub InvestmentReturnsFollowALaterLargerPortfolio()
        Ui.Run(Sub()
                   Assert.Empty(Browse(DataFile("late-retiree.csv")))
                   ' Brokerage's third investment, read after a portfolio with only two.
                   Assert.Equal(0.01, InvestmentReturns(2, 3, 1))
                   Assert.Equal(0.1, InvestmentReturns(2, 3, 10))
                   Assert.Equal(0.03, InvestmentReturns(1, 2, 10))
               End Sub)
    End Sub
End Class

Imports System.IO

Public Class CalculateTests
    ''' <summary>
    ''' Reads row r from column first to the last column as strings. Columns 0 and 1 hold return and
    ''' deviation, so first = 2 gives just the fund percentages.
    ''' </summary>
    Private Shared Function Row(grid As DataGridView, r As Integer, Optional first As Integer = 0) As List(Of String)
        Return Enumerable.Range(first, grid.ColumnCount - first).Select(Function(c) CStr(grid.Rows(r).Cells(c).Value)).ToList()
    End Function

    ''' <summary>
    ''' Loads mixture.csv through Browse, then clicks Calculate; the output form then shows pass 1.
    ''' </summary>
    Private Shared Function CalculateMixture() As OutputForm
        Browse(DataFile("mixture.csv"))
        Click(Forms.WelcomeForm.CalculateButton)
        Return Forms.OutputForm
    End Function

    <Fact>
    Public Sub MixtureSearchRunsFinerPassesToClose()
        Ui.Run(Sub()
                   Dim output = CalculateMixture()
                   For Each pass In {1, 2, 3}
                       Assert.True(output.Visible)
                       Assert.Equal("Pass " & pass & " of 3", output.PassLabel.Text)
                       ' The stepsize halves or so each pass: pass 2 indexes element 1 of {20, 10,
                       ' 5}, giving "Stepsize of 10%".
                       Assert.Equal("Fund Mix Performance and Ratios (%) for Stepsize of " & {20, 10, 5}(pass - 1) & "%:", output.MixLabel.Text)
                       Assert.Equal(If(pass = 3, "Close", "Next"), output.CloseThisForm.Text)
                       Dim grid = output.ResultsGrid
                       ' One row per frontier point, and a hidden spare row.
                       Assert.Equal(NumResultsPtrs + 1, grid.RowCount)
                       Assert.InRange(NumResultsPtrs, 3, 500)
                       For r = 0 To NumResultsPtrs - 1
                           ' A mix must be whole: the fund percentages from column 2 onward add up
                           ' to exactly 100 on every frontier row.
                           Assert.Equal(100, Row(grid, r, 2).Sum(Function(v) CInt(v)))
                           ' ResultsGridPtrs is 1-based while grid rows start at 0, so row r shows
                           ' pointer r + 1, with its return rounded to 2 places.
                           Assert.Equal(Math.Round(ReturnArray(ResultsGridPtrs(r + 1)), 2), CDbl(grid.Rows(r).Cells(0).Value))
                           ' Each kept point earns more than the one before it, and with more deviation.
                           If r > 0 Then Assert.True(StdDevArray(ResultsGridPtrs(r + 1)) > StdDevArray(ResultsGridPtrs(r)))
                       Next
                       Assert.Equal({"STK", "US Stock Index"}, Row(output.KeyGrid, 0))
                       Assert.Equal({"CASH", "Money Market"}, Row(output.KeyGrid, 3))
                       Click(output.CloseThisForm)
                   Next
                   Assert.False(output.Visible)
                   Assert.Contains("Calculations complete for a stepsize of 5. Displaying results.", Forms.WelcomeForm.DisplayBox.Text)
               End Sub)
    End Sub

    <Fact>
    Public Sub PortfoliosAndChartShowTheRecommendedMixes()
        Ui.Run(Sub()
                   Dim output = CalculateMixture()
                   Click(output.PortfoliosButton)
                   Dim portfolios = Forms.PortfoliosForm.ResultsGrid
                   Assert.Equal(2, portfolios.RowCount)
                   For p = 1 To 2
                       ' The recommended mix is the frontier row midway between the return and deviation matches.
                       Dim recommended = PortfolioIndex(p, 2)
                       ' The midpoint rounds up: a return match of 4 and a deviation match of 7
                       ' give Ceiling(11 / 2) = 6.
                       Assert.Equal(CInt(Math.Ceiling((PortfolioIndex(p, 1) + PortfolioIndex(p, 3)) / 2)), recommended)
                       ' A portfolio row is its name followed by every cell of the recommended
                       ' frontier row; the index is 1-based, hence the - 1.
                       Dim expected = {PortfolioName(p)}.Concat(Row(output.ResultsGrid, recommended - 1)).ToList()
                       Assert.Equal(expected, Row(portfolios, p - 1))
                       ' The return match is the frontier point nearest the portfolio's target return.
                       Dim nearest = Enumerable.Range(1, NumResultsPtrs).OrderBy(Function(i) Math.Abs(ReturnArray(ResultsGridPtrs(i)) - PortfolioTargetReturn(p))).First()
                       Assert.Equal(nearest, PortfolioIndex(p, 1))
                   Next
                   Click(output.ChartButton)
                   Dim chart = Forms.ChartForm.Chart1
                   Assert.True(Forms.ChartForm.Visible)
                   Assert.Equal(NumResultsPtrs, chart.Series("Deviation").Points.Count)
                   Dim funds = Enumerable.Range(2, output.ResultsGrid.ColumnCount - 2).Select(Function(c) output.ResultsGrid.Columns(c).Name)
                   ' The series come in a fixed order: Deviation, then one per fund column in grid
                   ' order, then one per portfolio.
                   Assert.Equal({"Deviation"}.Concat(funds).Concat({"CAU", "GRO"}), chart.Series.Select(Function(s) s.Name))
                   Assert.Equal(NumResultsPtrs, chart.Series(funds.First()).Points.Count)
                   ' Both GRO points share the X value PortfolioFoundReturn(2, 2), so that series
                   ' is a vertical line at that return.
                   Assert.Equal({PortfolioFoundReturn(2, 2), PortfolioFoundReturn(2, 2)}, chart.Series("GRO").Points.Select(Function(pt) pt.XValue))
                   Assert.Equal("Growth Portfolio", chart.Series("GRO").LegendText)
               End Sub)
    End Sub

    <Fact>
    Public Sub SaveMixtureResultsWritesAndAsksBeforeOverwriting()
        Dim folder = Path.Combine(Path.GetTempPath(), "ia-mixture")
        Directory.CreateDirectory(folder)
        Dim file = Path.Combine(folder, "mixture-results.csv")
        ' File.Delete does not throw for a missing file, but it does for a missing folder, so the
        ' folder is created first.
        IO.File.Delete(file)
        Ui.Run(Sub()
                   Dim output = CalculateMixture()
                   OutPath = folder
                   ' An empty result means the save put up no message box.
                   Assert.Empty(Click(output.SaveButton))
                   Assert.Equal("Done", output.DoneLabel.Text)
                   Dim lines = IO.File.ReadAllLines(file)
                   Assert.Equal({"Example Mixture", "Number of years of data: 10", "Starting in 2010", "", "Symbol,Fund Name"}, lines.Take(5))
                   Dim used = Enumerable.Range(2, output.ResultsGrid.ColumnCount - 2).Select(Function(c) output.ResultsGrid.Columns(c).Name).ToList()
                   Dim header = Array.IndexOf(lines, "Average Annual Return (%),Standard Deviation (%)," & String.Join(",", used))
                   ' The header follows the five heading lines, one key line per fund used, and
                   ' one more line; with 4 funds it sits at index 10.
                   Assert.Equal(5 + used.Count + 1, header)
                   ' Every line after the header is a frontier row, one per pointer.
                   Assert.Equal(NumResultsPtrs, lines.Length - header - 1)
                   ' Frontier row k sits at header + k, since row 1 comes right after the header;
                   ' the recommended row also carries the Rec Portfolio tag.
                   Dim recommended = lines(header + PortfolioIndex(1, 2))
                   Assert.StartsWith(String.Join(",", Row(output.ResultsGrid, PortfolioIndex(1, 2) - 1)), recommended)
                   Assert.Contains(",CAU Rec Portfolio", recommended)
                   Assert.Contains(",GRO Target Rtn", lines(header + PortfolioIndex(2, 1)))

                   IO.File.WriteAllText(file, "kept")
                   ' Cancel skips the write, so the "kept" text must survive.
                   Assert.Equal({"The output file mixture-results.csv already exists. If you want to overwrite, hit Ok. If you hit Cancel, the program will skip this output file."}, Click(output.SaveButton, "Cancel"))
                   Assert.Equal("kept", IO.File.ReadAllText(file))
                   ' OK overwrites, and the file must match the first write line for line.
                   Click(output.SaveButton, "OK")
                   Assert.Equal(lines, IO.File.ReadAllLines(file))

                   IO.File.Delete(file)
                   OutFile = ""
                   ' With only the file name empty, the file-name message comes; emptying the
                   ' folder as well then gives the folder message instead.
                   Assert.Equal({"No output file name was specified. File not written. Please check your data input file. Close form to return to Welcome screen."}, Click(output.SaveButton, "OK"))
                   OutPath = ""
                   Assert.Equal({"No output folder was specified. File not written. Please check your data input file. Close form to return to Welcome screen."}, Click(output.SaveButton, "OK"))
                   Assert.False(IO.File.Exists(file))
               End Sub)
    End Sub

    <Fact>
    Public Sub DropOffersNameUnusedFundsAndDropOnYes()
        Ui.Run(Sub()
                   CalculateMixture()
                   ' INTL is on none of pass 1's frontier rows; the offers come while the run is refused.
                   GoAheadwithRun = False
                   Assert.Equal({"The following fund has never been used in any successful mixture so far: INTL. Would you consider dropping it from consideration to shorten runtime? (y/n)"},
                                Answer(AddressOf Forms.WelcomeForm.DropNeverUsed, "No"))
                   ' Answering No leaves all four funds.
                   Assert.Equal(4, NumFunds)
                   Assert.False(GoAheadwithRun)
                   Assert.Equal({"The following fund was not part of any mixture that reached the target return of the Cautious portfolio and was never included at more than 0% in any mix: INTL. Would you consider dropping it from consideration to shorten runtime? (y/n)"},
                                Answer(AddressOf Forms.WelcomeForm.DropLowReturn, "Yes"))
                   ' The last fund takes the dropped one's place.
                   Assert.Equal({"STK", "CASH", "BND"}, FundTicker.Skip(1).Take(NumFunds))
                   ' INTL's slot 2 now holds what slot 4 held, CASH's returns.
                   Assert.Equal(FundReturns(4, 10), FundReturns(2, 10))
                   Assert.True(GoAheadwithRun)
               End Sub)
    End Sub

    <Theory>
    <InlineData("DropNeverUsed")>
    <InlineData("DropUnusedLastTime")>
    <InlineData("DropLowReturn")>
    Public Sub DropOffersDropSeveralFundsIncludingTheLast(drop As String)
        ' A fifth fund, the stock index less 10% a year, is on no frontier row, like INTL.
        Dim file = Path.Combine(Path.GetTempPath(), "five-funds.csv")
        ' The count goes from 4 to 5 and a fifth FUND row is appended with no line break before
        ' it, so this relies on mixture.csv ending with a line break.
        IO.File.WriteAllText(file, IO.File.ReadAllText(DataFile("mixture.csv")).Replace("NUMFUNDS,4", "NUMFUNDS,5") &
                             "FUND,JUNK,Stock Index less 10%,100,0.07,-0.09,0.06,0.23,0.03,-0.10,0.03,0.11,-0.15,0.21")
        Ui.Run(Sub()
                   Browse(file)
                   Click(Forms.WelcomeForm.CalculateButton)
                   GoAheadwithRun = False
                   ' CallByName runs whichever drop method the theory names; Assert.Single needs
                   ' exactly one prompt, listing both funds.
                   Assert.Contains(": INTL, JUNK. Would you consider dropping them", Assert.Single(Answer(Sub() CallByName(Forms.WelcomeForm, drop, CallType.Method), "Yes")))
                   ' Both go, and CASH, the last fund kept, takes INTL's place.
                   Assert.Equal({"STK", "CASH", "BND"}, FundTicker.Skip(1).Take(NumFunds))
                   ' Slot 2 now holds CASH, so its year-10 return is the one mixture.csv gives
                   ' CASH.
                   Assert.Equal(0.021, FundReturns(2, 10))
                   ' Should the recount still be refused, no fund kept is offered as unused.
                   Assert.Empty(Answer(AddressOf Forms.WelcomeForm.DropUnusedLastTime))
               End Sub)
    End Sub

    <Fact>
    Public Sub StochasticSavingGivesChanceByRetirementAge()
        Ui.Run(Sub()
                   Browse(DataFile("saving.csv"))
                   Click(Forms.WelcomeForm.CalculateButton)
                   Dim form = Forms.StochasticOutputForm
                   Assert.True(form.Visible)
                   Assert.Equal("Probability of Outliving Your Money (by age 90)", form.Label2.Text)
                   ' saving.csv gives retirement ages 62 to 66, five rows, and a chance that
                   ' settles at 0 once reached.
                   CheckProbabilities(form, "Retirement Age", 62, 66, 0)
               End Sub)
    End Sub

    <Fact>
    Public Sub StochasticRetiredGivesChanceByEndAge()
        Ui.Run(Sub()
                   Browse(DataFile("retired.csv"))
                   Click(Forms.WelcomeForm.CalculateButton)
                   Dim form = Forms.StochasticOutputForm
                   Assert.Equal("Probability of Outliving Your Money Versus Age", form.Label2.Text)
                   CheckProbabilities(form, "End Age", 85, 95, 1)
               End Sub)
    End Sub

    <Fact>
    Public Sub LaterRetirementKeepsContributingBesideAnEmptyPortfolio()
        Ui.Run(Sub()
                   Browse(DataFile("later-retirement.csv"))
                   Click(Forms.WelcomeForm.CalculateButton)
                   ' Retiring at 61 runs out, whatever the empty portfolio holds; retiring at 62 also
                   ' gets age 61's contribution and lasts.
                   Assert.Equal({"100.0%", "0.0%"}, {0, 1}.Select(Function(r) CStr(Forms.StochasticOutputForm.ResultsGrid.Rows(r).Cells(2).Value)))
               End Sub)
    End Sub

    ''' <summary>A row per age, a column and a chart line per lifestyle; once a lifestyle's chance reaches the settled value, later ages keep it.</summary>
    Private Shared Sub CheckProbabilities(form As StochasticOutputForm, ageColumn As String, firstAge As Integer, lastAge As Integer, settled As Double)
        Dim grid = form.ResultsGrid
        Assert.Equal({"Year", ageColumn, "Modest", "Comfortable"}, Enumerable.Range(0, 4).Select(Function(c) grid.Columns(c).Name))
        ' For example, ages 62 to 66 give 66 - 62 + 1 = 5 rows.
        Assert.Equal(lastAge - firstAge + 1, grid.RowCount)
        For i = 1 To 2
            Dim points = form.StochasticChart.Series(LifestyleNames(i)).Points
            Assert.Equal(grid.RowCount, points.Count)
            Dim reached = False
            For r = 0 To grid.RowCount - 1
                ' ProbabilitiesTable is 1-based by row, with one column per lifestyle: 1 Modest, 2
                ' Comfortable.
                Dim p = ProbabilitiesTable(r + 1, i)
                Assert.InRange(p, 0, 1)
                If reached Then Assert.Equal(settled, p)
                ' Once a row equals the settled value, reached stays True, so every later row must
                ' equal it too.
                reached = reached Or p = settled
                ' The year is BirthYear plus the age, and the chance shows as a percentage with
                ' one decimal: p = 0.1234 shows as "12.3%".
                Assert.Equal({CStr(BirthYear + firstAge + r), CStr(firstAge + r), (100 * p).ToString("N1") & "%"}, {CStr(grid.Rows(r).Cells(0).Value), CStr(grid.Rows(r).Cells(1).Value), CStr(grid.Rows(r).Cells(1 + i).Value)})
                ' Each chart point is (age, percentage), matching its grid row.
                Assert.Equal({firstAge + r, 100 * p}, {points(r).XValue, points(r).YValues(0)})
            Next
        Next
        ' Spending more is never safer.
        Assert.True(Enumerable.Range(1, grid.RowCount).Sum(Function(r) ProbabilitiesTable(r, 2)) >= Enumerable.Range(1, grid.RowCount).Sum(Function(r) ProbabilitiesTable(r, 1)))
    End Sub

    <Fact>
    Public Sub SaveStochasticResultsWritesTheTable()
        Dim file = Path.Combine(Path.GetTempPath(), "saving-results.csv")
        IO.File.Delete(file)
        Ui.Run(Sub()
                   Browse(DataFile("saving.csv"))
                   ' OutPath must be set before Calculate for the save to land in the temp folder.
                   OutPath = Path.GetTempPath()
                   Click(Forms.WelcomeForm.CalculateButton)
                   Assert.Empty(Click(Forms.StochasticOutputForm.SaveButton))
                   Dim expected = {"Example Saving", "Probability of Outliving Your Money (by age 90)", "Year,Retirement Age,Modest,Comfortable"}.Concat(
                       Enumerable.Range(1, 5).Select(Function(r) (1964 + 62 + r) & "," & (61 + r) & "," & ProbabilitiesTable(r, 1) & "," & ProbabilitiesTable(r, 2)))
                   Assert.Equal(expected, IO.File.ReadAllLines(file))
                   Assert.EndsWith("Wrote results to file saving-results.csv.", Forms.WelcomeForm.DisplayBox.Text)
               End Sub)
    End Sub
End Class

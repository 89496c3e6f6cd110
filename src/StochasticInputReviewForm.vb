Public Class StochasticInputReviewForm
    Private Sub BackButton_Click(sender As Object, e As EventArgs) Handles BackButton.Click
        Me.Close()
    End Sub

    Private Sub ReturnsTableButton_Click(sender As Object, e As EventArgs) Handles ReturnsTableButton.Click
        'load combo box on results form with portfolios.  Selecting from this combobox will update results
        StochasticPortfolioResultsForm.PortfolioBox.Items.Clear()
        For i As Integer = 1 To NumPortfolios
            StochasticPortfolioResultsForm.PortfolioBox.Items.Add(PortfolioName(i))
        Next
        ' At least one portfolio must be loaded, or setting index 0 throws.
        StochasticPortfolioResultsForm.PortfolioBox.SelectedIndex = 0

        'initiate the demonstration tab with defaults
        Dim k As Integer
        ' The first portfolio is shown by default, matching SelectedIndex 0 in the portfolio combo
        ' box.
        k = 1
        Dim columnWidth As Integer = 50
        Dim rowHeight As Integer = 20
        ' Width allows 200 for the name column plus 50 for the mixture column and each return
        ' year. For example, 10 years gives 200 + 50 × 11 = 750, capped at 80% of MaxFormWidth.
        Dim mywidth As Integer = Math.Min(200 + columnWidth * (NumReturnYears(k) + 1), 0.8 * MaxFormWidth)
        ' The +2 covers the header row and the Portfolio Total row. For example, 5 investments
        ' give 20 + 20 × 7 = 160.
        Dim myheight As Integer = 20 + rowHeight * (PortfolioNumInvestments(k) + 2)
        StochasticPortfolioResultsForm.Size = New Size(mywidth + 200, Math.Min(MaxFormHeight, myheight + 300))
        StochasticPortfolioResultsForm.ExemptBalance.Text = CurrencySymbol(PortfolioCurrencies(k)) + PortfolioStartValExempt(k).ToString("N2")
        StochasticPortfolioResultsForm.ShelteredBalance.Text = CurrencySymbol(PortfolioCurrencies(k)) + PortfolioStartValShelter(k).ToString("N2")
        StochasticPortfolioResultsForm.TaxableBalance.Text = CurrencySymbol(PortfolioCurrencies(k)) + PortfolioStartValTaxable(k).ToString("N2")
        Dim w As Double
        With StochasticPortfolioResultsForm.ReturnsDataGrid
            ' The columns are the investment name, the mixture, then one column per return year.
            .ColumnCount = NumReturnYears(k) + 2
            ' There is one row per investment plus a final Portfolio Total row, which is why the
            ' data rows use index i - 1.
            .RowCount = PortfolioNumInvestments(k) + 1
            .Size = New Size(mywidth, myheight)

            'set column 0 as the Investment category. Column width presumably is that for the longest category name
            .Columns(0).Width = 200
            .Rows(0).Height = rowHeight
            .Columns(0).Name = "Investment"
            'set annual return columns with name indicating year of the return
            .Columns(1).Width = columnWidth
            .Columns(1).Name = "Mixture"
            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            For i As Integer = 1 To NumReturnYears(k)
                .Columns(i + 1).Width = columnWidth
                ' Column i + 1 is named for calendar year FirstReturnYear + i - 1.
                .Columns(i + 1).Name = FirstReturnYear(k) + i - 1
                .Columns(i + 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Next
            Dim j As Integer
            For i As Integer = 1 To PortfolioNumInvestments(k)
                .Rows(i - 1).Height = rowHeight
                .Rows(i - 1).Cells(0).Value = InvestmentName(k, i)
                ' The mix is stored as a fraction, so 0.25 displays as "25.00%".
                w = 100.0# * InvestmentMixPercent(k, i)
                .Rows(i - 1).Cells(1).Value = w.ToString("N2") + "%"
                For j = 1 To NumReturnYears(k)
                    w = 100.0# * InvestmentReturns(k, i, j)
                    .Rows(i - 1).Cells(j + 1).Value = w.ToString("N2") + "%"
                Next
            Next
            'add a total row for the whole portfolio
            .Rows(PortfolioNumInvestments(k)).Height = rowHeight
            .Rows(PortfolioNumInvestments(k)).Cells(0).Value = "Portfolio Total"
            ' The total row's mixture is always shown as 100% and is not summed from the
            ' investment rows.
            w = 100.0#
            .Rows(PortfolioNumInvestments(k)).Cells(1).Value = w.ToString("N2") + "%"
            For j = 1 To NumReturnYears(k)
                w = 100.0# * PortfolioYrlyReturns(k, j)
                .Rows(PortfolioNumInvestments(k)).Cells(j + 1).Value = w.ToString("N2") + "%"
            Next
        End With
        w = 100.0# * PortfolioAvgReturn(k)
        StochasticPortfolioResultsForm.AvgReturn.Text = w.ToString("N2")
        w = 100.0# * PortfolioStdDev(k)
        StochasticPortfolioResultsForm.PortfolioDeviation.Text = w.ToString("N2")
        StochasticReturnsInitiated = True

        StochasticPortfolioResultsForm.Show()

    End Sub

    Private Sub CashFlowButton_Click(sender As Object, e As EventArgs) Handles CashFlowButton.Click
        Dim k, m, j, pensYear, calendarYear As Integer
        Dim contributions, retirementExpenses, retirementSavingsNeeded As Double
        Dim retirementConversion(GlobalVariables.NumCurrencies), yearInflationAdj, Amt As Double

        'load combo box on CashFlow Form with Lifestyle Names.
        CashFlowReviewForm.LifestyleChoice.Items.Clear()
        For i As Integer = 1 To NumLifestyles
            CashFlowReviewForm.LifestyleChoice.Items.Add(LifestyleNames(i))
        Next
        ' At least one lifestyle must be loaded, or setting index 0 throws.
        CashFlowReviewForm.LifestyleChoice.SelectedIndex = 0

        'load combo box on CashFlow Form with retirement Ages.
        CashFlowReviewForm.RetirementAge.Items.Clear()
        For i As Integer = YoungRetireAge To OldRetireAge
            CashFlowReviewForm.RetirementAge.Items.Add(i)
        Next
        ' YoungRetireAge must not exceed OldRetireAge, or the list is empty and setting index 0
        ' throws.
        CashFlowReviewForm.RetirementAge.SelectedIndex = 0

        'initiate the demonstration cash flow tab with defaults
        Dim columnWidth As Integer = 50
        Dim rowHeight As Integer = 20
        Dim mywidth As Integer = 200 + 50 + columnWidth * (NumPensions + 1)
        ' Height is capped at 75% of MaxFormHeight. For example, 30 years give 20 + 20 × 31 = 640
        ' before the cap.
        Dim myheight As Integer = Math.Min(0.75 * MaxFormHeight, 20 + rowHeight * (NumYears + 1))
        With CashFlowReviewForm.CashFlowGrid
            ' The columns are year, age, contributions, expenses, one per pension, and the amount
            ' needed from savings, giving NumPensions + 5.
            .ColumnCount = NumPensions + 5
            .RowCount = NumYears

            .Size = New Size(mywidth, myheight)

            'column 0 displays age entering the year, name indicates year of the return
            .Columns(0).Width = 40
            .Rows(0).Height = rowHeight
            .Columns(0).Name = "Year"
            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            'other columns give individual column width
            .Columns(1).Width = 30
            .Columns(1).Name = "Age"
            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight


            .Columns(2).Width = 70
            .Columns(2).Name = "Contributions ($)"
            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns(3).Width = 70
            .Columns(3).Name = "Retirement Expenses ($)"
            .Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            For j = 1 To NumPensions
                .Columns(3 + j).Width = columnWidth
                .Columns(3 + j).Name = PensionTicker(j) + " ($)"
                .Columns(3 + j).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Next

            .Columns(4 + NumPensions).Width = 70
            .Columns(4 + NumPensions).Name = "Needed from Savings ($)"
            .Columns(4 + NumPensions).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            For k = 1 To NumYears
                .Rows(k - 1).Height = rowHeight
                .Rows(k - 1).Cells(0).Value = StartYear + k - 1

                '--contributions are net of savings and pay taxes, etc.
                calendarYear = StartYear + k - 1
                ' m is the age reached during this calendar year.
                m = calendarYear - BirthYear
                .Rows(k - 1).Cells(1).Value = m
                contributions = 0.0#
                For j = 1 To NumCurrencies
                    ' The rate is compounded by the expected change over k years. For example, a
                    ' rate of 1.0 with a 0.02 change at k = 2 gives 1 / 1.0404 ≈ 0.961.
                    retirementConversion(j) = ConversionRate(j) / (1.0# + ExpectedRateChange(j)) ^ k
                Next
                For j = 1 To NumPortfolios
                    ' Contributions stop once the earliest retirement age is reached. Each
                    ' portfolio's are converted at the rate of its own currency.
                    If m < YoungRetireAge Then contributions = contributions + (PortfolioExContribution(j) + PortfolioShContribution(j) + PortfolioTaxContribution(j)) * _
                            PortfolioContrRatio(j, k) / retirementConversion(PortfolioCurrencies(j))
                Next
                .Rows(k - 1).Cells(2).Value = Format(contributions, "0,000")

                'determine the retirement cash flow for each age of retirement person is alive
                retirementExpenses = 0.0#
                ' Expenses use lifestyle 1, matching the default selection, and begin at the
                ' earliest retirement age.
                If Not m < YoungRetireAge Then
                    retirementExpenses = GrossIncome * IncomeFraction(1, k)
                End If
                .Rows(k - 1).Cells(3).Value = Format(retirementExpenses, "0,000")

                'subtract the pension income from other sources
                retirementSavingsNeeded = retirementExpenses
                ' This factor is 1 in the first year. For example, 2% at k = 3 gives 1.0404.
                yearInflationAdj = (1.0# + InflationRate) ^ (k - 1)
                For j = 1 To NumPensions
                    Amt = 0
                    If Not m < PensionStartAge(j) Then
                        ' The pension start age is turned into a 1-based year index, floored at 1
                        ' when the pension began before StartYear. For example, StartYear at age
                        ' 60 and a start age of 65 give index 6.
                        pensYear = PensionStartAge(j) + BirthYear - StartYear + 1
                        If pensYear < 1 Then pensYear = 1
                        Amt = PensionFullAmount(j) * PensionRatios(j, pensYear) / retirementConversion(PensionCurrency(j))
                    End If
                    '--if not indexed, reduce the amount to a real value (current currency basis in first year rather than inflated)
                    If Not PensionIndexed(j) Then Amt = Amt / yearInflationAdj
                    '--take the after-tax amount if income is taxable
                    If PensionTaxable(j) Then Amt = Amt * (1.0# - GlobalVariables.RetiredTaxRate)
                    .Rows(k - 1).Cells(3 + j).Value = Format(Amt, "0,000")
                    'calculate cash needed from other savings
                    retirementSavingsNeeded = Math.Max(0, retirementSavingsNeeded - Amt)
                Next
                ' The remaining need is floored at zero after each pension, so it is never
                ' negative.
                .Rows(k - 1).Cells(4 + NumPensions).Value = Format(retirementSavingsNeeded, "0,000")
            Next
        End With
        CashFlowInitiated = True

        CashFlowReviewForm.Show()
    End Sub

End Class

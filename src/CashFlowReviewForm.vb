''' <summary>
''' Recomputes a year-by-year retirement cash-flow grid whenever the lifestyle or retirement-age
''' choice changes, and also hides or prints the form. Both recalculation handlers do nothing until
''' the shared CashFlowInitiated flag is set. They use a fixed column layout: column 2 holds
''' contributions, column 3 expenses, columns 4 to 3+NumPensions one pension each, and the next
''' column the net cash still needed. The lifestyle handler reads pension amounts back from the
''' grid, so it depends on the retirement-age handler having written them.
''' </summary>
Public Class CashFlowReviewForm
    Private Sub CloseThisForm_Click(sender As Object, e As EventArgs) Handles CloseThisForm.Click

        ' Hide keeps the form instance and its grid values for later display, unlike Close.
        Me.Hide()

    End Sub

    Private Sub PrintButton_Click(sender As Object, e As EventArgs) Handles PrintButton.Click

        ' Landscape is set before Print so the printed page uses that orientation.
        PrintForm1.PrinterSettings.DefaultPageSettings.Landscape = True
        PrintForm1.Print()

    End Sub

    Private Sub LifeStyleChoice_Change(sender As Object, e As EventArgs) Handles LifestyleChoice.SelectedIndexChanged

        ' Ignore change while form is being constructed
        If Not CashFlowInitiated Then
            Exit Sub
        End If

        ' SelectedIndex is zero-based, so adding 1 makes the first item lifestyle 1, matching the
        ' 1-based IncomeFraction index.
        Dim Lifestyle As Integer : Lifestyle = LifestyleChoice.SelectedIndex + 1
        Dim Age As Integer
        ' The retirement age is an offset from YoungRetireAge; for example, 55 plus index 10 gives
        ' 65.
        Dim RetireAge As Integer : RetireAge = YoungRetireAge + RetirementAge.SelectedIndex
        Dim RetirementExpenses As Double, TotalCash As Double
        Dim PensionAmount As Double
        With CashFlowGrid
            ' Grid row i-1 is year i, with age StartYear - BirthYear + i - 1; for example, if
            ' start is 60 years after birth, i=1 gives 60.
            For i As Integer = 1 To NumYears
                ' Set RetirementExpenses for this year.  Assume 0 before retirement year.
                Age = StartYear + i - 1 - BirthYear
                RetirementExpenses = 0
                If Age >= RetireAge Then
                    RetirementExpenses = GlobalVariables.GrossIncome * IncomeFraction(Lifestyle, i)
                End If
                .Rows(i - 1).Cells(3).Value = Format(RetirementExpenses, "0,000")
                TotalCash = RetirementExpenses
                ' Subtract pensions from TotalCash
                For p As Integer = 1 To NumPensions
                    ' Pension amounts are taken from the grid as last written by
                    ' RetirementAgeChoice_Change, not recomputed here.
                    PensionAmount = .Rows(i - 1).Cells(3 + p).Value
                    ' Clamping at zero means pensions larger than expenses never make the net
                    ' negative; for example, 30,000 minus 20,000 then minus 15,000 gives 10,000
                    ' then 0.
                    TotalCash = Math.Max(0, TotalCash - PensionAmount)
                Next p
                .Rows(i - 1).Cells(4 + NumPensions).Value = Format(TotalCash, "0,000")
            Next i
        End With
    End Sub

    Private Sub RetirementAgeChoice_Change(sender As Object, e As EventArgs) Handles RetirementAge.SelectedIndexChanged

        ' VB sizes this to NumCurrencies+1; index 0 stays unused because currencies are numbered
        ' from 1.
        Dim ConversionRetirement(NumCurrencies) As Double

        ' Ignore change while form is being constructed
        If Not CashFlowInitiated Then
            Exit Sub
        End If

        Dim Lifestyle As Integer : Lifestyle = LifestyleChoice.SelectedIndex + 1
        Dim Age As Integer
        Dim ContributionSum As Double = 0D
        Dim RetireAge As Integer : RetireAge = YoungRetireAge + RetirementAge.SelectedIndex
        Dim RetirementExpenses As Double, TotalCash As Double
        Dim PensionAmount As Double, IndexFactor As Double
        Dim PIndex As Integer
        With CashFlowGrid
            For i As Integer = 1 To NumYears
                Age = StartYear + i - 1 - BirthYear
                ' Add contributions
                ContributionSum = 0
                For j As Integer = 1 To NumCurrencies
                    ' Each rate is discounted by its expected change compounded over i years; for
                    ' example, rate 1, change 0.02 and i=2 give about 0.961.
                    ConversionRetirement(j) = ConversionRate(j) / (1 + ExpectedRateChange(j)) ^ i
                Next j
                For j As Integer = 1 To NumPortfolios
                    ' Contributions count only before retirement, and each portfolio's total is
                    ' scaled by that year's ratio and converted through its currency.
                    If Age < RetireAge Then ContributionSum = ContributionSum + (PortfolioExContribution(j) + PortfolioShContribution(j) + PortfolioTaxContribution(j)) * PortfolioContrRatio(j, i) / ConversionRetirement(PortfolioCurrencies(j))
                Next j
                .Rows(i - 1).Cells(2).Value = Format(ContributionSum, "0,000")

                ' Set RetirementExpenses for this year.  Assume 0 before retirement year.
                RetirementExpenses = 0
                If Age >= RetireAge Then
                    RetirementExpenses = GlobalVariables.GrossIncome * IncomeFraction(Lifestyle, i)
                End If
                .Rows(i - 1).Cells(3).Value = Format(RetirementExpenses, "0,000")
                TotalCash = RetirementExpenses
                ' Account for pensions.  Assume that the deferred, non-indexed pensions are
                ' converted into immediately starting, indexed annuities.
                IndexFactor = (1 + InflationRate) ^ (i - 1)
                For p As Integer = 1 To NumPensions
                    ' Set PensionAmount for this year.  Assume 0 before pension payments start.
                    PensionAmount = 0
                    If Age >= PensionStartAge(p) Then
                        ' PIndex is the row of the pension's start year, so that year's ratio is
                        ' used in every later year; for example, start age 65 with start 60 years
                        ' after birth gives 6.
                        PIndex = PensionStartAge(p) + BirthYear - StartYear + 1
                        PensionAmount = PensionFullAmount(p) * PensionRatios(p, PIndex) / ConversionRetirement(PensionCurrency(p))
                    End If
                    ' Non-indexed pensions lose real value as IndexFactor grows, while indexed
                    ' ones stay level.
                    If Not PensionIndexed(p) Then PensionAmount = PensionAmount / IndexFactor
                    If PensionTaxable(p) Then PensionAmount = PensionAmount * (1 - RetiredTaxRate)
                    ' The value is stored in the grid so the lifestyle handler can reuse it
                    ' without recalculating.
                    .Rows(i - 1).Cells(3 + p).Value = Format(PensionAmount, "0,000")
                    ' Subtract pensions from TotalCash
                    TotalCash = Math.Max(0, TotalCash - PensionAmount)
                Next p
                .Rows(i - 1).Cells(4 + NumPensions).Value = Format(TotalCash, "0,000")
            Next i
        End With
    End Sub
End Class

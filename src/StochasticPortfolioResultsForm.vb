''' <summary>
''' Shows one portfolio's simulated yearly returns in a grid, along with its starting balances,
''' average return and deviation. Closing is direct, and printing switches to landscape first. The
''' main work happens when the portfolio selection changes. The handler reads module-level arrays
''' indexed by portfolio number, sizes the form and grid from the counts of years and investments,
''' and fills one row per investment plus a totals row. Nothing happens until
''' StochasticReturnsInitiated is set, so the arrays must be filled before a selection is made.
''' </summary>
Public Class StochasticPortfolioResultsForm
    Private Sub CloseThisForm_Click(sender As Object, e As EventArgs) Handles CloseThisForm.Click
        Me.Close()
    End Sub
    Private Sub PrintButton_Click(sender As Object, e As EventArgs) Handles PrintButton.Click
        ' Landscape is set on the printer settings before Print so that this print uses it.
        PrintForm1.PrinterSettings.DefaultPageSettings.Landscape = True
        PrintForm1.Print()
    End Sub

    Private Sub PortfolioBox_Change(sender As Object, e As EventArgs) Handles PortfolioBox.SelectedIndexChanged
        If StochasticReturnsInitiated Then
            Dim iPortfolio, k, l As Integer
            Dim x As Double
            Dim ColWidth, RowHeight, FormWidth, FormHeight As Integer
            ' The arrays are 1-based while SelectedIndex is 0-based, and with no selection this
            ' gives 0.
            iPortfolio = PortfolioBox.SelectedIndex + 1
            ColWidth = 50     ' pixels
            RowHeight = 20
            ' The name column takes 200 pixels plus 50 for each year and the mixture column,
            ' capped below MaxFormWidth; 10 years gives 200 + 50*11 = 750.
            FormWidth = Math.Min((200 + ColWidth * (NumReturnYears(iPortfolio) + 1)), (MaxFormWidth - 100))
            ' Leaves room for the header and totals rows, so 5 investments gives 20 + 20*7 = 160.
            FormHeight = 20 + RowHeight * (PortfolioNumInvestments(iPortfolio) + 2)
            Me.Size = New Size(FormWidth + 200, System.Math.Min(MaxFormHeight, FormHeight + 300))
            ExemptBalance.Text = CurrencySymbol(PortfolioCurrencies(iPortfolio)) + PortfolioStartValExempt(iPortfolio).ToString("N2")
            ShelteredBalance.Text = CurrencySymbol(PortfolioCurrencies(iPortfolio)) + PortfolioStartValShelter(iPortfolio).ToString("N2")
            TaxableBalance.Text = CurrencySymbol(PortfolioCurrencies(iPortfolio)) + PortfolioStartValTaxable(iPortfolio).ToString("N2")
            With ReturnsDataGrid
                ' Column 0 holds the name, column 1 the mixture, and column k+1 holds year k.
                .ColumnCount = NumReturnYears(iPortfolio) + 2
                ' The extra row, at index PortfolioNumInvestments, holds the portfolio total.
                .RowCount = PortfolioNumInvestments(iPortfolio) + 1
                .Size = New Size(FormWidth, FormHeight)
                .Columns(0).Width = 200
                .Rows(0).Height = RowHeight
                .Columns(0).Name = "Investment"
                .Columns(1).Width = ColWidth
                .Columns(1).Name = "Mixture"
                .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                For k = 1 To NumReturnYears(iPortfolio)
                    .Columns(k + 1).Width = ColWidth
                    ' Headers count up from FirstReturnYear, with k = 1 naming that year itself.
                    .Columns(k + 1).Name = CStr(FirstReturnYear(iPortfolio) + k - 1)
                    .Columns(k + 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                Next
                For l = 1 To PortfolioNumInvestments(iPortfolio)
                    .Rows(l - 1).Height = RowHeight
                    .Rows(l - 1).Cells(0).Value = InvestmentName(iPortfolio, l)
                    ' Values are stored as fractions, so 0.125 shows as "12.50%".
                    x = 100 * InvestmentMixPercent(iPortfolio, l)
                    .Rows(l - 1).Cells(1).Value = x.ToString("N2") + "%"
                    For k = 1 To NumReturnYears(iPortfolio)
                        x = 100 * InvestmentReturns(iPortfolio, l, k)
                        .Rows(l - 1).Cells(k + 1).Value = x.ToString("N2") + "%"
                    Next
                Next
                .Rows(PortfolioNumInvestments(iPortfolio)).Height = RowHeight
                .Rows(PortfolioNumInvestments(iPortfolio)).Cells(0).Value = "Portfolio Total"
                ' The mixture total is shown as a fixed 100% rather than summed from the rows.
                x = 100.0
                .Rows(PortfolioNumInvestments(iPortfolio)).Cells(1).Value = x.ToString("N2") + "%"
                For k = 1 To NumReturnYears(iPortfolio)
                    x = 100 * PortfolioYrlyReturns(iPortfolio, k)
                    .Rows(PortfolioNumInvestments(iPortfolio)).Cells(k + 1).Value = x.ToString("N2") + "%"
                Next
            End With
            ' The average and deviation are scaled to percent but shown without a % sign.
            x = 100 * PortfolioAvgReturn(iPortfolio)
            AvgReturn.Text = x.ToString("N2")
            x = 100 * PortfolioStdDev(iPortfolio)
            PortfolioDeviation.Text = x.ToString("N2")
        End If
    End Sub

End Class

''' <summary>
''' A form whose Back button closes it and whose other button builds a table of annual returns. The
''' table handler reads the shared fund count, year count, start year, tickers and returns, fills
''' the AnnualResults grid, sizes the grid and that form to fit, then shows the form.
''' </summary>
Public Class InputReview

    Private Sub BackButton_Click(sender As Object, e As EventArgs) Handles BackButton.Click
        Me.Close()
    End Sub

    Private Sub ReturnsTableButton_Click(sender As Object, e As EventArgs) Handles ReturnsTableButton.Click
        ' fill the DataGridView for the Annual Returns
        Dim i, j As Integer          ' counters
        Dim YearColumnWidth As Integer = 50
        Dim RowHeight As Integer = 20
        Dim tab As Double
        ' Each column is 50 wide: one ticker column plus one per year, plus a 20 margin; three
        ' years gives 20 + 50 * 4 = 220.
        Dim HorizontalSpace As Integer = 20 + YearColumnWidth * (NumYears + 1)
        Dim VerticalSpace As Integer = 20 + RowHeight * (NumFunds + 1)
        With AnnualResults.ReturnsDataGrid
            .ColumnCount = NumYears + 1
            .RowCount = NumFunds
            .Size = New Size(HorizontalSpace, VerticalSpace)
            .Columns(0).Width = YearColumnWidth
            .Rows(0).Height = RowHeight
            .Columns(0).Name = "Fund"
            For j = 1 To NumYears
                .Columns(j).Width = YearColumnWidth
                ' Year column j is headed StartYear + j - 1, so column 1 is StartYear itself.
                .Columns(j).Name = CStr(StartYear + j - 1)
                .Columns(j).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            Next j
            For i = 1 To NumFunds
                .Rows(i - 1).Height = RowHeight
                ' FundTicker and FundReturns are read from index 1, while grid rows start at 0.
                .Rows(i - 1).Cells(0).Value = FundTicker(i)
                For j = 1 To NumYears
                    ' A return of 0.0512 becomes 5.12, then shows as "5.12%".
                    tab = 100 * FundReturns(i, j)
                    .Rows(i - 1).Cells(j).Value = tab.ToString("N2") & "%"
                Next
            Next
        End With
        ' and display it
        AnnualResults.Size = New Size(Math.Min(HorizontalSpace + 200, MaxFormWidth), Math.Min(VerticalSpace + 150, MaxFormHeight))
        AnnualResults.Show()
    End Sub
End Class

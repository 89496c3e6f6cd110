Imports System.IO

Public Class ReadingTests
    Private Shared ReadOnly NL As String = Environment.NewLine

    <Theory>
    <InlineData("mixture.csv", "Example Mixture", "Mixture", Nothing)>
    <InlineData("saving.csv", "Example Saving", "Stochastic", "Saving")>
    <InlineData("retired.csv", "Example Retired", "Stochastic", "Retired")>
    Public Sub BrowseReadsExampleFile(file As String, name As String, runType As String, lifeStage As String)
        Ui.Run(Sub()
                   ' Clears LifeStage so the Mixture case proves reading leaves it Nothing.
                   GlobalVariables.LifeStage = Nothing
                   ' An empty result means reading put up no message box.
                   Assert.Empty(Browse(DataFile(file)))
                   Dim welcome = Forms.WelcomeForm
                   Assert.Equal(DataFile(file), welcome.FileBox.Text)
                   Assert.Equal("Model run is " & name & NL & "Finished reading data input file." & NL &
                                "Click the Review Input Data button to check what was in the data file." & NL &
                                "Click the Calculate button to generate results." & NL &
                                "Click the EXIT button to end the program, or select another data file.", welcome.DisplayBox.Text)
                   Assert.False(GlobalError)
                   Assert.Equal(runType, GlobalVariables.RunType)
                   Assert.Equal(lifeStage, GlobalVariables.LifeStage)
                   ' The usable screen, not the welcome form's own size.
                   Assert.Equal(Screen.FromControl(welcome).WorkingArea.Size, New Size(MaxFormWidth, MaxFormHeight))
                   If runType = "Mixture" Then
                       ' These arrays are 1-based, so element 0 is skipped.
                       Assert.Equal({"STK", "INTL", "BND", "CASH"}, FundTicker.Skip(1))
                       Assert.Equal(0.31, FundReturns(1, 10))
                       Assert.Equal(60, FundLimit(2))
                       Assert.Equal({5.0, 9.0}, PortfolioTargetReturn.Skip(1))
                   Else
                       ' EvaluatePortfolios: the mix-weighted 2010 returns of the Brokerage investments.
                       Assert.Equal(InvestmentMixPercent(2, 1) * 0.11 + InvestmentMixPercent(2, 2) * 0.001, PortfolioYrlyReturns(2, 1), 6)
                       Assert.InRange(PortfolioAvgReturn(1), 0.05, 0.15)
                       Assert.InRange(PortfolioStdDev(1), 0.01, 0.2)
                   End If
               End Sub)
    End Sub

    <Theory>
    <InlineData("NUMYEARS,10", "NUMYEARS,ten", "Value for NUMYEARS (ten) is not numeric.")>
    <InlineData("FUND,BND,US Bond Index,100,0.06,", "FUND,BND,US Bond Index,100,x,", "Value 5 (x) in FUND row 18 is not numeric.")>
    <InlineData("STEPSIZEMIN,5", "STEPSIZEMIN", "Row 11 in the data input file (keyword=STEPSIZEMIN) has too few fields. ")>
    <InlineData("FILETYPE,IADATA", "FILETYPE,OTHER", "The input file is supposed to be FILETYPE = IADATA.")>
    <InlineData("SOFTWAREVERSION,2", "SOFTWAREVERSION,3", "The Control input file is intended for use with version 3 but the software is version 2")>
    <InlineData("STEPSIZEMAX,20", "STEPSIZEMAX,30", "Allowable values for STEPSIZEMAX are 1, 2, 4, 5, 10, 20, 25, 50, and 100. Value encountered was 30")>
    <InlineData("Stock Index,0.6,", "Stock Index,x,", "Value 4 (x) in INVESTMENT row 33 is not numeric.", "saving.csv")>
    Public Sub BadFileIsRejected(good As String, bad As String, message As String, Optional example As String = "mixture.csv")
        Dim file = Path.Combine(Path.GetTempPath(), "bad-input.csv")
        ' Only the first matching field is broken; the rest of the example file stays valid.
        IO.File.WriteAllText(file, IO.File.ReadAllText(DataFile(example)).Replace(good, bad))
        Ui.Run(Sub()
                   Dim welcome = Forms.WelcomeForm
                   ' Exactly one error message is shown and answered OK, after which the welcome
                   ' form is disposed and GlobalError is set.
                   Assert.Equal({message}, Browse(file, "OK"))
                   Assert.True(GlobalError)
                   Assert.True(welcome.IsDisposed)
               End Sub)
    End Sub

    <Fact>
    Public Sub FractionIsReadAsItsValue()
        Dim file = Path.Combine(Path.GetTempPath(), "fraction.csv")
        ' The fraction 3/50 must read as 0.06.
        IO.File.WriteAllText(file, IO.File.ReadAllText(DataFile("mixture.csv")).Replace("US Bond Index,100,0.06,", "US Bond Index,100,3/50,"))
        Ui.Run(Sub()
                   Assert.Empty(Browse(file))
                   Assert.Equal(0.06, FundReturns(3, 1))
               End Sub)
    End Sub

    <Fact>
    Public Sub UnknownKeywordOnlyWarns()
        Dim file = Path.Combine(Path.GetTempPath(), "unknown-keyword.csv")
        ' Adds an unknown COLOR row just before NUMFUNDS.
        IO.File.WriteAllText(file, IO.File.ReadAllText(DataFile("mixture.csv")).Replace("NUMFUNDS", "COLOR,blue" & NL & "NUMFUNDS"))
        Ui.Run(Sub()
                   Assert.Equal({"Unknown keyword encountered: COLOR. Row is being ignored."}, Browse(file, "OK"))
                   Assert.False(GlobalError)
                   ' Skipping the row leaves the fund rows intact, so the fourth fund is still
                   ' CASH.
                   Assert.Equal("CASH", FundTicker(4))
                   Assert.Contains("Click the Calculate button", Forms.WelcomeForm.DisplayBox.Text)
               End Sub)
    End Sub
End Class

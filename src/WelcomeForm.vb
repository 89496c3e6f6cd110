' Reads a comma-delimited keyword file into the shared GlobalVariables state when the user picks a
' file, then runs one of two analyses on that state when Calculate is clicked. A Mixture run works
' through fund mixes at each stepsize: CountOpt counts the mixes, FundCalc walks them in the same
' order, and RecordResults keeps the least volatile mix for each 0.1% return bin. OutputResults
' then shows the frontier, the portfolio matches and a chart. A Stochastic run turns holdings into
' average returns and deviations, builds yearly cash flows and runs random trials to estimate how
' often savings go negative. The file must be read without error before Review or Calculate do
' useful work.
Imports System.Math

Public Class WelcomeForm

    Private Sub finddatafile_click(sender As Object, e As EventArgs) Handles FindDataFile.Click
        ' The file's SOFTWAREVERSION must equal this value. Sizes are reset so a second file
        ' starts empty, and LifeStage so ENDAGE or ENDAGES can imply it again. MaxNumInvestments
        ' and MaxNumReturnYears must start at 0 for RETURNYEARS to size its arrays.
        GlobalVariables.SoftwareVersion = 2
        GlobalVariables.NumFunds = 0
        GlobalVariables.NumYears = 0
        GlobalVariables.StartYear = 0
        GlobalVariables.BirthYear = 0
        GlobalVariables.EndAge = 0
        GlobalVariables.LifeStage = Nothing
        GlobalVariables.MaxNumInvestments = 0
        GlobalVariables.MaxNumReturnYears = 0
        ' ReviewButton_Click and MixtureCalculations treat an empty InputDataFile as "no file read
        ' yet". It is cleared before the dialog opens, and it stays empty if the user cancels.
        GlobalVariables.InputDataFile = ""

        ' This is measured only once. The usable screen size, the working area of the screen the
        ' welcome form is on, is stored for sizing every grid and chart.
        If GlobalVariables.MaxFormHeight = 0 Then
            'Size welcome form and set up global variables accordingly
            GlobalVariables.MaxFormWidth = Screen.FromControl(Me).WorkingArea.Width
            GlobalVariables.MaxFormHeight = Screen.FromControl(Me).WorkingArea.Height
        End If

        ' User must find the appropriate input file 
        Dim fd As OpenFileDialog = New OpenFileDialog()
        ' Cancelling the dialog skips all reading. The counters reset above stay at 0, and
        ' GlobalError keeps whatever value the previous read left.
        If fd.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' DisplayString serves as a scratch string for text shown on the form throughout this
            ' class. Here it carries the chosen path into FileBox and InputDataFile.
            GlobalVariables.DisplayString = fd.FileName
            FileBox.Text = GlobalVariables.DisplayString

            'Memorize the input data file name
            GlobalVariables.InputDataFile = GlobalVariables.DisplayString

            'Declare the variables we use for reading the input
            Dim LineIn As String
            Dim FirstWord As String
            Dim FirstChar As String
            Dim j As Integer
            Dim k As Integer
            ' m holds the index found by the currency, pension and portfolio name lookups, with 0
            ' meaning no match. Inside the PENSION ratio loop it holds the age reached in each
            ' year instead.
            Dim m As Integer
            ' p is the number of yearly contribution ratios each CONTRIBUTION row must carry. It
            ' is set only when a NUMCURRENTPORTFOLIOS row is read, so that row must come first.
            Dim p As Integer
            ' portcount counts PORTFOLIO and CURRENTPORTFOLIO rows. It is also the loop variable
            ' of the portfolio-name lookups in CONTRIBUTION, RETURNYEARS and INVESTMENT rows, so
            ' all CURRENTPORTFOLIO rows must come before those rows.
            Dim portcount As Integer
            ' fundcount numbers the FUND rows in file order. NUMFUNDS sets it back to 0, so each
            ' FUND row fills the next slot from 1 up to NumFunds.
            Dim fundcount As Integer
            ' LifestyleCount numbers LIFESTYLE rows and is reset by NUMLIFESTYLES. A row beyond
            ' NumLifestyles is reported instead of stored.
            Dim LifestyleCount As Integer
            ' PensionCount starts at 0 on each read and counts PENSION rows. STARTPENSION uses it
            ' as the loop variable of its pension lookup, so every PENSION row must come before
            ' any STARTPENSION row.
            Dim PensionCount As Integer
            Dim FieldIndex As Integer
            Dim LastRatio As Double

            ' InputCounter holds the file line number of the row being parsed, for use in
            ' messages.
            Dim InputCounter As Integer
            ' Any rule broken in a row sets InputError. That ends the read loop, is copied to
            ' GlobalError, and closes the form afterwards.
            Dim InputError As Boolean = False

            ' ArrayPortPointer counts the INVESTMENT rows read so far for each current portfolio,
            ' indexed by portfolio number from 1. NUMCURRENTPORTFOLIOS clears it.
            Dim ArrayPortPointer(50) As Integer
            Dim FieldsPassed As Integer

            ' GlobalError is cleared before reading starts. It is set again from InputError once
            ' the whole read finishes.
            GlobalVariables.GlobalError = False

            ' The Using block disposes the parser at End Using, whether the loop ran to the end of
            ' the file or stopped at the first input error.
            Using MyReader As New Microsoft.VisualBasic.FileIO.TextFieldParser(fd.FileName)

                MyReader.TextFieldType = FileIO.FieldType.Delimited
                MyReader.SetDelimiters(",")
                Dim currentRow As String()
                InputCounter = 0

                'Loop through all fields in the file. 
                'If any lines are corrupt, report an error and continue parsing and reading. 
                While Not MyReader.EndOfData And InputError = False
                    Try
                        ' LineNumber is read before ReadFields, so the number in each message is
                        ' that of the row about to be parsed.
                        InputCounter = CInt(MyReader.LineNumber)
                        currentRow = MyReader.ReadFields()
                        LineIn = currentRow(0)

                        LineIn = LineIn.Trim
                        ' An empty first field is turned into an apostrophe, so blank-keyword rows
                        ' fall into the same skip branch as rows beginning with an apostrophe.
                        If Len(LineIn) = 0 Then LineIn = "'"
                        FirstChar = Strings.Left(LineIn, 1)

                        If FirstChar <> "'" Then
                            'Line has something to evaluate
                            FirstWord = LineIn
                            ' Keywords match only exactly and case-sensitively after trimming, so
                            ' a row starting with "fund" reaches Case Else and is ignored with a
                            ' message.
                            Select Case FirstWord
                                Case "FILETYPE"
                                    'Verifies that this is an IAData input file before reading really begins
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        ' The check is case-sensitive, so a file marked "IAData"
                                        ' is refused.
                                        If currentRow(1) <> "IADATA" Then
                                            MsgBox("The input file is supposed to be FILETYPE = IADATA.")
                                            InputError = True
                                        End If
                                    End If
                                Case "RUNTYPE"
                                    'Should be either "Mixture" for fund analysis or "Stochastic" for lifestage planning
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        ' RunType is set only to one of these two exact words.
                                        ' CalculateButton_Click and ReviewButton_Click choose
                                        ' their paths from it.
                                        If currentRow(1) = "Mixture" Or currentRow(1) = "Stochastic" Then
                                            GlobalVariables.RunType = currentRow(1)
                                        Else
                                            MsgBox("Runtype of " & currentRow(1) & " is unknown. Allowable types are Mixture and Stochastic.")
                                            InputError = True
                                        End If
                                    End If
                                Case "LIFESTAGE"
                                    'Should be Saving or Retired
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        ' Only "Saving" or "Retired" are kept. An explicit
                                        ' LIFESTAGE row must come before ENDAGE, ENDAGES or
                                        ' RETIREMENTAGE for their stage checks to apply.
                                        If currentRow(1) = "Saving" Or currentRow(1) = "Retired" Then
                                            GlobalVariables.LifeStage = currentRow(1)
                                        Else
                                            MsgBox("Life stage of " & currentRow(1) & " is unknown. Allowable types are Saving and Retired.")
                                            InputError = True
                                        End If
                                    End If
                                Case "NAME"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        ' The run name is shown at once in DisplayBox and later
                                        ' copied into the review and output forms.
                                        GlobalVariables.AnalyzerRunName = currentRow(1)
                                        GlobalVariables.DisplayString = "Model run is " & GlobalVariables.AnalyzerRunName
                                        DisplayBox.Text = GlobalVariables.DisplayString
                                    End If
                                Case "SOFTWAREVERSION"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            ' The comparison is numeric, so "2", "2.0" and "4/2"
                                            ' all match version 2, because IsInputNumeric first
                                            ' rewrites a fraction to its value.
                                            If CDbl(currentRow(1)) <> GlobalVariables.SoftwareVersion Then
                                                MsgBox("The Control input file is intended for use with version " & currentRow(1) & " but the software is version " & GlobalVariables.SoftwareVersion)
                                                InputError = True
                                            End If
                                        Else
                                            MsgBox("Value for SOFTWAREVERSION (" & currentRow(1) & ") is not numeric.")
                                            InputError = True
                                        End If
                                    End If
                                Case "STARTYEAR"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            ' CInt rounds to the nearest whole number, so a
                                            ' fractional year such as 2019.7 is stored as 2020.
                                            GlobalVariables.StartYear = CInt(currentRow(1))
                                        Else
                                            MsgBox("Value for STARTYEAR (" & currentRow(1) & ") is not numeric.")
                                            InputError = True
                                        End If
                                    End If
                                Case "BIRTHYEAR"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            GlobalVariables.BirthYear = CInt(currentRow(1))
                                        Else
                                            MsgBox("Value for BIRTHYEAR (" & currentRow(1) & ") is not numeric.")
                                            InputError = True
                                        End If
                                    End If
                                Case "ENDAGE"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        ' A Retired run needs an age range, so ENDAGE is refused
                                        ' once LIFESTAGE is Retired. This check only works when
                                        ' the LIFESTAGE row came earlier in the file.
                                        If GlobalVariables.LifeStage = "Retired" Then
                                            MsgBox("When Lifestage is set to retired, please use ENDAGES to set a range of ages to which you hope your money will last.")
                                            InputError = True
                                        Else
                                            If IsInputNumeric(currentRow(1)) Then
                                                GlobalVariables.EndAge = CInt(currentRow(1))
                                                ' A Saving run has a single end age, so the early
                                                ' and late end ages are made equal to it.
                                                ' ReviewButton_Click shows retirement ages, not end
                                                ' ages, in that case.
                                                GlobalVariables.EarlyEndAge = CInt(currentRow(1))
                                                GlobalVariables.LateEndAge = CInt(currentRow(1))
                                                ' Visual Basic compares Nothing as equal to an empty
                                                ' string. After the reset at the top, this fills
                                                ' LifeStage only when no LIFESTAGE row came before.
                                                If GlobalVariables.LifeStage = "" Then GlobalVariables.LifeStage = "Saving"
                                            Else
                                                MsgBox("Value for ENDAGE (" & currentRow(1) & ") is not numeric.")
                                                InputError = True
                                            End If
                                            ' NumYears counts the calendar years from STARTYEAR
                                            ' through the year the end age is reached. With
                                            ' STARTYEAR 2020, BIRTHYEAR 1960 and ENDAGE 95: 1960 +
                                            ' 95 - 2020 + 1 = 36 years, 2020 to 2055. STARTYEAR
                                            ' and BIRTHYEAR must come earlier for this to run.
                                            If GlobalVariables.StartYear > 0 And GlobalVariables.BirthYear > 0 And GlobalVariables.EndAge > 0 Then
                                                GlobalVariables.NumYears = GlobalVariables.BirthYear + GlobalVariables.EndAge - GlobalVariables.StartYear + 1
                                                ' YearlyCashFlows gets slots 0 to NumYears.
                                                ' StoreCashFlows fills slots 1 to NumYears.
                                                ReDim GlobalVariables.YearlyCashFlows(GlobalVariables.NumYears)
                                            End If
                                        End If
                                    End If
                                Case "ENDAGES"
                                    ' ENDAGES needs the keyword plus an early and a late end age,
                                    ' so three fields.
                                    If currentRow.Length < 3 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If GlobalVariables.LifeStage = "Saving" Then
                                            MsgBox("When Lifestage is set to saving, please use ENDAGE to set a single age to which you hope your money will last.")
                                            InputError = True
                                        Else
                                            If IsInputNumeric(currentRow(1)) Then
                                                GlobalVariables.EarlyEndAge = CInt(currentRow(1))
                                            Else
                                                MsgBox("Value for ENDAGES (" & currentRow(1) & ") is not numeric.")
                                                InputError = True
                                            End If
                                            If IsInputNumeric(currentRow(2)) Then
                                                GlobalVariables.LateEndAge = CInt(currentRow(2))
                                                ' EndAge takes the later age so NumYears and every
                                                ' array sized from it cover the longest horizon.
                                                ' RetiredStochasticCalculations later steps EndAge
                                                ' and NumYears down through the range.
                                                GlobalVariables.EndAge = CInt(currentRow(2))
                                                If GlobalVariables.LifeStage = "" Then GlobalVariables.LifeStage = "Retired"
                                            Else
                                                MsgBox("Value for ENDAGES (" & currentRow(2) & ") is not numeric.")
                                                InputError = True
                                            End If
                                            ' Same derivation as for ENDAGE. With a late end age
                                            ' of 100, STARTYEAR 2020 and BIRTHYEAR 1960, NumYears
                                            ' becomes 41.
                                            If GlobalVariables.StartYear > 0 And GlobalVariables.BirthYear > 0 And GlobalVariables.EndAge > 0 Then
                                                GlobalVariables.NumYears = GlobalVariables.BirthYear + GlobalVariables.EndAge - GlobalVariables.StartYear + 1
                                                ReDim GlobalVariables.YearlyCashFlows(GlobalVariables.NumYears)
                                            End If
                                        End If
                                    End If
                                Case "RETIREMENTAGE"
                                    ' RETIREMENTAGE carries the earliest and the latest retirement
                                    ' age to test. StochasticCalculations produces one result row
                                    ' per age from YoungRetireAge to OldRetireAge.
                                    If currentRow.Length < 3 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            GlobalVariables.YoungRetireAge = CInt(currentRow(1))
                                        Else
                                            MsgBox("Value 2 (" & currentRow(1) & ") in RETIREMENTAGE row " & InputCounter & " is not numeric.")
                                            InputError = True
                                        End If
                                        If IsInputNumeric(currentRow(2)) Then
                                            GlobalVariables.OldRetireAge = CInt(currentRow(2))
                                        Else
                                            MsgBox("Value 3 (" & currentRow(2) & ") in RETIREMENTAGE row " & InputCounter & " is not numeric.")
                                            InputError = True
                                        End If
                                        ' A Retired run tests only one retirement age, so a range
                                        ' is collapsed to the young age with a message and is not
                                        ' treated as an input error.
                                        If GlobalVariables.LifeStage = "Retired" And GlobalVariables.OldRetireAge > GlobalVariables.YoungRetireAge Then
                                            MsgBox("If life stage is Retired, you cannot run multiple retirement ages. Setting old retirement age equal to young retirement age.")
                                            GlobalVariables.OldRetireAge = GlobalVariables.YoungRetireAge
                                        End If
                                    End If
                                Case "NUMYEARS"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            ' NUMYEARS sets the year count directly for Mixture
                                            ' files. FundReturns is sized here if NUMFUNDS came
                                            ' first, or by NUMFUNDS if this row came first, so
                                            ' either order works.
                                            GlobalVariables.NumYears = CInt(currentRow(1))
                                            If GlobalVariables.NumFunds > 0 Then
                                                ReDim GlobalVariables.FundReturns(GlobalVariables.NumFunds, GlobalVariables.NumYears)
                                            End If
                                        Else
                                            MsgBox("Value for NUMYEARS (" & currentRow(1) & ") is not numeric.")

                                            InputError = True
                                        End If
                                    End If
                                Case "STEPSIZEMAX"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            ' Every allowed stepsize divides 100 evenly. A fund's
                                            ' percentage stepped down from 100 by any of them
                                            ' therefore lands exactly on 0, which the enumeration
                                            ' in CountOpt and FundCalc relies on.
                                            If CDbl(currentRow(1)) = 1 Or CDbl(currentRow(1)) = 2 Or CDbl(currentRow(1)) = 4 Or CDbl(currentRow(1)) = 5 Or CDbl(currentRow(1)) = 10 Or CDbl(currentRow(1)) = 20 Or CDbl(currentRow(1)) = 25 Or CDbl(currentRow(1)) = 50 Or CDbl(currentRow(1)) = 100 Then
                                                GlobalVariables.StepSizeMax = CInt(currentRow(1))
                                            Else
                                                MsgBox("Allowable values for STEPSIZEMAX are 1, 2, 4, 5, 10, 20, 25, 50, and 100. Value encountered was " & currentRow(1))
                                                InputError = True
                                            End If
                                        Else
                                            MsgBox("Value for STEPSIZEMAX (" & currentRow(1) & ") is not numeric.")

                                            InputError = True
                                        End If
                                    End If
                                Case "STEPSIZEMIN"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            If CDbl(currentRow(1)) = 1 Or CDbl(currentRow(1)) = 2 Or CDbl(currentRow(1)) = 4 Or CDbl(currentRow(1)) = 5 Or CDbl(currentRow(1)) = 10 Or CDbl(currentRow(1)) = 20 Or CDbl(currentRow(1)) = 25 Or CDbl(currentRow(1)) = 50 Or CDbl(currentRow(1)) = 100 Then
                                                GlobalVariables.StepSizeMin = CInt(currentRow(1))
                                            Else
                                                MsgBox("Allowable values for STEPSIZEMIN are 1, 2, 4, 5, 10, 20, 25, 50, and 100. Value encountered was " & currentRow(1))
                                                InputError = True
                                            End If
                                        Else
                                            MsgBox("Value for STEPSIZEMIN (" & currentRow(1) & ") is not numeric.")

                                            InputError = True
                                        End If
                                    End If

                                Case "NUMPORTFOLIO"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            ' The second dimension of the found-return,
                                            ' found-deviation and index arrays (1 to 3) holds the
                                            ' three ways OutputResults matches a target: closest
                                            ' return, midpoint row, and closest deviation.
                                            GlobalVariables.NumPortfolios = CInt(currentRow(1))
                                            ReDim GlobalVariables.PortfolioName(GlobalVariables.NumPortfolios)
                                            ReDim GlobalVariables.PortfolioShortName(GlobalVariables.NumPortfolios)
                                            ReDim GlobalVariables.PortfolioTargetReturn(GlobalVariables.NumPortfolios)
                                            ReDim GlobalVariables.PortfolioTargetDeviation(GlobalVariables.NumPortfolios)
                                            ReDim GlobalVariables.PortfolioFoundReturn(GlobalVariables.NumPortfolios, 3)
                                            ReDim GlobalVariables.PortfolioFoundDeviation(GlobalVariables.NumPortfolios, 3)
                                            ReDim GlobalVariables.PortfolioIndex(GlobalVariables.NumPortfolios, 3)
                                            ' Target returns are stored in percent, so a starting
                                            ' value of 100 is above any realistic target and the
                                            ' first PORTFOLIO row replaces it. DropLowReturn later
                                            ' compares fund returns with this lowest target.
                                            GlobalVariables.LowestPortfolioTargetReturn = 100
                                            GlobalVariables.WhichPortisLowest = ""
                                            portcount = 0
                                        Else
                                            MsgBox("Value for NUMPORTFOLIO (" & currentRow(1) & ") is not numeric.")

                                            InputError = True
                                        End If
                                    End If
                                Case "PORTFOLIO"
                                    If currentRow.Length < 5 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        ' The count is checked against NUMPORTFOLIO, so a
                                        ' PORTFOLIO row that comes before NUMPORTFOLIO is always
                                        ' reported as one too many.
                                        portcount = portcount + 1
                                        If portcount > GlobalVariables.NumPortfolios Then
                                            MsgBox("More PORTFOLIO rows encountered than the number of portfolios specified (" & GlobalVariables.NumPortfolios & ").")

                                            InputError = True
                                        Else
                                            GlobalVariables.PortfolioName(portcount) = currentRow(1)
                                            GlobalVariables.PortfolioShortName(portcount) = currentRow(2)
                                            If IsInputNumeric(currentRow(3)) Then
                                                ' Targets are given as fractions and stored as
                                                ' percent to match RecordResults' bins: 0.06 becomes
                                                ' 6.
                                                GlobalVariables.PortfolioTargetReturn(portcount) = CDbl(currentRow(3)) * 100
                                                ' Only a strictly lower target replaces the stored
                                                ' one, so on a tie the first portfolio's name is
                                                ' kept for the DropLowReturn message.
                                                If GlobalVariables.PortfolioTargetReturn(portcount) < GlobalVariables.LowestPortfolioTargetReturn Then
                                                    GlobalVariables.LowestPortfolioTargetReturn = GlobalVariables.PortfolioTargetReturn(portcount)
                                                    GlobalVariables.WhichPortisLowest = currentRow(1)
                                                End If
                                            Else
                                                MsgBox("Value 4 (" & currentRow(3) & ") in PORTFOLIO row " & InputCounter & " is not numeric.")

                                                InputError = True
                                            End If
                                            If IsInputNumeric(currentRow(4)) Then
                                                ' Target deviations are also stored in percent, so
                                                ' 0.12 becomes 12, the same scale as the deviations
                                                ' in StdDevArray.
                                                GlobalVariables.PortfolioTargetDeviation(portcount) = CDbl(currentRow(4)) * 100
                                            Else
                                                MsgBox("Value 5 (" & currentRow(4) & ") in PORTFOLIO row " & InputCounter & " is not numeric.")

                                                InputError = True
                                            End If
                                        End If
                                    End If
                                Case "NUMFUNDS"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            ' NUMFUNDS resizes every per-fund array, which also
                                            ' clears any FUND data read earlier. It must therefore
                                            ' come before all FUND rows.
                                            GlobalVariables.NumFunds = CInt(currentRow(1))
                                            ReDim GlobalVariables.FundTicker(GlobalVariables.NumFunds)
                                            ReDim GlobalVariables.FundName(GlobalVariables.NumFunds)
                                            ReDim GlobalVariables.FundLimit(GlobalVariables.NumFunds)
                                            ReDim GlobalVariables.MaxFundPercent(GlobalVariables.NumFunds)
                                            ReDim GlobalVariables.FundPtrs(GlobalVariables.NumFunds)
                                            ReDim GlobalVariables.FundBackPtrs(GlobalVariables.NumFunds)
                                            ReDim GlobalVariables.FundPrint(GlobalVariables.NumFunds)
                                            ReDim GlobalVariables.FundEverUsed(GlobalVariables.NumFunds)
                                            ReDim GlobalVariables.FundRecentlyUsed(GlobalVariables.NumFunds)
                                            ReDim GlobalVariables.ListtoDrop(GlobalVariables.NumFunds)
                                            ReDim GlobalVariables.GintPercent(GlobalVariables.NumFunds)
                                            ReDim GlobalVariables.MaxFundReturns(GlobalVariables.NumFunds)
                                            ' The second dimension of GintPercentArray matches the
                                            ' 500 return bins of RecordResults. Each bin stores
                                            ' one full mix as a percentage per fund.
                                            ReDim GlobalVariables.GintPercentArray(GlobalVariables.NumFunds, 500)
                                            If GlobalVariables.NumYears > 0 Then
                                                ReDim GlobalVariables.FundReturns(GlobalVariables.NumFunds, GlobalVariables.NumYears)
                                            End If
                                            fundcount = 0
                                        Else
                                            MsgBox("Value for NUMFUNDS (" & currentRow(1) & ") is not numeric.")

                                            InputError = True
                                        End If
                                    End If
                                Case "FUND"
                                    ' A FUND row holds the keyword, ticker, name and limit, then
                                    ' one return per year. With NUMYEARS 10 it needs at least 14
                                    ' fields, so NUMYEARS must come before any FUND row.
                                    If currentRow.Length < 4 + GlobalVariables.NumYears Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        fundcount = fundcount + 1
                                        If fundcount > GlobalVariables.NumFunds Then
                                            MsgBox("More FUND rows encountered than the number of funds specified (" & GlobalVariables.NumFunds & ").")

                                            InputError = True
                                        Else
                                            GlobalVariables.FundTicker(fundcount) = currentRow(1)
                                            GlobalVariables.FundName(fundcount) = currentRow(2)
                                            ' Both pointer arrays start as the identity order. The
                                            ' sorts in CalculateStep, the drop routines and
                                            ' OutputResults reorder them later.
                                            GlobalVariables.FundPtrs(fundcount) = fundcount
                                            GlobalVariables.FundBackPtrs(fundcount) = fundcount
                                            If IsInputNumeric(currentRow(3)) Then
                                                ' FundLimit is the highest percentage the
                                                ' enumeration will give this fund. CalculateStep
                                                ' recomputes it on each pass after the first.
                                                GlobalVariables.FundLimit(fundcount) = CInt(currentRow(3))
                                            Else
                                                MsgBox("Value 4 (" & currentRow(3) & ") in FUND row " & InputCounter & " is not numeric.")
                                                InputError = True
                                            End If
                                            For k = 1 To GlobalVariables.NumYears
                                                If IsInputNumeric(currentRow(3 + k)) Then
                                                    ' Yearly fund returns are decimal fractions.
                                                    ' RecordResults multiplies them by whole percentages
                                                    ' and divides by 100, so 0.07 means 7%.
                                                    GlobalVariables.FundReturns(fundcount, k) = CDbl(currentRow(3 + k))
                                                Else
                                                    MsgBox("Value " & 4 + k & " (" & currentRow(3 + k) & ") in FUND row " & InputCounter & " is not numeric.")

                                                    InputError = True
                                                End If
                                            Next

                                        End If
                                    End If
                                Case "OUTPUTFOLDER"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        GlobalVariables.OutPath = currentRow(1)
                                    End If
                                Case "OUTPUTFILE"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        GlobalVariables.OutFile = currentRow(1)
                                    End If
                                Case "GROSSINCOME"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            GlobalVariables.GrossIncome = CDbl(currentRow(1))
                                        Else
                                            MsgBox("Value for GROSSINCOME (" & currentRow(1) & ") is not numeric.")
                                            InputError = True
                                        End If
                                    End If
                                Case "NUMLIFESTYLES"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            ' The three LIFESTYLE arrays are resized even when the
                                            ' count is not numeric. The error still ends the read,
                                            ' though. IncomeFraction is sized by NumYears, so
                                            ' ENDAGE or ENDAGES must come earlier.
                                            GlobalVariables.NumLifestyles = CInt(currentRow(1))
                                        Else
                                            MsgBox("Value for NUMLIFESTYLES (" & currentRow(1) & ") is not numeric.")

                                            InputError = True
                                        End If
                                        LifestyleCount = 0
                                        ReDim GlobalVariables.LifestyleTicker(GlobalVariables.NumLifestyles)
                                        ReDim GlobalVariables.LifestyleNames(GlobalVariables.NumLifestyles)
                                        ReDim GlobalVariables.IncomeFraction(GlobalVariables.NumLifestyles, GlobalVariables.NumYears)
                                    End If
                                Case "LIFESTYLE"
                                    ' A LIFESTYLE row carries the keyword, ticker and name, then
                                    ' one spending fraction per age from YoungRetireAge to EndAge.
                                    ' With retirement at 65 and an end age of 95 that is 31
                                    ' fractions, 34 fields in all. RETIREMENTAGE and ENDAGE must
                                    ' come earlier.
                                    If currentRow.Length < 3 + GlobalVariables.EndAge - GlobalVariables.YoungRetireAge + 1 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        LifestyleCount = LifestyleCount + 1
                                        If LifestyleCount > GlobalVariables.NumLifestyles Then
                                            MsgBox("More LIFESTYLE rows encountered than the number of funds specified (" & GlobalVariables.NumLifestyles & ").")

                                            InputError = True
                                        Else
                                            GlobalVariables.LifestyleTicker(LifestyleCount) = currentRow(1)
                                            GlobalVariables.LifestyleNames(LifestyleCount) = currentRow(2)
                                            ' When STARTYEAR is already past the earliest
                                            ' retirement age, the fractions for the ages already
                                            ' passed are skipped. Start 2020, birth 1950 and
                                            ' retirement at 65 give 5, so year 1 (age 70) reads
                                            ' field 8, the sixth fraction.
                                            FieldsPassed = Max(0, GlobalVariables.StartYear - GlobalVariables.BirthYear - GlobalVariables.YoungRetireAge)
                                            For k = 1 To GlobalVariables.NumYears
                                                ' Years before the earliest retirement age need no
                                                ' spending from savings. With a start of 2020, a
                                                ' birth of 1960 and retirement at 65, years 1 to 5
                                                ' (ages 60 to 64) get 0 and year 6 reads field 3.
                                                ' FieldsPassed counts the fields passed so far, from
                                                ' the ages before STARTYEAR on, so each year reads
                                                ' the field of its own age.
                                                If k < GlobalVariables.YoungRetireAge + GlobalVariables.BirthYear - GlobalVariables.StartYear + 1 Then
                                                    GlobalVariables.IncomeFraction(LifestyleCount, k) = 0
                                                Else
                                                    FieldsPassed = FieldsPassed + 1
                                                    If IsInputNumeric(currentRow(2 + FieldsPassed)) Then
                                                        GlobalVariables.IncomeFraction(LifestyleCount, k) = CDbl(currentRow(2 + FieldsPassed))
                                                    Else
                                                        MsgBox("Value " & 3 + FieldsPassed & " (" & currentRow(2 + FieldsPassed) & ") in LIFESTYLE row " & InputCounter & " is not numeric.")
                                                        InputError = True
                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                Case "NUMCURRENCIES"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            GlobalVariables.NumCurrencies = CInt(currentRow(1))
                                        Else
                                            MsgBox("Value for NUMCURRENCIES (" & currentRow(1) & ") is not numeric.")

                                            InputError = True
                                        End If
                                        ' j counts CURRENCY rows. The currency lookups in PENSION
                                        ' and CURRENTPORTFOLIO rows also use j as their loop
                                        ' variable, so every CURRENCY row must come before those
                                        ' rows.
                                        j = 0
                                        ReDim GlobalVariables.CurrencySymbol(GlobalVariables.NumCurrencies)
                                        ReDim GlobalVariables.CurrencyNames(GlobalVariables.NumCurrencies)
                                        ReDim GlobalVariables.ConversionRate(GlobalVariables.NumCurrencies)
                                        ReDim GlobalVariables.ExpectedRateChange(GlobalVariables.NumCurrencies)
                                    End If
                                Case "CURRENCY"
                                    If currentRow.Length < 5 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        j = j + 1
                                        ' The count is checked against NUMCURRENCIES, so extra
                                        ' CURRENCY rows are reported as errors rather than
                                        ' ignored.
                                        If j > GlobalVariables.NumCurrencies Then
                                            MsgBox("More CURRENCY rows encountered than the number of currencies specified (" & GlobalVariables.NumCurrencies & ").")

                                            InputError = True
                                        Else
                                            GlobalVariables.CurrencySymbol(j) = currentRow(1)
                                            GlobalVariables.CurrencyNames(j) = currentRow(2)
                                            If IsInputNumeric(currentRow(3)) Then
                                                ' StoreCashFlows and SavingsatEnd divide an amount
                                                ' in this currency by the rate to bring it to the
                                                ' common unit. A rate of 1.3 turns 130 units into
                                                ' 100.
                                                GlobalVariables.ConversionRate(j) = CDbl(currentRow(3))
                                            Else
                                                MsgBox("Value 4 (" & currentRow(3) & ") in CURRENCY row " & InputCounter & " is not numeric.")

                                                InputError = True
                                            End If
                                            If IsInputNumeric(currentRow(4)) Then
                                                ' The expected change compounds per year.
                                                ' StoreCashFlows and SavingsatEnd use ConversionRate
                                                ' / (1 + change) ^ year, so a rate of 1.3 with a
                                                ' change of 0.02 is about 1.2495 in year 2.
                                                GlobalVariables.ExpectedRateChange(j) = CDbl(currentRow(4))
                                            Else
                                                MsgBox("Value 5 (" & currentRow(4) & ") in CURRENCY row " & InputCounter & " is not numeric.")

                                                InputError = True
                                            End If
                                        End If
                                    End If
                                Case "INFLATION"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            GlobalVariables.InflationRate = CDbl(currentRow(1))
                                        Else
                                            MsgBox("Value for INFLATION (" & currentRow(1) & ") is not numeric.")

                                            InputError = True
                                        End If
                                    End If
                                Case "RETIREDTAXRATE"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            GlobalVariables.RetiredTaxRate = CDbl(currentRow(1))
                                        Else
                                            MsgBox("Value for RETIREDTAXRATE (" & currentRow(1) & ") is not numeric.")

                                            InputError = True
                                        End If
                                    End If
                                Case "RETIREDRETURNFACTOR"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            GlobalVariables.RetiredReturnFactor = CDbl(currentRow(1))
                                        Else
                                            MsgBox("Value for RETIREDRETURNFACTOR (" & currentRow(1) & ") is not numeric.")

                                            InputError = True
                                        End If
                                    End If
                                Case "NUMTRIALS"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            GlobalVariables.NumTrials = CInt(currentRow(1))
                                        Else
                                            MsgBox("Value for NUMTRIALS (" & currentRow(1) & ") is not numeric.")

                                            InputError = True
                                        End If
                                    End If
                                Case "NUMPENSIONS"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            ' PensionRatios is sized by NumYears, so the ENDAGE or
                                            ' ENDAGES row must come before NUMPENSIONS.
                                            GlobalVariables.NumPensions = CInt(currentRow(1))
                                            ReDim GlobalVariables.PensionTicker(GlobalVariables.NumPensions)
                                            ReDim GlobalVariables.PensionNames(GlobalVariables.NumPensions)
                                            ReDim GlobalVariables.PensionCurrency(GlobalVariables.NumPensions)
                                            ReDim GlobalVariables.PensionTaxable(GlobalVariables.NumPensions)
                                            ReDim GlobalVariables.PensionIndexed(GlobalVariables.NumPensions)
                                            ReDim GlobalVariables.PensionEarliest(GlobalVariables.NumPensions)
                                            ReDim GlobalVariables.PensionFixed(GlobalVariables.NumPensions)
                                            ReDim GlobalVariables.PensionStartAge(GlobalVariables.NumPensions)
                                            ReDim GlobalVariables.PensionFullAmount(GlobalVariables.NumPensions)
                                            ReDim GlobalVariables.PensionRatios(GlobalVariables.NumPensions, GlobalVariables.NumYears)
                                        Else
                                            MsgBox("Value for NUMPENSIONS (" & currentRow(1) & ") is not numeric.")

                                            InputError = True
                                        End If
                                    End If
                                Case "PENSION"
                                    ' The nine fixed fields are keyword, ticker, name, currency
                                    ' symbol, taxable flag, indexed flag, full amount, earliest
                                    ' age and fixed age. The ratios per age are checked after the
                                    ' ages are known.
                                    If currentRow.Length < 9 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        PensionCount = PensionCount + 1
                                        If PensionCount > GlobalVariables.NumPensions Then
                                            MsgBox("More PENSION rows encountered than the number of pensions specified (" & GlobalVariables.NumPensions & ").")

                                            InputError = True
                                        Else
                                            GlobalVariables.PensionTicker(PensionCount) = currentRow(1)
                                            GlobalVariables.PensionNames(PensionCount) = currentRow(2)
                                            m = 0
                                            For j = 1 To GlobalVariables.NumCurrencies
                                                ' If a symbol appears more than once, the last match
                                                ' wins. No match leaves m at 0, which is reported as
                                                ' an unknown currency.
                                                If currentRow(3) = GlobalVariables.CurrencySymbol(j) Then m = j
                                            Next
                                            If m = 0 Then
                                                MsgBox("Currency " & currentRow(3) & " in PENSION row " & InputCounter & " is not one of the predefined currencies.")
                                                InputError = True
                                            Else
                                                GlobalVariables.PensionCurrency(PensionCount) = m
                                            End If
                                            ' Only the exact text "Yes" sets a flag. Any other
                                            ' value, including "yes", means False.
                                            If currentRow(4) = "Yes" Then GlobalVariables.PensionTaxable(PensionCount) = True Else GlobalVariables.PensionTaxable(PensionCount) = False
                                            If currentRow(5) = "Yes" Then GlobalVariables.PensionIndexed(PensionCount) = True Else GlobalVariables.PensionIndexed(PensionCount) = False
                                            If IsInputNumeric(currentRow(6)) Then
                                                GlobalVariables.PensionFullAmount(PensionCount) = CDbl(currentRow(6))
                                            Else
                                                MsgBox("Value 7 (" & currentRow(6) & ") in PENSION row " & InputCounter & " is not numeric.")

                                                InputError = True
                                            End If
                                            If IsInputNumeric(currentRow(7)) Then
                                                GlobalVariables.PensionEarliest(PensionCount) = CInt(currentRow(7))
                                            Else
                                                MsgBox("Value 8 (" & currentRow(7) & ") in PENSION row " & InputCounter & " is not numeric.")

                                                InputError = True
                                            End If
                                            If IsInputNumeric(currentRow(8)) Then
                                                GlobalVariables.PensionFixed(PensionCount) = CInt(currentRow(8))
                                            Else
                                                MsgBox("Value 9 (" & currentRow(8) & ") in PENSION row " & InputCounter & " is not numeric.")

                                                InputError = True
                                            End If
                                            ' One ratio is needed for each age from the earliest
                                            ' to the fixed age. Earliest 62 and fixed 70 need 9
                                            ' ratios, so the row needs at least 18 fields.
                                            If currentRow.Length < 9 + GlobalVariables.PensionFixed(PensionCount) - GlobalVariables.PensionEarliest(PensionCount) + 1 Then
                                                MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                                InputError = True
                                            Else
                                                ' The ratios for ages before STARTYEAR are skipped.
                                                ' Start 2020, birth 1955 and earliest age 62 give
                                                ' FieldIndex 8 + 3 = 11. Year 1 (age 65) then reads
                                                ' field 12, the fourth ratio, the one for age 65.
                                                FieldIndex = 8 + Max(0, GlobalVariables.StartYear - GlobalVariables.BirthYear - GlobalVariables.PensionEarliest(PensionCount))
                                                ' LastRatio starts at 1, so if STARTYEAR is already
                                                ' past the fixed age, no ratio is read and every
                                                ' year gets the full amount.
                                                LastRatio = 1
                                                For k = 1 To GlobalVariables.NumYears
                                                    ' m is the age reached in year k. Ages before the
                                                    ' earliest age get ratio 0, ages past the fixed age
                                                    ' repeat the last ratio read, and ages in between
                                                    ' consume the next field. FieldIndex starts past
                                                    ' the ratios of ages before STARTYEAR, so each age
                                                    ' reads its own field.
                                                    m = k + GlobalVariables.StartYear - GlobalVariables.BirthYear - 1
                                                    ' m is the age reached in year k: year 1 with start
                                                    ' 2020 and birth 1960 is age 60.
                                                    If m < GlobalVariables.PensionEarliest(PensionCount) Then
                                                        GlobalVariables.PensionRatios(PensionCount, k) = 0
                                                    Else
                                                        If m > GlobalVariables.PensionFixed(PensionCount) Then
                                                            ' Ages past the fixed age keep the last ratio read,
                                                            ' so a pension drawn late stays at its fixed-age
                                                            ' level.
                                                            GlobalVariables.PensionRatios(PensionCount, k) = LastRatio
                                                        Else
                                                            FieldIndex = FieldIndex + 1
                                                            If IsInputNumeric(currentRow(FieldIndex)) Then
                                                                GlobalVariables.PensionRatios(PensionCount, k) = CDbl(currentRow(FieldIndex))
                                                                LastRatio = CDbl(currentRow(FieldIndex))
                                                            Else
                                                                MsgBox("Value " & FieldIndex + 1 & " (" & currentRow(FieldIndex) & ") in PENSION row " & InputCounter & " is not numeric.")

                                                                InputError = True
                                                            End If
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                Case "STARTPENSION"
                                    If currentRow.Length < 3 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        ' STARTPENSION picks the age at which a pension defined
                                        ' earlier begins. The lookup is by ticker, and the last
                                        ' match wins.
                                        m = 0
                                        For PensionCount = 1 To GlobalVariables.NumPensions
                                            If currentRow(1) = GlobalVariables.PensionTicker(PensionCount) Then m = PensionCount
                                        Next
                                        If m = 0 Then
                                            MsgBox("Pension " & currentRow(1) & " in STARTPENSION row " & InputCounter & " is not one of the predefined pensions.")
                                            InputError = True
                                        Else
                                            If IsInputNumeric(currentRow(2)) Then
                                                GlobalVariables.PensionStartAge(m) = CInt(currentRow(2))
                                                ' The start age is clamped into the pension's range.
                                                ' With earliest 62 and fixed 70, a value of 60
                                                ' becomes 62 and 75 becomes 70.
                                                If GlobalVariables.PensionStartAge(m) < GlobalVariables.PensionEarliest(m) Then GlobalVariables.PensionStartAge(m) = GlobalVariables.PensionEarliest(m)
                                                If GlobalVariables.PensionStartAge(m) > GlobalVariables.PensionFixed(m) Then GlobalVariables.PensionStartAge(m) = GlobalVariables.PensionFixed(m)
                                            Else
                                                MsgBox("Value 3 (" & currentRow(2) & ") in STARTPENSION row " & InputCounter & " is not numeric.")

                                                InputError = True
                                            End If
                                        End If
                                    End If
                                Case "NUMCURRENTPORTFOLIOS"
                                    If currentRow.Length < 2 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        If IsInputNumeric(currentRow(1)) Then
                                            ' NumPortfolios and PortfolioName are also used by
                                            ' NUMPORTFOLIO for Mixture runs. Here they describe
                                            ' the user's current holdings instead.
                                            GlobalVariables.NumPortfolios = CInt(currentRow(1))
                                        Else
                                            MsgBox("Value for NUMCURRENTPORTOLIOS (" & currentRow(1) & ") is not numeric.")

                                            InputError = True
                                        End If
                                        ReDim GlobalVariables.PortfolioName(GlobalVariables.NumPortfolios)
                                        ReDim GlobalVariables.PortfolioCurrencies(GlobalVariables.NumPortfolios)
                                        ReDim GlobalVariables.PortfolioNumInvestments(GlobalVariables.NumPortfolios)
                                        ReDim GlobalVariables.PortfolioStartValExempt(GlobalVariables.NumPortfolios)
                                        ReDim GlobalVariables.PortfolioStartValShelter(GlobalVariables.NumPortfolios)
                                        ReDim GlobalVariables.PortfolioStartValTaxable(GlobalVariables.NumPortfolios)
                                        ReDim GlobalVariables.PortfolioExContribution(GlobalVariables.NumPortfolios)
                                        ReDim GlobalVariables.PortfolioShContribution(GlobalVariables.NumPortfolios)
                                        ReDim GlobalVariables.PortfolioTaxContribution(GlobalVariables.NumPortfolios)
                                        ' Both per-year arrays are sized by NumYears, so ENDAGE or
                                        ' ENDAGES must come before this row.
                                        ReDim GlobalVariables.PortfolioContrRatio(GlobalVariables.NumPortfolios, GlobalVariables.NumYears)
                                        ReDim GlobalVariables.YearlyContributions(GlobalVariables.NumPortfolios, GlobalVariables.NumYears)
                                        ' p counts the years up to the latest retirement age.
                                        ' Birth 1960, latest retirement 67 and start 2020 give
                                        ' 1960 + 67 - 2020 + 1 = 8 contribution ratios per
                                        ' CONTRIBUTION row.
                                        p = GlobalVariables.BirthYear + GlobalVariables.OldRetireAge - GlobalVariables.StartYear + 1
                                        ReDim GlobalVariables.FirstReturnYear(GlobalVariables.NumPortfolios)
                                        ReDim GlobalVariables.LastReturnYear(GlobalVariables.NumPortfolios)
                                        ReDim GlobalVariables.NumReturnYears(GlobalVariables.NumPortfolios)
                                        ReDim GlobalVariables.PortfolioAvgReturn(GlobalVariables.NumPortfolios)
                                        ReDim GlobalVariables.PortfolioStdDev(GlobalVariables.NumPortfolios)
                                        ' The INVESTMENT row counters are cleared for each
                                        ' portfolio, and portcount is reset so CURRENTPORTFOLIO
                                        ' rows fill slots from 1.
                                        For portcount = 1 To GlobalVariables.NumPortfolios
                                            ArrayPortPointer(portcount) = 0
                                        Next
                                        portcount = 0
                                    End If
                                Case "CURRENTPORTFOLIO"
                                    If currentRow.Length < 6 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        portcount = portcount + 1
                                        If portcount > GlobalVariables.NumPortfolios Then
                                            MsgBox("More CURRENTPORTFOLIO rows encountered than the number of portfolios specified (" & GlobalVariables.NumPortfolios & ").")
                                            InputError = True
                                        Else
                                            ' This name is the key that CONTRIBUTION, RETURNYEARS
                                            ' and INVESTMENT rows use to find the portfolio.
                                            GlobalVariables.PortfolioName(portcount) = currentRow(1)
                                            m = 0
                                            For j = 1 To GlobalVariables.NumCurrencies
                                                If currentRow(2) = GlobalVariables.CurrencySymbol(j) Then m = j
                                            Next
                                            If m = 0 Then
                                                MsgBox("Currency " & currentRow(2) & " in CURRENTPORTFOLIO row " & InputCounter & " is not one of the predefined currencies.")
                                                InputError = True
                                            Else
                                                ' The three start values are read only when the
                                                ' currency is known. After an unknown currency the
                                                ' read stops anyway.
                                                GlobalVariables.PortfolioCurrencies(portcount) = m
                                                If IsInputNumeric(currentRow(3)) Then
                                                    ' The exempt, sheltered and taxable start values are
                                                    ' kept apart. SavingsatEnd derives each portfolio's
                                                    ' sheltered and taxable shares from them.
                                                    GlobalVariables.PortfolioStartValExempt(portcount) = CDbl(currentRow(3))
                                                Else
                                                    MsgBox("Value 4 (" & currentRow(3) & ") in CURRENTPORTFOLIO row " & InputCounter & " is not numeric.")

                                                    InputError = True
                                                End If
                                                If IsInputNumeric(currentRow(4)) Then
                                                    GlobalVariables.PortfolioStartValShelter(portcount) = CDbl(currentRow(4))
                                                Else
                                                    MsgBox("Value 5(" & currentRow(4) & ") in CURRENTPORTFOLIO row " & InputCounter & " is not numeric.")

                                                    InputError = True
                                                End If
                                                If IsInputNumeric(currentRow(5)) Then
                                                    GlobalVariables.PortfolioStartValTaxable(portcount) = CDbl(currentRow(5))
                                                Else
                                                    MsgBox("Value 6 (" & currentRow(5) & ") in CURRENTPORTFOLIO row " & InputCounter & " is not numeric.")

                                                    InputError = True
                                                End If
                                            End If
                                        End If
                                    End If
                                Case "CONTRIBUTION"
                                    ' A CONTRIBUTION row holds the keyword, portfolio name and
                                    ' three yearly amounts, then p ratios. With p = 8 it needs 13
                                    ' fields.
                                    If currentRow.Length < 5 + p Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        m = 0
                                        For portcount = 1 To GlobalVariables.NumPortfolios
                                            If currentRow(1) = GlobalVariables.PortfolioName(portcount) Then m = portcount
                                        Next
                                        If m = 0 Then
                                            MsgBox("Portfolio " & currentRow(1) & " in CONTRIBUTION row " & InputCounter & " is not one of the predefined portfolios.")
                                            InputError = True
                                        Else
                                            If IsInputNumeric(currentRow(2)) Then
                                                GlobalVariables.PortfolioExContribution(m) = CDbl(currentRow(2))
                                            Else
                                                MsgBox("Value 3 (" & currentRow(2) & ") in CONTRIBUTION row " & InputCounter & " is not numeric.")

                                                InputError = True
                                            End If
                                            If IsInputNumeric(currentRow(3)) Then
                                                GlobalVariables.PortfolioShContribution(m) = CDbl(currentRow(3))
                                            Else
                                                MsgBox("Value 4 (" & currentRow(3) & ") in CONTRIBUTION row " & InputCounter & " is not numeric.")

                                                InputError = True
                                            End If
                                            If IsInputNumeric(currentRow(4)) Then
                                                GlobalVariables.PortfolioTaxContribution(m) = CDbl(currentRow(4))
                                            Else
                                                MsgBox("Value 5 (" & currentRow(4) & ") in CONTRIBUTION row " & InputCounter & " is not numeric.")

                                                InputError = True
                                            End If
                                            ' Ratios for years after p keep the 0 left by the
                                            ' ReDim, so StoreCashFlows produces no contributions
                                            ' after the latest retirement age.
                                            For k = 1 To p
                                                If IsInputNumeric(currentRow(4 + k)) Then
                                                    GlobalVariables.PortfolioContrRatio(m, k) = CDbl(currentRow(4 + k))
                                                Else
                                                    MsgBox("Value " & 5 + k & " (" & currentRow(4 + k) & ") in CONTRIBUTION row " & InputCounter & " is not numeric.")

                                                    InputError = True
                                                End If
                                            Next
                                        End If
                                    End If
                                Case "RETURNYEARS"
                                    If currentRow.Length < 5 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        m = 0
                                        For portcount = 1 To GlobalVariables.NumPortfolios
                                            If currentRow(1) = GlobalVariables.PortfolioName(portcount) Then m = portcount
                                        Next
                                        If m = 0 Then
                                            MsgBox("Portfolio " & currentRow(1) & " in RETURNYEARS row " & InputCounter & " is not one of the predefined portfolios.")
                                            InputError = True
                                        Else
                                            If IsInputNumeric(currentRow(2)) Then
                                                ' The investment arrays grow to the largest count
                                                ' seen. ReDim without Preserve clears them, so every
                                                ' RETURNYEARS row must come before the first
                                                ' INVESTMENT row.
                                                GlobalVariables.PortfolioNumInvestments(m) = CInt(currentRow(2))
                                                If GlobalVariables.PortfolioNumInvestments(m) > GlobalVariables.MaxNumInvestments Then
                                                    GlobalVariables.MaxNumInvestments = GlobalVariables.PortfolioNumInvestments(m)
                                                    ReDim GlobalVariables.InvestmentName(GlobalVariables.NumPortfolios, GlobalVariables.MaxNumInvestments)
                                                    ReDim GlobalVariables.InvestmentMixPercent(GlobalVariables.NumPortfolios, GlobalVariables.MaxNumInvestments)
                                                    ReDim GlobalVariables.InvestmentReturns(GlobalVariables.NumPortfolios, GlobalVariables.MaxNumInvestments, GlobalVariables.MaxNumReturnYears)
                                                End If
                                            Else
                                                MsgBox("Value 3 (" & currentRow(2) & ") in RETURNYEARS row " & InputCounter & " is not numeric.")

                                                InputError = True
                                            End If
                                            If IsInputNumeric(currentRow(3)) Then
                                                GlobalVariables.FirstReturnYear(m) = CInt(currentRow(3))
                                            Else
                                                MsgBox("Value 4 (" & currentRow(3) & ") in RETURNYEARS row " & InputCounter & " is not numeric.")

                                                InputError = True
                                            End If
                                            If IsInputNumeric(currentRow(4)) Then
                                                GlobalVariables.LastReturnYear(m) = CInt(currentRow(4))
                                            Else
                                                MsgBox("Value 5 (" & currentRow(4) & ") in RETURNYEARS row " & InputCounter & " is not numeric.")

                                                InputError = True
                                            End If
                                            ' First year 1990 and last year 2019 give 30 years of
                                            ' returns for that portfolio.
                                            GlobalVariables.NumReturnYears(m) = GlobalVariables.LastReturnYear(m) - GlobalVariables.FirstReturnYear(m) + 1
                                            If GlobalVariables.NumReturnYears(m) > GlobalVariables.MaxNumReturnYears Then
                                                GlobalVariables.MaxNumReturnYears = GlobalVariables.NumReturnYears(m)
                                                ' PortfolioYrlyReturns and InvestmentReturns are
                                                ' sized to the longest history among all portfolios.
                                                ' Shorter histories leave the extra slots at 0.
                                                ReDim GlobalVariables.PortfolioYrlyReturns(GlobalVariables.NumPortfolios, GlobalVariables.MaxNumReturnYears)
                                                ReDim GlobalVariables.InvestmentReturns(GlobalVariables.NumPortfolios, GlobalVariables.MaxNumInvestments, GlobalVariables.MaxNumReturnYears)
                                            End If
                                        End If
                                    End If
                                Case "INVESTMENT"
                                    If currentRow.Length < 4 Then
                                        MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                        InputError = True
                                    Else
                                        m = 0
                                        For portcount = 1 To GlobalVariables.NumPortfolios
                                            If currentRow(1) = GlobalVariables.PortfolioName(portcount) Then m = portcount
                                        Next
                                        If m = 0 Then
                                            MsgBox("Portfolio " & currentRow(1) & " in INVESTMENT row " & InputCounter & " is not one of the predefined portfolios.")
                                            InputError = True
                                        Else
                                            ' The n-th INVESTMENT row for a portfolio fills
                                            ' investment slot n. The order of these rows sets the
                                            ' investment order.
                                            ArrayPortPointer(m) += 1
                                            GlobalVariables.InvestmentName(m, ArrayPortPointer(m)) = currentRow(2)
                                            If IsInputNumeric(currentRow(3)) Then
                                                ' EvaluatePortfolios multiplies this value by each
                                                ' year's investment return and adds 1 to the sum, so
                                                ' mix values work as fractions: 0.6 for 60%.
                                                GlobalVariables.InvestmentMixPercent(m, ArrayPortPointer(m)) = CDbl(currentRow(3))
                                            Else
                                                MsgBox("Value 4 (" & currentRow(3) & ") in INVESTMENT row " & InputCounter & " is not numeric.")
                                                InputError = True
                                            End If
                                            ' After the keyword, portfolio, name and mix, one
                                            ' return is needed for each year in the portfolio's
                                            ' RETURNYEARS range.
                                            If currentRow.Length < 4 + GlobalVariables.NumReturnYears(m) Then
                                                MsgBox("Row " & InputCounter & " in the data input file (keyword=" & FirstWord & ") has too few fields. ")
                                                InputError = True
                                            Else
                                                For k = 1 To GlobalVariables.NumReturnYears(m)
                                                    If IsInputNumeric(currentRow(3 + k)) Then
                                                        GlobalVariables.InvestmentReturns(m, ArrayPortPointer(m), k) = CDbl(currentRow(3 + k))
                                                    Else
                                                        MsgBox("Value " & 4 + k & " (" & currentRow(3 + k) & ") in INVESTMENT row " & InputCounter & " is not numeric.")

                                                        InputError = True
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                Case Else
                                    ' An unknown keyword is only reported and does not set
                                    ' InputError, so reading continues with the next row.
                                    MsgBox("Unknown keyword encountered: " & FirstWord & ". Row is being ignored.")
                            End Select
                        End If
                    Catch ex As Microsoft.VisualBasic.FileIO.MalformedLineException
                        ' A line the parser cannot split is skipped with a message and is not
                        ' treated as an input error.
                        MsgBox("Line " & ex.Message & "is not valid and will be skipped.")
                    End Try
                End While
                GlobalVariables.DisplayString = Environment.NewLine & "Finished reading data input file."
                DisplayBox.AppendText(GlobalVariables.DisplayString)
            End Using
            ' GlobalError carries the read result to the review and calculate paths, which refuse
            ' to run while it is True.
            GlobalVariables.GlobalError = InputError

            If InputError Then
                Me.Close()
            Else
                ' For Stochastic runs, EvaluatePortfolios computes each portfolio's average return
                ' and deviation now, from the INVESTMENT rows. SavingsatEnd draws its random
                ' returns from these values.
                If GlobalVariables.RunType = "Stochastic" Then
                    GlobalVariables.CashFlowInitiated = False
                    GlobalVariables.StochasticReturnsInitiated = False

                    EvaluatePortfolios()

                End If
                GlobalVariables.DisplayString = Environment.NewLine & "Click the Review Input Data button to check what was in the data file."
                DisplayBox.AppendText(GlobalVariables.DisplayString)
                GlobalVariables.DisplayString = Environment.NewLine & "Click the Calculate button to generate results."
                DisplayBox.AppendText(GlobalVariables.DisplayString)
                GlobalVariables.DisplayString = Environment.NewLine & "Click the EXIT button to end the program, or select another data file."
                DisplayBox.AppendText(GlobalVariables.DisplayString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rejects blank or whitespace input. Accepts a plain number, or a single fraction such as 3/4
    ''' where both sides are numeric. A fraction is replaced by its value, 0.75, so the CDbl or
    ''' CInt that follows can read it.
    ''' </summary>
    Private Function IsInputNumeric(ByRef input As String) As Boolean
        If String.IsNullOrWhiteSpace(input) Then Return False
        If IsNumeric(input) Then Return True
        Dim parts = input.Split("/"c)
        ' A value with two or more slashes, such as 1/2/3, splits into three or more parts and is
        ' rejected.
        If parts.Length <> 2 Then Return False
        If Not (IsNumeric(parts(0)) AndAlso IsNumeric(parts(1))) Then Return False
        ' The rewrite goes through ByRef into the caller's array element, so a field holding 3/4
        ' becomes 0.75 before the caller's CDbl or CInt. A plain number is left as written.
        input = CStr(CDbl(parts(0)) / CDbl(parts(1)))
        Return True
    End Function

    ''' <summary>
    ''' Sorts the pointer slots 0 to NumFunds so that ArrayIn read through them rises; the values
    ''' themselves do not move. ByVal on an array still shares its elements, so the caller's pointer
    ''' array is reordered. Limits (30, 10, 20) with pointers 1, 2, 3 end as 2, 3, 1. The strict
    ''' comparison keeps equal values in their order.
    ''' </summary>
    Public Sub BubbleSortPointers(ByRef ArrayIn() As Integer, ByVal ArrayPtrs() As Integer)
        Dim endpoint As Integer
        Dim param As Integer
        For endpoint = GlobalVariables.NumFunds To 1 Step -1
            For param = 0 To endpoint - 1
                If ArrayIn(ArrayPtrs(param)) > ArrayIn(ArrayPtrs(param + 1)) Then
                    swap(ArrayPtrs(param), ArrayPtrs(param + 1))
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Sorts pointer slots 1 to NumFunds so that ArrayIn read through them falls, for example from
    ''' the largest MaxFundPercent to the smallest. Percents (10, 40, 25) give pointers 2, 3, 1.
    ''' Equal values keep their order because the comparison is strict.
    ''' </summary>
    Public Sub ReverseBubbleSortPointers(ByRef ArrayIn() As Integer, ByVal ArrayPtrs() As Integer)
        Dim startpoint As Integer
        Dim param As Integer
        For startpoint = 1 To GlobalVariables.NumFunds
            For param = GlobalVariables.NumFunds To startpoint + 1 Step -1
                If ArrayIn(ArrayPtrs(param - 1)) < ArrayIn(ArrayPtrs(param)) Then
                    swap(ArrayPtrs(param - 1), ArrayPtrs(param))
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Exchanges two integers in place. The callers pass array elements ByRef, so the two pointer
    ''' slots trade values.
    ''' </summary>
    Private Sub swap(ByRef data1 As Integer, ByRef data2 As Integer)
        Dim temp As Integer
        temp = data1
        data1 = data2
        data2 = temp
    End Sub

    Private Sub ReviewButton_Click(sender As Object, e As EventArgs) Handles ReviewButton.Click
        ' Review is refused until a file has been read without errors.
        If GlobalVariables.InputDataFile = "" Or GlobalVariables.GlobalError = True Then
            MsgBox("Either you have not read in a data file yet or an error has been encountered reading it.")
        Else
            ' Mixture files show the fund review form. Any other run type shows the stochastic
            ' review form.
            If GlobalVariables.RunType = "Mixture" Then
                InputReview.FilenameBox.Text = GlobalVariables.InputDataFile
                InputReview.TitleBox.Text = GlobalVariables.AnalyzerRunName
                InputReview.StartYearBox.Text = GlobalVariables.StartYear
                InputReview.NumYearsBox.Text = GlobalVariables.NumYears
                InputReview.NumFundsBox.Text = GlobalVariables.NumFunds
                InputReview.PercentBoxMax.Text = GlobalVariables.StepSizeMax
                InputReview.PercentBoxMin.Text = GlobalVariables.StepSizeMin
                InputReview.Show()
            Else
                StochasticInputReviewForm.FilenameBox.Text = GlobalVariables.InputDataFile
                StochasticInputReviewForm.TitleBox.Text = GlobalVariables.AnalyzerRunName
                StochasticInputReviewForm.StartYearBox.Text = GlobalVariables.StartYear
                ' The last year shown is the final calendar year covered: start 2020 with 36 years
                ' gives 2055.
                StochasticInputReviewForm.LastYearBox.Text = GlobalVariables.StartYear + GlobalVariables.NumYears - 1
                ' Rates are stored as fractions and shown as percent: an inflation of 0.025
                ' displays as 2.50%.
                Dim DisplayNumber As Double = GlobalVariables.InflationRate * 100
                StochasticInputReviewForm.InflationBox.Text = DisplayNumber.ToString("N2") & "%"
                DisplayNumber = GlobalVariables.RetiredTaxRate * 100
                StochasticInputReviewForm.RetiredTaxRate.Text = DisplayNumber.ToString("N1") & "%"
                ' For a Retired run the two age boxes show the end-age range instead of retirement
                ' ages, and their label is renamed to match.
                If GlobalVariables.LifeStage = "Saving" Then
                    StochasticInputReviewForm.RetirementEarliestBox.Text = GlobalVariables.YoungRetireAge
                    StochasticInputReviewForm.RetirementLatestBox.Text = GlobalVariables.OldRetireAge
                Else
                    StochasticInputReviewForm.RetirementEarliestBox.Text = GlobalVariables.EarlyEndAge
                    StochasticInputReviewForm.RetirementLatestBox.Text = GlobalVariables.LateEndAge
                    StochasticInputReviewForm.Label5.Text = "Range of End Ages:"
                End If
                StochasticInputReviewForm.NumTrialsBox.Text = GlobalVariables.NumTrials
                StochasticInputReviewForm.Show()
            End If
        End If

    End Sub

    Private Sub CalculateButton_Click(sender As Object, e As EventArgs) Handles CalculateButton.Click
        ' Mixture runs enumerate fund mixes. Stochastic runs split by life stage, and a Saving run
        ' tests retirement ages while a Retired run tests end ages.
        If GlobalVariables.RunType = "Mixture" Then
            MixtureCalculations()
        Else
            If GlobalVariables.RunType = "Stochastic" Then
                If GlobalVariables.LifeStage = "Saving" Then
                    StochasticCalculations()
                Else
                    RetiredStochasticCalculations()
                End If
            Else
                MsgBox("No calculations defined for runtype of " & GlobalVariables.RunType & ".")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds the list of stepsizes for the passes, from STEPSIZEMAX down to STEPSIZEMIN, then
    ''' starts the first pass through CalculateStep. The list is built even before the file check.
    ''' </summary>
    Public Sub MixtureCalculations()
        'First find out in how many decrements we are to check which fund mixes are successful. Use those values
        'to set up the parameters of the initial runs.
        'Standard values of stepsizes are 1,2,4,5,10,20,25,50 and 100

        Dim i As Integer
        Dim j As Integer
        Dim nStepSizeNotok As Integer
        Dim nStepSizeTooLow As Integer
        Dim StepSizes(9) As Integer


        StepSizes(1) = 100
        StepSizes(2) = 50
        StepSizes(3) = 25
        StepSizes(4) = 20
        StepSizes(5) = 10
        StepSizes(6) = 5
        StepSizes(7) = 4
        StepSizes(8) = 2
        StepSizes(9) = 1
        nStepSizeNotok = 1
        nStepSizeTooLow = 1
        i = 1
        Do
            ' StepSizes falls, so each index goes past every size above the bound. With max 20 and
            ' min 5, nStepSizeNotok becomes 4 (size 20) and nStepSizeTooLow becomes 6 (size 5).
            If (GlobalVariables.StepSizeMax < StepSizes(i)) Then nStepSizeNotok = Min(9, (i + 1))
            If (GlobalVariables.StepSizeMin < StepSizes(i)) Then nStepSizeTooLow = Min(9, (i + 1))
            i = i + 1
        Loop While i <= 9

        j = 0
        ' Copies the sizes between the two indexes in falling order. For 20 and 5 that gives
        ' TheseStepSizes 20, 10, 5 and StepLimit 3, one pass per size.
        For i = nStepSizeNotok To nStepSizeTooLow
            j = j + 1
            GlobalVariables.TheseStepSizes(j) = StepSizes(i)
        Next i
        GlobalVariables.StepLimit = j

        If GlobalVariables.InputDataFile = "" Or GlobalVariables.GlobalError = True Then
            MsgBox("Either you have not read in a data file yet or an error has been encountered reading it.")
        Else
            ' Clearing FundEverUsed before the first pass means each fund must appear on a
            ' frontier row in some pass to count as used. OutputResults sets the flags, and
            ' DropNeverUsed reads them.
            If GlobalVariables.NumYears > 0 Then
                For i = 1 To GlobalVariables.NumFunds
                    GlobalVariables.FundEverUsed(i) = False
                Next
                ' CalculateStep picks the stepsize from StepCounter, so the first pass uses the
                ' largest size in the list.
                GlobalVariables.StepCounter = 1
                CalculateStep()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Runs one pass of the mix search. It sets the stepsize and per-fund limits, sorts FundPtrs by
    ''' rising FundLimit, clears the result bins, and counts the mixes. If the user declines the
    ''' runtime, it offers up to three rounds of fund removal. Finally it enumerates and records
    ''' every mix and shows the results.
    ''' </summary>
    Public Sub CalculateStep()
        Dim TempfundLimitMax As Integer
        Dim j As Integer
        Dim temppercent As Integer
        Dim i As Integer

        ' StepCounter selects the pass, so pass 2 of the list 20, 10, 5 runs with a stepsize of
        ' 10.
        GlobalVariables.StepSize = GlobalVariables.TheseStepSizes(GlobalVariables.StepCounter)
        GlobalVariables.GoAheadwithRun = True

        ' From the second pass on, each fund's limit becomes the largest multiple of the new
        ' stepsize not above 1.5 times its highest percentage on the last frontier, but at least
        ' one step and at most 100. A fund that peaked at 30% with stepsize 10 gets 40, and an
        ' unused fund gets 10.
        If GlobalVariables.StepCounter > 1 Then
            OutputForm.Hide()


            For i = 1 To GlobalVariables.NumFunds
                'Set maximum mix percentage of each fund based on the results of the previous run
                TempfundLimitMax = CInt(Min(100, Max(GlobalVariables.StepSize, GlobalVariables.MaxFundPercent(i) * 1.5)))
                temppercent = 0
                Do While temppercent <= 100
                    If temppercent <= TempfundLimitMax Then GlobalVariables.FundLimit(i) = temppercent
                    temppercent = temppercent + GlobalVariables.StepSize
                Loop
            Next i
        End If

        'Set all of the fund limit pointers back to the original order to avoid confusion.
        'If the previous step was successful, it reordered them so that the highest usage was first.
        'We don't use this technique for the first step because it messes up the performance.

        BubbleSortPointers(GlobalVariables.FundLimit, GlobalVariables.FundPtrs)

        GlobalVariables.GintTrackFund = 1

        'Set up the initial arrays for returns and standard deviation
        j = 0
        ' Bins are reset on every pass. sngBillions marks a bin with no mix yet, and later code
        ' treats anything at or above sngMillions as empty.
        Do While j < 500
            j = j + 1
            GlobalVariables.ReturnArray(j) = 0.0
            GlobalVariables.StdDevArray(j) = GlobalVariables.sngBillions
            GlobalVariables.StdDevMin(j) = GlobalVariables.sngBillions
        Loop

        'Shows up the Count Optimize Results pop-up which tells how many mix combinations there are and how long it will take,
        'and puts up a button that lets the user get out of the run without waiting for completion. Also drops back the couch
        'by offering to drop unused or low performing funds.
        'GoAheadwithRun is normally True unless the user rejects the expected runtime, in which case it is set to False.
        CountOptCaller()

        'If the user rejects the count of combinations and runtime then just skip over everything and start over
        If GlobalVariables.GoAheadwithRun = False Then
            ' A declined or oversized count leads to the removal offers in turn: funds never used,
            ' funds unused in the last pass, then low-return funds. An accepted removal sets
            ' GoAheadwithRun and recounts. A refusal, or no candidates, leaves it False and moves
            ' on to the next offer.
            ProgressForm.Hide()

            'Allow the user to drop funds that were not used in the first run to save execution time based upon which of those funds
            'were used in the previous run. If the user rejects removal of those funds, jump across to the "bottom" of the next 'if
            'so we don't give him/her a chance to drop low performing funds immediately after rejecting the drop of unused ones.
            DropNeverUsed()

            If GlobalVariables.GoAheadwithRun = True Then
                'Shows up the Count Optimize Results pop-up which tells how many mix combinations there are and how long it will take,
                'and puts up a button that lets the user get out of the run without waiting for completion. Also drops back the couch
                'by offering to drop unused or low performing funds .
                'GoAheadwithRun is normally True unless the user rejects the expected runtime, in which case it is set to False.
                CountOptCaller()
            End If
        End If

        If GlobalVariables.GoAheadwithRun = False Then
            ProgressForm.Hide()

            'Allow the user to drop funds that were not used in the previous run to save execution time. If the user rejects removal
            'of those funds, jump across to the "bottom" of the next 'if so we don't give him/her a chance to drop low performing
            'funds immediately after rejecting the drop of unused ones.
            DropUnusedLastTime()

            If GlobalVariables.GoAheadwithRun = True Then
                'Shows up the Count Optimize Results pop-up which tells how many mix combinations there are and how long it will take,
                'and puts up a button that lets the user get out of the run without waiting for completion. Also drops back the couch
                'by offering to drop unused or low performing funds .
                'GoAheadwithRun is normally True unless the user rejects the expected runtime, in which case it is set to False.
                CountOptCaller()
            End If
        End If

        GlobalVariables.StillFundstoDrop = True
        If (GlobalVariables.StillFundstoDrop = True And GlobalVariables.GoAheadwithRun = False) Then
            ' DropLowReturn can clear StillFundstoDrop when no low-return fund remains that it
            ' would keep.
            ProgressForm.Hide()

            'Allow the user to drop funds that consistently perform below the specified minimum returns of all portfolios to save
            'execution time. If the user rejects removal of those funds, jump across to the end of the sub so we don't give him/her
            'a chance to drop low performing funds immediately after rejecting the drop of unused ones.
            DropLowReturn()

            If GlobalVariables.GoAheadwithRun = True Then
                'Shows up the Count Optimize Results pop-up which tells how many mix combinations there are and how long it will take,
                'and puts up a button that lets the user get out of the run without waiting for completion. Also drops back the couch
                'by offering to drop unused or low performing funds .
                'GoAheadwithRun is normally True unless the user rejects the expected runtime, in which case it is set to False.
                CountOptCaller()
            End If
        End If
        If GlobalVariables.GoAheadwithRun = True Then

            ' GintOptions starts at 1 for RecordResults' progress percentage, and StartTime is
            ' reset so the progress form times only the enumeration.
            GlobalVariables.GintTrackFund = 1
            GlobalVariables.GintOptions = 1
            GlobalVariables.StartTime = Date.Now.ToOADate
            ' The enumeration starts at the first fund in FundPtrs order with the full 100% still
            ' to allocate.
            FundCalc(1, 100)
            ProgressForm.Hide()
            ' OADate values are in days, so the difference times 24 times 3600 is seconds: 0.001
            ' days is 86.4 s.
            GlobalVariables.ExecutionTime = (Date.Now.ToOADate - GlobalVariables.StartTime) * 24 * 3600

            GlobalVariables.DisplayString = Environment.NewLine & "Calculations complete for a stepsize of " & GlobalVariables.StepSize & ". Displaying results."
            DisplayBox.AppendText(GlobalVariables.DisplayString)
            OutputResults()
        Else
            ProgressForm.Hide()
        End If

    End Sub

    ''' <summary>
    ''' pct is a fraction from 0 to 1. The remaining time is estimated once past 5%, assuming a
    ''' steady rate. After 30 s at 20%, the total is 150 s and 120 s remain, shown as 2.0 m.
    ''' </summary>
    Public Sub UpdateProgress(ByVal pct As Double)
        ' Updates the progress form with info about the elapsed time, time remaining,
        'and percentage of calcuations performed to date, and moves the bar accordingly.
        Dim temppercent As Integer = pct * 100
        Dim CurrentTime As Double = Date.Now.ToOADate
        Dim ElapsedTime As Double = (CurrentTime - GlobalVariables.StartTime) * 24 * 3600
        Dim TotalTime As Double
        Dim RemainingTime As Double
        If temppercent > 5 Then
            TotalTime = ElapsedTime / pct
            RemainingTime = TotalTime - ElapsedTime
        End If
        With ProgressForm
            .ProgLabel.Text = Format(pct, "0%") & " complete."
            ' The bar takes the whole percentage, 0 to 100.
            .ProgressBar1.Value = temppercent
            .ProgressBar1.PerformStep()
            If temppercent > 5 Then
                .ElapsedLabel.Text = "Elapsed time = " & TimeExpression(ElapsedTime)
                .RemainingLabel.Text = "Remaining time = " & TimeExpression(RemainingTime)
            Else
                .ElapsedLabel.Text = "Calculating..."
                .RemainingLabel.Text = " "
            End If
            .Refresh()
        End With

    End Sub

    ''' <summary>
    ''' Below 10 of a unit, one decimal is shown; otherwise whole numbers, with the unit growing
    ''' from seconds to minutes to hours. 45 gives "45 s", 300 gives "5.0 m", and 5400 gives "1.5
    ''' h".
    ''' </summary>
    Public Function TimeExpression(ByVal AmountofTime As Double) As String
        'Just expresses time in elapsed or remaining as s, m, or h as appropriate
        If AmountofTime < 10 Then
            Return AmountofTime.ToString("N1") & " s"
        Else
            If AmountofTime < 60 Then
                Return AmountofTime.ToString("N0") & " s"
            Else
                Dim TempTime = AmountofTime / 60
                If TempTime < 10 Then
                    Return TempTime.ToString("N1") & " m"
                Else
                    If TempTime < 60 Then
                        Return TempTime.ToString("N0") & " m"
                    Else
                        Dim TempTime2 = TempTime / 60
                        If TempTime2 < 10 Then
                            Return TempTime2.ToString("N1") & " h"
                        Else
                            Return TempTime2.ToString("N0") & " h"
                        End If
                    End If
                End If
            End If
        End If

    End Function
    ''' <summary>
    ''' Offers to remove every fund that has never appeared on a frontier row in any pass so far. If
    ''' the user accepts, it rebuilds the pointer orders and sets GoAheadwithRun so CalculateStep
    ''' recounts.
    ''' </summary>
    Public Sub DropNeverUsed()
        Dim i As Integer
        Dim j As Integer
        Dim Drop As MsgBoxResult
        Dim DropMsg As String
        GlobalVariables.nFundstoDrop = 0
        For i = 1 To GlobalVariables.NumFunds
            If GlobalVariables.FundEverUsed(i) = False Then
                GlobalVariables.nFundstoDrop = GlobalVariables.nFundstoDrop + 1
                GlobalVariables.ListtoDrop(GlobalVariables.nFundstoDrop) = i
            End If
        Next i
        ' With no candidates, or a refusal, GoAheadwithRun stays False and CalculateStep moves on
        ' to the next offer.
        If GlobalVariables.nFundstoDrop > 0 Then
            If GlobalVariables.nFundstoDrop = 1 Then
                DropMsg = "The following fund has never been used in any successful mixture so far: " & GlobalVariables.FundTicker(GlobalVariables.ListtoDrop(1)) & ". Would you consider dropping it from consideration to shorten runtime? (y/n)"
            Else
                DropMsg = "The following funds have never been used in any successful mixture so far: " & GlobalVariables.FundTicker(GlobalVariables.ListtoDrop(1))
                For i = 2 To GlobalVariables.nFundstoDrop
                    DropMsg = DropMsg & ", " & GlobalVariables.FundTicker(GlobalVariables.ListtoDrop(i))
                Next i
                DropMsg = DropMsg & ". Would you consider dropping them from consideration to shorten runtime? (y/n)"
            End If

            Drop = MsgBox(DropMsg, MsgBoxStyle.YesNo, "Drop Unused Funds?")
            If Drop = vbYes Then
                For i = GlobalVariables.nFundstoDrop To 1 Step -1
                    ' Removal copies the current last fund into the dropped slot and shrinks
                    ' NumFunds. Fund order is not kept and indexes change. ListtoDrop is
                    ' ascending and is walked from its end, so the last fund is never one still
                    ' to be dropped.
                    GlobalVariables.FundTicker(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundTicker(GlobalVariables.NumFunds)
                    GlobalVariables.FundName(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundName(GlobalVariables.NumFunds)
                    GlobalVariables.FundLimit(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundLimit(GlobalVariables.NumFunds)
                    GlobalVariables.MaxFundPercent(GlobalVariables.ListtoDrop(i)) = GlobalVariables.MaxFundPercent(GlobalVariables.NumFunds)
                    GlobalVariables.FundPrint(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundPrint(GlobalVariables.NumFunds)
                    GlobalVariables.FundEverUsed(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundEverUsed(GlobalVariables.NumFunds)
                    GlobalVariables.FundRecentlyUsed(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundRecentlyUsed(GlobalVariables.NumFunds)
                    GlobalVariables.MaxFundReturns(GlobalVariables.ListtoDrop(i)) = GlobalVariables.MaxFundReturns(GlobalVariables.NumFunds)
                    For j = 1 To GlobalVariables.NumYears
                        GlobalVariables.FundReturns(GlobalVariables.ListtoDrop(i), j) = GlobalVariables.FundReturns(GlobalVariables.NumFunds, j)
                    Next j
                    GlobalVariables.NumFunds = GlobalVariables.NumFunds - 1
                Next i
                ' Removal changes fund indexes, so both pointer arrays restart as the identity and
                ' are sorted again. FundPtrs rises by FundLimit, and FundBackPtrs falls by
                ' MaxFundPercent.
                For i = 1 To GlobalVariables.NumFunds
                    GlobalVariables.FundPtrs(i) = i
                    GlobalVariables.FundBackPtrs(i) = i
                Next i
                BubbleSortPointers(GlobalVariables.FundLimit, GlobalVariables.FundPtrs)
                ReverseBubbleSortPointers(GlobalVariables.MaxFundPercent, GlobalVariables.FundBackPtrs)
                GlobalVariables.GoAheadwithRun = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same removal as DropNeverUsed, but the candidates are funds absent from the frontier of the
    ''' latest pass only. OutputResults rebuilds FundRecentlyUsed on each pass.
    ''' </summary>
    Public Sub DropUnusedLastTime()
        Dim i As Integer
        Dim j As Integer
        Dim Drop As MsgBoxResult
        Dim DropMsg As String
        GlobalVariables.nFundstoDrop = 0
        For i = 1 To GlobalVariables.NumFunds
            If GlobalVariables.FundRecentlyUsed(i) = False Then
                GlobalVariables.nFundstoDrop = GlobalVariables.nFundstoDrop + 1
                GlobalVariables.ListtoDrop(GlobalVariables.nFundstoDrop) = i
            End If
        Next i
        If GlobalVariables.nFundstoDrop > 0 Then
            If GlobalVariables.nFundstoDrop = 1 Then
                DropMsg = "The following fund was not used in the most recent set of mixtures: " & GlobalVariables.FundTicker(GlobalVariables.ListtoDrop(1)) & ". Would you consider dropping it from consideration to shorten runtime? (y/n)"
            Else
                DropMsg = "The following funds were not used in the most recent set of mixtures: " & GlobalVariables.FundTicker(GlobalVariables.ListtoDrop(1))
                For i = 2 To GlobalVariables.nFundstoDrop
                    DropMsg = DropMsg & ", " & GlobalVariables.FundTicker(GlobalVariables.ListtoDrop(i))
                Next i
                DropMsg = DropMsg & ". Would you consider dropping them from consideration to shorten runtime? (y/n)"
            End If

            Drop = MsgBox(DropMsg, MsgBoxStyle.YesNo, "Drop Unused Funds?")
            If Drop = vbYes Then
                For i = GlobalVariables.nFundstoDrop To 1 Step -1
                    GlobalVariables.FundTicker(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundTicker(GlobalVariables.NumFunds)
                    GlobalVariables.FundName(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundName(GlobalVariables.NumFunds)
                    GlobalVariables.FundLimit(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundLimit(GlobalVariables.NumFunds)
                    GlobalVariables.MaxFundPercent(GlobalVariables.ListtoDrop(i)) = GlobalVariables.MaxFundPercent(GlobalVariables.NumFunds)
                    GlobalVariables.FundPrint(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundPrint(GlobalVariables.NumFunds)
                    GlobalVariables.FundEverUsed(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundEverUsed(GlobalVariables.NumFunds)
                    GlobalVariables.FundRecentlyUsed(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundRecentlyUsed(GlobalVariables.NumFunds)
                    GlobalVariables.MaxFundReturns(GlobalVariables.ListtoDrop(i)) = GlobalVariables.MaxFundReturns(GlobalVariables.NumFunds)
                    For j = 1 To GlobalVariables.NumYears
                        GlobalVariables.FundReturns(GlobalVariables.ListtoDrop(i), j) = GlobalVariables.FundReturns(GlobalVariables.NumFunds, j)
                    Next j
                    GlobalVariables.NumFunds = GlobalVariables.NumFunds - 1
                Next i
                ' Indexes have shifted after removal, so the pointer orders are rebuilt before the
                ' next count.
                For i = 1 To GlobalVariables.NumFunds
                    GlobalVariables.FundPtrs(i) = i
                    GlobalVariables.FundBackPtrs(i) = i
                Next i
                BubbleSortPointers(GlobalVariables.FundLimit, GlobalVariables.FundPtrs)
                ReverseBubbleSortPointers(GlobalVariables.MaxFundPercent, GlobalVariables.FundBackPtrs)
                GlobalVariables.GoAheadwithRun = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Offers to remove funds whose best frontier return is below the lowest portfolio target and
    ''' whose highest share equals the smallest highest share of any fund. FundBackPtrs must already
    ''' fall by MaxFundPercent, so its last slot names that smallest share.
    ''' </summary>
    Public Sub DropLowReturn()
        Dim i As Integer
        Dim j As Integer
        Dim Drop As MsgBoxResult
        Dim DropMsg As String
        Dim nPermFunds As Integer
        GlobalVariables.nFundstoDrop = 0
        nPermFunds = 0
        For i = 1 To GlobalVariables.NumFunds
            ' With a lowest target of 5%, a fund that never reached 5% and whose highest share
            ' ties the smallest (for instance 0%) is offered. One that reached 4.8% at 10% is only
            ' counted in nPermFunds.
            If GlobalVariables.MaxFundReturns(i) < GlobalVariables.LowestPortfolioTargetReturn Then
                If GlobalVariables.MaxFundPercent(i) = GlobalVariables.MaxFundPercent(GlobalVariables.FundBackPtrs(GlobalVariables.NumFunds)) Then
                    GlobalVariables.nFundstoDrop = GlobalVariables.nFundstoDrop + 1
                    GlobalVariables.ListtoDrop(GlobalVariables.nFundstoDrop) = i
                Else
                    nPermFunds = nPermFunds + 1
                End If
            End If
        Next i

        ' When every low-return fund is offered, or there are none, StillFundstoDrop is cleared.
        If nPermFunds = 0 Then GlobalVariables.StillFundstoDrop = False

        If GlobalVariables.nFundstoDrop > 0 Then
            If GlobalVariables.nFundstoDrop = 1 Then
                DropMsg = "The following fund was not part of any mixture that reached the target return of the " & GlobalVariables.WhichPortisLowest & " portfolio and was never included at more than " & GlobalVariables.MaxFundPercent(GlobalVariables.FundBackPtrs(GlobalVariables.NumFunds)) & "% in any mix: " & GlobalVariables.FundTicker(GlobalVariables.ListtoDrop(1)) & ". Would you consider dropping it from consideration to shorten runtime? (y/n)"
            Else
                DropMsg = "The following funds were not part of any mixture that reached the target return of the " & GlobalVariables.WhichPortisLowest & " portfolio and were never included at more than " & GlobalVariables.MaxFundPercent(GlobalVariables.FundBackPtrs(GlobalVariables.NumFunds)) & "% in any mix: " & GlobalVariables.FundTicker(GlobalVariables.ListtoDrop(1))
                For i = 2 To GlobalVariables.nFundstoDrop
                    DropMsg = DropMsg & ", " & GlobalVariables.FundTicker(GlobalVariables.ListtoDrop(i))
                Next i
                DropMsg = DropMsg & ". Would you consider dropping them from consideration to shorten runtime? (y/n)"
            End If

            Drop = MsgBox(DropMsg, MsgBoxStyle.YesNo, "Drop Low Return Funds?")
            If Drop = vbYes Then
                For i = GlobalVariables.nFundstoDrop To 1 Step -1
                    GlobalVariables.FundTicker(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundTicker(GlobalVariables.NumFunds)
                    GlobalVariables.FundName(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundName(GlobalVariables.NumFunds)
                    GlobalVariables.FundLimit(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundLimit(GlobalVariables.NumFunds)
                    GlobalVariables.MaxFundPercent(GlobalVariables.ListtoDrop(i)) = GlobalVariables.MaxFundPercent(GlobalVariables.NumFunds)
                    GlobalVariables.FundPrint(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundPrint(GlobalVariables.NumFunds)
                    GlobalVariables.FundEverUsed(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundEverUsed(GlobalVariables.NumFunds)
                    GlobalVariables.FundRecentlyUsed(GlobalVariables.ListtoDrop(i)) = GlobalVariables.FundRecentlyUsed(GlobalVariables.NumFunds)
                    GlobalVariables.MaxFundReturns(GlobalVariables.ListtoDrop(i)) = GlobalVariables.MaxFundReturns(GlobalVariables.NumFunds)
                    For j = 1 To GlobalVariables.NumYears
                        GlobalVariables.FundReturns(GlobalVariables.ListtoDrop(i), j) = GlobalVariables.FundReturns(GlobalVariables.NumFunds, j)
                    Next j
                    GlobalVariables.NumFunds = GlobalVariables.NumFunds - 1
                Next i
                For i = 1 To GlobalVariables.NumFunds
                    GlobalVariables.FundPtrs(i) = i
                    GlobalVariables.FundBackPtrs(i) = i
                Next i
                BubbleSortPointers(GlobalVariables.FundLimit, GlobalVariables.FundPtrs)
                ReverseBubbleSortPointers(GlobalVariables.MaxFundPercent, GlobalVariables.FundBackPtrs)
                GlobalVariables.GoAheadwithRun = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Counts the mixes for the current pass, times the count, scales that time to an expected run
    ''' time, and asks the user to confirm. A refusal or an oversized count leaves GoAheadwithRun
    ''' False.
    ''' </summary>
    Public Sub CountOptCaller()
        'Shows up the Count Optimize Results pop-up which tells how many mix combinations there are and how long it will take,
        'and puts up a button that lets the user get out of the run without waiting for completion.
        'GoAheadwithRun is normally True unless the user rejects the expected runtime, in which case it is set to False.
        Dim Factor1 As Double
        Dim Factor2 As Double
        Dim Factor3 As Double
        Dim Adjustment As Double
        Dim Response As MsgBoxResult

        ProgressForm.Label1.Text = "Processing fund combination options"
        ' The progress form moves down 300 pixels only when it is first shown, so later counts
        ' and passes do not keep pushing it lower.
        Dim FirstShown As Boolean = Not ProgressForm.IsHandleCreated
        ProgressForm.Show()
        If FirstShown Then ProgressForm.Location = New Point(ProgressForm.Location.X, ProgressForm.Location.Y + 300)
        UpdateProgress(0)

        ' StartTime is reset so ExecutionTime measures only the count, which is the basis of the
        ' estimate below.
        GlobalVariables.StartTime = Date.Now.ToOADate
        GlobalVariables.GintTotalOpts = 0
        ' The progress label refreshes every 100,000 counted mixes, and a continue prompt appears
        ' every 100,000,000.
        GlobalVariables.GintBreakOpts = 100000
        GlobalVariables.GintHugeOpts = 100000000
        CountOpt(1, 100)
        GlobalVariables.ExecutionTime = (Date.Now.ToOADate - GlobalVariables.StartTime) * 24 * 3600
        ' A count of 500 million or more cancels the run without showing the count.
        If GlobalVariables.GintTotalOpts < 500000000.0F Then
            ' Counts below 1000 are shown plainly, because the "0,000" format would pad them with
            ' leading zeros.
            If GlobalVariables.GintTotalOpts < 1000 Then
                GlobalVariables.DisplayString = Environment.NewLine & "Processing " & Format(GlobalVariables.GintTotalOpts, "0") & " fund combination options."
                DisplayBox.AppendText(GlobalVariables.DisplayString)
            Else
                GlobalVariables.DisplayString = Environment.NewLine & "Processing " & Format(GlobalVariables.GintTotalOpts, "0,000") & " fund combination options."
                DisplayBox.AppendText(GlobalVariables.DisplayString)
            End If
            ProgressForm.Label1.Text = "Processing " & Format(GlobalVariables.GintTotalOpts, "0,000") & " fund combination options"
        Else
            GlobalVariables.GoAheadwithRun = False
        End If


        If GlobalVariables.GoAheadwithRun = True Then

            'Using a multiple regression equation that predicts execution time as a function of the number or funds,
            'the number of portfolios, and the total number of options, we expect the run to take about
            'ExecutionTime seconds. Let's see if the user wants to proceed with this.
            Factor1 = 1.181 * GlobalVariables.NumFunds - 8.239
            Factor2 = 188.03 - 23.757 * GlobalVariables.NumFunds
            Factor3 = 0.06 * GlobalVariables.NumYears + 0.4
            Adjustment = (Factor1 * Log(GlobalVariables.GintTotalOpts) + Factor2) * Factor3
            GlobalVariables.ExecutionTime = (GlobalVariables.ExecutionTime * Adjustment) / 60
            ' Runs expected to take one minute or less start without asking. From 60 minutes up,
            ' the estimate is shown in hours.
            If GlobalVariables.ExecutionTime > 1 Then
                If GlobalVariables.ExecutionTime < 60 Then
                    Response = MsgBox("Expected execution time is about " & Format(GlobalVariables.ExecutionTime, "0.0") & " minutes." & vbCrLf & "Do you wish to continue?", MsgBoxStyle.YesNo, "Escape Hatch")
                Else
                    GlobalVariables.ExecutionTime = GlobalVariables.ExecutionTime / 60
                    Response = MsgBox("Expected execution time is about " & Format(GlobalVariables.ExecutionTime, "0.0") & " hours." & vbCrLf & "Do you wish to continue?", MsgBoxStyle.YesNo, "Escape Hatch")
                End If
                If Response = vbNo Then
                    ProgressForm.Hide()
                    GlobalVariables.GoAheadwithRun = False
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Counts every allocation of 100% across the funds in FundPtrs order. Each fund takes values
    ''' from the smaller of its limit and what remains, stepping down to 0, and the last fund takes
    ''' whatever remains. Three funds at stepsize 50 with limits 100 give 6 mixes. The walk must
    ''' match FundCalc's so the progress percentages line up.
    ''' </summary>
    Public Sub CountOpt(ByVal intThisFund As Integer, ByVal intPercentLimit As Integer)
        Dim intNextFund As Integer
        Dim intNewLimit As Integer
        Dim Response As MsgBoxResult
        Dim AreWeThere As Boolean = True

        ' Once nothing is left to allocate, every remaining fund gets 0 and exactly one mix is
        ' counted.
        If intPercentLimit = 0 Then
            'No funds remaining to be allocated. Fill in a zero (or quit if we're done allocating values.)
            GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisFund)) = 0
            intNextFund = intThisFund + 1
            If intNextFund < GlobalVariables.NumFunds Then
                CountOpt(intNextFund, 0)
            Else
                'All funds have been allocated. Fill in last fund and count this option
                GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intNextFund)) = 0
                GlobalVariables.GintTotalOpts = GlobalVariables.GintTotalOpts + 1
            End If
        Else
            'At least one fund remains to be allocated. Fill in this one with the maximum number of decrements
            GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisFund)) = GlobalVariables.FundLimit(GlobalVariables.FundPtrs(intThisFund))
            If intPercentLimit < GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisFund)) Then
                GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisFund)) = intPercentLimit
            End If

            intNextFund = intThisFund + 1
            ' Every 100,000 counted mixes the label shows the count rounded to the nearest
            ' 100,000: 340,001 shows as "300,000".
            If GlobalVariables.GintTotalOpts > GlobalVariables.GintBreakOpts Then
                ' Update the progress form to show how many options have been counted so far
                With ProgressForm
                    .Label1.Text = "At least " & Format((Round((GlobalVariables.GintTotalOpts / 100000), 0) * 100000), "0,000") & " options will be processed..."
                    .Refresh()
                End With

                If GlobalVariables.GintTotalOpts > GlobalVariables.GintHugeOpts Then
                    Response = MsgBox("Execution time is likely to be long." & vbCrLf & "Do you wish to continue?", MsgBoxStyle.YesNo, "Escape Hatch")
                    ' Answering No raises the count to sngBillions. Every loop here then stops,
                    ' because they run only while the count is below it.
                    If Response = vbNo Then
                        GlobalVariables.GintTotalOpts = GlobalVariables.sngBillions 'Stop the counting
                    Else
                        GlobalVariables.GintHugeOpts = GlobalVariables.GintHugeOpts + 100000000
                    End If
                End If

                GlobalVariables.GintBreakOpts = GlobalVariables.GintBreakOpts + 100000
            End If

            'Count up to one billion options. After that it's hopeless anyway.
            Do While AreWeThere And GlobalVariables.GintTotalOpts < GlobalVariables.sngBillions
                If GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisFund)) = 0 Then
                    AreWeThere = False
                End If
                intNewLimit = intPercentLimit - GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisFund))
                If intNextFund < GlobalVariables.NumFunds Then
                    CountOpt(intNextFund, intNewLimit)
                Else
                    'Last one to be allocated
                    GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intNextFund)) = intNewLimit
                    GlobalVariables.GintTotalOpts = GlobalVariables.GintTotalOpts + 1
                End If

                ' The decrement is clamped at 0. With the allowed stepsizes, a value that started
                ' at a multiple of the step reaches 0 exactly.
                GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisFund)) = Max(0, (GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisFund)) - GlobalVariables.StepSize))
            Loop
        End If
    End Sub

    ''' <summary>
    ''' Walks the same allocations in the same order as CountOpt, but calls RecordResults for each
    ''' complete mix instead of counting it. GintPercent is indexed through FundPtrs, so it holds
    ''' each fund's share by its real fund index.
    ''' </summary>
    Public Sub FundCalc(ByVal intThisfund As Integer, ByVal intPercentLimit As Integer)
        Dim intNextFund As Integer
        Dim intNewLimit As Integer
        Dim AreWeThere As Boolean = True

        If intPercentLimit = 0 Then
            'No funds remaining to be allocated. Fill in a zero (or quit if we're done allocating values.)
            GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisfund)) = 0
            intNextFund = intThisfund + 1
            If intNextFund < GlobalVariables.NumFunds Then
                FundCalc(intNextFund, 0)
            Else
                'All funds have been allocated. Fill in last fund and check to see if above threshold
                GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intNextFund)) = 0
                RecordResults()
            End If
        Else
            'At least one fund remains to be allocated. Fill in this one with the maximum number of decrements
            GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisfund)) = GlobalVariables.FundLimit(GlobalVariables.FundPtrs(intThisfund))
            If intPercentLimit < GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisfund)) Then
                GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisfund)) = intPercentLimit
            End If

            intNextFund = intThisfund + 1
            Do While AreWeThere
                If GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisfund)) = 0 Then
                    AreWeThere = False
                End If
                ' The remainder is clamped at 0, so the last fund never receives a negative share.
                intNewLimit = Max(0, (intPercentLimit - GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisfund))))
                If intNextFund < GlobalVariables.NumFunds Then
                    FundCalc(intNextFund, intNewLimit)
                Else
                    'Last one to be allocated
                    GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intNextFund)) = intNewLimit
                    RecordResults()
                End If
                GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisfund)) = Max(0, (GlobalVariables.GintPercent(GlobalVariables.FundPtrs(intThisfund)) - GlobalVariables.StepSize))
            Loop
        End If
    End Sub


    ''' <summary>
    ''' Scores the current mix: its compound average return and sample deviation over NumYears, both
    ''' in percent. It keeps the mix in its return bin if it is less volatile than the mix held
    ''' there. It also advances the progress count.
    ''' </summary>
    Public Sub RecordResults()
        Dim i As Integer
        Dim CompoundGrowth As Single = 1
        Dim SumReturn As Single = 0
        Dim SumofSquares As Single = 0

        Dim PercentBefore As Integer
        Dim PercentDone As Integer
        Dim Year As Integer
        Dim ThisYrReturn As Single
        Dim TempReturn As Single
        Dim TempDev As Single

        ' The form is refreshed only when the rounded whole percentage changes, at most about 100
        ' times per run. GintOptions starts at 1, so the last mix can round above 100; it is
        ' clamped.
        PercentBefore = CInt(Round((GlobalVariables.GintOptions / GlobalVariables.GintTotalOpts) * 100, 0))
        GlobalVariables.GintOptions = (GlobalVariables.GintOptions + 1)
        PercentDone = CInt(Round((GlobalVariables.GintOptions / GlobalVariables.GintTotalOpts) * 100, 0))
        If PercentDone <> PercentBefore Then
            If PercentDone > 100 Then PercentDone = 100
            UpdateProgress(PercentDone / 100)
        End If

        For Year = 1 To GlobalVariables.NumYears
            ThisYrReturn = 0
            i = 0
            Do While i < GlobalVariables.NumFunds
                i = i + 1
                ' Whole percentages times fractional returns, divided by 100 below, give the mix's
                ' return as a fraction. 60% of 0.10 plus 40% of 0.05 gives 0.08.
                ThisYrReturn = ThisYrReturn + (GlobalVariables.GintPercent(i) * GlobalVariables.FundReturns(i, Year))
            Loop
            ThisYrReturn = ThisYrReturn / 100
            CompoundGrowth = CompoundGrowth * (1 + ThisYrReturn)
            SumReturn = SumReturn + ThisYrReturn
            SumofSquares = SumofSquares + (ThisYrReturn * ThisYrReturn)
        Next Year

        ' The compound average return in percent. Two years of 0.10 and -0.05 grow by 1.045, whose
        ' square root is 1.02225, so about 2.23%.
        TempReturn = ((Exp(Log(CompoundGrowth) / GlobalVariables.NumYears) - 1) * 100)
        ' The sample variance from running sums: for 0.10 and -0.05, (0.0125 - 0.00125) / 1 =
        ' 0.01125, whose square root gives about 10.61%.
        TempDev = (SumofSquares - ((SumReturn * SumReturn) / GlobalVariables.NumYears)) / (GlobalVariables.NumYears - 1)
        If TempDev > 0 Then TempDev = Math.Sqrt(TempDev) * 100
        ' A variance slightly below 0 from rounding is treated as 0.
        If TempDev < 0 Then TempDev = 0
        If TempReturn >= 0 Then
            ' Each return goes into a 0.1% bin, rounded to the nearest: 6.27% gives Int(63.2) =
            ' 63. Returns below 0.05% share bin 1. A bin keeps only the mix with the lowest
            ' deviation seen so far, so a later mix in the same bin replaces it only if strictly
            ' less volatile. Negative returns are never recorded. The 500 bins cover returns up to
            ' about 50%.
            Dim ReturnBin As Integer = Max(1, Int((TempReturn + 0.05) * 10))
            If TempDev < GlobalVariables.StdDevArray(ReturnBin) Then
                i = 0
                Do While i < GlobalVariables.NumFunds
                    i = i + 1
                    ' The whole mix is copied into the bin, so the bin later shows the exact
                    ' percentages behind its return and deviation.
                    GlobalVariables.GintPercentArray(i, ReturnBin) = GlobalVariables.GintPercent(i)
                Loop
                GlobalVariables.ReturnArray(ReturnBin) = TempReturn
                GlobalVariables.StdDevArray(ReturnBin) = TempDev
            End If
        End If

    End Sub

    ''' <summary>
    ''' Shows the current pass: a key grid of funds, a grid of frontier rows, the mixes matched to
    ''' each target portfolio, and a chart. On the way it rebuilds the per-fund usage flags, highest
    ''' shares and highest returns that the next pass and the drop routines use.
    ''' </summary>
    Public Sub OutputResults()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim SizeofKeyGridX As Integer
        Dim SizeofKeyGridY As Integer
        Dim ResultsColumnWidth As Integer
        Dim ResultsRowHeight As Integer
        Dim ResultsYLength As Integer

        Dim SizeofResultsGridX As Integer
        Dim SizeofResultsGridY As Integer
        Dim IColumn As Integer
        Dim PortfolioColumns As Integer

        Dim lowestX As Double
        Dim highestX As Double
        Dim PortfolioNum As Integer

        ResultsColumnWidth = 50
        ResultsRowHeight = 20
        SizeofKeyGridX = 300
        ' The key grid is sized for one 20-pixel row per fund plus one, plus 20 pixels.
        SizeofKeyGridY = 20 + ResultsRowHeight * (GlobalVariables.NumFunds + 1)


        OutputForm.Label1.Text = GlobalVariables.AnalyzerRunName
        OutputForm.NumYearsBox.Text = GlobalVariables.NumYears
        OutputForm.StartYearBox.Text = GlobalVariables.StartYear
        ' The button reads Close on the pass at the smallest stepsize and Next on earlier passes.
        If (GlobalVariables.StepSize = GlobalVariables.StepSizeMin) Then
            OutputForm.CloseThisForm.Text = "Close"
        Else
            OutputForm.CloseThisForm.Text = "Next"
        End If

        OutputForm.PassLabel.Text = "Pass " & GlobalVariables.StepCounter & " of " & GlobalVariables.StepLimit
        OutputForm.MixLabel.Text = "Fund Mix Performance and Ratios (%) for Stepsize of " & GlobalVariables.StepSize & "%:"

        ' The matches start at 1000 so that any real return or deviation is closer to a target.
        ' With a target of 6, 1000 is 994 away.
        For j = 1 To GlobalVariables.NumPortfolios
            For k = 1 To 3
                GlobalVariables.PortfolioFoundReturn(j, k) = 1000
                GlobalVariables.PortfolioFoundDeviation(j, k) = 1000
            Next k
        Next j

        With OutputForm.KeyGrid
            .RowCount = GlobalVariables.NumFunds
            .ColumnCount = 2
            .Columns(0).Name = "Symbol"
            .Columns(1).Name = "Fund Name"
            .Size = New System.Drawing.Size(SizeofKeyGridX, SizeofKeyGridY)
            .Columns(0).Width = ResultsColumnWidth                             'Set the column width
            .Columns(1).Width = SizeofKeyGridX - ResultsColumnWidth - 20       'Set the column width

            ' FundPrint, FundRecentlyUsed, MaxFundPercent and MaxFundReturns are rebuilt from this
            ' pass's frontier only. FundEverUsed is not cleared here, so it builds up across
            ' passes.
            For i = 1 To GlobalVariables.NumFunds   'Fill the key grid of funds. Also set FundPrint to False (not printed) for all funds.
                .Rows(i - 1).Height = ResultsRowHeight
                .Rows(i - 1).Cells(0).Value = GlobalVariables.FundTicker(i)
                .Rows(i - 1).Cells(1).Value = GlobalVariables.FundName(i)
                GlobalVariables.FundPrint(i) = False
                GlobalVariables.FundRecentlyUsed(i) = False
                GlobalVariables.MaxFundPercent(i) = 0
                GlobalVariables.MaxFundReturns(i) = 0
            Next i
        End With

        ' j counts rows for sizing the grid, starting from a small margin. The rows are counted
        ' again when they are filled below.
        j = 2
        k = 2
        ' StdDevMin is filled from bin 500 downward. Each bin below 500 ends up holding the lowest
        ' deviation found in any higher-return bin.
        GlobalVariables.StdDevMin(500) = CSng(GlobalVariables.StdDevArray(500))
        If GlobalVariables.StdDevArray(500) < GlobalVariables.sngMillions Then j = j + 1
        For IColumn = 500 To 2 Step -1
            m = IColumn - 1
            GlobalVariables.StdDevMin(m) = GlobalVariables.StdDevMin(IColumn)
            If GlobalVariables.StdDevMin(m) > GlobalVariables.StdDevArray(IColumn) Then GlobalVariables.StdDevMin(m) = GlobalVariables.StdDevArray(IColumn)
            ' A bin is on the frontier when it holds a mix and its deviation is strictly below
            ' that of every higher-return bin. With bins of 6%, 7% and 8% at deviations 6, 9 and
            ' 12 all stay, but a 6.5% bin at 10 drops because 7% has 9.
            If GlobalVariables.StdDevArray(IColumn) < GlobalVariables.sngMillions And GlobalVariables.StdDevArray(IColumn) < GlobalVariables.StdDevMin(IColumn) Then
                j = j + 1
                i = 0
                Do While i < GlobalVariables.NumFunds
                    i = i + 1
                    ' Only funds with a positive share in a frontier mix are marked, and their
                    ' highest share and highest return so far are kept. DropLowReturn and the next
                    ' pass's limits rely on these values.
                    If GlobalVariables.GintPercentArray(i, IColumn) > 0 Then
                        GlobalVariables.FundPrint(i) = True
                        GlobalVariables.FundRecentlyUsed(i) = True
                        GlobalVariables.FundEverUsed(i) = True
                        If GlobalVariables.GintPercentArray(i, IColumn) > GlobalVariables.MaxFundPercent(i) Then
                            GlobalVariables.MaxFundPercent(i) = GlobalVariables.GintPercentArray(i, IColumn)
                        End If
                        If GlobalVariables.ReturnArray(IColumn) > GlobalVariables.MaxFundReturns(i) Then
                            GlobalVariables.MaxFundReturns(i) = GlobalVariables.ReturnArray(IColumn)
                        End If
                    End If
                Loop
            End If
            ' At this point, I know the lowest standard deviation that can be achieved in a client-feasible way.
            ' Adjust stddevmin so it's no higher than a viable deviation
            ' If higher, notice that it doesn't work and set it to the next higher value.
        Next IColumn

        'Sort the funds in order of highest to lowest allocations
        ReverseBubbleSortPointers(GlobalVariables.MaxFundPercent, GlobalVariables.FundBackPtrs)

        ' The fund columns are 70 wide. FundBackPtrs was sorted just above, so the columns run
        ' from the fund with the highest share to the lowest.
        ResultsColumnWidth = 70
        i = 0
        k = 2
        ' k becomes 2 plus the number of funds that appear on the frontier, one column each after
        ' return and deviation.
        Do While i < GlobalVariables.NumFunds
            i = i + 1
            If GlobalVariables.FundPrint(i) Then
                k = k + 1
            End If
        Loop

        ' The grid is capped 50 pixels short of the screen's working area. At most 30 rows are
        ' made visible before it needs to scroll.
        SizeofResultsGridX = Min(GlobalVariables.MaxFormWidth - 50, ResultsColumnWidth * k)
        ResultsRowHeight = 20
        ResultsYLength = j + 1
        If ResultsYLength > 30 Then ResultsYLength = 30
        SizeofResultsGridY = Min(GlobalVariables.MaxFormHeight - 50, ResultsRowHeight * (ResultsYLength + 1))

        With OutputForm.ResultsGrid
            .RowCount = j
            .ColumnCount = k
            .Size = New System.Drawing.Size(SizeofResultsGridX, SizeofResultsGridY)
            .Columns(0).Name = "Average Annual Return (%)"                          'Set the column name
            .Columns(0).Width = 60
            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight       'Set the column alignment
            .Columns(1).Name = "Standard Deviation (%)"                             'Set the column name
            .Columns(1).Width = 60
            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight      'Set the column alignment

            i = 0
            k = 0
            Do While i < GlobalVariables.NumFunds
                i = i + 1
                If GlobalVariables.FundPrint(GlobalVariables.FundBackPtrs(i)) Then
                    k = k + 1
                    .Columns(k + 1).Name = GlobalVariables.FundTicker(GlobalVariables.FundBackPtrs(i))  'Set the column name
                    .Columns(k + 1).Width = ResultsColumnWidth                                   'Set the column width
                    .Columns(k + 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight         'Set the column alignment
                End If
            Loop

            ' The column count is trimmed to the two fixed columns plus the printed funds. The
            ' portfolio grid needs one more column for the portfolio name.
            .ColumnCount = k + 2
            PortfolioColumns = k + 3

            IColumn = 0
            j = 0
            GlobalVariables.NumResultsPtrs = 0
            Do While IColumn < 500
                IColumn = IColumn + 1
                ' The same frontier test is run again, now in rising return order. ResultsGridPtrs
                ' maps each grid row, counting from 1, to its bin.
                If GlobalVariables.StdDevArray(IColumn) < GlobalVariables.sngMillions And GlobalVariables.StdDevArray(IColumn) < GlobalVariables.StdDevMin(IColumn) Then
                    GlobalVariables.NumResultsPtrs = GlobalVariables.NumResultsPtrs + 1
                    GlobalVariables.ResultsGridPtrs(GlobalVariables.NumResultsPtrs) = IColumn
                    .Rows(j).Height = ResultsRowHeight
                    .Rows(j).Cells(0).Value = Math.Round(GlobalVariables.ReturnArray(IColumn), 2)
                    .Rows(j).Cells(1).Value = Math.Round(GlobalVariables.StdDevArray(IColumn), 2)
                    For k = 1 To GlobalVariables.NumPortfolios
                        ' Match 1 is the row whose return is closest to the portfolio's target
                        ' return. The strict comparison keeps the lower-return row on a tie.
                        If Math.Abs(GlobalVariables.ReturnArray(IColumn) - GlobalVariables.PortfolioTargetReturn(k)) < Math.Abs(GlobalVariables.PortfolioFoundReturn(k, 1) - GlobalVariables.PortfolioTargetReturn(k)) Then
                            GlobalVariables.PortfolioFoundReturn(k, 1) = GlobalVariables.ReturnArray(IColumn)
                            GlobalVariables.PortfolioFoundDeviation(k, 1) = GlobalVariables.StdDevArray(IColumn)
                            GlobalVariables.PortfolioIndex(k, 1) = GlobalVariables.NumResultsPtrs
                        End If
                    Next k
                    For k = 1 To GlobalVariables.NumPortfolios
                        ' Match 3 is the row whose deviation is closest to the portfolio's target
                        ' deviation.
                        If Math.Abs(GlobalVariables.StdDevArray(IColumn) - GlobalVariables.PortfolioTargetDeviation(k)) < Math.Abs(GlobalVariables.PortfolioFoundDeviation(k, 3) - GlobalVariables.PortfolioTargetDeviation(k)) Then
                            GlobalVariables.PortfolioFoundReturn(k, 3) = GlobalVariables.ReturnArray(IColumn)
                            GlobalVariables.PortfolioFoundDeviation(k, 3) = GlobalVariables.StdDevArray(IColumn)
                            GlobalVariables.PortfolioIndex(k, 3) = GlobalVariables.NumResultsPtrs
                        End If
                    Next k
                    i = 0
                    k = 0
                    Do While i < GlobalVariables.NumFunds
                        i = i + 1
                        If GlobalVariables.FundPrint(GlobalVariables.FundBackPtrs(i)) Then
                            k = k + 1
                            ' Each cell shows the whole percentage of that fund in the row's mix,
                            ' in the same fund order as the column headers.
                            .Rows(j).Cells(k + 1).Value = GlobalVariables.GintPercentArray(GlobalVariables.FundBackPtrs(i), IColumn)
                        End If
                    Loop
                    j = j + 1
                End If
            Loop

            'Wipe out the remaining lines from the previous output.
            .RowCount = j + 1
            .Rows(j).Height = 0
        End With

        'Fill in the array of arrays pointing to the key for the three types of desired portfolios.
        For k = 1 To GlobalVariables.NumPortfolios
            ' Match 2 is the row halfway between the two matches, rounded up. Rows 4 and 9 give
            ' row 7. Only this match is shown in the portfolio grid and on the chart.
            GlobalVariables.PortfolioIndex(k, 2) = Math.Ceiling((GlobalVariables.PortfolioIndex(k, 1) + GlobalVariables.PortfolioIndex(k, 3)) / 2)
            GlobalVariables.PortfolioFoundReturn(k, 2) = GlobalVariables.ReturnArray(GlobalVariables.ResultsGridPtrs(GlobalVariables.PortfolioIndex(k, 2)))
            GlobalVariables.PortfolioFoundDeviation(k, 2) = GlobalVariables.StdDevArray(GlobalVariables.ResultsGridPtrs(GlobalVariables.PortfolioIndex(k, 2)))
        Next k

        With PortfoliosForm.ResultsGrid
            .RowCount = GlobalVariables.NumPortfolios
            .ColumnCount = PortfolioColumns
            ' The portfolio grid is 100 pixels wider than the results grid, to make room for the
            ' name column, and is still capped by the screen size.
            SizeofResultsGridX = Min(GlobalVariables.MaxFormWidth - 50, SizeofResultsGridX + 100)
            SizeofResultsGridY = Min(GlobalVariables.MaxFormHeight - 150, ResultsRowHeight * (GlobalVariables.NumPortfolios + 1) + 50)
            .Size = New System.Drawing.Size(SizeofResultsGridX, SizeofResultsGridY)
            .Columns(0).Name = "Portfolio Name"                           'Set the key column name
            .Columns(0).Width = 100
            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft      'Set the key column alignment
            .Columns(1).Name = "Average Annual Return (%)"                                 'Set the return column name
            .Columns(1).Width = 60
            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight     'Set the return column alignment
            .Columns(2).Name = "Standard Deviation (%)"                                   'Set the deviation column name
            .Columns(2).Width = 60
            .Columns(2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight    'Set the deviation column alignment
            i = 0
            k = 0
            Do While i < GlobalVariables.NumFunds
                i = i + 1
                If GlobalVariables.FundPrint(GlobalVariables.FundBackPtrs(i)) Then
                    k = k + 1
                    .Columns(k + 2).Name = GlobalVariables.FundTicker(GlobalVariables.FundBackPtrs(i))    'Set the column name
                    .Columns(k + 2).Width = ResultsColumnWidth                                     'Set the column width
                    .Columns(k + 2).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight           'Set the column alignment
                End If
            Loop

            'Transfer data from the key grid to the portfolio names, return, and deviations.
            'first make the rows "real" then populate them.
            For j = 1 To GlobalVariables.NumPortfolios
                .Rows(j - 1).Height = ResultsRowHeight
                .Rows(j - 1).Cells(0).Value = GlobalVariables.PortfolioName(j)
                .Rows(j - 1).Cells(1).Value = Math.Round(GlobalVariables.PortfolioFoundReturn(j, 2), 2)
                .Rows(j - 1).Cells(2).Value = Math.Round(GlobalVariables.PortfolioFoundDeviation(j, 2), 2)

                k = 0
                m = 0
                Do While k < GlobalVariables.NumFunds
                    k = k + 1
                    If GlobalVariables.FundPrint(GlobalVariables.FundBackPtrs(k)) Then
                        m = m + 1
                        ' Each portfolio row lists the mix stored in the bin of its match-2 row,
                        ' in the same fund column order as the results grid.
                        .Rows(j - 1).Cells(m + 2).Value = GlobalVariables.GintPercentArray(GlobalVariables.FundBackPtrs(k), GlobalVariables.ResultsGridPtrs(GlobalVariables.PortfolioIndex(j, 2)))
                    End If
                Loop

            Next j
        End With

        PortfoliosForm.Size = New System.Drawing.Size(SizeofResultsGridX + 50, SizeofResultsGridY + 150)

        'Chart the results
        lowestX = 100
        highestX = 0
        ChartForm.Size = New System.Drawing.Size(Min(GlobalVariables.MaxFormWidth, 800), Min(GlobalVariables.MaxFormHeight, 500))
        With ChartForm.Chart1
            ' Series left from an earlier pass are removed from the end backwards, so the indexes
            ' stay valid. The Deviation series is kept and only emptied.
            If .Series.Count > 1 Then
                For i = .Series.Count - 1 To 0 Step -1
                    If .Series(i).Name = "Deviation" Then
                        .Series(i).Points.Clear()
                    Else
                        .Series.RemoveAt(i)
                    End If
                Next i
            End If

            'For each fund printed, add a series of the same name to the chart
            i = 0
            Do While i < GlobalVariables.NumFunds
                i = i + 1
                If GlobalVariables.FundPrint(GlobalVariables.FundBackPtrs(i)) Then
                    ' Each printed fund gets a line series named by its ticker, plotting its
                    ' percentage against the frontier return.
                    .Series.Add(GlobalVariables.FundTicker(GlobalVariables.FundBackPtrs(i)))
                    .Series(GlobalVariables.FundTicker(GlobalVariables.FundBackPtrs(i))).ChartType = DataVisualization.Charting.SeriesChartType.Line
                    .Series(GlobalVariables.FundTicker(GlobalVariables.FundBackPtrs(i))).BorderWidth = 2
                End If
            Loop

            'Add the points of each result row to the chart
            For j = 1 To GlobalVariables.NumResultsPtrs
                'Add the deviation data to the Deviation series of the chart
                k = GlobalVariables.ResultsGridPtrs(j)
                ' The Deviation series plots deviation against return, both in percent, one point
                ' per frontier row.
                .Series("Deviation").Points.AddXY(GlobalVariables.ReturnArray(k), GlobalVariables.StdDevArray(k))
                If GlobalVariables.ReturnArray(k) > highestX Then highestX = GlobalVariables.ReturnArray(k)
                If GlobalVariables.ReturnArray(k) < lowestX Then lowestX = GlobalVariables.ReturnArray(k)

                'Add the fund data to the remaining series
                i = 0
                Do While i < GlobalVariables.NumFunds
                    i = i + 1
                    If GlobalVariables.FundPrint(GlobalVariables.FundBackPtrs(i)) Then
                        .Series(GlobalVariables.FundTicker(GlobalVariables.FundBackPtrs(i))).Points.AddXY(GlobalVariables.ReturnArray(k), GlobalVariables.GintPercentArray(GlobalVariables.FundBackPtrs(i), k))
                    End If
                Loop
            Next j
            .ChartAreas(0).AxisX.Minimum = Math.Floor(lowestX)
            .ChartAreas(0).AxisX.Maximum = Math.Ceiling(highestX)

            For PortfolioNum = 1 To GlobalVariables.NumPortfolios
                ' Each portfolio is drawn as a vertical line from 0 to 100 at its match-2 return,
                ' spanning the whole percentage axis.
                .Series.Add(GlobalVariables.PortfolioShortName(PortfolioNum))
                .Series(GlobalVariables.PortfolioShortName(PortfolioNum)).ChartType = DataVisualization.Charting.SeriesChartType.Line
                .Series(GlobalVariables.PortfolioShortName(PortfolioNum)).BorderWidth = 3
                .Series(GlobalVariables.PortfolioShortName(PortfolioNum)).LegendText = GlobalVariables.PortfolioName(PortfolioNum) & " Portfolio"
                .Series(GlobalVariables.PortfolioShortName(PortfolioNum)).YValuesPerPoint = 2
                .Series(GlobalVariables.PortfolioShortName(PortfolioNum)).Points.AddXY(GlobalVariables.PortfolioFoundReturn(PortfolioNum, 2), 0)
                .Series(GlobalVariables.PortfolioShortName(PortfolioNum)).Points.AddXY(GlobalVariables.PortfolioFoundReturn(PortfolioNum, 2), 100)
            Next


        End With


        OutputForm.Show()

    End Sub

    ''' <summary>
    ''' For each current portfolio, builds the yearly return as the sum of investment mix times
    ''' investment return. It then computes the compound average and sample deviation as fractions,
    ''' not percent, because SavingsatEnd applies them directly. Mix 0.6 and 0.4 on returns of 0.10
    ''' and 0.05 give 0.08 for that year.
    ''' </summary>
    Public Sub EvaluatePortfolios()

        'Goes back through the individual mix portfolios to see whether any of them have returns
        'very similar to the ones in the portfolios, and assigns the best ones. Used as the starting
        'point of stochastic analysis.

        Dim i As Integer
        Dim j As Integer
        Dim NewPortRet As Single
        Dim SumofReturns As Single
        Dim SumofSquares As Single
        Dim ThisYrPortfolio As Single
        Dim NewPortDev As Single
        Dim LoopFund As Integer


        For i = 1 To GlobalVariables.NumPortfolios
            NewPortRet = 1
            SumofReturns = 0
            SumofSquares = 0
            j = 0
            Do While j < GlobalVariables.NumReturnYears(i)
                j = j + 1
                ThisYrPortfolio = 0
                LoopFund = 0
                Do While LoopFund < GlobalVariables.PortfolioNumInvestments(i)
                    LoopFund = LoopFund + 1
                    ThisYrPortfolio = ThisYrPortfolio + (GlobalVariables.InvestmentMixPercent(i, LoopFund) * GlobalVariables.InvestmentReturns(i, LoopFund, j))
                Loop
                GlobalVariables.PortfolioYrlyReturns(i, j) = ThisYrPortfolio
                NewPortRet = NewPortRet * (1 + ThisYrPortfolio)
                SumofReturns = SumofReturns + ThisYrPortfolio
                SumofSquares = SumofSquares + (ThisYrPortfolio * ThisYrPortfolio)
            Loop

            'Calculate new portfolio average annual return and deviation for the test portfolio
            GlobalVariables.PortfolioAvgReturn(i) = Exp(Log(NewPortRet) / GlobalVariables.NumReturnYears(i)) - 1
            ' Same sample variance as RecordResults: for 0.08 and 0.02, (0.0068 - 0.005) / 1 =
            ' 0.0018, so a deviation of about 0.0424. A result of 0 or below is stored as 0.
            NewPortDev = (SumofSquares - ((SumofReturns * SumofReturns) / GlobalVariables.NumReturnYears(i))) / (GlobalVariables.NumReturnYears(i) - 1)
            If NewPortDev > 0 Then
                GlobalVariables.PortfolioStdDev(i) = Math.Sqrt(NewPortDev)
            Else
                GlobalVariables.PortfolioStdDev(i) = 0
            End If
        Next i


    End Sub

    ''' <summary>
    ''' For a Saving run, fills a table of the share of trials in which savings end below zero, with
    ''' one row per retirement age and one column per lifestyle. Each age rebuilds the cash flows
    ''' and runs NumTrials random trials through SavingsatEnd.
    ''' </summary>
    Public Sub StochasticCalculations()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim Age As Integer
        Dim iYears As Integer
        Dim PrevInRed As Boolean
        Dim OutputProb As Double
        Dim OutputPct As Double
        Dim SavingsLeft As Double
        Dim TrialsRunOut As Double
        Dim spot As Integer


        ' The table's rows are retirement ages counted from 1 at YoungRetireAge, and its columns
        ' are lifestyles counted from 1.
        ReDim GlobalVariables.ProbabilitiesTable(GlobalVariables.OldRetireAge - GlobalVariables.YoungRetireAge + 1, GlobalVariables.NumLifestyles)

        ' Set up the output form

        ' Size the grid based on number of columns and rows
        Dim ColWidth As Integer = 60
        Dim myIColumn As Integer = 2 + GlobalVariables.NumLifestyles
        Dim ResultsGridWidth As Integer
        ' The grid width allows 120 pixels for the year and age columns plus 60 per lifestyle,
        ' capped 50 pixels short of the screen width.
        ResultsGridWidth = Min(GlobalVariables.MaxFormWidth - 50, 120 + ColWidth * (myIColumn - 2))

        Dim ResultsRowHeight As Integer
        Dim myIRow As Integer
        ResultsRowHeight = 20
        ' At most 30 rows are made visible, with room for the header.
        myIRow = GlobalVariables.OldRetireAge - GlobalVariables.YoungRetireAge
        If myIRow > 30 Then myIRow = 30
        Dim ResultsGridHeight As Integer
        ResultsGridHeight = Min(GlobalVariables.MaxFormHeight - 200, ResultsRowHeight * (myIRow + 3))

        StochasticOutputForm.Label2.Text = "Probability of Outliving Your Money (by age " & GlobalVariables.EndAge & ")"

        With StochasticOutputForm.ResultsGrid
            .RowCount = GlobalVariables.OldRetireAge - GlobalVariables.YoungRetireAge + 1
            .ColumnCount = myIColumn

            .Size = New System.Drawing.Size(ResultsGridWidth, ResultsGridHeight)


            .Columns(0).Name = "Year"                           'Set the column name
            .Columns(0).Width = 40
            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight        'Set the column alignment
            .Columns(1).Name = "Retirement Age"      'Set the column name
            .Columns(1).Width = 60
            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight        'Set the column alignment

            i = 0
            j = 0
            Do While i < GlobalVariables.NumLifestyles
                i = i + 1
                j = j + 1
                .Columns(j + 1).Name = GlobalVariables.LifestyleNames(i)  'Set the column name
                .Columns(j + 1).Width = ColWidth
                .Columns(j + 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight         'Set the column alignment
                'Load the Age values into the leftmost columns
                spot = -1
                ' The year and age columns are filled for each lifestyle in turn, with the same
                ' values each time.
                For Age = GlobalVariables.YoungRetireAge To GlobalVariables.OldRetireAge
                    iYears = Age + GlobalVariables.BirthYear - GlobalVariables.StartYear + 1
                    spot = spot + 1
                    .Rows(spot).Height = ResultsRowHeight
                    ' The year shown is the year the age is reached: age 65 with birth 1960 shows
                    ' 2025.
                    .Rows(spot).Cells(0).Value = iYears + GlobalVariables.StartYear - 1
                    .Rows(spot).Cells(1).Value = Age
                Next Age

            Loop

        End With


        StochasticOutputForm.StartPosition = FormStartPosition.CenterScreen
        StochasticOutputForm.Size = New System.Drawing.Size(GlobalVariables.MaxFormWidth - 50, GlobalVariables.MaxFormHeight - 50)

        With StochasticOutputForm.StochasticChart
            'Location and size of the chart on the form
            .Location = New Point(Math.Max((ResultsGridWidth + 100), 0.3 * GlobalVariables.MaxFormWidth), StochasticOutputForm.ResultsGrid.Location.Y)
            .Size = New System.Drawing.Size(0.6 * (GlobalVariables.MaxFormWidth - ResultsGridWidth), Min(0.4 * (GlobalVariables.MaxFormWidth - ResultsGridWidth), (GlobalVariables.MaxFormHeight - 300)))

            'Eliminate series still present from previous runs of this process
            If .Series.Count > 0 Then
                ' All series from an earlier run are removed, so each run starts with only its own
                ' lifestyle series.
                For j = .Series.Count - 1 To 0 Step -1
                    .Series.RemoveAt(j)
                Next j
            End If

            ' For each lifestyle, add a series of the same name to the chart
            i = 0
            Do While i < GlobalVariables.NumLifestyles
                i = i + 1
                .Series.Add(GlobalVariables.LifestyleNames(i))
                .Series(GlobalVariables.LifestyleNames(i)).ChartType = DataVisualization.Charting.SeriesChartType.Spline
                .Series(GlobalVariables.LifestyleNames(i)).BorderWidth = 2
            Loop
            .ChartAreas(0).AxisX.Minimum = GlobalVariables.YoungRetireAge
            .ChartAreas(0).AxisX.Maximum = GlobalVariables.OldRetireAge

        End With

        StochasticOutputForm.Show()

        For i = 1 To GlobalVariables.NumLifestyles
            'For each lifestyle level, work up the table of probabilities of the lowest value happening for each retirement age.
            'First find out whether we need to do any calculations for this lifestyle.

            PrevInRed = True
            spot = -1
            For Age = GlobalVariables.YoungRetireAge To GlobalVariables.OldRetireAge
                iYears = Age + GlobalVariables.BirthYear - GlobalVariables.StartYear + 1
                spot = spot + 1

                If PrevInRed Then
                    ' The cash flows depend on both the retirement age and the lifestyle, so they
                    ' are rebuilt before each age's trials.
                    StoreCashFlows(Age, i)
                    TrialsRunOut = 0
                    For k = 1 To GlobalVariables.NumTrials
                        'Call the sub that runs down the cashflows with a retirement age of age and then show how much is left in the kitty
                        'in final yrs dollars. Use this info to calculate the probability of the kitty going negative (outliving the money.)
                        GlobalVariables.trialnumber = k
                        SavingsLeft = SavingsatEnd(Age, i)
                        If SavingsLeft < 0 Then
                            TrialsRunOut = TrialsRunOut + 1
                        End If
                    Next k
                    ' The probability is the share of failed trials: 37 failures in 1000 trials
                    ' give 0.037, shown as 3.7%.
                    OutputProb = TrialsRunOut / GlobalVariables.NumTrials
                    GlobalVariables.ProbabilitiesTable(Age - GlobalVariables.YoungRetireAge + 1, i) = OutputProb
                Else
                    GlobalVariables.ProbabilitiesTable(Age - GlobalVariables.YoungRetireAge + 1, i) = 0
                End If
                If OutputProb = 0 Then
                    PrevInRed = False
                End If

                OutputPct = (100 * GlobalVariables.ProbabilitiesTable(Age - GlobalVariables.YoungRetireAge + 1, i))
                'Show the probability in % in the results grid and on the chart.
                StochasticOutputForm.ResultsGrid.Rows(spot).Cells(1 + i).Value = OutputPct.ToString("N1") & "%"
                StochasticOutputForm.StochasticChart.Series(GlobalVariables.LifestyleNames(i)).Points.AddXY(Age, OutputPct)
            Next Age

        Next i

    End Sub
    ''' <summary>
    ''' For a Retired run, fills a table of the share of trials that run out of money, with one row
    ''' per end age from EarlyEndAge to LateEndAge and one column per lifestyle. Retirement is fixed
    ''' at YoungRetireAge, and the horizon grows with each end age.
    ''' </summary>
    Public Sub RetiredStochasticCalculations()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim Age As Integer
        Dim iYears As Integer
        Dim PrevInRed As Boolean
        Dim OutputProb As Double
        Dim OutputPct As Double
        Dim SavingsLeft As Double
        Dim TrialsRunOut As Double
        Dim spot As Integer


        ' Rows are end ages counted from 1 at EarlyEndAge, and columns are lifestyles.
        ReDim GlobalVariables.ProbabilitiesTable(GlobalVariables.LateEndAge - GlobalVariables.EarlyEndAge + 1, GlobalVariables.NumLifestyles)

        ' Set up the output form

        ' Size the grid based on number of columns and rows
        Dim ColWidth As Integer = 60
        Dim myIColumn As Integer = 2 + GlobalVariables.NumLifestyles
        Dim ResultsGridWidth As Integer
        ResultsGridWidth = Min(GlobalVariables.MaxFormWidth - 50, 120 + ColWidth * (myIColumn - 2))

        Dim ResultsRowHeight As Integer
        Dim myIRow As Integer
        ResultsRowHeight = 20
        myIRow = GlobalVariables.LateEndAge - GlobalVariables.EarlyEndAge
        If myIRow > 30 Then myIRow = 30
        Dim ResultsGridHeight As Integer
        ' This grid allows one more row of height than the Saving grid.
        ResultsGridHeight = Min(GlobalVariables.MaxFormHeight - 200, ResultsRowHeight * (myIRow + 4))

        StochasticOutputForm.Label2.Text = "Probability of Outliving Your Money Versus Age"

        With StochasticOutputForm.ResultsGrid
            .RowCount = GlobalVariables.LateEndAge - GlobalVariables.EarlyEndAge + 1
            .ColumnCount = myIColumn

            .Size = New System.Drawing.Size(ResultsGridWidth, ResultsGridHeight)


            .Columns(0).Name = "Year"                           'Set the column name
            .Columns(0).Width = 40
            .Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight        'Set the column alignment
            .Columns(1).Name = "End Age"      'Set the column name
            .Columns(1).Width = 60
            .Columns(1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight        'Set the column alignment

            i = 0
            j = 0
            Do While i < GlobalVariables.NumLifestyles
                i = i + 1
                j = j + 1
                .Columns(j + 1).Name = GlobalVariables.LifestyleNames(i)  'Set the column name
                .Columns(j + 1).Width = ColWidth
                .Columns(j + 1).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight         'Set the column alignment
                'Load the Age values into the leftmost columns
                spot = -1
                ' The year shown is when each end age is reached: end age 90 with birth 1960 shows
                ' 2050.
                For Age = GlobalVariables.EarlyEndAge To GlobalVariables.LateEndAge
                    iYears = Age + GlobalVariables.BirthYear - GlobalVariables.StartYear + 1
                    spot = spot + 1
                    .Rows(spot).Height = ResultsRowHeight
                    .Rows(spot).Cells(0).Value = iYears + GlobalVariables.StartYear - 1
                    .Rows(spot).Cells(1).Value = Age
                Next Age

            Loop

        End With


        StochasticOutputForm.StartPosition = FormStartPosition.CenterScreen
        StochasticOutputForm.Size = New System.Drawing.Size(GlobalVariables.MaxFormWidth - 50, GlobalVariables.MaxFormHeight - 50)

        With StochasticOutputForm.StochasticChart
            'Location and size of the chart on the form
            .Location = New Point(Math.Max((ResultsGridWidth + 100), 0.3 * GlobalVariables.MaxFormWidth), StochasticOutputForm.ResultsGrid.Location.Y)
            .Size = New System.Drawing.Size(0.6 * (GlobalVariables.MaxFormWidth - ResultsGridWidth), Min(0.4 * (GlobalVariables.MaxFormWidth - ResultsGridWidth), (GlobalVariables.MaxFormHeight - 300)))


            .ChartAreas(0).AxisX.Title = "Age to Which Money May Last"


            'Eliminate series still present from previous runs of this process
            If .Series.Count > 0 Then
                For j = .Series.Count - 1 To 0 Step -1
                    .Series.RemoveAt(j)
                Next j
            End If

            ' For each lifestyle, add a series of the same name to the chart
            i = 0
            Do While i < GlobalVariables.NumLifestyles
                i = i + 1
                .Series.Add(GlobalVariables.LifestyleNames(i))
                .Series(GlobalVariables.LifestyleNames(i)).ChartType = DataVisualization.Charting.SeriesChartType.Spline
                .Series(GlobalVariables.LifestyleNames(i)).BorderWidth = 2
            Loop
            .ChartAreas(0).AxisX.Minimum = GlobalVariables.EarlyEndAge
            .ChartAreas(0).AxisX.Maximum = GlobalVariables.LateEndAge

        End With

        StochasticOutputForm.Show()

        For i = 1 To GlobalVariables.NumLifestyles
            'For each lifestyle level, work up the table of probabilities of the lowest value happening for each end age.
            'First find out whether we need to do any calculations for this lifestyle.

            PrevInRed = True
            spot = -1
            For Age = GlobalVariables.EarlyEndAge To GlobalVariables.LateEndAge
                iYears = Age + GlobalVariables.BirthYear - GlobalVariables.StartYear + 1
                spot = spot + 1

                If PrevInRed Then
                    ' EndAge and NumYears are rewritten for each end age, so StoreCashFlows and
                    ' SavingsatEnd cover only the years up to that age. YearlyCashFlows was sized
                    ' for LateEndAge at read time, so every shorter horizon fits. After the loop
                    ' they hold the last end age simulated.
                    GlobalVariables.EndAge = Age
                    GlobalVariables.NumYears = GlobalVariables.BirthYear + GlobalVariables.EndAge - GlobalVariables.StartYear + 1
                    ' Retirement is fixed at YoungRetireAge, the only age a Retired run keeps
                    ' after RETIREMENTAGE is read.
                    StoreCashFlows(GlobalVariables.YoungRetireAge, i)
                    TrialsRunOut = 0
                    For k = 1 To GlobalVariables.NumTrials
                        'Call the sub that runs down the cashflows with a retirement age of age and then show how much is left in the kitty
                        'in final yrs dollars. Use this info to calculate the probability of the kitty going negative (outliving the money.)
                        GlobalVariables.trialnumber = k
                        SavingsLeft = SavingsatEnd(GlobalVariables.YoungRetireAge, i)
                        If SavingsLeft < 0 Then
                            TrialsRunOut = TrialsRunOut + 1
                        End If
                    Next k
                    ' With 500 trials and 125 failures the stored value is 0.25, shown as 25.0%.
                    OutputProb = TrialsRunOut / GlobalVariables.NumTrials
                    GlobalVariables.ProbabilitiesTable(Age - GlobalVariables.EarlyEndAge + 1, i) = OutputProb
                Else
                    GlobalVariables.ProbabilitiesTable(Age - GlobalVariables.EarlyEndAge + 1, i) = 1
                End If
                If OutputProb = 1 Then
                    PrevInRed = False
                End If

                OutputPct = (100 * GlobalVariables.ProbabilitiesTable(Age - GlobalVariables.EarlyEndAge + 1, i))
                'Show the probability in % in the results grid and on the chart.
                StochasticOutputForm.ResultsGrid.Rows(spot).Cells(1 + i).Value = OutputPct.ToString("N1") & "%"
                StochasticOutputForm.StochasticChart.Series(GlobalVariables.LifestyleNames(i)).Points.AddXY(Age, OutputPct)
            Next Age

        Next i

    End Sub


    ''' <summary>
    ''' Builds YearlyCashFlows(1..NumYears) for one lifestyle: the spending each year that savings
    ''' must cover after pensions. It also fills YearlyContributions per portfolio for the years
    ''' before retirement. RetiredStochasticCalculations changes NumYears between calls, so this
    ''' must be rerun for each end age.
    ''' </summary>
    Public Sub StoreCashFlows(ByVal RetirementAge As Integer, ByVal LifestyleLevel As Integer)

        Dim i As Integer
        Dim j As Integer
        Dim PensYear As Integer
        Dim Age As Integer

        ' The local rate array covers index 0 to NumCurrencies. Currencies are used from 1, as
        ' PensionCurrency stores them.
        Dim ConversionRates(GlobalVariables.NumCurrencies) As Double
        Dim YrlyGrossIncome As Double
        Dim YrlyNetIncome As Double
        Dim InflationFactor As Double
        Dim PensionPayment As Double

        For j = 1 To GlobalVariables.NumYears
            Age = GlobalVariables.StartYear + j - 1 - GlobalVariables.BirthYear
            ' Must convert everything to final years $, so let's get the conversion rates for each
            ' Currency to final years $ for this calculation.
            For i = 1 To GlobalVariables.NumCurrencies
                ' The conversion rate for year j: 1.3 with an expected change of 0.02 gives 1.3 /
                ' 1.0404, about 1.2495, in year 2.
                ConversionRates(i) = GlobalVariables.ConversionRate(i) / (1 + GlobalVariables.ExpectedRateChange(i)) ^ j
            Next i

            'For each year, see how much I'm going to put into the portfolios.
            ' Contributions stop starting in the year we retire.
            For i = 1 To GlobalVariables.NumPortfolios
                ' Age is the age reached in year j: a start of 2020 and a birth of
                ' 1960 give age 60 in year 1. Contributions run while that age is below
                ' RetirementAge and scale with that year's CONTRIBUTION ratio.
                If Age < RetirementAge Then
                    ' The three contribution amounts are added together and scaled by that year's
                    ' ratio. Amounts of 0, 6000 and 4000 with ratio 1.0 give 10000.
                    GlobalVariables.YearlyContributions(i, j) = (GlobalVariables.PortfolioExContribution(i) + GlobalVariables.PortfolioShContribution(i) + GlobalVariables.PortfolioTaxContribution(i)) * GlobalVariables.PortfolioContrRatio(i, j)
                Else
                    GlobalVariables.YearlyContributions(i, j) = 0
                End If
            Next i

            ' Calculate the final cash flows for this year
            'Initialize the yearly net income and the inflation factor (current $ to future $)
            'Find YrlyGrossIncome as zero if we're still saving and as the annual pension for the current year if we're into retirement.
            'Then Set YrlyNetIncome = YrlyGrossIncome and run through all the pensions.
            'divide all the non-indexed pension payments by the inflation factor.
            'Then fit out the taxable portion of the remaining pension amounts and subtract from Net income.

            YrlyGrossIncome = 0
            ' Spending starts at YoungRetireAge as GrossIncome times the lifestyle's fraction for
            ' that year. 80000 times 0.7 gives 56000.
            If Age >= GlobalVariables.YoungRetireAge Then
                YrlyGrossIncome = GlobalVariables.GrossIncome * GlobalVariables.IncomeFraction(LifestyleLevel, j)
            End If
            YrlyNetIncome = YrlyGrossIncome
            ' The factor for year j is (1 + inflation) to the power j - 1: 1 in year 1 and 1.0404
            ' in year 3 at 2%.
            InflationFactor = (1 + GlobalVariables.InflationRate) ^ (j - 1)
            'Now calculate the actual pension payments.
            'Any individual pension can be indexed or not.
            For i = 1 To GlobalVariables.NumPensions

                PensionPayment = 0
                If Age >= GlobalVariables.PensionStartAge(i) Then
                    ' The ratio is taken from the year the pension starts, not from year j, so the
                    ' level set by the start age holds for every year paid. Start age 67, birth
                    ' 1960 and start 2020 read year 8. A start before STARTYEAR reads year 1.
                    PensYear = GlobalVariables.PensionStartAge(i) + GlobalVariables.BirthYear - GlobalVariables.StartYear + 1
                    If PensYear < 1 Then PensYear = 1
                    PensionPayment = GlobalVariables.PensionFullAmount(i) * GlobalVariables.PensionRatios(i, PensYear) / ConversionRates(GlobalVariables.PensionCurrency(i))
                End If
                If Not GlobalVariables.PensionIndexed(i) Then
                    ' Payments that are not indexed lose value in real terms: 20000 in year 3 at
                    ' 2% becomes about 19223.
                    PensionPayment = PensionPayment / InflationFactor
                End If
                'Part of the pension is taxable
                If GlobalVariables.PensionTaxable(i) Then
                    ' A taxable pension is reduced by the retired tax rate before it offsets
                    ' spending: 20000 at 0.2 gives 16000.
                    PensionPayment = PensionPayment * (1 - GlobalVariables.RetiredTaxRate)
                End If
                ' Pensions that exceed spending bring the net need to 0, never below, so a surplus
                ' is not added to savings.
                YrlyNetIncome = Max(0, (YrlyNetIncome - PensionPayment))
            Next i

            GlobalVariables.YearlyCashFlows(j) = YrlyNetIncome

        Next j


    End Sub


    ''' <summary>
    ''' Runs one random trial over NumYears. Each year it withdraws the year's cash flow from the
    ''' portfolios in proportion to their converted values, grows each portfolio by a random real
    ''' return, and adds contributions. The result is the converted total after the last year.
    ''' Callers count a negative result as running out of money.
    ''' </summary>
    Public Function SavingsatEnd(ByVal RetirementAge As Integer, ByVal LifestyleLevel As Integer) As Double

        Dim i As Integer
        Dim j As Integer
        Dim Age As Integer
        Dim ConversionRates(GlobalVariables.NumCurrencies) As Double
        Dim PortfolioStartValue(GlobalVariables.NumPortfolios) As Double
        Dim ShelteredShares(GlobalVariables.NumPortfolios) As Double
        Dim TaxableShares(GlobalVariables.NumPortfolios) As Double
        Dim TotalStartValues As Double
        Dim YearReturn As Double
        Dim PortfolioTotalContribution As Double
        Dim WithdrawalAmount(GlobalVariables.NumPortfolios) As Double

        ' INITIALIZE STARTING VALUES

        TotalStartValues = 0
        For i = 1 To GlobalVariables.NumPortfolios
            ' The three kinds of start value are added to give the portfolio's value in its own
            ' currency.
            PortfolioStartValue(i) = GlobalVariables.PortfolioStartValExempt(i) + GlobalVariables.PortfolioStartValShelter(i) + GlobalVariables.PortfolioStartValTaxable(i)
            ' ShelteredShares and TaxableShares hold the sheltered and the taxable share
            ' of each portfolio's starting value. They drive the tax gross-up on withdrawals and
            ' the tax drag on returns. A portfolio that starts empty keeps shares of 0.
            If PortfolioStartValue(i) > 0 Then
                ShelteredShares(i) = GlobalVariables.PortfolioStartValShelter(i) / PortfolioStartValue(i)
                TaxableShares(i) = GlobalVariables.PortfolioStartValTaxable(i) / PortfolioStartValue(i)
            End If
            ' TotalStartValues is kept in the common unit, so portfolios in different currencies
            ' can be weighed against each other.
            TotalStartValues = TotalStartValues + PortfolioStartValue(i) / GlobalVariables.ConversionRate(GlobalVariables.PortfolioCurrencies(i))
        Next i

        ' Set the coefficients of variation for (unusually odd) situations

        If TotalStartValues < 0.01 Then
            For i = 1 To GlobalVariables.NumPortfolios
                PortfolioTotalContribution = GlobalVariables.PortfolioExContribution(i) + GlobalVariables.PortfolioShContribution(i) + GlobalVariables.PortfolioTaxContribution(i)
                ShelteredShares(i) = GlobalVariables.PortfolioShContribution(i) / PortfolioTotalContribution
                TaxableShares(i) = GlobalVariables.PortfolioTaxContribution(i) / PortfolioTotalContribution
            Next
        End If

        For j = 1 To GlobalVariables.NumYears
            ' For each year, find out what the cash flows are in that year
            Age = GlobalVariables.StartYear + j - 1 - GlobalVariables.BirthYear

            ' if the retirement year is equal to or greater than the year we are in, then take out the cash flows based
            ' on consumption choices, pensions, etc. The portfolios have already been set.
            ' Specify yearly draw from the portfolios based on current retirement ages.
            ' Current year draw is presumed distributed in predefined proportions among the various portfolios.
            ' To get that proportion, need to convert starting values for each portfolio to final year $

            For i = 1 To GlobalVariables.NumCurrencies
                ' The rates move each year, so the withdrawal split and the year-end total use
                ' that year's values.
                ConversionRates(i) = GlobalVariables.ConversionRate(i) / (1 + GlobalVariables.ExpectedRateChange(i)) ^ j
            Next i

            ' From the retirement age on, each portfolio pays its share of the year's need by
            ' value. With 300000 and 100000 in one currency and a need of 40000, they pay 30000
            ' and 10000. Before that age the withdrawals stay at 0.
            If Age >= RetirementAge Then
                For i = 1 To GlobalVariables.NumPortfolios
                    WithdrawalAmount(i) = Max(0, (GlobalVariables.YearlyCashFlows(j) * (PortfolioStartValue(i) / ConversionRates(GlobalVariables.PortfolioCurrencies(i))) / TotalStartValues)) * ConversionRates(GlobalVariables.PortfolioCurrencies(i))
                    ' Withdrawals grow by tax on the sheltered share: sheltered 0.5 and a tax rate
                    ' of 0.2 turn 30000 into 33000.
                    WithdrawalAmount(i) = WithdrawalAmount(i) * (1 + GlobalVariables.RetiredTaxRate * ShelteredShares(i))
                Next i

            End If

            ' Compute the new portfolio starting values based on predetermined (decoupled) yield distributions
            TotalStartValues = 0

            For i = 1 To GlobalVariables.NumPortfolios

                'Create the yield rate for the year based on either random number or number of trials.
                YearReturn = GlobalVariables.trialnumber / 100
                ' if the retirement year is equal to or greater than the year we are in, then use the conservative
                ' returns for the retirement period. Otherwise, use the normally calculated ones.

                If Age >= RetirementAge Then
                    ' After retirement, both the mean and the spread are scaled by
                    ' RetiredReturnFactor. A mean of 0.06, a deviation of 0.12, a factor of 0.8
                    ' and a draw of 0.5 give 0.096.
                    YearReturn = NormRand() * GlobalVariables.PortfolioStdDev(i) * GlobalVariables.RetiredReturnFactor + GlobalVariables.PortfolioAvgReturn(i) * GlobalVariables.RetiredReturnFactor
                    'With the NormRand function, below: Approximately 68% of the returns are between -1 and +1, 95% between -2 and +2, and 99%+ between -3 and +3
                Else
                    ' Before retirement the return is the portfolio's average plus a normal draw
                    ' times its deviation, both from EvaluatePortfolios.
                    YearReturn = NormRand() * GlobalVariables.PortfolioStdDev(i) + GlobalVariables.PortfolioAvgReturn(i)

                End If

                ' Take off taxes before inflation - the original model implicitely assumed untaxed growth.
                ' Assumption: If unrealized gains, we take the taxes out when we take distributions.

                If YearReturn > 0 Then YearReturn = YearReturn * (1 - GlobalVariables.RetiredTaxRate * TaxableShares(i))

                'Adjust portfolio final years value
                'Subtract yearly draw, adding in contributions during the year

                PortfolioStartValue(i) = PortfolioStartValue(i) * (1 + YearReturn - GlobalVariables.InflationRate) - WithdrawalAmount(i) + GlobalVariables.YearlyContributions(i, j)
                ' The total is rebuilt from this year's values, so next year's withdrawal split
                ' follows the portfolios' new sizes.
                TotalStartValues = TotalStartValues + PortfolioStartValue(i) / ConversionRates(GlobalVariables.PortfolioCurrencies(i))

            Next i
        Next j

        ' Only the sign of this final total decides a trial, so a portfolio that dips below zero
        ' earlier and recovers still counts as lasting.
        SavingsatEnd = TotalStartValues

    End Function


    ''' <summary>
    ''' Returns standard normal values by the polar method. Each accepted point yields two values;
    ''' the second is kept in static variables and returned on the next call without new random
    ''' draws.
    ''' </summary>
    Public Function NormRand() As Double
        ' This returns normally distributed random numbers with a mean of zero and a std dev of 1.
        ' Approximately 68% of the returns are between -1 and +1, 95% are between -2 and +2, and 99%+ are between -3 and +3

        Static bOddEntry As Boolean 'Default is false
        Static nrnd2 As Double      'Default is 0

        Dim nrnd1 As Double
        Dim WorkingProd As Double
        Dim Fac As Double
        Dim S As Double

        If bOddEntry = True Then
            NormRand = nrnd2
            bOddEntry = False
        Else
            ' Points are drawn in the square from -1 to 1 and kept only when inside the unit
            ' circle, which rejects about 21% of draws.
            Do
                WorkingProd = 2 * Rnd() - 1
                nrnd1 = 2 * Rnd() - 1
                S = WorkingProd * WorkingProd + nrnd1 * nrnd1
            Loop While S > 1
            ' Fac scales both coordinates so each becomes an independent standard normal value.
            Fac = Sqrt(-2 * Log(S) / S)
            NormRand = nrnd1 * Fac
            nrnd2 = WorkingProd * Fac
            bOddEntry = True
        End If
    End Function

    Private Sub ExitButton_Click(sender As Object, e As EventArgs) Handles ExitButton.Click
        ' Closing the welcome form ends this form's session, with the same call used after an
        ' input error.
        Me.Close()
    End Sub

End Class

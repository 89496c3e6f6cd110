Public Class OutputForm

    Private Sub CloseThisForm_Click(sender As Object, e As EventArgs) Handles CloseThisForm.Click
        'If we're not on the last pass, then we go to the next pass, else we go home.
        'Critical to set the public int StepCounter properly because it's static in scope
        If StepCounter < StepLimit Then
                ' The counter is raised before CalculateStep, so the next pass runs with the new
                ' value.
                StepCounter = StepCounter + 1
                WelcomeForm.CalculateStep()
            Else
                Me.Close()
            End If
    End Sub

    Private Sub PrintButton_Click(sender As Object, e As EventArgs) Handles PrintButton.Click
        PrintForm1.PrinterSettings.DefaultPageSettings.Landscape = True
        PrintForm1.Print()
    End Sub

    Private Sub PortfoliosButton_Click(sender As Object, e As EventArgs) Handles PortfoliosButton.Click
        'Show the portfolios form
        PortfoliosForm.Show()

    End Sub

    Private Sub ChartButton_Click(sender As Object, e As EventArgs) Handles ChartButton.Click
        'Show the chart form
        ChartForm.Show()

    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click

        'Write the contents of the FundResults class to a text file as specified in Main

        Dim OutputFilePathAndName As String

        Dim OutputLine As String

        Dim FileOK, FileExist As Boolean


        Dim MsgText, MsgTitle As String
        Dim MsgStyle As MsgBoxStyle
        ' Cancel is the default button, so pressing Enter on the prompt won't overwrite the file.
        MsgStyle = vbOKCancel + vbDefaultButton2

        Dim i, j, k As Integer

        'Check if the file name and output path are set.
        If "" = OutPath Or "" = OutFile Then
            ' When both are empty, only the missing folder is reported.
            If "" = OutPath Then
                MsgBox("No output folder was specified. File not written. Please check your data input file. Close form to return to Welcome screen.")
            Else
                MsgBox("No output file name was specified. File not written. Please check your data input file. Close form to return to Welcome screen.")
            End If
            Exit Sub    'Abort sub if no path
        Else

            'Let the user know what's going on
            DisplayString = vbNewLine & "Creating output file: " & OutFile
            WelcomeForm.DisplayBox.AppendText(DisplayString)

            'Check if we need a slash or not
            If "\" = Strings.Right(OutPath, 1) Then
                OutputFilePathAndName = OutPath & OutFile
            Else
                OutputFilePathAndName = OutPath & "\" & OutFile
            End If

            FileOK = True

            FileExist = System.IO.File.Exists(OutputFilePathAndName)

            If FileExist Then

                MsgText = "The output file " & OutFile &
                    " already exists. If you want to overwrite, hit Ok. If you hit Cancel, the program will skip this output file."
                MsgTitle = "Output File Exists!"

                Dim ans = MsgBox(MsgText, MsgStyle, MsgTitle)

                If ans = vbOK Then
                    FileOK = True
                    Try
                        ' Emptying the file first checks that it can be opened before any writing.
                        ' An IOException means another program holds it, and the whole file is
                        ' skipped.
                        System.IO.File.WriteAllText(OutputFilePathAndName, "")
                    Catch ex As System.IO.IOException
                        MsgBox("The output file " & OutFile & " seems to be in use by another application. Have you got it open in Excel? If so, close it and try again.")
                        FileOK = False
                    End Try
                Else
                    FileOK = False
                End If
            End If

            ' FileOK is False only after a Cancel or a locked file. A new file goes straight
            ' through.
            If True = FileOK Then   'Ok? - Go Ahead

                'Declare the output file as a stream writer
                Using OutputWriter As New System.IO.StreamWriter(OutputFilePathAndName)

                    'First some background data.
                    OutputLine = AnalyzerRunName
                    OutputWriter.WriteLine(OutputLine)

                    OutputLine = "Number of years of data: " & NumYears
                    OutputWriter.WriteLine(OutputLine)

                    OutputLine = "Starting in " & StartYear
                    OutputWriter.WriteLine(OutputLine)

                    OutputWriter.WriteLine("")

                    'Then the fund names with their tickers
                    OutputWriter.WriteLine("Symbol,Fund Name")

                    For i = 1 To NumFunds
                        If FundPrint(i) Then
                            OutputLine = FundTicker(i) & "," & FundName(i)
                            OutputWriter.WriteLine(OutputLine)
                        End If
                    Next
                    OutputWriter.WriteLine("")


                    'Now write out the table of mixes
                    OutputLine = "Average Annual Return (%),Standard Deviation (%)"
                    ' Columns follow FundBackPtrs order with the same FundPrint filter used for
                    ' each row, so the header and the row values must change together or they
                    ' won't line up.
                    For i = 1 To NumFunds
                        If FundPrint(FundBackPtrs(i)) Then
                            OutputLine = OutputLine & "," & FundTicker(FundBackPtrs(i))
                        End If
                    Next
                    OutputWriter.WriteLine(OutputLine)


                    'Save ("Print to Dash") all data
                    'which is smaller than the roof (1E6) and has returned a new min
                    Dim c As Integer
                    c = 0
                    ' c is bumped before use, so the slots read run from 1 to 500 inclusive.
                    While (c < 500)
                        c = c + 1

                        ' Only mixes below the 1E6 roof that set a new minimum deviation are
                        ' written. Mixes that are off the grid or dominated get no row.
                        If (sngMillions > StdDevArray(c)) And (StdDevArray(c) < StdDevMin(c)) Then
                            'Print Return and SD
                            OutputLine = Math.Round(ReturnArray(c), 2) & "," & Math.Round(StdDevArray(c), 2)
                            ' The percentages here must keep the header's order and filter, one
                            ' value per printed fund.
                            For i = 1 To NumFunds
                                If FundPrint(FundBackPtrs(i)) Then
                                    OutputLine = OutputLine & "," & GintPercentArray(FundBackPtrs(i), c)
                                End If
                            Next


                            'append portfolio name if flags
                            For j = 1 To NumPortfolios

                                'Reference 1: Target Return
                                k = 1
                                If ResultsGridPtrs(PortfolioIndex(j, k)) = c Then
                                    OutputLine = OutputLine & "," & PortfolioShortName(j) & " Target Rtn"
                                End If

                                'Reference 3: Target Deviation
                                k = 3
                                If ResultsGridPtrs(PortfolioIndex(j, k)) = c Then
                                    OutputLine = OutputLine & "," & PortfolioShortName(j) & " Target Dev"
                                End If

                                'Reference 2: Recommended Portfolio
                                k = 2
                                If ResultsGridPtrs(PortfolioIndex(j, k)) = c Then
                                    OutputLine = OutputLine & "," & PortfolioShortName(j) & " Rec Portfolio"
                                End If
                            Next
                            OutputWriter.WriteLine(OutputLine)
                        End If
                    End While

                    OutputWriter.Close()

                End Using

                'Display a done message
                DoneLabel.Text = "Done"

                ' These labels change only after a full write. A skipped file leaves them as they
                ' were.
                NextLabel.Text = "Hit Close to return to Welcome screen."

                'Tell the user we're done
                DisplayString = vbNewLine & "Wrote results to file " _
                    & OutFile & "."
                WelcomeForm.DisplayBox.AppendText(DisplayString)

            End If
        End If
    End Sub
End Class

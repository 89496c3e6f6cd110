' Shows stochastic results on a form that the user can close, print or save. Saving joins OutPath
' and OutFile into a path and asks before replacing an existing file. It then writes
' comma-separated text: the run name, a title, a header row of lifestyle names, and one row per
' age with values from ProbabilitiesTable. The save reads LifeStage, the age ranges, BirthYear,
' StartYear, NumLifestyles and LifestyleNames, which this form never sets, and reports its
' progress in WelcomeForm.DisplayBox.
Imports System.IO

Public Class StochasticOutputForm
    Private Sub CloseThisForm_Click(sender As Object, e As EventArgs) Handles CloseThisForm.Click
        Me.Close()
    End Sub

    Private Sub PrintButton_Click(sender As Object, e As EventArgs) Handles PrintButton.Click
        ' Landscape is set on the default page settings before Print, so the printed page uses
        ' that orientation.
        PrintForm1.PrinterSettings.DefaultPageSettings.Landscape = True
        PrintForm1.Print()
    End Sub

    Private Sub PrinttoFitButton_Click(sender As Object, e As EventArgs) Handles PrinttoFitButton.Click
        Dim vbp As New PrintForm(Me)
        ' A new PrintForm bound to this form prints it in FitToPage mode, scaled to the page.
        vbp.Print(True, PrintForm.PrintMode_ENUM.FitToPage, "PrintForm", "")
    End Sub

    Private Sub StochasticSaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        Dim i, j, k As Integer
        Dim OutString, OutFileString As String
        Dim ButtonStyle As MsgBoxStyle = MsgBoxStyle.OkCancel Or MsgBoxStyle.DefaultButton2
        Dim Response As Integer
        Dim CanWrite As Boolean

        ' Write out to the output file specified in the input file

        If (OutPath = "" Or OutFile = "") Then
            ' We already checked this way up, but belt and braces
            If (OutPath = "") Then
                ' When both values are empty, only the missing folder is reported.
                MsgBox("No output folder was specified. File not written. Please check your data input file. Close form to return to Welcome screen.")
            Else
                MsgBox("No output file name was specified. File not written. Please check your data input file. Close form to return to Welcome screen.")
            End If
        Else

            ' Happy days, write the results

            DisplayString = Environment.NewLine & "Creating output file: " & OutFile
            WelcomeForm.DisplayBox.AppendText(DisplayString)

            ' A backslash is added only when OutPath lacks a trailing one. For example, "C:\Out"
            ' with "r.csv" and "C:\Out\" with "r.csv" both give "C:\Out\r.csv".
            If (Microsoft.VisualBasic.Strings.Right(OutPath, 1) = "\") Then
                OutFileString = OutPath & OutFile
            Else
                OutFileString = OutPath & "\" & OutFile
            End If

            ' Check if the file exists  
            CanWrite = True
            If (File.Exists(OutFileString)) Then
                ' The file already exists.
                Dim ExistsMsg As String = "Output File Exists!"
                Response = MsgBox("The output file " & OutFile & " already exists. If you want to overwrite, hit Ok. If you hit Cancel, the program will skip this output file.", ButtonStyle, ExistsMsg)
                If (Response = vbOK) Then
                    CanWrite = True
                    Try
                        ' Emptying the existing file first raises an IOException if another
                        ' program holds it open. That reports the conflict before the StreamWriter
                        ' opens the file.
                        System.IO.File.WriteAllText(OutFileString, "")
                    Catch ex As System.IO.IOException
                        MsgBox("The output file " & OutFile & " seems to be in use by another application. Have you got it open in Excel? If so, close it and try again.")
                        CanWrite = False
                    End Try
                Else
                    ' Cancel skips this file without any further message.
                    CanWrite = False
                End If
            End If

            If (CanWrite) Then
                ' Now we are ready to write out the file

                Using writer As StreamWriter = New StreamWriter(OutFileString)

                    ' Write out headers
                    OutString = AnalyzerRunName
                    writer.WriteLine(OutString)
                    ' Retired runs vary the end age. Other runs vary the retirement age, with
                    ' every row measured up to the fixed EndAge.
                    If (LifeStage = "Retired") Then
                        OutString = "Probability of Outliving Your Money"
                    Else
                        OutString = "Probability of Outliving Your Money (by age " & EndAge & ")"
                    End If
                    writer.WriteLine(OutString)
                    ' Write out the lifestyle names
                    If (LifeStage = "Retired") Then
                        OutString = "Year,End Age"
                        For j = 1 To NumLifestyles
                            OutString = OutString & "," & LifestyleNames(j)
                        Next
                    Else
                        OutString = "Year,Retirement Age"
                        For j = 1 To NumLifestyles
                            OutString = OutString & "," & LifestyleNames(j)
                        Next
                    End If
                    writer.WriteLine(OutString)

                    ' Loop over years and write out summary of that year
                    If (LifeStage = "Retired") Then
                        For i = EarlyEndAge To LateEndAge
                            ' StartYear cancels out, so the year column is BirthYear plus the age.
                            ' For example, BirthYear 1960 and age 85 give 2045.
                            k = i + BirthYear - StartYear + 1
                            OutString = k + StartYear - 1 & "," & i
                            For j = 1 To NumLifestyles
                                ' Subtracting EarlyEndAge maps the first age to table row 1.
                                ' Columns run from 1 to NumLifestyles, in the same order as the
                                ' header.
                                OutString = OutString & "," & ProbabilitiesTable(i - EarlyEndAge + 1, j)
                            Next
                            writer.WriteLine(OutString)
                        Next
                    Else
                        For i = YoungRetireAge To OldRetireAge
                            k = i + BirthYear - StartYear + 1
                            OutString = k + StartYear - 1 & "," & i
                            For j = 1 To NumLifestyles
                                ' The row offset here is YoungRetireAge, so the first retirement
                                ' age reads row 1.
                                OutString = OutString & "," & ProbabilitiesTable(i - YoungRetireAge + 1, j)
                            Next
                            writer.WriteLine(OutString)
                        Next
                    End If
                    ' Using also disposes the writer, so the file is released even if a write
                    ' fails.
                    writer.Close()
                End Using

                DisplayString = Environment.NewLine & "Wrote results to file " & OutFile & "."
                ' This message appears only after the file was actually written.
                WelcomeForm.DisplayBox.AppendText(DisplayString)

            End If
        End If
    End Sub

End Class

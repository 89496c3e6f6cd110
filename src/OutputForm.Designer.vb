<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class OutputForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OutputForm))
        Me.KeyGrid = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CloseThisForm = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.NumYearsBox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.StartYearBox = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ResultsGrid = New System.Windows.Forms.DataGridView()
        Me.MixLabel = New System.Windows.Forms.Label()
        Me.PrintButton = New System.Windows.Forms.Button()
        Me.PrintForm1 = New Microsoft.VisualBasic.PowerPacks.Printing.PrintForm(Me.components)
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.DoneLabel = New System.Windows.Forms.Label()
        Me.NextLabel = New System.Windows.Forms.Label()
        Me.PassLabel = New System.Windows.Forms.Label()
        Me.PortfoliosButton = New System.Windows.Forms.Button()
        Me.ChartButton = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.KeyGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ResultsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'KeyGrid
        '
        Me.KeyGrid.AllowUserToAddRows = False
        Me.KeyGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.KeyGrid.Location = New System.Drawing.Point(48, 421)
        Me.KeyGrid.Name = "KeyGrid"
        Me.KeyGrid.RowHeadersVisible = False
        Me.KeyGrid.RowTemplate.Height = 33
        Me.KeyGrid.Size = New System.Drawing.Size(412, 202)
        Me.KeyGrid.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(39, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(167, 51)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Results"
        '
        'CloseThisForm
        '
        Me.CloseThisForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseThisForm.Location = New System.Drawing.Point(1116, 25)
        Me.CloseThisForm.Name = "CloseThisForm"
        Me.CloseThisForm.Size = New System.Drawing.Size(240, 69)
        Me.CloseThisForm.TabIndex = 4
        Me.CloseThisForm.Text = "Close"
        Me.ToolTip1.SetToolTip(Me.CloseThisForm, "Close this form and either advance to the next pass, or if on last pass return to " &
        "Welcome")
        Me.CloseThisForm.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(43, 244)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(244, 25)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Analysis performed over"
        '
        'NumYearsBox
        '
        Me.NumYearsBox.Location = New System.Drawing.Point(293, 241)
        Me.NumYearsBox.Name = "NumYearsBox"
        Me.NumYearsBox.Size = New System.Drawing.Size(130, 31)
        Me.NumYearsBox.TabIndex = 11
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(441, 244)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(71, 25)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "years."
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(43, 304)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(140, 25)
        Me.Label4.TabIndex = 13
        Me.Label4.Text = "Starting year:"
        '
        'StartYearBox
        '
        Me.StartYearBox.Location = New System.Drawing.Point(293, 301)
        Me.StartYearBox.Name = "StartYearBox"
        Me.StartYearBox.Size = New System.Drawing.Size(130, 31)
        Me.StartYearBox.TabIndex = 14
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(43, 369)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(55, 25)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Key:"
        '
        'ResultsGrid
        '
        Me.ResultsGrid.AllowUserToAddRows = False
        Me.ResultsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ResultsGrid.Location = New System.Drawing.Point(794, 291)
        Me.ResultsGrid.Name = "ResultsGrid"
        Me.ResultsGrid.RowHeadersVisible = False
        Me.ResultsGrid.RowTemplate.Height = 33
        Me.ResultsGrid.Size = New System.Drawing.Size(412, 202)
        Me.ResultsGrid.TabIndex = 16
        '
        'MixLabel
        '
        Me.MixLabel.AutoSize = True
        Me.MixLabel.Location = New System.Drawing.Point(789, 239)
        Me.MixLabel.Name = "MixLabel"
        Me.MixLabel.Size = New System.Drawing.Size(383, 25)
        Me.MixLabel.TabIndex = 17
        Me.MixLabel.Text = "Fund Mix Performance and Ratios (%):"
        '
        'PrintButton
        '
        Me.PrintButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintButton.Location = New System.Drawing.Point(1116, 139)
        Me.PrintButton.Name = "PrintButton"
        Me.PrintButton.Size = New System.Drawing.Size(240, 69)
        Me.PrintButton.TabIndex = 18
        Me.PrintButton.Text = "Print"
        Me.ToolTip1.SetToolTip(Me.PrintButton, "Print form as it appears on screen (may not all fit on page)")
        Me.PrintButton.UseVisualStyleBackColor = True
        '
        'PrintForm1
        '
        Me.PrintForm1.DocumentName = "document"
        Me.PrintForm1.Form = Me
        Me.PrintForm1.PrintAction = System.Drawing.Printing.PrintAction.PrintToPrinter
        Me.PrintForm1.PrinterSettings = CType(resources.GetObject("PrintForm1.PrinterSettings"), System.Drawing.Printing.PrinterSettings)
        Me.PrintForm1.PrintFileName = Nothing
        '
        'SaveButton
        '
        Me.SaveButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveButton.Location = New System.Drawing.Point(1473, 25)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(240, 183)
        Me.SaveButton.TabIndex = 19
        Me.SaveButton.Text = "Save Results to File"
        Me.ToolTip1.SetToolTip(Me.SaveButton, "Write out the contents of these tables to a comma-separated text file, saved to t" &
        "he folder and file specified in the input file")
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'DoneLabel
        '
        Me.DoneLabel.AutoSize = True
        Me.DoneLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DoneLabel.Location = New System.Drawing.Point(1737, 55)
        Me.DoneLabel.Name = "DoneLabel"
        Me.DoneLabel.Size = New System.Drawing.Size(37, 55)
        Me.DoneLabel.TabIndex = 20
        Me.DoneLabel.Text = " "
        '
        'NextLabel
        '
        Me.NextLabel.AutoSize = True
        Me.NextLabel.Location = New System.Drawing.Point(1737, 112)
        Me.NextLabel.MaximumSize = New System.Drawing.Size(200, 100)
        Me.NextLabel.Name = "NextLabel"
        Me.NextLabel.Size = New System.Drawing.Size(18, 25)
        Me.NextLabel.TabIndex = 21
        Me.NextLabel.Text = " "
        '
        'PassLabel
        '
        Me.PassLabel.AutoSize = True
        Me.PassLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PassLabel.Location = New System.Drawing.Point(39, 113)
        Me.PassLabel.Name = "PassLabel"
        Me.PassLabel.Size = New System.Drawing.Size(208, 44)
        Me.PassLabel.TabIndex = 22
        Me.PassLabel.Text = "Pass 1 of 1"
        '
        'PortfoliosButton
        '
        Me.PortfoliosButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortfoliosButton.Location = New System.Drawing.Point(793, 25)
        Me.PortfoliosButton.Name = "PortfoliosButton"
        Me.PortfoliosButton.Size = New System.Drawing.Size(240, 69)
        Me.PortfoliosButton.TabIndex = 23
        Me.PortfoliosButton.Text = "Portfolios"
        Me.ToolTip1.SetToolTip(Me.PortfoliosButton, "Review the results specifically for the target portfolios")
        Me.PortfoliosButton.UseVisualStyleBackColor = True
        '
        'ChartButton
        '
        Me.ChartButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChartButton.Location = New System.Drawing.Point(793, 139)
        Me.ChartButton.Name = "ChartButton"
        Me.ChartButton.Size = New System.Drawing.Size(240, 69)
        Me.ChartButton.TabIndex = 24
        Me.ChartButton.Text = "Chart"
        Me.ToolTip1.SetToolTip(Me.ChartButton, "Draw a chart of the results")
        Me.ChartButton.UseVisualStyleBackColor = True
        '
        'OutputForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(2374, 1129)
        Me.Controls.Add(Me.ChartButton)
        Me.Controls.Add(Me.PortfoliosButton)
        Me.Controls.Add(Me.PassLabel)
        Me.Controls.Add(Me.NextLabel)
        Me.Controls.Add(Me.DoneLabel)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.PrintButton)
        Me.Controls.Add(Me.MixLabel)
        Me.Controls.Add(Me.ResultsGrid)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.StartYearBox)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.NumYearsBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.CloseThisForm)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.KeyGrid)
        Me.Name = "OutputForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Results Report"
        CType(Me.KeyGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ResultsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents KeyGrid As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents CloseThisForm As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents NumYearsBox As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents StartYearBox As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents ResultsGrid As DataGridView
    Friend WithEvents MixLabel As Label
    Friend WithEvents PrintButton As Button
    Friend WithEvents PrintForm1 As PowerPacks.Printing.PrintForm
    Friend WithEvents PrintDocument1 As Printing.PrintDocument
    Friend WithEvents SaveButton As Button
    Friend WithEvents NextLabel As Label
    Friend WithEvents DoneLabel As Label
    Friend WithEvents PassLabel As Label
    Friend WithEvents PortfoliosButton As Button
    Friend WithEvents ChartButton As Button
    Friend WithEvents ToolTip1 As ToolTip
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StochasticOutputForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StochasticOutputForm))
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PrintButton = New System.Windows.Forms.Button()
        Me.CloseThisForm = New System.Windows.Forms.Button()
        Me.ResultsGrid = New System.Windows.Forms.DataGridView()
        Me.PrintForm1 = New Microsoft.VisualBasic.PowerPacks.Printing.PrintForm(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.StochasticChart = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.PrintDocument1 = New System.Drawing.Printing.PrintDocument()
        Me.PrinttoFitButton = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.ResultsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.StochasticChart, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(45, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(167, 51)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Results"
        '
        'PrintButton
        '
        Me.PrintButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintButton.Location = New System.Drawing.Point(826, 106)
        Me.PrintButton.Name = "PrintButton"
        Me.PrintButton.Size = New System.Drawing.Size(240, 69)
        Me.PrintButton.TabIndex = 20
        Me.PrintButton.Text = "Print"
        Me.ToolTip1.SetToolTip(Me.PrintButton, "Print form as it appears on screen (may not all fit on page)")
        Me.PrintButton.UseVisualStyleBackColor = True
        '
        'CloseThisForm
        '
        Me.CloseThisForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseThisForm.Location = New System.Drawing.Point(826, 31)
        Me.CloseThisForm.Name = "CloseThisForm"
        Me.CloseThisForm.Size = New System.Drawing.Size(240, 69)
        Me.CloseThisForm.TabIndex = 19
        Me.CloseThisForm.Text = "Close"
        Me.ToolTip1.SetToolTip(Me.CloseThisForm, "Close this form")
        Me.CloseThisForm.UseVisualStyleBackColor = True
        '
        'ResultsGrid
        '
        Me.ResultsGrid.AllowUserToAddRows = False
        Me.ResultsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ResultsGrid.Location = New System.Drawing.Point(54, 288)
        Me.ResultsGrid.Name = "ResultsGrid"
        Me.ResultsGrid.RowHeadersVisible = False
        Me.ResultsGrid.RowTemplate.Height = 33
        Me.ResultsGrid.Size = New System.Drawing.Size(412, 202)
        Me.ResultsGrid.TabIndex = 21
        '
        'PrintForm1
        '
        Me.PrintForm1.DocumentName = "document"
        Me.PrintForm1.Form = Me
        Me.PrintForm1.PrintAction = System.Drawing.Printing.PrintAction.PrintToPrinter
        Me.PrintForm1.PrinterSettings = CType(resources.GetObject("PrintForm1.PrinterSettings"), System.Drawing.Printing.PrinterSettings)
        Me.PrintForm1.PrintFileName = Nothing
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(45, 135)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(516, 37)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Probability of Outliving Your Money"
        '
        'StochasticChart
        '
        ChartArea1.AxisX.Title = "Age at Retirement"
        ChartArea1.AxisY.Maximum = 100.0R
        ChartArea1.AxisY.Minimum = 0R
        ChartArea1.AxisY.Title = "Probability of Outliving Money (%)"
        ChartArea1.Name = "ChartArea1"
        Me.StochasticChart.ChartAreas.Add(ChartArea1)
        Legend1.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Legend1.IsTextAutoFit = False
        Legend1.Name = "Legend1"
        Me.StochasticChart.Legends.Add(Legend1)
        Me.StochasticChart.Location = New System.Drawing.Point(826, 288)
        Me.StochasticChart.Name = "StochasticChart"
        Me.StochasticChart.Palette = System.Windows.Forms.DataVisualization.Charting.ChartColorPalette.EarthTones
        Series1.ChartArea = "ChartArea1"
        Series1.ChartType = System.Windows.Forms.DataVisualization.Charting.SeriesChartType.Line
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Me.StochasticChart.Series.Add(Series1)
        Me.StochasticChart.Size = New System.Drawing.Size(582, 504)
        Me.StochasticChart.TabIndex = 23
        Me.StochasticChart.Text = "Chart1"
        '
        'SaveButton
        '
        Me.SaveButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.SaveButton.Location = New System.Drawing.Point(1153, 31)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(240, 183)
        Me.SaveButton.TabIndex = 24
        Me.SaveButton.Text = "Save Results to File"
        Me.ToolTip1.SetToolTip(Me.SaveButton, "Write out the contents of the table to a comma-separated text file, saved to the " &
        "folder and file specified in the input file")
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'PrinttoFitButton
        '
        Me.PrinttoFitButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrinttoFitButton.Location = New System.Drawing.Point(826, 181)
        Me.PrinttoFitButton.Name = "PrinttoFitButton"
        Me.PrinttoFitButton.Size = New System.Drawing.Size(240, 69)
        Me.PrinttoFitButton.TabIndex = 25
        Me.PrinttoFitButton.Text = "Print to Fit"
        Me.ToolTip1.SetToolTip(Me.PrinttoFitButton, "Take a screen shot of this form and print the image to fit on one page. It will l" &
        "ook better if you resize the form to be tight around the bottom right corner of " &
        "the chart, so the form prints bigger")
        Me.PrinttoFitButton.UseVisualStyleBackColor = True
        '
        'StochasticOutputForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1494, 882)
        Me.Controls.Add(Me.PrinttoFitButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.StochasticChart)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ResultsGrid)
        Me.Controls.Add(Me.PrintButton)
        Me.Controls.Add(Me.CloseThisForm)
        Me.Controls.Add(Me.Label1)
        Me.Name = "StochasticOutputForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "StochasticOutputForm"
        CType(Me.ResultsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.StochasticChart, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents ResultsGrid As DataGridView
    Friend WithEvents PrintForm1 As PowerPacks.Printing.PrintForm
    Friend WithEvents Label2 As Label
    Friend WithEvents PrintButton As Button
    Friend WithEvents CloseThisForm As Button
    Friend WithEvents StochasticChart As DataVisualization.Charting.Chart
    Friend WithEvents SaveButton As Button
    Friend WithEvents PrintDocument1 As Printing.PrintDocument
    Friend WithEvents PrinttoFitButton As Button
    Friend WithEvents ToolTip1 As ToolTip
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StochasticPortfolioResultsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StochasticPortfolioResultsForm))
        Me.PrintButton = New System.Windows.Forms.Button()
        Me.CloseThisForm = New System.Windows.Forms.Button()
        Me.ReturnsDataGrid = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PrintForm1 = New Microsoft.VisualBasic.PowerPacks.Printing.PrintForm(Me.components)
        Me.PortfolioBox = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.AvgReturn = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PortfolioDeviation = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ExemptBalance = New System.Windows.Forms.TextBox()
        Me.ShelteredBalance = New System.Windows.Forms.TextBox()
        Me.TaxableBalance = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.ReturnsDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PrintButton
        '
        Me.PrintButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintButton.Location = New System.Drawing.Point(1228, 22)
        Me.PrintButton.Name = "PrintButton"
        Me.PrintButton.Size = New System.Drawing.Size(240, 69)
        Me.PrintButton.TabIndex = 23
        Me.PrintButton.Text = "Print"
        Me.ToolTip1.SetToolTip(Me.PrintButton, "Print form as it appears on screen (may not all fit on page)")
        Me.PrintButton.UseVisualStyleBackColor = True
        '
        'CloseThisForm
        '
        Me.CloseThisForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseThisForm.Location = New System.Drawing.Point(954, 22)
        Me.CloseThisForm.Name = "CloseThisForm"
        Me.CloseThisForm.Size = New System.Drawing.Size(240, 69)
        Me.CloseThisForm.TabIndex = 22
        Me.CloseThisForm.Text = "Close"
        Me.ToolTip1.SetToolTip(Me.CloseThisForm, "Close this form")
        Me.CloseThisForm.UseVisualStyleBackColor = True
        '
        'ReturnsDataGrid
        '
        Me.ReturnsDataGrid.AllowUserToAddRows = False
        Me.ReturnsDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ReturnsDataGrid.Location = New System.Drawing.Point(37, 323)
        Me.ReturnsDataGrid.Name = "ReturnsDataGrid"
        Me.ReturnsDataGrid.RowHeadersVisible = False
        Me.ReturnsDataGrid.RowTemplate.Height = 33
        Me.ReturnsDataGrid.Size = New System.Drawing.Size(412, 202)
        Me.ReturnsDataGrid.TabIndex = 21
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(30, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(632, 37)
        Me.Label1.TabIndex = 20
        Me.Label1.Text = "Annual Returns by Investment for Funds in:"
        '
        'PrintForm1
        '
        Me.PrintForm1.DocumentName = "document"
        Me.PrintForm1.Form = Me
        Me.PrintForm1.PrintAction = System.Drawing.Printing.PrintAction.PrintToPrinter
        Me.PrintForm1.PrinterSettings = CType(resources.GetObject("PrintForm1.PrinterSettings"), System.Drawing.Printing.PrinterSettings)
        Me.PrintForm1.PrintFileName = Nothing
        '
        'PortfolioBox
        '
        Me.PortfolioBox.FormattingEnabled = True
        Me.PortfolioBox.ItemHeight = 25
        Me.PortfolioBox.Location = New System.Drawing.Point(679, 26)
        Me.PortfolioBox.Name = "PortfolioBox"
        Me.PortfolioBox.Size = New System.Drawing.Size(192, 54)
        Me.PortfolioBox.TabIndex = 24
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(31, 234)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(402, 31)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Portfolio Average Annual Return"
        '
        'AvgReturn
        '
        Me.AvgReturn.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AvgReturn.Location = New System.Drawing.Point(439, 231)
        Me.AvgReturn.Name = "AvgReturn"
        Me.AvgReturn.Size = New System.Drawing.Size(117, 38)
        Me.AvgReturn.TabIndex = 26
        Me.AvgReturn.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(562, 234)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 31)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "%"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(1101, 234)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(38, 31)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "%"
        '
        'PortfolioDeviation
        '
        Me.PortfolioDeviation.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PortfolioDeviation.Location = New System.Drawing.Point(1002, 231)
        Me.PortfolioDeviation.Name = "PortfolioDeviation"
        Me.PortfolioDeviation.Size = New System.Drawing.Size(93, 38)
        Me.PortfolioDeviation.TabIndex = 29
        Me.PortfolioDeviation.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(634, 234)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(352, 31)
        Me.Label5.TabIndex = 28
        Me.Label5.Text = "Portfolio Standard Deviation"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(31, 148)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(365, 31)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Tax-Exempt Starting Balance"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(621, 148)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(390, 31)
        Me.Label7.TabIndex = 32
        Me.Label7.Text = "Tax-Sheltered Starting Balance"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(1241, 148)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(316, 31)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "Taxable Starting Balance"
        '
        'ExemptBalance
        '
        Me.ExemptBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExemptBalance.Location = New System.Drawing.Point(416, 145)
        Me.ExemptBalance.Name = "ExemptBalance"
        Me.ExemptBalance.Size = New System.Drawing.Size(184, 38)
        Me.ExemptBalance.TabIndex = 34
        Me.ExemptBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'ShelteredBalance
        '
        Me.ShelteredBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShelteredBalance.Location = New System.Drawing.Point(1009, 145)
        Me.ShelteredBalance.Name = "ShelteredBalance"
        Me.ShelteredBalance.Size = New System.Drawing.Size(184, 38)
        Me.ShelteredBalance.TabIndex = 35
        Me.ShelteredBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TaxableBalance
        '
        Me.TaxableBalance.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TaxableBalance.Location = New System.Drawing.Point(1574, 145)
        Me.TaxableBalance.Name = "TaxableBalance"
        Me.TaxableBalance.Size = New System.Drawing.Size(184, 38)
        Me.TaxableBalance.TabIndex = 36
        Me.TaxableBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'StochasticPortfolioResultsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1841, 1046)
        Me.Controls.Add(Me.TaxableBalance)
        Me.Controls.Add(Me.ShelteredBalance)
        Me.Controls.Add(Me.ExemptBalance)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.PortfolioDeviation)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.AvgReturn)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PortfolioBox)
        Me.Controls.Add(Me.PrintButton)
        Me.Controls.Add(Me.CloseThisForm)
        Me.Controls.Add(Me.ReturnsDataGrid)
        Me.Controls.Add(Me.Label1)
        Me.Name = "StochasticPortfolioResultsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "StochasticPortfolioResultsForm"
        CType(Me.ReturnsDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ReturnsDataGrid As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents PrintForm1 As Microsoft.VisualBasic.PowerPacks.Printing.PrintForm
    Friend WithEvents PortfolioBox As ListBox
    Friend WithEvents Label4 As Label
    Friend WithEvents PortfolioDeviation As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents AvgReturn As TextBox
    Friend WithEvents Label2 As Label
    Protected WithEvents PrintButton As Button
    Protected WithEvents CloseThisForm As Button
    Friend WithEvents TaxableBalance As TextBox
    Friend WithEvents ShelteredBalance As TextBox
    Friend WithEvents ExemptBalance As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents ToolTip1 As ToolTip
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CashFlowReviewForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CashFlowReviewForm))
        Me.PrintButton = New System.Windows.Forms.Button()
        Me.CloseThisForm = New System.Windows.Forms.Button()
        Me.PrintForm1 = New Microsoft.VisualBasic.PowerPacks.Printing.PrintForm(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LifestyleChoice = New System.Windows.Forms.ListBox()
        Me.RetirementAge = New System.Windows.Forms.ListBox()
        Me.CashFlowGrid = New System.Windows.Forms.DataGridView()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.CashFlowGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PrintButton
        '
        Me.PrintButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrintButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintButton.Location = New System.Drawing.Point(1005, 140)
        Me.PrintButton.Name = "PrintButton"
        Me.PrintButton.Size = New System.Drawing.Size(240, 69)
        Me.PrintButton.TabIndex = 20
        Me.PrintButton.Text = "Print"
        Me.ToolTip1.SetToolTip(Me.PrintButton, "Print form as it appears on screen (may not all fit on page)")
        Me.PrintButton.UseVisualStyleBackColor = True
        '
        'CloseThisForm
        '
        Me.CloseThisForm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseThisForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseThisForm.Location = New System.Drawing.Point(1005, 26)
        Me.CloseThisForm.Name = "CloseThisForm"
        Me.CloseThisForm.Size = New System.Drawing.Size(240, 69)
        Me.CloseThisForm.TabIndex = 19
        Me.CloseThisForm.Text = "Close"
        Me.ToolTip1.SetToolTip(Me.CloseThisForm, "Close this form")
        Me.CloseThisForm.UseVisualStyleBackColor = True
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
        Me.Label2.Location = New System.Drawing.Point(42, 123)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(261, 25)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "Retirement Age Selection:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(42, 56)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(193, 25)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Lifestyle Selection:"
        '
        'LifestyleChoice
        '
        Me.LifestyleChoice.FormattingEnabled = True
        Me.LifestyleChoice.ItemHeight = 25
        Me.LifestyleChoice.Location = New System.Drawing.Point(303, 49)
        Me.LifestyleChoice.Name = "LifestyleChoice"
        Me.LifestyleChoice.Size = New System.Drawing.Size(330, 54)
        Me.LifestyleChoice.TabIndex = 23
        '
        'RetirementAge
        '
        Me.RetirementAge.FormattingEnabled = True
        Me.RetirementAge.ItemHeight = 25
        Me.RetirementAge.Location = New System.Drawing.Point(303, 123)
        Me.RetirementAge.Name = "RetirementAge"
        Me.RetirementAge.Size = New System.Drawing.Size(186, 54)
        Me.RetirementAge.TabIndex = 24
        '
        'CashFlowGrid
        '
        Me.CashFlowGrid.AllowUserToAddRows = False
        Me.CashFlowGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.CashFlowGrid.Location = New System.Drawing.Point(47, 254)
        Me.CashFlowGrid.Name = "CashFlowGrid"
        Me.CashFlowGrid.RowHeadersVisible = False
        Me.CashFlowGrid.RowTemplate.Height = 33
        Me.CashFlowGrid.Size = New System.Drawing.Size(412, 202)
        Me.CashFlowGrid.TabIndex = 25
        '
        'CashFlowReviewForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1418, 1117)
        Me.Controls.Add(Me.CashFlowGrid)
        Me.Controls.Add(Me.RetirementAge)
        Me.Controls.Add(Me.LifestyleChoice)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PrintButton)
        Me.Controls.Add(Me.CloseThisForm)
        Me.Name = "CashFlowReviewForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Cash Flow Review"
        CType(Me.CashFlowGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PrintForm1 As Microsoft.VisualBasic.PowerPacks.Printing.PrintForm
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents LifestyleChoice As ListBox
    Friend WithEvents RetirementAge As ListBox
    Friend WithEvents CashFlowGrid As DataGridView
    Protected WithEvents PrintButton As Button
    Protected WithEvents CloseThisForm As Button
    Friend WithEvents ToolTip1 As ToolTip
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AnnualResults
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AnnualResults))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ReturnsDataGrid = New System.Windows.Forms.DataGridView()
        Me.CloseThisForm = New System.Windows.Forms.Button()
        Me.PrintForm1 = New Microsoft.VisualBasic.PowerPacks.Printing.PrintForm(Me.components)
        Me.PrintButton = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.ReturnsDataGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(39, 39)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(619, 37)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Annual Returns by Investment Fund (in %)"
        '
        'ReturnsDataGrid
        '
        Me.ReturnsDataGrid.AllowUserToAddRows = False
        Me.ReturnsDataGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ReturnsDataGrid.Location = New System.Drawing.Point(46, 125)
        Me.ReturnsDataGrid.Name = "ReturnsDataGrid"
        Me.ReturnsDataGrid.RowHeadersVisible = False
        Me.ReturnsDataGrid.RowTemplate.Height = 33
        Me.ReturnsDataGrid.Size = New System.Drawing.Size(412, 202)
        Me.ReturnsDataGrid.TabIndex = 1
        '
        'CloseThisForm
        '
        Me.CloseThisForm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseThisForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseThisForm.Location = New System.Drawing.Point(757, 18)
        Me.CloseThisForm.Name = "CloseThisForm"
        Me.CloseThisForm.Size = New System.Drawing.Size(240, 69)
        Me.CloseThisForm.TabIndex = 2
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
        'PrintButton
        '
        Me.PrintButton.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PrintButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrintButton.Location = New System.Drawing.Point(1064, 18)
        Me.PrintButton.Name = "PrintButton"
        Me.PrintButton.Size = New System.Drawing.Size(240, 69)
        Me.PrintButton.TabIndex = 19
        Me.PrintButton.Text = "Print"
        Me.ToolTip1.SetToolTip(Me.PrintButton, "Print form as it appears on screen (may not all fit on page)")
        Me.PrintButton.UseVisualStyleBackColor = True
        '
        'AnnualResults
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1430, 929)
        Me.Controls.Add(Me.PrintButton)
        Me.Controls.Add(Me.CloseThisForm)
        Me.Controls.Add(Me.ReturnsDataGrid)
        Me.Controls.Add(Me.Label1)
        Me.Name = "AnnualResults"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Annual Investment Results"
        CType(Me.ReturnsDataGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents ReturnsDataGrid As DataGridView
    Friend WithEvents PrintForm1 As PowerPacks.Printing.PrintForm
    Protected WithEvents CloseThisForm As Button
    Protected WithEvents PrintButton As Button
    Friend WithEvents ToolTip1 As ToolTip
End Class

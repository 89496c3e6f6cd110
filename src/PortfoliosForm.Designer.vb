<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PortfoliosForm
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ResultsGrid = New System.Windows.Forms.DataGridView()
        Me.CloseThisForm = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        CType(Me.ResultsGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(41, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(626, 51)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Results for the Target Portfolios"
        '
        'ResultsGrid
        '
        Me.ResultsGrid.AllowUserToAddRows = False
        Me.ResultsGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ResultsGrid.Location = New System.Drawing.Point(50, 117)
        Me.ResultsGrid.Name = "ResultsGrid"
        Me.ResultsGrid.RowHeadersVisible = False
        Me.ResultsGrid.RowTemplate.Height = 33
        Me.ResultsGrid.Size = New System.Drawing.Size(412, 202)
        Me.ResultsGrid.TabIndex = 17
        '
        'CloseThisForm
        '
        Me.CloseThisForm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CloseThisForm.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CloseThisForm.Location = New System.Drawing.Point(873, 20)
        Me.CloseThisForm.Name = "CloseThisForm"
        Me.CloseThisForm.Size = New System.Drawing.Size(240, 69)
        Me.CloseThisForm.TabIndex = 18
        Me.CloseThisForm.Text = "Close"
        Me.ToolTip1.SetToolTip(Me.CloseThisForm, "Close this form")
        Me.CloseThisForm.UseVisualStyleBackColor = True
        '
        'PortfoliosForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1157, 409)
        Me.Controls.Add(Me.CloseThisForm)
        Me.Controls.Add(Me.ResultsGrid)
        Me.Controls.Add(Me.Label1)
        Me.Name = "PortfoliosForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Target Portfolios"
        CType(Me.ResultsGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents ResultsGrid As DataGridView
    Protected WithEvents CloseThisForm As Button
    Friend WithEvents ToolTip1 As ToolTip
End Class

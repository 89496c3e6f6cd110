<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StochasticInputReviewForm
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
        Me.TitleBox = New System.Windows.Forms.TextBox()
        Me.FilenameBox = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.StartYearBox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.LastYearBox = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.RetirementEarliestBox = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.RetirementLatestBox = New System.Windows.Forms.TextBox()
        Me.InflationBox = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.RetiredTaxRate = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.NumTrialsBox = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ReturnsTableButton = New System.Windows.Forms.Button()
        Me.BackButton = New System.Windows.Forms.Button()
        Me.CashFlowButton = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'TitleBox
        '
        Me.TitleBox.Location = New System.Drawing.Point(234, 109)
        Me.TitleBox.Name = "TitleBox"
        Me.TitleBox.Size = New System.Drawing.Size(700, 31)
        Me.TitleBox.TabIndex = 12
        '
        'FilenameBox
        '
        Me.FilenameBox.Location = New System.Drawing.Point(234, 42)
        Me.FilenameBox.Name = "FilenameBox"
        Me.FilenameBox.Size = New System.Drawing.Size(700, 31)
        Me.FilenameBox.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(40, 112)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 25)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Title:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(40, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 25)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Filename:"
        '
        'StartYearBox
        '
        Me.StartYearBox.Location = New System.Drawing.Point(268, 179)
        Me.StartYearBox.Name = "StartYearBox"
        Me.StartYearBox.Size = New System.Drawing.Size(130, 31)
        Me.StartYearBox.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(40, 185)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 25)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Starting Year:"
        '
        'LastYearBox
        '
        Me.LastYearBox.Location = New System.Drawing.Point(268, 253)
        Me.LastYearBox.Name = "LastYearBox"
        Me.LastYearBox.Size = New System.Drawing.Size(130, 31)
        Me.LastYearBox.TabIndex = 16
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(40, 259)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 25)
        Me.Label4.TabIndex = 15
        Me.Label4.Text = "Last Year:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(438, 188)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(321, 25)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Range of Retirement Start Ages:"
        '
        'RetirementEarliestBox
        '
        Me.RetirementEarliestBox.Location = New System.Drawing.Point(804, 185)
        Me.RetirementEarliestBox.Name = "RetirementEarliestBox"
        Me.RetirementEarliestBox.Size = New System.Drawing.Size(130, 31)
        Me.RetirementEarliestBox.TabIndex = 18
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(731, 262)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(36, 25)
        Me.Label6.TabIndex = 19
        Me.Label6.Text = "to:"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'RetirementLatestBox
        '
        Me.RetirementLatestBox.Location = New System.Drawing.Point(804, 259)
        Me.RetirementLatestBox.Name = "RetirementLatestBox"
        Me.RetirementLatestBox.Size = New System.Drawing.Size(130, 31)
        Me.RetirementLatestBox.TabIndex = 20
        '
        'InflationBox
        '
        Me.InflationBox.Location = New System.Drawing.Point(268, 321)
        Me.InflationBox.Name = "InflationBox"
        Me.InflationBox.Size = New System.Drawing.Size(130, 31)
        Me.InflationBox.TabIndex = 22
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(40, 327)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(144, 25)
        Me.Label7.TabIndex = 21
        Me.Label7.Text = "Inflation Rate:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(413, 324)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(31, 25)
        Me.Label8.TabIndex = 23
        Me.Label8.Text = "%"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(413, 400)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(31, 25)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "%"
        '
        'RetiredTaxRate
        '
        Me.RetiredTaxRate.Location = New System.Drawing.Point(268, 397)
        Me.RetiredTaxRate.Name = "RetiredTaxRate"
        Me.RetiredTaxRate.Size = New System.Drawing.Size(130, 31)
        Me.RetiredTaxRate.TabIndex = 25
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(40, 403)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(215, 25)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Retirement Tax Rate:"
        '
        'NumTrialsBox
        '
        Me.NumTrialsBox.Location = New System.Drawing.Point(804, 334)
        Me.NumTrialsBox.Name = "NumTrialsBox"
        Me.NumTrialsBox.Size = New System.Drawing.Size(130, 31)
        Me.NumTrialsBox.TabIndex = 28
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(591, 337)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(176, 25)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "Number of Trials:"
        '
        'ReturnsTableButton
        '
        Me.ReturnsTableButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReturnsTableButton.Location = New System.Drawing.Point(384, 521)
        Me.ReturnsTableButton.Name = "ReturnsTableButton"
        Me.ReturnsTableButton.Size = New System.Drawing.Size(278, 116)
        Me.ReturnsTableButton.TabIndex = 29
        Me.ReturnsTableButton.Text = "Review Table of Annual Returns"
        Me.ToolTip1.SetToolTip(Me.ReturnsTableButton, "Open a form to review the various portfolios of investments")
        Me.ReturnsTableButton.UseVisualStyleBackColor = True
        '
        'BackButton
        '
        Me.BackButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BackButton.Location = New System.Drawing.Point(724, 521)
        Me.BackButton.Name = "BackButton"
        Me.BackButton.Size = New System.Drawing.Size(278, 116)
        Me.BackButton.TabIndex = 30
        Me.BackButton.Text = "Back to Welcome Screen"
        Me.ToolTip1.SetToolTip(Me.BackButton, "Close this form and return to Welcome")
        Me.BackButton.UseVisualStyleBackColor = True
        '
        'CashFlowButton
        '
        Me.CashFlowButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CashFlowButton.Location = New System.Drawing.Point(45, 521)
        Me.CashFlowButton.Name = "CashFlowButton"
        Me.CashFlowButton.Size = New System.Drawing.Size(278, 116)
        Me.CashFlowButton.TabIndex = 31
        Me.CashFlowButton.Text = "Review Cash Flow"
        Me.ToolTip1.SetToolTip(Me.CashFlowButton, "Open a form to review the cash flows (not including investment returns) for the v" &
        "arious retirement spending scenarios")
        Me.CashFlowButton.UseVisualStyleBackColor = True
        '
        'StochasticInputReviewForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1046, 727)
        Me.Controls.Add(Me.CashFlowButton)
        Me.Controls.Add(Me.BackButton)
        Me.Controls.Add(Me.ReturnsTableButton)
        Me.Controls.Add(Me.NumTrialsBox)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.RetiredTaxRate)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.InflationBox)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.RetirementLatestBox)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.RetirementEarliestBox)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.LastYearBox)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.StartYearBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TitleBox)
        Me.Controls.Add(Me.FilenameBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "StochasticInputReviewForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Review Input Data"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TitleBox As TextBox
    Friend WithEvents FilenameBox As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents StartYearBox As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents LastYearBox As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents RetirementEarliestBox As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents RetirementLatestBox As TextBox
    Friend WithEvents InflationBox As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents RetiredTaxRate As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents NumTrialsBox As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents ReturnsTableButton As Button
    Friend WithEvents BackButton As Button
    Friend WithEvents CashFlowButton As Button
    Friend WithEvents ToolTip1 As ToolTip
End Class

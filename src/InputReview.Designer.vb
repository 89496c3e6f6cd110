<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class InputReview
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.FilenameBox = New System.Windows.Forms.TextBox()
        Me.TitleBox = New System.Windows.Forms.TextBox()
        Me.StartYearBox = New System.Windows.Forms.TextBox()
        Me.NumYearsBox = New System.Windows.Forms.TextBox()
        Me.NumFundsBox = New System.Windows.Forms.TextBox()
        Me.PercentBoxMax = New System.Windows.Forms.TextBox()
        Me.BackButton = New System.Windows.Forms.Button()
        Me.ReturnsTableButton = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.PercentBoxMin = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(37, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Filename:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(37, 109)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 25)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Title:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(37, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(144, 25)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Starting Year:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(37, 243)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(183, 25)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Number of Funds:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(503, 176)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(180, 25)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Number of Years:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(503, 243)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(257, 25)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Incrementing Percentage:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(951, 243)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(31, 25)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "%"
        '
        'FilenameBox
        '
        Me.FilenameBox.Location = New System.Drawing.Point(231, 39)
        Me.FilenameBox.Name = "FilenameBox"
        Me.FilenameBox.Size = New System.Drawing.Size(700, 31)
        Me.FilenameBox.TabIndex = 7
        '
        'TitleBox
        '
        Me.TitleBox.Location = New System.Drawing.Point(231, 106)
        Me.TitleBox.Name = "TitleBox"
        Me.TitleBox.Size = New System.Drawing.Size(700, 31)
        Me.TitleBox.TabIndex = 8
        '
        'StartYearBox
        '
        Me.StartYearBox.Location = New System.Drawing.Point(231, 173)
        Me.StartYearBox.Name = "StartYearBox"
        Me.StartYearBox.Size = New System.Drawing.Size(130, 31)
        Me.StartYearBox.TabIndex = 9
        '
        'NumYearsBox
        '
        Me.NumYearsBox.Location = New System.Drawing.Point(801, 173)
        Me.NumYearsBox.Name = "NumYearsBox"
        Me.NumYearsBox.Size = New System.Drawing.Size(130, 31)
        Me.NumYearsBox.TabIndex = 10
        '
        'NumFundsBox
        '
        Me.NumFundsBox.Location = New System.Drawing.Point(231, 243)
        Me.NumFundsBox.Name = "NumFundsBox"
        Me.NumFundsBox.Size = New System.Drawing.Size(130, 31)
        Me.NumFundsBox.TabIndex = 11
        '
        'PercentBoxMax
        '
        Me.PercentBoxMax.Location = New System.Drawing.Point(801, 243)
        Me.PercentBoxMax.Name = "PercentBoxMax"
        Me.PercentBoxMax.Size = New System.Drawing.Size(130, 31)
        Me.PercentBoxMax.TabIndex = 12
        '
        'BackButton
        '
        Me.BackButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BackButton.Location = New System.Drawing.Point(653, 361)
        Me.BackButton.Name = "BackButton"
        Me.BackButton.Size = New System.Drawing.Size(278, 116)
        Me.BackButton.TabIndex = 13
        Me.BackButton.Text = "Back to Welcome Screen"
        Me.ToolTip1.SetToolTip(Me.BackButton, "Close this form and return to Welcome")
        Me.BackButton.UseVisualStyleBackColor = True
        '
        'ReturnsTableButton
        '
        Me.ReturnsTableButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ReturnsTableButton.Location = New System.Drawing.Point(42, 361)
        Me.ReturnsTableButton.Name = "ReturnsTableButton"
        Me.ReturnsTableButton.Size = New System.Drawing.Size(278, 116)
        Me.ReturnsTableButton.TabIndex = 14
        Me.ReturnsTableButton.Text = "Review Table of Annual Returns"
        Me.ToolTip1.SetToolTip(Me.ReturnsTableButton, "Open a form to view the annual returns of the collection of funds.")
        Me.ReturnsTableButton.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(724, 296)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(36, 25)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "to:"
        '
        'PercentBoxMin
        '
        Me.PercentBoxMin.Location = New System.Drawing.Point(801, 293)
        Me.PercentBoxMin.Name = "PercentBoxMin"
        Me.PercentBoxMin.Size = New System.Drawing.Size(130, 31)
        Me.PercentBoxMin.TabIndex = 17
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(951, 293)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(31, 25)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "%"
        '
        'InputReview
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1018, 577)
        Me.Controls.Add(Me.PercentBoxMin)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ReturnsTableButton)
        Me.Controls.Add(Me.BackButton)
        Me.Controls.Add(Me.PercentBoxMax)
        Me.Controls.Add(Me.NumFundsBox)
        Me.Controls.Add(Me.NumYearsBox)
        Me.Controls.Add(Me.StartYearBox)
        Me.Controls.Add(Me.TitleBox)
        Me.Controls.Add(Me.FilenameBox)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "InputReview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Review Input Data"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents FilenameBox As TextBox
    Friend WithEvents TitleBox As TextBox
    Friend WithEvents StartYearBox As TextBox
    Friend WithEvents NumYearsBox As TextBox
    Friend WithEvents NumFundsBox As TextBox
    Friend WithEvents PercentBoxMax As TextBox
    Friend WithEvents BackButton As Button
    Friend WithEvents ReturnsTableButton As Button
    Friend WithEvents Label8 As Label
    Friend WithEvents PercentBoxMin As TextBox
    Friend WithEvents Label9 As Label
    Friend WithEvents ToolTip1 As ToolTip
End Class

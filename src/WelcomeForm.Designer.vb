<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WelcomeForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WelcomeForm))
        Me.FindDataFile = New System.Windows.Forms.Button()
        Me.FileBox = New System.Windows.Forms.TextBox()
        Me.DisplayBox = New System.Windows.Forms.TextBox()
        Me.ExitButton = New System.Windows.Forms.Button()
        Me.ReviewButton = New System.Windows.Forms.Button()
        Me.CalculateButton = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'FindDataFile
        '
        Me.FindDataFile.Location = New System.Drawing.Point(651, 25)
        Me.FindDataFile.Name = "FindDataFile"
        Me.FindDataFile.Size = New System.Drawing.Size(163, 87)
        Me.FindDataFile.TabIndex = 0
        Me.FindDataFile.Text = "Browse..."
        Me.ToolTip1.SetToolTip(Me.FindDataFile, "Browse to find the input file you want to run")
        Me.FindDataFile.UseVisualStyleBackColor = True
        '
        'FileBox
        '
        Me.FileBox.Location = New System.Drawing.Point(25, 25)
        Me.FileBox.Multiline = True
        Me.FileBox.Name = "FileBox"
        Me.FileBox.Size = New System.Drawing.Size(596, 87)
        Me.FileBox.TabIndex = 1
        Me.FileBox.Text = "Choose a data file..."
        '
        'DisplayBox
        '
        Me.DisplayBox.Location = New System.Drawing.Point(25, 163)
        Me.DisplayBox.Multiline = True
        Me.DisplayBox.Name = "DisplayBox"
        Me.DisplayBox.Size = New System.Drawing.Size(596, 380)
        Me.DisplayBox.TabIndex = 2
        Me.DisplayBox.Text = "Starting..."
        '
        'ExitButton
        '
        Me.ExitButton.BackColor = System.Drawing.SystemColors.Highlight
        Me.ExitButton.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.125!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ExitButton.Location = New System.Drawing.Point(651, 456)
        Me.ExitButton.Name = "ExitButton"
        Me.ExitButton.Size = New System.Drawing.Size(163, 87)
        Me.ExitButton.TabIndex = 3
        Me.ExitButton.Text = "EXIT"
        Me.ToolTip1.SetToolTip(Me.ExitButton, "Get outa Dodge")
        Me.ExitButton.UseVisualStyleBackColor = False
        '
        'ReviewButton
        '
        Me.ReviewButton.Location = New System.Drawing.Point(651, 163)
        Me.ReviewButton.Name = "ReviewButton"
        Me.ReviewButton.Size = New System.Drawing.Size(163, 87)
        Me.ReviewButton.TabIndex = 4
        Me.ReviewButton.Text = "Review Input Data"
        Me.ToolTip1.SetToolTip(Me.ReviewButton, "Open a form to review the input data")
        Me.ReviewButton.UseVisualStyleBackColor = True
        '
        'CalculateButton
        '
        Me.CalculateButton.Location = New System.Drawing.Point(651, 301)
        Me.CalculateButton.Name = "CalculateButton"
        Me.CalculateButton.Size = New System.Drawing.Size(163, 87)
        Me.CalculateButton.TabIndex = 5
        Me.CalculateButton.Text = "Calculate"
        Me.ToolTip1.SetToolTip(Me.CalculateButton, "Get results")
        Me.CalculateButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 570)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(455, 25)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Copyright 2017 by Sam Sample, Sample Advisors"
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Control
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Location = New System.Drawing.Point(25, 598)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(760, 124)
        Me.TextBox1.TabIndex = 7
        Me.TextBox1.Text = resources.GetString("TextBox1.Text")
        '
        'WelcomeForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(826, 717)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CalculateButton)
        Me.Controls.Add(Me.ReviewButton)
        Me.Controls.Add(Me.ExitButton)
        Me.Controls.Add(Me.DisplayBox)
        Me.Controls.Add(Me.FileBox)
        Me.Controls.Add(Me.FindDataFile)
        Me.Name = "WelcomeForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Welcome to Investment Analyzer"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents FindDataFile As System.Windows.Forms.Button
    Friend WithEvents FileBox As System.Windows.Forms.TextBox
    Friend WithEvents DisplayBox As System.Windows.Forms.TextBox
    Friend WithEvents ExitButton As System.Windows.Forms.Button
    Friend WithEvents ReviewButton As System.Windows.Forms.Button
    Friend WithEvents CalculateButton As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label1 As Label
    Friend WithEvents TextBox1 As TextBox
End Class

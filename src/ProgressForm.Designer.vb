<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ProgressForm
    Inherits System.Windows.Forms.Form

    '''<summary>
    ''' Required designer variable.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    '''<summary>
    ''' Clean up any resources being used.
    ''' </summary>
    ''' <param name="disposing">true if managed resources should be disposed; otherwise, false.</param>
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If (disposing AndAlso Not components Is Nothing) Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '''<summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.ProgLabel = New System.Windows.Forms.Label()
        Me.ElapsedLabel = New System.Windows.Forms.Label()
        Me.RemainingLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(43, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(365, 25)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Processing fund combination options"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(48, 85)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(679, 32)
        Me.ProgressBar1.TabIndex = 1
        '
        'ProgLabel
        '
        Me.ProgLabel.AutoSize = True
        Me.ProgLabel.Location = New System.Drawing.Point(43, 150)
        Me.ProgLabel.Name = "ProgLabel"
        Me.ProgLabel.Size = New System.Drawing.Size(154, 25)
        Me.ProgLabel.TabIndex = 2
        Me.ProgLabel.Text = "0% completed."
        '
        'ElapsedLabel
        '
        Me.ElapsedLabel.AutoSize = True
        Me.ElapsedLabel.Location = New System.Drawing.Point(219, 150)
        Me.ElapsedLabel.Name = "ElapsedLabel"
        Me.ElapsedLabel.Size = New System.Drawing.Size(18, 25)
        Me.ElapsedLabel.TabIndex = 3
        Me.ElapsedLabel.Text = " "
        '
        'RemainingLabel
        '
        Me.RemainingLabel.AutoSize = True
        Me.RemainingLabel.Location = New System.Drawing.Point(502, 150)
        Me.RemainingLabel.Name = "RemainingLabel"
        Me.RemainingLabel.Size = New System.Drawing.Size(18, 25)
        Me.RemainingLabel.TabIndex = 4
        Me.RemainingLabel.Text = " "
        '
        'ProgressForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(12.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(798, 229)
        Me.Controls.Add(Me.RemainingLabel)
        Me.Controls.Add(Me.ElapsedLabel)
        Me.Controls.Add(Me.ProgLabel)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "ProgressForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Progress Form"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents ProgLabel As Label
    Friend WithEvents ElapsedLabel As Label
    Friend WithEvents RemainingLabel As Label
End Class

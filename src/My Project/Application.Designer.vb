Namespace My
    ''' <summary>
    ''' The start of the program: the application framework shows WelcomeForm's default instance as
    ''' the main form, so every form that writes to WelcomeForm reaches the window the user sees.
    ''' </summary>
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Investment_Analyzer.WelcomeForm
        End Sub
    End Class
End Namespace

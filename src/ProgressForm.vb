''' <summary>
''' Declares the ProgressForm class, which defines no members or behavior of its own.
''' </summary>
Public Class ProgressForm

End Class

Imports System.Collections.Concurrent
Imports System.IO
Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports System.Threading

''' <summary>
''' Runs test code on one STA thread, where the program's forms and default instances live, and
''' answers the modal dialogs (the open-file dialog, MsgBox) that a click brings up.
''' </summary>
Public Module Ui
    Private ReadOnly Work As New BlockingCollection(Of Action)()
    Private ReadOnly Worker As Thread = StartWorker()
    Private ReadOnly Pending As New Queue(Of String)()
    Private Messages As List(Of String)

    Private Function StartWorker() As Thread
        Dim t As New Thread(Sub()
                                For Each action In Work.GetConsumingEnumerable()
                                    action()
                                Next
                            End Sub) With {.IsBackground = True}
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Return t
    End Function

    ''' <summary>Runs the test body on the UI thread and rethrows what it throws.</summary>
    Public Sub Run(body As Action)
        Dim failure As ExceptionDispatchInfo = Nothing
        Using done As New ManualResetEventSlim()
            Work.Add(Sub()
                         Try
                             body()
                         Catch ex As Exception
                             failure = ExceptionDispatchInfo.Capture(ex)
                         End Try
                         done.Set()
                     End Sub)
            done.Wait()
        End Using
        If failure IsNot Nothing Then failure.Throw()
    End Sub

    ''' <summary>The program's default instances of its forms.</summary>
    Friend ReadOnly Property Forms As Investment_Analyzer.My.MyProject.MyForms
        Get
            Return Investment_Analyzer.My.MyProject.Forms
        End Get
    End Property

    Public Function DataFile(name As String) As String
        Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "data", name)
    End Function

    ''' <summary>
    ''' Does what the user does and answers each dialog it raises in turn: a path answers the
    ''' open-file dialog, any other word is the button to press. A dialog beyond those answers is
    ''' dismissed. Returns the text of every MsgBox met.
    ''' </summary>
    Public Function Answer(act As Action, ParamArray answers As String()) As List(Of String)
        Messages = New List(Of String)()
        Pending.Clear()
        Array.ForEach(answers, AddressOf Pending.Enqueue)
        Using ticker As New Windows.Forms.Timer With {.Interval = 50}
            AddHandler ticker.Tick, AddressOf AnswerDialog
            ticker.Start()
            act()
        End Using
        Application.DoEvents()
        Assert.Empty(Pending)
        Return Messages
    End Function

    ''' <summary>Clicks the button as a user does, answering the dialogs it raises.</summary>
    Public Function Click(target As Button, ParamArray answers As String()) As List(Of String)
        Return Answer(Sub()
                          target.FindForm().Show()
                          target.PerformClick()
                      End Sub, answers)
    End Function

    ''' <summary>Reads an input file through Browse..., as a user picks it.</summary>
    Public Function Browse(file As String, ParamArray answers As String()) As List(Of String)
        Return Click(Forms.WelcomeForm.FindDataFile, {file}.Concat(answers).ToArray())
    End Function

    Private Sub AnswerDialog(sender As Object, e As EventArgs)
        For Each dialog In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal AndAlso f.Visible).ToList()
            Dim answer As String = If(Pending.Count > 0, Pending.Peek(), "")
            Dim isPath As Boolean = answer.StartsWith("/")
            Dim buttons = Descendants(dialog).OfType(Of Button)().ToList()
            Dim target = buttons.FirstOrDefault(Function(b) b.Text.Replace("&", "") = If(isPath, "Open", answer))
            If target Is Nothing Then
                ' Not an answer given: dismiss it, and let the test see its text.
                target = buttons.FirstOrDefault(Function(b) {"Cancel", "No", "OK"}.Contains(b.Text.Replace("&", "")))
                If target Is Nothing Then Continue For
            Else
                Pending.Dequeue()
            End If
            If isPath Then dialog.ActiveControl.Text = answer
            Dim text = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(dialog)))
            target.PerformClick()
            Return
        Next
    End Sub

    Private Iterator Function Descendants(parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandchild In Descendants(child)
                Yield grandchild
            Next
        Next
    End Function
End Module

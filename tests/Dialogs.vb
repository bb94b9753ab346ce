Imports System.Reflection

''' <summary>
''' Answers the modal windows (dialogs and message boxes) that an action opens, as a user would,
''' from a Windows Forms timer that keeps ticking inside their message loops: each new modal window
''' gets the next answer in turn, and one beyond the answers given is closed with Cancel, so a test
''' never hangs. Each window's caption, or a message box's text, is recorded.
''' </summary>
Friend NotInheritable Class Dialogs
    Private ReadOnly answers As Queue(Of Action(Of Form))
    Private ReadOnly answered As New HashSet(Of Form)
    Private ReadOnly seen As New List(Of String)

    Friend Shared ReadOnly Ok As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.OK
    Friend Shared ReadOnly Yes As Action(Of Form) = Sub(f) f.DialogResult = DialogResult.Yes

    Private Sub New(answers As Action(Of Form)())
        Me.answers = New Queue(Of Action(Of Form))(answers)
    End Sub

    ''' <summary>Runs show and returns what each modal window it opened said, in order.</summary>
    Friend Shared Function Answer(show As Action, ParamArray answers As Action(Of Form)()) As List(Of String)
        Dim d As New Dialogs(answers)
        Using timer As New Timer With {.Interval = 50}
            AddHandler timer.Tick, AddressOf d.Tick
            timer.Start()
            show()
        End Using
        Return d.seen
    End Function

    ' The answer is posted, so that one which opens another modal window leaves the timer free.
    Private Sub Tick(sender As Object, e As EventArgs)
        Dim window = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible AndAlso Not answered.Contains(f))
        If window Is Nothing Then Return
        answered.Add(window)
        Dim field = window.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        seen.Add(If(field Is Nothing, window.Text, CStr(field.GetValue(window))))
        Dim reply As Action(Of Form) = If(answers.Count > 0, answers.Dequeue(), Sub(f) f.DialogResult = DialogResult.Cancel)
        window.BeginInvoke(reply, window)
    End Sub
End Class

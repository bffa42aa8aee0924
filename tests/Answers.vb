' Test helper: answers, in turn, the dialogs that the form opens while the test waits on it. A reply that
' names a button presses it; any other reply is typed into the file dialog's name box and accepted.
Public Class Answers
    Implements IDisposable

    Private ReadOnly Replies As Queue(Of String)
    Private WithEvents Clock As New Timer With {.Interval = 50}
    Private Answered As Form
    Public ReadOnly Captions As New List(Of String)

    Public Sub New(ParamArray replies() As String)
        Me.Replies = New Queue(Of String)(replies)
        Clock.Start()
    End Sub

    Private Sub Clock_Tick(sender As Object, e As EventArgs) Handles Clock.Tick
        Dim dialog = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If dialog Is Nothing OrElse dialog Is Answered Then Return
        Answered = dialog
        Captions.Add(dialog.Text)
        Console.WriteLine(dialog.Text)
        Dim reply = If(Replies.Count > 0, Replies.Dequeue(), Nothing)
        Dim target As IButtonControl = Descendants(dialog).OfType(Of Button).FirstOrDefault(Function(b) b.Text.Replace("&", "") = reply)
        Dim nameBox = Descendants(dialog).OfType(Of ComboBox).FirstOrDefault(Function(box) box.DropDownStyle = ComboBoxStyle.DropDown)
        If target Is Nothing AndAlso nameBox IsNot Nothing AndAlso reply IsNot Nothing Then
            nameBox.Text = reply
            target = dialog.AcceptButton
        End If
        If target Is Nothing Then ' a dialog the test did not expect: closing it lets the test go on and fail
            dialog.BeginInvoke(New MethodInvoker(AddressOf dialog.Close))
        Else
            dialog.BeginInvoke(New MethodInvoker(AddressOf target.PerformClick))
        End If
    End Sub

    Private Shared Iterator Function Descendants(parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandChild In Descendants(child)
                Yield grandChild
            Next
        Next
    End Function

    ' The form's own members, as the Designer declares them.
    Public Shared Function Member(form As frmCrypt, name As String) As Object
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim field = GetType(frmCrypt).GetField(name, flags)
        Return If(field IsNot Nothing, field.GetValue(form), GetType(frmCrypt).GetProperty(name, flags).GetValue(form))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Clock.Dispose()
    End Sub
End Class

' The tests' own start, for the jobs that end the program: shows the form in a process of its own with
' one reply for the dialogs of Load, then presses the named Quit control. Prints the captions of the dialogs
' it answered, and "running" if it got past Quit.
Module Program
    Sub Main(args() As String)
        Dim form As New frmCrypt
        Using New Answers(args(0))
            form.Show()
        End Using
        Answers.Member(form, args(1)).PerformClick()
        Console.WriteLine("running")
    End Sub
End Module

Imports System.Reflection

''' <summary>
''' Answers the message boxes that the form opens, in turn, from a timer that runs inside their
''' modal loop; once the given answers are used up, each further box is answered OK.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Private WithEvents Timer As New Timer With {.Interval = 50}
    Private ReadOnly answers As Queue(Of DialogResult)
    Private answered As Form
    Public ReadOnly Texts As New List(Of String)

    Public Sub New(ByVal ParamArray answers() As DialogResult)
        Me.answers = New Queue(Of DialogResult)(answers)
        Timer.Start()
    End Sub

    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer.Tick
        For Each box As Form In Application.OpenForms
            If box.Modal AndAlso box IsNot answered Then
                answered = box
                ' Mono's message box keeps its text in this field.
                Texts.Add(box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(box))
                box.DialogResult = If(answers.Count > 0, answers.Dequeue(), DialogResult.OK)
                Exit For
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Timer.Dispose()
    End Sub
End Class

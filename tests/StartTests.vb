''' <summary>
''' Runs the program's own entry point and, from one timer tick inside its message loop, reads the
''' single open Form1's cut-off and column headers, then closes it; the captured values are checked
''' only after Main returns.
''' </summary>
Public Class StartTests

    <Fact>
    Public Sub ProgramOpensFormWithYesterdayCutOffAndMessageColumns()
        Dim cutOff As Date
        Dim columns As New List(Of String)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                timer.Stop()
                Dim main As Form1 = Application.OpenForms.OfType(Of Form1)().Single()
                cutOff = main.DateTimePicker1.Value
                For Each header As ColumnHeader In main.ListView1.Columns
                    columns.Add(header.Text)
                Next
                main.Close()
            End Sub
        timer.Start()

        SMS_Purger.My.MyApplication.Main(New String() {})

        timer.Dispose()
        Assert.Equal(Today.AddDays(-1), cutOff)
        Assert.Equal({"", "From", "Date", "Message"}, columns)
    End Sub
End Class

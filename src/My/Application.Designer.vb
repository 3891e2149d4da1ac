Option Strict On
Option Explicit On


Namespace My

    Partial Friend Class MyApplication

        '''<summary>
        '''  Makes Form1 the main form that the application starts with.
        '''</summary>
        <Global.System.Diagnostics.DebuggerStepThroughAttribute()> _
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.SMS_Purger.Form1
        End Sub
    End Class
End Namespace

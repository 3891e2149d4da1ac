' Stand-in for the phone's Pocket Outlook message store: a session over the text files of the
' folder that SMS_STORE names (see README.md).
Public Class OutlookSession
    Implements IDisposable

    Private ReadOnly account As New SmsAccount(StoreFolder())

    Public ReadOnly Property SmsAccount() As SmsAccount
        Get
            Return account
        End Get
    End Property

    Private Shared Function StoreFolder() As String
        Dim folder As String = Environment.GetEnvironmentVariable("SMS_STORE")
        If String.IsNullOrEmpty(folder) Then folder = Directory.GetCurrentDirectory()
        Return folder
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class

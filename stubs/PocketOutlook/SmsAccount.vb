' Stand-in for the phone's Pocket Outlook message store: the SMS account and its two folders,
' each a text file of the store.
Public Class SmsAccount
    Private ReadOnly storeFolder As String

    Friend Sub New(ByVal storeFolder As String)
        Me.storeFolder = storeFolder
    End Sub

    Public ReadOnly Property Inbox() As SmsMessageFolder
        Get
            Return New SmsMessageFolder(Path.Combine(storeFolder, "Inbox.txt"))
        End Get
    End Property

    Public ReadOnly Property SentItems() As SmsMessageFolder
        Get
            Return New SmsMessageFolder(Path.Combine(storeFolder, "SentItems.txt"))
        End Get
    End Property
End Class

''' <summary>
''' One folder's file: a message a line, "yyyy-MM-dd HH:mm", tab, address, tab, body. A missing
''' file is an empty folder. Each walk reads the file once, so deleting while walking is safe.
''' </summary>
Public Class SmsMessageFolder
    Implements IEnumerable(Of SmsMessage)

    Private ReadOnly file As String

    Friend Sub New(ByVal file As String)
        Me.file = file
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of SmsMessage) Implements IEnumerable(Of SmsMessage).GetEnumerator
        Dim messages As New List(Of SmsMessage)
        If IO.File.Exists(file) Then
            For Each line As String In IO.File.ReadAllLines(file)
                If line.Length > 0 Then messages.Add(New SmsMessage(file, line))
            Next
        End If
        Return messages.GetEnumerator()
    End Function

    Private Function GetEnumeratorOfObjects() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function
End Class

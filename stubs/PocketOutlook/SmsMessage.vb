' Stand-in for the phone's Pocket Outlook message store: one text message, a line of its
' folder's file.
Imports System.Globalization

Public Class SmsMessage
    Private ReadOnly file As String
    Private ReadOnly line As String
    Private ReadOnly fields() As String

    Friend Sub New(ByVal file As String, ByVal line As String)
        Me.file = file
        Me.line = line
        Me.fields = line.Split(New Char() {ControlChars.Tab}, 3)
    End Sub

    Public ReadOnly Property Received() As DateTime
        Get
            Return DateTime.ParseExact(fields(0), "yyyy-MM-dd HH:mm", CultureInfo.InvariantCulture)
        End Get
    End Property

    ''' <summary>The sender, for a message of the Inbox.</summary>
    Public ReadOnly Property From() As String
        Get
            Return fields(1)
        End Get
    End Property

    ''' <summary>The recipient, for a message of Sent Items.</summary>
    Public ReadOnly Property [To]() As String
        Get
            Return fields(1)
        End Get
    End Property

    Public ReadOnly Property Body() As String
        Get
            Return fields(2)
        End Get
    End Property

    ''' <summary>Removes this message's line from its folder's file.</summary>
    Public Sub Delete()
        Dim lines As New List(Of String)(IO.File.ReadAllLines(file))
        lines.Remove(line)
        IO.File.WriteAllLines(file, lines.ToArray())
    End Sub
End Class

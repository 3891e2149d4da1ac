Imports System.IO
Imports System.Runtime.InteropServices
Imports InTheHand.WindowsMobile.PocketOutlook

Public Class Form1
    Declare Function NetworkInit Lib "DynRilDll.dll" (ByVal hInstance As Long) As Integer
    Declare Sub NetworkDeinit Lib "DynRilDll.dll" ()
    Declare Sub DebugMode Lib "DynRilDll.dll" (ByVal state As Boolean)
    Declare Function SetRadioStatus Lib "DynRilDll.dll" (ByRef pdwStatus As Long) As Int32

    ''' <summary>
    ''' Sends the program to the background; it keeps running and can be brought back.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        WindowState = FormWindowState.Minimized
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        Application.Exit()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        With Label1
            .Location = New Point(0, 0)
        End With
        With DateTimePicker1
            .Width = Width - Label1.Width - 2
            .Height = Label1.Height
            .Location = New Point(Label1.Width + 1, 0)
            .Value = Today.AddDays(-1)
        End With
        With ListView1
            .Width = Width
            .Height = Height - Label1.Height - 2
            .Location = New Point(0, Label1.Height + 2)
            .View = View.Details
            .CheckBoxes = False
            ' The zero-width first column holds the item's own empty text; the three subitems fill
            ' From, Date and Message.
            .Columns.Add("", 0, HorizontalAlignment.Left)
            ' With the form 240 wide, each column gets (240 - 43) / 3 = 65.67, rounded to 66 on
            ' conversion.
            .Columns.Add("From", CInt((Width - 43) / 3), HorizontalAlignment.Left)
            .Columns.Add("Date", CInt((Width - 43) / 3), HorizontalAlignment.Left)
            .Columns.Add("Message", CInt((Width - 43) / 3), HorizontalAlignment.Left)
            .Items.Clear()
        End With

    End Sub

    Private Sub DateTimePicker1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        ' A future cut-off would match every message, so it is pulled back to yesterday. A loaded
        ' list is loaded again, so it shows what Purge will delete at the new cut-off.
        If DateTimePicker1.Value > Now Then
            DateTimePicker1.Value = Now.AddDays(-1)
        ElseIf MenuItem7.Checked Then
            MenuItem7_Click(sender, e)
        ElseIf MenuItem8.Checked Then
            MenuItem8_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Asks for confirmation, then deletes every message older than the cut-off from the selected
    ''' folder, saving a text copy as it goes.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem5.Click

        Dim Answer As Integer
        Dim ErrorMessage As String
        Answer = MsgBox("Delete the SMS in the LIST?", vbYesNo)
        If Answer = vbYes Then


            MsgBox("Your Phone's RADIO will be turned off while sms is being purged")

            DebugMode(True)

            Dim ProcessId As Long = Process.GetCurrentProcess().Id
            NetworkInit(ProcessId)

            ' The radio is switched off (status 0) before any message is read or deleted.
            Dim Status As Long = 0
            SetRadioStatus(Status)

            Dim exportContent As String = ""

            Dim outlook As New OutlookSession
            Dim sms As InTheHand.WindowsMobile.PocketOutlook.SmsMessage
            Dim deleted As Integer = 0
            ' Only the folder that was loaded is purged; with none loaded, nothing is deleted.
            Try
                If MenuItem7.Checked = True Then
                    ' The folder is copied first, as deleting changes it while it is walked.
                    For Each sms In outlook.SmsAccount.Inbox.ToArray()
                        ' Strict less-than keeps messages received exactly at the cut-off, the one
                        ' that the list shows, as changing the picker loads the list again.
                        If sms.Received < DateTimePicker1.Value Then
                            exportContent = exportContent & vbCrLf & sms.Received.ToString & "-" & sms.From.ToString & "-" & sms.Body
                            ' Each call rewrites the whole file with all text gathered so far, so
                            ' after the loop it holds every message deleted in this run and nothing
                            ' from earlier runs. A message whose copy cannot be saved is not deleted.
                            If Not SaveTextToFile(exportContent, "\My Documents\SMS_Purge.txt", ErrorMessage) Then
                                MsgBox(ErrorMessage)
                                Exit For
                            End If
                            sms.Delete()
                            deleted = deleted + 1
                        End If
                    Next
                ElseIf MenuItem8.Checked = True Then
                    For Each sms In outlook.SmsAccount.SentItems.ToArray()
                        If sms.Received < DateTimePicker1.Value Then
                            ' The second field is the recipient rather than the sender.
                            exportContent = exportContent & vbCrLf & sms.Received.ToString & "-" & sms.To.ToString & "-" & sms.Body
                            If Not SaveTextToFile(exportContent, "\My Documents\SMS_Purge.txt", ErrorMessage) Then
                                MsgBox(ErrorMessage)
                                Exit For
                            End If
                            sms.Delete()
                            deleted = deleted + 1
                        End If
                    Next
                End If
            Finally
                outlook.Dispose()

                Status = 1
                SetRadioStatus(Status)

                NetworkDeinit()
            End Try
            ListView1.Items.Clear()
            MsgBox("Successfully Deleted " & deleted & " SMS(s)" & vbCrLf & "MANUALLY TURN ON YOUR PHONE'S RADIO")
            MsgBox("A Copy of the Deleted SMS is saved in your" & vbCrLf & "\My Documents\SMS_Purge.txt")

        End If

    End Sub
    ''' <summary>
    ''' Returns False instead of throwing when the file cannot be opened or written, with the
    ''' error's message in ErrInfo.
    ''' </summary>
    Public Function SaveTextToFile(ByVal strData As String, ByVal FullPath As String, Optional ByRef ErrInfo As String = "") As Boolean
        Dim bAns As Boolean = False

        Try
            Using objWriter As New StreamWriter(FullPath)

                objWriter.Write(strData)
            End Using

            bAns = True

        Catch ex As Exception

            ErrInfo = ex.Message

        End Try

        Return bAns

    End Function

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        MsgBox("Use At Your Own Risk" & vbCrLf & "visit http://blog.example")
    End Sub

    ''' <summary>
    ''' Lists inbox messages older than the cut-off and marks the inbox as the folder Purge will act
    ''' on.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        ListView1.Columns(1).Text = "From"
        MenuItem7.Checked = True
        MenuItem8.Checked = False
        ListView1.Items.Clear()
        Dim outlook As New OutlookSession
        Dim sms As InTheHand.WindowsMobile.PocketOutlook.SmsMessage
        Dim li As ListViewItem
        For Each sms In outlook.SmsAccount.Inbox
            If sms.Received < DateTimePicker1.Value Then
                li = New ListViewItem
                li.SubItems.Add(sms.From.ToString)
                li.SubItems.Add(sms.Received)
                li.SubItems.Add(sms.Body)
                ListView1.Items.Add(li)
            End If
        Next
        outlook.Dispose()
    End Sub

    ''' <summary>
    ''' Same as the inbox load, but for Sent Items, with column 1 showing the recipient.
    ''' </summary>
    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        ListView1.Columns(1).Text = "To"
        MenuItem7.Checked = False
        MenuItem8.Checked = True
        ListView1.Items.Clear()
        Dim outlook As New OutlookSession
        Dim sms As InTheHand.WindowsMobile.PocketOutlook.SmsMessage
        Dim li As ListViewItem
        For Each sms In outlook.SmsAccount.SentItems
            If sms.Received < DateTimePicker1.Value Then
                li = New ListViewItem
                li.SubItems.Add(sms.To.ToString)
                li.SubItems.Add(sms.Received)
                li.SubItems.Add(sms.Body)
                ListView1.Items.Add(li)
            End If
        Next
        outlook.Dispose()
    End Sub
End Class

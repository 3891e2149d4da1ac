<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test gets a store of its own, with messages on both sides of the default cut-off
''' (yesterday at midnight), and a shown Form1.
''' </summary>
Public Class Form1Tests
    Implements IDisposable

    ''' <summary>
    ''' A random name under the temp folder, so each test instance gets a fresh store, which Dispose
    ''' removes with everything in it.
    ''' </summary>
    Private ReadOnly store As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly form As New Form1

    Public Sub New()
        Directory.CreateDirectory(store)
        ' OutlookSession reads SMS_STORE when it is constructed, so every session opened after
        ' this point uses this store rather than the working directory.
        Environment.SetEnvironmentVariable("SMS_STORE", store)
        ' Against today's midnight, the -30 and -2 day messages fall before the default cut-off of
        ' yesterday at midnight and the 0 day one after it; so two Inbox messages qualify, and in
        ' Sent Items only the -5 one does.
        File.WriteAllLines(Path.Combine(store, "Inbox.txt"), {Message(-30, "+15550001", "first old"), Message(-2, "+15550002", "second old"), Message(0, "+15550003", "new")})
        File.WriteAllLines(Path.Combine(store, "SentItems.txt"), {Message(-5, "+15550009", "sent old"), Message(0, "+15550008", "sent new")})
        form.Show()
    End Sub

    Private Shared Function Message(ByVal days As Integer, ByVal address As String, ByVal body As String) As String
        ' Builds a line in the store's format at midnight of the given day: -2 gives the date two
        ' days back with 00:00, then tab, address, tab, body, which SmsMessage splits at the first
        ' two tabs.
        Return Today.AddDays(days).ToString("yyyy-MM-dd HH:mm") & vbTab & address & vbTab & body
    End Function

    ''' <summary>
    ''' Reads one sub-item from every listed row, in list order; the tests pass 1 for the address
    ''' and 3 for the body.
    ''' </summary>
    Private Function Column(ByVal index As Integer) As String()
        Dim texts As New List(Of String)
        For Each item As ListViewItem In form.ListView1.Items
            texts.Add(item.SubItems(index).Text)
        Next
        Return texts.ToArray()
    End Function

    <Fact>
    Public Sub LoadInboxListsOnlyMessagesBeforeTheCutOff()
        form.MenuItem7.PerformClick()

        Assert.Equal({"+15550001", "+15550002"}, Column(1))
        Assert.Equal({"first old", "second old"}, Column(3))
        Assert.Equal("From", form.ListView1.Columns(1).Text)
        Assert.True(form.MenuItem7.Checked)
    End Sub

    <Fact>
    Public Sub LoadSentItemsListsRecipientsUnderTo()
        form.MenuItem7.PerformClick()
        ' Loading Sent Items after the Inbox checks that the list is replaced rather than added
        ' to, and that only one of the two menu items stays checked.
        form.MenuItem8.PerformClick()

        Assert.Equal({"+15550009"}, Column(1))
        Assert.Equal("To", form.ListView1.Columns(1).Text)
        Assert.True(form.MenuItem8.Checked)
        Assert.False(form.MenuItem7.Checked)
    End Sub

    <Fact>
    Public Sub PurgeAnsweredYesDeletesOlderInboxMessagesAndSavesThem()
        Dim copy As String = "\My Documents\SMS_Purge.txt"
        Directory.CreateDirectory("\My Documents")
        ' Removing any earlier copy means the saved text checked below comes from this purge
        ' alone.
        File.Delete(copy)
        Dim sentItems As String = File.ReadAllText(Path.Combine(store, "SentItems.txt"))
        form.MenuItem7.PerformClick()

        ' The first box is answered Yes and any later ones OK; their texts are read while the
        ' Dialogs object still exists, and the third is the result message.
        Using dialogs As New Dialogs(DialogResult.Yes)
            form.MenuItem5.PerformClick()
            Assert.StartsWith("Successfully Deleted 2 SMS(s)", dialogs.Texts(2))
        End Using

        Assert.Equal({Message(0, "+15550003", "new")}, File.ReadAllLines(Path.Combine(store, "Inbox.txt")))
        Assert.Equal(sentItems, File.ReadAllText(Path.Combine(store, "SentItems.txt")))
        Dim saved As String = File.ReadAllText(copy)
        Assert.Contains("-+15550001-first old", saved)
        Assert.Contains("-+15550002-second old", saved)
        Assert.DoesNotContain("+15550003", saved)
        Assert.Empty(form.ListView1.Items)
    End Sub

    <Fact>
    Public Sub PurgeAnsweredNoChangesNothing()
        Dim inbox As String = File.ReadAllText(Path.Combine(store, "Inbox.txt"))
        form.MenuItem7.PerformClick()

        Using dialogs As New Dialogs(DialogResult.No)
            form.MenuItem5.PerformClick()
            ' Answering No leaves the confirmation as the only box shown.
            Assert.Equal(1, dialogs.Texts.Count)
        End Using

        Assert.Equal(inbox, File.ReadAllText(Path.Combine(store, "Inbox.txt")))
        Assert.Equal(2, form.ListView1.Items.Count)
    End Sub

    <Fact>
    Public Sub PurgeDeletesOnlyTheListedMessages()
        Directory.CreateDirectory("\My Documents")
        Dim sentItems As String = File.ReadAllText(Path.Combine(store, "SentItems.txt"))

        ' With no folder loaded the list is empty, and so is the purge.
        Using dialogs As New Dialogs(DialogResult.Yes)
            form.MenuItem5.PerformClick()
            Assert.StartsWith("Successfully Deleted 0 SMS(s)", dialogs.Texts(2))
        End Using
        Assert.Equal(sentItems, File.ReadAllText(Path.Combine(store, "SentItems.txt")))

        ' Moving the cut-off back after a load lists, and purges, only the older message.
        form.MenuItem7.PerformClick()
        ' Ten days back leaves only the -30 day message before the cut-off, and the list is
        ' expected to follow without another load.
        form.DateTimePicker1.Value = Today.AddDays(-10)
        Assert.Equal({"first old"}, Column(3))
        Using dialogs As New Dialogs(DialogResult.Yes)
            form.MenuItem5.PerformClick()
        End Using
        Assert.Equal({Message(-2, "+15550002", "second old"), Message(0, "+15550003", "new")}, File.ReadAllLines(Path.Combine(store, "Inbox.txt")))
    End Sub

    <Fact>
    Public Sub PurgeKeepsMessagesWhoseCopyCannotBeSaved()
        Dim copy As String = "\My Documents\SMS_Purge.txt"
        Dim inbox As String = File.ReadAllText(Path.Combine(store, "Inbox.txt"))
        File.Delete(copy)
        ' A directory at the copy's path keeps the copy from being written as a file.
        Directory.CreateDirectory(copy)
        form.MenuItem7.PerformClick()

        Try
            Using dialogs As New Dialogs(DialogResult.Yes)
                form.MenuItem5.PerformClick()
                ' Five boxes in all, the fourth reporting no deletions, since messages whose copy
                ' failed are kept.
                Assert.Equal(5, dialogs.Texts.Count)
                Assert.StartsWith("Successfully Deleted 0 SMS(s)", dialogs.Texts(3))
            End Using
        Finally
            ' Removed in Finally so a failed assertion cannot leave the directory blocking the
            ' copy for later tests.
            Directory.Delete(copy)
        End Try
        Assert.Equal(inbox, File.ReadAllText(Path.Combine(store, "Inbox.txt")))
    End Sub

    <Fact>
    Public Sub SaveTextToFileReturnsFalseWhenTheFolderIsMissing()
        ' The subfolder "missing" is never created under the store.
        Assert.False(form.SaveTextToFile("text", Path.Combine(store, "missing", "SMS_Purge.txt")))
    End Sub

    <Fact>
    Public Sub HideMinimizesTheFormAndKeepsItOpen()
        form.MenuItem1.PerformClick()
        ' The window manager iconifies the window in its own time.
        For wait As Integer = 1 To 40
            If form.WindowState = FormWindowState.Minimized Then Exit For
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Next

        Assert.Equal(FormWindowState.Minimized, form.WindowState)
        Assert.True(form.Visible)
    End Sub

    <Fact>
    Public Sub FutureCutOffIsPulledBackToYesterday()
        ' Three days ahead is past the latest allowed cut-off, so the value is expected to snap
        ' back to yesterday's date.
        form.DateTimePicker1.Value = Today.AddDays(3)

        Assert.Equal(Today.AddDays(-1), form.DateTimePicker1.Value.Date)
    End Sub

    <Fact>
    Public Sub AboutShowsItsMessage()
        Using dialogs As New Dialogs()
            form.MenuItem6.PerformClick()
            Assert.StartsWith("Use At Your Own Risk", Assert.Single(dialogs.Texts))
        End Using
    End Sub

    <Fact>
    Public Sub ExitClosesTheForms()
        ' Exit ends the message loop that the program runs; were the form still open at the second
        ' tick, the test closes it and fails.
        Dim ticks As Integer
        Dim timer As New Timer With {.Interval = 200}
        AddHandler timer.Tick,
            Sub()
                ticks += 1
                If ticks = 1 Then form.MenuItem3.PerformClick() Else form.Close()
            End Sub
        timer.Start()

        ' Application.Run returns only once the message loop ends; the timer is disposed right
        ' after, so it cannot tick again.
        Application.Run(form)

        timer.Dispose()
        Assert.Equal(1, ticks)
        Assert.Empty(Application.OpenForms)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form goes first, then SMS_STORE is cleared and the store is deleted with both folder
        ' files.
        form.Dispose()
        Environment.SetEnvironmentVariable("SMS_STORE", Nothing)
        Directory.Delete(store, True)
    End Sub
End Class

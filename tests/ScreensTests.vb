''' <summary>
''' Drives two screens as a user would. The notes screen pages through three pages; the test gives
''' its buttons' Tags the steps 1 and -1. Up is hidden on the first page and Down on the last, and
''' showing the screen once raises a counter, read through ReadRegistryValue, by one. The contact
''' screen refuses an address of only spaces, and it keeps its text when the box is answered Yes.
''' With a real address answered OK, it writes exactly one new file to the statistics log folder,
''' holding the trimmed address and the message. After that, or when No is answered, it closes on
''' the next message pump.
''' </summary>
Public Class ScreensTests
    <Fact>
    Public Sub NotesShowTheShippedFilePageByPage()
        TestHost.EnsureStarted()
        Dim viewings As Integer = CInt(App.Globals.ReadRegistryValue(Localization.StringTable.쨢쨰, 0))
        Using notes As New App.NotesForm()
            notes.Show()
            ' The buttons' steps are hidden strings; the test gives them the numbers they stand for.
            notes.BtnDown.Tag = 1 : notes.BtnUp.Tag = -1
            Assert.Contains("First page", notes.TbNotes.Text)
            Assert.False(notes.BtnUp.Visible) : Assert.True(notes.BtnDown.Visible)
            notes.BtnDown.PerformClick()
            Assert.Contains("Second page", notes.TbNotes.Text)
            Assert.True(notes.BtnUp.Visible) : Assert.True(notes.BtnDown.Visible)
            notes.BtnDown.PerformClick()
            Assert.Contains("Third page", notes.TbNotes.Text)
            Assert.False(notes.BtnDown.Visible)
            notes.BtnUp.PerformClick()
            Assert.Contains("Second page", notes.TbNotes.Text)
        End Using
        Assert.Equal(viewings + 1, CInt(App.Globals.ReadRegistryValue(Localization.StringTable.쨢쨰, 0)))
    End Sub

    <Fact>
    Public Sub ContactSendsTheMessageOrAsksForTheMissingField()
        TestHost.EnsureStarted()
        Dim folder As String = App.Globals.StatsLog.LogFolder
        Using contact As New App.GoodContact()
            contact.Show()
            ' An address of spaces counts as empty: Yes keeps the screen and the text.
            contact.TbMessage.Text = "Hello there" : contact.TbMail.Text = "   "
            TestHost.WhenShown(Of App.Custom_MesagBox)(Sub(box) MessageBoxTests.Press(box, "Yes"))
            Raise(contact.BtnSend, "OnClick", EventArgs.Empty)
            Assert.False(contact.IsDisposed)
            Assert.Equal("Hello there", contact.TbMessage.Text)

            Dim before As String() = Directory.GetFiles(folder)
            contact.TbMail.Text = " user@example.org "
            TestHost.WhenShown(Of App.Custom_MesagBox)(Sub(box) MessageBoxTests.Press(box, "OK"))
            Raise(contact.BtnSend, "OnClick", EventArgs.Empty)
            Dim sent As String = Directory.GetFiles(folder).Except(before).Single()
            Dim text As String = File.ReadAllText(sent)
            File.Delete(sent)
            ' The address is sent trimmed.
            Assert.Contains(text.Split({vbCrLf, vbLf}, StringSplitOptions.None), Function(line) line.EndsWith(Localization.StringTable.쨋쨗 & "user@example.org"))
            Assert.Contains("Hello there", text)
            Application.DoEvents()
            Assert.True(contact.IsDisposed)
        End Using
        Using contact As New App.GoodContact()
            contact.Show()
            TestHost.WhenShown(Of App.Custom_MesagBox)(Sub(box) MessageBoxTests.Press(box, "No"))
            Raise(contact.BtnSend, "OnClick", EventArgs.Empty)
            Application.DoEvents()
            Assert.True(contact.IsDisposed)
        End Using
    End Sub
End Class

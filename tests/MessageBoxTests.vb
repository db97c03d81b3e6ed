Public Class MessageBoxTests
    ''' <summary>
    ''' Clicks the button of a shown message box whose key (its Tag) is given.
    ''' </summary>
    Friend Shared Sub Press(box As App.Custom_MesagBox, key As String)
        box.PnlFooter.Controls.OfType(Of FlowLayoutPanel)().Single().Controls.OfType(Of Button)().Single(Function(b) CStr(b.Tag) = key).PerformClick()
    End Sub

    <Fact>
    Public Sub EachButtonSetShowsItsButtonsAndReturnsThePressedOneOrItsEscapeOnX()
        WindowsFormsSynchronizationContext.AutoInstall = False
        ' Set, its keys from the right edge, the result of X, the key pressed. Each X result
        ' differs from the answer before it, so it can only come from the X itself.
        Dim cases = {
            (MessageBoxButtons.AbortRetryIgnore, "Ignore,Retry,Abort", DialogResult.Abort, "Retry", DialogResult.Retry),
            (MessageBoxButtons.OKCancel, "Cancel,OK", DialogResult.Cancel, "OK", DialogResult.OK),
            (MessageBoxButtons.RetryCancel, "Cancel,Retry", DialogResult.Cancel, "Retry", DialogResult.Retry),
            (MessageBoxButtons.YesNo, "No,Yes", DialogResult.No, "Yes", DialogResult.Yes),
            (MessageBoxButtons.YesNoCancel, "Cancel,No,Yes", DialogResult.Cancel, "No", DialogResult.No),
            (MessageBoxButtons.OK, "OK", DialogResult.OK, "OK", DialogResult.OK)}
        For Each c In cases
            Dim keys As String = Nothing
            ' The title bar's X arrives as a non-client click on the close box (HTCLOSE = 20).
            TestHost.WhenShown(Of App.Custom_MesagBox)(
                Sub(box)
                    keys = String.Join(",", box.PnlFooter.Controls.OfType(Of FlowLayoutPanel)().Single().Controls.OfType(Of Button)().Select(Function(b) CStr(b.Tag)))
                    Dim m As Message = Message.Create(box.Handle, &HA1, New IntPtr(20), IntPtr.Zero)
                    GetType(App.Custom_MesagBox).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {m})
                    box.Close()
                End Sub)
            Assert.Equal(c.Item3, App.Custom_MesagBox.Show("text", "caption", c.Item1, MessageBoxIcon.Question, False))
            Assert.Equal(c.Item2, keys)
            TestHost.WhenShown(Of App.Custom_MesagBox)(Sub(box) Press(box, c.Item4))
            Assert.Equal(c.Item5, App.Custom_MesagBox.Show("text", "caption", c.Item1, MessageBoxIcon.Question, False))
            ' Alt+F4 (and, under Mono, a window manager's X) arrives as the system command SC_CLOSE.
            TestHost.WhenShown(Of App.Custom_MesagBox)(
                Sub(box)
                    GetType(App.Custom_MesagBox).GetMethod("WndProc", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(box, {Message.Create(box.Handle, &H112, New IntPtr(&HF060), IntPtr.Zero)})
                    box.Close()
                End Sub)
            Assert.Equal(c.Item3, App.Custom_MesagBox.Show("text", "caption", c.Item1, MessageBoxIcon.Question, False))
        Next
    End Sub
End Class

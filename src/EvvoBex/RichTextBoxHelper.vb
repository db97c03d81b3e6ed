Namespace EvvoBex
''' <summary>
''' Keeps a RichTextBox from scrolling its own content, so that its text stays at the control's top
''' and only the control itself is moved.
''' </summary>
Public Module RichTextBoxHelper
    Public Sub Terminate_Overscroll_RichTextBox(rtb As RichTextBox)
        rtb.ScrollBars = RichTextBoxScrollBars.None
        AddHandler rtb.MouseWheel, AddressOf IgnoreWheel
        AddHandler rtb.VScroll, AddressOf BackToTop
    End Sub

    Private Sub IgnoreWheel(sender As Object, e As MouseEventArgs)
        Dim handled As HandledMouseEventArgs = TryCast(e, HandledMouseEventArgs)
        If handled IsNot Nothing Then handled.Handled = True
    End Sub

    Private Sub BackToTop(sender As Object, e As EventArgs)
        Dim rtb As RichTextBox = DirectCast(sender, RichTextBox)
        If rtb.GetCharIndexFromPosition(Point.Empty) <> 0 Then
            rtb.SelectionStart = 0
            rtb.ScrollToCaret()
        End If
    End Sub
End Module
End Namespace

' Paints a GroupBox with a rounded border. After the base paint, it covers the caption strip and
' the square border with the back color. It then draws a closed path of four radius-5 corners in
' the fore color and repaints the caption at x 7 over a filled patch, so the outline does not run
' through the text.
Imports System.Drawing.Drawing2D

Namespace App
Public Class RoundedGroupBox
    Inherits GroupBox

    Protected Overrides Sub OnPaint(e As PaintEventArgs)

        MyBase.OnPaint(e)

        Dim labelSize As Size = TextRenderer.MeasureText(Text, Font)
        Dim halfH As Integer = labelSize.Height \ 2
        Dim clientHeight As Integer = ClientRectangle.Height
        Dim clientWidth As Integer = ClientRectangle.Width
        Dim backBrush As New SolidBrush(BackColor)
        ' The 3-pixel back-color pen paints over the square border along the same rectangle before
        ' the rounded outline is drawn.
        Dim coverPen As New Pen(BackColor, 3), outlinePen As New Pen(ForeColor, 1)

        With e.Graphics
            .SmoothingMode = SmoothingMode.AntiAlias
            .CompositingQuality = CompositingQuality.HighQuality

            ' Label
            .FillRectangle(backBrush, New Rectangle(0, 0, clientWidth, labelSize.Height))

            ' 罫線を描く
            .DrawRectangle(coverPen, New Rectangle(0, halfH, clientWidth - 2, clientHeight - halfH - 2))

            ' 角の丸い四角を描く
            Dim radius As Integer = 5 ' 角を丸める大きさ
            Dim gp As New GraphicsPath

            ' With clientWidth 200, rect spans x 0 to 198, so the right-hand arcs start at 198 - 10
            ' = 188.
            Dim rect As New Rectangle(0, halfH, clientWidth - 2, clientHeight - halfH - 1)
            Dim r2 As Integer = 2 * radius
            Dim arc As New Rectangle(New Point(0, halfH), New Size(r2, r2))
            gp.AddArc(arc, 180, 90)
            arc.X = rect.Right - r2
            gp.AddArc(arc, 270, 90)
            arc.Y = rect.Bottom - r2
            gp.AddArc(arc, 0, 90)
            arc.X = rect.Left
            ' The corners run clockwise from top-left; GraphicsPath joins consecutive arcs with
            ' straight lines, and CloseFigure adds the left edge back to the first arc.
            gp.AddArc(arc, 90, 90)

            ' ループする
            gp.CloseFigure()

            .DrawPath(outlinePen, gp) ' 描画

            ' Label
            If Not String.IsNullOrEmpty(Text) Then

                .FillRectangle(backBrush, New Rectangle(7, 0, labelSize.Width, labelSize.Height))
                TextRenderer.DrawText(e.Graphics, Text, Font, New Point(7, -1), ForeColor)

            End If
            backBrush.Dispose() : coverPen.Dispose() : outlinePen.Dispose() : gp.Dispose()

        End With

    End Sub

End Class

End Namespace

' Stands in for the POS maker's PrintUtilNET library (PritUtilNET), which can't be had.
' Draws receipt lines on a Graphics whose PageUnit the caller has set to millimetres: x/left/right are mm,
' y is the running vertical position in mm, functions that wrap return the next y.
Imports System.Drawing.Drawing2D

Namespace PrintUtilNET

    Public NotInheritable Class PritUtilNET

        Private Shared Function BrushOrBlack(ByVal brush As Brush) As Brush
            Return If(brush, Brushes.Black)
        End Function

        Private Shared Function MakeFormat(ByVal align As StringAlignment, ByVal wrap As Boolean) As StringFormat
            Dim sf As New StringFormat()
            sf.Alignment = align
            If Not wrap Then
                sf.FormatFlags = StringFormatFlags.NoWrap
                sf.Trimming = StringTrimming.Character
            End If
            Return sf
        End Function

        ' Draws text in the box [left, right] on one line, clipped at the box edges.
        Private Shared Sub DrawInBox(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal left As Single, ByVal right As Single, ByVal y As Single, ByVal align As StringAlignment)
            If String.IsNullOrEmpty(text) OrElse right <= left Then Return
            Using sf As StringFormat = MakeFormat(align, False)
                g.DrawString(text, f, Brushes.Black, New RectangleF(left, y, right - left, f.GetHeight(g)), sf)
            End Using
        End Sub

        Public Shared Sub PrintLeft(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal x As Integer, ByVal y As Single, Optional ByVal brush As Brush = Nothing)
            If String.IsNullOrEmpty(text) Then Return
            g.DrawString(text, f, BrushOrBlack(brush), x, y)
        End Sub

        Public Shared Sub PrintRight(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal rightX As Integer, ByVal y As Single, Optional ByVal brush As Brush = Nothing)
            If String.IsNullOrEmpty(text) Then Return
            Using sf As StringFormat = MakeFormat(StringAlignment.Far, False)
                g.DrawString(text, f, BrushOrBlack(brush), rightX, y, sf)
            End Using
        End Sub

        Public Shared Sub PrintInCenter(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal left As Integer, ByVal right As Integer, ByVal y As Single)
            DrawInBox(g, f, text, left, right, y, StringAlignment.Center)
        End Sub

        ' Name | amount | total: the name takes the first 55% of the width, the amount ends at 75%,
        ' the total ends at the right edge.
        Public Shared Sub PrintIn3Column(ByVal g As Graphics, ByVal f As Font, ByVal l As String, ByVal c As String, ByVal r As String, ByVal left As Integer, ByVal right As Integer, ByVal y As Single)
            Dim w As Single = right - left
            DrawInBox(g, f, l, left, left + w * 0.55F, y, StringAlignment.Near)
            DrawInBox(g, f, c, left + w * 0.55F, left + w * 0.75F, y, StringAlignment.Far)
            DrawInBox(g, f, r, left + w * 0.75F, right, y, StringAlignment.Far)
        End Sub

        ' Amount | name | total: the amount takes the first 15%, the name runs to 75%, the total ends at the right edge.
        Public Shared Sub PrintIn3ColumnAmountFirst(ByVal g As Graphics, ByVal f As Font, ByVal l As String, ByVal c As String, ByVal r As String, ByVal left As Integer, ByVal right As Integer, ByVal y As Single)
            Dim w As Single = right - left
            DrawInBox(g, f, l, left, left + w * 0.15F, y, StringAlignment.Near)
            DrawInBox(g, f, c, left + w * 0.15F, left + w * 0.75F, y, StringAlignment.Near)
            DrawInBox(g, f, r, left + w * 0.75F, right, y, StringAlignment.Far)
        End Sub

        ' Name | l | c | r: the name takes the first 40%, the three values end at 60%, 80% and the right edge.
        Public Shared Sub PrintIn4Column(ByVal g As Graphics, ByVal f As Font, ByVal name As String, ByVal l As String, ByVal c As String, ByVal r As String, ByVal left As Integer, ByVal right As Integer, ByVal y As Single)
            Dim w As Single = right - left
            DrawInBox(g, f, name, left, left + w * 0.4F, y, StringAlignment.Near)
            DrawInBox(g, f, l, left + w * 0.4F, left + w * 0.6F, y, StringAlignment.Far)
            DrawInBox(g, f, c, left + w * 0.6F, left + w * 0.8F, y, StringAlignment.Far)
            DrawInBox(g, f, r, left + w * 0.8F, right, y, StringAlignment.Far)
        End Sub

        Public Shared Sub PrintLeftRight(ByVal g As Graphics, ByVal f As Font, ByVal l As String, ByVal r As String, ByVal left As Integer, ByVal right As Integer, ByVal y As Single)
            PrintRight(g, f, r, right, y)
            Dim rw As Single = If(String.IsNullOrEmpty(r), 0, g.MeasureString(r, f).Width)
            DrawInBox(g, f, l, left, right - rw, y, StringAlignment.Near)
        End Sub

        ' The left text wraps in the width the right text leaves free; the right text goes on the first line.
        ' extraGap adds one blank line after it. Returns the next y.
        Public Shared Function PrintLeftRightAcrossPage(ByVal g As Graphics, ByVal f As Font, ByVal l As String, ByVal r As String, ByVal left As Integer, ByVal right As Integer, ByVal y As Single, ByVal brush As Brush, ByVal mode As Integer, ByVal extraGap As Boolean) As Single
            Dim lineHeight As Single = f.GetHeight(g)
            Dim rw As Single = If(String.IsNullOrEmpty(r), 0, g.MeasureString(r, f).Width)
            If Not String.IsNullOrEmpty(r) Then PrintRight(g, f, r, right, y, brush)
            Dim height As Single = lineHeight
            If Not String.IsNullOrEmpty(l) Then
                Dim width As Single = Math.Max(right - left - rw, 1)
                Using sf As StringFormat = MakeFormat(StringAlignment.Near, True)
                    height = Math.Max(height, g.MeasureString(l, f, New SizeF(width, 10000), sf).Height)
                    g.DrawString(l, f, BrushOrBlack(brush), New RectangleF(left, y, width, height), sf)
                End Using
            End If
            Return y + height + If(extraGap, lineHeight, 0)
        End Function

        ' Wraps text between left and right; gapLines blank lines follow. Returns the next y.
        Public Shared Function PrintAcrossPage(ByVal g As Graphics, ByVal f As Font, ByVal text As String, ByVal left As Integer, ByVal right As Integer, ByVal y As Single, ByVal brush As Brush, ByVal mode As Integer, ByVal gapLines As Integer) As Single
            Dim lineHeight As Single = f.GetHeight(g)
            Dim height As Single = lineHeight
            If Not String.IsNullOrEmpty(text) Then
                Dim width As Single = Math.Max(right - left, 1)
                Using sf As StringFormat = MakeFormat(StringAlignment.Near, True)
                    height = Math.Max(height, g.MeasureString(text, f, New SizeF(width, 10000), sf).Height)
                    g.DrawString(text, f, BrushOrBlack(brush), New RectangleF(left, y, width, height), sf)
                End Using
            End If
            Return y + height + Math.Max(gapLines, 0) * lineHeight
        End Function

        Private Shared Sub DotLine(ByVal g As Graphics, ByVal left As Integer, ByVal right As Integer, ByVal y As Single)
            Using p As New Pen(Color.Black, 0.2F)
                p.DashStyle = DashStyle.Dot
                g.DrawLine(p, CSng(left), y, CSng(right), y)
            End Using
        End Sub

        Public Shared Function PrintDoubleDotLineAcrossPage(ByVal g As Graphics, ByVal f As Font, ByVal left As Integer, ByVal right As Integer, ByVal y As Single) As Single
            Dim h As Single = f.GetHeight(g)
            DotLine(g, left, right, y + h * 0.4F)
            DotLine(g, left, right, y + h * 0.6F)
            Return y + h
        End Function

        Public Shared Function PrintDotLineAcrossPage(ByVal g As Graphics, ByVal f As Font, ByVal left As Integer, ByVal right As Integer, ByVal y As Single) As Single
            Dim h As Single = f.GetHeight(g)
            DotLine(g, left, right, y + h * 0.5F)
            Return y + h
        End Function

        ' Draws the image at (x, top) at its physical size, shrunk to fit in [x, right] x [top, bottom].
        ' Returns the y below the image.
        Public Shared Function PrintImage(ByVal g As Graphics, ByVal x As Single, ByVal right As Integer, ByVal top As Single, ByVal bottom As Single, ByVal img As Image) As Single
            If img Is Nothing Then Return top
            Dim w As Single = CSng(img.Width / Math.Max(img.HorizontalResolution, 1) * 25.4)
            Dim h As Single = CSng(img.Height / Math.Max(img.VerticalResolution, 1) * 25.4)
            Dim scale As Single = 1
            If right > x AndAlso w > right - x Then scale = Math.Min(scale, (right - x) / w)
            If bottom > top AndAlso h > bottom - top Then scale = Math.Min(scale, (bottom - top) / h)
            g.DrawImage(img, x, top, w * scale, h * scale)
            Return top + h * scale
        End Function

        ' The y of the next line: one line below y, plus `lines` extra blank lines.
        Public Shared Function NextLine(ByVal g As Graphics, ByVal f As Font, ByVal y As Single, Optional ByVal lines As Integer = 0) As Single
            Return y + f.GetHeight(g) * (1 + Math.Max(lines, 0))
        End Function

        ' A string of underscores about as wide as text in font f.
        Public Shared Function UnderLineText(ByVal g As Graphics, ByVal f As Font, ByVal text As String) As String
            If String.IsNullOrEmpty(text) Then Return ""
            Dim sf As StringFormat = StringFormat.GenericTypographic
            Dim textWidth As Single = g.MeasureString(text, f, New PointF(0, 0), sf).Width
            Dim underscoreWidth As Single = g.MeasureString("_", f, New PointF(0, 0), sf).Width
            If underscoreWidth <= 0 Then Return New String("_"c, text.Length)
            Return New String("_"c, Math.Max(1, CInt(Math.Ceiling(textWidth / underscoreWidth))))
        End Function
    End Class

End Namespace

' Stand-in for the outside TextOnPath component: draws a string along a GraphicsPath into a bitmap.
' Only the members that VELBEVEX calls are here. PathDirectionTOP 0 runs the text the way the path
' runs (clockwise round an ellipse, letters outside), 1 the other way (letters inside). PathAlignTOP
' is the angle in degrees, clockwise from the top of the path's centre, on which the middle of the
' text sits. LetterSpacePercentage scales each letter's advance (100 = normal).
Imports System.Drawing.Drawing2D

Public Enum TextPosition
    OverPath
    CenterPath
    UnderPath
End Enum

Public Class TextOnPath
    Public Property FontTOP As Font
    Public Property FillColorTOP As Color
    Public Property ColorTOP As Color
    Public Property TextTOP As String
    Public Property ShowPath As Boolean
    Public Property PathDirectionTOP As Integer
    Public Property PathAlignTOP As Integer
    Public Property LetterSpacePercentage As Integer
    Public Property TextPathPosition As TextPosition
    Public Property PathDataTOP As Drawing2D.PathData

    ''' <summary>
    ''' The path and the text in a transparent bitmap whose origin is the path's origin; it reaches
    ''' past the path's far side by the same margin as the path lies from the origin (at least one
    ''' line of the font), so a circle at (h, h) gives a bitmap of its diameter plus 2h.
    ''' </summary>
    Public ReadOnly Property TextOnPathBitmap As Bitmap
        Get
            Dim gp As New GraphicsPath(PathDataTOP.Points, PathDataTOP.Types)
            Dim rb As RectangleF = gp.GetBounds()
            Dim margin As Single = Math.Max(Math.Max(rb.X, rb.Y), FontTOP.GetHeight())
            Dim bmp As New Bitmap(CInt(Math.Ceiling(rb.Right + margin)), CInt(Math.Ceiling(rb.Bottom + margin)))
            Dim g As Graphics = Graphics.FromImage(bmp)
            g.SmoothingMode = SmoothingMode.AntiAlias
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            If ShowPath Then g.DrawPath(New Pen(ColorTOP), gp)
            ' 折线化路径，按弧长排列每个字
            gp.Flatten()
            Dim pts As New List(Of PointF)(gp.PathPoints)
            pts.Add(pts(0))
            ' Clockwise on the screen (positive area with y down) unless direction 1 asks otherwise.
            Dim area As Double = 0
            For i = 1 To pts.Count - 1
                area += pts(i - 1).X * pts(i).Y - pts(i).X * pts(i - 1).Y
            Next
            If (area < 0) Xor (PathDirectionTOP = 1) Then pts.Reverse()
            Dim lens(pts.Count - 1) As Single
            For i = 1 To pts.Count - 1
                lens(i) = lens(i - 1) + CSng(Math.Sqrt((pts(i).X - pts(i - 1).X) ^ 2 + (pts(i).Y - pts(i - 1).Y) ^ 2))
            Next
            Dim total As Single = lens(pts.Count - 1)
            ' The text's middle goes to the path point lying nearest the PathAlignTOP direction.
            Dim cx = rb.X + rb.Width / 2, cy = rb.Y + rb.Height / 2, a = PathAlignTOP * Math.PI / 180
            Dim best As Integer = 0, bestDot As Double = -2
            For i = 0 To pts.Count - 1
                Dim dx = pts(i).X - cx, dy = pts(i).Y - cy, r = Math.Max(Math.Sqrt(dx * dx + dy * dy), 0.001)
                If (dx * Math.Sin(a) - dy * Math.Cos(a)) / r > bestDot Then bestDot = (dx * Math.Sin(a) - dy * Math.Cos(a)) / r : best = i
            Next
            Dim sf As StringFormat = CType(StringFormat.GenericTypographic.Clone(), StringFormat)
            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
            Dim str As String = If(TextTOP, "")
            Dim steps(str.Length) As Single
            For i = 0 To str.Length - 1
                steps(i + 1) = steps(i) + g.MeasureString(str(i), FontTOP, PointF.Empty, sf).Width * LetterSpacePercentage / 100
            Next
            Dim ff As FontFamily = FontTOP.FontFamily
            Dim ascent As Single = FontTOP.GetHeight(g) * ff.GetCellAscent(FontTOP.Style) / ff.GetLineSpacing(FontTOP.Style)
            Dim brush As New SolidBrush(FillColorTOP)
            For i = 0 To str.Length - 1
                Dim w As Single = g.MeasureString(str(i), FontTOP, PointF.Empty, sf).Width
                Dim s As Single = lens(best) - steps(str.Length) / 2 + (steps(i) + steps(i + 1)) / 2
                s = ((s Mod total) + total) Mod total
                Dim k As Integer = 1
                While k < pts.Count - 1 AndAlso lens(k) < s
                    k += 1
                End While
                Dim t As Single = If(lens(k) > lens(k - 1), (s - lens(k - 1)) / (lens(k) - lens(k - 1)), 0)
                g.ResetTransform()
                g.TranslateTransform(pts(k - 1).X + (pts(k).X - pts(k - 1).X) * t, pts(k - 1).Y + (pts(k).Y - pts(k - 1).Y) * t)
                g.RotateTransform(CSng(Math.Atan2(pts(k).Y - pts(k - 1).Y, pts(k).X - pts(k - 1).X) * 180 / Math.PI))
                ' OverPath puts the baseline on the path, CenterPath the middle, UnderPath the top.
                g.DrawString(str(i), FontTOP, brush, -w / 2, -ascent * (2 - TextPathPosition) / 2, sf)
            Next
            g.Dispose()
            Return bmp
        End Get
    End Property
End Class

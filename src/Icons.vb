Imports System.Windows

Public Class Icons

    ''' <summary>
    ''' Returns two 16x16 images: index 0 is an empty box, index 1 a checked box. Both take their
    ''' colors from the background bc.
    ''' </summary>
    Shared Function CheckImageList(ByVal bc As Color) As Windows.Forms.ImageList
        Dim i1, i2 As Bitmap
        Dim c1, c2 As Color
        Dim darken As Integer = 30
        ' The box frame is bc darkened by 30 per channel, down to 0, so (200,200,200) gives
        ' (170,170,170) and navy (0,0,128) gives (0,0,98). On a dark background the frame is black
        ' when brightness*255+2 is 30 or less. The tick is green on light backgrounds and cyan on
        ' dark ones.
        If bc.GetBrightness > 0.5 Then
            c1 = Color.FromArgb(Math.Max(bc.R - darken, 0), Math.Max(bc.G - darken, 0), Math.Max(bc.B - darken, 0))
            c2 = Color.FromArgb(0, 120, 90)
        Else
            If bc.GetBrightness * 255 + 2 > darken Then
                c1 = Color.FromArgb(Math.Max(bc.R - darken, 0), Math.Max(bc.G - darken, 0), Math.Max(bc.B - darken, 0))
            Else
                c1 = Color.Black
            End If
            c2 = Color.FromArgb(60, 200, 210)
        End If
        i1 = New Bitmap(16, 16)
        i2 = New Bitmap(16, 16)
        Dim linePen As Pen = New Pen(c1)
        Dim g1 As Graphics = Graphics.FromImage(i1)
        Dim g2 As Graphics = Graphics.FromImage(i2)
        g1.DrawRectangle(linePen, New Rectangle(1, 2, 11, 11))
        g2.DrawRectangle(linePen, New Rectangle(1, 2, 11, 11))
        linePen.Dispose()
        linePen = New Pen(c2)
        ' Three offset polylines make the tick about three pixels thick.
        g2.DrawLines(linePen, New Point() {New Point(4, 7), New Point(5, 8), New Point(7, 6)})
        g2.DrawLines(linePen, New Point() {New Point(3, 7), New Point(5, 9), New Point(10, 4)})
        g2.DrawLines(linePen, New Point() {New Point(3, 8), New Point(5, 10), New Point(9, 5)})
        linePen.Dispose() : g1.Dispose() : g2.Dispose()
        Dim il As Windows.Forms.ImageList
        il = New Windows.Forms.ImageList
        il.Images.Add(i1)
        il.Images.Add(i2)
        Return il
    End Function

End Class

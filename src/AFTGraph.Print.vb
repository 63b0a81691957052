Option Strict Off
Option Explicit On

Partial Public Class AFTGraph

    ''' <summary>
    ''' The graph as drawn now, as a bitmap of its size (for printing and export).
    ''' </summary>
    Public Function GetBitmap() As Bitmap
        Dim Bmp As New Bitmap(Math.Max(1, Width), Math.Max(1, Height))
        DrawToBitmap(Bmp, New Rectangle(0, 0, Bmp.Width, Bmp.Height))
        Return Bmp
    End Function

End Class

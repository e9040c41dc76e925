' Builds a grayscale Bitmap from a row-major buffer of 8-bit levels, setting one pixel at a time.
Imports System.Drawing.Imaging
Imports System.Drawing

Public Class Imagem

    Public Function GrayBMP(ByVal Bt() As Byte, ByVal Width As Integer, ByVal Height As Integer)
        Dim rgb As Integer
        Dim Bmp As New Bitmap(Width, Height)
        For Y As Integer = 0 To Height - 1
            For X As Integer = 0 To Width - 1
                ' Row-major index: with Width 4, pixel (1,2) reads byte 9; the buffer needs at
                ' least Width*Height bytes.
                rgb = Bt(X + (Y * Width))
                Bmp.SetPixel(X, Y, Color.FromArgb(rgb, rgb, rgb))
                Application.DoEvents()
            Next
        Next
        Return Bmp
    End Function
End Class

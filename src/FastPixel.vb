Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

''' <summary>
''' Sets many pixels of a bitmap quickly: Lock copies its bits into an array, SetPixel writes the
''' array, and Unlock(True) copies the array back into the bitmap.
''' </summary>
Friend Class FastPixel

    Private ReadOnly Bmp As Bitmap
    Private BmpData As BitmapData
    Private Pixels() As Byte

    Public Sub New(ByVal bmp As Bitmap)
        Me.Bmp = bmp
    End Sub

    Public ReadOnly Property Width() As Integer
        Get
            Return Bmp.Width
        End Get
    End Property

    Public ReadOnly Property Height() As Integer
        Get
            Return Bmp.Height
        End Get
    End Property

    Public Sub Lock()
        BmpData = Bmp.LockBits(New Rectangle(0, 0, Width, Height), ImageLockMode.ReadWrite, PixelFormat.Format32bppArgb)
        ReDim Pixels(BmpData.Stride * Height - 1)
        Marshal.Copy(BmpData.Scan0, Pixels, 0, Pixels.Length)
    End Sub

    Public Sub SetPixel(ByVal x As Integer, ByVal y As Integer, ByVal c As Color)
        Dim i As Integer = y * BmpData.Stride + x * 4
        Pixels(i) = c.B
        Pixels(i + 1) = c.G
        Pixels(i + 2) = c.R
        Pixels(i + 3) = c.A
    End Sub

    Public Sub Unlock(ByVal setPixels As Boolean)
        If setPixels Then Marshal.Copy(Pixels, 0, BmpData.Scan0, Pixels.Length)
        Bmp.UnlockBits(BmpData)
        BmpData = Nothing
    End Sub

End Class

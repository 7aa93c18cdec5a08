Option Strict Off
Option Explicit On

Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

' The pixel bytes of a bitmap as a 24-bit copy: blue, green, red for each pixel, rows Width * 3 long.
Friend Class BitmapBytesRGB24

    ''' <summary>
    ''' Nothing until LockBitmap runs, and each call replaces it. Pixel (x, y) starts at y * Width *
    ''' 3 + x * 3: with width 10, pixel (2, 1) starts at 30 + 6 = 36.
    ''' </summary>
    Public ImageBytes() As Byte
    Private mBitmap As Bitmap

    Public Sub New(ByVal p_Bitmap As Bitmap)
        mBitmap = p_Bitmap
    End Sub

    Public Sub LockBitmap()
        ' Rows are stored without the padding of Stride, which rounds each row up to a multiple of
        ' 4 bytes: width 10 gives 30 bytes here against a stride of 32.
        Dim nRow As Integer = mBitmap.Width * 3
        Using bmCopy As Bitmap = mBitmap.Clone(New Rectangle(0, 0, mBitmap.Width, mBitmap.Height), PixelFormat.Format24bppRgb)
            Dim bmData As BitmapData = bmCopy.LockBits(New Rectangle(0, 0, bmCopy.Width, bmCopy.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
            ReDim ImageBytes(nRow * bmCopy.Height - 1)
            For y As Integer = 0 To bmCopy.Height - 1
                ' The copy goes row by row so that the Stride padding is skipped and the rows sit
                ' back to back.
                Marshal.Copy(IntPtr.Add(bmData.Scan0, y * bmData.Stride), ImageBytes, y * nRow, nRow)
            Next
            ' Unlocks before the Using block disposes the copy; ImageBytes stays valid afterwards
            ' as a managed array.
            bmCopy.UnlockBits(bmData)
        End Using
    End Sub

    Public Sub UnlockBitmap()
    End Sub

End Class

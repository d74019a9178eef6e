Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Namespace TwainGui
    ''' <summary>
    ''' MDI child that shows one scanned page, handed over by TWAIN as a packed DIB (a
    ''' BITMAPINFOHEADER followed by bottom-up 24- or 32-bit rows). The page scrolls when it is
    ''' larger than the window. The DIB is freed once the page is copied.
    ''' </summary>
    Public Class PicForm
        Inherits System.Windows.Forms.Form

        Friend WithEvents picPage As System.Windows.Forms.PictureBox

        Public Sub New(ByVal dibhandp As IntPtr)
            Me.picPage = New System.Windows.Forms.PictureBox()
            Me.picPage.Location = New System.Drawing.Point(0, 0)
            Me.picPage.Name = "picPage"
            Me.AutoScroll = True
            Me.ClientSize = New System.Drawing.Size(640, 480)
            Me.Controls.Add(Me.picPage)
            Me.Name = "PicForm"
            Me.picPage.Image = BitmapFromDib(dibhandp)
            Me.picPage.Size = Me.picPage.Image.Size
            Marshal.FreeHGlobal(dibhandp)
        End Sub

        Private Shared Function BitmapFromDib(ByVal dib As IntPtr) As Bitmap
            Dim headerSize As Integer = Marshal.ReadInt32(dib, 0)
            Dim width As Integer = Marshal.ReadInt32(dib, 4)
            Dim height As Integer = Marshal.ReadInt32(dib, 8)
            Dim bitCount As Integer = Marshal.ReadInt16(dib, 14)
            Dim format As PixelFormat = If(bitCount = 32, PixelFormat.Format32bppRgb, PixelFormat.Format24bppRgb)
            Dim stride As Integer = ((width * bitCount \ 8 + 3) \ 4) * 4
            Dim page As New Bitmap(width, Math.Abs(height))
            Dim data As BitmapData = page.LockBits(New Rectangle(0, 0, width, page.Height), ImageLockMode.WriteOnly, format)
            Dim row(stride - 1) As Byte
            For y As Integer = 0 To page.Height - 1
                ' A positive height means the rows are stored bottom-up.
                Dim source As Integer = If(height > 0, page.Height - 1 - y, y)
                Marshal.Copy(dib + headerSize + source * stride, row, 0, stride)
                Marshal.Copy(row, 0, data.Scan0 + y * data.Stride, width * bitCount \ 8)
            Next
            page.UnlockBits(data)
            Dim xPelsPerMeter As Integer = Marshal.ReadInt32(dib, 24)
            Dim yPelsPerMeter As Integer = Marshal.ReadInt32(dib, 28)
            If xPelsPerMeter > 0 AndAlso yPelsPerMeter > 0 Then page.SetResolution(xPelsPerMeter * 0.0254F, yPelsPerMeter * 0.0254F)
            Return page
        End Function

    End Class
End Namespace

Namespace RotatePictureBox

    Public Class Utilities

        ''' <summary>
        ''' Returns a copy of image turned clockwise by angle degrees about its centre, on a canvas
        ''' large enough to hold all of it (so 90 degrees swaps width and height).
        ''' </summary>
        Public Shared Function RotateImage(ByVal image As Image, ByVal angle As Single) As Image
            If image Is Nothing Then Throw New ArgumentNullException("image")
            Dim radians As Double = angle * Math.PI / 180
            Dim cos As Double = Math.Abs(Math.Cos(radians))
            Dim sin As Double = Math.Abs(Math.Sin(radians))
            Dim newWidth As Integer = CInt(Math.Round(image.Width * cos + image.Height * sin))
            Dim newHeight As Integer = CInt(Math.Round(image.Width * sin + image.Height * cos))
            Dim rotated As New Bitmap(newWidth, newHeight)
            If image.HorizontalResolution > 0 AndAlso image.VerticalResolution > 0 Then rotated.SetResolution(image.HorizontalResolution, image.VerticalResolution)
            Using g As Graphics = Graphics.FromImage(rotated)
                g.Clear(Color.White)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.TranslateTransform(newWidth / 2.0F, newHeight / 2.0F)
                g.RotateTransform(angle)
                g.TranslateTransform(-image.Width / 2.0F, -image.Height / 2.0F)
                g.DrawImage(image, 0, 0, image.Width, image.Height)
            End Using
            Return rotated
        End Function

    End Class

End Namespace

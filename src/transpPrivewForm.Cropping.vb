' Pulls scanned images out of a PDF, lets the user drag a selection over one, and turns that
' selection into a photo or signature preview. It also has helpers to save a resized JPEG, to test
' whether an image has colour pixels, and to reset the form. ExtractImages fills crobPictureBox,
' and crobPictureBox1 for later images. The mouse-down, move and up handlers on crobPictureBox
' then share the cropX, cropY, cropWidth, cropHeight and cropPen fields to mark a region and cut
' it into cropBitmap. g_intPhotoSignButton picks the photo or signature preview, and a
' g_CropModeSelected of 1 fixes the selection size. The resizing handler scales the photo crop
' held in cropBitmap, so a mouse-up must have run first.
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D
Imports System.Drawing.Image
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO
Imports iTextSharp.text.pdf
Imports iTextSharp.text.xml
Imports System.Text
Imports System.IO.MemoryStream
Imports System.Runtime.InteropServices
Imports System.Math
Imports System.Object
Partial Public Class transpPrivewForm
    Inherits System.Windows.Forms.Form

    'Methord for resizing the images by manaually sliding throug the resizing bar.
    Private Sub resizingTrackBar_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)


        ' The crop is scaled by a whole-number factor from the track bar, so a value of 3 turns a
        ' 244 by 360 crop into 732 by 1080. A value of 0 asks for a zero-size bitmap, which
        ' throws, and the empty Catch leaves the preview as it was.
        Try


            Dim xRatio As Integer
            Dim grap As Graphics


            xRatio = resizingTrackBar.Value

            ' Each change works from a fresh copy of cropBitmap, so the original crop is scaled
            ' every time rather than the previously scaled preview.
            bm_source = New Bitmap(cropBitmap)
            bm_dest = New Bitmap((bm_source.Width * xRatio), (bm_source.Height * xRatio))
            grap = Graphics.FromImage(bm_dest)

            grap.DrawImage(bm_source, 0, 0, bm_dest.Width + i, bm_dest.Height + i)
            grap.Dispose()
            bm_source.Dispose()

            PreviewPhotoPictureBox.Image = bm_dest
            tempCnt = True

        Catch ex As Exception
        End Try
    End Sub
    'Methord for croping the image after selecting particular area in the Image.
    Private Sub crobPictureBox_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles crobPictureBox.MouseDown


        Try


            ' Only the left button starts a selection. The press point becomes the fixed corner
            ' that MouseMove and MouseUp measure width and height from.
            If e.Button = Windows.Forms.MouseButtons.Left Then
                cropX = e.X
                cropY = e.Y
                cropPenColor = Color.Red
                ' A new pen is made on each press, so changes to cropPenSize take effect on the
                ' next drag. The previous one is released.
                If cropPen IsNot Nothing Then cropPen.Dispose()
                cropPen = New Pen(cropPenColor, cropPenSize)
                cropPen.DashStyle = Drawing2D.DashStyle.Solid
                Me.Cursor = Cursors.Cross
            End If
            ' Repainting the box wipes any rectangle that an earlier drag drew straight onto the
            ' control's surface.
            crobPictureBox.Refresh()

        Catch ex As Exception
        End Try
    End Sub

    Private Sub crobPictureBox_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles crobPictureBox.MouseMove
        'drawing the rectangle onthe picture *
        Try
            ' With no image loaded there is nothing to crop, so no rectangle is drawn.
            If crobPictureBox.Image Is Nothing Then Exit Sub
            'using if condition
            If e.Button = Windows.Forms.MouseButtons.Left Then
                ' The rectangle is drawn through CreateGraphics rather than in Paint, so it is not
                ' kept. Repainting first erases the previous frame of the drag before the new one
                ' is drawn.
                crobPictureBox.Refresh()
                ' Width and height are measured from the press point, so dragging left or up makes
                ' them negative.
                cropWidth = e.X - cropX
                cropHeight = e.Y - cropY

                If (g_intPhotoSignButton = 1) Then
                    ' In fixed mode the size ignores the pointer, and the box stays anchored at
                    ' the press point at 244 by 360 for a photo.
                    If (g_CropModeSelected = 1) Then
                        cropWidth = 244
                        cropHeight = 360
                    End If
                    Using g As Graphics = crobPictureBox.CreateGraphics
                        g.DrawRectangle(cropPen, cropX, cropY, cropWidth, cropHeight)
                    End Using
                ElseIf (g_intPhotoSignButton = 2) Then
                    If (g_CropModeSelected = 1) Then
                        cropWidth = 528
                        cropHeight = 144
                        ' The last pair assigned wins, so a fixed signature selection is 548 by
                        ' 164.
                        cropWidth = 548
                        cropHeight = 164
                    End If
                    Using g As Graphics = crobPictureBox.CreateGraphics
                        g.DrawRectangle(cropPen, cropX, cropY, cropWidth, cropHeight)
                    End Using
                End If
            End If

            System.GC.Collect()
        Catch ex As Exception
            'crash within in the above try block for no reason,it is deliberately made
            'Destination array was not long enough. Check the destination index, length, and the array's lower bounds.
            'hence if error detected then will exit
            If Err.Number = 5 Then
                Exit Sub
            End If
        End Try

    End Sub

    Private Sub crobPictureBox_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles crobPictureBox.MouseUp
        Dim bmSelectedArea As Bitmap
        Dim graphicsObj As Graphics
        Dim sourceRectangle As Rectangle

        Try
            Me.Cursor = Cursors.Default
            Try
                ' A click with no width, or a drag to the left, ends here and leaves cropBitmap
                ' and the previews unchanged.
                If cropWidth < 1 Then Exit Sub
                'x y coordinates on image
                sourceRectangle = New Rectangle(cropX, cropY, cropWidth, cropHeight)
                'drawing the selection on crop protrait
                'adjust the height to change the size of the projected image
                bmSelectedArea = New Bitmap(crobPictureBox.Image, crobPictureBox.Width, crobPictureBox.Height)
                ' The image is first scaled to the box's size so that mouse coordinates index it
                ' directly. When the box is in AutoSize mode, as transpPrivewForm_Load sets, that
                ' size is the image's own, so the copy matches it pixel for pixel.
                cropBitmap = New Bitmap(cropWidth, cropHeight)
                graphicsObj = Graphics.FromImage(cropBitmap)
                graphicsObj.InterpolationMode = InterpolationMode.HighQualityBicubic
                graphicsObj.PixelOffsetMode = PixelOffsetMode.HighQuality
                graphicsObj.CompositingQuality = CompositingQuality.HighQuality
                ' The sourceRectangle region is copied to the top-left corner of the new bitmap,
                ' whose size is the selection's size.
                graphicsObj.DrawImage(bmSelectedArea, 0, 0, sourceRectangle, GraphicsUnit.Pixel)
                graphicsObj.Dispose()
                bmSelectedArea.Dispose()

                If g_intPhotoSignButton = 1 Then
                    ' The field keeps the photo crop too, as the source of the preview's resizing
                    ' track bar; the next drag builds a new one.
                    PreviewPhotoPictureBox.Image = cropBitmap
                ElseIf g_intPhotoSignButton = 2 Then
                    ' A signature preview is capped at 333 by 137. A fixed 548 by 164 crop exceeds
                    ' the cap, so the box is set to 333 by 137, while a 200 by 100 crop gets a box
                    ' of exactly its own size.
                    If cropBitmap.Width > 333 Or cropBitmap.Height > 137 Then
                        PreviewSignPictureBox.Image = cropBitmap
                        PreviewSignPictureBox.Width = 333
                        PreviewSignPictureBox.Height = 137
                        PreviewSignPictureBox.Refresh()
                        ' Clearing the field after a signature leaves the resizing track bar with
                        ' no crop to work from until the next photo crop.
                        cropBitmap = Nothing
                    Else
                        PreviewSignPictureBox.Image = cropBitmap
                        PreviewSignPictureBox.Width = cropBitmap.Width
                        PreviewSignPictureBox.Height = cropBitmap.Height
                        PreviewSignPictureBox.Refresh()
                        cropBitmap = Nothing
                    End If
                End If

            Catch ex As Exception
            End Try

        Catch ex As Exception
        End Try

    End Sub

    Private Sub transpPrivewForm_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The form is placed near the top-left and sized to the primary screen's working area
        ' before ScreenResolutionDisplay and Adjustments run, so those calls see that size. After
        ' them the form is maximized.
        Me.Location = New Point(1, 69)
        Me.Size = Screen.PrimaryScreen.WorkingArea.Size
        Me.Refresh()


        Dim screenHeight As Int32
        Dim screenWidth As Int32
        screenWidth = Screen.PrimaryScreen.Bounds.Width

        screenHeight = Screen.PrimaryScreen.Bounds.Height

        ScreenResolutionDisplay(screenWidth)

        Adjustments()

        Panel1.AutoScroll = True
        WindowState = FormWindowState.Maximized
        ' AutoSize makes each crop box as large as its image, so mouse coordinates are image pixel
        ' coordinates, which crobPictureBox_MouseUp relies on. Panel1's scrolling keeps large
        ' scans reachable.
        crobPictureBox.SizeMode = PictureBoxSizeMode.AutoSize
        crobPictureBox1.SizeMode = PictureBoxSizeMode.AutoSize
        Me.Dock = DockStyle.Fill

    End Sub

    'Saves image as per the given Height & weight as input

    Public Function SavePhoto(ByVal src As Image, ByVal dest As String, ByVal w As Integer, ByVal h As Integer) As Boolean

        ' Any failure falls into the empty Catch, and the function then returns False, the default
        ' for a Boolean. True means the file was written.
        Try
            Dim codec As Imaging.ImageCodecInfo
            Dim codecs() As Imaging.ImageCodecInfo
            Dim gfxOrg As Drawing.Graphics
            Dim bmpOutput As Drawing.Bitmap
            Dim imgq As Imaging.Encoder
            Dim eParam As Imaging.EncoderParameter
            Dim eParams As Imaging.EncoderParameters
            Dim rect As Rectangle
            Dim i As Integer

            ' The source is stretched to exactly w by h whatever its aspect ratio. A 244 by 360
            ' crop saved at 122 by 180 keeps its shape, while saving it at 200 by 200 distorts it.
            bmpOutput = New Bitmap(w, h)
            rect = New Rectangle(0, 0, w, bmpOutput.Height)
            gfxOrg = Graphics.FromImage(bmpOutput)

            gfxOrg.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            gfxOrg.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            gfxOrg.InterpolationMode = Drawing2D.InterpolationMode.High
            gfxOrg.DrawImage(src, rect, 0, 0, src.Width, src.Height, GraphicsUnit.Pixel)

            ' Get the encoder.
            codecs = ImageCodecInfo.GetImageEncoders()

            codec = Nothing
            ' The encoder is chosen by its FormatDescription text, and the first one reading
            ' "JPEG" is taken.
            For i = 0 To codecs.Length - 1
                If codecs(i).FormatDescription.Equals("JPEG") Then
                    codec = codecs(i)
                    Exit For
                End If
            Next i

            imgq = System.Drawing.Imaging.Encoder.Quality
            eParams = New Imaging.EncoderParameters(1)
            ' Quality 60, on the 0 to 100 scale, trades detail for a smaller file.
            eParam = New Imaging.EncoderParameter(imgq, 60L)

            eParams.Param(0) = eParam

            ' The global DPI values only set the resolution stored with the bitmap. The pixel size
            ' stays w by h.
            bmpOutput.SetResolution(g_XDPI, g_YDPI)
            bmpOutput.Save(dest, codec, eParams)


            bmpOutput.Dispose()
            ' The caller's image is disposed here as well, so the caller must not use src after a
            ' successful call.
            src.Dispose()
            gfxOrg.Dispose()
            Return True
        Catch ex As Exception
        End Try
    End Function

    Private Sub ExtractImages(ByVal PDFSourcePath As String)
        Dim raf As RandomAccessFileOrArray = Nothing
        Dim reader As PdfReader
        Dim pdfObj As PdfObject = Nothing
        Dim pdfStrem As PdfStream = Nothing
        Dim fileBytes As Byte()
        Dim str As MemoryStream
        Dim img As System.Drawing.Bitmap
        Dim dpiX As Integer
        Dim dpiY As Integer
        Try

            raf = New RandomAccessFileOrArray(PDFSourcePath)
            reader = New PdfReader(PDFSourcePath)
            Dim k As Integer
            ' Every object in the cross-reference table is visited, not only those reached from
            ' pages, so images are found in the order they are stored in the file.
            For k = 0 To reader.XrefSize - 1

                pdfObj = reader.GetPdfObject(k)

                If Not pdfObj Is Nothing AndAlso pdfObj.IsStream Then

                    pdfStrem = DirectCast(pdfObj, PdfStream)


                    Dim subtype As PdfObject = pdfStrem.Get(PdfName.SUBTYPE)

                    If Not subtype Is Nothing AndAlso subtype.ToString = PdfName.IMAGE.ToString Then

                        ' Raw bytes are the stream as stored, with no filter decoding, so a
                        ' JPEG-compressed image arrives as a whole JPEG that Bitmap can read. An
                        ' empty stream makes the index below throw, which the outer Catch
                        ' rethrows.
                        fileBytes = PdfReader.GetStreamBytesRaw(DirectCast(pdfStrem, PRStream))

                        ' Only images whose first raw byte is 255 (0xFF, the first byte of a JPEG
                        ' start marker) are decoded; any other image ends the whole extraction with
                        ' a warning.
                        If (fileBytes(0) >= 255) Then

                            If (Not fileBytes Is Nothing) Then

                                Try
                                    str = New MemoryStream(fileBytes)
                                    str.Position = 0
                                    ' A copy, which does not need the stream closed below.
                                    img = New Bitmap(System.Drawing.Bitmap.FromStream(str))
                                    dpiX = img.HorizontalResolution
                                    dpiY = img.VerticalResolution
                                    ' The first image lands in crobPictureBox, and each later one
                                    ' replaces whatever is in crobPictureBox1. With three images,
                                    ' crobPictureBox1 ends up holding the third. If crobPictureBox
                                    ' already had an image before the call, every image goes to
                                    ' crobPictureBox1.
                                    If (crobPictureBox.Image Is Nothing) Then
                                        crobPictureBox.Image = img
                                    Else
                                        crobPictureBox1.Image = img
                                    End If


                                    str.Close()
                                    str.Flush()
                                Catch ex As Exception
                                    ' A failed decode only warns, and the loop moves on to the
                                    ' next object.
                                    MessageBox.Show("PDF File is not valid for Cropping.", "Error..", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                End Try

                            End If
                        Else
                            ' On this path the navigation controls below are left as they were.
                            MessageBox.Show("PDF File is not valid for Cropping.", "Error..", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            reader.Close()
                            raf.Close()
                            Exit Sub
                        End If
                    End If

                End If

            Next k

            reader.Close()
            raf.Close()


            ' The page navigation is shown only when at least one image reached crobPictureBox.
            If crobPictureBox.Image Is Nothing Then
                btnNextPdf.Visible = False
                btnPreviousPdf.Visible = False
                lblPdfPageCounts.Visible = False
                lblPdfPageCount.Visible = False
                lblPage.Visible = False
                lblOf.Visible = False
            Else

                btnNextPdf.Visible = True
                btnPreviousPdf.Visible = True
                lblPdfPageCounts.Visible = True
                lblPdfPageCount.Visible = True
                lblPage.Visible = True
                lblOf.Visible = True
            End If

        Catch ex As Exception
            ' Callers get a new exception that carries only the message, without the original type
            ' or stack trace.
            Throw New Exception(ex.Message)
        End Try
    End Sub

    Private Function CheckImageCategory(ByVal SourcePath As String) As Boolean
        Try
            Dim newb As Bitmap
            newb = New Bitmap(SourcePath)
            Dim rect As Rectangle
            rect = New Rectangle(0, 0, newb.Width, newb.Height)
            Dim bData As System.Drawing.Imaging.BitmapData
            ' Locking as Format24bppRgb makes GDI+ return three bytes per pixel in blue, green,
            ' red order whatever the file's own format. The offsets below depend on that.
            bData = newb.LockBits(rect, Imaging.ImageLockMode.ReadWrite, Imaging.PixelFormat.Format24bppRgb)
            Dim pNative As IntPtr = bData.Scan0

            ' Stride can include padding at the end of each row, so the buffer is stride times
            ' height. Rows are therefore addressed by stride, not by width times 3.
            Dim byteCount As Int32 = (Math.Abs(bData.Stride) * newb.Height)

            Dim data(byteCount - 1) As Byte
            System.Runtime.InteropServices.Marshal.Copy(pNative, data, 0, byteCount)
            Dim blue As Integer
            Dim green As Integer
            Dim red As Integer
            Dim i As Integer
            Dim J As Integer
            Dim pixelOffset As Integer = 0
            ' Pixels are scanned column by column, and the first pixel that matches none of the
            ' tests ends the scan with True.
            For i = 0 To newb.Width - 1

                For J = 0 To newb.Height - 1
                    pixelOffset = Math.Abs(bData.Stride) * J + i * 3
                    blue = data(pixelOffset)
                    green = data(pixelOffset + 1)
                    red = data(pixelOffset + 2)
                    ' Each branch that jumps to one lets the pixel pass. For example, 120,125,118
                    ' (blue, green, red) passes the under-15 spread test and is skipped, while
                    ' 100,200,30 fails every test and returns True.
                    If (blue < 5 AndAlso green < 250) Then
                        GoTo one
                    ElseIf (blue < 250 AndAlso red < 250 AndAlso green < 5 AndAlso red < 250 AndAlso green > 250 AndAlso red < 250 AndAlso green < 250) Then
                        GoTo one
                    ElseIf (blue < 250 AndAlso red > 250) Then
                        GoTo one
                    ElseIf (blue > 0 AndAlso green > 0 AndAlso red = 0) Then
                        GoTo one
                    ElseIf (blue > 0 AndAlso green = 0 AndAlso red > 0) Then
                        GoTo one
                    ElseIf (blue = 0 AndAlso green > 0 AndAlso red > 0) Then
                        GoTo one
                    ElseIf ((blue - green) < 15 AndAlso (blue - red) < 15 AndAlso (green - blue) < 15 AndAlso (green - red) < 15 AndAlso (red - blue) < 15 AndAlso (red - green) < 15) Then
                        GoTo one
                    ElseIf (blue = green) Then
                        GoTo one
                    ElseIf (blue = red) Then
                        GoTo one
                    ElseIf (green = red) Then
                        GoTo one
                    ElseIf (blue = red AndAlso blue = green AndAlso red = green) Then
                        GoTo one
                    Else
                        newb.UnlockBits(bData)
                        newb.Dispose()
                        Return True
                    End If
one:
                Next J
            Next i
            newb.UnlockBits(bData)
            newb.Dispose()
            ' Reaching here means every pixel matched a test, so the result is False. A file that
            ' cannot be opened or locked also gives False.
            Return False
        Catch ex As Exception
            Return False
        End Try

    End Function

    Private Sub cropCancelBtn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cropCancelBtn1.Click

        Dim files() As String
        files = Nothing
        ' JPEG files are deleted only when a PDF for the same acknowledgement number exists, and
        ' only those with the number as a whole "_" piece of the name, so an empty number deletes none.
        files = System.IO.Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*" & txtAckNo.Text & "*.Pdf")
        If files.Length > 0 Then
            files = Nothing
            files = System.IO.Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*" & txtAckNo.Text & "*.Jpg")
            For j As Integer = 0 To files.Length - 1
                If IsPageOfForm(files(j), txtAckNo.Text) Then
                    FileIO.FileSystem.DeleteFile(files(j), Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                End If
            Next
        End If

        ' After deleting, the form goes back to its starting state. The previews, crop boxes and
        ' cropBitmap are cleared, the acknowledgement panel, navigation and statistics are hidden,
        ' and the counters show 0.
        intNextPDFBtnPressed = 1
        intBulkCroppingCount = 0
        Me.PreviewPhotoPictureBox.Image = Nothing
        Me.PreviewSignPictureBox.Image = Nothing
        cropBitmap = Nothing
        crobPictureBox.Image = Nothing
        crobPictureBox1.Image = Nothing
        Me.pnlAckNo.Visible = False
        txtAckNo.Text = ""
        txtBatch.Text = ""
        ' The & before a letter makes that letter the button's access key, so pressing Alt with it
        ' clicks the button.
        btnNextPdf.Text = "&e"
        btnPreviousPdf.Text = "&r"
        btnNextPdf.Visible = False
        btnPreviousPdf.Visible = False
        lblPdfPageCounts.Visible = False
        lblPdfPageCount.Visible = False
        lblPage.Visible = False
        lblOf.Visible = False
        pnlStatistics.Visible = False
        gLblFilesProcessed.Text = 0
        gLblFilesRejected.Text = 0
        glblTotalFiles.Text = 0

    End Sub
End Class

' Drives the preview form's image handling: it zooms the shown page, scales the layout to the
' screen, re-encodes JPEGs, patches bytes near a file's end, pages back through a form's JPG
' pages, rejects a form and splits multi-frame images into pages. Files live under the base folder
' g_strScanCropPath(0). ConvertTIFF2Jpeg writes pages as name_N.Jpg under PANFORMS, and the
' previous-page and reject handlers find them there by the txtAckNo text. The page counter
' intNextPDFBtnPressed is shared by navigation, rejection and conversion, and crobPictureBox holds
' the page on show, with its Tag holding the last zoomed copy.
Imports System.IO
Imports System.Text
Imports System.Runtime.Remoting.Metadata.W3cXsd2001

Partial Public Class transpPrivewForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Scales by whole factors taken from size, so an 800 by 600 image with size 2 by 2 becomes
    ''' 1600 by 1200. Any exception, such as one from a bitmap too large to create, ends in the
    ''' empty Catch, and the function then returns Nothing.
    ''' </summary>
    Public Function PictureBoxZoom(ByRef img As Image, ByVal size As Size) As Image
        Try
            Dim bm As New Bitmap(img, img.Width * size.Width, img.Height * size.Height)
            Dim graphic1 As Graphics = Graphics.FromImage(bm)
            graphic1.InterpolationMode = System.Drawing.Drawing2D.InterpolationMode.HighQualityBicubic
            graphic1.Dispose()
            Return bm

        Catch ex As Exception

        End Try
    End Function

    Private Sub resizingTrackBar_Scroll(sender As System.Object, e As System.EventArgs) Handles resizingTrackBar.Scroll
        Call CallTracker(crobPictureBox)

    End Sub

    Public Sub CallTracker(ByRef PicBox As PictureBox)

        ' A trackbar value of 0 or less does nothing, which leaves the last zoom on screen.
        If resizingTrackBar.Value > 0 Then
            ' The source is always the unzoomed crobPictureBox image, whichever box is passed in:
            ' the box's Tag holds the last zoom, and any other image there is a newly loaded page.
            If crobPictureBox.Image IsNot crobPictureBox.Tag Then g_PictureBox1Image = crobPictureBox.Image
            Dim imgZoomed As Image = PictureBoxZoom(g_PictureBox1Image, New Size(resizingTrackBar.Value, resizingTrackBar.Value))
            ' A zoom that fails leaves the shown image as it is.
            If imgZoomed IsNot Nothing Then
                ' The unzoomed source is never disposed here, so it stays usable for the next
                ' zoom; only a previous zoomed copy is released.
                If PicBox.Image IsNot g_PictureBox1Image AndAlso PicBox.Image IsNot Nothing Then PicBox.Image.Dispose()
                PicBox.Image = imgZoomed
                crobPictureBox.Tag = imgZoomed
            End If
        End If
    End Sub

    Public Sub AdjustScreen_Resolution()

        ' The layout is treated as designed for 1600 by 1200, and each control is scaled by the
        ' ratio of the primary screen to that size.
        Dim intOriginalWidth As Integer = 1600
        Dim intOriginalHeight As Integer = 1200

        ' Only the width is compared, so a 1600-wide screen of any height skips all scaling.
        If intOriginalWidth = Screen.PrimaryScreen.Bounds.Width Then Exit Sub
        Dim screenWidth As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim screenHeight As Integer = Screen.PrimaryScreen.Bounds.Height
        ' For example, a 1280 by 1024 screen gives scaleWidth 0.8 and scaleHeight about 0.853, so
        ' a control 100 wide at Left 200 becomes 80 wide at Left 160.
        Dim scaleHeight As Double = screenHeight / intOriginalHeight
        Dim scaleWidth As Double = screenWidth / intOriginalWidth
        ' Controls are walked as Object and their properties are set late-bound, and each product
        ' is converted back to whole pixels. Only the form's direct children are scaled, not
        ' controls inside panels.
        For Each c As Object In Me.Controls
            If c.GetType.GetProperty("Width").CanRead Then
                c.Width *= scaleWidth
            End If
            If c.GetType.GetProperty("Height").CanRead Then
                c.Height *= scaleHeight
            End If
            If c.GetType.GetProperty("Top").CanRead Then
                c.Top *= scaleHeight
            End If
            If c.GetType.GetProperty("Left").CanRead Then
                c.Left *= scaleWidth
            End If
        Next
    End Sub

    Public Sub ResizeImages(ByVal imgPath As String)
        Dim strDestDir As String = g_strScanCropPath(0)
        Dim strSrcFile As String = imgPath
        ' Image.FromFile keeps the file open until imgSource is disposed. The source is drawn into
        ' a copy and released before the save, so the output can replace a file of the same name
        ' in the destination folder.
        Dim imgSource As Image = Image.FromFile(strSrcFile)
        Dim DestFilename As String = System.IO.Path.GetFileName(imgPath)
        Dim jgpEncoders As Imaging.ImageCodecInfo()
        ' Get image encoders
        jgpEncoders = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()

        '' Create an Encoder object based on the GUID for the Quality parameter category.
        Dim myEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality


        '' Create an EncoderParameters object. An EncoderParameters object 
        '' has an array of EncoderParameter objects. In this case, there is only one EncoderParameter object in the array.
        Dim myEncoderParameters As New System.Drawing.Imaging.EncoderParameters(1)


        '' Save the bitmap as a JPG file with quality level 80.
        Dim myEncoderParameter As New System.Drawing.Imaging.EncoderParameter(myEncoder, 80&)
        ' Quality 80 is the only encoder parameter. The save below uses the encoder at index 1 of
        ' the installed list, and it writes to strDestDir joined directly to the file name with no
        ' separator added.
        myEncoderParameters.Param(0) = myEncoderParameter

        Dim SourceWidth As Integer = imgSource.Width
        Dim SourceHeight As Integer = imgSource.Height

        ' The destination has the source's own size, so drawing is 1:1 and the file changes only
        ' by being re-encoded.
        Dim bmpDest As New Bitmap(SourceWidth, SourceHeight)
        Dim grDest As Graphics = Graphics.FromImage(bmpDest)
        grDest.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        grDest.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        grDest.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
        grDest.CompositingQuality = Drawing2D.CompositingQuality.HighQuality

        grDest.DrawImage(imgSource, 0, 0, SourceWidth, SourceHeight)
        grDest.Dispose()
        imgSource.Dispose()

        'Save the destination File 
        bmpDest.Save(strDestDir & DestFilename, jgpEncoders(1), myEncoderParameters)

        bmpDest.Dispose()
    End Sub


    Private Sub rbFixedCrop_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbFixedCrop.CheckedChanged
        ' CheckedChanged runs when the button is checked and also when it is unchecked, and the
        ' handler sets the mode without reading Checked.
        g_CropModeSelected = 1
    End Sub

    Private Sub rbResizeCrop_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rbResizeCrop.CheckedChanged
        g_CropModeSelected = 2
    End Sub

    ''' <summary>
    ''' Rewrites the file with bytes near its end rearranged, working on the whole file as a string
    ''' of two hex characters per byte.
    ''' </summary>
    Public Sub ModifyHexString(ByVal strFileName As String)

        Dim s As String = New SoapHexBinary(System.IO.File.ReadAllBytes(strFileName)).ToString()

        ' The slicing needs at least 39 bytes, since shorter files make Mid fail before anything
        ' is deleted. Counting bytes from the end, the 39th is replaced by 00, the 38th to 24th
        ' become strSum, the 23rd to 20th become strVersion, the 19th to 16th are dropped and the
        ' last 15 form strTail.
        Dim strHead As String = Mid(s, 1, s.Length - 78)
        strHead = strHead & "00"
        Dim strSum = Mid(s, s.Length - 75)
        strSum = Mid(strSum, 1, 30)
        Dim strTail As String = Mid(s, s.Length - 29)
        ' strVersionPart is the last 46 characters. Only its first 8 (4 bytes), the "l1.6" bytes,
        ' are used, as strVersion.
        Dim strVersionPart As String = Mid(s, s.Length - 45)
        Dim strVersion As String = Mid(strVersionPart, 1, 8)

        ' Two 4-byte groups are added and 4 bytes are dropped, so the rewritten file is 4 bytes
        ' longer than the original. For example, a 100-byte file becomes 104 bytes.
        Dim strNewHex As String = strHead & "08000F00" & strSum & strVersion & "08000F00" & strTail

        If My.Computer.FileSystem.FileExists(strFileName) Then
            FileIO.FileSystem.DeleteFile(strFileName, _
            FileIO.UIOption.OnlyErrorDialogs, _
            FileIO.RecycleOption.DeletePermanently)
        End If
        Try
            ' Each pair of hex characters becomes one byte, so strNewHex must have an even length,
            ' which the fixed-width pieces keep.
            Dim HEX() As Byte = New Byte(strNewHex.Length \ 2 - 1) {}
            For c As Integer = 0 To HEX.Length - 1

                '' Extract the character pair (such as "20") and convert it to a byte
                HEX(c) = Convert.ToByte(strNewHex.Substring(c * 2, 2).Trim, 16)

            Next
            Dim fs As New IO.FileStream(strFileName, IO.FileMode.Create)
            fs.Write(HEX, 0, HEX.Length)
            fs.Close()
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Steps the shared page counter back one and shows that page from PANFORMS, reporting the
    ''' first page when the counter would fall to 0.
    ''' </summary>
    Private Sub btnPreviousPdf_Click(sender As Object, _
                              e As System.EventArgs) Handles btnPreviousPdf.Click
        ' Moving to Previous Page of image 
        ' Date:  06 July 2012

        Dim strdir() As String
        Dim arrfileN() As String
        Try


            strdir = Nothing

            ' The pattern matches any JPG whose name contains the acknowledgement number, and
            ' intTot is their count. An empty result makes strdir(0) throw, and the Catch then
            ' sets the counter to 1.
            strdir = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*" & txtAckNo.Text & "*.Jpg")
            Dim intTot As Integer = strdir.Length

            ' The file name is split on "_" and its folder put back in front of the first part.
            ' Three parts rebuilds as A_B_N.jpg; any other count rebuilds as first part + "_" + N.
            arrfileN = Split(Path.GetFileName(strdir(0)), "_")
            arrfileN(0) = Path.GetDirectoryName(strdir(0)) & "/" & arrfileN(0)

            ' For example, with pages ACK_1 to ACK_3 and the counter at 3, it becomes 2 and
            ' ACK_2.Jpg is shown. From 1 it becomes 0, and page 1 is shown again with the
            ' first-page message.
            intNextPDFBtnPressed = intNextPDFBtnPressed - 1


            If intNextPDFBtnPressed = 0 Then
                intNextPDFBtnPressed = 1

                If arrfileN.Length = 3 Then
                    ' Open the file with file extension .Jpg
                    Dim fs1 As New FileStream(arrfileN(0) & "_" & arrfileN(1) & "_" & intNextPDFBtnPressed & ".Jpg", FileMode.Open, FileAccess.Read)
                    ' The decoded image is copied into a new Bitmap so that the stream can be
                    ' closed, which leaves the JPG free to be deleted later, as a rejection does.
                    crobPictureBox.Image = New Bitmap(Image.FromStream(fs1))
                    crobPictureBox.Refresh()
                    fs1.Close()

                Else
                    ' Open the file with file extension .Jpg
                    Dim fs1 As New FileStream(arrfileN(0) & "_" & intNextPDFBtnPressed & ".Jpg", FileMode.Open, FileAccess.Read)

                    crobPictureBox.Image = New Bitmap(Image.FromStream(fs1))
                    crobPictureBox.Refresh()
                    fs1.Close()

                End If

                MessageBox.Show("This is the First Page")
                Exit Sub

            ElseIf intNextPDFBtnPressed <= intTot Then


                If arrfileN.Length = 3 Then
                    ' Open the file with file extension .Jpg
                    Dim fs1 As New FileStream(arrfileN(0) & "_" & arrfileN(1) & "_" & intNextPDFBtnPressed & ".Jpg", FileMode.Open, FileAccess.Read)

                    crobPictureBox.Image = New Bitmap(Image.FromStream(fs1))
                    crobPictureBox.Refresh()
                    fs1.Close()

                Else
                    ' Open the file with file extension .Jpg
                    Dim fs1 As New FileStream(arrfileN(0) & "_" & intNextPDFBtnPressed & ".Jpg", FileMode.Open, FileAccess.Read)

                    crobPictureBox.Image = New Bitmap(Image.FromStream(fs1))
                    crobPictureBox.Refresh()
                    fs1.Close()

                End If


            Else

                ' Reached only when the decremented counter is above intTot or below 0, and page 1
                ' is then shown.
                intNextPDFBtnPressed = 1
                If arrfileN.Length = 3 Then
                    ' Open the file with file extension .Jpg
                    Dim fs1 As New FileStream(arrfileN(0) & "_" & arrfileN(1) & "_" & intNextPDFBtnPressed & ".Jpg", FileMode.Open, FileAccess.Read)

                    crobPictureBox.Image = New Bitmap(Image.FromStream(fs1))
                    crobPictureBox.Refresh()
                    fs1.Close()
                Else

                    ' Open the file with file extension .Jpg
                    Dim fs1 As New FileStream(arrfileN(0) & "_" & intNextPDFBtnPressed & ".Jpg", FileMode.Open, FileAccess.Read)

                    crobPictureBox.Image = New Bitmap(Image.FromStream(fs1))
                    crobPictureBox.Refresh()
                    fs1.Close()
                End If
                MessageBox.Show("This is the First Page")
            End If
            lblPdfPageCount.Text = intNextPDFBtnPressed

        Catch ex As Exception
            intNextPDFBtnPressed = 1
        End Try
    End Sub

    ''' <summary>
    ''' Rejects the current form: it hides the paging controls, clears all four picture boxes,
    ''' copies the source to REJECTED_FORMS, deletes the form's page JPGs, resets the page counter
    ''' and moves on by running the bulk-crop handler.
    ''' </summary>
    Private Sub btnRejectFile_Click(sender As System.Object, _
                                    e As System.EventArgs) Handles btnRejectFile.Click

        ' g_MarkImageforRejection must hold the full path of the source file being previewed,
        ' since both the copy and the final deletion use it.
        Dim strImgPath As String = g_MarkImageforRejection
        Dim fNameRej As String = System.IO.Path.GetFileName(strImgPath)
        Dim fExtension As String = System.IO.Path.GetExtension(strImgPath)
        If crobPictureBox.Image Is Nothing Then
            MessageBox.Show("There is No Image to Reject", "Alert..", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else

            Dim intYesNo As Int32
            intYesNo = MessageBox.Show("Do you wish to Reject this Image", "Alert.. Reject Image", MessageBoxButtons.YesNo, MessageBoxIcon.Warning)

            ' The DialogResult from MessageBox.Show is compared with MsgBoxResult.Yes; the two
            ' share the same numeric value.
            If intYesNo = MsgBoxResult.Yes Then


                btnNextPdf.Visible = False
                btnPreviousPdf.Visible = False
                lblPdfPageCounts.Visible = False
                lblPdfPageCount.Visible = False
                lblPage.Visible = False
                lblOf.Visible = False

                crobPictureBox.Image = Nothing
                crobPictureBox1.Image = Nothing
                PreviewPhotoPictureBox.Image = Nothing
                PreviewSignPictureBox.Image = Nothing

                Dim blnRejectCopied As Boolean = False
                Try
                    ' A failed copy is ignored, and then the source is not deleted below.
                    My.Computer.FileSystem.CopyFile(strImgPath, g_strScanCropPath(0) & "/REJECTED_FORMS/" & fNameRej, True)
                    blnRejectCopied = True
                Catch ex As Exception
                End Try

                ' New logic added 24 Nov 2012

                Try

                    Dim strFiles() As String
                    strFiles = Nothing

                    ' Only the JPGs that have the acknowledgement number as a whole "_" piece of
                    ' the name are deleted; an empty number deletes none.
                    strFiles = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*" & txtAckNo.Text & "*.Jpg")

                    For i As Integer = 0 To strFiles.Length - 1
                        If IsPageOfForm(strFiles(i), txtAckNo.Text) Then
                            FileIO.FileSystem.DeleteFile(strFiles(i), FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                        End If
                    Next

                Catch ex As Exception

                End Try


                intSucess = 0
                intNextPDFBtnPressed = 1

                Try


                    ' Only PDF and TIFF sources are deleted, once copied. A source with any other
                    ' extension stays in place after the copy.
                    If blnRejectCopied AndAlso (UCase(fExtension) = ".PDF" Or UCase(fExtension) = ".TIF" _
                        Or UCase(fExtension) = ".TIFF") Then
                        FileIO.FileSystem.DeleteFile(strImgPath, _
                             FileIO.UIOption.OnlyErrorDialogs, _
                             FileIO.RecycleOption.DeletePermanently)
                    End If

                Catch ex As Exception
                End Try

                ' The label text is converted to a number, increased by one and written back, so
                ' "3" becomes "4". Text that is not a number throws here.
                gLblFilesRejected.Text = gLblFilesRejected.Text + 1

                intSucess = 0

                ' Reusing the bulk-crop handler loads the next form for preview right after the
                ' rejection.
                Call btnBulkCrop_Click(sender, New System.EventArgs())

            End If

        End If
    End Sub

    Private Sub btnRotate_Click(sender As Object, _
                                e As System.EventArgs) Handles btnRotate.Click

        ' These flags tell the code that runs afterwards that the photo, not the signature, is
        ' being fine-cropped.
        g_RotatePhotoButtonClicked = 1
        g_RotateSignButtonClicked = 0
        If PreviewPhotoPictureBox.Image Is Nothing Then
            Exit Sub
        Else
            ' The cast requires the preview image to be a Bitmap. ShowDialog blocks until the
            ' fine-cropping form is closed.
            Dim PPhoto As Bitmap = CType(PreviewPhotoPictureBox.Image, Bitmap)
            Dim objfrmFC As New frmFineCropping(PPhoto, "PreviewPhotoPictureBox", PreviewPhotoPictureBox.Width, PreviewPhotoPictureBox.Height)
            objfrmFC.ShowDialog()
        End If

    End Sub


    Private Sub RotateImageVB(ByVal pb As PictureBox, ByVal img As Image, ByVal angle As Single)

        ' Does nothing when either image is missing, so an empty box is never filled by a
        ' rotation.
        If img Is Nothing OrElse pb.Image Is Nothing Then Return

        Dim oldImage As Image = pb.Image
        ' The rotated image is built before the old one is disposed, because img may be the box's
        ' own current image.
        pb.Image = RotatePictureBox.Utilities.RotateImage(img, angle)
        If oldImage IsNot Nothing Then
            oldImage.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Each button pair in this group sets the form's Cursor, not the button's. MouseMove shows the
    ''' hand while the pointer is over the button, and MouseLeave puts the default back.
    ''' </summary>
    Private Sub btnCropPhoto_MouseLeave(sender As Object, e As System.EventArgs) Handles btnCropPhoto.MouseLeave
        Cursor = Cursors.Default   'Return mousepointer to normal
    End Sub

    Private Sub btnCropPhoto_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnCropPhoto.MouseMove
        Cursor = Cursors.Hand   'Change Mouse Pointer 
    End Sub

    Private Sub btnCropSign_MouseLeave(sender As Object, e As System.EventArgs) Handles btnCropSign.MouseLeave
        Cursor = Cursors.Default   'Return mousepointer to normal
    End Sub

    Private Sub btnCropSign_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnCropSign.MouseMove
        Cursor = Cursors.Hand   'Change Mouse Pointer 
    End Sub

    Private Sub btnRejectFile_MouseLeave(sender As Object, e As System.EventArgs) Handles btnRejectFile.MouseLeave
        Cursor = Cursors.Default   'Return mousepointer to normal
    End Sub

    Private Sub btnRejectFile_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnRejectFile.MouseMove
        Cursor = Cursors.Hand   'Change Mouse Pointer 
    End Sub

    Private Sub btnExit_MouseLeave(sender As Object, e As System.EventArgs) Handles btnExit.MouseLeave
        Cursor = Cursors.Default   'Return mousepointer to normal
    End Sub

    Private Sub btnExit_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnExit.MouseMove
        Cursor = Cursors.Hand   'Change Mouse Pointer 
    End Sub

    Private Sub btnPreviousPdf_MouseLeave(sender As Object, e As System.EventArgs) Handles btnPreviousPdf.MouseLeave
        Cursor = Cursors.Default   'Return mousepointer to normal
    End Sub

    Private Sub btnPreviousPdf_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnPreviousPdf.MouseMove
        Cursor = Cursors.Hand   'Change Mouse Pointer 
    End Sub

    Private Sub btnRotate_MouseLeave(sender As Object, e As System.EventArgs) Handles btnRotate.MouseLeave
        Cursor = Cursors.Default   'Return mousepointer to normal
    End Sub

    Private Sub btnRotate_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles btnRotate.MouseMove
        Cursor = Cursors.Hand   'Change Mouse Pointer 
    End Sub

    Private Sub btnRotateSign_MouseLeave(sender As Object, e As System.EventArgs) Handles btnRotateSign.MouseLeave
        Cursor = Cursors.Default   'Return mousepointer to normal
    End Sub

    Private Sub btnRotateSign_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) _
                Handles btnRotateSign.MouseMove
        Cursor = Cursors.Hand   'Change Mouse Pointer 
    End Sub

    ' Place the button panel to the right of the image panel
    Sub Adjustments()

        Dim intTop As Integer = Panel1.Top
        Dim intLeft As Integer = Panel1.Left
        Dim intWidth As Integer = Panel1.Width

        pnlForButtons.Top = intTop
        ' The button panel shares the image panel's top and starts at its right edge.
        pnlForButtons.Left = intLeft + intWidth
    End Sub

    ' Screen resolution based change 
    Sub ScreenResolutionDisplay(ByVal strwidth As Integer)
        ' Widths from 1024 to 1279 get the narrow 555-wide layout, and every other width, 1280
        ' included, gets the 800-wide layout.
        If strwidth >= 1024 And strwidth <= 1279 Then

            Panel1.Size = New System.Drawing.Size(555, 580)
            Panel1.AutoScroll = True
            Panel1.AutoSize = False
            Panel1.Refresh()

            crobPictureBox.Size = New System.Drawing.Size(555, 580)
            crobPictureBox.Refresh()

            crobPictureBox1.Size = New System.Drawing.Size(526, 500)
            crobPictureBox1.Refresh()

            pnlForButtons.Location = New System.Drawing.Point(550, 79)

            pnlForButtons.Size = New System.Drawing.Size(100, 580)

            pnlForButtons.Refresh()


        Else
            ' Of each pair of Size assignments, only the second takes effect, so the panel and the
            ' picture box both end at 800 by 580.
            Panel1.Size = New System.Drawing.Size(825, 580)
            Panel1.Size = New System.Drawing.Size(800, 580)
            Panel1.AutoScroll = True
            Panel1.AutoSize = False
            Panel1.Refresh()

            crobPictureBox.Size = New System.Drawing.Size(825, 580)
            crobPictureBox.Size = New System.Drawing.Size(800, 580)

            crobPictureBox.Refresh()

            crobPictureBox1.Size = New System.Drawing.Size(526, 500)
            crobPictureBox1.Refresh()

            pnlForButtons.Location = New System.Drawing.Point(852, 79)
            pnlForButtons.Refresh()
        End If

    End Sub

    Private Sub txtBatch_KeyPress1(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles txtBatch.KeyPress
        ' Only backspace (8) and the digit characters 48 to 57 get through; marking any other key
        ' as handled stops it from being typed.
        If Not Asc(e.KeyChar) = 8 Then
            If Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
                e.Handled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Splits every frame of the image into its own JPG under PANFORMS and returns the path of page
    ''' 1, setting intSucessResult to 1 on success. For example, a 3-frame scan.tif yields
    ''' scan_1.Jpg, scan_2.Jpg and scan_3.Jpg and returns the path of scan_1.Jpg.
    ''' </summary>
    Public Function ConvertTIFF2Jpeg(ByVal strSourceFile As String, ByRef intSucessResult As Integer) As String
        Try

            Dim Input As Image = Image.FromFile(strSourceFile)
            Dim FileName As String = System.IO.Path.GetFileNameWithoutExtension(strSourceFile)
            ' Frames are counted along the first frame dimension the image reports, which for a
            ' multi-page TIFF are its pages.
            Dim objDimension As New Imaging.FrameDimension(Input.FrameDimensionsList(0))
            Dim frameCount As Integer = Input.GetFrameCount(objDimension)


            For index As Integer = 0 To frameCount - 1
                Using stream As New MemoryStream
                    Input.SelectActiveFrame(objDimension, index)
                    Input.Save(g_strScanCropPath(0) & "/PANFORMS/" & FileName & "_" & index + 1 & ".Jpg", Drawing.Imaging.ImageFormat.Jpeg)
                    ' Each page is passed the source's horizontal and vertical resolution after it
                    ' is saved.
                    StampJpegResolution(g_strScanCropPath(0) & "/PANFORMS/" & FileName & "_" & index + 1 & ".Jpg", Input.HorizontalResolution, Input.VerticalResolution)
                End Using
            Next

            ' Releases the source file, which a rejection later deletes.
            Input.Dispose()
            intSucessResult = 1
            Return g_strScanCropPath(0) & "/PANFORMS/" & FileName & "_1.Jpg"

        Catch ex As Exception
            ' To Handle tiff file 
            ' 1. Image file stream is not there
            ' 2. Invalid image meta data 
            '  Moving into the Rejected folder
            '  and initialize number of pages =1
            ' giving warning to clients 

            Dim strImagepath As String = strSourceFile
            ' Any failure during the split, including one after some pages are written, sends the
            ' source to REJECTED_FORMS with overwrite. If that copy itself fails, the exception is
            ' not caught and leaves the function.
            Dim fName As String = System.IO.Path.GetFileName(strImagepath)
            My.Computer.FileSystem.CopyFile(strImagepath, g_strScanCropPath(0) & "/REJECTED_FORMS/" & fName, True)

            Try
                FileIO.FileSystem.DeleteFile(strImagepath, _
                 FileIO.UIOption.OnlyErrorDialogs, _
                 FileIO.RecycleOption.DeletePermanently)
            Catch ex1 As Exception

            End Try

            MessageBox.Show("This File is Rejected" & " : " & strImagepath + vbNewLine + vbNewLine + "File cannot be Converted to a Valid Image File", "Alert...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            intSucessResult = 0
            intNextPDFBtnPressed = 1
            Dim strFiles() As String
            strFiles = Nothing

            ' The total is recounted from the files now in PANFORMS.
            strFiles = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*.*")
            ' The total counts every file in PANFORMS, so pages left by other forms are included
            ' too.
            glblTotalFiles.Text = strFiles.Length

            gLblFilesRejected.Text = gLblFilesRejected.Text + 1


            strFiles = Nothing


            ' The empty string together with intSucessResult 0 tells the caller that no page was
            ' produced.
            Return ""

        End Try


    End Function


    Private Sub txtBatch_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtBatch.TextChanged

    End Sub
End Class

' Handles loading a scanned form and cropping photo or signature regions from it. Browsing checks
' the batch and file name, creates the batch folders, and moves badly named files to
' REJECTED_FORMS. A PDF or TIFF is converted to JPEG pages, and the result goes to
' CheckFileProperties with the DPI taken from the scan settings. btnNextPdf steps through the JPEG
' pages in PANFORMS that match txtAckNo, using intNextPDFBtnPressed as a 1-based page counter. The
' mouse handlers share cropX, cropY, cropWidth, cropHeight and cropPen, so a crop needs down, then
' move, then up, with the result shown in the photo or signature preview chosen by
' g_intPhotoSignButton.
Imports DetectImageNew.clsScanner
Imports System.ServiceModel
Imports System.IO
Imports iTextSharp.text.pdf
Imports System.Drawing
Partial Public Class transpPrivewForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs check, folder setup, file choice, name validation, conversion and page lookup, in that
    ''' order. Any failed check exits before the later steps, so a rejected file never reaches
    ''' CheckFileProperties.
    ''' </summary>
    Private Sub btnBrowseFile_Click(sender As Object, e As EventArgs) Handles btnBrowseFile.Click


        Dim objClsPDf As New clsITextSharpConversion
        Dim arrImageDPI() As String
        Dim strDirectoryOnly, strFileExtension, strFilenameOnly, strConcatenatedImgPath As String
        Dim ArrArray() As String
        Dim strFullPath As String


        ' An empty batch number stops the handler before any folder is created or any counter is
        ' reset.
        If txtBatch.Text = "" Then
            MessageBox.Show("Enter a Batch Number", "Alert..", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' Exceptions from these image checks are swallowed, and browsing then carries on as if no
        ' image were loaded.
        Try
            ' A crop image still on screen blocks loading another file, so unsaved crop work is
            ' not replaced.
            If Not crobPictureBox.Image Is Nothing Then
                MessageBox.Show("Crop Existing Image on Screen and Save", "Alert..", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If Not crobPictureBox.Image Is Nothing And Not PreviewPhotoPictureBox.Image Is Nothing Then
                MessageBox.Show("Crop Existing Image on Screen and Save", "Alert..", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Catch ex As Exception

        End Try

        ' The statistics panel is hidden and its three counters are set to 0 for each new browse.
        pnlStatistics.Visible = False
        gLblFilesProcessed.Text = 0
        gLblFilesRejected.Text = 0
        glblTotalFiles.Text = 0


        Call GetBatchNumber()

        ' Folders are made per batch under the first scan path. For example, batch B01 gives
        ' <root>/B01/B01_PHOTO and <root>/B01/B01_SIG. Existing folders are kept.
        If My.Computer.FileSystem.DirectoryExists(g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_PHOTO") = False Then
            My.Computer.FileSystem.CreateDirectory(g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_PHOTO")
        End If

        If My.Computer.FileSystem.DirectoryExists(g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_SIG") = False Then
            My.Computer.FileSystem.CreateDirectory(g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_SIG")
        End If


        ' REJECTED_FORMS and ACCEPTED_FORMS sit directly under the root and are shared by all
        ' batches, unlike the per-batch PHOTO and SIG folders.
        If My.Computer.FileSystem.DirectoryExists(g_strScanCropPath(0) & "/REJECTED_FORMS") = False Then
            My.Computer.FileSystem.CreateDirectory(g_strScanCropPath(0) & "/REJECTED_FORMS")
        End If

        If My.Computer.FileSystem.DirectoryExists(g_strScanCropPath(0) & "/ACCEPTED_FORMS") = False Then
            My.Computer.FileSystem.CreateDirectory(g_strScanCropPath(0) & "/ACCEPTED_FORMS")
        End If


        ' g_strScanCropPath(1) must contain a colon, because arrImageDPI(1), the text after the
        ' first colon, is passed to every CheckFileProperties call. For example, "DPI:300" yields
        ' "300".
        arrImageDPI = Split(g_strScanCropPath(1), ":")

        openDlg.Filter = "JPEG Files (*.jpg)|*.jpg|Portable Network Graphics (*.png)| *.png|Tif Files (*.Tif)|*.Tif|Pdf Files (*.pdf)|*.pdf"
        ' The dialog opens in ACCEPTED_FORMS. Cancelling it leaves the folders created and the
        ' counters already reset.
        openDlg.InitialDirectory = g_strScanCropPath(0) & "/ACCEPTED_FORMS"
        Dim _fname As String
        Dim strFilename As String
        If (openDlg.ShowDialog() = DialogResult.Cancel) Then Exit Sub

        _fname = System.IO.Path.GetFileName(openDlg.FileName)
        strDirectoryOnly = System.IO.Path.GetDirectoryName(openDlg.FileName)
        strFileExtension = System.IO.Path.GetExtension(openDlg.FileName)
        strFullPath = openDlg.FileName
        strFilenameOnly = System.IO.Path.GetFileNameWithoutExtension(openDlg.FileName)
        ' Splits the base name on underscores. These pieces are used only in the JPEG/PNG branch
        ' below.
        ArrArray = Split(strFilenameOnly, "_")

        g_MarkImageforRejection = openDlg.FileName
        ' The form of an earlier Bulk Crop pass is not the one that Save moves or a wrong Ack No deletes.
        strSourceFileNM = Nothing
        ' Both pictures are cleared before validation, so a rejected file leaves the crop and
        ' preview areas empty.
        crobPictureBox.Image = Nothing
        PreviewPhotoPictureBox.Image = Nothing
        Try


            ' Accepted names are 20 characters starting with "FORM" (any case) with characters 6
            ' to 20 numeric, such as "Form_123456789012345", or exactly 15 numeric characters,
            ' such as "123456789012345". The fifth character is not checked, and every other
            ' length is rejected.
            If Len(strFilenameOnly) = 20 Then
                If UCase(Mid(strFilenameOnly, 1, 4)) = "FORM" Then

                    If IsNumeric(Mid(strFilenameOnly, 6, 15)) = False Then
                        ' Rejection sets intSucess to 0 and copies the file into REJECTED_FORMS,
                        ' overwriting a file of the same name. It then deletes the source
                        ' permanently. Because the copy comes first, a failed copy jumps to the
                        ' Catch and the source stays where it was.
                        intSucess = 0
                        MessageBox.Show("This file is Invalid and Rejected " & strFullPath, "Invalid File", MessageBoxButtons.OK)
                        My.Computer.FileSystem.CopyFile(strFullPath, g_strScanCropPath(0) & "/REJECTED_FORMS/" & _fname, True)
                        FileIO.FileSystem.DeleteFile(strFullPath, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                        Exit Sub
                    End If
                Else
                    intSucess = 0
                    MessageBox.Show("This file is Invalid and Rejected " & strFullPath, "Invalid File", MessageBoxButtons.OK)
                    My.Computer.FileSystem.CopyFile(strFullPath, g_strScanCropPath(0) & "/REJECTED_FORMS/" & _fname, True)
                    FileIO.FileSystem.DeleteFile(strFullPath, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                    Exit Sub
                End If
            ElseIf Len(strFilenameOnly) = 15 Then
                If IsNumeric(Mid(strFilenameOnly, 1, 15)) = False Then
                    intSucess = 0
                    MessageBox.Show("This file is Invalid and Rejected " & strFullPath, "Invalid File", MessageBoxButtons.OK)
                    My.Computer.FileSystem.CopyFile(strFullPath, g_strScanCropPath(0) & "/REJECTED_FORMS/" & _fname, True)
                    FileIO.FileSystem.DeleteFile(strFullPath, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                    Exit Sub
                End If
            Else
                intSucess = 0
                MessageBox.Show("This file is Invalid and Rejected : " & strFullPath, "Invalid File", MessageBoxButtons.OK)
                My.Computer.FileSystem.CopyFile(strFullPath, g_strScanCropPath(0) & "/REJECTED_FORMS/" & _fname, True)
                FileIO.FileSystem.DeleteFile(strFullPath, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                Exit Sub
            End If
        Catch ex As Exception
            ' Any exception while validating or moving the file ends the handler with no message.
            Exit Sub
        End Try

        ' The extension test ignores case. PDF, TIFF and TIF files are converted to images, and
        ' every other extension is used as the image itself.
        If UCase(strFileExtension) = ".PDF" Or UCase(strFileExtension) = ".TIFF" Or UCase(strFileExtension) = ".TIF" Then
            crobPictureBox.Visible = True
            If UCase(strFileExtension) = ".PDF" Then
                ' The converter's return value is treated as the path of a converted image, and
                ' its base name decides how pages are looked up below.
                strConcatenatedImgPath = objClsPDf.ConvertPDFtoImageArrays(strFullPath, intSucess)

            ElseIf UCase(strFileExtension) = ".TIFF" Or UCase(strFileExtension) = ".TIF" Then
                strConcatenatedImgPath = ConvertTIFF2Jpeg(strFullPath, intSucess)
            End If

            Dim strFileName_Converted As String
            Dim strFileExtension_Converted As String
            Dim strFullPath_Converted As String
            strFileName_Converted = System.IO.Path.GetFileName(strConcatenatedImgPath)
            strFileExtension_Converted = System.IO.Path.GetExtension(strConcatenatedImgPath)
            strFullPath_Converted = strConcatenatedImgPath

            strFilename = System.IO.Path.GetFileNameWithoutExtension(strConcatenatedImgPath)
            Dim arrFilename() As String
            ' The converted base name is split on underscores. The number of pieces (1, 2 or 3)
            ' picks the search pattern and the key passed to CheckFileProperties.
            arrFilename = Split(strFilename, "_")
            ' One piece means any JPEG in PANFORMS containing the name counts as a page. The
            ' navigation buttons are left as they were.
            If arrFilename.Length = 1 Then
                Dim str As String()
                str = Nothing
                str = System.IO.Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*" & arrFilename(0) & "*.Jpg")
                Call CheckFileProperties(strFullPath, strFileExtension, strFullPath_Converted, arrImageDPI(1), strFilename, arrFilename(0), intSucess)
                ' lblPdfPageCounts holds the number of matching pages, and lblPdfPageCount the
                ' current page, which starts at 1.
                lblPdfPageCounts.Text = str.Length
                lblPdfPageCount.Text = 1
                lblPdfPageCounts.Visible = True
                lblPdfPageCount.Visible = True
            ElseIf arrFilename.Length = 2 Then
                If UCase(Mid(strFilename, 1, 4)) = UCase("FORM") Then
                    Dim str As String()
                    str = Nothing
                    str = System.IO.Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "Form_" & arrFilename(1) & "*.Jpg")
                    ' Navigation buttons and page labels appear only when more than one page
                    ' matched. A single page hides them, although the count is still written.
                    If str.Length > 1 Then
                        btnNextPdf.Visible = True
                        btnPreviousPdf.Visible = True
                        lblPdfPageCounts.Text = str.Length
                        lblPdfPageCount.Text = 1
                        lblPdfPageCounts.Visible = True
                        lblPdfPageCount.Visible = True
                        lblPage.Visible = True
                        lblOf.Visible = True
                    Else
                        btnNextPdf.Visible = False
                        btnPreviousPdf.Visible = False

                        lblPdfPageCounts.Text = str.Length
                        lblPdfPageCount.Text = 1
                        lblPdfPageCounts.Visible = False
                        lblPdfPageCount.Visible = False
                        lblPage.Visible = False
                        lblOf.Visible = False
                    End If

                    Call CheckFileProperties(strFullPath, strFileExtension, strFullPath_Converted, arrImageDPI(1), strFilename, arrFilename(1), intSucess)
                Else
                    Dim str As String()
                    str = Nothing
                    str = System.IO.Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", arrFilename(0) & "*.Jpg")
                    If str.Length > 1 Then
                        btnNextPdf.Visible = True
                        btnPreviousPdf.Visible = True
                        lblPdfPageCounts.Text = str.Length
                        lblPdfPageCount.Text = 1
                        lblPdfPageCounts.Visible = True
                        lblPdfPageCount.Visible = True
                        lblPage.Visible = True
                        lblOf.Visible = True
                    Else
                        btnNextPdf.Visible = False
                        btnPreviousPdf.Visible = False

                        lblPdfPageCounts.Text = str.Length
                        lblPdfPageCount.Text = 1
                        lblPdfPageCounts.Visible = False
                        lblPdfPageCount.Visible = False
                        lblPage.Visible = False
                        lblOf.Visible = False
                    End If
                    Call CheckFileProperties(strFullPath, strFileExtension, strFullPath_Converted, arrImageDPI(1), strFilename, arrFilename(0), intSucess)
                End If
            ElseIf arrFilename.Length = 3 Then
                If UCase(Mid(strFilenameOnly, 1, 4)) = UCase("FORM") Then
                    Dim str As String()
                    str = Nothing
                    str = System.IO.Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "Form_" & arrFilename(1) & "*.Jpg")
                    If str.Length > 1 Then
                        btnNextPdf.Visible = True
                        btnPreviousPdf.Visible = True
                        lblPdfPageCounts.Text = str.Length
                        lblPdfPageCount.Text = 1
                        lblPdfPageCounts.Visible = True
                        lblPdfPageCount.Visible = True
                        lblPage.Visible = True
                        lblOf.Visible = True
                    Else
                        btnNextPdf.Visible = False
                        btnPreviousPdf.Visible = False

                        lblPdfPageCounts.Text = str.Length
                        lblPdfPageCount.Text = 1
                        lblPdfPageCounts.Visible = False
                        lblPdfPageCount.Visible = False
                        lblPage.Visible = False
                        lblOf.Visible = False
                    End If
                    Call CheckFileProperties(strFullPath, strFileExtension, strFullPath_Converted, arrImageDPI(1), strFilename, arrFilename(1), intSucess)
                Else
                    Dim str As String()
                    str = Nothing
                    str = System.IO.Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", arrFilename(0) & "*.Jpg")
                    If str.Length > 1 Then
                        btnNextPdf.Visible = True
                        btnPreviousPdf.Visible = True
                        lblPdfPageCounts.Text = str.Length
                        lblPdfPageCount.Text = 1
                        lblPdfPageCounts.Visible = True
                        lblPdfPageCount.Visible = True
                        lblPage.Visible = True
                        lblOf.Visible = True
                    Else
                        btnNextPdf.Visible = False
                        btnPreviousPdf.Visible = False

                        lblPdfPageCounts.Text = str.Length
                        lblPdfPageCount.Text = 1
                        lblPdfPageCounts.Visible = False
                        lblPdfPageCount.Visible = False
                        lblPage.Visible = False
                        lblOf.Visible = False
                    End If
                    Call CheckFileProperties(strFullPath, strFileExtension, strFullPath_Converted, arrImageDPI(1), strFilename, arrFilename(0), intSucess)
                End If

            End If
            '****************************************************************
            'Find Number of Files within that Pdf for Navigatio Purposes
            '****************************************************************

        Else
            ' For JPEG and PNG the selected file is passed as both source and converted path, with
            ' ".jpg" as the extension. A 15-digit name passes the whole name as the key, and
            ' "Form_<number>" passes the number. A name of any other shape calls nothing.
            If ArrArray.Length = 1 Then
                Call CheckFileProperties(strFullPath, ".jpg", strFullPath, arrImageDPI(1), strFilenameOnly, ArrArray(0), intSucess)
            ElseIf ArrArray.Length = 2 Then
                If UCase(Mid(strFilenameOnly, 1, 4)) = UCase("FORM") Then
                    Call CheckFileProperties(strFullPath, ".jpg", strFullPath, arrImageDPI(1), strFilenameOnly, ArrArray(1), intSucess)

                End If
            End If

        End If


    End Sub
    ''' <summary>
    ''' Shows the next page of the current acknowledgement number. intNextPDFBtnPressed keeps its
    ''' value between clicks and is increased before the range check, so page 1 on screen makes the
    ''' first click load page 2.
    ''' </summary>
    Private Sub btnNextPdf_Click(sender As Object, e As EventArgs) Handles btnNextPdf.Click
        Try

            Dim imgStrArr() As String
            imgStrArr = Nothing
            ' Pages are found by txtAckNo. With no match, imgStrArr(0) throws and the Catch below
            ' ends the click silently.
            imgStrArr = System.IO.Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*" & txtAckNo.Text & "*.Jpg")
            Dim intPdfLength As Integer
            intPdfLength = imgStrArr.Length
            lblPdfPageCounts.Text = intPdfLength
            Dim ArrayImageFormat() As String
            ' The split runs over the file name, and the folder is put back in front of the first
            ' piece. The page path is rebuilt from the first match with the last piece replaced by
            ' the page number. For .../PANFORMS/Form_123456789012345_1.Jpg this gives three
            ' pieces, and page 2 becomes .../PANFORMS/Form_123456789012345_2.Jpg.
            ArrayImageFormat = Split(Path.GetFileName(imgStrArr(0)), "_")
            ArrayImageFormat(0) = Path.GetDirectoryName(imgStrArr(0)) & "/" & ArrayImageFormat(0)

            intNextPDFBtnPressed = intNextPDFBtnPressed + 1

            If intNextPDFBtnPressed <= intPdfLength Then
                ' Three pieces rebuild prefix_middle_n. Otherwise the path is prefix_n, so
                ' "123456789012345_1" leads to "123456789012345_2".
                If ArrayImageFormat.Length = 3 Then

                    Dim fs1 As New FileStream(ArrayImageFormat(0) & "_" & ArrayImageFormat(1) & "_" & intNextPDFBtnPressed & ".Jpg", FileMode.Open, FileAccess.Read)
                    ' The decoded image is copied into a new Bitmap so the stream can be closed
                    ' while the picture box keeps a usable image.
                    crobPictureBox.Image = New Bitmap(Image.FromStream(fs1))
                    fs1.Close()
                    crobPictureBox.Refresh()
                Else
                    Dim fs1 As New FileStream(ArrayImageFormat(0) & "_" & intNextPDFBtnPressed & ".Jpg", FileMode.Open, FileAccess.Read)
                    crobPictureBox.Image = New Bitmap(Image.FromStream(fs1))
                    fs1.Close()
                    crobPictureBox.Refresh()
                End If
            Else
                ' Past the end, the last page is shown again. With 3 pages and the counter at 3, a
                ' click makes it 4, which is more than 3, so page 3 is reloaded and the message
                ' appears.
                If ArrayImageFormat.Length = 3 Then
                    Dim fs1 As New FileStream(ArrayImageFormat(0) & "_" & ArrayImageFormat(1) & "_" & intPdfLength & ".Jpg", FileMode.Open, FileAccess.Read)
                    crobPictureBox.Image = New Bitmap(Image.FromStream(fs1))

                    crobPictureBox.Refresh()
                    fs1.Close()
                Else
                    Dim fs1 As New FileStream(ArrayImageFormat(0) & "_" & intPdfLength & ".Jpg", FileMode.Open, FileAccess.Read)
                    crobPictureBox.Image = New Bitmap(Image.FromStream(fs1))

                    crobPictureBox.Refresh()
                    fs1.Close()

                End If



                MessageBox.Show("This is the Last Page")
                ' Clamping keeps the counter at the last page, so each further click reloads that
                ' page and repeats the message.
                intNextPDFBtnPressed = intPdfLength
            End If

            lblPdfPageCount.Text = intNextPDFBtnPressed


        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Pressing the left button starts a crop: it stores the start corner in the control's
    ''' coordinates and prepares the outline pen.
    ''' </summary>
    Private Sub crobPictureBox1_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles crobPictureBox1.MouseDown

        Try
            If e.Button = MouseButtons.Left Then


                cropX = e.X
                cropY = e.Y
                ' A new pen is made on each press from the public colour and size, so changes to
                ' cropPenColor or cropPenSize apply from the next drag. The previous one is released.
                If cropPen IsNot Nothing Then cropPen.Dispose()
                cropPen = New Pen(cropPenColor, cropPenSize)
                cropPen.DashStyle = Drawing2D.DashStyle.Solid
                ' The cross cursor lasts for the drag and is reset to the default on mouse up.
                Me.Cursor = Cursors.Cross
            End If

            ' Refreshing repaints the control, which wipes any outline left from an earlier drag.
            crobPictureBox1.Refresh()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' While the left button is held, it redraws the selection outline on crobPictureBox from the
    ''' press point to the pointer.
    ''' </summary>
    Private Sub crobPictureBox1_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles crobPictureBox1.MouseMove
        Try

            ' With no image loaded, no outline is drawn and the crop size is not updated.
            If crobPictureBox.Image Is Nothing Then Exit Sub

            If e.Button = MouseButtons.Left Then
                ' Drawing made through CreateGraphics does not persist, so the refresh wipes the
                ' previous outline before the new one is drawn.
                crobPictureBox.Refresh()
                ' Size follows the drag, so dragging left of or above the start point gives a
                ' negative width or height.
                cropWidth = e.X - cropX
                cropHeight = e.Y - cropY
                If g_intPhotoSignButton = 1 Then
                    ' In crop mode 1 the size is fixed at 208 by 208 for a photo or 816 by 132 for
                    ' a signature, anchored at the press point, whatever the pointer position.
                    If g_CropModeSelected = 1 Then
                        cropWidth = 208
                        cropHeight = 208
                    End If
                    Using gBox As Graphics = crobPictureBox.CreateGraphics()
                        gBox.DrawRectangle(cropPen, cropX, cropY, cropWidth, cropHeight)
                    End Using
                ElseIf g_intPhotoSignButton = 2 Then
                    If g_CropModeSelected = 1 Then
                        cropWidth = 816
                        cropHeight = 132
                    End If
                    Using gBox As Graphics = crobPictureBox.CreateGraphics()
                        gBox.DrawRectangle(cropPen, cropX, cropY, cropWidth, cropHeight)
                    End Using

                End If

            End If

            GC.Collect()
        Catch ex As Exception
            ' Error 5 exits at once. Other errors also end up at the end of the handler, and none
            ' is rethrown.
            If Err.Number = 5 Then Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Releasing the button copies the selected region into cropBitmap and shows it in the photo or
    ''' signature preview.
    ''' </summary>
    Private Sub crobPictureBox1_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles crobPictureBox1.MouseUp
        Try


            Dim bmImage As Bitmap
            Dim g As Graphics
            Dim rect As Rectangle
            Me.Cursor = Cursors.Default
            Try


                ' A drag with no positive width ends here. A zero or negative height makes the
                ' Bitmap constructor throw, and the inner Catch then ends the handler with no
                ' preview change.
                If cropWidth < 1 Then Exit Sub
                rect = New Rectangle(cropX, cropY, cropWidth, cropHeight)
                ' The source image is first scaled to the control's size so the rectangle, in
                ' control coordinates, lines up with its pixels. For example, a 2480 by 3508 image
                ' shown in a 620 by 877 box is scaled to a quarter, so a 208 by 208 crop covers
                ' 832 by 832 original pixels.
                bmImage = New Bitmap(crobPictureBox1.Image, crobPictureBox1.Width, crobPictureBox1.Height)

                cropBitmap = New Bitmap(cropWidth, cropHeight)
                g = Graphics.FromImage(cropBitmap)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality
                g.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
                ' This DrawImage overload copies the rect region of the scaled image to the origin
                ' of cropBitmap at the same size, so the crop keeps the rectangle's dimensions.
                g.DrawImage(bmImage, 0, 0, rect, GraphicsUnit.Pixel)
                g.Dispose()
                bmImage.Dispose()

                ' A photo crop stays in cropBitmap after being shown. A signature crop is shown
                ' and the field is then cleared, leaving the preview as its only holder.
                If g_intPhotoSignButton = 1 Then
                    PreviewPhotoPictureBox.Image = cropBitmap
                ElseIf g_intPhotoSignButton = 2 Then

                    ' The signature preview is capped at 333 by 137. A fixed 816 by 132 crop goes
                    ' into a 333 by 137 box, while a 300 by 100 crop gets a box of exactly that
                    ' size.
                    If cropBitmap.Width > 333 Or cropBitmap.Height > 137 Then
                        PreviewSignPictureBox.Image = cropBitmap
                        PreviewSignPictureBox.Width = 333
                        PreviewSignPictureBox.Height = 137
                        PreviewSignPictureBox.Refresh()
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

    ''' <summary>
    ''' These cursor handlers show a hand while the pointer is over the navigation, browse, save and
    ''' cancel buttons, and restore the default cursor when it leaves.
    ''' </summary>
    Private Sub btnNextPdf_MouseLeave(sender As System.Object, e As System.EventArgs) Handles btnNextPdf.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnNextPdf_MouseMove(sender As Object, e As MouseEventArgs) Handles btnNextPdf.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub btnBrowseFile_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles btnBrowseFile.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub btnBrowseFile_MouseLeave(sender As System.Object, e As System.EventArgs) Handles btnBrowseFile.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cropSaveBtn_MouseLeave(sender As System.Object, e As System.EventArgs) Handles cropSaveBtn.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cropSaveBtn_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles cropSaveBtn.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub cropCancelBtn1_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles cropCancelBtn1.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub cropCancelBtn1_MouseLeave(sender As System.Object, e As System.EventArgs) Handles cropCancelBtn1.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

End Class

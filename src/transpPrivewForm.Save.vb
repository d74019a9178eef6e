' Saves the photo and signature cropped from a scanned form, then moves a bulk-cropping run on
' through the images in the PANFORMS folder. btnBulkCrop_Click pads the batch number, creates the
' batch, accepted and rejected folders, and passes files to BulkCropping until intSucess becomes
' 1. cropSaveBtn_Click writes both crops as JPEGs under the batch folders and runs HashAlgo and
' ModifyHexString on each. It then moves the source to ACCEPTED_FORMS, deletes that form's page
' images and calls btnBulkCrop_Click again, so each save starts the search for the next form. Form
' fields such as intSucess, intBulkCroppingCount and the picture boxes carry state between the two
' handlers.
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Drawing
Imports Microsoft.Win32
Imports iTextSharp
Imports iTextSharp.text.pdf
Imports iTextSharp.text


Partial Public Class transpPrivewForm
    Inherits System.Windows.Forms.Form

    Private Sub cropSaveBtn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cropSaveBtn.Click

        ' Example: batch "000012" and acknowledgement "345" give
        ' <root>/000012/000012_PHOTO/345_Photo.Jpg, in the folders btnBulkCrop_Click creates.
        strSaveCroppedPhotoFileName = g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_PHOTO/" & txtAckNo.Text & "_Photo.Jpg"
        strSaveCroppedSignFileName = g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_SIG/" & txtAckNo.Text & "_Sig.Jpg"

        Dim SizeInKbs As String
        Dim SizeInKbsSig As String

        'check if image is blank or no cropped
        Dim objUpload As New clsFileUpload

        ' Both crops must exist before anything is written; a missing one stops the save before
        ' any file or folder changes.
        If PreviewPhotoPictureBox.Image Is Nothing Or PreviewSignPictureBox.Image Is Nothing Then
            MessageBox.Show("Image is not Cropped.", "Crop Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If

        ' The second ":"-separated field of g_strScanCropPath(2) is the size limit in KB. The
        ' setting must contain a colon, or arrImage(1) throws here, outside the Try.
        Dim arrImage() As String = Split(g_strScanCropPath(2), ":")

        Dim ms As New IO.MemoryStream

        Dim btImage As Bitmap = Nothing

        btImage = CType(PreviewPhotoPictureBox.Image, Bitmap)
        btImage.Save(ms, ImageFormat.Jpeg)
        ' The size is measured from a trial JPEG encoding in memory. For example, 61440 bytes
        ' gives 60. With a limit of 50, 60 > 50, so the photo goes to VaryQualityLevel at quality
        ' 30 instead of 50.
        SizeInKbs = (ms.Length / 1024.0)

        ' CInt rounds the string form of the KB value, so a size of 50.4 counts as 50 and does not
        ' exceed a limit of 50.
        If CInt(SizeInKbs) > CInt(arrImage(1)) Then
            ms.Dispose()
            ms.Close()

            ' g_intPhotoSignButton is reset only when a crop is over the limit.
            g_intPhotoSignButton = 0

            VaryQualityLevel(PreviewPhotoPictureBox, strSaveCroppedPhotoFileName, 30)
        Else

            VaryQualityLevel(PreviewPhotoPictureBox, strSaveCroppedPhotoFileName, 50)

        End If

        Dim msSig As New IO.MemoryStream

        Dim btImageSig As Bitmap
        btImageSig = PreviewSignPictureBox.Image
        btImageSig.Save(msSig, ImageFormat.Jpeg)
        SizeInKbsSig = (msSig.Length / 1024.0)

        ' The signature is checked against the same limit as the photo, arrImage(1).
        If CInt(SizeInKbsSig) > CInt(arrImage(1)) Then
            msSig.Dispose()
            msSig.Close()

            g_intPhotoSignButton = 0
            VaryQualityLevel(PreviewSignPictureBox, strSaveCroppedSignFileName, 30)

        Else

            VaryQualityLevel(PreviewSignPictureBox, strSaveCroppedSignFileName, 50)

        End If

        Try


            Dim img As System.Drawing.Image = PreviewPhotoPictureBox.Image
            Dim imgSign As System.Drawing.Image = PreviewSignPictureBox.Image

            ' The photo is always saved at 204 by 204, whatever size it was cropped to.
            SavePhoto(img, strSaveCroppedPhotoFileName, 204, 204)


            ' If either dimension is too big, the signature goes to SavePhoto at exactly 333 by
            ' 137. A 400 by 100 crop therefore also gets 333 by 137, while a 300 by 120 crop keeps
            ' its own size.
            If imgSign.Width > 333 Or imgSign.Height > 137 Then
                SavePhoto(imgSign, strSaveCroppedSignFileName, 333, 137)
            Else
                SavePhoto(imgSign, strSaveCroppedSignFileName, imgSign.Width, imgSign.Height)
            End If
            ' These are the picture boxes' own images; the boxes still point at them until they
            ' are set to Nothing below.
            img.Dispose()
            imgSign.Dispose()

            HashAlgo((strSaveCroppedPhotoFileName))
            PreviewPhotoPictureBox.Image = Nothing
            Try

                ' Dir returns an empty string when no file matches, so Kill runs only if
                ' Formatfilenm exists, between HashAlgo and ModifyHexString; a failed delete is
                ' ignored.
                If Not Len(Dir(Formatfilenm, FileAttribute.Normal)) = 0 Then
                    Kill(Formatfilenm)
                End If
            Catch ex As Exception

            End Try


            ModifyHexString((strSaveCroppedPhotoFileName))


            ' The signature goes through the same HashAlgo, delete and ModifyHexString sequence as
            ' the photo.
            HashAlgo((strSaveCroppedSignFileName))
            PreviewSignPictureBox.Image = Nothing
            Try

                If Not Len(Dir(Formatfilenm, FileAttribute.Normal)) = 0 Then
                    Kill(Formatfilenm)
                End If
            Catch ex As Exception

            End Try


            ModifyHexString((strSaveCroppedSignFileName))

            cropBitmap = Nothing
            If Not crobPictureBox.Image Is Nothing Then
                crobPictureBox.Image.Dispose()
                crobPictureBox.Image = Nothing
            End If


            If Not crobPictureBox1.Image Is Nothing Then
                crobPictureBox1.Image.Dispose()
                crobPictureBox1.Image = Nothing
            End If

            MessageBox.Show("Cropped Image(s) Saved", "Save Cropped Image", MessageBoxButtons.OK, MessageBoxIcon.Information)
            crobPictureBox.Enabled = False
            crobPictureBox1.Enabled = False
            btnNextPdf.Visible = False
            btnPreviousPdf.Visible = False
            lblPdfPageCounts.Visible = False
            lblPdfPageCount.Visible = False
            lblPage.Visible = False
            lblOf.Visible = False

            Try
                Dim dirname As String = System.IO.Path.GetDirectoryName(strSourceFileNM)

                Dim filename As String = System.IO.Path.GetFileName(strSourceFileNM)
                Dim fileExntn As String = System.IO.Path.GetExtension(strSourceFileNM)

                ' The source form is moved by a copy that overwrites any file of the same name,
                ' followed by a permanent delete. Any failure here is ignored, and the save still
                ' counts.
                My.Computer.FileSystem.CopyFile(strSourceFileNM, g_strScanCropPath(0) & "/ACCEPTED_FORMS/" & filename, True)

                FileIO.FileSystem.DeleteFile(strSourceFileNM, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)

            Catch ex As Exception

            End Try

            Try
                Dim matchedFiles As String() = Nothing
                ' The pattern matches the acknowledgement number anywhere in the name, so only
                ' names that have it as a whole "_" piece are deleted: "345" does not delete
                ' "12345_1.Jpg". The loop variable is the Short field i.
                matchedFiles = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*" & txtAckNo.Text & "*.Jpg")
                For i = 0 To matchedFiles.Length - 1
                    If IsPageOfForm(matchedFiles(i), txtAckNo.Text) Then
                        FileIO.FileSystem.DeleteFile(matchedFiles(i), FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                    End If
                Next


            Catch ex As Exception

            End Try

            ' The preview box is restored to the signature's 333 by 137 size before the next form
            ' loads.
            PreviewSignPictureBox.Size = New System.Drawing.Size(333, 137)
            intNextPDFBtnPressed = 1
            intSucess = 0
            ' The count rises before the label update. If the label text is not numeric, CDbl
            ' throws, the Catch below runs, and this form still counts.
            intBulkCroppingCount += 1
            gLblFilesProcessed.Text = CDbl(gLblFilesProcessed.Text) + 1
            ' Calling the bulk handler directly loads the next form. The current form's source and
            ' page images were deleted above, so the next scan does not pick them up again.
            btnBulkCrop_Click(sender, New System.EventArgs)
        Catch ex As Exception
            cropBitmap = Nothing
            crobPictureBox.Image = Nothing
            crobPictureBox1.Image = Nothing
            intNextPDFBtnPressed = 1
            intSucess = 0
            btnBulkCrop_Click(sender, New System.EventArgs)
        End Try

    End Sub

    Private Sub txtAckNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAckNo.KeyPress

        ' Only backspace (8) and the digits 0 to 9 (48 to 57) get through; every other key is
        ' swallowed.
        If Asc(e.KeyChar) = 8 Then
            'do nothing
        ElseIf Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
            e.Handled = True
        End If

    End Sub

    Private Sub ShowResults(ByVal dtStart As DateTime, ByVal iScans As Integer, ByRef barcodes As System.Collections.ArrayList)

        ' Elapsed time is shown with at least one integer digit and two decimals, such as 3.47
        ' seconds.
        Dim msg As String = "Completed " & iScans.ToString & " scans in " & DateTime.Now.Subtract(dtStart).TotalSeconds.ToString("#0.00") & " seconds." & vbCrLf

        If barcodes.Count > 0 Then
            msg = msg & "Found barcodes:" & vbCrLf
            For Each barcode As Object In barcodes
                msg += barcode & vbCrLf
            Next
        Else
            msg = msg & "Failed to find a barcode."
        End If

        MsgBox(msg)
        Refresh()

    End Sub


    Private Sub btnBulkCrop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBulkCrop.Click

        Try
            ' A form still showing in the crop box must be saved first; the bulk run will not load
            ' another over it.
            If crobPictureBox.Image Is Nothing Then

            Else
                MessageBox.Show("Crop Existing Image on Screen and Save", "Alert..", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If Not crobPictureBox.Image Is Nothing And Not PreviewPhotoPictureBox.Image Is Nothing Then
                MessageBox.Show("Crop Existing Image on Screen and Save", "Alert..", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
        Catch ex As Exception

        End Try

        ' intSucess is reset here so the loop below starts searching again.
        intSucess = 0

        If txtBatch.Text = "" Then
            MessageBox.Show("Please enter a Batch Number", "Create Batch", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txtBatch.Focus()
            Exit Sub
        Else
            ' The acknowledgement number is cleared before the next form is loaded.
            txtAckNo.Text = ""
            ' The batch is padded before the folder paths are built, so "12" and "000012" share
            ' one folder.
            GetBatchNumber()

            Dim exists As Boolean = My.Computer.FileSystem.DirectoryExists(g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_PHOTO")

            If Not exists Then
                My.Computer.FileSystem.CreateDirectory(g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_PHOTO")
            End If

            exists = My.Computer.FileSystem.DirectoryExists(g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_SIG")


            If Not exists Then
                My.Computer.FileSystem.CreateDirectory(g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_SIG")
            End If

            exists = My.Computer.FileSystem.DirectoryExists(g_strScanCropPath(0) & "/REJECTED_FORMS")

            If Not exists Then
                My.Computer.FileSystem.CreateDirectory(g_strScanCropPath(0) & "/REJECTED_FORMS")
            End If

            exists = My.Computer.FileSystem.DirectoryExists(g_strScanCropPath(0) & "/ACCEPTED_FORMS")

            If Not exists Then
                My.Computer.FileSystem.CreateDirectory(g_strScanCropPath(0) & "/ACCEPTED_FORMS")
            End If

            Dim arrImage() As String = Split(g_strScanCropPath(1), ":")
            files = Nothing
            files = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*.*")
            ' Every file in PANFORMS is listed, not only JPEGs, and the label shows that total.
            glblTotalFiles.Text = files.Length

            For j As Integer = 0 To files.Length - 1
                ' The scan stops at the first file after which intSucess equals 1.
                If intSucess <> 1 Then
                    BulkCropping(files(j), files(j), intSucess)
                Else
                    Exit For
                End If
            Next


            ' If intSucess stays 0 through all files, the run is over. The total built up by
            ' earlier saves is reported and then reset.
            If intSucess = 0 Then
                MessageBox.Show("Total Bulk Cropping Done : " & intBulkCroppingCount, "Alert.. Bulk Cropping Count", MessageBoxButtons.OK, MessageBoxIcon.Information)
                intBulkCroppingCount = 0
            End If
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' The Handles clause is absent, so this handler runs only if it is attached with AddHandler.
    ''' </summary>
    Private Sub txtBatch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        If Asc(e.KeyChar) = 8 Then
            'do nothing
        ElseIf Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57 Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Pads the batch number to six digits, for example "12" becomes "000012". Text of six or more
    ''' characters is left as is, and empty text becomes "000001".
    ''' </summary>
    Private Sub GetBatchNumber()

        If Len(txtBatch.Text) = 0 Then
            txtBatch.Text = "000001" & txtBatch.Text
        ElseIf Len(txtBatch.Text) = 1 Then
            txtBatch.Text = "00000" & txtBatch.Text
        ElseIf Len(txtBatch.Text) = 2 Then
            txtBatch.Text = "0000" & txtBatch.Text
        ElseIf Len(txtBatch.Text) = 3 Then
            txtBatch.Text = "000" & txtBatch.Text
        ElseIf Len(txtBatch.Text) = 4 Then
            txtBatch.Text = "00" & txtBatch.Text
        ElseIf Len(txtBatch.Text) = 5 Then
            txtBatch.Text = "0" & txtBatch.Text
        End If

    End Sub

    Private Function CheckImageDPI(ByVal strFileName As String, ByVal intDPI As Integer, ByVal strExtnSourceFile As String) As Boolean

        Dim fs As New System.IO.FileStream(strFileName, System.IO.FileMode.Open, System.IO.FileAccess.Read)
        Dim img As System.Drawing.Image = System.Drawing.Image.FromStream(fs)
        fs.Close()

        ' Only the horizontal resolution is compared. The Single value is rounded to Integer, so
        ' 199.6 counts as 200.
        Dim horiFileImageDPI As Integer = img.HorizontalResolution
        Dim VerFileImageDPI As Integer = img.VerticalResolution
        ' Adds a tolerance of 2 above the requested DPI. With intDPI 200, a JPG passes from 96 to
        ' 202, and any other type passes from 198 to 202.
        intDPI += 2
        ' The comparison ignores case, and the extension must include the dot, as
        ' Path.GetExtension returns it.
        If UCase(strExtnSourceFile) = UCase(".JPG") Then
            If horiFileImageDPI >= 96 And horiFileImageDPI <= intDPI Then
                img.Dispose()
                Return True
            Else
                img.Dispose()
                Return False
            End If
        Else
            If horiFileImageDPI >= 198 And horiFileImageDPI <= intDPI Then
                img.Dispose()
                Return True
            Else
                img.Dispose()
                Return False
            End If
        End If

    End Function

End Class

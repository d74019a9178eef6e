' Takes one scanned form file from validation to cropping, and later stamps the cropped photo or
' signature it produces. BulkCropping checks the file name and moves failures to REJECTED_FORMS
' under g_strScanCropPath(0). It turns a PDF or TIFF into a JPG, sets the page-navigation controls
' from the JPGs in PANFORMS, and passes the image to CheckFileProperties. btnOK_Click compares the
' scanned barcode with txtAckNo; on a mismatch it deletes strAcceptedFile and the source recorded
' in strSourceFileNM, then calls btnBulkCrop_Click. HashAlgo reads an image with
' ConvertImageFiletoBytes and writes it again through ConvertBytesToImageFile with a trailer
' holding a weighted byte sum, the version and the acknowledgement number.
Imports System.IO
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Partial Public Class transpPrivewForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks the file name, moves bad scans to REJECTED_FORMS and sends good ones to cropping.
    ''' intSucessFlag is set to 0 on every rejection. Otherwise the converters and
    ''' CheckFileProperties set it. An exception while handling the file is shown and sets it to 0.
    ''' </summary>
    Public Sub BulkCropping(ByVal strSourceFile As String, ByVal strFileName As String, ByRef intSucessFlag As Integer)
        Try
            Dim arrImageDPI() As String
            ' Only the PDF branch uses this converter.
            Dim objclsITextSharpConversion As New clsITextSharpConversion
            Dim strSourceFileNmDir, strFileExt As String
            Dim strPrefix() As String
            Dim aFilesPhotoWithoutAckNo() As String
            Dim strsourceFile1, strsourceFileNM1, strsourceFileWithouExt1, strsourceFileExt1 As String
            ' Element 1 is the text after the first colon, so g_strScanCropPath(1) must contain a
            ' colon. Without one, arrImageDPI(1) throws and the outer Catch ends the method
            ' silently.
            arrImageDPI = Split(g_strScanCropPath(1), ":")
            ' Name with extension; it is the target name in REJECTED_FORMS.
            strSourceFileNmDir = Path.GetFileName(strSourceFile)
            strFileExt = Path.GetExtension(strSourceFile)
            strsourceFile1 = strSourceFile
            strsourceFileWithouExt1 = Path.GetFileNameWithoutExtension(strSourceFile)
            ' "Form_123456789012345" splits into "Form" and the 15 digits. "123456789012345" has
            ' no underscore and gives a single part.
            strPrefix = Split(strsourceFileWithouExt1, "_")
            ' Set before any check, so the global holds this path even when the file is then
            ' rejected.
            g_MarkImageforRejection = strSourceFile
            ' An exception in this block, such as a failed copy or a non-numeric counter label,
            ' ends the processing of this file, which stays where it is.
            Try
                ' "Form_123456789012345" has length 20 and passes: characters 1 to 4 are "FORM" in
                ' upper case and characters 6 to 20 are numeric. The fifth character is never
                ' checked. A 15-character numeric name passes the next branch. Every other length
                ' is rejected.
                If Len(strsourceFileWithouExt1) = 20 Then
                    If UCase(Mid(strsourceFileWithouExt1, 1, 4)) = "FORM" Then
                        If Not IsNumeric(Mid(strsourceFileWithouExt1, 6, 15)) Then
                            intSucessFlag = 0
                            intNextPDFBtnPressed = 1
                            MessageBox.Show("This file is Invalid and Rejected " + strSourceFile, "Invalid File", MessageBoxButtons.OK)
                            ' The copy overwrites an earlier reject of the same name. It runs
                            ' before the delete, so if the copy fails the source is not deleted.
                            My.Computer.FileSystem.CopyFile(strSourceFile, g_strScanCropPath(0) & "/REJECTED_FORMS/" & strSourceFileNmDir, True)
                            FileIO.FileSystem.DeleteFile(strSourceFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                            Dim listfilesP() As String = Nothing
                            listfilesP = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*.*")
                            ' The label text goes through VB's late-bound conversion, so "3" + 1
                            ' gives 4.
                            gLblFilesRejected.Text = gLblFilesRejected.Text + 1
                            ' The count is taken after the delete, so it shows PANFORMS as it is
                            ' now.
                            glblTotalFiles.Text = listfilesP.Length
                            listfilesP = Nothing
                            Exit Sub
                        End If
                    Else
                        intSucessFlag = 0
                        intNextPDFBtnPressed = 1
                        MessageBox.Show("This file is Invalid and Rejected " + strSourceFile, "Invalid File", MessageBoxButtons.OK)
                        My.Computer.FileSystem.CopyFile(strSourceFile, g_strScanCropPath(0) & "/REJECTED_FORMS/" & strSourceFileNmDir, True)
                        FileIO.FileSystem.DeleteFile(strSourceFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                        Dim listfilesP() As String = Nothing
                        listfilesP = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*.*")
                        gLblFilesRejected.Text = gLblFilesRejected.Text + 1
                        glblTotalFiles.Text = listfilesP.Length
                        listfilesP = Nothing
                        Exit Sub
                    End If
                ElseIf Len(strsourceFileWithouExt1) = 15 Then
                    If Not IsNumeric(Mid(strsourceFileWithouExt1, 1, 15)) Then
                        intSucessFlag = 0
                        intNextPDFBtnPressed = 1
                        MessageBox.Show("This file is Invalid and Rejected " + strSourceFile, "Invalid File", MessageBoxButtons.OK)
                        My.Computer.FileSystem.CopyFile(strSourceFile, g_strScanCropPath(0) & "/REJECTED_FORMS/" & strSourceFileNmDir, True)
                        FileIO.FileSystem.DeleteFile(strSourceFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                        Dim listfilesP() As String = Nothing
                        listfilesP = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*.*")
                        gLblFilesRejected.Text = gLblFilesRejected.Text + 1
                        glblTotalFiles.Text = listfilesP.Length
                        listfilesP = Nothing
                        Exit Sub
                    End If
                Else
                    intSucessFlag = 0
                    intNextPDFBtnPressed = 1
                    MessageBox.Show("This file is Invalid and Rejected : " + strSourceFile, "Invalid File", MessageBoxButtons.OK)
                    My.Computer.FileSystem.CopyFile(strSourceFile, g_strScanCropPath(0) & "/REJECTED_FORMS/" & strSourceFileNmDir, True)
                    FileIO.FileSystem.DeleteFile(strSourceFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                    Dim listfilesP() As String = Nothing
                    listfilesP = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*.*")
                    gLblFilesRejected.Text = gLblFilesRejected.Text + 1
                    glblTotalFiles.Text = listfilesP.Length
                    listfilesP = Nothing
                    Exit Sub
                End If
            Catch ex As Exception
                Exit Sub
            End Try
            ' btnOK_Click deletes the file named in this field when the barcode does not match.
            ' Only names that passed validation reach this line.
            strSourceFileNM = strSourceFile
            ' The extension is compared in upper case, so ".Png" and ".jpg" match. Any other
            ' extension reaches no branch and leaves intSucessFlag unchanged.
            If UCase(strFileExt) = ".JPG" Or UCase(strFileExt) = ".PNG" Then

                If strPrefix.Length = 1 Then
                    ' A PNG is passed with ".jpg" as its extension too. With one name part, the
                    ' whole name without extension is the number.
                    CheckFileProperties(strSourceFile, ".jpg", strFileName, arrImageDPI(1), strSourceFileNmDir, strPrefix(0), intSucessFlag)

                ElseIf strPrefix.Length = 2 Then
                    ' A two-part name that does not begin with FORM reaches no CheckFileProperties
                    ' call.
                    If UCase(Mid(strsourceFileWithouExt1, 1, 4)) = UCase("FORM") Then
                        CheckFileProperties(strSourceFile, ".jpg", strFileName, arrImageDPI(1), strSourceFileNmDir, strPrefix(1), intSucessFlag)
                    End If
                End If

            ElseIf UCase(strFileExt) = ".PDF" Or UCase(strFileExt) = ".TIFF" Or UCase(strFileExt) = ".TIF" Then
                Dim strSourceImagePath As String = Nothing
                If UCase(strFileExt) = ".PDF" Then
                    ' The returned path is the image processed from here on. An empty string or
                    ' Nothing means no image was produced.
                    strSourceImagePath = objclsITextSharpConversion.ConvertPDFtoImageArrays(strSourceFile, intSucessFlag)
                ElseIf UCase(strFileExt) = ".TIFF" Or UCase(strFileExt) = ".TIF" Then
                    strSourceImagePath = ConvertTIFF2Jpeg(strSourceFile, intSucessFlag)
                End If

                Dim strListFiles() As String = Nothing
                ' In VB, Nothing = "" is True, so the first test covers both cases. The failure is
                ' counted as a rejection, but the file is not moved, and intSucessFlag keeps
                ' whatever the converter set.
                If strSourceImagePath = "" Or strSourceImagePath Is Nothing Then
                    strListFiles = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*.*")
                    glblTotalFiles.Text = strListFiles.Length
                    gLblFilesRejected.Text = gLblFilesRejected.Text + 1
                    strListFiles = Nothing
                    Exit Sub
                Else
                    strsourceFileNM1 = Path.GetFileName(strSourceImagePath)
                    strsourceFileExt1 = Path.GetExtension(strSourceImagePath)
                    strsourceFile1 = strSourceImagePath
                    strsourceFileWithouExt1 = Path.GetFileNameWithoutExtension(strSourceImagePath)
                    ' The prefix is taken again from the converted image's name, which can have
                    ' more underscores than the source. That is why a three-part case exists.
                    strPrefix = Split(strsourceFileWithouExt1, "_")
                    If strPrefix.Length = 1 Then

                        aFilesPhotoWithoutAckNo = Nothing
                        ' "*prefix*.Jpg" counts this scan's pages in PANFORMS. On Windows the
                        ' match ignores case, so ".jpg" files count as well. Here the page labels
                        ' are set but the Next and Previous buttons are left as they were.
                        aFilesPhotoWithoutAckNo = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*" & strPrefix(0) & "*.Jpg")
                        CheckFileProperties(strSourceFile, UCase(strFileExt), strsourceFile1, arrImageDPI(1), strsourceFileWithouExt1, strPrefix(0), intSucessFlag)
                        lblPdfPageCounts.Text = aFilesPhotoWithoutAckNo.Length
                        lblPdfPageCount.Text = 1
                        lblPdfPageCounts.Visible = True
                        lblPdfPageCount.Visible = True

                    ElseIf strPrefix.Length = 2 Then

                        If UCase(Mid(strsourceFileWithouExt1, 1, 4)) = UCase("FORM") Then
                            aFilesPhotoWithoutAckNo = Nothing
                            aFilesPhotoWithoutAckNo = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "Form_" & strPrefix(1) & "*.Jpg")
                            ' With more than one page, the Previous and Next buttons and the "Page
                            ' n of m" labels appear, starting at page 1. With one page or none
                            ' they are hidden.
                            If aFilesPhotoWithoutAckNo.Length > 1 Then
                                btnNextPdf.Visible = True
                                btnPreviousPdf.Visible = True
                                lblPdfPageCounts.Text = aFilesPhotoWithoutAckNo.Length
                                lblPdfPageCount.Text = 1
                                lblPdfPageCounts.Visible = True
                                lblPdfPageCount.Visible = True
                                lblPage.Visible = True
                                lblOf.Visible = True
                            Else
                                btnNextPdf.Visible = False
                                btnPreviousPdf.Visible = False
                                lblPdfPageCounts.Text = aFilesPhotoWithoutAckNo.Length
                                lblPdfPageCount.Text = 1
                                lblPdfPageCounts.Visible = False
                                lblPdfPageCount.Visible = False
                                lblPage.Visible = False
                                lblOf.Visible = False
                            End If


                            ' Unlike the JPG branch, the third argument is the converted image
                            ' path and the fifth is its name without extension. The extension goes
                            ' in upper case, such as ".PDF".
                            CheckFileProperties(strSourceFile, UCase(strFileExt), strsourceFile1, arrImageDPI(1), strsourceFileWithouExt1, strPrefix(1), intSucessFlag)
                        Else
                            aFilesPhotoWithoutAckNo = Nothing
                            ' Without the FORM prefix, only JPGs whose names begin with the first
                            ' part are counted.
                            aFilesPhotoWithoutAckNo = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", strPrefix(0) & "*.Jpg")
                            If aFilesPhotoWithoutAckNo.Length > 1 Then
                                btnNextPdf.Visible = True
                                btnPreviousPdf.Visible = True
                                lblPdfPageCounts.Text = aFilesPhotoWithoutAckNo.Length
                                lblPdfPageCount.Text = 1
                                lblPdfPageCounts.Visible = True
                                lblPdfPageCount.Visible = True
                                lblPage.Visible = True
                                lblOf.Visible = True
                            Else
                                btnNextPdf.Visible = False
                                btnPreviousPdf.Visible = False
                                lblPdfPageCounts.Text = aFilesPhotoWithoutAckNo.Length
                                lblPdfPageCount.Text = 1
                                lblPdfPageCounts.Visible = False
                                lblPdfPageCount.Visible = False
                                lblPage.Visible = False
                                lblOf.Visible = False
                            End If
                            CheckFileProperties(strSourceFile, UCase(strFileExt), strsourceFile1, arrImageDPI(1), strsourceFileWithouExt1, strPrefix(0), intSucessFlag)
                        End If

                    ElseIf strPrefix.Length = 3 Then

                        ' For a name such as "Form_123456789012345_2", the middle part is the
                        ' number used in the search and in CheckFileProperties.
                        If UCase(Mid(strsourceFileWithouExt1, 1, 4)) = UCase("FORM") Then
                            aFilesPhotoWithoutAckNo = Nothing
                            aFilesPhotoWithoutAckNo = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "Form_" & strPrefix(1) & "*.Jpg")
                            If aFilesPhotoWithoutAckNo.Length > 1 Then
                                btnNextPdf.Visible = True
                                btnPreviousPdf.Visible = True
                                lblPdfPageCounts.Text = aFilesPhotoWithoutAckNo.Length
                                lblPdfPageCount.Text = 1
                                lblPdfPageCounts.Visible = True
                                lblPdfPageCount.Visible = True
                                lblPage.Visible = True
                                lblOf.Visible = True
                            Else
                                btnNextPdf.Visible = False
                                btnPreviousPdf.Visible = False
                                lblPdfPageCounts.Text = aFilesPhotoWithoutAckNo.Length
                                lblPdfPageCount.Text = 1
                                lblPdfPageCounts.Visible = False
                                lblPdfPageCount.Visible = False
                                lblPage.Visible = False
                                lblOf.Visible = False
                            End If

                            CheckFileProperties(strSourceFile, UCase(strFileExt), strsourceFile1, arrImageDPI(1), strsourceFileWithouExt1, strPrefix(1), intSucessFlag)
                        Else
                            aFilesPhotoWithoutAckNo = Nothing
                            aFilesPhotoWithoutAckNo = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", strPrefix(0) & "*.Jpg")
                            If aFilesPhotoWithoutAckNo.Length > 1 Then
                                btnNextPdf.Visible = True
                                btnPreviousPdf.Visible = True
                                lblPdfPageCounts.Text = aFilesPhotoWithoutAckNo.Length
                                lblPdfPageCount.Text = 1
                                lblPdfPageCounts.Visible = True
                                lblPdfPageCount.Visible = True
                                lblPage.Visible = True
                                lblOf.Visible = True
                            Else
                                btnNextPdf.Visible = False
                                btnPreviousPdf.Visible = False
                                lblPdfPageCounts.Text = aFilesPhotoWithoutAckNo.Length
                                lblPdfPageCount.Text = 1
                                lblPdfPageCounts.Visible = False
                                lblPdfPageCount.Visible = False
                                lblPage.Visible = False
                                lblOf.Visible = False
                            End If
                            CheckFileProperties(strSourceFile, UCase(strFileExt), strsourceFile1, arrImageDPI(1), strsourceFileWithouExt1, strPrefix(0), intSucessFlag)
                        End If

                    End If
                End If

            End If

        Catch ex As Exception
            intSucessFlag = 0
            MessageBox.Show("This file could not be processed : " & strSourceFile & vbNewLine & vbNewLine & ex.Message, "Error..", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub


    ''' <summary>
    ''' Shows the acknowledgement check panel, where OK compares the scanned barcode with Ack No.
    ''' </summary>
    Private Sub btnCheckAckNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckAckNo.Click
        pnlAckNo.Visible = True
        pnlAckNo.BringToFront()
        ' Focus goes to the barcode box, so scanner input lands there.
        txtSBarCode.Focus()
    End Sub

    ''' <summary>
    ''' On an exact match (case-sensitive, no trimming) it enables both crop picture boxes and hides
    ''' the panel. On a mismatch it disables them, clears intSucess, releases their images, deletes
    ''' strAcceptedFile and the source saved by BulkCropping in strSourceFileNM, then calls
    ''' btnBulkCrop_Click directly.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        If txtSBarCode.Text = txtAckNo.Text Then
            crobPictureBox.Enabled = True
            crobPictureBox.BringToFront()
            crobPictureBox1.Enabled = True
            pnlAckNo.Visible = False
        Else
            crobPictureBox.Enabled = False
            crobPictureBox1.Enabled = False
            pnlAckNo.Visible = False
            intSucess = 0
            Try
                ' The images are disposed and cleared before the deletes, so neither box keeps
                ' showing an image of a removed file.
                If Not crobPictureBox.Image Is Nothing Then

                    crobPictureBox.Image.Dispose()
                    crobPictureBox.Image = Nothing
                End If
                If Not crobPictureBox1.Image Is Nothing Then

                    crobPictureBox1.Image.Dispose()
                    crobPictureBox1.Image = Nothing
                End If
                ' A failed delete, for example of a file that is missing, is swallowed.
                ' btnBulkCrop_Click is still called.
                FileIO.FileSystem.DeleteFile(strAcceptedFile, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
                FileIO.FileSystem.DeleteFile(strSourceFileNM, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)

            Catch ex As Exception
            End Try
            Me.btnBulkCrop_Click(sender, New System.EventArgs())
        End If
    End Sub
    ''' <summary>
    ''' Loads the image's bytes and sums each byte times its index. Based on whether the name
    ''' contains "Photo" or "Sig", it deletes the original, writes the bytes with a trailer to a
    ''' .tmp named after the 15-digit acknowledgement number, and copies that .tmp over
    ''' strSaveCroppedPhotoFileName or strSaveCroppedSignFileName.
    ''' </summary>
    Public Sub HashAlgo(ByVal strImageFilePath As String)
        Dim strDirectory = Path.GetDirectoryName(strImageFilePath)
        Dim strFileNm = Path.GetFileName(strImageFilePath)
        Dim strFileExt = Path.GetExtension(strImageFilePath)
        Dim strSourceFile = strImageFilePath
        Dim strSourceFileWithoutPath = Path.GetFileNameWithoutExtension(strImageFilePath)
        Dim bytImageFileData = ConvertImageFiletoBytes(strImageFilePath)
        Dim gSum As Object
        Dim i As Integer
        gSum = 0
        ' Bytes {10, 20, 30} give UBound 2 and gSum = 1*20 + 2*30 = 80. Index 0 would have weight
        ' zero anyway. An empty file gives UBound -1, the loop does not run and gSum stays 0. If
        ' the read returned Nothing, UBound throws.
        For i = 1 To UBound(bytImageFileData)
            gSum = gSum + i * bytImageFileData(i)
        Next i
        ' Contains is case-sensitive: "photo" in lower case does not match.
        ' The rewrite goes to a .tmp file: a .JPG name would be the save path itself where letter
        ' case is ignored, and the copy below onto itself would throw.
        If strFileNm.Contains("Photo") Then
            ' If the name contains both words, "Photo" wins. If it contains neither, Formatfilenm
            ' keeps its earlier value and the original file is not deleted.
            Formatfilenm = strDirectory + "/" + Format(txtAckNo.Text, "000000000000000") + "_Photo.tmp"
            FileIO.FileSystem.DeleteFile(strImageFilePath, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
        ElseIf strFileNm.Contains("Sig") Then
            Formatfilenm = strDirectory + "/" + Format(txtAckNo.Text, "000000000000000") + "_Sig.tmp"
            FileIO.FileSystem.DeleteFile(strImageFilePath, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
        End If

        ' gSum becomes the HashVal string, "80" in the example above. The Boolean result is not
        ' checked.
        ConvertBytesToImageFile(bytImageFileData, Formatfilenm, gSum, "1.6", txtAckNo)
        If strFileNm.Contains("Photo") Then
            ' The copy overwrites any file already at the save path. A name without "Photo" always
            ' goes to the signature path.
            My.Computer.FileSystem.CopyFile(Formatfilenm, strSaveCroppedPhotoFileName, True)
        Else
            My.Computer.FileSystem.CopyFile(Formatfilenm, strSaveCroppedSignFileName, True)
        End If

    End Sub
    Public Function ConvertImageFiletoBytes(ByVal ImageFilePath As String) As Byte()
        Dim _ImageBytes As Byte() = Nothing
        ' This check is outside the Try, so an empty or Nothing path raises an exception to the
        ' caller rather than returning Nothing.
        If String.IsNullOrEmpty(ImageFilePath) Then
            Throw New ArgumentNullException("ImageFilePath", "Image File Name Cannot be Null or Empty")
        End If
        Try
            Dim _FileInfo As New System.IO.FileInfo(ImageFilePath)
            Dim _NumBytes As Long = _FileInfo.Length
            Dim _FStream As New System.IO.FileStream(ImageFilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read)
            Dim _BinaryReader As New System.IO.BinaryReader(_FStream)
            ' The file length is read from FileInfo first. A file longer than Int32.MaxValue bytes
            ' makes Convert.ToInt32 throw, and the catch returns Nothing.
            _ImageBytes = _BinaryReader.ReadBytes(Convert.ToInt32(_NumBytes))

            _FileInfo = Nothing
            _NumBytes = 0
            _FStream.Close()
            _FStream.Dispose()
            _BinaryReader.Close()

            Return _ImageBytes
        Catch _Exception As Exception

            ' Any read failure, such as a missing or locked file, comes back as Nothing. Callers
            ' must handle a Nothing array.
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Writes the image bytes unchanged, then three length-prefixed strings: the padded hash with
    ''' "l" and the version, "11", and the acknowledgement text. After that it clears the matching
    ''' preview box. It returns False for Nothing data or any exception.
    ''' </summary>
    Public Function ConvertBytesToImageFile(ByVal ImageData As Byte(), ByVal FilePath As String, ByVal HashVal As String, ByVal gVersion As String, ByRef ackNo As TextBox) As Boolean
        Dim i As Integer


        ' Nothing data returns False before any file is created.
        If IsNothing(ImageData) Then
            Return False

        End If
        Try
            ' FileMode.Create replaces an existing file at FilePath.
            Dim _FileStream As New System.IO.FileStream(FilePath, FileMode.Create, FileAccess.Write)
            Dim _BinaryWriter As New System.IO.BinaryWriter(_FileStream)
            _BinaryWriter.Write(ImageData)
            ' "80" needs 13 zeros and becomes "000000000000080". A value of 15 characters or more
            ' gives zero or a negative count, so it is left as it is.
            Dim intPadLen = 15 - Len(HashVal)
            For i = 1 To intPadLen
                HashVal = "0" + HashVal
            Next i
            ' BinaryWriter.Write(String) puts a 7-bit-encoded length before the UTF-8 text. The
            ' example above writes "000000000000080l1.6".
            _BinaryWriter.Write(HashVal + "l" + gVersion)
            _BinaryWriter.Write("11")
            _BinaryWriter.Write(ackNo.Text)

            _BinaryWriter.Flush()
            _BinaryWriter.Close()
            _FileStream.Close()
            _FileStream.Dispose()
            _BinaryWriter = Nothing
            _FileStream.Dispose()
            ' The preview box is chosen by the same case-sensitive "Photo" or "Sig" test on the
            ' path. An exception here returns False even though the file is already written.
            If FilePath.Contains("Photo") Then
                PreviewPhotoPictureBox.Image.Dispose()
                PreviewPhotoPictureBox.Image = Nothing
                PreviewPhotoPictureBox.Refresh()
            ElseIf FilePath.Contains("Sig") Then
                PreviewSignPictureBox.Image.Dispose()
                PreviewSignPictureBox.Image = Nothing
                PreviewSignPictureBox.Refresh()
            End If

            Return True

        Catch _Exception As Exception
            Return False
        End Try
    End Function
End Class

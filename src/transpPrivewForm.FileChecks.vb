' Checks one converted page image for a scanned form and either rejects or displays it, with a few
' crop-screen button handlers. CheckFileProperties first calls CheckImageDPI and then
' CheckImageCategory on the temporary page file. A failure shows a message, hides the PDF page
' navigation, and copies the source into REJECTED_FORMS under g_strScanCropPath(0). It then
' deletes that form's page JPGs from PANFORMS, refreshes the file counters and reports 0 through
' intsucess. A page that passes is loaded into the first empty preview box, and its DPI is stored
' in g_XDPI and g_YDPI before it reports 1.
Imports System
Imports System.IO
Imports System.Management
Imports System.Threading

Imports System.Windows.Forms
Imports System.Drawing.Image
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Security.Cryptography


Partial Public Class transpPrivewForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' strTempFileName is the page image that is examined, while strSourceFile is the original that
    ''' gets moved on rejection. strFilewithoutExtn is used as the form's acknowledgement number.
    ''' intsucess is the only result the caller gets back: 0 when the page is rejected, 1 when it is
    ''' shown.
    ''' </summary>
    Public Sub CheckFileProperties(ByVal strSourceFile As String, ByVal strExtension As String, ByVal strTempFileName As String, ByVal intImageDPI As Integer, ByVal strGetFileName As String, ByVal strFilewithoutExtn As String, ByRef intsucess As Integer)
        ' The DPI test runs first, so a page that fails both tests reports only its resolution and
        ' never reaches the colour check.
        If Not CheckImageDPI(strTempFileName, intImageDPI, strExtension) Then
            Dim FsCheckImageResolutionNew As New System.IO.FileStream(strTempFileName, FileMode.Open, FileAccess.Read)
            Dim imgRejected As Image
            imgRejected = Image.FromStream(FsCheckImageResolutionNew)
            FsCheckImageResolutionNew.Close()
            Dim intImageXDPI As Integer
            Dim intImageYDPI As Integer
            Dim strFileName As String
            Dim strFileGetName As String

            ' The resolution is read from the temporary page, but the message names the source
            ' file. CInt rounds, so a resolution of 299.7 is reported as 300. Only the horizontal
            ' value appears in the message.
            intImageXDPI = CInt(imgRejected.HorizontalResolution)
            intImageYDPI = CInt(imgRejected.VerticalResolution)
            ' JPG sources are told the range starts at 96, and every other extension is told it
            ' starts at 198.
            If UCase(strExtension) = UCase(".JPG") Then

                MessageBox.Show("This file is Rejected : " & strSourceFile & vbCrLf & vbCrLf & "DPI of Image is " & intImageXDPI & ". It should be in the range of 96 to " & intImageDPI, "Alert..Image DPI", MessageBoxButtons.OK, MessageBoxIcon.Information)
                imgRejected.Dispose()
            Else
                imgRejected.Dispose()
                ' intImageDPI is passed ByVal, so this only raises the upper limit shown in the
                ' message. For example, a limit of 200 is shown as "198 to 202". The caller's
                ' value does not change.
                intImageDPI = intImageDPI + 2
                MessageBox.Show("This file is Rejected : " & strSourceFile & vbCrLf & vbCrLf & "DPI of Image is " & intImageXDPI & ". It should be in the range of 198 to " & intImageDPI, "Alert..Image DPI", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            ' strFileName keeps only the name, so the rejected copy lands flat in REJECTED_FORMS
            ' whatever folder the source came from.
            strFileGetName = strSourceFile
            strFileName = System.IO.Path.GetFileName(strFileGetName)

            ' These are the multi-page navigation controls that the accept path shows once a
            ' second page is loaded. A rejection hides them again.
            btnNextPdf.Visible = False
            btnPreviousPdf.Visible = False
            lblPdfPageCounts.Visible = False
            lblPdfPageCount.Visible = False
            lblPage.Visible = False
            lblOf.Visible = False

            Dim blnRejectCopied As Boolean = False
            Try
                ' The True argument overwrites an earlier rejected file of the same name. If the
                ' copy throws, blnRejectCopied stays False and the source delete further down is
                ' skipped, so the file is not lost.
                My.Computer.FileSystem.CopyFile(strFileGetName, g_strScanCropPath(0) & "/REJECTED_FORMS/" & strFileName, True)
                blnRejectCopied = True
            Catch Exp As Exception

            End Try
            Try
                Dim strDirListGlobal() As String
                strDirListGlobal = Nothing
                ' Deletes the page images of the rejected file: the JPGs that have its
                ' acknowledgement number as a whole "_" piece of the name. txtAckNo.Text still
                ' holds the number of the last accepted form, or nothing.
                strDirListGlobal = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*" & strFilewithoutExtn & "*.Jpg")

                Dim i As Integer
                For i = 0 To strDirListGlobal.Length - 1
                    If IsPageOfForm(strDirListGlobal(i), strFilewithoutExtn) Then
                        FileIO.FileSystem.DeleteFile(strDirListGlobal(i), FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                    End If
                Next
            Catch Exp As Exception

            End Try

            ' The caller sees 0 here even though later steps, such as the counter refresh, may
            ' still throw.
            intsucess = 0

            ' The flag is set to 1 on both reject paths, and this method never reads it.
            intNextPDFBtnPressed = 1
            crobPictureBox.Image = Nothing
            crobPictureBox1.Image = Nothing
            Try

                ' Only PDF and TIFF sources are removed, and only once copied. A rejected JPG
                ' source stays where it is.
                If blnRejectCopied AndAlso (UCase(strExtension) = ".PDF" Or UCase(strExtension) = ".TIF" Or UCase(strExtension) = ".TIFF") Then
                    FileIO.FileSystem.DeleteFile(strFileGetName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                End If
            Catch expReject As Exception
            End Try

            Dim strDirList() As String = Nothing
            ' The total counts every file left in PANFORMS after the deletions above, so the
            ' removed page images are no longer included.
            strDirList = System.IO.Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*.*")
            glblTotalFiles.Text = strDirList.Length
            ' The label text is read as a number and incremented, so "3" becomes "4".
            gLblFilesRejected.Text = CDbl(gLblFilesRejected.Text) + 1
            strDirList = Nothing
        Else
            ' The colour rejection follows the same steps as the DPI rejection. It differs in
            ' using File.Copy, not reading the resolution, and clearing its local strings.
            If Not CheckImageCategory(strTempFileName) Then
                MessageBox.Show("This file is Rejected : " + strSourceFile + vbCrLf + vbCrLf + "Image is in Black & White", "Alert..Image Color", MessageBoxButtons.OK, MessageBoxIcon.Information)

                btnNextPdf.Visible = False
                btnPreviousPdf.Visible = False
                lblPdfPageCounts.Visible = False
                lblPdfPageCount.Visible = False
                lblPage.Visible = False
                lblOf.Visible = False

                Dim strFileGetName As String
                Dim strFileName As String
                strFileGetName = strSourceFile
                strFileName = System.IO.Path.GetFileName(strFileGetName)
                Dim blnRejectCopied As Boolean = False
                Try
                    ' As on the DPI path, a failed copy leaves blnRejectCopied False and keeps the
                    ' source file in place.
                    System.IO.File.Copy(strFileGetName, g_strScanCropPath(0) & "/REJECTED_FORMS/" & strFileName, True)
                    blnRejectCopied = True
                Catch Exp As Exception

                End Try

                Try
                    Dim strDirListGlobal() As String
                    strDirListGlobal = Nothing
                    strDirListGlobal = Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*" & strFilewithoutExtn & "*.Jpg")

                    Dim i As Integer
                    For i = 0 To strDirListGlobal.Length - 1
                        If IsPageOfForm(strDirListGlobal(i), strFilewithoutExtn) Then
                            FileIO.FileSystem.DeleteFile(strDirListGlobal(i), FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                        End If
                    Next
                Catch Exp As Exception

                End Try
                crobPictureBox.Image = Nothing
                crobPictureBox1.Image = Nothing
                Try

                    If blnRejectCopied AndAlso (UCase(strExtension) = ".PDF" Or UCase(strExtension) = ".TIF" Or UCase(strExtension) = ".TIFF") Then
                        FileIO.FileSystem.DeleteFile(strFileGetName, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
                    End If
                    intsucess = 0
                Catch expReject As Exception
                End Try
                ' These parameters are ByVal, so clearing them affects only this call and not the
                ' caller's variables.
                strTempFileName = ""
                strFileGetName = ""
                strSourceFile = ""
                intsucess = 0

                intNextPDFBtnPressed = 1
                Dim strDirList() As String = Nothing



                strDirList = System.IO.Directory.GetFiles(g_strScanCropPath(0) & "/PANFORMS", "*.*")
                glblTotalFiles.Text = strDirList.Length
                gLblFilesRejected.Text = CDbl(gLblFilesRejected.Text) + 1
                strDirList = Nothing

            Else
                ' strAcceptedFile records the page that passed both checks before it is displayed.
                strAcceptedFile = strTempFileName


                crobPictureBox.Refresh()

                Dim fs As New System.IO.FileStream(strTempFileName, FileMode.Open, FileAccess.Read)
                Dim objImage As Image
                objImage = Image.FromStream(fs)


                ' The resolution is taken from a first decode that is disposed straight away. The
                ' preview below decodes the same stream a second time.
                g_XDPI = CInt(objImage.HorizontalResolution)

                g_YDPI = CInt(objImage.VerticalResolution)

                objImage.Dispose()
                ' The first accepted page fills crobPictureBox and the second fills
                ' crobPictureBox1. If both boxes already hold images, neither is replaced. Each box
                ' gets a copy, which does not need the stream closed below (and paints under Mono).
                ' The second decode reads the stream from its start again.
                fs.Position = 0
                If crobPictureBox.Image Is Nothing Then

                    crobPictureBox.Image = New Bitmap(Image.FromStream(fs))
                    fs.Close()
                    crobPictureBox.Refresh()
                Else
                    ' The navigation controls appear only when a second page fills
                    ' crobPictureBox1, which marks the form as having more than one page.
                    If crobPictureBox1.Image Is Nothing Then
                        crobPictureBox1.Image = New Bitmap(Image.FromStream(fs))
                        fs.Close()
                        crobPictureBox1.Refresh()
                        btnNextPdf.Visible = True
                        btnPreviousPdf.Visible = True
                        lblPdfPageCounts.Visible = True
                        lblPdfPageCount.Visible = True
                        lblPage.Visible = True
                        lblOf.Visible = True
                    End If

                End If
                ' This also closes the stream when both boxes were already full and neither branch
                ' closed it. Closing a FileStream that is already closed does nothing.
                fs.Close()
                ' The remaining accept steps run only while the first preview box holds an image,
                ' whether it was filled now or by an earlier page.
                If Not crobPictureBox.Image Is Nothing Then
                    Dim list As New ArrayList
                    Dim currentTime As DateTime = DateTime.Now
                    Dim dblTotMemorySize As Double = 10000.0

                    ' The acknowledgement box takes the file name without its extension. The
                    ' reject paths later use this value as the form's number.
                    txtAckNo.Text = strFilewithoutExtn

                    Panel1.HorizontalScroll.Enabled = True
                    Panel1.HorizontalScroll.Visible = True

                    ' Scrolls the panel to its right edge. The scroll is set again after a 100 ms
                    ' pause. AutoScrollPosition stops at the edge; under Mono, HorizontalScroll.Value
                    ' = Maximum would scroll the whole page out of view.
                    Panel1.AutoScrollPosition = New Point(Panel1.HorizontalScroll.Maximum, -Panel1.AutoScrollPosition.Y)
                    Threading.Thread.Sleep(100)
                    Panel1.AutoScrollPosition = New Point(Panel1.HorizontalScroll.Maximum, -Panel1.AutoScrollPosition.Y)
                    strTempFileName = ""
                    ' A result of 1 is reported only here. If both preview boxes were full and the
                    ' first were somehow empty, intsucess would keep the value the caller passed
                    ' in.
                    intsucess = 1
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' True when the acknowledgement number is a whole "_" piece of the file's name, as in
    ''' Form_&lt;ack&gt;_2.Jpg or &lt;ack&gt;_1.Jpg; an empty or partial number matches no form.
    ''' </summary>
    Private Function IsPageOfForm(ByVal strFile As String, ByVal strAckNo As String) As Boolean
        ' The name is split on "_" and must contain the number as an exact piece. For example,
        ' "Form_123_2" gives {"Form","123","2"}, which matches "123" but not "12".
        Return Array.IndexOf(Split(Path.GetFileNameWithoutExtension(strFile), "_"), strAckNo) >= 0
    End Function

    Private Sub btnExit_Click(sender As System.Object, e As System.EventArgs) Handles btnExit.Click

        Dim intYesNocancel As Integer
        ' MessageBox.Show returns a DialogResult, which is stored as an Integer and compared with
        ' DialogResult.OK below.
        intYesNocancel = MessageBox.Show("Do you with to Exit", "Alert.. Exit", MessageBoxButtons.OKCancel, MessageBoxIcon.Information)
        ' OK closes the crop module; Cancel leaves the form open.
        If intYesNocancel = DialogResult.OK Then
            ' g_FormVisibility is set to Front before the main frame's panels are brought forward.
            g_FormVisibility = FormVisibility.Front
            ' The main panels are shown and focused before the form closes. The form stays an MDI
            ' child until then: under Mono, detaching a shown child ends the program's message loop.
            Me.SendToBack()
            MainFrame.PnlMainFrame.Visible = True
            MainFrame.PnlSc.Visible = True
            MainFrame.PnlMainFrame.BringToFront()
            MainFrame.PnlSc.BringToFront()

            MainFrame.txtBatch.Focus()
            ' The form closes only after the batch field has focus, so input returns to the main
            ' frame.
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' The cursor switches to a hand while over the bulk crop button and back to the default arrow
    ''' when the mouse leaves it.
    ''' </summary>
    Private Sub btnBulkCrop_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBulkCrop.MouseLeave
        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Private Sub btnBulkCrop_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnBulkCrop.MouseMove
        Me.Cursor = System.Windows.Forms.Cursors.Hand
    End Sub

    Private Sub BTNpDFA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub btnCropPhoto_Click(sender As System.Object, e As System.EventArgs) Handles btnCropPhoto.Click
        ' Photo mode is stored as 1, and both preview boxes are enabled so a crop can start on
        ' either page.
        g_intPhotoSignButton = 1
        If g_intPhotoSignButton = 1 Or g_intPhotoSignButton = 2 Then
            crobPictureBox.Enabled = True
            crobPictureBox1.Enabled = True
        ElseIf g_intPhotoSignButton = 0 Then
            crobPictureBox.Enabled = False
            crobPictureBox1.Enabled = False
        End If

    End Sub

    Private Sub btnCropSign_Click(sender As System.Object, e As System.EventArgs) Handles btnCropSign.Click
        g_BrowseButtonPressed = 0
        ' Sign mode is stored as 2. It also resets g_BrowseButtonPressed to 0, which photo mode
        ' leaves unchanged.
        g_intPhotoSignButton = 2

        If g_intPhotoSignButton = 1 Or g_intPhotoSignButton = 2 Then
            crobPictureBox.Enabled = True
            crobPictureBox1.Enabled = True

        ElseIf g_intPhotoSignButton = 0 Then
            crobPictureBox.Enabled = False
            crobPictureBox1.Enabled = False
        End If
    End Sub

    Private Sub btnRotateSign_Click(sender As System.Object, e As System.EventArgs) Handles btnRotateSign.Click
        ' The two rotate flags are set as a pair, so only the sign flag is on while the
        ' fine-cropping dialog works.
        g_RotatePhotoButtonClicked = 0
        g_RotateSignButtonClicked = 1
        If Not PreviewSignPictureBox.Image Is Nothing Then
            Dim bmpSign As Drawing.Bitmap = PreviewSignPictureBox.Image
            ' The sign preview's current image is passed with the control's name and size.
            ' ShowDialog blocks this handler until the dialog closes, and nothing happens when the
            ' preview is empty.
            Dim frmFine As New frmFineCropping(bmpSign, "PreviewSignPictureBox", PreviewSignPictureBox.Width, PreviewSignPictureBox.Height)
            frmFine.ShowDialog()
        End If
    End Sub


End Class

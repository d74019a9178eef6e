Imports DetectImageNew.TwainGui

<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class CropModuleTests

    ''' <summary>
    ''' A 15-digit acknowledgement number. Files named from it, such as Ack &amp; ".jpg" and "Form_"
    ''' &amp; Ack &amp; ".pdf", pass the name check. The names in BrowseRejectsBadlyNamedFiles fail
    ''' it.
    ''' </summary>
    Private Const Ack As String = "123456789012345"
    ''' <summary>
    ''' The main frame and crop form are the default instances from My.Forms, fetched again in each
    ''' SetUp.
    ''' </summary>
    Private main As MainFrame
    Private crop As transpPrivewForm
    ''' <summary>
    ''' base is the working folder that holds PANFORMS, REJECTED_FORMS, ACCEPTED_FORMS and the batch
    ''' folders. source is a subfolder of it, so test inputs start outside PANFORMS.
    ''' </summary>
    Private base As String
    Private source As String

    <SetUp>
    Public Sub OpenCropModule()
        ' Runs first, so the dialog answers and the Shown record start empty for every test.
        ResetDialogs()
        main = DetectImageNew.My.MyProject.Forms.MainFrame
        main.Show()
        base = NewBase()
        source = Path.Combine(base, "source")
        Directory.CreateDirectory(source)
        ' The crop module opens through the main menu handler. The form is read from My.Forms
        ' afterwards, so crop is the instance that handler showed.
        Click(main, "menuItemCropImage_Click")
        crop = DetectImageNew.My.MyProject.Forms.transpPrivewForm
        ' Puts the page counter at 1. ClearAllEmptiesTheScreen expects this value again after
        ' Clear All.
        intNextPDFBtnPressed = 1
    End Sub

    <TearDown>
    Public Sub CloseForms()
        ' Setting a My.Forms default instance to Nothing disposes it, so the next test's access
        ' builds a fresh form.
        DetectImageNew.My.MyProject.Forms.transpPrivewForm = Nothing
        DetectImageNew.My.MyProject.Forms.MainFrame = Nothing
        ' Opening the crop module sets visibility to Back, and MainFrame refuses to scan while it
        ' is Back. Restoring Front keeps that from leaking into later tests.
        g_FormVisibility = FormVisibility.Front
    End Sub

    Private Function Ctl(Of T As Control)(ByVal name As String) As T
        ' Reads a private control field of the crop form by name. A misspelled name or the wrong
        ' type T fails here rather than in the assertion.
        Return CType(Field(crop, name), T)
    End Function

    Private Function Jpeg(ByVal folder As String, ByVal name As String, ByVal width As Integer, ByVal height As Integer, ByVal dpi As Single, Optional ByVal grey As Boolean = False) As String
        ' Returns the full path of the written image. Callers pass it straight to Browse, MakePdf,
        ' MakeTiff or new Bitmap.
        Return MakeImage(Path.Combine(folder, name), width, height, dpi, grey)
    End Function

    ''' <summary>Browse File with batch 42, picking file; answers then go to the dialogs that follow.</summary>
    Private Sub Browse(ByVal file As String, ParamArray answers() As DialogResult)
        ' "42" is typed unpadded. BrowseShowsAGoodImageWithItsAckNo shows the form padding it to
        ' "000042".
        Ctl(Of TextBox)("txtBatch").Text = "42"
        ChooseFile(file)
        ' The answers are queued before the click, because the modal dialogs appear while the
        ' handler is still running.
        For Each result As DialogResult In answers
            Answer(result)
        Next
        Click(crop, "btnBrowseFile_Click")
    End Sub

    Private Sub Drag(ByVal box As String, ByVal x1 As Integer, ByVal y1 As Integer, ByVal x2 As Integer, ByVal y2 As Integer)
        ' Calls the three mouse handlers directly with one move between press and release.
        ' Coordinates are pixels of the named picture box, and the rectangle runs from (x1, y1) to
        ' (x2, y2).
        CallPrivate(crop, box & "_MouseDown", crop, New MouseEventArgs(MouseButtons.Left, 1, x1, y1, 0))
        CallPrivate(crop, box & "_MouseMove", crop, New MouseEventArgs(MouseButtons.Left, 0, x2, y2, 0))
        CallPrivate(crop, box & "_MouseUp", crop, New MouseEventArgs(MouseButtons.Left, 1, x2, y2, 0))
    End Sub

    Private Function PageImage() As Image
        Return Ctl(Of PictureBox)("crobPictureBox").Image
    End Function

    <Test>
    Public Sub BrowseAsksForABatchFirst()
        ' No batch is typed, so Single also proves that the alert is the only dialog and no file
        ' dialog opened.
        Click(crop, "btnBrowseFile_Click")
        Assert.That(Shown.Single(), [Is].EqualTo("Alert..|Enter a Batch Number"))
    End Sub

    <Test>
    Public Sub BrowseRejectsBadlyNamedFiles()
        ' Each name breaks the naming rule differently: no number, a letter inside the 15
        ' characters, a wrong prefix, or a letter with no prefix. "Form_" followed by 15 digits is
        ' accepted elsewhere.
        For Each name As String In {"scan.jpg", "Form_12345678901234X.jpg", "Page_123456789012345.jpg", "12345678901234X.jpg"}
            ' 200 dpi is in range, so only the name can cause the rejection.
            Dim file As String = Jpeg(source, name, 40, 30, 200)
            Browse(file, DialogResult.OK)
            ' The file must be moved, not copied: it is gone from source and present in
            ' REJECTED_FORMS.
            Assert.That(IO.File.Exists(file), [Is].False, name)
            Assert.That(IO.File.Exists(Path.Combine(base, "REJECTED_FORMS", name)), name)
            Assert.That(Shown.Last(), Does.StartWith("Invalid File|This file is Invalid and Rejected"), name)
        Next
        Assert.That(PageImage(), [Is].Null)
    End Sub

    <Test>
    Public Sub BrowseRejectsOutOfRangeDpiAndBlackAndWhite()
        ' 72 dpi is below the lower bound of 96 quoted in the message.
        Dim lowDpi As String = Jpeg(source, "111111111111111.jpg", 40, 30, 72)
        Browse(lowDpi, DialogResult.OK)
        Assert.That(Shown.Last(), [Is].EqualTo("Alert..Image DPI|This file is Rejected : " & lowDpi & vbCrLf & vbCrLf & "DPI of Image is 72. It should be in the range of 96 to 300"))
        Assert.That(IO.File.Exists(Path.Combine(base, "REJECTED_FORMS", "111111111111111.jpg")))

        ' 200 dpi passes the DPI check, so the rejection comes from the colour check alone.
        Dim grey As String = Jpeg(source, "222222222222222.jpg", 40, 30, 200, grey:=True)
        Browse(grey, DialogResult.OK)
        Assert.That(Shown.Last(), [Is].EqualTo("Alert..Image Color|This file is Rejected : " & grey & vbCrLf & vbCrLf & "Image is in Black & White"))
        Assert.That(IO.File.Exists(Path.Combine(base, "REJECTED_FORMS", "222222222222222.jpg")))
        Assert.That(PageImage(), [Is].Null)
        ' Each Browse File starts the counters again.
        Assert.That(Ctl(Of Label)("gLblFilesRejected").Text, [Is].EqualTo("1"))
    End Sub

    <Test>
    Public Sub BrowseMovesAPdfWithLowDpiPagesToRejected()
        ' A one-page PDF whose page is 150 dpi.
        Dim pdf As String = MakePdf(Path.Combine(source, "Form_" & Ack & ".pdf"), Jpeg(source, "a.jpg", 120, 90, 150))
        Browse(pdf, DialogResult.OK)
        ' The PDF range in the message is 198 to 302, not the 96 to 300 quoted for images, so 150
        ' is rejected.
        Assert.That(Shown.Last(), [Is].EqualTo("Alert..Image DPI|This file is Rejected : " & pdf & vbCrLf & vbCrLf & "DPI of Image is 150. It should be in the range of 198 to 302"))
        Assert.That(IO.File.Exists(pdf), [Is].False)
        Assert.That(IO.File.Exists(Path.Combine(base, "REJECTED_FORMS", "Form_" & Ack & ".pdf")))
    End Sub

    <Test>
    Public Sub JpegDpiRangeIsNinetySixToTheLimitPlusTwo()
        ' Two boundary pairs. 95 and 303 fall outside; 96 and 302 are the lowest and highest
        ' accepted.
        For Each dpi As Integer In {95, 96, 302, 303}
            ' Clear All runs before each pass, so a page left from the previous value cannot
            ' satisfy the check.
            CallPrivate(crop, "cropCancelBtn1_Click", crop, EventArgs.Empty)
            ' Accepted values raise no dialog and get no answer. Rejected ones need one OK for the
            ' DPI alert.
            Browse(Jpeg(source, Ack & ".jpg", 40, 30, dpi), If(dpi = 96 OrElse dpi = 302, New DialogResult() {}, {DialogResult.OK}))
            ' Traced: 95 is rejected, so no page is shown. 96 shows the page, 302 shows it, and
            ' 303 is rejected.
            Assert.That(PageImage() IsNot Nothing, [Is].EqualTo(dpi = 96 OrElse dpi = 302), dpi.ToString())
        Next
    End Sub

    <Test>
    Public Sub BrowseShowsAGoodImageWithItsAckNo()
        Browse(Jpeg(source, Ack & ".jpg", 120, 90, 200))
        ' At the starting zoom, the picture and its box both take the file's 120 by 90 size.
        Assert.That(PageImage().Size, [Is].EqualTo(New Size(120, 90)))
        Assert.That(Ctl(Of PictureBox)("crobPictureBox").Size, [Is].EqualTo(New Size(120, 90)))
        Assert.That(Ctl(Of TextBox)("txtAckNo").Text, [Is].EqualTo(Ack))
        ' The batch is padded to six digits, and its folder gets _PHOTO and _SIG subfolders named
        ' after it.
        Assert.That(Ctl(Of TextBox)("txtBatch").Text, [Is].EqualTo("000042"))
        Assert.That(Directory.Exists(Path.Combine(base, "000042", "000042_PHOTO")))
        Assert.That(Directory.Exists(Path.Combine(base, "000042", "000042_SIG")))
        ' g_XDPI takes the DPI of the file that was shown.
        Assert.That(g_XDPI, [Is].EqualTo(200))
        ' The only recorded entry is one captioned Open with no message. A good file raises no
        ' alert.
        Assert.That(Shown, [Is].EqualTo({"Open|"}))
    End Sub

    <Test>
    Public Sub MultiPagePdfStepsThroughItsPages()
        ' Two pages with different sizes, both 300 dpi and inside the PDF range, so page changes
        ' are visible as size changes.
        Dim pdf As String = MakePdf(Path.Combine(source, "Form_" & Ack & ".pdf"), Jpeg(source, "a.jpg", 120, 90, 300), Jpeg(source, "b.jpg", 60, 50, 300))
        Browse(pdf)
        Assert.That(Ctl(Of TextBox)("txtAckNo").Text, [Is].EqualTo(Ack))
        Assert.That(Ctl(Of Button)("btnNextPdf").Visible, [Is].True)
        Assert.That(Ctl(Of Label)("lblPdfPageCount").Text & " of " & Ctl(Of Label)("lblPdfPageCounts").Text, [Is].EqualTo("1 of 2"))
        Dim first As Size = PageImage().Size

        Click(crop, "btnNextPdf_Click")
        Assert.That(Ctl(Of Label)("lblPdfPageCount").Text, [Is].EqualTo("2"))
        ' Only inequality is checked, because the rendered size of a PDF page is not fixed here.
        Assert.That(PageImage().Size, [Is].Not.EqualTo(first))
        ' On the last page, Next shows a message and stays put. The OK answers it.
        Answer(DialogResult.OK)
        Click(crop, "btnNextPdf_Click")
        Assert.That(Shown.Last(), [Is].EqualTo("|This is the Last Page"))

        Click(crop, "btnPreviousPdf_Click")
        ' Going back renders page one at the same size as before.
        Assert.That(PageImage().Size, [Is].EqualTo(first))
        Answer(DialogResult.OK)
        Click(crop, "btnPreviousPdf_Click")
        Assert.That(Shown.Last(), [Is].EqualTo("|This is the First Page"))
        ' A refused Previous on the first page leaves the counter at 1.
        Assert.That(Ctl(Of Label)("lblPdfPageCount").Text, [Is].EqualTo("1"))
    End Sub

    <Test>
    Public Sub MultiPageTiffIsSplitIntoPages()
        ' A two-frame TIFF at 300 dpi, built from the two generated images.
        Dim tif As String = MakeTiff(Path.Combine(source, Ack & ".tif"), 300, New Bitmap(Jpeg(source, "a.jpg", 120, 90, 300)), New Bitmap(Jpeg(source, "b.jpg", 60, 50, 300)))
        Browse(tif)
        ' The frames are written into PANFORMS as Ack_1.Jpg and Ack_2.Jpg, with a capital J.
        Assert.That(Directory.GetFiles(Path.Combine(base, "PANFORMS")).Select(Function(f) Path.GetFileName(f)), [Is].EquivalentTo({Ack & "_1.Jpg", Ack & "_2.Jpg"}))
        Assert.That(PageImage().Size, [Is].EqualTo(New Size(120, 90)))
        Assert.That(Ctl(Of TextBox)("txtAckNo").Text, [Is].EqualTo(Ack))
        ' The TIFF frames reuse the PDF page labels and buttons.
        Assert.That(Ctl(Of Label)("lblPdfPageCounts").Text, [Is].EqualTo("2"))
        Click(crop, "btnNextPdf_Click")
        Assert.That(PageImage().Size, [Is].EqualTo(New Size(60, 50)))
    End Sub

    <Test>
    Public Sub DraggingCropsThePixelsUnderTheMouse()
        Browse(Jpeg(source, Ack & ".jpg", 700, 500, 200))
        Click(crop, "btnCropPhoto_Click")
        ' Dragging from (100, 50) to (160, 130) gives a 60 by 80 crop.
        Drag("crobPictureBox", 100, 50, 160, 130)
        Dim photo As Bitmap = Ctl(Of PictureBox)("PreviewPhotoPictureBox").Image
        Assert.That(photo.Size, [Is].EqualTo(New Size(60, 80)))
        ' Pixel (30, 40) of the crop matches page pixel (100+30, 50+40) = (130, 90). The band of 8
        ' either side allows small colour drift in the red channel.
        Assert.That(photo.GetPixel(30, 40).R, [Is].InRange(CInt(CType(PageImage(), Bitmap).GetPixel(130, 90).R) - 8, CInt(CType(PageImage(), Bitmap).GetPixel(130, 90).R) + 8))
        ' The resizing track bar enlarges the photo crop.
        Ctl(Of TrackBar)("resizingTrackBar").Value = 2
        ' The handler is called by hand, because setting Value here does not run it. At value 2
        ' the 60 by 80 crop becomes 120 by 160.
        Click(crop, "resizingTrackBar_ValueChanged")
        Assert.That(Ctl(Of PictureBox)("PreviewPhotoPictureBox").Image.Size, [Is].EqualTo(New Size(120, 160)))

        Click(crop, "btnCropSign_Click")
        ' Dragging from (10, 300) to (410, 350) gives a 400 by 50 signature crop.
        Drag("crobPictureBox", 10, 300, 410, 350)
        Assert.That(Ctl(Of PictureBox)("PreviewSignPictureBox").Image.Size, [Is].EqualTo(New Size(400, 50)))
        ' A crop this wide leaves the preview box at 333 by 137, while the image keeps its full
        ' size.
        Assert.That(Ctl(Of PictureBox)("PreviewSignPictureBox").Size, [Is].EqualTo(New Size(333, 137)))
        Drag("crobPictureBox", 10, 300, 110, 350)
        ' A crop of 100 by 50 sizes the box to itself.
        Assert.That(Ctl(Of PictureBox)("PreviewSignPictureBox").Size, [Is].EqualTo(New Size(100, 50)))
    End Sub

    <Test>
    Public Sub FixedSizeCroppingUsesItsFrames()
        Browse(Jpeg(source, Ack & ".jpg", 700, 500, 200))
        ' With fixed cropping, the drag only places the frame. Its 10 by 10 size is ignored.
        CType(Field(crop, "rbFixedCrop"), RadioButton).Checked = True
        Click(crop, "btnCropPhoto_Click")
        Drag("crobPictureBox", 10, 10, 20, 20)
        ' The photo frame is 244 by 360.
        Assert.That(Ctl(Of PictureBox)("PreviewPhotoPictureBox").Image.Size, [Is].EqualTo(New Size(244, 360)))
        Click(crop, "btnCropSign_Click")
        Drag("crobPictureBox", 10, 10, 20, 20)
        ' The signature frame is 548 by 164.
        Assert.That(Ctl(Of PictureBox)("PreviewSignPictureBox").Image.Size, [Is].EqualTo(New Size(548, 164)))
    End Sub

    <Test>
    Public Sub ZoomEnlargesThePage()
        Browse(Jpeg(source, Ack & ".jpg", 120, 90, 200))
        Ctl(Of TrackBar)("resizingTrackBar").Value = 2
        Click(crop, "resizingTrackBar_Scroll")
        ' Zoom 2 doubles 120 by 90 to 240 by 180.
        Assert.That(PageImage().Size, [Is].EqualTo(New Size(240, 180)))
        ' Each value zooms the page as loaded, not the last zoom.
        Ctl(Of TrackBar)("resizingTrackBar").Value = 3
        Click(crop, "resizingTrackBar_Scroll")
        ' 360 by 270 is 3 times the loaded 120 by 90. Compounding on 240 by 180 would give 720 by
        ' 540.
        Assert.That(PageImage().Size, [Is].EqualTo(New Size(360, 270)))
    End Sub

    <Test>
    Public Sub RotatePhotoAndSignRoundTripThroughTheRotateDialog()
        ' Crops are set directly, with no page loaded, so only the rotate path is exercised.
        Ctl(Of PictureBox)("PreviewPhotoPictureBox").Image = New Bitmap(40, 20)
        Ctl(Of PictureBox)("PreviewSignPictureBox").Image = New Bitmap(100, 30)
        For Each rotate As String In {"btnRotate_Click", "btnRotateSign_Click"}
            ' The callback is registered before each click. It turns the dialog once and confirms
            ' with OK.
            Handle(Sub(dialog)
                       Click(dialog, "btnRotate_Click")
                       Click(dialog, "btnOK_Click")
                   End Sub)
            Click(crop, rotate)
        Next
        ' One turn swaps width and height, from 40 by 20 to 20 by 40 and from 100 by 30 to 30 by
        ' 100.
        Assert.That(Ctl(Of PictureBox)("PreviewPhotoPictureBox").Image.Size, [Is].EqualTo(New Size(20, 40)))
        Assert.That(Ctl(Of PictureBox)("PreviewSignPictureBox").Image.Size, [Is].EqualTo(New Size(30, 100)))
    End Sub

    <Test>
    Public Sub SaveWritesPhotoAndSignWithTheChecksumTrailerAndMovesOn()
        ' The PDF is written straight into PANFORMS, where Bulk Crop looks for forms.
        Dim pdf As String = MakePdf(Path.Combine(base, "PANFORMS", "Form_" & Ack & ".pdf"), Jpeg(source, "a.jpg", 700, 500, 300), Jpeg(source, "b.jpg", 300, 200, 300))
        Ctl(Of TextBox)("txtBatch").Text = "42"
        ' Bulk Crop loads the first waiting form and fills the Ack No from its name.
        Click(crop, "btnBulkCrop_Click")
        Assert.That(Ctl(Of TextBox)("txtAckNo").Text, [Is].EqualTo(Ack))
        Click(crop, "btnCropPhoto_Click")
        ' A 150 by 200 photo crop.
        Drag("crobPictureBox", 100, 50, 250, 250)
        Click(crop, "btnCropSign_Click")
        ' A 290 by 80 signature crop.
        Drag("crobPictureBox", 10, 300, 300, 380)
        ' The two answers cover the two dialogs checked at the end: the save notice and the bulk
        ' count.
        Answer(DialogResult.OK)
        Answer(DialogResult.OK)

        Click(crop, "cropSaveBtn_Click")

        Dim photo As String = Path.Combine(base, "000042", "000042_PHOTO", Ack & "_Photo.Jpg")
        Dim sign As String = Path.Combine(base, "000042", "000042_SIG", Ack & "_Sig.Jpg")
        Using img As New Bitmap(photo)
            ' The saved photo is 204 by 204 whatever the 150 by 200 drag was.
            Assert.That(img.Size, [Is].EqualTo(New Size(204, 204)))
        End Using
        Using img As New Bitmap(sign)
            ' The signature keeps its dragged size: 300 − 10 by 380 − 300.
            Assert.That(img.Size, [Is].EqualTo(New Size(290, 80)))
        End Using
        For Each saved As String In {photo, sign}
            ' image bytes, 00, 08 00 0F 00, the 15-digit checksum, "l1.6", 08 00 0F 00, the ack no
            Dim bytes() As Byte = IO.File.ReadAllBytes(saved)
            ' The trailer is 5 + 15 + 4 + 4 + 15 = 43 bytes, so n is its first byte.
            Dim n As Integer = bytes.Length - 43
            ' Offset n+5 holds the 15-digit checksum plus "l1.6" (19 characters). Offset n+28 is
            ' after 5 + 15 + 4 + 4 bytes and holds the 15-digit Ack No.
            Dim trailer As String = Text.Encoding.ASCII.GetString(bytes, n + 5, 19) & "|" & Text.Encoding.ASCII.GetString(bytes, n + 28, 15)
            Dim sum As Long = 0
            ' The checksum is each image byte times its index, for indexes 1 to n−1. Byte 0 is
            ' skipped. For example, bytes 10 and 20 at indexes 1 and 2 add 1×10 + 2×20 = 50. Long
            ' keeps large files from overflowing.
            For i As Integer = 1 To n - 1
                sum += CLng(i) * bytes(i)
            Next
            ' Two separator groups: 00 08 00 0F 00 before the checksum, and 08 00 0F 00 before the
            ' Ack No.
            Assert.That(bytes.Skip(n).Take(5).Concat(bytes.Skip(n + 24).Take(4)), [Is].EqualTo({0, 8, 0, 15, 0, 8, 0, 15, 0}))
            ' The checksum is written zero-padded to 15 digits, so the 50 from the example above
            ' would appear as fourteen zeros followed by 50.
            Assert.That(trailer, [Is].EqualTo(sum.ToString("000000000000000") & "l1.6|" & Ack))
        Next
        Assert.That(IO.File.Exists(Path.Combine(base, "ACCEPTED_FORMS", "Form_" & Ack & ".pdf")))
        ' After a save, the form moves to ACCEPTED_FORMS and PANFORMS is left empty.
        Assert.That(Directory.GetFiles(Path.Combine(base, "PANFORMS")), [Is].Empty)
        Assert.That(Directory.GetFiles(Path.Combine(base, "000042", "000042_PHOTO")).Length, [Is].EqualTo(1))
        Assert.That(Ctl(Of Label)("gLblFilesProcessed").Text, [Is].EqualTo("1"))
        Assert.That(Shown, [Is].EqualTo({"Save Cropped Image|Cropped Image(s) Saved", "Alert.. Bulk Cropping Count|Total Bulk Cropping Done : 1"}))
        ' The public SavePhoto reports True when writing a fresh bitmap to a new path.
        Assert.That(crop.SavePhoto(New Bitmap(20, 20), Path.Combine(source, "resized.Jpg"), 10, 10), [Is].True)
    End Sub

    <Test>
    Public Sub BulkCropRejectsAndCountsBadFilesAndStopsAtAGoodOne()
        ' Two bad forms: one with a bad name, and one with a good name but grey.
        Jpeg(Path.Combine(base, "PANFORMS"), "scan_1.jpg", 40, 30, 200)
        Jpeg(Path.Combine(base, "PANFORMS"), "111111111111111.png", 40, 30, 200, grey:=True)
        Ctl(Of TextBox)("txtBatch").Text = "7"
        ' The three answers cover the two rejection alerts and the closing count alert.
        For i As Integer = 1 To 3
            Answer(DialogResult.OK)
        Next
        Click(crop, "btnBulkCrop_Click")
        Assert.That(Shown.Last(), [Is].EqualTo("Alert.. Bulk Cropping Count|Total Bulk Cropping Done : 0"))
        ' Each Browse File starts the counters again.
        Assert.That(Ctl(Of Label)("gLblFilesRejected").Text, [Is].EqualTo("2"))
        ' Both bad files are moved out of PANFORMS, so no later run meets them again.
        Assert.That(Directory.GetFiles(Path.Combine(base, "REJECTED_FORMS")).Length, [Is].EqualTo(2))
        ' The batch is padded, "7" becoming "000007".
        Assert.That(Ctl(Of TextBox)("txtBatch").Text, [Is].EqualTo("000007"))

        ' The grey file is replaced with a good one. scan_1.jpg was already moved by the first
        ' run.
        IO.File.Delete(Path.Combine(base, "PANFORMS", "111111111111111.png"))
        Jpeg(Path.Combine(base, "PANFORMS"), Ack & ".jpg", 40, 30, 200)
        ' Clears the record, so the empty check below covers only the second run.
        ResetDialogs()
        Click(crop, "btnBulkCrop_Click")
        Assert.That(PageImage(), [Is].Not.Null)
        Assert.That(Ctl(Of TextBox)("txtAckNo").Text, [Is].EqualTo(Ack))
        ' Bulk Crop stops at the good form, shows it and raises no dialog.
        Assert.That(Shown, [Is].Empty)
    End Sub

    <Test>
    Public Sub AFileThatCannotBeCopiedToRejectedStaysWhereItIs()
        ' A folder of the same name in REJECTED_FORMS stands for a file there that cannot be replaced.
        Dim pdf As String = MakePdf(Path.Combine(source, "Form_" & Ack & ".pdf"), Jpeg(source, "a.jpg", 120, 90, 150))
        ' The folder blocks the move of the rejected PDF.
        Directory.CreateDirectory(Path.Combine(base, "REJECTED_FORMS", "Form_" & Ack & ".pdf"))
        Browse(pdf, DialogResult.OK)
        Assert.That(Shown.Last(), Does.StartWith("Alert..Image DPI|"))
        ' The DPI alert is still shown, but the file stays in source.
        Assert.That(IO.File.Exists(pdf), "low DPI")

        IO.File.Delete(pdf)
        ' The same path now holds a good 300 dpi PDF.
        MakePdf(pdf, Jpeg(source, "b.jpg", 120, 90, 300))
        Browse(pdf)
        ' Yes confirms the rejection, and OK answers the alert that follows.
        Answer(DialogResult.Yes)
        Answer(DialogResult.OK)
        Click(crop, "btnRejectFile_Click")
        Assert.That(IO.File.Exists(pdf), "Reject")

        Dim badName As String = Jpeg(Path.Combine(base, "PANFORMS"), "scan.jpg", 40, 30, 200)
        ' The same block applies to a bad-named form met by Bulk Crop.
        Directory.CreateDirectory(Path.Combine(base, "REJECTED_FORMS", "scan.jpg"))
        Answer(DialogResult.OK)
        Answer(DialogResult.OK)
        Click(crop, "btnBulkCrop_Click")
        ' The run still ends with the count alert and shows no page, and the file is not moved.
        Assert.That(Shown.Last(), [Is].EqualTo("Alert.. Bulk Cropping Count|Total Bulk Cropping Done : 0"))
        Assert.That(PageImage(), [Is].Null)
        Assert.That(IO.File.Exists(badName))
    End Sub

    <Test>
    Public Sub OtherFormsPagesAreKeptWhenTheAckNoIsEmpty()
        ' The operator empties Ack No, then saves the form shown.
        Jpeg(Path.Combine(base, "PANFORMS"), Ack & ".jpg", 700, 500, 200)
        Ctl(Of TextBox)("txtBatch").Text = "42"
        ' Bulk Crop shows Ack.jpg and leaves any other form in PANFORMS.
        Click(crop, "btnBulkCrop_Click")
        ' A second form arrives after Bulk Crop started, so it waits in PANFORMS.
        Dim pending As String = Jpeg(Path.Combine(base, "PANFORMS"), "222222222222222.Jpg", 40, 30, 200)
        Click(crop, "btnCropPhoto_Click")
        Drag("crobPictureBox", 100, 50, 250, 250)
        Click(crop, "btnCropSign_Click")
        Drag("crobPictureBox", 10, 300, 300, 380)
        Ctl(Of TextBox)("txtAckNo").Text = ""
        Answer(DialogResult.OK)
        Click(crop, "cropSaveBtn_Click")
        ' Saving with an empty Ack No leaves other forms in PANFORMS alone.
        Assert.That(IO.File.Exists(pending), "Save")

        ' ... or Clear All while a PDF waits in PANFORMS.
        Ctl(Of TextBox)("txtAckNo").Text = ""
        ' A dummy PDF in PANFORMS while Clear All runs. It is deleted again so it does not stay
        ' for the steps below.
        IO.File.WriteAllText(Path.Combine(base, "PANFORMS", "333333333333333.Pdf"), "x")
        Click(crop, "cropCancelBtn1_Click")
        ' Clear All with an empty Ack No leaves the pending form untouched.
        Assert.That(IO.File.Exists(pending), "Clear All")
        IO.File.Delete(Path.Combine(base, "PANFORMS", "333333333333333.Pdf"))

        ' A file rejected while Ack No is still empty.
        Browse(Jpeg(source, "111111111111111.jpg", 40, 30, 72), DialogResult.OK)
        ' Clear All left Ack No empty, so this rejection also runs with it empty.
        Assert.That(IO.File.Exists(pending), "reject")

        ' The operator empties Ack No, then rejects the form shown.
        Browse(MakePdf(Path.Combine(source, "Form_" & Ack & ".pdf"), Jpeg(source, "a.jpg", 120, 90, 300)))
        Ctl(Of TextBox)("txtAckNo").Text = ""
        Answer(DialogResult.Yes)
        Click(crop, "btnRejectFile_Click")
        ' Rejecting with an emptied Ack No leaves the pending form too.
        Assert.That(IO.File.Exists(pending), "Reject")
    End Sub

    <Test>
    Public Sub SavingABrowsedFileLeavesTheFormOfAnEarlierBulkCrop()
        Dim pending As String = Jpeg(Path.Combine(base, "PANFORMS"), "222222222222222.jpg", 40, 30, 200)
        Ctl(Of TextBox)("txtBatch").Text = "42"
        ' Bulk Crop shows the pending form, and Clear All then abandons it.
        Click(crop, "btnBulkCrop_Click")
        Click(crop, "cropCancelBtn1_Click")
        ' A different file is browsed from source and saved under batch 42.
        Browse(Jpeg(source, Ack & ".jpg", 700, 500, 200))
        Click(crop, "btnCropPhoto_Click")
        Drag("crobPictureBox", 100, 50, 250, 250)
        Click(crop, "btnCropSign_Click")
        Drag("crobPictureBox", 10, 300, 300, 380)
        Answer(DialogResult.OK)
        Click(crop, "cropSaveBtn_Click")
        Assert.That(IO.File.Exists(Path.Combine(base, "000042", "000042_PHOTO", Ack & "_Photo.Jpg")))
        ' The form from the abandoned bulk crop is still in PANFORMS after the save.
        Assert.That(IO.File.Exists(pending))
    End Sub

    <Test>
    Public Sub RejectMovesTheFormAwayAndGoesOn()
        Dim pdf As String = MakePdf(Path.Combine(source, "Form_" & Ack & ".pdf"), Jpeg(source, "a.jpg", 120, 90, 300), Jpeg(source, "b.jpg", 60, 50, 300))
        Browse(pdf)
        ' Yes confirms the rejection, and OK answers the closing count alert.
        Answer(DialogResult.Yes)
        Answer(DialogResult.OK)
        Click(crop, "btnRejectFile_Click")
        Assert.That(IO.File.Exists(pdf), [Is].False)
        Assert.That(IO.File.Exists(Path.Combine(base, "REJECTED_FORMS", "Form_" & Ack & ".pdf")))
        ' No page files of the PDF remain in PANFORMS.
        Assert.That(Directory.GetFiles(Path.Combine(base, "PANFORMS")), [Is].Empty)
        Assert.That(PageImage(), [Is].Null)
        Assert.That(Ctl(Of Label)("gLblFilesRejected").Text, [Is].EqualTo("1"))
        ' After the reject, the module goes on to count bulk cropping. With PANFORMS empty, the
        ' count is 0.
        Assert.That(Shown.Last(), [Is].EqualTo("Alert.. Bulk Cropping Count|Total Bulk Cropping Done : 0"))
    End Sub

    <Test>
    Public Sub ClearAllEmptiesTheScreen()
        Dim pdf As String = MakePdf(Path.Combine(source, "Form_" & Ack & ".pdf"), Jpeg(source, "a.jpg", 120, 90, 300), Jpeg(source, "b.jpg", 60, 50, 300))
        Browse(pdf)
        ' Moving to page 2 first proves Clear All puts the counter back to 1.
        Click(crop, "btnNextPdf_Click")
        Click(crop, "cropCancelBtn1_Click")
        Assert.That(PageImage(), [Is].Null)
        ' Batch and Ack No both end up empty.
        Assert.That(Ctl(Of TextBox)("txtBatch").Text & Ctl(Of TextBox)("txtAckNo").Text, [Is].Empty)
        Assert.That(Ctl(Of Button)("btnNextPdf").Visible, [Is].False)
        Assert.That(Ctl(Of Label)("glblTotalFiles").Text, [Is].EqualTo("0"))
        Assert.That(intNextPDFBtnPressed, [Is].EqualTo(1))
    End Sub

    <Test>
    Public Sub ExitGoesBackToMainFrameWhereScanWorksAgain()
        ' Opening the crop module in SetUp set visibility to Back.
        Assert.That(g_FormVisibility, [Is].EqualTo(FormVisibility.Back))
        Answer(DialogResult.OK)
        ' Exit raises one dialog, answered OK.
        Click(crop, "btnExit_Click")
        Assert.That(g_FormVisibility, [Is].EqualTo(FormVisibility.Front))
        Assert.That(crop.Visible, [Is].False)
        ' Exit makes both panels of the main frame visible again.
        Assert.That(main.PnlMainFrame.Visible And main.PnlSc.Visible, [Is].True)

        Answer(DialogResult.OK)
        Click(main, "menuItemScan_Click")
        ' With visibility back to Front, Scan gets past the crop-module check and stops at the
        ' empty batch check instead.
        Assert.That(Shown.Last(), Does.StartWith("Create Batch|"))
    End Sub

    <Test>
    Public Sub AckCheckUnlocksCroppingOnlyForTheSameNumber()
        Browse(Jpeg(Path.Combine(base, "PANFORMS"), Ack & ".jpg", 40, 30, 200))
        ' Check Ack No opens a panel that asks for the number again.
        Click(crop, "btnCheckAckNo_Click")
        Assert.That(Ctl(Of Panel)("pnlAckNo").Visible, [Is].True)
        Ctl(Of TextBox)("txtSBarCode").Text = Ack
        ' A matching number enables the crop box and hides the panel.
        Click(crop, "btnOK_Click")
        Assert.That(Ctl(Of PictureBox)("crobPictureBox").Enabled And Not Ctl(Of Panel)("pnlAckNo").Visible, [Is].True)

        Click(crop, "btnCheckAckNo_Click")
        Ctl(Of TextBox)("txtSBarCode").Text = "999999999999999"
        Answer(DialogResult.OK)
        ' A mismatching number clears the page and disables cropping. It ends with the count alert
        ' at 0.
        Click(crop, "btnOK_Click")
        Assert.That(PageImage(), [Is].Null)
        Assert.That(Ctl(Of PictureBox)("crobPictureBox").Enabled, [Is].False)
        Assert.That(Shown.Last(), [Is].EqualTo("Alert.. Bulk Cropping Count|Total Bulk Cropping Done : 0"))
    End Sub

    <Test>
    Public Sub ImageToPdfWritesBesideTheProgram()
        ' A new AdobeDetection form, separate from the crop module.
        Dim frm As New AdobeDetection
        frm.Show()
        ChooseFile(Jpeg(source, "scan42.jpg", 120, 90, 200))
        Click(frm, "btnImageToPDF_Click")
        ' The PDF is named after the image and written to Application.StartupPath. Close releases
        ' the file.
        Dim reader As New iTextSharp.text.pdf.PdfReader(Path.Combine(Application.StartupPath, "scan42.pdf"))
        Assert.That(reader.NumberOfPages, [Is].EqualTo(1))
        reader.Close()
        frm.Close()
    End Sub

End Class

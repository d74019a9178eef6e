Imports System.Configuration
Imports DetectImageNew.TwainGui

''' <summary>
''' Runs each test on a single-threaded apartment thread, as Windows Forms needs.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class MainFrameTests

    Private frm As MainFrame

    <SetUp>
    Public Sub OpenMainFrame()
        ResetDialogs()
        g_FormVisibility = FormVisibility.Front
        frm = DetectImageNew.My.MyProject.Forms.MainFrame
        frm.Show()
        ' The returned folder is not kept. Tests that need it read g_strScanCropPath(0) instead.
        NewBase()
    End Sub

    <TearDown>
    Public Sub CloseMainFrame()
        DetectImageNew.My.MyProject.Forms.MainFrame = Nothing
    End Sub

    <Test>
    Public Sub StartMakesTheWorkingFoldersAndClearsLeftovers()
        ' ScanCropPath.txt beside the program names the base folder.
        DetectImageNew.My.MyProject.Forms.MainFrame = Nothing
        ' The base folder is the text before the first "~" in ScanCropPath.txt, made absolute.
        Dim base As String = Path.GetFullPath(Split(File.ReadAllText(Path.Combine(Application.StartupPath, "ScanCropPath.txt")), "~")(0))
        If Directory.Exists(base) Then Directory.Delete(base, True)
        Directory.CreateDirectory(Path.Combine(base, "PANFORMS"))
        Directory.CreateDirectory(Path.Combine(base, "REJECTED_FORMS"))
        ' The same name exists in PANFORMS and REJECTED_FORMS. 333333333333333 carries a Form_
        ' prefix and a _1 page suffix. 444444444444444.Jpg has neither.
        File.WriteAllText(Path.Combine(base, "PANFORMS", "111111111111111.pdf"), "x")
        File.WriteAllText(Path.Combine(base, "REJECTED_FORMS", "111111111111111.pdf"), "x")
        File.WriteAllText(Path.Combine(base, "PANFORMS", "222222222222222.pdf"), "x")
        File.WriteAllText(Path.Combine(base, "PANFORMS", "Form_333333333333333_1.Jpg"), "x")
        File.WriteAllText(Path.Combine(base, "PANFORMS", "444444444444444.Jpg"), "x")
        File.WriteAllText(Path.Combine(base, "left.jpg"), "x")
        File.WriteAllText(Path.Combine(base, "left.pdf"), "x")

        ' Fetching the default instance builds a new MainFrame, whose start-up work acts on the
        ' folders just prepared.
        frm = DetectImageNew.My.MyProject.Forms.MainFrame

        For Each folder As String In {"REJECTED_FORMS", "ACCEPTED_FORMS", "SCANNED_PDF", "PANFORMS"}
            Assert.That(Directory.Exists(Path.Combine(base, folder)), folder)
        Next
        ' Start-up removes the PANFORMS copy of a form already in REJECTED_FORMS, and removes the
        ' Form_ page file. The other two forms are kept.
        Assert.That(Directory.GetFiles(Path.Combine(base, "PANFORMS")).Select(Function(f) Path.GetFileName(f)),
                    [Is].EquivalentTo({"222222222222222.pdf", "444444444444444.Jpg"}))
        Assert.That(File.Exists(Path.Combine(base, "REJECTED_FORMS", "111111111111111.pdf")))
        ' Loose files directly in the base folder are removed.
        Assert.That(Directory.GetFiles(base), [Is].Empty)
    End Sub

    <Test>
    Public Sub ScanNowRefusesAMissingOrShortBatchOrAckNo()
        Dim txtBatch As TextBox = Field(frm, "txtBatch"), txtAckNo As TextBox = Field(frm, "txtAckNo")
        txtBatch.Text = "42"
        txtAckNo.Text = ""
        Answer(DialogResult.OK)
        ' First attempt: the Ack No is empty.
        Click(frm, "menuItemScan_Click")
        ' Second attempt: 5 digits, not 15.
        txtAckNo.Text = "12345"
        Answer(DialogResult.OK)
        Click(frm, "menuItemScan_Click")
        Assert.That(Shown, [Is].EqualTo({"Create Batch|Please enter a Batch Number/Acknowledgement No from PAN Receipt",
                                        "Create Batch|Please enter valid 15 digits Acknowledgement No from PAN Receipt"}))
        Assert.That(frm.MdiChildren, [Is].Empty)
        ' Scan is refused before the batch is padded, so "42" stays as typed.
        Assert.That(txtBatch.Text, [Is].EqualTo("42"))
    End Sub

    <Test>
    Public Sub ScanNowOpensOnePageWindowPerScannedPage()
        ' The scanner folder is named in the app config and resolved under the test base
        ' directory. It is emptied and given two pages, a jpg and a png.
        Dim scanner As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("ScannerFolder"))
        If Directory.Exists(scanner) Then Directory.Delete(scanner, True)
        Directory.CreateDirectory(scanner)
        MakeImage(Path.Combine(scanner, "page1.jpg"), 120, 80, 300)
        MakeImage(Path.Combine(scanner, "page2.png"), 60, 90, 300)
        CType(Field(frm, "txtBatch"), TextBox).Text = "42"
        CType(Field(frm, "txtAckNo"), TextBox).Text = "123456789012345"

        ' The scanner's message reaches MainFrame's filter through the message loop.
        Click(frm, "menuItemScan_Click")
        ' Runs a message loop until the first page window opens or 10 seconds pass. The Idle
        ' handler checks after each burst of messages.
        Dim loopContext As New ApplicationContext
        Dim started As DateTime = DateTime.Now
        Dim transferred As EventHandler = Sub()
                                              If frm.MdiChildren.Length > 0 OrElse (DateTime.Now - started).TotalSeconds > 10 Then loopContext.ExitThread()
                                          End Sub
        AddHandler Application.Idle, transferred
        Application.Run(loopContext)
        ' Removing the handler keeps later message loops from being cut short.
        RemoveHandler Application.Idle, transferred

        Dim pages = frm.MdiChildren.OfType(Of PicForm)().ToList()
        ' Each scanned page gets its own MDI window, numbered Pic1 and Pic2.
        Assert.That(pages.Select(Function(p) p.Text), [Is].EquivalentTo({"Scanning & Cropping Image1_Pic1", "Scanning & Cropping Image1_Pic2"}))
        Dim page1 As Bitmap = pages.First(Function(p) p.Text.EndsWith("Pic1")).picPage.Image
        Assert.That(page1.Size, [Is].EqualTo(New Size(120, 80)))
        Assert.That(page1.GetPixel(110, 40).R, [Is].GreaterThan(200))
        ' The batch is padded, and the Ack No is kept globally for the scan.
        Assert.That(CType(Field(frm, "txtBatch"), TextBox).Text, [Is].EqualTo("000042"))
        Assert.That(g_ScannerAcknowlegementNo, [Is].EqualTo("123456789012345"))
        Assert.That(frm.Enabled, [Is].True)
    End Sub

    <Test>
    Public Sub SelectScannerShowsTheSourceAndScanWaitsWhileCropping()
        ' Select Scanner shows exactly one dialog, captioned Select Source.
        Answer(DialogResult.OK)
        Click(frm, "menuItemSelSrc_Click")
        Assert.That(Shown.Single(), Does.StartWith("Select Source|"))

        ' While cropping is in front, Scan refuses to start.
        g_FormVisibility = FormVisibility.Back
        Answer(DialogResult.OK)
        Click(frm, "menuItemScan_Click")
        Assert.That(Shown.Last(), [Is].EqualTo("Alert...|Exit Cropping Module and then Start Scanning Process"))
    End Sub

    <Test>
    Public Sub RotateTurnsThePhotoOnOkAndKeepsItOnCancel()
        Dim box As PictureBox = Field(frm, "ScannerPreviewPhotoPictureBox")
        ' A 40 by 20 photo, so one turn shows as 20 by 40.
        box.Image = New Bitmap(40, 20)
        Handle(Sub(dialog)
                   Click(dialog, "btnRotate_Click")
                   Click(dialog, "btnOK_Click")
               End Sub)
        Click(frm, "btnRotate_Click")
        Assert.That(box.Image.Size, [Is].EqualTo(New Size(20, 40)))
        Assert.That(Shown.Single(), Does.StartWith("Rotate Image|"))

        Dim before As Image = box.Image
        Handle(Sub(dialog)
                   Click(dialog, "btnRotate_Click")
                   Click(dialog, "btnCancel_Click")
               End Sub)
        Click(frm, "btnRotate_Click")
        ' Cancel keeps the very same Image object, not an equal copy.
        Assert.That(box.Image, [Is].SameAs(before))
    End Sub

    <Test>
    Public Sub SaveWritesBothCropsWithTheTrailerAndRefusesAnIncompleteAckNo()
        ' The base folder read from the global path list that start-up filled.
        Dim base As String = g_strScanCropPath(0)
        Const Ack As String = "123456789012345"
        Dim txtBatch As TextBox = Field(frm, "txtBatch"), txtAckNo As TextBox = Field(frm, "txtAckNo")
        Dim photoBox As PictureBox = Field(frm, "ScannerPreviewPhotoPictureBox"), signBox As PictureBox = Field(frm, "ScannerPreviewSignPictureBox")
        ' Writes 60 by 80 and 90 by 30 images under base and loads them as the two crops. It is
        ' called before the save.
        Dim crops = Sub()
                        photoBox.Image = New Bitmap(MakeImage(Path.Combine(base, "p.png"), 60, 80, 300))
                        signBox.Image = New Bitmap(MakeImage(Path.Combine(base, "s.png"), 90, 30, 300))
                    End Sub
        txtBatch.Text = "000042"
        ' Sets the DPI globals that a scan would otherwise set.
        g_XDPI = 300 : g_YDPI = 300

        ' After a save the ack number is empty, and a trailer without its 15 digits would be corrupt.
        crops()
        txtAckNo.Text = ""
        Answer(DialogResult.OK)
        Click(frm, "cropSaveBtn_Click")
        Assert.That(Shown.Last(), [Is].EqualTo("Save Cropped Image|Please enter valid 15 digits Acknowledgement No from PAN Receipt"))
        ' The refused save writes nothing to the photo folder.
        Assert.That(Directory.GetFiles(Path.Combine(base, "000042", "000042_PHOTO")), [Is].Empty)

        txtAckNo.Text = Ack
        Answer(DialogResult.OK)
        Click(frm, "cropSaveBtn_Click")
        Assert.That(Shown.Last(), [Is].EqualTo("Save Cropped Image|Cropped Image Saved"))
        For Each saved As String In {Path.Combine(base, "000042", "000042_PHOTO", Ack & "_Photo.Jpg"), Path.Combine(base, "000042", "000042_SIG", Ack & "_Sig.Jpg")}
            Dim bytes() As Byte = File.ReadAllBytes(saved)
            ' The last 19 bytes are the 08 00 0F 00 separator followed by the 15-character Ack No.
            Assert.That(bytes.Skip(bytes.Length - 19).Take(4), [Is].EqualTo({8, 0, 15, 0}), saved)
            Assert.That(Text.Encoding.ASCII.GetString(bytes, bytes.Length - 15, 15), [Is].EqualTo(Ack), saved)
            ' One file per folder, which confirms the refused save left no output.
            Assert.That(Directory.GetFiles(Path.GetDirectoryName(saved)).Length, [Is].EqualTo(1), saved)
        Next
    End Sub

    <Test>
    Public Sub AUsbDiskWithoutPartitionsHasNoDriveLetter()
        ' A physical drive path with no partitions yields an empty string rather than an error.
        Assert.That(CallPrivate(frm, "GetDriveLetterFromDisk", "\\.\PHYSICALDRIVE1"), [Is].EqualTo(""))
    End Sub

    <Test>
    Public Sub UploadStoresASmallFileAndRefusesOneOfFourMegabytes()
        ' The upload folder is named in the app config and deleted first, so the checks below see
        ' only this run.
        Dim uploads As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("UploadFolder"))
        Dim small As String = Path.Combine(Path.GetTempPath(), "small_upload.bin")
        Dim large As String = Path.Combine(Path.GetTempPath(), "large_upload.bin")
        File.WriteAllBytes(small, {1, 2, 3})
        ' New Byte(3999999) holds 4,000,000 bytes, which is over the upload limit.
        File.WriteAllBytes(large, New Byte(3999999) {})
        If Directory.Exists(uploads) Then Directory.Delete(uploads, True)

        ' One answer for the upload status, one for the size alert.
        Answer(DialogResult.OK)
        Answer(DialogResult.OK)
        Dim upload As New clsFileUpload
        upload.UploadFile(small)
        upload.UploadFile(large)

        ' The small file is copied into the upload folder byte for byte. The large one is refused.
        Assert.That(File.ReadAllBytes(Path.Combine(uploads, "small_upload.bin")), [Is].EqualTo({1, 2, 3}))
        Assert.That(File.Exists(Path.Combine(uploads, "large_upload.bin")), [Is].False)
        Assert.That(Shown(0), Does.StartWith("File Upload|File Upload Status: "))
        Assert.That(Shown(1), [Is].EqualTo("File Size|The file selected exceeds the size limit for uploads."))
    End Sub

End Class

Imports iTextSharp.text.pdf

''' <summary>
''' Each test works under a fresh base folder with a source subfolder. The converters write into
''' folders beside source (PANFORMS, REJECTED_FORMS, ACCEPTED_FORMS, SCANNED_PDF) or next to the
''' input, and the asserts read those results back. The fixture uses STA because the tests create
''' and show Windows Forms.
''' </summary>
<TestFixture, Apartment(Threading.ApartmentState.STA)>
Public Class ConversionTests

    Private base As String
    Private source As String
    ''' <summary>
    ''' NUnit uses one fixture instance for all tests, so this single converter is shared, and any
    ''' state it keeps carries from one test to the next.
    ''' </summary>
    Private ReadOnly converter As New clsITextSharpConversion

    <SetUp>
    Public Sub NewFolders()
        ' This runs before every test. The acknowledgement number set below is what the output
        ' names carry even when the input is named otherwise, e.g. x.pdf in the PDF/A test becomes
        ' Form_123456789012345.Pdf.
        ResetDialogs()
        base = NewBase()
        source = Path.Combine(base, "source")
        Directory.CreateDirectory(source)
        g_ScannerAcknowlegementNo = "123456789012345"
    End Sub

    ''' <summary>
    ''' The extension comes from name, so this also makes face.png. Every image here uses the same
    ''' fixed 300 as the helper's fourth argument.
    ''' </summary>
    Private Function Jpeg(ByVal name As String, ByVal width As Integer, ByVal height As Integer, Optional ByVal grey As Boolean = False) As String
        Return MakeImage(Path.Combine(source, name), width, height, 300, grey)
    End Function

    ''' <summary>
    ''' Only the page count is needed. The reader is closed at once so the file is not held open for
    ''' later reads in the same test.
    ''' </summary>
    Private Shared Function Pages(ByVal pdf As String) As Integer
        Dim reader As New PdfReader(pdf)
        Pages = reader.NumberOfPages
        reader.Close()
    End Function

    ''' <summary>
    ''' The sizes are compared with EquivalentTo, so the test checks that both original pixel sizes
    ''' come out but not which page got _1 or _2. The expected path joins base and PANFORMS with a
    ''' forward slash, matching how the converter builds it.
    ''' </summary>
    <Test>
    Public Sub PdfPagesBecomeNumberedPageImagesInPanforms()
        Dim pdf As String = MakePdf(Path.Combine(source, "Form_123456789012345.pdf"), Jpeg("a.jpg", 120, 80), Jpeg("b.jpg", 90, 60))
        ' This is an arbitrary start value; the final assert shows that a successful conversion
        ' leaves it untouched.
        Dim intSucess As Integer = 7

        Dim first As String = converter.ConvertPDFtoImageArrays(pdf, intSucess)

        Assert.That(first, [Is].EqualTo(base & "/PANFORMS/Form_123456789012345_1.Jpg"))
        Dim sizes As New List(Of Size)
        For Each page As String In {"_1.Jpg", "_2.Jpg"}
            Using img As New Bitmap(Path.Combine(base, "PANFORMS", "Form_123456789012345" & page))
                sizes.Add(img.Size)
            End Using
        Next
        Assert.That(sizes, [Is].EquivalentTo({New Size(120, 80), New Size(90, 60)}))
        Assert.That(Directory.GetFiles(Path.Combine(base, "PANFORMS"), "*.Jpg").Length, [Is].EqualTo(2))
        Assert.That(intSucess, [Is].EqualTo(7))
    End Sub

    ''' <summary>
    ''' A file that only has a PDF header makes PdfReader fail. The converter then copies the raw
    ''' file to REJECTED_FORMS (its text still starts the same), shows exactly one alert, sets
    ''' intSucess to 0 and moves intNextPDFBtnPressed from 3 down to 1.
    ''' </summary>
    <Test>
    Public Sub DamagedPdfIsCopiedToRejectedAndGivesNoPage()
        Dim pdf As String = Path.Combine(source, "123456789012345.pdf")
        File.WriteAllText(pdf, "%PDF-1.4 this is not a PDF")
        Dim intSucess As Integer = 1
        intNextPDFBtnPressed = 3
        ' This supplies the OK for the rejection alert, so the modal box does not block the test.
        Answer(DialogResult.OK)

        Assert.That(converter.ConvertPDFtoImageArrays(pdf, intSucess), [Is].EqualTo(""))

        Assert.That(File.ReadAllText(Path.Combine(base, "REJECTED_FORMS", "123456789012345.pdf")), Does.StartWith("%PDF-1.4 this"))
        Assert.That(Shown.Single(), Does.StartWith("Alert...|This File is Rejected : " & pdf))
        Assert.That(intSucess, [Is].EqualTo(0))
        Assert.That(intNextPDFBtnPressed, [Is].EqualTo(1))
    End Sub

    ''' <summary>
    ''' Scan.pdf gives Scan_1.pdf and Scan_2.pdf in the same folder, one page each. A width of 90 on
    ''' the second file shows that page order and page size survive the split.
    ''' </summary>
    <Test>
    Public Sub SplitPdfWritesOneFilePerPage()
        Dim pdf As String = MakePdf(Path.Combine(source, "Scan.pdf"), Jpeg("a.jpg", 120, 80), Jpeg("b.jpg", 90, 60))
        converter.SplitePDF(pdf)
        Assert.That(Pages(Path.Combine(source, "Scan_1.pdf")), [Is].EqualTo(1))
        Assert.That(Pages(Path.Combine(source, "Scan_2.pdf")), [Is].EqualTo(1))
        Dim reader As New PdfReader(Path.Combine(source, "Scan_2.pdf"))
        Assert.That(reader.GetPageSize(1).Width, [Is].EqualTo(90))
        reader.Close()
    End Sub

    ''' <summary>
    ''' Output goes only to the given destination; no PDF named after the image may appear in
    ''' source.
    ''' </summary>
    <Test>
    Public Sub ImageToPdfWritesTheGivenDestination()
        Dim destination As String = Path.Combine(base, "ACCEPTED_FORMS", "Form_123456789012345.pdf")
        converter.ConvertImageToPdf(Jpeg("123456789012345.jpg", 120, 80), destination)
        Dim reader As New PdfReader(destination)
        Assert.That(reader.NumberOfPages, [Is].EqualTo(1))
        Assert.That(reader.GetPageSize(1).Width, [Is].EqualTo(120))
        reader.Close()
        Assert.That(File.Exists(Path.Combine(source, "123456789012345.pdf")), [Is].False)
    End Sub

    ''' <summary>
    ''' note.jpg has a JPEG name but text content. The call must skip it rather than fail, leaving
    ''' exactly 2 images in the form. The images are counted by walking every indirect object and
    ''' counting streams whose Subtype is Image. The form's name comes from
    ''' g_ScannerAcknowlegementNo, not from the input names.
    ''' </summary>
    <Test>
    Public Sub SeveralJpegsBecomeTheAcceptedFormAndNonImagesAreSkipped()
        Dim notAnImage As String = Path.Combine(source, "note.jpg")
        File.WriteAllText(notAnImage, "not an image")
        converter.MultipleJPGtoPDFFile({Jpeg("a.jpg", 120, 80), notAnImage, Jpeg("b.jpg", 90, 60)})
        Dim form As String = Path.Combine(base, "ACCEPTED_FORMS", "Form_123456789012345.pdf")
        Dim reader As New PdfReader(form)
        Dim images As Integer = 0
        For i As Integer = 0 To reader.XrefSize - 1
            Dim stream As PdfStream = TryCast(reader.GetPdfObject(i), PdfStream)
            If stream IsNot Nothing AndAlso PdfName.IMAGE.Equals(stream.Get(PdfName.SUBTYPE)) Then images += 1
        Next
        reader.Close()
        Assert.That(images, [Is].EqualTo(2))
    End Sub

    ''' <summary>
    ''' The first two pages' embedded JPEGs land in box1 and box2 at their pixel sizes, and btnNext
    ''' is made visible. A page whose image is not a JPEG stream instead sends the file to
    ''' REJECTED_FORMS with one alert.
    ''' </summary>
    <Test>
    Public Sub PdfImagesGoToThePictureBoxesAndOtherStreamsRejectTheFile()
        Dim btnNext As New Button With {.Visible = False}
        Dim box1 As New PictureBox, box2 As New PictureBox
        Dim pdf As String = MakePdf(Path.Combine(source, "Form_123456789012345.pdf"), Jpeg("a.jpg", 120, 80), Jpeg("b.jpg", 90, 60))
        converter.ConvertPDFtoImages(pdf, btnNext, box1, box2, 0, 300)
        Assert.That(box1.Image.Size, [Is].EqualTo(New Size(120, 80)))
        Assert.That(box2.Image.Size, [Is].EqualTo(New Size(90, 60)))
        Assert.That(btnNext.Visible, [Is].True)

        ' A PNG page is stored deflated, not as a JPEG stream.
        Dim png As String = MakeImage(Path.Combine(source, "p.png"), 60, 40, 300)
        Dim flatPdf As String = MakePdf(Path.Combine(source, "123456789012345.pdf"), png)
        Answer(DialogResult.OK)
        converter.ConvertPDFtoImages(flatPdf, btnNext, New PictureBox, New PictureBox, 0, 300)
        Assert.That(File.Exists(Path.Combine(base, "REJECTED_FORMS", "123456789012345.pdf")))
        Assert.That(Shown.Single(), Does.EndWith("Image is either Black and White OR DPI is less than 200"))
    End Sub

    ''' <summary>
    ''' Both pages are copied into the SCANNED_PDF output, and the GTS_PDFA1 marker is found by
    ''' searching the raw file text.
    ''' </summary>
    <Test>
    Public Sub PdfToPdfaCopiesEveryPageIntoScannedPdf()
        Dim pdf As String = MakePdf(Path.Combine(source, "x.pdf"), Jpeg("a.jpg", 120, 80), Jpeg("b.jpg", 90, 60))
        converter.ConvertPDFtoPDFA(pdf)
        Dim output As String = Path.Combine(base, "SCANNED_PDF", "Form_123456789012345.Pdf")
        Assert.That(Pages(output), [Is].EqualTo(2))
        Assert.That(File.ReadAllText(output), Does.Contain("GTS_PDFA1"))

        ' A PDF that cannot be read is reported to the caller.
        File.WriteAllText(pdf, "%PDF-1.4 this is not a PDF")
        ' Unlike ConvertPDFtoImageArrays, which reports failure through intSucess and a rejected
        ' copy, this converter lets the read failure reach the caller.
        Assert.That(Sub() converter.ConvertPDFtoPDFA(pdf), Throws.Exception)
    End Sub

    ''' <summary>
    ''' The returned bitmap keeps the 40x20 size. A BW_ copy with a .Jpg extension is also written
    ''' into base rather than beside the input. The pixel check allows red and blue to differ by up
    ''' to 5, since JPEG compression can shift the channels of a grey pixel slightly.
    ''' </summary>
    <Test>
    Public Sub GrayscaleCopyIsSavedInTheBaseFolder()
        Using colour As New Bitmap(Jpeg("face.png", 40, 20))
            Using returned As Bitmap = converter.ConvertToGrayscale(colour, "face.png")
                Assert.That(returned.Size, [Is].EqualTo(New Size(40, 20)))
            End Using
        End Using
        Using grey As New Bitmap(Path.Combine(base, "BW_face.Jpg"))
            Assert.That(grey.Size, [Is].EqualTo(New Size(40, 20)))
            Dim pixel As Color = grey.GetPixel(5, 10)
            Assert.That(Math.Abs(CInt(pixel.R) - pixel.B), [Is].LessThan(6))
        End Using
    End Sub

    ''' <summary>
    ''' The hex text holds two characters per file byte, so a 1,000-byte file gives 2,000
    ''' characters, and it starts FFD8, the JPEG start-of-image marker. Hex to Image then writes a
    ''' byte-identical file named after the picked image into Application.StartupPath.
    ''' </summary>
    <Test>
    Public Sub HexViewRoundTripsAnImageAndFlagsATamperedOne()
        Dim frm As New frmConversion
        frm.Show()
        Dim jpg As String = Jpeg("123456789012345.jpg", 30, 20)
        ChooseFile(jpg)
        Click(frm, "btnImageToHex_Click")
        Dim hex As String = CType(Field(frm, "txtHexString"), TextBox).Text
        Assert.That(hex, Does.StartWith("FFD8"))
        Assert.That(hex.Length, [Is].EqualTo(2 * New FileInfo(jpg).Length))

        Click(frm, "btnHexToImage_Click")
        Dim restored As String = Path.Combine(Application.StartupPath, "123456789012345.jpg")
        Assert.That(File.ReadAllBytes(restored), [Is].EqualTo(File.ReadAllBytes(jpg)))
        Assert.That(CType(Field(frm, "picBox"), PictureBox).Image.Size, [Is].EqualTo(New Size(30, 20)))

        ' These four bytes are not an image, so the form shows the tampered alert and leaves
        ' picBox empty.
        CType(Field(frm, "txtHexString"), TextBox).Text = "41424344"
        Answer(DialogResult.OK)
        Click(frm, "btnHexToImage_Click")
        Assert.That(Shown.Last(), [Is].EqualTo("Alert|Image is Tampered"))
        Assert.That(CType(Field(frm, "picBox"), PictureBox).Image, [Is].Null)
        frm.Close()

        ' Hex to Image before any image was picked has no file name to restore to.
        frm = New frmConversion
        frm.Show()
        CType(Field(frm, "txtHexString"), TextBox).Text = hex
        Answer(DialogResult.OK)
        Click(frm, "btnHexToImage_Click")
        Assert.That(Shown.Last(), [Is].EqualTo("Alert|Select an Image File first"))
        frm.Close()
    End Sub

    ''' <summary>
    ''' This drives AdobeDetection against the Acrobat stub. two.pdf yields two_Page_01 and
    ''' two_Page_02, one.pdf yields a single one.jpg, and the PDF/A run leaves two.pdf unchanged
    ''' while writing two_PDFA.pdf. The count of 6 covers every message box shown across all eight
    ''' clicks, including the cancelled ones.
    ''' </summary>
    <Test>
    Public Sub AcrobatConversionsFinish()
        Dim frm As New AdobeDetection
        frm.Show()
        Dim two As String = MakePdf(Path.Combine(source, "two.pdf"), Jpeg("a.jpg", 120, 80), Jpeg("b.jpg", 90, 60))
        Dim one As String = MakePdf(Path.Combine(source, "one.pdf"), Jpeg("c.jpg", 120, 80))
        ChooseFile(two)
        Click(frm, "btnPdfToImage_Click")
        ChooseFile(one)
        Click(frm, "btnPdfToImage_Click")
        Dim original() As Byte = File.ReadAllBytes(two)
        ChooseFile(two)
        Click(frm, "btnPDFtoPDFA_Click")
        ' A cancelled file dialog converts nothing.
        Click(frm, "btnPDFtoPDFA_Click")
        Click(frm, "btnPdfToImage_Click")
        Click(frm, "btnImageToPDF_Click")

        Assert.That(Directory.GetFiles(source, "*_Page_*.jpg").Select(Function(f) Path.GetFileName(f)), [Is].EquivalentTo({"two_Page_01.jpg", "two_Page_02.jpg"}))
        Using page As New Bitmap(Path.Combine(source, "one.jpg"))
            ' The size is 120x80 because the stub sizes its blank JPEG from the page, and this
            ' page was made from a 120x80 image.
            Assert.That(page.Size, [Is].EqualTo(New Size(120, 80)))
        End Using
        Assert.That(File.ReadAllBytes(two), [Is].EqualTo(original))
        Assert.That(Pages(Path.Combine(source, "two_PDFA.pdf")), [Is].EqualTo(2))
        Assert.That(Shown.Count, [Is].EqualTo(6))
        frm.Close()
    End Sub

End Class

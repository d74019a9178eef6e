' Wraps iTextSharp and System.Drawing for the scan workflow: splitting a PDF into one file per
' page, turning images into PDF pages, copying a PDF into a PDF/A-1B file with an ICC output
' intent, pulling embedded image streams out of a PDF as JPG files or into picture boxes, and
' making grayscale copies of bitmaps. Output goes under ModSC.g_strScanCropPath(0), into
' subfolders such as PANFORMS, REJECTED_FORMS, ACCEPTED_FORMS and SCANNED_PDF, named from
' ModSC.g_ScannerAcknowlegementNo or from the source file name. Rejected inputs are copied to
' REJECTED_FORMS and reported in a message box. The extraction methods walk cross-reference
' entries rather than pages, so images come out in object order.
Imports System
Imports System.Drawing.Bitmap
Imports System.Collections
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.IO
Imports System.Drawing.Imaging
Imports System.Text

Public Class clsITextSharpConversion

    ' Creation of multiple PDF files, one for each page.
    Public Sub SplitePDF(ByVal filepath As String)

        ' This reader supplies the page count and each output page's size and rotation, while a
        ' fresh reader is opened for each output file.
        Dim reader As iTextSharp.text.pdf.PdfReader = Nothing

        ' pageno advances alongside i because the inner loop imports exactly one page, so output
        ' file i holds source page i.
        Dim pageno As Integer = 1
        Dim strOutputFilePath As String

        Dim pdfcount As Integer = 0

        Dim encode As New System.Text.UTF8Encoding

        reader = New iTextSharp.text.pdf.PdfReader(filepath)

        reader.RemoveUnusedObjects()

        pdfcount = reader.NumberOfPages

        Dim strFileExtn As String = System.IO.Path.GetExtension(filepath)

        For i As Integer = 1 To pdfcount

            Dim newreader As New PdfReader(filepath)

            ' The extension is removed in any case, so "Scan.Pdf" becomes "Scan_1.Pdf" and
            ' "Scan.pdf" becomes "Scan_1.pdf".
            strOutputFilePath = filepath.Replace(System.IO.Path.GetFileName(filepath), System.IO.Path.GetFileNameWithoutExtension(filepath) + "_" + i.ToString & strFileExtn)

            newreader.RemoveUnusedObjects()

            ' Each output document takes the size of its source page including rotation, so
            ' landscape pages stay landscape.
            Dim newdocument As New iTextSharp.text.Document(reader.GetPageSizeWithRotation(pageno))

            ' PdfCopy writes the imported page as it is; FileMode.Create overwrites an existing
            ' file of the same name.
            Dim newpdfcopy As New PdfCopy(newdocument, New FileStream(strOutputFilePath, FileMode.Create))


            newdocument.Open()

            ' This loop runs once, giving one page per output file.
            For index As Integer = 1 To 1

                Dim page As PdfImportedPage = newpdfcopy.GetImportedPage(newreader, pageno)

                newpdfcopy.SetFullCompression()
                newpdfcopy.AddPage(page)
                pageno = pageno + 1

            Next

            newdocument.Close()
            newpdfcopy.Close()
            newreader.Close()

            reader.Close()

        Next

    End Sub

    Public Sub ConvertImageToPdf(ByVal srcFilename As String, ByVal dstFilename As String)

        Dim rect As Rectangle = Nothing

        ' The bitmap is opened only to read its pixel size, and the page gets exactly that size in
        ' points, so a 1200x800 pixel image gives a 1200x800 point page.
        Using bmp As New Bitmap(srcFilename)
            rect = New Rectangle(0, 0, bmp.Width, bmp.Height)
        End Using

        Using ms As New MemoryStream()

            ' Zero margins let the image fill the page from its corner.
            Dim doc As New Document(rect, 0, 0, 0, 0)

            ' The PDF is built in memory and written to dstFilename only after Close has finished
            ' it, so an exception before then leaves no output file.
            PdfWriter.GetInstance(doc, ms).SetFullCompression()

            doc.Open()

            Dim png As Image = Image.GetInstance(srcFilename)
            doc.Add(png)

            doc.Close()

            File.WriteAllBytes(dstFilename, ms.ToArray())

        End Using

    End Sub

    Public Sub MultipleJPGtoPDFFile(ByVal strFilesNames() As String)
        ' Letter page with margins of 10 left, 10 right, 42 top and 35 bottom points.
        Dim document1 As New Document(PageSize.LETTER, 10, 10, 42, 35)
        ' The name depends only on the acknowledgement number, so a second call for the same
        ' number overwrites the earlier file.
        Dim strOutputFilePath As String = ModSC.g_strScanCropPath(0) & "/ACCEPTED_FORMS/" & "Form_" & ModSC.g_ScannerAcknowlegementNo & ".pdf"
        Dim pdfWriter As PdfWriter = PdfWriter.GetInstance(document1, New FileStream(strOutputFilePath, FileMode.Create))

        document1.Open()

        ' Images are added in array order, and one that fails to load or add is skipped without
        ' notice while the rest still go in.
        For i As Integer = 0 To strFilesNames.Length - 1
            Try
                ' The empty paragraphs add vertical space, three before the image and one after
                ' it.
                Dim p As New Paragraph("")
                Dim strFileName As String = strFilesNames(i)
                Dim image As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(strFileName)

                ' ScaleToFit keeps the aspect ratio: a 1600x1200 image uses the smaller factor
                ' 780/1600 and becomes 780x585.
                image.ScaleToFit(780, 760)
                image.SpacingBefore = 30.0F
                image.SpacingAfter = 1.0F
                image.Alignment = iTextSharp.text.Image.ALIGN_CENTER
                document1.Add(p)
                document1.Add(p)
                document1.Add(p)

                document1.Add(image)
                document1.Add(p)


            Catch ex As Exception

            End Try

        Next
        document1.Close()

    End Sub

    ''' <summary>
    ''' Builds an A4 document in a memory stream with a PDF/A-1 output intent whose profile is an
    ''' sRGB ICC file read from a path relative to the working directory.
    ''' </summary>
    Public Sub ConvertImageToPDFA()
        Dim ms As MemoryStream = New MemoryStream()

        Using fis As FileStream = New FileStream("ToPdfConverter/ColorProfiles/sRGB_v4_ICC_preference_displayclass.icc", FileMode.Open)

            Dim document As Document = New Document(New Rectangle(PageSize.A4.Width, PageSize.A4.Height), 0, 0, 0, 0)

            Dim writer As PdfWriter = PdfWriter.GetInstance(document, ms)

            document.Open()

            Dim prefaceDict As PdfDictionary = New PdfDictionary(PdfName.OUTPUTINTENT)

            ' The condition and info strings name the sRGB colour space the embedded profile
            ' describes.
            prefaceDict.Put(PdfName.OUTPUTCONDITION, New PdfString("sRGB IEC61966-2.1"))
            prefaceDict.Put(PdfName.INFO, New PdfString("sRGB IEC61966-2.1"))
            ' GtsPdfa1 marks this output intent as the one for PDF/A-1.
            prefaceDict.Put(PdfName.S, PdfName.GtsPdfa1)

            Dim prefaceICCProfile As IccProfile = IccProfile.GetInstance(fis)
            Dim prefaceICCStream As PdfICCBased = New PdfICCBased(prefaceICCProfile)

            ' The profile is embedded once in the body, and the output intent points to it by
            ' indirect reference as its destination profile.
            prefaceICCStream.Remove(PdfName.ALTERNATE)
            prefaceDict.Put(PdfName.DESTOUTPUTPROFILE, writer.AddToBody(prefaceICCStream).IndirectReference)
            ' OutputIntents is a catalog array; here it holds the single sRGB intent.
            writer.ExtraCatalog.Put(PdfName.OUTPUTINTENTS, New PdfArray(prefaceDict))

            document.Open()
            writer.CreateXmpMetadata()
            ' CloseStream = False keeps the memory stream open after document.Close.
            writer.CloseStream = False
            document.Close()

        End Using

    End Sub

    ''' <summary>
    ''' Re-encodes any image the framework can decode as BMP bytes for iTextSharp, then fits it
    ''' inside an A4 page of 595x842 points.
    ''' </summary>
    Private Function PrepareImage(ByVal stream As Stream) As iTextSharp.text.Image

        ' The image should be in a memory bitmap
        Dim bmp As Bitmap = New Bitmap(System.Drawing.Image.FromStream(stream))

        ' Save the bitmap as a bmp
        Dim monochromeStream As MemoryStream = New MemoryStream()
        bmp.Save(monochromeStream, ImageFormat.Bmp)

        ' And convert the image data to an iTextSharp image
        Dim image As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(monochromeStream.GetBuffer())

        ' If the image is too big for an A4 sheet, scale it down
        If image.Height > iTextSharp.text.PageSize.A4.Height OrElse image.Width > iTextSharp.text.PageSize.A4.Width Then
            ' Only images larger than A4 on either side are scaled, keeping the aspect ratio; for
            ' example 1190x1684 is halved to 595x842, and smaller images keep their size.
            image.ScaleToFit(iTextSharp.text.PageSize.A4.Width, iTextSharp.text.PageSize.A4.Height)
        End If

        Return image
    End Function

    ''' <summary>
    ''' Saves each decodable image stream of the PDF as a file in PANFORMS named after the source
    ''' with _1, _2 and so on, and returns the path of the _1 file. On an unreadable PDF, an
    ''' undecodable image stream or any other exception it returns an empty string and sets
    ''' intsucess to 0; the first two cases also copy the PDF to REJECTED_FORMS and set
    ''' intNextPDFBtnPressed to 1. intsucess is left unchanged on success.
    ''' </summary>
    Public Function ConvertPDFtoImageArrays(ByVal sourcePdf As String, ByRef intsucess As Int32) As String
        Dim myImage As System.Drawing.Bitmap
        Dim storeList As System.Collections.ArrayList = New ArrayList
        Dim object1 As PdfObject = Nothing
        Dim pdfStreamTemp As PdfStream = Nothing
        Dim RandomObj As RandomAccessFileOrArray = Nothing
        Dim pdfReader As PdfReader = Nothing
        Dim obj As PdfObject

        ' The shared counter is reset for each PDF and numbers every image saved after _1.
        g_JPGCreationCounter = 1

        Try


            RandomObj = New RandomAccessFileOrArray(sourcePdf)


            Try
                ' If the reader cannot be built, the PDF itself is unreadable and is rejected
                ' before any stream is looked at.
                pdfReader = New PdfReader(RandomObj, Nothing)

            Catch ex As Exception
                Dim str1 As String = sourcePdf
                Dim filename As String = System.IO.Path.GetFileName(str1)


                My.Computer.FileSystem.CopyFile(str1, ModSC.g_strScanCropPath(0) & "/REJECTED_FORMS/" & filename, True)

                MessageBox.Show("This File is Rejected : " + sourcePdf + vbNewLine + vbNewLine + "File cannot be Converted to a Valid Image File", "Alert...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                intsucess = 0
                intNextPDFBtnPressed = 1
                Return ""
            End Try


            ' Every cross-reference entry is visited, not the pages, so images come in
            ' object-number order and an image used on several pages is saved once.
            For i As Int32 = 0 To pdfReader.XrefSize - 1


                object1 = pdfReader.GetPdfObject(i)

                If (Not IsNothing(object1)) AndAlso object1.IsStream Then

                    pdfStreamTemp = CType(object1, PdfStream)

                    obj = pdfStreamTemp.Get(PdfName.SUBTYPE)

                    'if image
                    If (Not IsNothing(obj)) AndAlso (obj.ToString = PdfName.IMAGE.ToString) Then

                        Dim bytes() As Byte = Nothing

                        ' Raw bytes skip the stream filters, so Bitmap.FromStream can only read
                        ' streams whose stored bytes are already an image file format, such as
                        ' DCT-encoded JPEG data.
                        bytes = PdfReader.GetStreamBytesRaw(pdfStreamTemp)

                        If (Not IsNothing(bytes)) Then


                            Dim strMemoryStream As New IO.MemoryStream(bytes)

                            Try
                                strMemoryStream.Position = 0
                                Try
                                    ' One undecodable image rejects the whole PDF, even though
                                    ' images saved earlier in the loop stay in PANFORMS.
                                    myImage = System.Drawing.Bitmap.FromStream(strMemoryStream)
                                Catch exx As Exception
                                    obj = Nothing
                                    bytes = Nothing
                                    pdfReader.Close()
                                    RandomObj.Close()
                                    RandomObj = Nothing
                                    pdfReader = Nothing
                                    object1 = Nothing
                                    pdfStreamTemp = Nothing
                                    strMemoryStream.Dispose()
                                    Dim str1 As String = sourcePdf
                                    Dim filename As String = System.IO.Path.GetFileName(str1)

                                    My.Computer.FileSystem.CopyFile(str1, ModSC.g_strScanCropPath(0) & "/REJECTED_FORMS/" & filename, True)

                                    MessageBox.Show("This File is Rejected : " + str1 + vbNewLine + vbNewLine + "File cannot be Converted to a Valid Image File", "Alert...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                    intsucess = 0
                                    intNextPDFBtnPressed = 1
                                    Return ""
                                End Try

                                ' The first image becomes _1 unless a _1 file already exists, and
                                ' later images take _2, _3 and so on from the counter; three
                                ' images in an empty folder give _1, _2 and _3, while on a rerun
                                ' the first image goes to _2.
                                Dim chk As Boolean = My.Computer.FileSystem.FileExists(ModSC.g_strScanCropPath(0) & "/PANFORMS/" & Path.GetFileNameWithoutExtension(sourcePdf) & "_1" & ".Jpg")

                                If chk = False Then
                                    ' Save without a format uses the bitmap's own decoded format
                                    ' where an encoder exists, so the .Jpg extension does not by
                                    ' itself make the content JPEG; the source resolution is then
                                    ' passed to StampJpegResolution for the saved file.
                                    myImage.Save(ModSC.g_strScanCropPath(0) & "/PANFORMS/" & Path.GetFileNameWithoutExtension(sourcePdf) & "_1" & ".Jpg")
                                    StampJpegResolution(ModSC.g_strScanCropPath(0) & "/PANFORMS/" & Path.GetFileNameWithoutExtension(sourcePdf) & "_1" & ".Jpg", myImage.HorizontalResolution, myImage.VerticalResolution)
                                    myImage.Dispose()
                                Else
                                    g_JPGCreationCounter = g_JPGCreationCounter + 1
                                    myImage.Save(ModSC.g_strScanCropPath(0) & "/PANFORMS/" & Path.GetFileNameWithoutExtension(sourcePdf) & "_" & g_JPGCreationCounter & ".Jpg")
                                    StampJpegResolution(ModSC.g_strScanCropPath(0) & "/PANFORMS/" & Path.GetFileNameWithoutExtension(sourcePdf) & "_" & g_JPGCreationCounter & ".Jpg", myImage.HorizontalResolution, myImage.VerticalResolution)

                                    obj = Nothing
                                    bytes = Nothing
                                    RandomObj = Nothing
                                    object1 = Nothing
                                    pdfStreamTemp = Nothing
                                    strMemoryStream.Dispose()
                                    myImage.Dispose()
                                End If

                            Finally
                                ' Finally runs on every path out of this block, including the
                                ' Return after a decode failure.
                                If (Not strMemoryStream Is Nothing) Then strMemoryStream.Dispose()
                            End Try

                        End If
                    End If
                End If
            Next

            pdfReader.Close()

            RandomObj = Nothing
            pdfReader = Nothing
            object1 = Nothing
            pdfStreamTemp = Nothing

        Catch ex As Exception
            ' Other failures also mark the file as not converted.
            intsucess = 0
            Return ""

        End Try

        ' The returned path is built the same way whichever names this run actually wrote.
        Return ModSC.g_strScanCropPath(0) & "/PANFORMS/" & Path.GetFileNameWithoutExtension(sourcePdf) & "_1" & ".Jpg"

    End Function
    ''' <summary>
    ''' Shows the PDF's image streams in two picture boxes. The first decoded image goes to PicBox1
    ''' if it is empty, and each later one replaces PicBox2. btnNxt is shown only when PicBox1 ends
    ''' up holding an image.
    ''' </summary>
    Public Function ConvertPDFtoImages(ByVal PDFSourcePath As String, ByRef btnNxt As System.Windows.Forms.Button, ByRef PicBox1 As PictureBox, ByRef PicBox2 As PictureBox, ByRef intsucess As Int32, ByVal intImageDPI As Int32) As String
        Dim object1 As PdfObject = Nothing
        Dim pdfStreamTemp As PdfStream = Nothing

        Try
            Dim RandomObj As RandomAccessFileOrArray = New RandomAccessFileOrArray(PDFSourcePath)
            Dim pdfReader As PdfReader = New PdfReader(PDFSourcePath)

            For i As Int32 = 0 To pdfReader.XrefSize - 1

                object1 = pdfReader.GetPdfObject(i)

                If (Not object1 Is Nothing) AndAlso object1.IsStream Then

                    pdfStreamTemp = CType(object1, PdfStream)

                    Dim obj As PdfObject = pdfStreamTemp.Get(PdfName.SUBTYPE)

                    ' Only image streams are looked at; fonts, metadata and forms have other subtypes.
                    If (Not obj Is Nothing) AndAlso (obj.ToString = PdfName.IMAGE.ToString) Then

                        Dim bytes() As Byte = Nothing

                        bytes = PdfReader.GetStreamBytesRaw(pdfStreamTemp)

                        ' A byte cannot exceed 255, so this passes only when the first raw byte
                        ' equals 255; any other image stream rejects the whole file.
                        If bytes(0) >= 255 Then

                            If (Not bytes Is Nothing) Then

                                Try

                                    Dim ms As New MemoryStream(bytes)
                                    ms.Position = 0
                                    ' A stream that fails to decode is skipped without notice.
                                    Dim myNewImage As Bitmap = System.Drawing.Bitmap.FromStream(ms)

                                    ' With three images and an empty PicBox1, PicBox1 shows the
                                    ' first image and PicBox2 ends up with the third.
                                    If PicBox1.Image Is Nothing Then
                                        PicBox1.Image = myNewImage
                                    Else
                                        PicBox2.Image = myNewImage
                                    End If

                                    ms.Close()
                                    ms.Flush()

                                Catch ex As Exception
                                End Try

                            End If
                        Else

                            obj = Nothing
                            bytes = Nothing
                            pdfReader.Close()
                            RandomObj.Close()
                            RandomObj = Nothing
                            pdfReader = Nothing
                            object1 = Nothing
                            pdfStreamTemp = Nothing
                            Dim str1 As String = PDFSourcePath
                            Dim filename As String = System.IO.Path.GetFileName(str1)

                            My.Computer.FileSystem.CopyFile(str1, ModSC.g_strScanCropPath(0) & "/REJECTED_FORMS/" & filename, True)

                            MessageBox.Show("This File is Rejected " + str1 + vbNewLine + vbNewLine + "Image is either Black and White OR DPI is less than 200", "Alert...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            ' Leaving here returns without changing btnNxt's visibility.
                            Exit Function
                        End If

                    End If
                End If
            Next

            pdfReader.Close()
            RandomObj.Close()

            If PicBox1.Image Is Nothing Then
                btnNxt.Visible = False
            Else
                btnNxt.Visible = True
            End If

        Catch ex As Exception
            ' Only the message is carried over, so the caller loses the original exception type
            ' and stack trace.
            Throw New Exception(ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Copies every page of the input PDF, in order, into a PDF 1.4 file marked for PDF/A-1B with
    ''' an embedded ICC output intent. The result goes to SCANNED_PDF as Form_ plus the
    ''' acknowledgement number, overwriting any earlier file, and any exception is rethrown to the
    ''' caller.
    ''' </summary>
    Public Function ConvertPDFtoPDFA(ByVal scrFileName As String)

        Try

            Dim strDesktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop)
            Dim strInputFilePath As String = scrFileName
            Dim strOutputFilePath As String = Path.Combine(ModSC.g_strScanCropPath(0) & "/SCANNED_PDF", "Form_" & ModSC.g_ScannerAcknowlegementNo & ".Pdf")

            ' FileShare.None stops other processes from opening the output while it is written.
            Using fs As New FileStream(strOutputFilePath, FileMode.Create, FileAccess.Write, FileShare.[None])
                Using doc As New Document()

                    Using copy As New PdfSmartCopy(doc, fs)
                        ' Version and conformance are set before the document is opened and before
                        ' any page is copied.
                        copy.SetPdfVersion(PdfWriter.PdfVersion14)
                        copy.PDFXConformance = PdfWriter.PDFA1B
                        doc.Open()


                        Dim prefaceDict As New iTextSharp.text.pdf.PdfDictionary(iTextSharp.text.pdf.PdfName.OUTPUTINTENT)

                        prefaceDict.Put(PdfName.OUTPUTCONDITIONIDENTIFIER, New iTextSharp.text.pdf.PdfString("sRGB IEC61966-2.1"))
                        prefaceDict.Put(PdfName.INFO, New iTextSharp.text.pdf.PdfString("sRGB IEC61966-2.1"))
                        prefaceDict.Put(PdfName.S, PdfName.GtsPdfa1)
                        ' The profile must be in the application folder. If it is missing, the
                        ' exception is passed on to the caller.
                        Dim prefaceICCProfile As IccProfile = IccProfile.GetInstance(Application.StartupPath & "/AdobeRGB1998.icc")
                        Dim prefaceICCStream As New PdfICCBased(prefaceICCProfile)

                        prefaceICCStream.Remove(PdfName.ALTERNATE)
                        ' The profile stream is added to the body once and referenced indirectly
                        ' from the output intent.
                        prefaceDict.Put(PdfName.DESTOUTPUTPROFILE, copy.AddToBody(prefaceICCStream).IndirectReference)
                        copy.ExtraCatalog.Put(PdfName.OUTPUTINTENTS, New PdfArray(prefaceDict))

                        Dim reader As New PdfReader(strInputFilePath)
                        Dim n As Integer

                        n = reader.NumberOfPages

                        For page As Integer = 1 To n
                            copy.AddPage(copy.GetImportedPage(reader, page))
                        Next
                        ' The reader is closed only after the document, so it stays open while the
                        ' copy finishes writing.
                        doc.Close()
                        reader.Close()

                    End Using
                End Using
            End Using

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns a new bitmap where each pixel is 0.3 R + 0.59 G + 0.11 B, and also saves it as JPEG
    ''' named BW_ plus the source name directly in the scan-crop folder; for example (10,20,30)
    ''' gives 3 + 11.8 + 3.3 = 18.1, stored as 18. The source bitmap is not changed, and the output
    ''' alpha is always opaque.
    ''' </summary>
    Public Function ConvertToGrayscale(ByVal source As Bitmap, ByVal strFileName As String) As Bitmap
        ' Create a blank bitmap the same size as original
        Dim newBitmap As New Bitmap(source.Width, source.Height)

        Dim strFileName1 As String

        ' The counters are Object, so each CInt converts them back; the loops run to Height and
        ' Width inclusive, and the If exits on that last value, so the highest index used is one
        ' less.
        Dim x, y As Object

        For y = 0 To newBitmap.Height

            If y = newBitmap.Height Then
                Exit For
            End If

            For x = 0 To newBitmap.Width

                If x = newBitmap.Width Then
                    Exit For
                End If

                Dim colorValue As System.Drawing.Color = source.GetPixel(CInt(x), CInt(y))

                Dim grayValue As Integer = CInt(colorValue.R * 0.3 + colorValue.G * 0.59 + colorValue.B * 0.11)
                newBitmap.SetPixel(CInt(x), CInt(y), System.Drawing.Color.FromArgb(grayValue, grayValue, grayValue))

            Next
        Next

        strFileName1 = Path.GetFileNameWithoutExtension(strFileName)
        newBitmap.Save(ModSC.g_strScanCropPath(0) & "/BW_" & strFileName1 & ".Jpg", ImageFormat.Jpeg)


        Return newBitmap

    End Function
End Class

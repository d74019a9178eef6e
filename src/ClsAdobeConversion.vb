' Drives Acrobat through COM to convert documents. savePDFtoPDFA opens a PDF, then uses its
' JavaScript object either to write a PDF/A copy beside it or to export JPEG images, and returns
' the expected image path. ImageToPDF opens a file in an Acrobat view and saves its document as a
' PDF in the application's startup folder. Each call creates its own Acrobat objects and closes
' and releases them before returning.
Imports System.IO
Imports Acrobat

'Added Imports
Imports System.Runtime.InteropServices

Public Class ClsAdobeConversion


    Public Function savePDFtoPDFA(ByVal fullPathPDF As String, ByVal Extension As String) As String

        Dim AcroApp As AcroApp
        Dim AcroPDDoc As CAcroPDDoc
        Dim AcroAVDoc As CAcroAVDoc
        Dim jsObject As Object
        Dim strDirPath As String
        Dim strOutputPdfa As String
        Dim resultPages As Integer
        Dim strSavedImageName As String

        AcroApp = CreateObject("AcroExch.App")

        AcroPDDoc = CreateObject("AcroExch.PDDoc")
        AcroPDDoc.Open(fullPathPDF)
        resultPages = AcroPDDoc.GetNumPages
        AcroAVDoc = AcroPDDoc.OpenAVDoc("TempPDF")
        AcroApp.Hide()
        jsObject = AcroPDDoc.GetJSObject()
        strDirPath = Path.GetDirectoryName(fullPathPDF)

        strOutputPdfa = Path.GetFileNameWithoutExtension(fullPathPDF)

        ' Path.GetExtension needs a dot in Extension: ".pdf" takes the PDF/A branch, but "pdf"
        ' yields "" and exports JPEGs instead. The PDF/A branch leaves strSavedImageName unset, so
        ' the function returns Nothing.
        If (UCase(Path.GetExtension(Extension)) = UCase(".PDF")) Then
            ' The PDF/A copy goes beside the source as <name>_PDFA.pdf, so a PDF source is kept.
            jsObject.SaveAs(strDirPath & "/" & strOutputPdfa & "_PDFA.pdf", "com.callas.preflight.pdfa")
        Else
            ' One page is returned as name.jpg. More pages are returned as name_Page_01.jpg, the
            ' first page's image. Zero pages skips both branches and returns Nothing.
            If (AcroPDDoc.GetNumPages = 1) Then
                jsObject.SaveAs(strDirPath & "/" & strOutputPdfa & ".jpg", "com.adobe.acrobat.jpeg")
                strSavedImageName = strDirPath & "/" & strOutputPdfa & ".jpg"
            ElseIf (AcroPDDoc.GetNumPages > 1) Then
                jsObject.SaveAs(strDirPath & "/" & strOutputPdfa & ".jpg", "com.adobe.acrobat.jpeg")
                strSavedImageName = strDirPath & "/" & strOutputPdfa & "_Page_01.jpg"
            End If
        End If
        ' Documents are closed before their COM references are released.
        AcroPDDoc.Close()

        AcroApp.CloseAllDocs()

        If Marshal.IsComObject(jsObject) Then Marshal.ReleaseComObject(jsObject)
        jsObject = Nothing

        If Marshal.IsComObject(AcroApp) Then Marshal.ReleaseComObject(AcroApp)
        AcroApp = Nothing

        If Marshal.IsComObject(AcroPDDoc) Then Marshal.ReleaseComObject(AcroPDDoc)
        AcroPDDoc = Nothing

        If Marshal.IsComObject(AcroAVDoc) Then Marshal.ReleaseComObject(AcroAVDoc)
        AcroAVDoc = Nothing

        Return strSavedImageName

    End Function

    Public Sub ImageToPDF(ByVal filename As String)

        Dim AcroApp As CAcroApp = CreateObject("AcroExch.App")
        Dim AcroAVDoc As CAcroAVDoc = CreateObject("AcroExch.AVDoc")
        AcroAVDoc.Open(filename, "")
        ' The view is replaced by the application's active document, so the file just opened is
        ' the one saved.
        AcroAVDoc = AcroApp.GetActiveDoc()
        Dim AcroPDDoc As CAcroPDDoc
        AcroPDDoc = AcroAVDoc.GetPDDoc
        Dim strDirPath As String
        Dim strOutputPdfa As String
        strDirPath = Path.GetDirectoryName(filename)
        strOutputPdfa = Path.GetFileNameWithoutExtension(filename)
        AcroPDDoc.Save(37, Application.StartupPath & "/" & strOutputPdfa & ".pdf")

        AcroPDDoc.Close()
        AcroAVDoc.Close(-1)
        ' Acrobat exits only after the document and view are closed.
        AcroApp.Exit()
        AcroPDDoc = Nothing
        AcroAVDoc = Nothing
        AcroApp = Nothing
    End Sub

    Public Sub ImageTooPDF()

    End Sub


End Class

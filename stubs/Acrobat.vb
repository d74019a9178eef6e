' Stand-in for the Acrobat host (its AcroExch automation objects). There is no COM here, so
' CreateObject finds these classes by their ProgId. The page count comes from the PDF through
' iTextSharp; the JavaScript object's SaveAs writes the document itself for the PDF/A conversion
' and one blank page-sized JPEG per page for the JPEG conversion; an image opened in an AVDoc
' becomes a one-page PDF that PDDoc.Save writes.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.Acrobat

    ''' <summary>
    ''' Acrobat's own interface members are the ones named here, but only these few are declared.
    ''' </summary>
    Public Interface CAcroApp
        Function Hide() As Boolean
        Function CloseAllDocs() As Boolean
        Function GetActiveDoc() As Object
        Function [Exit]() As Boolean
    End Interface

    Public Interface AcroApp
        Inherits CAcroApp
    End Interface

    Public Interface CAcroPDDoc
        Function Open(ByVal szFullPath As String) As Boolean
        Function GetNumPages() As Integer
        Function OpenAVDoc(ByVal szTitle As String) As Object
        Function GetJSObject() As Object
        Function Save(ByVal nType As Short, ByVal szFullPath As String) As Boolean
        Function Close() As Boolean
    End Interface

    Public Interface CAcroAVDoc
        Function Open(ByVal szFullPath As String, ByVal szTempTitle As String) As Boolean
        Function GetPDDoc() As Object
        Function Close(ByVal bNoSave As Integer) As Boolean
    End Interface

    <ComVisible(True), ProgId("AcroExch.App")>
    Public Class AcroAppClass
        Implements AcroApp

        Friend Shared ActiveDoc As AcroAVDocClass

        ''' <summary>
        ''' This does nothing and returns True; Acrobat's Hide would hide its viewer window.
        ''' </summary>
        Public Function Hide() As Boolean Implements CAcroApp.Hide
            Return True
        End Function

        Public Function CloseAllDocs() As Boolean Implements CAcroApp.CloseAllDocs
            ActiveDoc = Nothing
            Return True
        End Function

        Public Function GetActiveDoc() As Object Implements CAcroApp.GetActiveDoc
            Return ActiveDoc
        End Function

        ''' <summary>
        ''' This only clears the active document; Acrobat's Exit would quit the application.
        ''' </summary>
        Public Function [Exit]() As Boolean Implements CAcroApp.Exit
            Return CloseAllDocs()
        End Function
    End Class

    <ComVisible(True), ProgId("AcroExch.PDDoc")>
    Public Class AcroPDDocClass
        Implements CAcroPDDoc

        Friend Document As Byte()

        Public Function Open(ByVal szFullPath As String) As Boolean Implements CAcroPDDoc.Open
            Document = File.ReadAllBytes(szFullPath)
            Return True
        End Function

        Public Function GetNumPages() As Integer Implements CAcroPDDoc.GetNumPages
            Dim reader As New iTextSharp.text.pdf.PdfReader(Document)
            GetNumPages = reader.NumberOfPages
            reader.Close()
        End Function

        Public Function OpenAVDoc(ByVal szTitle As String) As Object Implements CAcroPDDoc.OpenAVDoc
            AcroAppClass.ActiveDoc = New AcroAVDocClass With {.PDDoc = Me}
            Return AcroAppClass.ActiveDoc
        End Function

        Public Function GetJSObject() As Object Implements CAcroPDDoc.GetJSObject
            Return New AcroJSObject(Me)
        End Function

        ''' <summary>
        ''' nType is ignored, so whatever save flags are passed, the bytes kept by Open (or built
        ''' from an image) are written unchanged.
        ''' </summary>
        Public Function Save(ByVal nType As Short, ByVal szFullPath As String) As Boolean Implements CAcroPDDoc.Save
            File.WriteAllBytes(szFullPath, Document)
            Return True
        End Function

        Public Function Close() As Boolean Implements CAcroPDDoc.Close
            Return True
        End Function
    End Class

    <ComVisible(True), ProgId("AcroExch.AVDoc")>
    Public Class AcroAVDocClass
        Implements CAcroAVDoc

        Friend PDDoc As AcroPDDocClass

        ''' <summary>Opens a PDF as it is, or an image as a one-page PDF of the image's size.</summary>
        Public Function Open(ByVal szFullPath As String, ByVal szTempTitle As String) As Boolean Implements CAcroAVDoc.Open
            PDDoc = New AcroPDDocClass
            If UCase(Path.GetExtension(szFullPath)) = ".PDF" Then
                PDDoc.Open(szFullPath)
            Else
                Dim picture As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(szFullPath)
                Using ms As New MemoryStream
                    Dim doc As New iTextSharp.text.Document(New iTextSharp.text.Rectangle(picture.Width, picture.Height), 0, 0, 0, 0)
                    iTextSharp.text.pdf.PdfWriter.GetInstance(doc, ms)
                    doc.Open()
                    doc.Add(picture)
                    doc.Close()
                    PDDoc.Document = ms.ToArray()
                End Using
            End If
            AcroAppClass.ActiveDoc = Me
            Return True
        End Function

        Public Function GetPDDoc() As Object Implements CAcroAVDoc.GetPDDoc
            Return PDDoc
        End Function

        ''' <summary>
        ''' bNoSave is ignored and nothing is ever saved; the only effect is clearing the shared
        ''' active document when it is this one.
        ''' </summary>
        Public Function Close(ByVal bNoSave As Integer) As Boolean Implements CAcroAVDoc.Close
            If AcroAppClass.ActiveDoc Is Me Then AcroAppClass.ActiveDoc = Nothing
            Return True
        End Function
    End Class

    ''' <summary>The document's JavaScript object: only its SaveAs is called.</summary>
    Public Class AcroJSObject
        Private ReadOnly m_Doc As AcroPDDocClass

        Friend Sub New(ByVal doc As AcroPDDocClass)
            m_Doc = doc
        End Sub

        Public Function SaveAs(ByVal cPath As String, ByVal cConvID As String) As Boolean
            If cConvID = "com.adobe.acrobat.jpeg" Then
                Dim reader As New iTextSharp.text.pdf.PdfReader(m_Doc.Document)
                Dim stem As String = Path.Combine(Path.GetDirectoryName(cPath), Path.GetFileNameWithoutExtension(cPath))
                For page As Integer = 1 To reader.NumberOfPages
                    Dim size As iTextSharp.text.Rectangle = reader.GetPageSizeWithRotation(page)
                    Using blank As New Bitmap(Math.Max(1, CInt(size.Width)), Math.Max(1, CInt(size.Height)))
                        Using g As Graphics = Graphics.FromImage(blank)
                            g.Clear(Color.White)
                        End Using
                        blank.Save(If(reader.NumberOfPages = 1, stem & ".jpg", stem & "_Page_" & page.ToString("00") & ".jpg"), ImageFormat.Jpeg)
                    End Using
                Next
                reader.Close()
            Else
                File.WriteAllBytes(cPath, m_Doc.Document)
            End If
            Return True
        End Function
    End Class

End Namespace

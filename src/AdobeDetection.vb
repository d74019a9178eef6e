' Lets the user pick a file and hands its path to one shared conversion object. Each conversion
' button calls BrowseFile first and stops when it returns Nothing. The PDF/A and image buttons
' call the same savePDFtoPDFA method and differ only in the extension they pass.
Imports System.IO
Public Class AdobeDetection
    ''' <summary>
    ''' Created with the form and reused by every button handler.
    ''' </summary>
    Dim oclsAdobeConversions As New ClsAdobeConversion
    Private Sub AdobeDetection_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub btnImageToPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageToPDF.Click
        Dim mStrFileName As String = BrowseFile()
        If mStrFileName Is Nothing Then Exit Sub
        oclsAdobeConversions.ImageToPDF(mStrFileName)
    End Sub

    ''' <summary>
    ''' Returns Nothing when the dialog is cancelled or throws, and then the callers convert nothing.
    ''' </summary>
    Private Function BrowseFile() As String

        Try

            Dim open As New OpenFileDialog
            ' Entries alternate label and pattern, separated by "|", and FilterIndex 1 preselects
            ' the first pair, JPEG.
            open.Filter = "JPEG Files (*.jpg)|*.jpg|GIF Files (*.gif)|*.gif|Bitmap Files (*.bmp)|*.bmp|Portable Network Graphics (*.png)| *.png|Portable Document Format (*.pdf)|*.pdf"
            open.FilterIndex = 1
            open.RestoreDirectory = True
            If open.ShowDialog() = Windows.Forms.DialogResult.OK Then
                Return open.FileName
            End If

        Catch ex As Exception
            MessageBox.Show("Failed to Convert file", "Alert...", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Function

    Private Sub btnPDFtoPDFA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPDFtoPDFA.Click

        Dim mStrFileName As String = BrowseFile()
        If mStrFileName Is Nothing Then Exit Sub
        oclsAdobeConversions.savePDFtoPDFA(mStrFileName, ".PDF")
    End Sub

    Private Sub btnPdfToImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPdfToImage.Click
        Dim mStrFileName As String = BrowseFile()
        If mStrFileName Is Nothing Then Exit Sub
        ' Only the ".JPG" argument separates this from the PDF/A button's call.
        oclsAdobeConversions.savePDFtoPDFA(mStrFileName, ".JPG")
    End Sub

    ''' <summary>
    ''' End stops the whole application at once, not just this form.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        End
    End Sub
End Class

' Reads a chosen file into memory and sends its bytes and bare file name to the UploadFile web
' method, then shows the returned status; files of four million bytes or more are refused unread,
' and any exception is shown as a message.
Imports DetectImageNew.ScanCropImageWebService
Imports System.IO

Public Class clsFileUpload
    Public Sub UploadFile(ByVal filename As String)

        Try

            Dim strFileName As String = Path.GetFileName(filename)

            Dim objWA As New FileUploadSoapClient()

            Dim strMessage As String

            Dim fi As FileInfo
            fi = New FileInfo(filename)

            Dim FileLength As Long = fi.Length

            Dim intfilesize As Double
            ' Integer division truncates, so 3,999,999 bytes gives 3 and is sent, while 4,000,000
            ' bytes gives 4 and is refused.
            intfilesize = Convert.ToDouble(fi.Length \ 1000000)

            If intfilesize < 4 Then

                Dim fs As FileStream = New FileStream(filename, FileMode.Open, FileAccess.Read)

                Dim br As BinaryReader = New BinaryReader(fs)

                Dim ImageData As Byte() = br.ReadBytes(CInt(FileLength))

                br.Close()

                'Call the webmethod UploadFile to upload file
                strMessage = objWA.UploadFile(ImageData, strFileName)
                ' The client is closed right after its single call.
                objWA.Close()
                fs.Close()
                fs.Dispose()

                MessageBox.Show("File Upload Status: " & strMessage, "File Upload")
            Else
                MessageBox.Show("The file selected exceeds the size limit for uploads.", "File Size")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, "Upload Error")
        End Try

    End Sub
End Class

' Stand-in for the ScanCrop upload web service (its generated SOAP client). UploadFile stores the
' bytes under the given name in the folder named by the UploadFolder setting in
' DetectImageNew.exe.config and answers with a status message.
Imports System.Configuration
Imports System.IO

Namespace ScanCropImageWebService

    Public Class FileUploadSoapClient

        Public Function UploadFile(ByVal f As Byte(), ByVal fileName As String) As String
            Dim folder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("UploadFolder"))
            Directory.CreateDirectory(folder)
            File.WriteAllBytes(Path.Combine(folder, Path.GetFileName(fileName)), f)
            Return "File " & fileName & " uploaded (" & f.Length & " bytes)"
        End Function

        Public Sub Close()
        End Sub

    End Class

End Namespace

' Stand-in for the Windows Scripting Runtime: MultipleJPGtoPDFFile declares a FileSystemObject and
' never uses it, so the type is empty.
Namespace Global.Scripting
    Public Class FileSystemObject
    End Class
End Namespace

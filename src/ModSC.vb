Imports System.Drawing.Imaging
Imports System.IO

''' <summary>
''' State shared by MainFrame, the crop module (transpPrivewForm) and the converters.
''' </summary>
Public Module ModSC

    Public Enum FormVisibility
        Front = 0
        Back = 1
    End Enum

    ' ScanCropPath.txt split on "~": the base folder, "name:DPI" and "name:KB".
    Public g_strScanCropPath() As String
    Public g_ScannerAcknowlegementNo As String
    Public g_FormVisibility As FormVisibility = FormVisibility.Front
    Public g_strAcceptedFile As String
    ' 1 while the photo is being cropped, 2 for the signature.
    Public g_intPhotoSignButton As Integer
    Public g_XDPI As Integer
    Public g_YDPI As Integer
    Public g_RotatePhotoButtonClicked As Integer
    Public g_RotateSignButtonClicked As Integer
    ' 1 for fixed size cropping, 2 for drag and crop.
    Public g_CropModeSelected As Integer
    Public g_JPGCreationCounter As Integer
    ' The 1-based page of the current form that is shown.
    Public intNextPDFBtnPressed As Integer = 1
    Public g_MarkImageforRejection As String
    Public g_BrowseButtonPressed As Integer

    ''' <summary>
    ''' Saves the picture box's image as a JPEG of the given quality (0 to 100) at strFileName.
    ''' </summary>
    Public Sub VaryQualityLevel(ByVal picBox As PictureBox, ByVal strFileName As String, ByVal intQuality As Long)
        Dim jpegCodec As ImageCodecInfo = Nothing
        For Each codec As ImageCodecInfo In ImageCodecInfo.GetImageEncoders()
            If codec.FormatID = ImageFormat.Jpeg.Guid Then jpegCodec = codec
        Next
        Dim encoderParams As New EncoderParameters(1)
        encoderParams.Param(0) = New EncoderParameter(Encoder.Quality, intQuality)
        picBox.Image.Save(strFileName, jpegCodec, encoderParams)
    End Sub

    ''' <summary>
    ''' Writes the resolution into a saved JPEG's JFIF header in dots per inch, so that the DPI
    ''' check reads it back. GDI+ on Windows writes it when saving; Mono's libgdiplus writes none.
    ''' </summary>
    Public Sub StampJpegResolution(ByVal strFileName As String, ByVal sngXDPI As Single, ByVal sngYDPI As Single)
        Dim bytes() As Byte = File.ReadAllBytes(strFileName)
        ' FF D8, the APP0 marker FF E0, its length, "JFIF" 0, the version, then units and densities.
        If bytes.Length < 18 OrElse bytes(3) <> &HE0 OrElse System.Text.Encoding.ASCII.GetString(bytes, 6, 4) <> "JFIF" Then Exit Sub
        bytes(13) = 1
        bytes(14) = CByte(CInt(sngXDPI) \ 256)
        bytes(15) = CByte(CInt(sngXDPI) Mod 256)
        bytes(16) = CByte(CInt(sngYDPI) \ 256)
        bytes(17) = CByte(CInt(sngYDPI) Mod 256)
        File.WriteAllBytes(strFileName, bytes)
    End Sub

End Module

Imports System.Drawing.Imaging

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

End Module

' Runs a full-screen scanning and cropping window. It hides the taskbar, takes pages from a TWAIN
' scanner and shows each page in a child window. It saves the photo and signature crops held in
' two preview boxes as resized JPEGs that carry a checksum trailer. While a scan runs, the form
' installs itself as a message filter so scanner messages reach Twain.PassMessage, until
' EndingScan removes it. Saving runs in a fixed order (VaryQualityLevel, SavePhoto, HashAlgo,
' ModifyHexString), with the save paths and the .tmp name kept in fields between the calls. Folder
' and size settings come from ScanCropPath.txt through g_strScanCropPath, and a WMI watcher
' started on demand reports disks being plugged in or removed.
Imports System.IO
Imports DetectImageNew.TwainLib
Imports System.Runtime.InteropServices.Marshal
Imports System.Drawing.Imaging
Imports System.Management
Imports DetectImageNew.RotatePictureBox

Namespace TwainGui
''' <summary>
''' One window holds both the scan path (menu items, Twain, PreFilterMessage) and the crop-save path
''' (preview boxes, cropSaveBtn_Click); g_FormVisibility keeps the scan menu items from running
''' while the cropping view is in front.
''' </summary>
Public Class MainFrame
    Implements IMessageFilter
    ''' <summary>
    ''' Caption of a tracked USB disk; Arrived clears it and USBDriveLetter when a disk with this
    ''' caption is unplugged.
    ''' </summary>
    Public USBDriveName As String
    Public USBDriveLetter As String
    ''' <summary>
    ''' Both save paths are set at the start of cropSaveBtn_Click and read again by HashAlgo to
    ''' choose where the checksummed .tmp copy goes, so they must hold the current crop's names
    ''' before HashAlgo runs.
    ''' </summary>
    Private strSaveCroppedPhotoFileName As String
    Private strSaveCroppedSignFileName As String

    ''' <summary>
    ''' Name of the .tmp file HashAlgo last wrote; cropSaveBtn_Click deletes it after each
    ''' copy-back.
    ''' </summary>
    Private Formatfilenm As String
    ''' <summary>
    ''' Starts with no query; StartDetection replaces it with a disk-event watcher, and the Handles
    ''' clause on Arrived follows the new instance.
    ''' </summary>
    Private WithEvents m_MediaConnectWatcher As New ManagementEventWatcher
    ''' <summary>
    ''' True only while this form is registered as a message filter and disabled for a scan;
    ''' EndingScan checks it so the removal happens once.
    ''' </summary>
    Dim msgfilter As Boolean
    Dim tw As Twain
    ''' <summary>
    ''' Counts transfers, not pages; PreFilterMessage adds one per TransferReady and puts it in the
    ''' child window titles.
    ''' </summary>
    Private picnumber As Int32 = 0

    ''' <summary>
    ''' Order matters: Twain needs the window handle from Init before any Acquire or Select, and
    ''' CheckFoldersExistance must fill g_strScanCropPath before the cleanup below reads index 0.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        HideTaskBar()
        tw = New Twain
        tw.Init(Me.Handle)
        Me.PnlMainFrame.Visible = True
        Me.PnlSc.Visible = True
        Me.PnlSc.BringToFront()
        ' CheckFoldersExistance as written returns True whenever it returns, so the cleanup below
        ' runs whenever that call does not throw.
        If CheckFoldersExistance() = False Then Exit Sub

        Dim CheckFile As Boolean
        Try
            Dim files() As String
            files = Nothing
            Dim f As String
            Dim dcs As String
            '  The following code deletes all the Rejected files from Pan Forms Folder
            'DetectImageNew.ModSC.g_strScanCropPath(0) is the base path for ScanCrop
            files = Directory.GetFiles(DetectImageNew.ModSC.g_strScanCropPath(0) & "/REJECTED_FORMS", "*.*")
            Dim i As Integer
            ' A form whose file name, extension included, is present in REJECTED_FORMS is removed
            ' from PANFORMS.
            For i = 0 To files.Length - 1
                f = System.IO.Path.GetFileName(files(i))
                CheckFile = My.Computer.FileSystem.FileExists(DetectImageNew.ModSC.g_strScanCropPath(0) & "/PANFORMS/" & f)
                If CheckFile = True Then
                    FileIO.FileSystem.DeleteFile(DetectImageNew.ModSC.g_strScanCropPath(0) & "/PANFORMS/" & f, FileIO.UIOption.OnlyErrorDialogs, _
                                                                                 FileIO.RecycleOption.DeletePermanently)
                End If
            Next

            files = Nothing
            files = Directory.GetFiles(DetectImageNew.ModSC.g_strScanCropPath(0) & "/PANFORMS", "*.Jpg")
            Dim ff As String
            If files.Length > 0 Then
                Dim i1 As Integer
                For i1 = 0 To files.Length - 1
                    dcs = System.IO.Path.GetFileNameWithoutExtension(files(i1))
                    ' Mid from position 6 drops the first five characters, so only an underscore
                    ' after them deletes the file: ABCDE12_3.Jpg gives 12_3 and is deleted, while
                    ' AB_CDE123.Jpg gives E123 and stays.
                    ff = Mid(dcs, 6, dcs.Length)
                    If ff.Contains("_") Then
                        My.Computer.FileSystem.DeleteFile(files(i1))
                    End If

                Next
            End If

            ' Any exception in the deletions above or in CleanJPG_PDF ends the cleanup quietly,
            ' and the window still opens.
            CleanJPG_PDF()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' The taskbar is restored before closing; MainFrame_FormClosed restores it again for every
    ''' other way the window closes.
    ''' </summary>
    Private Sub menuItemExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItemExit.Click
        ShowTaskBar()
        Close()
    End Sub

    Private Sub menuItemScan_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItemScan.Click
        ' Scanning is refused while the cropping view is in front, that is after
        ' menuItemCropImage_Click has set g_FormVisibility to Back.
        If DetectImageNew.ModSC.g_FormVisibility = ModSC.FormVisibility.Front Then

            If txtBatch.Text = "" Or txtAckNo.Text = "" Then
                MessageBox.Show("Please enter a Batch Number/Acknowledgement No from PAN Receipt", "Create Batch", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtBatch.Focus()
                Exit Sub
            End If

            ' Only the length is checked here; txtAckNo_KeyPress already limits typed characters
            ' to digits.
            If Len(txtAckNo.Text) <> 15 Then
                MessageBox.Show("Please enter valid 15 digits Acknowledgement No from PAN Receipt", "Create Batch", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txtBatch.Focus()
                Exit Sub
            End If
            ' Pads the batch to six digits before cropSaveBtn_Click uses the text for folder
            ' names, e.g. 42 becomes 000042.
            GetBatchNumber()
            PnlMainFrame.Visible = True
            DetectImageNew.ModSC.g_ScannerAcknowlegementNo = txtAckNo.Text
            transpPrivewForm.Close()
            ' The filter is added once per scan and the form is disabled so input waits for the
            ' scanner; EndingScan undoes both when the source reports close or transfer.
            If Not msgfilter Then
                Me.Enabled = False
                msgfilter = True
                Application.AddMessageFilter(Me)
            End If
            ' Acquire only starts the session; the pages arrive later through PreFilterMessage.
            tw.Acquire()
        Else
            MessageBox.Show("Exit Cropping Module and then Start Scanning Process", "Alert...", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    Private Sub menuItemSelSrc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItemSelSrc.Click
        If DetectImageNew.ModSC.g_FormVisibility = ModSC.FormVisibility.Front Then
            transpPrivewForm.Close()
            ' Opens the source chooser, under the same Front check as scanning.
            tw.Select()
        Else
            MessageBox.Show("Exit Cropping Module and then Start Scanning Process", "Alert...", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If
    End Sub



    ''' <summary>
    ''' Each window message goes to tw.PassMessage. TwainCommand.Not means it is not a scanner
    ''' message, and returning False lets it continue as usual. Every other result is consumed by
    ''' returning True, including DeviceEvent, which is otherwise ignored.
    ''' </summary>
    Private Function PreFilterMessage(ByRef m As System.Windows.Forms.Message) As Boolean Implements System.Windows.Forms.IMessageFilter.PreFilterMessage
        'implements a IMessageFilter
        Dim res As TwainCommand = tw.PassMessage(m)
        If res = TwainCommand.Not Then
            Return False
        End If
        Select Case res
            ' Both close results end the scan the same way: the filter is removed, the form is
            ' re-enabled, and then the source is closed.
            Case TwainCommand.CloseRequest
                EndingScan()
                tw.CloseSrc()
            Case TwainCommand.CloseOk
                EndingScan()
                tw.CloseSrc()
            Case TwainCommand.DeviceEvent
            Case TwainCommand.TransferReady
                Dim pics As System.Collections.ArrayList = tw.TransferPictures()
                EndingScan()
                tw.CloseSrc()

                Dim cnt As Integer

                ' For the third transfer with two pages, the titles are Scanning & Cropping
                ' Image3_Pic1 and Image3_Pic2, and both windows open at the top-left of the MDI
                ' area.
                picnumber = picnumber + 1
                Dim i As Integer
                For i = 0 To pics.Count - 1
                    ' Each entry is an unmanaged handle from TransferPictures, passed as is to a
                    ' new PicForm.
                    Dim pic As IntPtr = CType(pics(i), IntPtr)
                    Dim frm As PicForm = New PicForm(pic)
                    frm.MdiParent = Me
                    cnt = i + 1
                    frm.Text = "Scanning & Cropping Image" & picnumber.ToString & "_Pic" & cnt.ToString
                    frm.Location = New Point(0, 0)
                    frm.Show()
                    PnlMainFrame.Visible = True
                Next
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Does nothing unless the filter is installed, so the close and transfer branches can each
    ''' call it without removing the filter twice.
    ''' </summary>
    Private Sub EndingScan()
        If msgfilter Then
            Application.RemoveMessageFilter(Me)
            msgfilter = False
            Me.Enabled = True
            Activate()
        End If
    End Sub

    <STAThread()> _
    Shared Sub Main()
        ' Screens below 15 bits per pixel stop the program before any window or scanner setup.
        If Twain.ScreenBitDepth < 15 Then
            MessageBox.Show("Need high/true-color video mode!", "Screen Bit Depth", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        Dim frmMain As MainFrame = New MainFrame()
        Application.Run(frmMain)
    End Sub

    Private Sub btnStartDetection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStartDetection.Click
        StartDetection()
    End Sub

    Sub StartDetection()
        ' WQL polled every 10 seconds for creation, deletion and modification of Win32_DiskDrive
        ' instances; Arrived sorts these by event class.
        Dim key As String = "SELECT * FROM __InstanceOperationEvent WITHIN 10 WHERE TargetInstance ISA ""Win32_DiskDrive"""

        ' Assigning the WithEvents field moves the Arrived handler onto the new watcher, so the
        ' earlier one is stopped and released first.
        m_MediaConnectWatcher.Stop()
        m_MediaConnectWatcher.Dispose()
        Me.m_MediaConnectWatcher = New System.Management.ManagementEventWatcher(key)
        m_MediaConnectWatcher.Start()
    End Sub

    ''' <summary>
    ''' Creation of a USB disk shows its caption and drive letters, and deletion of one clears the
    ''' tracked name when the caption matches. A non-USB disk shows only its interface type, and any
    ''' other event class, such as a modification, shows the nope message.
    ''' </summary>
    Private Sub Arrived(ByVal sender As Object, ByVal e As System.Management.EventArrivedEventArgs) Handles m_MediaConnectWatcher.EventArrived

        Dim event_info As ManagementBaseObject = e.NewEvent
        Dim targetInstance As ManagementBaseObject = event_info("TargetInstance")
        Dim strEventClass As String = event_info.ClassPath.ClassName
        If strEventClass = "__InstanceCreationEvent" Then
            If targetInstance("InterfaceType") = "USB" Then
                MsgBox(targetInstance("Caption") & " (Drive letter " & GetDriveLetterFromDisk(targetInstance("Name")) & ") has been plugged in")
            Else
                MsgBox(targetInstance("InterfaceType"))
            End If
        ElseIf strEventClass = "__InstanceDeletionEvent" Then
            If targetInstance("InterfaceType") = "USB" Then
                MsgBox(targetInstance("Caption") & " has been unplugged")
                ' Only the disk whose caption equals USBDriveName resets the two public fields;
                ' other unplugged disks leave them as they are.
                If targetInstance("Caption") = USBDriveName Then
                    USBDriveLetter = ""
                    USBDriveName = ""
                End If
            Else
                MessageBox.Show(targetInstance("InterfaceType"))
            End If
        Else
            MessageBox.Show("nope: " & targetInstance("Caption"))
        End If
    End Sub

    ''' <summary>
    ''' Walks two WMI associations, from the disk to its partitions and from each partition to its
    ''' logical disks, and joins the logical disk names. A disk with partitions E: and F: builds
    ''' E:,F:, and the final Trim drops the trailing comma to give E:,F:.
    ''' </summary>
    Private Function GetDriveLetterFromDisk(ByVal Name As String) As String
        ' Empty, not Nothing, for a disk that has no partition or logical disk yet.
        Dim DriveLetter As String = ""


        ' The device ID goes inside a quoted WQL string where a backslash escapes, so
        ' \\.\PHYSICALDRIVE1 becomes \\\\.\\PHYSICALDRIVE1.
        Name = Replace(Name, "\", "\\")
        Dim diskQuery As New ObjectQuery("ASSOCIATORS OF " _
                & "{Win32_DiskDrive.DeviceID=""" & Name & """} WHERE " _
                & "AssocClass = Win32_DiskDriveToDiskPartition")
        Dim disks As New ManagementObjectSearcher(diskQuery)

        For Each disk As ManagementObject In disks.Get
            Dim partitionQuery As New ObjectQuery("ASSOCIATORS OF " _
                   & "{Win32_DiskPartition.DeviceID=""" & disk("DeviceID") & """} WHERE " _
                   & "AssocClass = Win32_LogicalDiskToPartition")
            Dim partitions As New ManagementObjectSearcher(partitionQuery)

            For Each partition As ManagementObject In partitions.Get
                DriveLetter = DriveLetter & partition("Name") & ","
            Next
        Next

        Return DriveLetter.Trim(","c)
    End Function

  
    Private Sub menuItemCropImage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuItemCropImage.Click
        ' Setting Back makes menuItemScan_Click and menuItemSelSrc_Click refuse until
        ' g_FormVisibility is Front again.
        DetectImageNew.ModSC.g_FormVisibility = ModSC.FormVisibility.Back

        PnlMainFrame.SendToBack()
        PnlSc.SendToBack()
        ' The photo preview is cleared when the crop view opens; the signature preview is left as
        ' it is.
        ScannerPreviewPhotoPictureBox.Image = Nothing
        transpPrivewForm.MdiParent = Me
        transpPrivewForm.BringToFront()
        transpPrivewForm.Show()
        
    End Sub

   

    ''' <summary>
    ''' Stretches src onto a new w x h bitmap and saves it as JPEG at quality 60 with the
    ''' g_XDPI/g_YDPI resolution, then disposes src. Returns True once saved; errors are caught
    ''' and give False.
    ''' </summary>
    Function SavePhoto(ByVal src As Image, ByVal dest As String, ByVal w As Integer, ByVal h As Integer) As Boolean

        Try
            ' The target rectangle fills the whole new bitmap, so the source is stretched to w x h
            ' with no aspect kept: a 400 x 300 crop saved at 204 x 204 is squeezed horizontally
            ' (0.51) more than vertically (0.68).
            Dim bmpnew As New Bitmap(w, h)
            Dim targetRect As New Rectangle(0, 0, w, bmpnew.Height)
            Dim gr As Graphics = Graphics.FromImage(bmpnew)
            gr.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            gr.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            gr.InterpolationMode = Drawing2D.InterpolationMode.High
            gr.DrawImage(src, targetRect, 0, 0, src.Width, src.Height, GraphicsUnit.Pixel)


            'This Code Lowers the Quality of the Image from original to some specified quality
            '==============================================================

            Dim jgpEncoder As System.Drawing.Imaging.ImageCodecInfo = Nothing

            'get a reference to the image encoders
            Dim arrayICI() As System.Drawing.Imaging.ImageCodecInfo
            arrayICI = System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()

            Dim j As Integer = 0
            ' Encoders are matched by FormatDescription; if none reads JPEG, jgpEncoder stays
            ' Nothing, Save throws and the Catch gives False.
            For j = 0 To arrayICI.Length - 1
                'find the correct image codec
                If arrayICI(j).FormatDescription.Equals("JPEG") Then
                    jgpEncoder = arrayICI(j)
                    Exit For
                End If
            Next

            'create an Encoder object and and EncoderParameters object
            Dim myEncoder As System.Drawing.Imaging.Encoder = System.Drawing.Imaging.Encoder.Quality
            Dim myEncoderParameters As New System.Drawing.Imaging.EncoderParameters(1)
            Dim myEncoderParameter As New System.Drawing.Imaging.EncoderParameter(myEncoder, 60L)
            myEncoderParameters.Param(0) = myEncoderParameter
            ' The DPI is set just before Save so the file carries it; the pixel size stays w x h.
            bmpnew.SetResolution(g_XDPI, g_YDPI)
            bmpnew.Save(dest, jgpEncoder, myEncoderParameters)

            gr.Dispose()
            bmpnew.Dispose()
            ' src is disposed here, so the caller's image object can no longer be drawn after a
            ' successful call.
            src.Dispose()
            Return True

        Catch ex As Exception
        End Try
    End Function

    Private Sub cropCancelBtn1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cropCancelBtn1.Click
        ' Cancel wipes both crops and both text boxes, so the next save needs new crops and new
        ' numbers.
        ScannerPreviewPhotoPictureBox.Image = Nothing
        ScannerPreviewSignPictureBox.Image = Nothing
        txtBatch.Text = ""
        txtAckNo.Text = ""
    End Sub

    ''' <summary>
    ''' Saves both crops as &lt;ack&gt;_Photo.Jpg and &lt;ack&gt;_Sig.Jpg under
    ''' &lt;base&gt;/&lt;batch&gt;/&lt;batch&gt;_PHOTO and _SIG. The order is compressed write,
    ''' resized overwrite, checksum append, then trailer rebuild.
    ''' </summary>
    Private Sub cropSaveBtn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cropSaveBtn.Click
        ' With batch 000042 and ack 123456789012345 the photo goes to
        ' base/000042/000042_PHOTO/123456789012345_Photo.Jpg. The folders below are built from the
        ' text as it stands, before the checks that follow.
        strSaveCroppedPhotoFileName = g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_PHOTO/" & txtAckNo.Text & "_Photo.Jpg"
        strSaveCroppedSignFileName = g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_SIG/" & txtAckNo.Text & "_Sig.Jpg"
        If My.Computer.FileSystem.DirectoryExists(g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_PHOTO") = False Then
            My.Computer.FileSystem.CreateDirectory(g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_PHOTO")
        End If
        If My.Computer.FileSystem.DirectoryExists(g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_SIG") = False Then
            My.Computer.FileSystem.CreateDirectory(g_strScanCropPath(0) & "/" & txtBatch.Text & "/" & txtBatch.Text & "_SIG")
        End If

        Dim psi As clsFileUpload = New clsFileUpload
        If txtBatch.Text = "" Then
            MessageBox.Show("Enter Batch", "Alert... Batch", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ElseIf Len(txtAckNo.Text) <> 15 Then
            ' The checksum trailer that ModifyHexString rebuilds holds exactly 15 ack digits.
            MessageBox.Show("Please enter valid 15 digits Acknowledgement No from PAN Receipt", "Save Cropped Image", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

        Else
            Dim FNm As String = System.IO.Path.GetFileName(g_strAcceptedFile)
            Dim FExt As String = System.IO.Path.GetExtension(g_strAcceptedFile)
            Dim FPath As String = g_strAcceptedFile
            Dim FNwithoutExt As String = System.IO.Path.GetFileNameWithoutExtension(g_strAcceptedFile)
            Dim ArrFilename() As String
            ArrFilename = Split(FNwithoutExt, "_")

            If ScannerPreviewPhotoPictureBox.Image Is Nothing Then
                MessageBox.Show("Photo Image is not Cropped.", "Crop Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            If ScannerPreviewSignPictureBox.Image Is Nothing Then
                MessageBox.Show("Sign Image is not Cropped.", "Crop Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' Code to compress the image is begun

            Dim arrImageSize() As String = Split(g_strScanCropPath(2), ":")

            Dim ms As New System.IO.MemoryStream
            Dim bm As Bitmap = Me.ScannerPreviewPhotoPictureBox.Image
            bm.Save(ms, System.Drawing.Imaging.ImageFormat.Jpeg)
            ' The crop is saved as JPEG to memory to measure it against the second colon-separated
            ' item of field 2 of ScanCropPath.txt, in KB. The Double quotient is held as text and
            ' CInt rounds it half to even. 20992 bytes is 20.5 KB, which gives 20, so a limit of
            ' 20 picks quality 50, while 21504 bytes (21 KB) picks 30.
            Dim imageLength As String = ms.Length / 1024
            If CInt(imageLength) > CInt(arrImageSize(1)) Then
                ms.Dispose()
                ms.Close()
                g_intPhotoSignButton = 0
                VaryQualityLevel(Me.ScannerPreviewPhotoPictureBox, Me.strSaveCroppedPhotoFileName, 30)
            Else
                VaryQualityLevel(Me.ScannerPreviewPhotoPictureBox, Me.strSaveCroppedPhotoFileName, 50)
            End If

            Dim ms1 As New System.IO.MemoryStream
            Dim bm11 As Bitmap = Me.ScannerPreviewSignPictureBox.Image
            bm11.Save(ms1, System.Drawing.Imaging.ImageFormat.Jpeg)
            Dim imageLength1 As String = ms1.Length / 1024
            If CInt(imageLength1) > CInt(arrImageSize(1)) Then
                ms1.Dispose()
                ms1.Close()
                g_intPhotoSignButton = 0
                VaryQualityLevel(Me.ScannerPreviewSignPictureBox, Me.strSaveCroppedSignFileName, 30)
            Else
                VaryQualityLevel(Me.ScannerPreviewSignPictureBox, Me.strSaveCroppedSignFileName, 50)
            End If

            '  End     of Image Compression code

            ' Try Counter
            Try
                Dim imgCropped As Image = ScannerPreviewPhotoPictureBox.Image
                Dim imgSignCropped As Image = ScannerPreviewSignPictureBox.Image
                ' SavePhoto writes the same paths again at the fixed sizes 204 x 204 for the photo
                ' and 333 x 137 for the signature, disposing each crop image.
                SavePhoto(imgCropped, strSaveCroppedPhotoFileName, 204, 204)
                SavePhoto(imgSignCropped, strSaveCroppedSignFileName, 333, 137)
                imgCropped.Dispose()
                imgSignCropped.Dispose()

                'Code to add Checksum to Photo
                '==================================================
                HashAlgo(strSaveCroppedPhotoFileName)
                ScannerPreviewPhotoPictureBox.Image = Nothing
                Try
                    ' The .tmp copy is deleted once it has been copied back; Dir returns an empty
                    ' string when the file is missing.
                    If Len(Dir(Formatfilenm)) <> 0 Then
                        Kill(Formatfilenm)
                    End If
                Catch ex As Exception
                End Try
                ' Rebuilds the trailer in the file HashAlgo copied back. It treats the last 78 hex
                ' characters as that trailer, so it must follow HashAlgo and run once per file.
                ModifyHexString(strSaveCroppedPhotoFileName)

                'Code to Add checksum to Signature
                '====================================
                HashAlgo(strSaveCroppedSignFileName)
                ScannerPreviewSignPictureBox.Image = Nothing
                Try
                    If Len(Dir(Formatfilenm)) <> 0 Then
                        Kill(Formatfilenm)
                    End If
                Catch ex As Exception
                End Try
                ModifyHexString(strSaveCroppedSignFileName)
                MessageBox.Show("Cropped Image Saved", "Save Cropped Image", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Only the ack number is cleared after success, so the batch carries over to the
                ' next form.
                txtAckNo.Text = ""

            Catch ex As Exception
                ' The crops may already be disposed, so they are cleared; the ack number stays for
                ' the next try.
                MessageBox.Show("Cropped Image is not Saved : " & ex.Message, "Save Cropped Image", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ScannerPreviewPhotoPictureBox.Image = Nothing
                ScannerPreviewSignPictureBox.Image = Nothing

                ' End  of Try Counter

            End Try

        End If

    End Sub

    Private Sub MainFrame_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress


    End Sub
    ''' <summary>
    ''' The form fills the primary screen's working area; widths 1024 to 1279 get the narrower
    ''' banner and all other widths the default one.
    ''' </summary>
    Private Sub MainFrame_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim today As String
        Me.Size = Screen.PrimaryScreen.WorkingArea.Size
        Dim intScreenWidth = Screen.PrimaryScreen.WorkingArea.Width
        txtBatch.Focus()
        ' The date is forced to dd/MM/yyyy while the time uses the machine's short time format.
        today = Format(CDate(Now.ToShortDateString), "dd/MM/yyyy") & " " & Now.ToShortTimeString
        lblDateTime.Text = today

        If intScreenWidth >= 1024 And intScreenWidth <= 1279 Then
            PBforBanner.Image = My.Resources.BannerSCUtility1024
        Else
            PBforBanner.Image = My.Resources.bannerSCUtility
        End If

    End Sub

    Private Sub txtBatch_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtBatch.KeyPress
        ' Only Backspace (8) and the digits 0-9 (48-57) reach the box; every other typed key is
        ' marked handled and dropped.
        If (Asc(e.KeyChar) <> 8) Then
            If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) Then
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Left-pads to six digits: 7 becomes 000007 and 12345 becomes 012345. Six or more digits are
    ''' left unchanged, and an empty box becomes 000001.
    ''' </summary>
    Private Sub GetBatchNumber()
        Dim BatchLength As Integer
        BatchLength = Len(txtBatch.Text)
        If BatchLength = 0 Then
            txtBatch.Text = "000001" & txtBatch.Text
        ElseIf BatchLength = 1 Then
            txtBatch.Text = "00000" & txtBatch.Text
        ElseIf BatchLength = 2 Then
            txtBatch.Text = "0000" & txtBatch.Text
        ElseIf BatchLength = 3 Then
            txtBatch.Text = "000" & txtBatch.Text
        ElseIf BatchLength = 4 Then
            txtBatch.Text = "00" & txtBatch.Text
        ElseIf BatchLength = 5 Then
            txtBatch.Text = "0" & txtBatch.Text
        End If
    End Sub

    Private Sub txtAckNo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAckNo.KeyDown


    End Sub

    Private Sub txtAckNo_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtAckNo.KeyPress
        ' Same digit-and-Backspace filter as txtBatch_KeyPress.
        If (Asc(e.KeyChar) <> 8) Then
            If (Asc(e.KeyChar) < 48 Or Asc(e.KeyChar) > 57) Then
                e.Handled = True
            End If
        End If
    End Sub


    Private Sub txtAckNo_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAckNo.TextChanged

    End Sub

  
    Private Sub btnRotate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRotate.Click

        Try
            ' Sets the photo flag and clears the signature flag, then opens frmFineCropping
            ' modally with the photo, the box name and its size. Nothing happens when the box is
            ' empty, and errors are swallowed.
            g_RotatePhotoButtonClicked = 1
            g_RotateSignButtonClicked = 0
            If ScannerPreviewPhotoPictureBox.Image IsNot Nothing Then
                Dim img As Bitmap
                img = ScannerPreviewPhotoPictureBox.Image
                Dim m As New frmFineCropping(img, "ScannerPreviewPhotoPictureBox", ScannerPreviewPhotoPictureBox.Width, ScannerPreviewPhotoPictureBox.Height)
                m.ShowDialog()
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub btnRotateSign_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRotateSign.Click

        Try
            ' Mirror of btnRotate_Click for the signature box, with the two flags swapped.
            g_RotatePhotoButtonClicked = 0
            g_RotateSignButtonClicked = 1
            If ScannerPreviewSignPictureBox.Image IsNot Nothing Then
                Dim img As Bitmap
                img = ScannerPreviewSignPictureBox.Image
                Dim m As New frmFineCropping(img, "ScannerPreviewSignPictureBox", ScannerPreviewSignPictureBox.Width, ScannerPreviewSignPictureBox.Height)
                m.ShowDialog()
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Loads ScanCropPath.txt split on "~". Field 0 is the base path, field 1 is split into
    ''' arrImageDPI, which is not read here, and field 2 holds the image size limit. The four
    ''' working folders are created under the base path if absent, and the result is always True.
    ''' </summary>
    Public Function CheckFoldersExistance() As Boolean

        Dim ServerFileExist As Boolean

        ' Read from the program folder; this runs from the constructor before its Try, so a
        ' missing file throws out of the constructor.
        Dim strReaders As StreamReader = File.OpenText(Application.StartupPath & "/ScanCropPath.txt")
        ' With fewer than two ~-separated fields the Split of index 1 below throws; with exactly
        ' two, the error comes later when cropSaveBtn_Click reads index 2.
        DetectImageNew.ModSC.g_strScanCropPath = Split(strReaders.ReadToEnd.ToString.Trim, "~")
        strReaders.Close()

        Dim arrImageDPI As String() = Split(g_strScanCropPath(1), ":")

        'Code Created to create the REJECTED_FORMS if it does not exist
        ServerFileExist = My.Computer.FileSystem.DirectoryExists(DetectImageNew.ModSC.g_strScanCropPath(0) & "/REJECTED_FORMS")
        If ServerFileExist = False Then
            My.Computer.FileSystem.CreateDirectory(DetectImageNew.ModSC.g_strScanCropPath(0) & "/REJECTED_FORMS")
        End If
        'Code Created to create the ACCEPTED_FORMS if it does not exist
        ServerFileExist = My.Computer.FileSystem.DirectoryExists(DetectImageNew.ModSC.g_strScanCropPath(0) & "/ACCEPTED_FORMS")
        If ServerFileExist = False Then
            My.Computer.FileSystem.CreateDirectory(DetectImageNew.ModSC.g_strScanCropPath(0) & "/ACCEPTED_FORMS")
        End If
        'Code Created to create the SCANNED_PDF if it does not exist
        ServerFileExist = My.Computer.FileSystem.DirectoryExists(DetectImageNew.ModSC.g_strScanCropPath(0) & "/SCANNED_PDF")
        If ServerFileExist = False Then
            My.Computer.FileSystem.CreateDirectory(DetectImageNew.ModSC.g_strScanCropPath(0) & "/SCANNED_PDF")
        End If

        'Code Created to create the PANFORMS if it does not exist
        ServerFileExist = My.Computer.FileSystem.DirectoryExists(DetectImageNew.ModSC.g_strScanCropPath(0) & "/PANFORMS")
        If ServerFileExist = False Then
            My.Computer.FileSystem.CreateDirectory(DetectImageNew.ModSC.g_strScanCropPath(0) & "/PANFORMS")
        End If

        Return True
    End Function

    ''' <summary>
    ''' Appends a checksum trailer to a saved JPEG. The bytes are read and summed with weights,
    ''' written to a .tmp file followed by the trailer, and copied back over the save path chosen by
    ''' whether the name holds Photo.
    ''' </summary>
    Sub HashAlgo(ByVal strImageFilePath As String)
        Dim FPath As String = System.IO.Path.GetDirectoryName(strImageFilePath)
        Dim FNm As String = System.IO.Path.GetFileName(strImageFilePath)
        Dim FExt As String = System.IO.Path.GetExtension(strImageFilePath)
        Dim FPathAndName As String = strImageFilePath
        Dim FNwithoutExt As String = System.IO.Path.GetFileNameWithoutExtension(strImageFilePath)
        Dim ByteArray() As Byte = ConvertImageFiletoBytes(strImageFilePath)

        Dim sum As Object = 0
        Dim i As Integer
        ' Byte 0 is left out and each other byte is weighted by its index: bytes FF 02 03 give 1*2
        ' + 2*3 = 8, padded later to 000000000000008.
        For i = 1 To UBound(ByteArray)
            sum = sum + (i * ByteArray(i))
        Next i

        ' The test is whether the name contains "Photo", case-sensitive. Names from
        ' cropSaveBtn_Click end in "_Photo.Jpg" or "_Sig.Jpg".
        ' The trailer goes to a .tmp file first: a .JPG name would be the save path itself where
        ' letter case is ignored, and the copy below onto itself would throw.
        If FNm.Contains("Photo") Then
            Formatfilenm = FPath & "/" & Format(txtAckNo.Text, "000000000000000") & "_Photo.tmp"
            ' The original is deleted before the .tmp is written; its bytes are already in
            ' ByteArray.
            FileIO.FileSystem.DeleteFile(strImageFilePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)

        ElseIf FNm.Contains("Sig") Then
            Formatfilenm = FPath & "/" & Format(txtAckNo.Text, "000000000000000") & "_Sig.tmp"
            FileIO.FileSystem.DeleteFile(strImageFilePath, FileIO.UIOption.OnlyErrorDialogs, FileIO.RecycleOption.DeletePermanently)
        End If
        ' ConvertBytesToImageFile also disposes and clears the matching preview box, chosen by
        ' Photo or Sig in the .tmp name.
        ConvertBytesToImageFile(ByteArray, Formatfilenm, CStr(sum), "1.6", txtAckNo)

        ' Any name without Photo is copied to the signature path.
        If FNm.Contains("Photo") Then
            My.Computer.FileSystem.CopyFile(Formatfilenm, strSaveCroppedPhotoFileName, True)
        Else
            My.Computer.FileSystem.CopyFile(Formatfilenm, strSaveCroppedSignFileName, True)
        End If
    End Sub

    ''' <summary>
    ''' Reads the whole file in one ReadBytes call sized from FileInfo.Length. An empty path throws
    ''' ArgumentNullException, and any read error returns Nothing.
    ''' </summary>
    Public Function ConvertImageFiletoBytes(ByVal ImageFilePath As String) As Byte()

        Dim _Buffer As Byte() = Nothing

        If String.IsNullOrEmpty(ImageFilePath) = True Then
            Throw New ArgumentNullException("ImageFilePath", "Image File Name Cannot be Null or Empty")
        End If

        Try
            Dim _FileInfo As New System.IO.FileInfo(ImageFilePath)
            Dim _NumBytes As Long = _FileInfo.Length
            Dim _FStream As New System.IO.FileStream(ImageFilePath, System.IO.FileMode.Open,
            System.IO.FileAccess.Read)
            Dim _BinaryReader As New System.IO.BinaryReader(_FStream)
            _Buffer = _BinaryReader.ReadBytes(Convert.ToInt32(_NumBytes))
            _FileInfo = Nothing
            _NumBytes = 0

            '------Close Resources
            _FStream.Close()
            _FStream.Dispose()
            _BinaryReader.Close()
            Return _Buffer
        Catch _Exception As Exception
            'Error Reading File
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Writes ImageData and then three length-prefixed strings through BinaryWriter: the 15-digit
    ''' sum joined to l and the version, then 11, then the ack text. For a 15-digit ack the trailer
    ''' is 20 + 3 + 16 = 39 bytes, the 78 hex characters ModifyHexString cuts off. Returns False on
    ''' Nothing data or on any write error.
    ''' </summary>
    Public Function ConvertBytesToImageFile(ByVal ImageData As Byte(), ByVal FilePath As String, ByVal HashVal As String, ByVal gVersion As String, ByRef ackNo As TextBox) As Boolean

        If IsNothing(ImageData) Then
            Return False
        End If

        Try
            Dim _FStream As New System.IO.FileStream(FilePath,
            System.IO.FileMode.OpenOrCreate, System.IO.FileAccess.Write)
            Dim bw As IO.BinaryWriter = New IO.BinaryWriter(_FStream)
            bw.Write(ImageData)

            Dim hashLength As Integer
            ' Left-pads the sum with zeros to 15 characters, e.g. 8 becomes 000000000000008. A sum
            ' of 15 or more digits is written as is, which changes the trailer length that
            ' ModifyHexString counts on.
            hashLength = 15 - Len(HashVal)
            Dim i As Integer
            For i = 1 To hashLength
                HashVal = 0 & HashVal
            Next

            bw.Write(HashVal & "l" & gVersion)
            bw.Write("11")
            bw.Write(ackNo.Text)

            bw.Flush()
            bw.Close()
            _FStream.Close()
            _FStream.Dispose()
            bw = Nothing
            _FStream.Dispose()

            ' The preview is chosen by the target name, so a .tmp path from HashAlgo that holds
            ' Photo clears the photo box.
            If FilePath.Contains("Photo") Then
                ScannerPreviewPhotoPictureBox.Image.Dispose()
                ScannerPreviewPhotoPictureBox.Image = Nothing
                ScannerPreviewPhotoPictureBox.Refresh()

            ElseIf FilePath.Contains("Sig") Then
                ScannerPreviewSignPictureBox.Image.Dispose()
                ScannerPreviewSignPictureBox.Image = Nothing
                ScannerPreviewSignPictureBox.Refresh()
            End If

            Return True
        Catch _Exception As Exception
            'Error Creating the File
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Deletes .jpg and .pdf files lying directly in the base folder; subfolders such as PANFORMS
    ''' are not searched.
    ''' </summary>
    Public Sub CleanJPG_PDF()


        Dim files() As String
        files = Nothing
        ' code added for Windows 8.1 on 14-09-2015
        '  The following code deletes all Jpg Files if unintentionally left inside the ScanCrop Base path
        files = Directory.GetFiles(DetectImageNew.ModSC.g_strScanCropPath(0), "*.jpg")
        Dim i As Integer
        For i = 0 To files.Length - 1
            FileIO.FileSystem.DeleteFile(files(i), FileIO.UIOption.OnlyErrorDialogs, _
                                                                                         FileIO.RecycleOption.DeletePermanently)
        Next

        '  The following code deletes all PDF Files if unintentionally left inside the ScanCrop Base path
        files = Nothing
        files = Directory.GetFiles(DetectImageNew.ModSC.g_strScanCropPath(0), "*.pdf")

        For i = 0 To files.Length - 1
            FileIO.FileSystem.DeleteFile(files(i), FileIO.UIOption.OnlyErrorDialogs, _
                                                                                         FileIO.RecycleOption.DeletePermanently)
        Next

    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.Click
        ShowTaskBar()
        Close()
    End Sub

    ''' <summary>
    ''' However the window is closed, the taskbar hidden in the constructor comes back.
    ''' </summary>
    Private Sub MainFrame_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        ShowTaskBar()
    End Sub

    Private Sub MainFrame_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize

    End Sub


    ''' <summary>
    ''' One saved geometry per control, filled by SaveSizes and read by ResizeControls.
    ''' </summary>
    Private Structure ControlPositionType
        'Store a control's original Left, Top, Width, and Height.
        Public Left As Single
        Public Top As Single
        Public Width As Single
        Public Height As Single
        Public FontSize As Single
    End Structure

    ''' <summary>
    ''' Indexed by each control's position in Me.Controls, so controls must not be added, removed or
    ''' reordered between SaveSizes and ResizeControls.
    ''' </summary>
    Private m_ControlPositions() As ControlPositionType

    Private m_FormWid As Single
    Private m_FormHgt As Single

    ''' <summary>
    ''' RadioButtons are skipped but still advance i, so the index keeps following the Controls
    ''' order. A control whose read throws keeps the zero values that ReDim gave it.
    ''' </summary>
    Private Sub SaveSizes()
        'Save the form's and controls' original positions. 
        ReDim m_ControlPositions(Me.Controls.Count - 1)
        Dim ctl As Control
        Dim i As Integer = 1

        For Each ctl In Me.Controls
            With m_ControlPositions(i)
                If TypeOf ctl Is RadioButton Then
                    'do nothing
                Else
                    Try
                        .Left = ctl.Left
                        .Top = ctl.Top
                        .Width = ctl.Width
                        .Height = ctl.Height
                        .FontSize = ctl.Font.Size
                    Catch ex As Exception
                    End Try
                End If
            End With
            i = i + 1
        Next

        'Save the form's original size.
        m_FormWid = Me.Width
        m_FormHgt = Me.Height
    End Sub

    ''' <summary>
    ''' Scales each saved geometry by the current form size over the saved one. A saved width of 800
    ''' that is now 1200 gives 1.5, so a control saved at Left 100 moves to 150. SaveSizes must run
    ''' first, or m_FormWid and m_FormHgt are still zero. ComboBox heights are left alone.
    ''' </summary>
    Private Sub ResizeControls()
        'Resize the controls to match.
        Dim ctl As Control
        Dim i As Integer
        Dim wid_ratio As Single = Me.Width / m_FormWid
        Dim hgt_ratio As Single = Me.Height / m_FormHgt

        i = 1
        For Each ctl In Me.Controls
            With m_ControlPositions(i)
                If TypeOf ctl Is RadioButton Then
                    'do nothing
                Else
                    Try
                        ctl.Left = wid_ratio * .Left
                        ctl.Top = hgt_ratio * .Top
                        ctl.Width = wid_ratio * .Width
                        If Not TypeOf ctl Is ComboBox Then _
                            ctl.Height = hgt_ratio * .Height
                    Catch ex As Exception
                    End Try
                End If
            End With
            i = i + 1
        Next
    End Sub


    ''' <summary>
    ''' Finds the taskbar by its window class and hides it. Returns True only when SetWindowPos
    ''' reports success, and False when the window is not found or an error is caught.
    ''' </summary>
    Function HideTaskBar() As Boolean
        Try
            Dim lngStartButtonHwnd As Long
            Dim lngTaskbarHwnd As Long
            Dim stringStartButtonClassName As String
            Dim stringStartButtonText As String

            stringStartButtonClassName = "Shell_traywnd"
            stringStartButtonText = ""

            'Get taskbar hwnd
            lngTaskbarHwnd = FindWindow(stringStartButtonClassName, stringStartButtonText)
            If lngTaskbarHwnd > 0 Then
                'Hide taskbar
                lngStartButtonHwnd = SetWindowPos(lngTaskbarHwnd, 0, _
                                                  0, 0, 0, 0, SWP_HIDEWINDOW)
                HideTaskBar = lngStartButtonHwnd > 0
            End If
        Catch ex As Exception
        End Try
    End Function

    ''' <summary>
    ''' Reverse of HideTaskBar, using the show flag.
    ''' </summary>
    Function ShowTaskBar() As Boolean
        Try
            Dim lngStartButtonHwnd As Long
            Dim lngTaskbarHwnd As Long
            Dim stringStartButtonClassName As String
            Dim stringStartButtonText As String

            stringStartButtonClassName = "Shell_traywnd"
            stringStartButtonText = ""

            'Get taskbar hwnd
            lngTaskbarHwnd = FindWindow(stringStartButtonClassName, stringStartButtonText)
            If lngTaskbarHwnd > 0 Then
                'Show taskbar
                lngStartButtonHwnd = SetWindowPos(lngTaskbarHwnd, 0, _
                                                  0, 0, 0, 0, SWP_SHOWWINDOW)
                ShowTaskBar = lngStartButtonHwnd > 0
            End If
        Catch ex As Exception
        End Try
    End Function

    ' Window handles are pointer-sized and the other parameters 32-bit, in 32- and 64-bit processes.
    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" ( _
        ByVal lpClassName As String, ByVal lpWindowName As String _
        ) As IntPtr

    ''' <summary>
    ''' Returns nonzero on success, which is what HideTaskBar and ShowTaskBar test.
    ''' </summary>
    Private Declare Function SetWindowPos Lib "user32" ( _
    ByVal hwnd As IntPtr, ByVal hWndInsertAfter As IntPtr, ByVal x As Integer, ByVal y As Integer, _
    ByVal cx As Integer, ByVal cy As Integer, ByVal wFlags As Integer) As Integer


    ''' <summary>
    ''' Standard Win32 SetWindowPos flags for showing and hiding a window.
    ''' </summary>
    Const SWP_SHOWWINDOW = &H40
    Const SWP_HIDEWINDOW = &H80


    ''' <summary>
    ''' Acts only when the working area's width differs from the full screen's, as with a taskbar on
    ''' the left or right; a bottom taskbar leaves the widths equal, and nothing changes. The form
    ''' then takes the full bounds, and every control is scaled through late binding by bounds over
    ''' working area, e.g. 1366 / 1300, about 1.05, across.
    ''' </summary>
    Sub AdjustScreen_Resolution()

        Me.Size = Screen.PrimaryScreen.WorkingArea.Size
        Dim intScreenWidth = Screen.PrimaryScreen.WorkingArea.Width
        Dim intScreenHeight = Screen.PrimaryScreen.WorkingArea.Height
        Dim w, h As Integer
        Dim xratio, yratio As Double
        Dim c As Object

        If intScreenWidth <> Screen.PrimaryScreen.Bounds.Width Then
            Me.Width = Screen.PrimaryScreen.Bounds.Width
            Me.Height = Screen.PrimaryScreen.Bounds.Height
            w = Screen.PrimaryScreen.Bounds.Width
            h = Screen.PrimaryScreen.Bounds.Height
            Me.Width = w
            Me.Height = h
            xratio = w / intScreenWidth
            yratio = h / intScreenHeight
            For Each c In Me.Controls
                With c
                    If .GetType.GetProperty("Width").CanRead Then .Width = .Width * xratio
                    If .GetType.GetProperty("Height").CanRead Then .Height = .Height * yratio
                    ' Top is scaled by the height ratio and Left by the width ratio, matching
                    ' Height and Width above.
                    If .GetType.GetProperty("Top").CanRead Then .Top = .Top * yratio
                    If .GetType.GetProperty("Left").CanRead Then .Left = .Left * xratio
                End With
            Next

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the trailer that ConvertBytesToImageFile appended. The file becomes hex, two
    ''' characters per byte, and the last 78 characters (39 bytes) are treated as the trailer. The
    ''' head gets one zero byte, then the fixed marker, the 30 sum characters without their length
    ''' byte, the 8 characters of l and the version, the marker again, and the 30 ack characters.
    ''' </summary>
    Sub ModifyHexString(ByVal strFileName As String)
        Dim HexValue As String

        'get the bytes from the file
        Dim soap As New Runtime.Remoting.Metadata.W3cXsd2001.SoapHexBinary(IO.File.ReadAllBytes(strFileName))

        'convert to hex string
        HexValue = soap.ToString


        Dim strHead As String
        Dim strSumPart As String
        Dim strSum As String
        Dim strTail As String


        strHead = Mid(HexValue, 1, Len(HexValue) - 78)
        strHead = strHead & "00"
        ' Starting 75 characters from the end skips the first length byte, so the first 30
        ' characters of strSumPart are the 15 sum digits.
        strSumPart = Mid(HexValue, Len(HexValue) - 75)
        strSum = Mid(strSumPart, 1, 30)
        ' The last 30 characters are the 15 ack bytes; the length bytes and the 11 string before
        ' them are dropped.
        strTail = Mid(HexValue, Len(HexValue) - 29)

        Dim strVersionPart As String
        ' Counting back 46 characters lands just past the 30 sum characters, so the 8 taken are
        ' the bytes of l and the version, e.g. l1.6.
        strVersionPart = Mid(HexValue, Len(HexValue) - 45)
        Dim strVersion As String
        strVersion = Mid(strVersionPart, 1, 8)


        Dim strNewHex As String
        strNewHex = strHead & "08000F00" & strSum & strVersion & "08000F00" & strTail

        ' The old file is removed first, and FileMode.Create then writes the new bytes under the
        ' same name.
        If My.Computer.FileSystem.FileExists(strFileName) Then
            FileIO.FileSystem.DeleteFile(strFileName, FileIO.UIOption.OnlyErrorDialogs, _
                                                                      FileIO.RecycleOption.DeletePermanently)
        End If
        Try
            ' Code to convert Hexstring to Image 

            ' Save data to a byte array.
            Dim array(strNewHex.Length \ 2 - 1) As Byte

            ' Each pair of hex characters becomes one byte, so the rebuilt string must have an
            ' even length.
            For i = 0 To array.Length - 1
                array(i) = Convert.ToByte(strNewHex.Substring(i * 2, 2).Trim, 16)
            Next

            'Save byte array as new Image
            Dim fs As New System.IO.FileStream(strFileName, System.IO.FileMode.Create)
            fs.Write(array, 0, array.Length)
            fs.Close()

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rotates only when img and the box both hold an image; ImageLoaded is an Integer that takes
    ''' the Boolean results, and the empty Then branch is the do-nothing case. The old image is
    ''' disposed after the new one is in place, so the box never shows a disposed image.
    ''' </summary>
    Private Sub RotateImageVB(ByVal pb As PictureBox, ByVal img As Image, ByVal angle As Single)

        Dim ImageLoaded As Integer

        If img IsNot Nothing AndAlso Not pb.Image Is Nothing Then
            ImageLoaded = False
        Else : ImageLoaded = True
        End If

        If ImageLoaded Then
        Else
            Dim oldImage As Image = pb.Image

            pb.Image = Utilities.RotateImage(img, angle)
            If Not oldImage Is Nothing Then
                oldImage.Dispose()
            End If
        End If


    End Sub

    ''' <summary>
    ''' Hand cursor while over the action buttons and the default after leaving; the same pair
    ''' repeats for each button below.
    ''' </summary>
    Private Sub btnRotate_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRotate.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnRotate_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRotate.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub btnRotateSign_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRotateSign.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnRotateSign_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnRotateSign.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub cropCancelBtn1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cropCancelBtn1.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub cropCancelBtn1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cropCancelBtn1.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub btnExit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExit.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub btnExit_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles btnExit.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub

    ''' <summary>
    ''' In g_CropModeSelected, resize crop is 2 and fixed crop is 1.
    ''' </summary>
    Private Sub rbResizeCrop_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbResizeCrop.CheckedChanged
        g_CropModeSelected = 2
    End Sub

    Private Sub rbFixedCrop_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbFixedCrop.CheckedChanged
        g_CropModeSelected = 1
    End Sub


    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click

    End Sub
End Class
End Namespace

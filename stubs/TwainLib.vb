' Stand-in for the TWAIN source manager and a scanner (a device): one source whose pages are the
' image files in the folder named by the ScannerFolder setting in DetectImageNew.exe.config.
' Acquire posts the source's message to the window (through Mono's message queue); when MainFrame's
' filter passes it here it reports TransferReady, and TransferPictures hands over one packed DIB
' (BITMAPINFOHEADER and 24-bit rows, bottom-up) per page in unmanaged memory.
Imports System.Configuration
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Runtime.InteropServices

Namespace TwainLib

    Public Enum TwainCommand
        [Not] = -1
        TransferReady = 1
        CloseRequest = 2
        CloseOk = 3
        DeviceEvent = 4
    End Enum

    Public Class Twain
        Private Const SourceName As String = "Folder scanner"
        ' A private window message (WM_APP + 0x7E0) that the source posts when pages are ready.
        Private Const WM_TWAIN_READY As Integer = &HA7E0
        Private m_Handle As IntPtr
        Private m_TransferPending As Boolean

        Public Shared ReadOnly Property ScreenBitDepth As Integer
            Get
                Return Screen.PrimaryScreen.BitsPerPixel
            End Get
        End Property

        Public Sub Init(ByVal hwndp As IntPtr)
            m_Handle = hwndp
        End Sub

        Public Sub [Select]()
            MessageBox.Show("Source selected: " & SourceName & " (" & ScannerFolder() & ")", "Select Source", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub

        Public Sub Acquire()
            m_TransferPending = True
            Dim xplatUI As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI")
            Dim msgType As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.Msg")
            Dim post As Reflection.MethodInfo = xplatUI.GetMethod("PostMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static, Nothing, {GetType(IntPtr), msgType, GetType(IntPtr), GetType(IntPtr)}, Nothing)
            post.Invoke(Nothing, New Object() {m_Handle, [Enum].ToObject(msgType, WM_TWAIN_READY), IntPtr.Zero, IntPtr.Zero})
        End Sub

        Public Function PassMessage(ByRef m As Message) As TwainCommand
            If Not m_TransferPending OrElse m.HWnd <> m_Handle OrElse m.Msg <> WM_TWAIN_READY Then Return TwainCommand.Not
            m_TransferPending = False
            Return TwainCommand.TransferReady
        End Function

        Public Function TransferPictures() As ArrayList
            Dim pics As New ArrayList
            If Not Directory.Exists(ScannerFolder()) Then Return pics
            Dim pages As New List(Of String)(Directory.GetFiles(ScannerFolder()))
            pages.Sort(StringComparer.Ordinal)
            For Each page As String In pages
                Try
                    Using img As New Bitmap(page)
                        pics.Add(ToDib(img))
                    End Using
                Catch ex As ArgumentException
                    ' Not an image: the scanner has no page here.
                End Try
            Next
            Return pics
        End Function

        Public Sub CloseSrc()
            m_TransferPending = False
        End Sub

        Public Sub Finish()
            m_TransferPending = False
        End Sub

        Private Shared Function ScannerFolder() As String
            Return Path.Combine(AppDomain.CurrentDomain.BaseDirectory, ConfigurationManager.AppSettings("ScannerFolder"))
        End Function

        Private Shared Function ToDib(ByVal img As Bitmap) As IntPtr
            Dim stride As Integer = ((img.Width * 3 + 3) \ 4) * 4
            Dim dib As IntPtr = Marshal.AllocHGlobal(40 + stride * img.Height)
            Marshal.WriteInt32(dib, 0, 40)
            Marshal.WriteInt32(dib, 4, img.Width)
            Marshal.WriteInt32(dib, 8, img.Height)
            Marshal.WriteInt16(dib, 12, 1)
            Marshal.WriteInt16(dib, 14, 24)
            Marshal.WriteInt32(dib, 16, 0)
            Marshal.WriteInt32(dib, 20, stride * img.Height)
            Marshal.WriteInt32(dib, 24, CInt(img.HorizontalResolution / 0.0254))
            Marshal.WriteInt32(dib, 28, CInt(img.VerticalResolution / 0.0254))
            Marshal.WriteInt32(dib, 32, 0)
            Marshal.WriteInt32(dib, 36, 0)
            Dim data As BitmapData = img.LockBits(New Rectangle(0, 0, img.Width, img.Height), ImageLockMode.ReadOnly, PixelFormat.Format24bppRgb)
            Dim row(stride - 1) As Byte
            For y As Integer = 0 To img.Height - 1
                Marshal.Copy(data.Scan0 + y * data.Stride, row, 0, img.Width * 3)
                Marshal.Copy(row, 0, dib + 40 + (img.Height - 1 - y) * stride, stride)
            Next
            img.UnlockBits(data)
            Return dib
        End Function
    End Class

End Namespace

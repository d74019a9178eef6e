Imports System.Reflection

''' <summary>
''' Test helpers: reach the forms' private members, answer the modal dialogs a handler opens, and
''' make scratch folders and images.
''' </summary>
Public Module Ui

    Private Const AnyMember As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.FlattenHierarchy

    ''' <summary>What each modal dialog showed: "caption|text" for message boxes.</summary>
    Public ReadOnly Shown As New List(Of String)
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private Watching As Boolean
    Private Answering As Boolean

    Public Function Field(ByVal target As Object, ByVal name As String) As Object
        ' WithEvents fields are properties over a field named with a leading underscore.
        Dim info As FieldInfo = If(target.GetType().GetField(name, AnyMember), target.GetType().GetField("_" & name, AnyMember))
        Return info.GetValue(target)
    End Function

    ''' <summary>Calls a private method (a handler, say) with the given arguments.</summary>
    Public Function CallPrivate(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return target.GetType().GetMethod(name, AnyMember).Invoke(target, args)
    End Function

    Public Sub Click(ByVal target As Object, ByVal handler As String)
        CallPrivate(target, handler, target, EventArgs.Empty)
    End Sub

    ''' <summary>The next modal dialog is answered by pressing the button for result.</summary>
    Public Sub Answer(ByVal result As DialogResult)
        Answers.Enqueue(Sub(dialog) Press(dialog, result))
    End Sub

    ''' <summary>The next modal dialog is a file dialog: pick the file at path.</summary>
    Public Sub ChooseFile(ByVal path As String)
        Answers.Enqueue(Sub(dialog)
                            Dim name As ComboBox = Descendants(dialog).OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                            name.Text = path
                            Descendants(dialog).OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = "Open").PerformClick()
                        End Sub)
    End Sub

    ''' <summary>The next modal dialog is handed to act.</summary>
    Public Sub Handle(ByVal act As Action(Of Form))
        Answers.Enqueue(act)
    End Sub

    Public Sub ResetDialogs()
        Shown.Clear()
        Answers.Clear()
        If Not Watching Then
            AddHandler Application.Idle, AddressOf AnswerDialog
            Watching = True
        End If
    End Sub

    Private Sub AnswerDialog(ByVal sender As Object, ByVal e As EventArgs)
        Dim dialog As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
        If dialog Is Nothing OrElse Answering Then Return
        Answering = True
        Try
            ' Mono's message box keeps its text in msgbox_text; a dialog nobody answers is cancelled.
            Dim text As Object = dialog.GetType().GetField("msgbox_text", AnyMember)?.GetValue(dialog)
            Shown.Add(dialog.Text & "|" & If(text, ""))
            StopThumbnails(dialog)
            If Answers.Count > 0 Then
                Answers.Dequeue()(dialog)
            Else
                Press(dialog, DialogResult.Cancel)
            End If
        Catch ex As Exception
            ' Recorded for the test to see, and the dialog is closed so the handler can go on.
            Shown.Add("error|" & ex.ToString())
            dialog.Close()
        Finally
            Answering = False
        End Try
    End Sub

    ''' <summary>
    ''' Mono's file dialog makes thumbnails on a thread that waits for the dialog while it holds a lock,
    ''' and closing the dialog takes that lock; so the thread is stopped and served before an answer.
    ''' </summary>
    Private Sub StopThumbnails(ByVal dialog As Form)
        Dim view As Control = Descendants(dialog).FirstOrDefault(Function(c) c.GetType().Name = "MWFFileView")
        Dim creator As Object = If(view Is Nothing, Nothing, Field(view, "thumbCreator"))
        If creator Is Nothing Then Return
        creator.GetType().GetField("stopped", AnyMember).SetValue(creator, True)
        ' The lock must be seen free 20 times in a row, so a thumbnail it was about to take is served too.
        Dim busy As Object = Field(creator, "lockobject")
        Dim freeRounds As Integer = 0
        Do While freeRounds < 20
            Application.DoEvents()
            Threading.Thread.Sleep(5)
            If Threading.Monitor.TryEnter(busy) Then
                Threading.Monitor.Exit(busy)
                freeRounds += 1
            Else
                freeRounds = 0
            End If
        Loop
    End Sub

    Private Sub Press(ByVal dialog As Form, ByVal result As DialogResult)
        Dim handler As MethodInfo = dialog.GetType().GetMethod(result.ToString() & "Click", AnyMember)
        If handler IsNot Nothing Then
            handler.Invoke(dialog, New Object() {dialog, EventArgs.Empty})
        ElseIf result = DialogResult.Cancel AndAlso dialog.CancelButton IsNot Nothing Then
            dialog.CancelButton.PerformClick()
        Else
            dialog.DialogResult = result
        End If
    End Sub

    Private Iterator Function Descendants(ByVal parent As Control) As IEnumerable(Of Control)
        For Each child As Control In parent.Controls
            Yield child
            For Each grandChild As Control In Descendants(child)
                Yield grandChild
            Next
        Next
    End Function

    ''' <summary>A fresh base folder for ScanCropPath's field 0, with the folders MainFrame makes.</summary>
    Public Function NewBase() As String
        ' An underscore in the folder path, as in "D:/Scan_Crop", must not upset the page names.
        Dim base As String = Path.Combine(Path.GetTempPath(), "DetectImageNew_Tests", Guid.NewGuid().ToString("N"))
        For Each folder As String In {"REJECTED_FORMS", "ACCEPTED_FORMS", "SCANNED_PDF", "PANFORMS"}
            Directory.CreateDirectory(Path.Combine(base, folder))
        Next
        g_strScanCropPath = {base, "DPI:300", "KB:50"}
        Return base
    End Function

    ''' <summary>Writes a JPEG (or PNG, by extension) of colour stripes at the given DPI.</summary>
    Public Function MakeImage(ByVal path As String, ByVal width As Integer, ByVal height As Integer, ByVal dpi As Single, Optional ByVal grey As Boolean = False) As String
        Using bmp As New Bitmap(width, height)
            For x As Integer = 0 To width - 1
                For y As Integer = 0 To height - 1
                    Dim level As Integer = (x * 255) \ width
                    bmp.SetPixel(x, y, If(grey, Color.FromArgb(level, level, level), Color.FromArgb(level, 40, 255 - level)))
                Next
            Next
            bmp.SetResolution(dpi, dpi)
            bmp.Save(path, If(path.ToLower().EndsWith(".png"), Imaging.ImageFormat.Png, Imaging.ImageFormat.Jpeg))
            If Not path.ToLower().EndsWith(".png") Then StampJpegResolution(path, dpi, dpi)
        End Using
        Return path
    End Function

    ''' <summary>Writes a PDF with one page per JPEG, each page the size of its image, and XMP metadata.</summary>
    Public Function MakePdf(ByVal path As String, ParamArray jpegs() As String) As String
        Dim doc As New iTextSharp.text.Document()
        Using fs As New FileStream(path, FileMode.Create)
            Dim writer As iTextSharp.text.pdf.PdfWriter = iTextSharp.text.pdf.PdfWriter.GetInstance(doc, fs)
            For Each jpeg As String In jpegs
                Dim picture As iTextSharp.text.Image = iTextSharp.text.Image.GetInstance(jpeg)
                picture.SetAbsolutePosition(0, 0)
                doc.SetPageSize(New iTextSharp.text.Rectangle(picture.Width, picture.Height))
                doc.SetMargins(0, 0, 0, 0)
                If doc.IsOpen() Then doc.NewPage() Else doc.Open()
                doc.Add(picture)
            Next
            writer.CreateXmpMetadata()
            doc.Close()
        End Using
        Return path
    End Function

    ''' <summary>Writes an uncompressed RGB TIFF with one page per bitmap, at the given DPI.</summary>
    Public Function MakeTiff(ByVal path As String, ByVal dpi As Integer, ParamArray pages() As Bitmap) As String
        Using fs As New FileStream(path, FileMode.Create), w As New BinaryWriter(fs)
            w.Write(New Byte() {&H49, &H49, 42, 0})
            Dim nextIfdPointer As Long = fs.Position
            w.Write(0)
            For Each page As Bitmap In pages
                Dim pixels As Long = fs.Position
                For y As Integer = 0 To page.Height - 1
                    For x As Integer = 0 To page.Width - 1
                        Dim c As Color = page.GetPixel(x, y)
                        w.Write(New Byte() {c.R, c.G, c.B})
                    Next
                Next
                Dim extras As Long = fs.Position
                w.Write(New Short() {8, 8, 8}.SelectMany(AddressOf BitConverter.GetBytes).ToArray())
                w.Write(dpi) : w.Write(1) : w.Write(dpi) : w.Write(1)
                Dim ifd As Long = fs.Position
                fs.Position = nextIfdPointer : w.Write(CInt(ifd)) : fs.Position = ifd
                ' tag, type (3 short, 4 long, 5 rational), count, value or offset
                Dim entries(,) As Long = {{256, 4, 1, page.Width}, {257, 4, 1, page.Height}, {258, 3, 3, extras}, {259, 3, 1, 1},
                    {262, 3, 1, 2}, {273, 4, 1, pixels}, {277, 3, 1, 3}, {278, 4, 1, page.Height}, {279, 4, 1, page.Width * page.Height * 3},
                    {282, 5, 1, extras + 6}, {283, 5, 1, extras + 14}, {296, 3, 1, 2}}
                w.Write(CShort(entries.GetLength(0)))
                For i As Integer = 0 To entries.GetLength(0) - 1
                    w.Write(CShort(entries(i, 0))) : w.Write(CShort(entries(i, 1))) : w.Write(CInt(entries(i, 2)))
                    If entries(i, 1) = 3 AndAlso entries(i, 2) = 1 Then w.Write(CShort(entries(i, 3))) : w.Write(CShort(0)) Else w.Write(CInt(entries(i, 3)))
                Next
                nextIfdPointer = fs.Position
                w.Write(0)
                page.Dispose()
            Next
        End Using
        Return path
    End Function

End Module

' Converts a JPEG file into a hex string in a text box, and turns that text back into bytes
' written to a file in the application folder, which is then shown. The first handler saves the
' chosen path in txtPath, and the second uses it to name the output file, so Image to Hex must run
' first.
Imports System.Runtime.Remoting.Metadata.W3cXsd2001
Imports System.IO

Public Class frmConversion

    Private Sub btnImageToHex_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImageToHex.Click
        Dim ofd As New OpenFileDialog
        ofd.Filter = "JPEG Files (*.jpg)|*.jpg"
        If ofd.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
            Return
        End If
        txtPath.Text = ofd.FileName
        ' SoapHexBinary's ToString gives two hex digits per byte, so bytes FF D8 become "FFD8".
        Dim sb As Object = New SoapHexBinary(File.ReadAllBytes(ofd.FileName))
        txtHexString.Text = sb.ToString.Trim
        ofd = Nothing
    End Sub

    Private Sub btnHexToImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHexToImage.Click
        ' The restored file takes the name of the image picked with Image to Hex.
        If Path.GetFileName(txtPath.Text) = "" Then
            MessageBox.Show("Select an Image File first", "Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Exit Sub
        End If
        ' Detach and dispose the image shown before; the file behind it is rewritten below.
        Dim oldImage As Image = picBox.Image
        picBox.Image = Nothing
        If oldImage IsNot Nothing Then oldImage.Dispose()
        ' Length \ 2 - 1 is the upper bound, so "FFD8" (four characters) gives two bytes, and an
        ' odd trailing character is dropped.
        Dim byteArray(txtHexString.Text.Length \ 2 - 1) As Byte
        For i As Integer = 0 To byteArray.Length - 1
            ' Each pair is parsed as base 16, and a non-hex pair throws here with no handler.
            byteArray(i) = Convert.ToByte(txtHexString.Text.Substring(i * 2, 2).Trim, 16)
        Next i

        Dim fname = Path.GetFileName(txtPath.Text)

        If (File.Exists(Application.StartupPath + "/" + fname)) Then
            FileIO.FileSystem.DeleteFile(Application.StartupPath + "/" + fname, Microsoft.VisualBasic.FileIO.UIOption.OnlyErrorDialogs, _
                                              Microsoft.VisualBasic.FileIO.RecycleOption.DeletePermanently)
        End If

        ' An earlier file with the same name was deleted above, so this write always starts a new
        ' file.
        Dim newFile As New FileStream(Application.StartupPath + "/" + fname, FileMode.Create)
        newFile.Write(byteArray, 0, byteArray.Length)
        newFile.Close()
        Console.WriteLine("Successful")
        Try
            ' A copy of the decoded file, which Mono can paint; the decoded file is released at once.
            Using restored As Image = Image.FromFile(Application.StartupPath + "/" + fname)
                picBox.Image = New Bitmap(restored)
            End Using
        Catch ex As Exception
            ' Any load failure, such as edited hex that is no longer a valid image, lands here and
            ' leaves the box empty.
            MessageBox.Show("Image is Tampered", "Alert", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            picBox.Image = Nothing
        End Try
    End Sub

End Class

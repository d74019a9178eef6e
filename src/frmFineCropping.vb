Imports DetectImageNew.RotatePictureBox

''' <summary>
''' Lets the user turn a cropped photo or sign. OK puts the turned image into the picture box named
''' boxName on the form that opened this dialog; Cancel leaves that box as it was.
''' </summary>
Public Class frmFineCropping

    Private ReadOnly m_BoxName As String
    Private m_Rotated As Image

    Public Sub New(ByVal bmpImage As Bitmap, ByVal strBoxName As String, ByVal intWidth As Integer, ByVal intHeight As Integer)
        InitializeComponent()
        m_BoxName = strBoxName
        m_Rotated = bmpImage
        picFine.Size = New Size(intWidth, intHeight)
        picFine.Image = m_Rotated
    End Sub

    Private Sub btnRotate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRotate.Click
        m_Rotated = Utilities.RotateImage(m_Rotated, CSng(nudAngle.Value))
        picFine.Image = m_Rotated
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        For Each frm As Form In Application.OpenForms
            If frm IsNot Me Then
                Dim found() As Control = frm.Controls.Find(m_BoxName, True)
                If found.Length > 0 Then
                    CType(found(0), PictureBox).Image = m_Rotated
                    Exit For
                End If
            End If
        Next
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class

' Holds the designer-side half of a Windows Forms form: a Dispose override that releases the
' designer's component container, plus fields that nothing here reads or writes, so they serve as
' state shared with the rest of the class.
Imports System.Drawing.Imaging
Imports org.opensource.gui
Imports iTextSharp.text
Imports iTextSharp.text.pdf
Imports System.Resources
Imports System.ComponentModel

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class transpPrivewForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)

        ' Components are released only when disposing is True, meaning a call from code;
        ' components stays Nothing when the designer added none.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs whichever branch was taken, after the child components.
        MyBase.Dispose(disposing)

    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these labels and rebinds them when the field is
    ''' reassigned.
    ''' </summary>
    Friend WithEvents gLblFilesProcessed As System.Windows.Forms.Label
    Friend WithEvents glblTotalFiles As System.Windows.Forms.Label

    Private openDlg As OpenFileDialog
    Private tempCnt As Boolean
    Private bm_dest As Bitmap
    Private bm_source As Bitmap
    ''' <summary>
    ''' Int16 holds -32768 to 32767.
    ''' </summary>
    Private i As Int16
    Private files As String()
    Private strAcceptedFile As String
    Private strSourceFileNM As String
    Private intSucess As Integer
    Private strSaveCroppedPhotoFileName As String
    Private strSaveCroppedSignFileName As String
    Private intBulkCroppingCount As Integer
    Private Formatfilenm As String
    Private g_PictureBox1Image As System.Drawing.Image
    Private dynamicPictureBox As PictureBox
    ''' <summary>
    ''' All six integers start at zero.
    ''' </summary>
    Private cropX, cropY, cropWidth, cropHeight, oCropX, oCropY As Integer
    Private cropBitmap As Bitmap
    Private cropBitmap1 As Bitmap
    'Related to Border rectangle
    Public cropPen As Pen
    Public cropPenSize As Integer
    Public cropDashStyle As System.Drawing.Drawing2D.DashStyle
    Public cropPenColor As System.Drawing.Color
    Private ptOld As Point
    Private angle As Single
    Private tmppoint As Point
End Class

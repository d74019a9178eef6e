<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdobeDetection
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnImageToPDF = New System.Windows.Forms.Button()
        Me.btnPDFtoPDFA = New System.Windows.Forms.Button()
        Me.btnPdfToImage = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnImageToPDF
        '
        Me.btnImageToPDF.Location = New System.Drawing.Point(21, 42)
        Me.btnImageToPDF.Name = "btnImageToPDF"
        Me.btnImageToPDF.Size = New System.Drawing.Size(133, 26)
        Me.btnImageToPDF.TabIndex = 0
        Me.btnImageToPDF.Text = "Image to PDF"
        Me.btnImageToPDF.UseVisualStyleBackColor = True
        '
        'btnPDFtoPDFA
        '
        Me.btnPDFtoPDFA.Location = New System.Drawing.Point(219, 42)
        Me.btnPDFtoPDFA.Name = "btnPDFtoPDFA"
        Me.btnPDFtoPDFA.Size = New System.Drawing.Size(133, 26)
        Me.btnPDFtoPDFA.TabIndex = 1
        Me.btnPDFtoPDFA.Text = "PDF to PDFA"
        Me.btnPDFtoPDFA.UseVisualStyleBackColor = True
        '
        'btnPdfToImage
        '
        Me.btnPdfToImage.Location = New System.Drawing.Point(422, 42)
        Me.btnPdfToImage.Name = "btnPdfToImage"
        Me.btnPdfToImage.Size = New System.Drawing.Size(133, 26)
        Me.btnPdfToImage.TabIndex = 2
        Me.btnPdfToImage.Text = "PDF to Image"
        Me.btnPdfToImage.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(153, 98)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(278, 26)
        Me.btnExit.TabIndex = 3
        Me.btnExit.Text = "Exit"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'AdobeDetection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(585, 152)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.btnPdfToImage)
        Me.Controls.Add(Me.btnPDFtoPDFA)
        Me.Controls.Add(Me.btnImageToPDF)
        Me.Name = "AdobeDetection"
        Me.Text = "Adobe Conversions"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnImageToPDF As System.Windows.Forms.Button
    Friend WithEvents btnPDFtoPDFA As System.Windows.Forms.Button
    Friend WithEvents btnPdfToImage As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
End Class

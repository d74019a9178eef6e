<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmConversion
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.picBox = New System.Windows.Forms.PictureBox()
        Me.btnHexToImage = New System.Windows.Forms.Button()
        Me.txtHexString = New System.Windows.Forms.TextBox()
        Me.btnImageToHex = New System.Windows.Forms.Button()
        Me.txtPath = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.picBox)
        Me.Panel1.Controls.Add(Me.btnHexToImage)
        Me.Panel1.Controls.Add(Me.txtHexString)
        Me.Panel1.Controls.Add(Me.btnImageToHex)
        Me.Panel1.Controls.Add(Me.txtPath)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(833, 391)
        Me.Panel1.TabIndex = 0
        '
        'picBox
        '
        Me.picBox.Location = New System.Drawing.Point(517, 42)
        Me.picBox.Name = "picBox"
        Me.picBox.Size = New System.Drawing.Size(302, 262)
        Me.picBox.TabIndex = 6
        Me.picBox.TabStop = False
        '
        'btnHexToImage
        '
        Me.btnHexToImage.Location = New System.Drawing.Point(384, 244)
        Me.btnHexToImage.Name = "btnHexToImage"
        Me.btnHexToImage.Size = New System.Drawing.Size(96, 34)
        Me.btnHexToImage.TabIndex = 5
        Me.btnHexToImage.Text = "Back to Image"
        Me.btnHexToImage.UseVisualStyleBackColor = True
        '
        'txtHexString
        '
        Me.txtHexString.Location = New System.Drawing.Point(26, 89)
        Me.txtHexString.Multiline = True
        Me.txtHexString.Name = "txtHexString"
        Me.txtHexString.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txtHexString.Size = New System.Drawing.Size(338, 266)
        Me.txtHexString.TabIndex = 3
        '
        'btnImageToHex
        '
        Me.btnImageToHex.Location = New System.Drawing.Point(268, 37)
        Me.btnImageToHex.Name = "btnImageToHex"
        Me.btnImageToHex.Size = New System.Drawing.Size(96, 34)
        Me.btnImageToHex.TabIndex = 2
        Me.btnImageToHex.Text = "Browe Image File"
        Me.btnImageToHex.UseVisualStyleBackColor = True
        '
        'txtPath
        '
        Me.txtPath.Location = New System.Drawing.Point(26, 45)
        Me.txtPath.Name = "txtPath"
        Me.txtPath.Size = New System.Drawing.Size(236, 20)
        Me.txtPath.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(17, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(200, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Convert Image to Hex String"
        '
        'frmConversion
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(907, 479)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "frmConversion"
        Me.Text = "Image Conversions"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnImageToHex As System.Windows.Forms.Button
    Friend WithEvents txtPath As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtHexString As System.Windows.Forms.TextBox
    Friend WithEvents picBox As System.Windows.Forms.PictureBox
    Friend WithEvents btnHexToImage As System.Windows.Forms.Button
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Me.pnlForButtons = New System.Windows.Forms.Panel()
        Me.txtAckNo = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cropSaveBtn = New System.Windows.Forms.Button()
        Me.btnCropSign = New System.Windows.Forms.Button()
        Me.btnCropPhoto = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.picSrcScanner = New System.Windows.Forms.PictureBox()
        Me.btnNextPdf = New System.Windows.Forms.Button()
        Me.pnlForButtons.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.picSrcScanner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlForButtons
        '
        Me.pnlForButtons.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlForButtons.BackColor = System.Drawing.Color.White
        Me.pnlForButtons.Controls.Add(Me.cropSaveBtn)
        Me.pnlForButtons.Controls.Add(Me.btnCropSign)
        Me.pnlForButtons.Controls.Add(Me.btnCropPhoto)
        Me.pnlForButtons.Controls.Add(Me.txtAckNo)
        Me.pnlForButtons.Controls.Add(Me.btnClose)
        Me.pnlForButtons.Location = New System.Drawing.Point(716, 7)
        Me.pnlForButtons.Name = "pnlForButtons"
        Me.pnlForButtons.Size = New System.Drawing.Size(83, 522)
        Me.pnlForButtons.TabIndex = 56
        '
        'txtAckNo
        '
        Me.txtAckNo.ForeColor = System.Drawing.Color.Black
        Me.txtAckNo.Location = New System.Drawing.Point(508, 11)
        Me.txtAckNo.MaxLength = 6
        Me.txtAckNo.Name = "txtAckNo"
        Me.txtAckNo.Size = New System.Drawing.Size(128, 20)
        Me.txtAckNo.TabIndex = 56
        Me.txtAckNo.Visible = False
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.picSrcScanner)
        Me.Panel1.Location = New System.Drawing.Point(2, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(656, 567)
        Me.Panel1.TabIndex = 54
        '
        'cropSaveBtn
        '
        Me.cropSaveBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cropSaveBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cropSaveBtn.ForeColor = System.Drawing.Color.White
        Me.cropSaveBtn.Image = My.Resources.Resources.save
        Me.cropSaveBtn.Location = New System.Drawing.Point(5, 268)
        Me.cropSaveBtn.Name = "cropSaveBtn"
        Me.cropSaveBtn.Size = New System.Drawing.Size(76, 81)
        Me.cropSaveBtn.TabIndex = 61
        Me.cropSaveBtn.UseVisualStyleBackColor = True
        '
        'btnCropSign
        '
        Me.btnCropSign.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCropSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCropSign.ForeColor = System.Drawing.Color.White
        Me.btnCropSign.Image = My.Resources.Resources.cropSign
        Me.btnCropSign.Location = New System.Drawing.Point(5, 150)
        Me.btnCropSign.Name = "btnCropSign"
        Me.btnCropSign.Size = New System.Drawing.Size(76, 81)
        Me.btnCropSign.TabIndex = 59
        Me.btnCropSign.UseVisualStyleBackColor = True
        '
        'btnCropPhoto
        '
        Me.btnCropPhoto.BackColor = System.Drawing.Color.Transparent
        Me.btnCropPhoto.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCropPhoto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCropPhoto.ForeColor = System.Drawing.Color.Transparent
        Me.btnCropPhoto.Image = My.Resources.Resources.cropPhoto
        Me.btnCropPhoto.Location = New System.Drawing.Point(5, 41)
        Me.btnCropPhoto.Name = "btnCropPhoto"
        Me.btnCropPhoto.Size = New System.Drawing.Size(76, 81)
        Me.btnCropPhoto.TabIndex = 58
        Me.btnCropPhoto.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.btnCropPhoto.UseVisualStyleBackColor = False
        '
        'btnClose
        '
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.White
        Me.btnClose.Image = My.Resources.Resources.close
        Me.btnClose.Location = New System.Drawing.Point(5, 381)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(76, 81)
        Me.btnClose.TabIndex = 52
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'picSrcScanner
        '
        Me.picSrcScanner.Location = New System.Drawing.Point(66, 15)
        Me.picSrcScanner.Name = "picSrcScanner"
        Me.picSrcScanner.Size = New System.Drawing.Size(655, 550)
        Me.picSrcScanner.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.picSrcScanner.TabIndex = 0
        Me.picSrcScanner.TabStop = False
        '
        'btnNextPdf
        '
        Me.btnNextPdf.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNextPdf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNextPdf.Image = My.Resources.Resources.arrow
        Me.btnNextPdf.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnNextPdf.Location = New System.Drawing.Point(11, 588)
        Me.btnNextPdf.Name = "btnNextPdf"
        Me.btnNextPdf.Size = New System.Drawing.Size(146, 34)
        Me.btnNextPdf.TabIndex = 55
        Me.btnNextPdf.Text = "Next Page"
        Me.btnNextPdf.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNextPdf.UseVisualStyleBackColor = True
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(811, 635)
        Me.Controls.Add(Me.pnlForButtons)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.btnNextPdf)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Form1"
        Me.Text = "Form1"
        Me.pnlForButtons.ResumeLayout(False)
        Me.pnlForButtons.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.picSrcScanner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlForButtons As System.Windows.Forms.Panel
    Friend WithEvents cropSaveBtn As System.Windows.Forms.Button
    Friend WithEvents btnCropSign As System.Windows.Forms.Button
    Friend WithEvents btnCropPhoto As System.Windows.Forms.Button
    Friend WithEvents txtAckNo As System.Windows.Forms.TextBox
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents picSrcScanner As System.Windows.Forms.PictureBox
    Friend WithEvents btnNextPdf As System.Windows.Forms.Button
End Class

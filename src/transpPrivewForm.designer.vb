Partial Class transpPrivewForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents crobPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents resizingTrackBar As System.Windows.Forms.TrackBar
    Friend WithEvents btnRotate As System.Windows.Forms.Button
    Friend WithEvents crobPictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnRotateSign As System.Windows.Forms.Button
    Friend WithEvents pnlAckNo As System.Windows.Forms.Panel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSBarCode As System.Windows.Forms.TextBox
    Friend WithEvents btnCheckAckNo As System.Windows.Forms.Button
    Friend WithEvents txtHex As System.Windows.Forms.TextBox
    Friend WithEvents btnNextPdf As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PreviewSignPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PreviewPhotoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rbResizeCrop As System.Windows.Forms.RadioButton
    Friend WithEvents rbFixedCrop As System.Windows.Forms.RadioButton
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents cropCancelBtn1 As System.Windows.Forms.Button
    Friend WithEvents btnCropSign As System.Windows.Forms.Button
    Friend WithEvents btnCropPhoto As System.Windows.Forms.Button
    Friend WithEvents btnBulkCrop As System.Windows.Forms.Button
    Friend WithEvents cropSaveBtn As System.Windows.Forms.Button
    Friend WithEvents btnBrowseFile As System.Windows.Forms.Button
    Friend WithEvents pnlForButtons As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtBatch As System.Windows.Forms.TextBox
    Friend WithEvents txtAckNo As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnPreviousPdf As System.Windows.Forms.Button
    Friend WithEvents btnRejectFile As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents lblPage As System.Windows.Forms.Label
    Friend WithEvents lblOf As System.Windows.Forms.Label
    Friend WithEvents lblPdfPageCount As System.Windows.Forms.Label
    Friend WithEvents lblPdfPageCounts As System.Windows.Forms.Label
    Friend WithEvents pnlStatistics As System.Windows.Forms.Panel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents gLblFilesRejected As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.crobPictureBox = New System.Windows.Forms.PictureBox()
        Me.crobPictureBox1 = New System.Windows.Forms.PictureBox()
        Me.pnlForButtons = New System.Windows.Forms.Panel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rbFixedCrop = New System.Windows.Forms.RadioButton()
        Me.rbResizeCrop = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBatch = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtAckNo = New System.Windows.Forms.TextBox()
        Me.btnBrowseFile = New System.Windows.Forms.Button()
        Me.btnBulkCrop = New System.Windows.Forms.Button()
        Me.btnCropPhoto = New System.Windows.Forms.Button()
        Me.btnCropSign = New System.Windows.Forms.Button()
        Me.cropSaveBtn = New System.Windows.Forms.Button()
        Me.cropCancelBtn1 = New System.Windows.Forms.Button()
        Me.btnRejectFile = New System.Windows.Forms.Button()
        Me.btnCheckAckNo = New System.Windows.Forms.Button()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnPreviousPdf = New System.Windows.Forms.Button()
        Me.lblPage = New System.Windows.Forms.Label()
        Me.lblPdfPageCount = New System.Windows.Forms.Label()
        Me.lblOf = New System.Windows.Forms.Label()
        Me.lblPdfPageCounts = New System.Windows.Forms.Label()
        Me.btnNextPdf = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.resizingTrackBar = New System.Windows.Forms.TrackBar()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PreviewPhotoPictureBox = New System.Windows.Forms.PictureBox()
        Me.btnRotate = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnRotateSign = New System.Windows.Forms.Button()
        Me.PreviewSignPictureBox = New System.Windows.Forms.PictureBox()
        Me.pnlStatistics = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.glblTotalFiles = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.gLblFilesProcessed = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.gLblFilesRejected = New System.Windows.Forms.Label()
        Me.pnlAckNo = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtSBarCode = New System.Windows.Forms.TextBox()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.txtHex = New System.Windows.Forms.TextBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.openDlg = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1.SuspendLayout()
        Me.pnlForButtons.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlStatistics.SuspendLayout()
        Me.pnlAckNo.SuspendLayout()
        CType(Me.crobPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.crobPictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.resizingTrackBar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PreviewPhotoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PreviewSignPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.crobPictureBox)
        Me.Panel1.Controls.Add(Me.crobPictureBox1)
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Size = New System.Drawing.Size(790, 580)
        Me.Panel1.Name = "Panel1"
        '
        'crobPictureBox
        '
        Me.crobPictureBox.Location = New System.Drawing.Point(0, 0)
        Me.crobPictureBox.Size = New System.Drawing.Size(100, 100)
        Me.crobPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.crobPictureBox.TabStop = False
        Me.crobPictureBox.Name = "crobPictureBox"
        '
        'crobPictureBox1
        '
        Me.crobPictureBox1.Location = New System.Drawing.Point(0, 0)
        Me.crobPictureBox1.Size = New System.Drawing.Size(100, 100)
        Me.crobPictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.crobPictureBox1.TabStop = False
        Me.crobPictureBox1.Name = "crobPictureBox1"
        '
        'pnlForButtons
        '
        Me.pnlForButtons.Controls.Add(Me.GroupBox1)
        Me.pnlForButtons.Controls.Add(Me.Label4)
        Me.pnlForButtons.Controls.Add(Me.txtBatch)
        Me.pnlForButtons.Controls.Add(Me.Label5)
        Me.pnlForButtons.Controls.Add(Me.txtAckNo)
        Me.pnlForButtons.Controls.Add(Me.btnBrowseFile)
        Me.pnlForButtons.Controls.Add(Me.btnBulkCrop)
        Me.pnlForButtons.Controls.Add(Me.btnCropPhoto)
        Me.pnlForButtons.Controls.Add(Me.btnCropSign)
        Me.pnlForButtons.Controls.Add(Me.cropSaveBtn)
        Me.pnlForButtons.Controls.Add(Me.cropCancelBtn1)
        Me.pnlForButtons.Controls.Add(Me.btnRejectFile)
        Me.pnlForButtons.Controls.Add(Me.btnCheckAckNo)
        Me.pnlForButtons.Controls.Add(Me.btnExit)
        Me.pnlForButtons.Controls.Add(Me.btnPreviousPdf)
        Me.pnlForButtons.Controls.Add(Me.lblPage)
        Me.pnlForButtons.Controls.Add(Me.lblPdfPageCount)
        Me.pnlForButtons.Controls.Add(Me.lblOf)
        Me.pnlForButtons.Controls.Add(Me.lblPdfPageCounts)
        Me.pnlForButtons.Controls.Add(Me.btnNextPdf)
        Me.pnlForButtons.Controls.Add(Me.Label2)
        Me.pnlForButtons.Controls.Add(Me.resizingTrackBar)
        Me.pnlForButtons.Controls.Add(Me.Panel2)
        Me.pnlForButtons.Controls.Add(Me.pnlStatistics)
        Me.pnlForButtons.Controls.Add(Me.pnlAckNo)
        Me.pnlForButtons.Controls.Add(Me.txtHex)
        Me.pnlForButtons.BackColor = System.Drawing.Color.White
        Me.pnlForButtons.Location = New System.Drawing.Point(796, 3)
        Me.pnlForButtons.Size = New System.Drawing.Size(535, 580)
        Me.pnlForButtons.Name = "pnlForButtons"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rbFixedCrop)
        Me.GroupBox1.Controls.Add(Me.rbResizeCrop)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(35, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.GroupBox1.Location = New System.Drawing.Point(5, 3)
        Me.GroupBox1.Size = New System.Drawing.Size(330, 46)
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Crop Mode"
        Me.GroupBox1.Name = "GroupBox1"
        '
        'rbFixedCrop
        '
        Me.rbFixedCrop.AutoSize = True
        Me.rbFixedCrop.Location = New System.Drawing.Point(12, 20)
        Me.rbFixedCrop.Text = "Fixed Size Cropping"
        Me.rbFixedCrop.Name = "rbFixedCrop"
        Me.rbFixedCrop.TabIndex = 1
        '
        'rbResizeCrop
        '
        Me.rbResizeCrop.AutoSize = True
        Me.rbResizeCrop.Checked = True
        Me.rbResizeCrop.Location = New System.Drawing.Point(180, 20)
        Me.rbResizeCrop.TabStop = True
        Me.rbResizeCrop.Text = "Drag and Crop"
        Me.rbResizeCrop.Name = "rbResizeCrop"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label4.Location = New System.Drawing.Point(342, 9)
        Me.Label4.Text = "Batch No."
        Me.Label4.Name = "Label4"
        '
        'txtBatch
        '
        Me.txtBatch.Location = New System.Drawing.Point(430, 6)
        Me.txtBatch.MaxLength = 6
        Me.txtBatch.Size = New System.Drawing.Size(100, 20)
        Me.ToolTip1.SetToolTip(Me.txtBatch, "Enter Batch Number")
        Me.txtBatch.Name = "txtBatch"
        Me.txtBatch.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label5.Location = New System.Drawing.Point(342, 33)
        Me.Label5.Text = "Ack No."
        Me.Label5.Name = "Label5"
        '
        'txtAckNo
        '
        Me.txtAckNo.Location = New System.Drawing.Point(430, 30)
        Me.txtAckNo.MaxLength = 15
        Me.txtAckNo.Size = New System.Drawing.Size(100, 20)
        Me.txtAckNo.Name = "txtAckNo"
        Me.txtAckNo.TabIndex = 3
        '
        'btnBrowseFile
        '
        Me.btnBrowseFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseFile.Location = New System.Drawing.Point(5, 58)
        Me.btnBrowseFile.Size = New System.Drawing.Size(100, 30)
        Me.btnBrowseFile.Text = "&Browse File"
        Me.ToolTip1.SetToolTip(Me.btnBrowseFile, "Browse File " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + B")
        Me.btnBrowseFile.UseVisualStyleBackColor = True
        Me.btnBrowseFile.Name = "btnBrowseFile"
        Me.btnBrowseFile.TabIndex = 4
        '
        'btnBulkCrop
        '
        Me.btnBulkCrop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBulkCrop.Location = New System.Drawing.Point(111, 58)
        Me.btnBulkCrop.Size = New System.Drawing.Size(100, 30)
        Me.btnBulkCrop.Text = "Bul&k Crop"
        Me.ToolTip1.SetToolTip(Me.btnBulkCrop, "Bulk Crop " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + K")
        Me.btnBulkCrop.UseVisualStyleBackColor = True
        Me.btnBulkCrop.Name = "btnBulkCrop"
        Me.btnBulkCrop.TabIndex = 5
        '
        'btnCropPhoto
        '
        Me.btnCropPhoto.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCropPhoto.Location = New System.Drawing.Point(217, 58)
        Me.btnCropPhoto.Size = New System.Drawing.Size(100, 30)
        Me.btnCropPhoto.Text = "Crop &Photo"
        Me.ToolTip1.SetToolTip(Me.btnCropPhoto, "Crop Photo " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + P")
        Me.btnCropPhoto.UseVisualStyleBackColor = True
        Me.btnCropPhoto.Name = "btnCropPhoto"
        Me.btnCropPhoto.TabIndex = 6
        '
        'btnCropSign
        '
        Me.btnCropSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCropSign.Location = New System.Drawing.Point(323, 58)
        Me.btnCropSign.Size = New System.Drawing.Size(100, 30)
        Me.btnCropSign.Text = "Crop &Sign"
        Me.ToolTip1.SetToolTip(Me.btnCropSign, "Crop Sign " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + S")
        Me.btnCropSign.UseVisualStyleBackColor = True
        Me.btnCropSign.Name = "btnCropSign"
        Me.btnCropSign.TabIndex = 7
        '
        'cropSaveBtn
        '
        Me.cropSaveBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cropSaveBtn.Location = New System.Drawing.Point(429, 58)
        Me.cropSaveBtn.Size = New System.Drawing.Size(100, 30)
        Me.cropSaveBtn.Text = "Sa&ve"
        Me.ToolTip1.SetToolTip(Me.cropSaveBtn, "Save Cropped Images " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + V")
        Me.cropSaveBtn.UseVisualStyleBackColor = True
        Me.cropSaveBtn.Name = "cropSaveBtn"
        Me.cropSaveBtn.TabIndex = 8
        '
        'cropCancelBtn1
        '
        Me.cropCancelBtn1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cropCancelBtn1.Location = New System.Drawing.Point(5, 94)
        Me.cropCancelBtn1.Size = New System.Drawing.Size(100, 30)
        Me.cropCancelBtn1.Text = "Clear &All"
        Me.ToolTip1.SetToolTip(Me.cropCancelBtn1, "Clear All " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + A")
        Me.cropCancelBtn1.UseVisualStyleBackColor = True
        Me.cropCancelBtn1.Name = "cropCancelBtn1"
        Me.cropCancelBtn1.TabIndex = 9
        '
        'btnRejectFile
        '
        Me.btnRejectFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRejectFile.Location = New System.Drawing.Point(111, 94)
        Me.btnRejectFile.Size = New System.Drawing.Size(100, 30)
        Me.btnRejectFile.Text = "Re&ject"
        Me.ToolTip1.SetToolTip(Me.btnRejectFile, "Reject Image " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + J")
        Me.btnRejectFile.UseVisualStyleBackColor = True
        Me.btnRejectFile.Name = "btnRejectFile"
        Me.btnRejectFile.TabIndex = 10
        '
        'btnCheckAckNo
        '
        Me.btnCheckAckNo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheckAckNo.Location = New System.Drawing.Point(217, 94)
        Me.btnCheckAckNo.Size = New System.Drawing.Size(100, 30)
        Me.btnCheckAckNo.Text = "&Check Ack No"
        Me.ToolTip1.SetToolTip(Me.btnCheckAckNo, "Check Acknowledgement No " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + C")
        Me.btnCheckAckNo.UseVisualStyleBackColor = True
        Me.btnCheckAckNo.Name = "btnCheckAckNo"
        Me.btnCheckAckNo.TabIndex = 11
        '
        'btnExit
        '
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(323, 94)
        Me.btnExit.Size = New System.Drawing.Size(100, 30)
        Me.btnExit.Text = "E&xit"
        Me.ToolTip1.SetToolTip(Me.btnExit, "Exit Cropping " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + X")
        Me.btnExit.UseVisualStyleBackColor = True
        Me.btnExit.Name = "btnExit"
        Me.btnExit.TabIndex = 12
        '
        'btnPreviousPdf
        '
        Me.btnPreviousPdf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPreviousPdf.Location = New System.Drawing.Point(5, 130)
        Me.btnPreviousPdf.Size = New System.Drawing.Size(40, 30)
        Me.btnPreviousPdf.Text = "&r"
        Me.ToolTip1.SetToolTip(Me.btnPreviousPdf, "Previous Page " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + R")
        Me.btnPreviousPdf.UseVisualStyleBackColor = True
        Me.btnPreviousPdf.Visible = False
        Me.btnPreviousPdf.Name = "btnPreviousPdf"
        Me.btnPreviousPdf.TabIndex = 13
        '
        'lblPage
        '
        Me.lblPage.AutoSize = True
        Me.lblPage.Location = New System.Drawing.Point(50, 138)
        Me.lblPage.Text = "Page"
        Me.lblPage.Visible = False
        Me.lblPage.Name = "lblPage"
        '
        'lblPdfPageCount
        '
        Me.lblPdfPageCount.AutoSize = True
        Me.lblPdfPageCount.Location = New System.Drawing.Point(85, 138)
        Me.lblPdfPageCount.Text = "1"
        Me.lblPdfPageCount.Visible = False
        Me.lblPdfPageCount.Name = "lblPdfPageCount"
        '
        'lblOf
        '
        Me.lblOf.AutoSize = True
        Me.lblOf.Location = New System.Drawing.Point(110, 138)
        Me.lblOf.Text = "of"
        Me.lblOf.Visible = False
        Me.lblOf.Name = "lblOf"
        '
        'lblPdfPageCounts
        '
        Me.lblPdfPageCounts.AutoSize = True
        Me.lblPdfPageCounts.Location = New System.Drawing.Point(130, 138)
        Me.lblPdfPageCounts.Text = "1"
        Me.lblPdfPageCounts.Visible = False
        Me.lblPdfPageCounts.Name = "lblPdfPageCounts"
        '
        'btnNextPdf
        '
        Me.btnNextPdf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNextPdf.Location = New System.Drawing.Point(160, 130)
        Me.btnNextPdf.Size = New System.Drawing.Size(40, 30)
        Me.btnNextPdf.Text = "&e"
        Me.ToolTip1.SetToolTip(Me.btnNextPdf, "Next Page " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + E")
        Me.btnNextPdf.UseVisualStyleBackColor = True
        Me.btnNextPdf.Visible = False
        Me.btnNextPdf.Name = "btnNextPdf"
        Me.btnNextPdf.TabIndex = 14
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(230, 138)
        Me.Label2.Text = "Zoom"
        Me.Label2.Name = "Label2"
        '
        'resizingTrackBar
        '
        Me.resizingTrackBar.Location = New System.Drawing.Point(270, 128)
        Me.resizingTrackBar.Maximum = 5
        Me.resizingTrackBar.Minimum = 1
        Me.resizingTrackBar.Size = New System.Drawing.Size(150, 45)
        Me.resizingTrackBar.Value = 1
        Me.resizingTrackBar.Name = "resizingTrackBar"
        Me.resizingTrackBar.TabIndex = 15
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.PreviewPhotoPictureBox)
        Me.Panel2.Controls.Add(Me.btnRotate)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.btnRotateSign)
        Me.Panel2.Controls.Add(Me.PreviewSignPictureBox)
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Location = New System.Drawing.Point(5, 175)
        Me.Panel2.Size = New System.Drawing.Size(345, 400)
        Me.Panel2.Name = "Panel2"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 5)
        Me.Label1.Text = "Cropped Photo Image"
        Me.Label1.Name = "Label1"
        '
        'PreviewPhotoPictureBox
        '
        Me.PreviewPhotoPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PreviewPhotoPictureBox.Location = New System.Drawing.Point(5, 25)
        Me.PreviewPhotoPictureBox.Size = New System.Drawing.Size(204, 204)
        Me.PreviewPhotoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PreviewPhotoPictureBox.TabStop = False
        Me.PreviewPhotoPictureBox.Name = "PreviewPhotoPictureBox"
        '
        'btnRotate
        '
        Me.btnRotate.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRotate.Location = New System.Drawing.Point(215, 25)
        Me.btnRotate.Size = New System.Drawing.Size(90, 34)
        Me.btnRotate.Text = "Ro&tate"
        Me.ToolTip1.SetToolTip(Me.btnRotate, "Rotate Photo Image " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + T")
        Me.btnRotate.UseVisualStyleBackColor = True
        Me.btnRotate.Image = Global.DetectImageNew.My.Resources.Resources.rotate1
        Me.btnRotate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRotate.Name = "btnRotate"
        Me.btnRotate.TabIndex = 16
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 240)
        Me.Label3.Text = "Cropped Sign Image"
        Me.Label3.Name = "Label3"
        '
        'btnRotateSign
        '
        Me.btnRotateSign.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRotateSign.Location = New System.Drawing.Point(215, 232)
        Me.btnRotateSign.Size = New System.Drawing.Size(124, 30)
        Me.btnRotateSign.Text = "Rotate Sig&n"
        Me.ToolTip1.SetToolTip(Me.btnRotateSign, "Rotate Sign Image " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + N")
        Me.btnRotateSign.UseVisualStyleBackColor = True
        Me.btnRotateSign.Image = Global.DetectImageNew.My.Resources.Resources.rotate1
        Me.btnRotateSign.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRotateSign.Name = "btnRotateSign"
        Me.btnRotateSign.TabIndex = 17
        '
        'PreviewSignPictureBox
        '
        Me.PreviewSignPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PreviewSignPictureBox.Location = New System.Drawing.Point(5, 262)
        Me.PreviewSignPictureBox.Size = New System.Drawing.Size(333, 137)
        Me.PreviewSignPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PreviewSignPictureBox.TabStop = False
        Me.PreviewSignPictureBox.Name = "PreviewSignPictureBox"
        '
        'pnlStatistics
        '
        Me.pnlStatistics.Controls.Add(Me.Label7)
        Me.pnlStatistics.Controls.Add(Me.Label8)
        Me.pnlStatistics.Controls.Add(Me.Label11)
        Me.pnlStatistics.Controls.Add(Me.glblTotalFiles)
        Me.pnlStatistics.Controls.Add(Me.Label9)
        Me.pnlStatistics.Controls.Add(Me.Label12)
        Me.pnlStatistics.Controls.Add(Me.gLblFilesProcessed)
        Me.pnlStatistics.Controls.Add(Me.Label10)
        Me.pnlStatistics.Controls.Add(Me.Label13)
        Me.pnlStatistics.Controls.Add(Me.gLblFilesRejected)
        Me.pnlStatistics.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlStatistics.Location = New System.Drawing.Point(355, 175)
        Me.pnlStatistics.Size = New System.Drawing.Size(175, 95)
        Me.pnlStatistics.Name = "pnlStatistics"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(5, 3)
        Me.Label7.Text = "Statistics"
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Name = "Label7"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(5, 25)
        Me.Label8.Text = "Total Files"
        Me.Label8.Name = "Label8"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(95, 25)
        Me.Label11.Text = ":"
        Me.Label11.Name = "Label11"
        '
        'glblTotalFiles
        '
        Me.glblTotalFiles.AutoSize = True
        Me.glblTotalFiles.Location = New System.Drawing.Point(110, 25)
        Me.glblTotalFiles.Text = "0"
        Me.glblTotalFiles.Name = "glblTotalFiles"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(5, 47)
        Me.Label9.Text = "Processed"
        Me.Label9.Name = "Label9"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(95, 47)
        Me.Label12.Text = ":"
        Me.Label12.Name = "Label12"
        '
        'gLblFilesProcessed
        '
        Me.gLblFilesProcessed.AutoSize = True
        Me.gLblFilesProcessed.Location = New System.Drawing.Point(110, 47)
        Me.gLblFilesProcessed.Text = "0"
        Me.gLblFilesProcessed.Name = "gLblFilesProcessed"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 69)
        Me.Label10.Text = "Rejected"
        Me.Label10.Name = "Label10"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(95, 69)
        Me.Label13.Text = ":"
        Me.Label13.Name = "Label13"
        '
        'gLblFilesRejected
        '
        Me.gLblFilesRejected.AutoSize = True
        Me.gLblFilesRejected.Location = New System.Drawing.Point(110, 69)
        Me.gLblFilesRejected.Text = "0"
        Me.gLblFilesRejected.Name = "gLblFilesRejected"
        '
        'pnlAckNo
        '
        Me.pnlAckNo.Controls.Add(Me.Label6)
        Me.pnlAckNo.Controls.Add(Me.txtSBarCode)
        Me.pnlAckNo.Controls.Add(Me.btnOK)
        Me.pnlAckNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlAckNo.Location = New System.Drawing.Point(355, 280)
        Me.pnlAckNo.Size = New System.Drawing.Size(175, 95)
        Me.pnlAckNo.Visible = False
        Me.pnlAckNo.Name = "pnlAckNo"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(5, 5)
        Me.Label6.Text = "Scan Barcode of Ack No."
        Me.Label6.Name = "Label6"
        '
        'txtSBarCode
        '
        Me.txtSBarCode.Location = New System.Drawing.Point(5, 27)
        Me.txtSBarCode.MaxLength = 15
        Me.txtSBarCode.Size = New System.Drawing.Size(163, 20)
        Me.txtSBarCode.Name = "txtSBarCode"
        Me.txtSBarCode.TabIndex = 18
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(5, 55)
        Me.btnOK.Size = New System.Drawing.Size(80, 28)
        Me.btnOK.Text = "&OK"
        Me.ToolTip1.SetToolTip(Me.btnOK, "Compare Barcode with Ack No " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + O")
        Me.btnOK.UseVisualStyleBackColor = True
        Me.btnOK.Name = "btnOK"
        Me.btnOK.TabIndex = 19
        '
        'txtHex
        '
        Me.txtHex.Location = New System.Drawing.Point(355, 385)
        Me.txtHex.Size = New System.Drawing.Size(175, 20)
        Me.txtHex.Visible = False
        Me.txtHex.Name = "txtHex"
        Me.txtHex.TabIndex = 20
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'openDlg
        '
        Me.openDlg.RestoreDirectory = True
        '
        'transpPrivewForm
        '
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(1334, 586)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.pnlForButtons)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "transpPrivewForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Crop Image"
        CType(Me.crobPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.crobPictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.resizingTrackBar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PreviewPhotoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PreviewSignPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.pnlForButtons.ResumeLayout(False)
        Me.pnlForButtons.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlStatistics.ResumeLayout(False)
        Me.pnlStatistics.PerformLayout()
        Me.pnlAckNo.ResumeLayout(False)
        Me.pnlAckNo.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class

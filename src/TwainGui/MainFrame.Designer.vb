Namespace TwainGui
Partial Class MainFrame
    Inherits System.Windows.Forms.Form

    Private menuMainFile As System.Windows.Forms.MenuItem
    Private WithEvents menuItemScan As System.Windows.Forms.MenuItem
    Private WithEvents menuItemSelSrc As System.Windows.Forms.MenuItem
    Private menuMainWindow As System.Windows.Forms.MenuItem
    Private WithEvents menuItemExit As System.Windows.Forms.MenuItem
    Private menuItemSepr As System.Windows.Forms.MenuItem
    Private mainFrameMenu As System.Windows.Forms.MainMenu
    Friend WithEvents btnStartDetection As System.Windows.Forms.Button
    Friend WithEvents menuMainCropImage As System.Windows.Forms.MenuItem
    Friend WithEvents menuItemCropImage As System.Windows.Forms.MenuItem
    Friend WithEvents PnlMainFrame As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ScannerPreviewPhotoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents cropCancelBtn1 As System.Windows.Forms.Button
    Friend WithEvents cropSaveBtn As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ScannerPreviewSignPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtBatch As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtAckNo As System.Windows.Forms.TextBox
    Friend WithEvents btnRotateSign As System.Windows.Forms.Button
    Friend WithEvents btnRotate As System.Windows.Forms.Button
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents PnlSc As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents grpCropMode As System.Windows.Forms.GroupBox
    Friend WithEvents rbResizeCrop As System.Windows.Forms.RadioButton
    Friend WithEvents rbFixedCrop As System.Windows.Forms.RadioButton
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents lblDateTime As System.Windows.Forms.Label
    Friend WithEvents PBforBanner As System.Windows.Forms.PictureBox

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Me.m_MediaConnectWatcher.Stop()
        Me.m_MediaConnectWatcher.Dispose()
        If disposing Then
            tw.Finish()
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.menuMainFile = New System.Windows.Forms.MenuItem()
        Me.menuItemSelSrc = New System.Windows.Forms.MenuItem()
        Me.menuItemScan = New System.Windows.Forms.MenuItem()
        Me.menuItemSepr = New System.Windows.Forms.MenuItem()
        Me.menuItemExit = New System.Windows.Forms.MenuItem()
        Me.mainFrameMenu = New System.Windows.Forms.MainMenu(Me.components)
        Me.menuMainCropImage = New System.Windows.Forms.MenuItem()
        Me.menuItemCropImage = New System.Windows.Forms.MenuItem()
        Me.menuMainWindow = New System.Windows.Forms.MenuItem()
        Me.btnStartDetection = New System.Windows.Forms.Button()
        Me.PnlMainFrame = New System.Windows.Forms.Panel()
        Me.grpCropMode = New System.Windows.Forms.GroupBox()
        Me.rbResizeCrop = New System.Windows.Forms.RadioButton()
        Me.rbFixedCrop = New System.Windows.Forms.RadioButton()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.btnRotateSign = New System.Windows.Forms.Button()
        Me.btnRotate = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBatch = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtAckNo = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ScannerPreviewSignPictureBox = New System.Windows.Forms.PictureBox()
        Me.cropCancelBtn1 = New System.Windows.Forms.Button()
        Me.cropSaveBtn = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ScannerPreviewPhotoPictureBox = New System.Windows.Forms.PictureBox()
        Me.PnlSc = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblDateTime = New System.Windows.Forms.Label()
        Me.PBforBanner = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.PnlMainFrame.SuspendLayout()
        Me.grpCropMode.SuspendLayout()
        CType(Me.ScannerPreviewSignPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ScannerPreviewPhotoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PnlSc.SuspendLayout()
        Me.Panel3.SuspendLayout()
        CType(Me.PBforBanner, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'menuMainFile
        '
        Me.menuMainFile.Index = 0
        Me.menuMainFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItemSelSrc, Me.menuItemScan, Me.menuItemSepr, Me.menuItemExit})
        Me.menuMainFile.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.menuMainFile.Text = "&File"
        '
        'menuItemSelSrc
        '
        Me.menuItemSelSrc.Index = 0
        Me.menuItemSelSrc.MergeOrder = 11
        Me.menuItemSelSrc.Text = "&Select Scanner"
        '
        'menuItemScan
        '
        Me.menuItemScan.Index = 1
        Me.menuItemScan.MergeOrder = 12
        Me.menuItemScan.Text = "&Scan Now"
        '
        'menuItemSepr
        '
        Me.menuItemSepr.Index = 2
        Me.menuItemSepr.MergeOrder = 19
        Me.menuItemSepr.Text = "-"
        '
        'menuItemExit
        '
        Me.menuItemExit.Index = 3
        Me.menuItemExit.MergeOrder = 21
        Me.menuItemExit.Text = "&Exit"
        '
        'mainFrameMenu
        '
        Me.mainFrameMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuMainFile, Me.menuMainCropImage, Me.menuMainWindow})
        '
        'menuMainCropImage
        '
        Me.menuMainCropImage.Index = 1
        Me.menuMainCropImage.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.menuItemCropImage})
        Me.menuMainCropImage.MergeType = System.Windows.Forms.MenuMerge.MergeItems
        Me.menuMainCropImage.Text = "&Crop Image"
        '
        'menuItemCropImage
        '
        Me.menuItemCropImage.Index = 0
        Me.menuItemCropImage.Text = "Crop Image"
        '
        'menuMainWindow
        '
        Me.menuMainWindow.Index = 2
        Me.menuMainWindow.MdiList = True
        Me.menuMainWindow.Text = "&Window"
        Me.menuMainWindow.Visible = False

        '
        'btnStartDetection
        '
        Me.btnStartDetection.Location = New System.Drawing.Point(1236, 640)
        Me.btnStartDetection.Name = "btnStartDetection"
        Me.btnStartDetection.Size = New System.Drawing.Size(72, 32)
        Me.btnStartDetection.TabIndex = 1
        Me.btnStartDetection.Text = "Button1"
        Me.btnStartDetection.UseVisualStyleBackColor = True
        Me.btnStartDetection.Visible = False
        '
        'PnlMainFrame
        '
        Me.PnlMainFrame.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PnlMainFrame.BackColor = System.Drawing.Color.White
        Me.PnlMainFrame.Controls.Add(Me.grpCropMode)
        Me.PnlMainFrame.Controls.Add(Me.btnExit)
        Me.PnlMainFrame.Controls.Add(Me.btnRotateSign)
        Me.PnlMainFrame.Controls.Add(Me.btnRotate)
        Me.PnlMainFrame.Controls.Add(Me.Label4)
        Me.PnlMainFrame.Controls.Add(Me.txtBatch)
        Me.PnlMainFrame.Controls.Add(Me.Label3)
        Me.PnlMainFrame.Controls.Add(Me.txtAckNo)
        Me.PnlMainFrame.Controls.Add(Me.Label2)
        Me.PnlMainFrame.Controls.Add(Me.ScannerPreviewSignPictureBox)
        Me.PnlMainFrame.Controls.Add(Me.cropCancelBtn1)
        Me.PnlMainFrame.Controls.Add(Me.cropSaveBtn)
        Me.PnlMainFrame.Controls.Add(Me.Label1)
        Me.PnlMainFrame.Controls.Add(Me.ScannerPreviewPhotoPictureBox)
        Me.PnlMainFrame.Location = New System.Drawing.Point(994, 74)
        Me.PnlMainFrame.Name = "PnlMainFrame"
        Me.PnlMainFrame.Size = New System.Drawing.Size(366, 626)
        Me.PnlMainFrame.TabIndex = 1
        '
        'grpCropMode
        '
        Me.grpCropMode.Controls.Add(Me.rbResizeCrop)
        Me.grpCropMode.Controls.Add(Me.rbFixedCrop)
        Me.grpCropMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.grpCropMode.ForeColor = System.Drawing.Color.FromArgb(CType(CType(138, Byte), Integer), CType(CType(35, Byte), Integer), CType(CType(28, Byte), Integer))
        Me.grpCropMode.Location = New System.Drawing.Point(12, 11)
        Me.grpCropMode.Name = "grpCropMode"
        Me.grpCropMode.Size = New System.Drawing.Size(338, 44)
        Me.grpCropMode.TabIndex = 61
        Me.grpCropMode.TabStop = False
        Me.grpCropMode.Text = "Crop Mode"
        '
        'rbResizeCrop
        '
        Me.rbResizeCrop.AutoSize = True
        Me.rbResizeCrop.Checked = True
        Me.rbResizeCrop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbResizeCrop.Location = New System.Drawing.Point(197, 19)
        Me.rbResizeCrop.Name = "rbResizeCrop"
        Me.rbResizeCrop.Size = New System.Drawing.Size(107, 17)
        Me.rbResizeCrop.TabIndex = 1
        Me.rbResizeCrop.TabStop = True
        Me.rbResizeCrop.Text = "Drag and Crop"
        Me.rbResizeCrop.UseVisualStyleBackColor = True
        '
        'rbFixedCrop
        '
        Me.rbFixedCrop.AutoSize = True
        Me.rbFixedCrop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rbFixedCrop.Location = New System.Drawing.Point(16, 19)
        Me.rbFixedCrop.Name = "rbFixedCrop"
        Me.rbFixedCrop.Size = New System.Drawing.Size(137, 17)
        Me.rbFixedCrop.TabIndex = 0
        Me.rbFixedCrop.Text = "Fixed Size Cropping"
        Me.rbFixedCrop.UseVisualStyleBackColor = True
        '
        'btnExit
        '
        Me.btnExit.BackColor = System.Drawing.Color.Maroon
        Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.ForeColor = System.Drawing.Color.White
        Me.btnExit.Location = New System.Drawing.Point(275, 536)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(76, 33)
        Me.btnExit.TabIndex = 8
        Me.btnExit.Text = "E&xit "
        Me.ToolTip1.SetToolTip(Me.btnExit, "Exit Application " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + X")
        Me.btnExit.UseVisualStyleBackColor = False
        '
        'btnRotateSign
        '
        Me.btnRotateSign.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRotateSign.Font = New System.Drawing.Font("Arial", 1.5!)
        Me.btnRotateSign.ForeColor = System.Drawing.Color.Transparent
        Me.btnRotateSign.Image = Global.DetectImageNew.My.Resources.Resources.rotate1
        Me.btnRotateSign.Location = New System.Drawing.Point(233, 348)
        Me.btnRotateSign.Name = "btnRotateSign"
        Me.btnRotateSign.Size = New System.Drawing.Size(39, 34)
        Me.btnRotateSign.TabIndex = 10
        Me.btnRotateSign.Text = "&n"
        Me.btnRotateSign.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnRotateSign, "Rotate Sign Image " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + N")
        Me.btnRotateSign.UseVisualStyleBackColor = True
        '
        'btnRotate
        '
        Me.btnRotate.BackColor = System.Drawing.Color.Transparent
        Me.btnRotate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRotate.Font = New System.Drawing.Font("Arial", 1.5!)
        Me.btnRotate.ForeColor = System.Drawing.Color.Transparent
        Me.btnRotate.Image = Global.DetectImageNew.My.Resources.Resources.rotate1
        Me.btnRotate.Location = New System.Drawing.Point(233, 98)
        Me.btnRotate.Name = "btnRotate"
        Me.btnRotate.Size = New System.Drawing.Size(39, 34)
        Me.btnRotate.TabIndex = 9
        Me.btnRotate.Text = "&o"
        Me.btnRotate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ToolTip1.SetToolTip(Me.btnRotate, "Rotate Photo Image " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + O")
        Me.btnRotate.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label4.Location = New System.Drawing.Point(16, 70)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(78, 16)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = "Batch No."
        '
        'txtBatch
        '
        Me.txtBatch.BackColor = System.Drawing.Color.White
        Me.txtBatch.Location = New System.Drawing.Point(103, 68)
        Me.txtBatch.MaxLength = 6
        Me.txtBatch.Name = "txtBatch"
        Me.txtBatch.Size = New System.Drawing.Size(55, 20)
        Me.txtBatch.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.txtBatch, "Enter Batch Number")
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label3.Location = New System.Drawing.Point(162, 70)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 16)
        Me.Label3.TabIndex = 42
        Me.Label3.Text = "Ack No."
        '
        'txtAckNo
        '
        Me.txtAckNo.BackColor = System.Drawing.Color.White
        Me.txtAckNo.Location = New System.Drawing.Point(225, 67)
        Me.txtAckNo.MaxLength = 15
        Me.txtAckNo.Name = "txtAckNo"
        Me.txtAckNo.Size = New System.Drawing.Size(125, 20)
        Me.txtAckNo.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.txtAckNo, "Enter Acknowledgement No.")
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(82, 360)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(140, 16)
        Me.Label2.TabIndex = 40
        Me.Label2.Text = "Cropped Sign Image"
        '
        'ScannerPreviewSignPictureBox
        '
        Me.ScannerPreviewSignPictureBox.BackColor = System.Drawing.Color.White
        Me.ScannerPreviewSignPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ScannerPreviewSignPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ScannerPreviewSignPictureBox.Location = New System.Drawing.Point(17, 391)
        Me.ScannerPreviewSignPictureBox.Name = "ScannerPreviewSignPictureBox"
        Me.ScannerPreviewSignPictureBox.Size = New System.Drawing.Size(333, 137)
        Me.ScannerPreviewSignPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ScannerPreviewSignPictureBox.TabIndex = 39
        Me.ScannerPreviewSignPictureBox.TabStop = False
        '
        'cropCancelBtn1
        '
        Me.cropCancelBtn1.BackColor = System.Drawing.Color.Maroon
        Me.cropCancelBtn1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cropCancelBtn1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cropCancelBtn1.ForeColor = System.Drawing.Color.White
        Me.cropCancelBtn1.Location = New System.Drawing.Point(187, 535)
        Me.cropCancelBtn1.Name = "cropCancelBtn1"
        Me.cropCancelBtn1.Size = New System.Drawing.Size(76, 33)
        Me.cropCancelBtn1.TabIndex = 7
        Me.cropCancelBtn1.Text = "Clear &All"
        Me.ToolTip1.SetToolTip(Me.cropCancelBtn1, "Clear All " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alt + A")
        Me.cropCancelBtn1.UseVisualStyleBackColor = False
        '
        'cropSaveBtn
        '
        Me.cropSaveBtn.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cropSaveBtn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cropSaveBtn.Image = Global.DetectImageNew.My.Resources.Resources.save
        Me.cropSaveBtn.Location = New System.Drawing.Point(14, 567)
        Me.cropSaveBtn.Name = "cropSaveBtn"
        Me.cropSaveBtn.Size = New System.Drawing.Size(21, 30)
        Me.cropSaveBtn.TabIndex = 37
        Me.cropSaveBtn.UseVisualStyleBackColor = True
        Me.cropSaveBtn.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Verdana", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(82, 111)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 16)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Cropped Photo Image"
        '
        'ScannerPreviewPhotoPictureBox
        '
        Me.ScannerPreviewPhotoPictureBox.BackColor = System.Drawing.Color.White
        Me.ScannerPreviewPhotoPictureBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ScannerPreviewPhotoPictureBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ScannerPreviewPhotoPictureBox.Location = New System.Drawing.Point(77, 139)
        Me.ScannerPreviewPhotoPictureBox.Name = "ScannerPreviewPhotoPictureBox"
        Me.ScannerPreviewPhotoPictureBox.Size = New System.Drawing.Size(204, 204)
        Me.ScannerPreviewPhotoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ScannerPreviewPhotoPictureBox.TabIndex = 35
        Me.ScannerPreviewPhotoPictureBox.TabStop = False
        '
        'PnlSc
        '
        Me.PnlSc.BackColor = System.Drawing.Color.White
        Me.PnlSc.Controls.Add(Me.Label5)
        Me.PnlSc.Location = New System.Drawing.Point(308, 314)
        Me.PnlSc.Name = "PnlSc"
        Me.PnlSc.Size = New System.Drawing.Size(306, 39)
        Me.PnlSc.TabIndex = 36
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Maroon
        Me.Label5.Location = New System.Drawing.Point(21, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(259, 20)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Scanned Images will Load here"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Controls.Add(Me.lblDateTime)
        Me.Panel3.Controls.Add(Me.PBforBanner)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1360, 68)
        Me.Panel3.TabIndex = 65
        '
        'Label8
        '
        Me.Label8.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.DarkOliveGreen
        Me.Label8.Location = New System.Drawing.Point(1073, 28)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(124, 13)
        Me.Label8.TabIndex = 91
        Me.Label8.Text = "Login Date/Time :"
        '
        'Label7
        '
        Me.Label7.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label7.ForeColor = System.Drawing.Color.DarkOliveGreen
        Me.Label7.Location = New System.Drawing.Point(1073, 10)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 13)
        Me.Label7.TabIndex = 90
        Me.Label7.Text = "Welcome User."
        '
        'lblDateTime
        '
        Me.lblDateTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDateTime.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDateTime.ForeColor = System.Drawing.Color.DarkOliveGreen
        Me.lblDateTime.Location = New System.Drawing.Point(1198, 27)
        Me.lblDateTime.Name = "lblDateTime"
        Me.lblDateTime.Size = New System.Drawing.Size(159, 18)
        Me.lblDateTime.TabIndex = 89
        Me.lblDateTime.Text = "01/01/2015"
        '
        'PBforBanner
        '
        Me.PBforBanner.Image = Global.DetectImageNew.My.Resources.Resources.bannerSCUtility
        Me.PBforBanner.Location = New System.Drawing.Point(3, 2)
        Me.PBforBanner.Name = "PBforBanner"
        Me.PBforBanner.Size = New System.Drawing.Size(1354, 64)
        Me.PBforBanner.TabIndex = 92
        Me.PBforBanner.TabStop = False
        '
        'ToolTip1
        '
        Me.ToolTip1.IsBalloon = True
        '
        'MainFrame
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.BackgroundImage = Global.DetectImageNew.My.Resources.Resources.Background
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.ClientSize = New System.Drawing.Size(1360, 723)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.PnlSc)
        Me.Controls.Add(Me.PnlMainFrame)
        Me.Controls.Add(Me.btnStartDetection)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.Menu = Me.mainFrameMenu
        Me.MinimizeBox = False
        Me.Name = "MainFrame"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Image Scanning and Cropping ::: Ver : 1.6"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.PnlMainFrame.ResumeLayout(False)
        Me.PnlMainFrame.PerformLayout()
        Me.grpCropMode.ResumeLayout(False)
        Me.grpCropMode.PerformLayout()
        CType(Me.ScannerPreviewSignPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ScannerPreviewPhotoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PnlSc.ResumeLayout(False)
        Me.PnlSc.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        CType(Me.PBforBanner, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFineCropping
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.picFine = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.nudAngle = New System.Windows.Forms.NumericUpDown()
        Me.btnRotate = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        CType(Me.picFine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.nudAngle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'picFine
        '
        Me.picFine.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picFine.Location = New System.Drawing.Point(12, 12)
        Me.picFine.Name = "picFine"
        Me.picFine.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picFine.TabStop = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(360, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Angle (degrees)"
        '
        'nudAngle
        '
        Me.nudAngle.Location = New System.Drawing.Point(360, 36)
        Me.nudAngle.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.nudAngle.Minimum = New Decimal(New Integer() {360, 0, 0, -2147483648})
        Me.nudAngle.Name = "nudAngle"
        Me.nudAngle.Size = New System.Drawing.Size(90, 20)
        Me.nudAngle.TabIndex = 0
        Me.nudAngle.Value = New Decimal(New Integer() {90, 0, 0, 0})
        '
        'btnRotate
        '
        Me.btnRotate.Location = New System.Drawing.Point(360, 66)
        Me.btnRotate.Name = "btnRotate"
        Me.btnRotate.Size = New System.Drawing.Size(90, 28)
        Me.btnRotate.TabIndex = 1
        Me.btnRotate.Text = "&Rotate"
        '
        'btnOK
        '
        Me.btnOK.Location = New System.Drawing.Point(360, 110)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(90, 28)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "&OK"
        '
        'btnCancel
        '
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Location = New System.Drawing.Point(360, 144)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(90, 28)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = "&Cancel"
        '
        'frmFineCropping
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScroll = True
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(470, 360)
        Me.Controls.Add(Me.picFine)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.nudAngle)
        Me.Controls.Add(Me.btnRotate)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFineCropping"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Rotate Image"
        CType(Me.picFine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.nudAngle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents picFine As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents nudAngle As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnRotate As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
End Class

''' <summary>
''' On load, when the primary screen is exactly 1024 by 768, fixed sizes are set on the form, its
''' scrolling panel, the picture box and the next button; other resolutions keep the designer
''' layout.
''' </summary>
Public Class Form1
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim screenWidth As Integer = Screen.PrimaryScreen.Bounds.Width
        Dim screenHeight As Integer = Screen.PrimaryScreen.Bounds.Height
        ' Both dimensions must match, so 1280 by 768 is skipped.
        If screenWidth = 1024 And screenHeight = 768 Then
            Me.Size = New Size(655, 650)
            Me.Refresh()
            Me.Panel1.Size = New Size(544, 516)
            Me.Panel1.AutoScroll = True
            Me.Panel1.AutoSize = False
            Me.Panel1.Refresh()
            Me.picSrcScanner.Size = New Size(526, 500)
            Me.picSrcScanner.Refresh()
            Me.btnNextPdf.Location = New Point(11, 540)
            Me.btnNextPdf.Refresh()
        End If
    End Sub

End Class

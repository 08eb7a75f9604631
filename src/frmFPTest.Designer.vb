Partial Class frmFPTest
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        MyBase.Dispose(disposing)
    End Sub

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnDID As System.Windows.Forms.Button
    Friend WithEvents btnImage As System.Windows.Forms.Button
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents btnImport As System.Windows.Forms.Button
    Friend WithEvents btnGetMaxSizeNoWrapper As System.Windows.Forms.Button
    Friend WithEvents btnGetMaxSizeWrapper As System.Windows.Forms.Button
    Friend WithEvents btnTenPrint As System.Windows.Forms.Button
    Friend WithEvents btnVerify As System.Windows.Forms.Button
    Friend WithEvents btnWrite As System.Windows.Forms.Button
    Private Sub InitializeComponent()
        Me.mnuMain = New System.Windows.Forms.MainMenu
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.mnuExit = New System.Windows.Forms.MenuItem
        Me.InputPanel1 = New Microsoft.WindowsCE.Forms.InputPanel
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnImport = New System.Windows.Forms.Button
        Me.btnGetMaxSizeNoWrapper = New System.Windows.Forms.Button
        Me.btnGetMaxSizeWrapper = New System.Windows.Forms.Button
        Me.btnTenPrint = New System.Windows.Forms.Button
        Me.btnVerify = New System.Windows.Forms.Button
        Me.btnWrite = New System.Windows.Forms.Button
        Me.btnImage = New System.Windows.Forms.Button
        Me.btnDID = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.Add(Me.mnuFile)
        Me.mnuMain.MenuItems.Add(Me.mnuExit)
        '
        'mnuFile
        '
        Me.mnuFile.Text = "File"
        '
        'mnuExit
        '
        Me.mnuExit.Text = "Exit"
        '
        'btnExit
        '
        Me.btnExit.Location = New System.Drawing.Point(141, 204)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(90, 24)
        Me.btnExit.TabIndex = 6
        Me.btnExit.Text = "Exit"
        '
        'btnImport
        '
        Me.btnImport.Location = New System.Drawing.Point(0, 3)
        Me.btnImport.Name = "btnImport"
        Me.btnImport.Size = New System.Drawing.Size(232, 24)
        Me.btnImport.TabIndex = 5
        Me.btnImport.Text = "Take Print and Write to File"
        '
        'btnGetMaxSizeNoWrapper
        '
        Me.btnGetMaxSizeNoWrapper.Location = New System.Drawing.Point(-1, 165)
        Me.btnGetMaxSizeNoWrapper.Name = "btnGetMaxSizeNoWrapper"
        Me.btnGetMaxSizeNoWrapper.Size = New System.Drawing.Size(232, 24)
        Me.btnGetMaxSizeNoWrapper.TabIndex = 0
        Me.btnGetMaxSizeNoWrapper.Text = "Get Max Template Size NO C wrapper"
        '
        'btnGetMaxSizeWrapper
        '
        Me.btnGetMaxSizeWrapper.Location = New System.Drawing.Point(0, 135)
        Me.btnGetMaxSizeWrapper.Name = "btnGetMaxSizeWrapper"
        Me.btnGetMaxSizeWrapper.Size = New System.Drawing.Size(232, 24)
        Me.btnGetMaxSizeWrapper.TabIndex = 1
        Me.btnGetMaxSizeWrapper.Text = "Get Max Template Size via C wrapper"
        '
        'btnTenPrint
        '
        Me.btnTenPrint.Location = New System.Drawing.Point(0, 93)
        Me.btnTenPrint.Name = "btnTenPrint"
        Me.btnTenPrint.Size = New System.Drawing.Size(232, 24)
        Me.btnTenPrint.TabIndex = 2
        Me.btnTenPrint.Text = "Take Ten Prints and Write to File"
        '
        'btnVerify
        '
        Me.btnVerify.Location = New System.Drawing.Point(-1, 63)
        Me.btnVerify.Name = "btnVerify"
        Me.btnVerify.Size = New System.Drawing.Size(232, 24)
        Me.btnVerify.TabIndex = 3
        Me.btnVerify.Text = "Verify Bitmap File against Template File"
        '
        'btnWrite
        '
        Me.btnWrite.Location = New System.Drawing.Point(0, 33)
        Me.btnWrite.Name = "btnWrite"
        Me.btnWrite.Size = New System.Drawing.Size(232, 24)
        Me.btnWrite.TabIndex = 4
        Me.btnWrite.Text = "Enroll and Write to Template File"
        '
        'btnImage
        '
        Me.btnImage.Location = New System.Drawing.Point(-1, 204)
        Me.btnImage.Name = "btnImage"
        Me.btnImage.Size = New System.Drawing.Size(90, 24)
        Me.btnImage.TabIndex = 7
        Me.btnImage.Text = "Image"
        '
        'btnDID
        '
        Me.btnDID.Location = New System.Drawing.Point(92, 207)
        Me.btnDID.Name = "btnDID"
        Me.btnDID.Size = New System.Drawing.Size(28, 20)
        Me.btnDID.TabIndex = 8
        Me.btnDID.Text = "DID"
        '
        'frmFPTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ClientSize = New System.Drawing.Size(234, 272)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnDID)
        Me.Controls.Add(Me.btnImage)
        Me.Controls.Add(Me.btnGetMaxSizeNoWrapper)
        Me.Controls.Add(Me.btnGetMaxSizeWrapper)
        Me.Controls.Add(Me.btnTenPrint)
        Me.Controls.Add(Me.btnVerify)
        Me.Controls.Add(Me.btnWrite)
        Me.Controls.Add(Me.btnImport)
        Me.Controls.Add(Me.btnExit)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MaximizeBox = False
        Me.Menu = Me.mnuMain
        Me.MinimizeBox = False
        Me.Name = "frmFPTest"
        Me.Text = "FPTest"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mnuMain As System.Windows.Forms.MainMenu
    Friend WithEvents InputPanel1 As Microsoft.WindowsCE.Forms.InputPanel

End Class

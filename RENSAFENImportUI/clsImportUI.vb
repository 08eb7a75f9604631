''' <summary>
''' Takes one image from the scanner in a modal dialog built in code and keeps the last good capture
''' for ImageByteArray. Display wires the dialog's Shown event and its Scan button to Scan, so a
''' capture runs as soon as the dialog appears and again on each press. Scan asks clsScanner for the
''' bytes of the finger named in Finger, shows them, and enables OK only after a capture succeeds.
''' </summary>
Public Class clsImportUI

    Public Enum RENSAFENImportType
        RENSAFENImportType_Image
        RENSAFENImportType_UniImport
    End Enum

    Public Property Local As Boolean
    Public Property Compress As Boolean
    Public Property ReturnImageByteArrayToCaller As Boolean
    Public Property ImageType As MUGPDAIFImportUI.clsIFImportUI.RENSAFENImageType
    Public Property DisplayType As RENSAFENImportType
    Public Property Finger As String = ""

    ''' <summary>
    ''' Holds the last successful capture; Cancel does not clear it, so callers go by what Display
    ''' returns.
    ''' </summary>
    Private m_yaImage() As Byte
    Private m_oScanner As New clsScanner

    ''' <summary>The last accepted image, as the bytes of an uncompressed .bmp file.</summary>
    Public Function ImageByteArray() As Byte()
        Return m_yaImage
    End Function

    ''' <summary>
    ''' Shows the modal capture dialog, which scans as it opens and again on Scan. Returns True
    ''' when the user accepts a taken image with OK, False on Cancel.
    ''' </summary>
    Public Function Display() As Boolean
        Dim frmCapture As New Form
        Dim lblStatus As New Label
        Dim picPrint As New PictureBox
        Dim pnlButtons As New FlowLayoutPanel
        Dim btnScan As New Button
        Dim btnOK As New Button
        Dim btnCancel As New Button

        frmCapture.Text = "Capture " & Finger
        frmCapture.ClientSize = New Size(260, 300)
        frmCapture.StartPosition = FormStartPosition.CenterScreen
        lblStatus.Dock = DockStyle.Top
        lblStatus.Height = 40
        picPrint.Dock = DockStyle.Fill
        picPrint.SizeMode = PictureBoxSizeMode.Zoom
        pnlButtons.Dock = DockStyle.Bottom
        pnlButtons.Height = 32
        btnScan.Text = "Scan"
        btnOK.Text = "OK"
        btnOK.DialogResult = DialogResult.OK
        btnCancel.Text = "Cancel"
        btnCancel.DialogResult = DialogResult.Cancel
        frmCapture.CancelButton = btnCancel
        pnlButtons.Controls.AddRange(New Control() {btnScan, btnOK, btnCancel})
        ' The Fill control is added first so it is docked last and takes only the space left
        ' between the label and the button panel.
        frmCapture.Controls.AddRange(New Control() {picPrint, lblStatus, pnlButtons})

        ' The lambdas capture this dialog's own label, picture and OK button, so each Display call
        ' scans into its own controls.
        AddHandler frmCapture.Shown, Sub() Scan(lblStatus, picPrint, btnOK)
        AddHandler btnScan.Click, Sub() Scan(lblStatus, picPrint, btnOK)
        Return frmCapture.ShowDialog() = DialogResult.OK
    End Function

    Private Sub Scan(ByVal lblStatus As Label, ByVal picPrint As PictureBox, ByVal btnOK As Button)
        On Error GoTo PROC_ERR

        Dim yaImage() As Byte = Nothing
        Dim sPrompt As String = "Place your finger on the sensor"

        If DisplayType = RENSAFENImportType.RENSAFENImportType_UniImport Then
            sPrompt = "Place the item on the sensor"
        End If
        ' OK is off while scanning, so a failed capture cannot be accepted with an earlier image;
        ' only Scan or Cancel remain.
        btnOK.Enabled = False
        picPrint.Image = Nothing
        If m_oScanner.Capture(Finger, yaImage) <> 0 Then
            lblStatus.Text = m_oScanner.LastError() & ". " & sPrompt & " and press Scan."
            Exit Sub
        End If
        ' Bytes that are no image raise here, so m_yaImage and OK stay as they were.
        picPrint.Image = Image.FromStream(New IO.MemoryStream(yaImage))
        m_yaImage = yaImage
        btnOK.Enabled = True
        lblStatus.Text = "Image taken. OK keeps it, Scan takes another."
        Exit Sub

PROC_ERR:
        lblStatus.Text = "clsImportUI.Scan: " & Err.Number & " - " & Err.Description
    End Sub

End Class

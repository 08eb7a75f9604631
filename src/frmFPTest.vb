' A Windows Forms test harness that captures fingerprint images through an import dialog and saves
' them as bitmap files beside the executable. It then runs enroll, template-write and verify steps
' against those files through a matcher object. Load lays out the buttons, while the matcher is
' created on the first Write or Verify click and reused afterwards under a flag. Write and Verify
' share one fixed file pair: m_sFileName plus ".bmp" and plus ".bmp.tmpl". So Import saved under
' its default name, then Write, must come before Verify can find a template. Other buttons call
' two native max-template-size exports, capture ten finger images under a typed prefix and show
' device details.
Imports RENSAFENClass
Imports MUGPDAFPMatcher
Imports RENSAFENDisplayStatus
Imports RENSAFENDisplayForm

Public Class frmFPTest

    ''' <summary>
    ''' Directory of the running assembly with a trailing backslash; default file names and the
    ''' configuration path are built from it, so files sit next to the executable rather than in the
    ''' current directory.
    ''' </summary>
    Private m_sPath As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location) & "\"
    ''' <summary>
    ''' Base name without extension; handlers append ".bmp", ".bmp.tmpl" or "Image.bmp", giving for
    ''' example the executable's folder plus FPTest.bmp.
    ''' </summary>
    Private m_sFileName As String = m_sPath & "FPTest"
    ''' <summary>
    ''' Receives the FPMatcher setting read from the configuration file by InitFPMatcher.
    ''' </summary>
    Private m_sFPMatcher As String = ""
    ''' <summary>
    ''' Stays Nothing until InitFPMatcher succeeds, so Write and Verify call InitFPMatcher before
    ''' touching it.
    ''' </summary>
    Private m_oFPMatcher As clsMUGPDAFPMatcher
    ''' <summary>
    ''' Created in the Load handler; Write and Verify reuse it to show and hide progress, so they
    ''' rely on Load having run.
    ''' </summary>
    Private m_oRENSAFENDisplayStatus As clsRENSAFENDisplayStatus
    ''' <summary>
    ''' Created with the form and used only by btnDID_Click.
    ''' </summary>
    Private m_oDevice As New RENSAFENClass.clsDevice

    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' Needed API declarations
    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Declare Function fnGetMaxTemplateSize Lib "FPMatcherDWPFP.dll" (ByRef iMaxSize As Integer) As Integer
    ''' <summary>
    ''' Called directly by btnGetMaxSizeNoWrapper_Click with no arguments, returning the size as its
    ''' result, whereas fnGetMaxTemplateSize above writes the size into its ByRef argument.
    ''' </summary>
    Private Declare Function DWPFP_MaxTemplateSize Lib "DWPFP.dll" Alias "DWPFP_MaxTemplateSize" () As Long

    ''' <summary>
    ''' Error text set by Initialize, InitFPMatcher and the max-size handlers; callers display it
    ''' when they get a nonzero return code.
    ''' </summary>
    Private m_sLastError As String
    ''' <summary>
    ''' Set only after the configuration loads and the matcher is created, so a failed attempt is
    ''' retried on the next Write or Verify click and a successful one is never repeated.
    ''' </summary>
    Private m_bFPMatcherInited As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Shows an "Initializing" status, runs Initialize, and on a nonzero result or a runtime error
    ''' hides the status, shows the message and ends the application through btnExit_Click.
    ''' </summary>
    Private Sub frmFPTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ''''''''''''''''''''''''''''''''''''''''''
        ' Generic error handler.
        ''''''''''''''''''''''''''''''''''''''''''
        On Error GoTo PROC_ERR

        Dim lRetVal As Integer

        m_oRENSAFENDisplayStatus = New clsRENSAFENDisplayStatus
        m_oRENSAFENDisplayStatus.DisplayStatus(Me.Text, "Initializing")
        ' Initialize returns 0 on success, or 1 with m_sLastError filled in.
        lRetVal = Initialize()
        If lRetVal <> 0 Then
            m_oRENSAFENDisplayStatus.HideStatus()
            MsgBox(m_sLastError, MsgBoxStyle.OkOnly, Me.Text)
            ' The exit handler ignores its arguments, so placeholder sender and event values are
            ' passed.
            btnExit_Click(New Object, New System.EventArgs)
            Exit Sub
        End If

        Application.DoEvents()
        m_oRENSAFENDisplayStatus.HideStatus()
        Exit Sub

PROC_ERR:
        m_oRENSAFENDisplayStatus.HideStatus()
        MsgBox("frmFPTest.Initialize: " & Err.Number & " - " & Err.Description, MsgBoxStyle.Exclamation)
        btnExit_Click(New Object, New System.EventArgs)

    End Sub

    ''' <summary>
    ''' lRetVal is preset to 1 so that the error label returns a nonzero code; the success path
    ''' returns 0 directly.
    ''' </summary>
    Private Function Initialize() As Integer
        ''''''''''''''''''''''''''''''''''''''''''''''
        ' Generic error handler.
        ''''''''''''''''''''''''''''''''''''''''''''''
        On Error GoTo PROC_ERR

        Dim lRetVal As Integer

        lRetVal = 1

        Call PlaceControls()
        Application.DoEvents()

        Return (0)

PROC_ERR:
        m_sLastError = "frmFPTest.Initialize: " & Err.Number & " - " & Err.Description
        Return (lRetVal)

    End Function

    ''' <summary>
    ''' Arranges the buttons in one column at the left margin using the button height, margin,
    ''' screen height and button width from GetWorkingDimensions, with Image and Exit sharing the
    ''' bottom row.
    ''' </summary>
    Private Sub PlaceControls()
        Dim lButtonHeight As Long
        Dim lButtonWidth, lLeftMargin, lScreenHeight As Long
        Dim oRENSAFENDisplayForm As New clsRENSAFENDisplayForm

        oRENSAFENDisplayForm.GetWorkingDimensions(Me, lButtonHeight, lLeftMargin, lScreenHeight, lButtonWidth, InputPanel1)

        ' Buttons sit 4 units apart, with larger 12-unit gaps setting the two max-size buttons and
        ' the device button apart from the capture buttons.
        btnImport.Top = lButtonHeight + 4
        btnWrite.Top = btnImport.Top + btnImport.Height + 4
        btnVerify.Top = btnWrite.Top + btnWrite.Height + 4
        btnTenPrint.Top = btnVerify.Top + btnVerify.Height + 4
        btnGetMaxSizeWrapper.Top = btnTenPrint.Top + btnGetMaxSizeWrapper.Height + 12
        btnGetMaxSizeNoWrapper.Top = btnGetMaxSizeWrapper.Top + btnGetMaxSizeNoWrapper.Height + 4
        btnDID.Top = btnGetMaxSizeNoWrapper.Top + btnGetMaxSizeNoWrapper.Height + 12
        ' Exit is pinned to the bottom: screen height minus its own height minus 4.
        btnExit.Top = lScreenHeight - btnExit.Height - 4

        btnImport.Left = lLeftMargin
        btnWrite.Left = lLeftMargin
        btnVerify.Left = lLeftMargin
        btnTenPrint.Left = lLeftMargin
        btnGetMaxSizeWrapper.Left = lLeftMargin
        btnGetMaxSizeNoWrapper.Left = lLeftMargin
        btnDID.Left = lLeftMargin
        btnExit.Left = lLeftMargin

        btnImport.Width = lButtonWidth
        btnWrite.Width = lButtonWidth
        btnVerify.Width = lButtonWidth
        btnTenPrint.Width = lButtonWidth
        btnGetMaxSizeWrapper.Width = lButtonWidth
        btnGetMaxSizeNoWrapper.Width = lButtonWidth
        btnDID.Width = lButtonWidth
        ' Exit and Image each take half the button width less 4, so a width of 200 gives 96 each,
        ' with Image at the left margin and Exit 2 units to its right.
        btnExit.Width = (lButtonWidth / 2) - 4
        btnImage.Width = btnExit.Width
        btnImage.Left = btnImport.Left
        btnImage.Top = btnExit.Top
        btnExit.Left = btnImage.Left + btnImage.Width + 2

        Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Returns 0 at once when already initialized. Otherwise it loads RENSAFENWkst.ini from
    ''' m_sPath, copies the FPMatcher setting, creates the matcher and sets the flag. A
    ''' configuration failure or a runtime error returns 1 with m_sLastError set.
    ''' </summary>
    Private Function InitFPMatcher() As Integer
        ''''''''''''''''''''''''''''''''''''''''''''''
        ' Generic error handler.
        ''''''''''''''''''''''''''''''''''''''''''''''
        On Error GoTo PROC_ERR

        Dim lRetVal As Integer
        Dim lConfigRetVal As Integer
        Dim oRENSAFENConfig As New RENSAFENClass.clsConfig

        lRetVal = 1

        If m_bFPMatcherInited Then
            Return (0)
        End If

        ' A nonzero result means the configuration did not load; its own error text is copied for
        ' the caller to show.
        lConfigRetVal = oRENSAFENConfig.LoadConfiguration(m_sPath & "RENSAFENWkst.ini")
        If lConfigRetVal <> 0 Then
            m_sLastError = oRENSAFENConfig.LastError()
            Return (lRetVal)
        End If
        m_sFPMatcher = oRENSAFENConfig.FPMatcher

        m_oFPMatcher = New clsMUGPDAFPMatcher
        m_bFPMatcherInited = True

        Return (0)

PROC_ERR:
        m_sLastError = "Error (InitFPMatcher): " & Err.Number & " - " & Err.Description
        Return (lRetVal)

    End Function


    ''' <summary>
    ''' Application.Exit ends the whole application, not just this form; Load and the menu handler
    ''' use this same path.
    ''' </summary>
    Private Sub btnExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExit.Click
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Shows the import dialog in image mode, returning uncompressed bitmap bytes, then asks for a
    ''' file name defaulting to FPTest.bmp and writes the bytes there. A cancelled dialog or an
    ''' empty name leaves without writing. Keeping the default name is what lets Write and Verify
    ''' see the image.
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImport.Click
        ''''''''''''''''''''''''''''''''''''''''''''''
        ' Generic error handler.
        ''''''''''''''''''''''''''''''''''''''''''''''
        On Error GoTo PROC_ERR

        Dim bRetVal As Boolean
        Dim yaImageData() As Byte
        Dim fImageFile As System.IO.FileStream
        Dim sFileName As String = m_sFileName & ".bmp"
        Dim oImportUI As New RENSAFENImportUI.clsImportUI

        With oImportUI
            .Local = True
            .Compress = False
            .ReturnImageByteArrayToCaller = True
            .ImageType = MUGPDAIFImportUI.clsIFImportUI.RENSAFENImageType.RENSAFENImageType_Bitmap
            .DisplayType = RENSAFENImportUI.clsImportUI.RENSAFENImportType.RENSAFENImportType_Image
            bRetVal = .Display()
        End With

        If Not bRetVal Then
            Exit Sub
        End If

        yaImageData = oImportUI.ImageByteArray()

        ' The input panel is enabled only while the InputBox is open and is disabled again right
        ' after.
        InputPanel1.Enabled = True
        sFileName = InputBox("Enter filename: ", Me.Text, sFileName)
        InputPanel1.Enabled = False
        If sFileName = "" Then
            Exit Sub
        End If

        ' File.Create replaces any existing file of the same name.
        fImageFile = System.IO.File.Create(sFileName)
        fImageFile.Write(yaImageData, 0, yaImageData.Length)
        fImageFile.Close()

Exit Sub

PROC_ERR:
        ' Closes the stream when the error happened after the file was opened.
        If fImageFile IsNot Nothing Then fImageFile.Close()
        MsgBox("FPTest.btnImport_Click: " & Err.Number & " - " & Err.Description, MsgBoxStyle.OkOnly, Me.Text)


    End Sub

    ''' <summary>
    ''' Enrolls the finger in FPTest.bmp and writes its template. Each matcher step returns 0 on
    ''' success; a nonzero code hides the status and shows the matcher's LastError. The plain
    ''' message boxes between steps wait until they are dismissed.
    ''' </summary>
    Private Sub btnWrite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnWrite.Click
        Dim lRetVal As Integer

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Generic error handler.
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
On Error GoTo PROC_ERR

        lRetVal = InitFPMatcher
        If lRetVal <> 0 Then
            MsgBox(m_sLastError, MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If

        m_oRENSAFENDisplayStatus.DisplayStatus(Me.Text, "Enrolling")
        MsgBox("Enrolling")
        ' Reads the fixed default bitmap, not a different name typed during Import.
        lRetVal = m_oFPMatcher.EnrollFingerFromFile(m_sFileName & ".bmp")
        If lRetVal <> 0 Then
            m_oRENSAFENDisplayStatus.HideStatus()
            MsgBox(m_oFPMatcher.LastError(), MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If

        m_oRENSAFENDisplayStatus.DisplayStatus(Me.Text, "Writing template to file")
        MsgBox("Writing")
        ' The template name is the bitmap name plus ".tmpl", the same path btnVerify_Click loads.
        lRetVal = m_oFPMatcher.WriteTemplateToFile(m_sFileName & ".bmp.tmpl")
        If lRetVal <> 0 Then
            m_oRENSAFENDisplayStatus.HideStatus()
            MsgBox(m_oFPMatcher.LastError(), MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If

        m_oRENSAFENDisplayStatus.HideStatus()
        Exit Sub

PROC_ERR:
        MsgBox("FPTest.btnWrite_Click: " & Err.Number & " - " & Err.Description, MsgBoxStyle.OkOnly, Me.Text)

    End Sub

    ''' <summary>
    ''' Loads the template written by Write, then verifies FPTest.bmp against it and reports match
    ''' or no match. A nonzero code from either step shows the matcher's error instead.
    ''' </summary>
    Private Sub btnVerify_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerify.Click
        Dim lRetVal As Integer
        Dim bMatchFound As Boolean

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Generic error handler.
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        On Error GoTo PROC_ERR

        lRetVal = InitFPMatcher
        If lRetVal <> 0 Then
            MsgBox(m_sLastError, MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If

        m_oRENSAFENDisplayStatus.DisplayStatus(Me.Text, "Verifying")

        lRetVal = m_oFPMatcher.LoadTemplateFromFile(m_sFileName & ".bmp.tmpl")
        If lRetVal <> 0 Then
            m_oRENSAFENDisplayStatus.HideStatus()
            MsgBox(m_oFPMatcher.LastError(), MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If

        ' The match result comes back in bMatchFound and is read only after a zero return code.
        lRetVal = m_oFPMatcher.VerifyFingerFromFile(m_sFileName & ".bmp", bMatchFound)
        If lRetVal <> 0 Then
            m_oRENSAFENDisplayStatus.HideStatus()
            MsgBox(m_oFPMatcher.LastError(), MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If

        m_oRENSAFENDisplayStatus.HideStatus()
        If bMatchFound Then
            MsgBox("Prints Match", MsgBoxStyle.OkOnly, Me.Text)
        Else
            MsgBox("Prints do not Match", MsgBoxStyle.OkOnly, Me.Text)
        End If

        Exit Sub

PROC_ERR:
        MsgBox("FPTest.btnVerify_Click: " & Err.Number & " - " & Err.Description, MsgBoxStyle.OkOnly, Me.Text)

    End Sub

    ''' <summary>
    ''' Asks for an ID prefix, then shows the import dialog once per finger and saves each image as
    ''' path, ID, finger code and ".bmp". For example, the default "XX_" and finger 2 give
    ''' XX_RI.bmp. Cancelling on any finger stops the loop, and the images already saved stay on
    ''' disk.
    ''' </summary>
    Private Sub btnTenPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTenPrint.Click
        Dim lFinger As Integer
        Dim yaImageData() As Byte
        Dim fImageFile As System.IO.FileStream
        Dim sFingerNumber As String
        Dim sPrintId As String = ""
        Dim oImportUI As New RENSAFENImportUI.clsImportUI

        ''''''''''''''''''''''''''''''''''''''''''''''
        ' Generic error handler.
        ''''''''''''''''''''''''''''''''''''''''''''''
        On Error GoTo PROC_ERR

        With oImportUI
            .Local = True
            .Compress = False
            .ReturnImageByteArrayToCaller = True
            .ImageType = MUGPDAIFImportUI.clsIFImportUI.RENSAFENImageType.RENSAFENImageType_Bitmap
            .DisplayType = RENSAFENImportUI.clsImportUI.RENSAFENImportType.RENSAFENImportType_Image
        End With

        InputPanel1.Enabled = True
        ' An empty ID is accepted, in which case files are named by finger code alone, such as
        ' RT.bmp.
        sPrintId = InputBox("Enter an ID for the prints you are taking.", Me.Text, "XX_")
        InputPanel1.Enabled = False

        ' Fingers 1 to 5 map to codes starting with R and 6 to 10 to codes starting with L. The
        ' same dialog object is reused, with only its Finger property changed on each pass.
        For lFinger = 1 To 10
            If lFinger = 1 Then
                sFingerNumber = "RT"
            End If
            If lFinger = 2 Then
                sFingerNumber = "RI"
            End If
            If lFinger = 3 Then
                sFingerNumber = "RM"
            End If
            If lFinger = 4 Then
                sFingerNumber = "RR"
            End If
            If lFinger = 5 Then
                sFingerNumber = "RL"
            End If
            If lFinger = 6 Then
                sFingerNumber = "LT"
            End If
            If lFinger = 7 Then
                sFingerNumber = "LI"
            End If
            If lFinger = 8 Then
                sFingerNumber = "LM"
            End If
            If lFinger = 9 Then
                sFingerNumber = "LR"
            End If
            If lFinger = 10 Then
                sFingerNumber = "LL"
            End If

            oImportUI.Finger = sFingerNumber
            If Not (oImportUI.Display()) Then
                Exit Sub
            End If

            yaImageData = oImportUI.ImageByteArray()

            ' fImageFile is reassigned on each pass, so the error handler closes only the latest
            ' stream.
            fImageFile = System.IO.File.Create(m_sPath & sPrintId & sFingerNumber & ".bmp")
            fImageFile.Write(yaImageData, 0, yaImageData.Length)
            fImageFile.Close()
        Next

        Exit Sub

PROC_ERR:
        If fImageFile IsNot Nothing Then fImageFile.Close()
        MsgBox("FPTest.btnTenPrint_Click: " & Err.Number & " - " & Err.Description, MsgBoxStyle.OkOnly, Me.Text)

    End Sub

    ''' <summary>
    ''' Calls the wrapper library's export and shows the size it writes into iMaxSize; only the size
    ''' is displayed, not the call's return code.
    ''' </summary>
    Private Sub btnGetMaxSizeWrapper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetMaxSizeWrapper.Click
        Dim lRetVal As Integer
        Dim iMaxSize As Integer

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Generic error handler.
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        On Error GoTo PROC_ERR

        MsgBox("call fnGetMaxTemplateSize in FPMatcherDWPFP.dll")
        lRetVal = fnGetMaxTemplateSize(iMaxSize)
        MsgBox("iSize = " & iMaxSize.ToString)

        Exit Sub

PROC_ERR:
        m_sLastError = "Error (clsMUGPDAFPMatcherDWPFP.InitMatcher): " & Err.Number & " - " & Err.Description
        MsgBox(m_sLastError, MsgBoxStyle.OkOnly, Me.Text)

    End Sub

    ''' <summary>
    ''' Calls the raw library export directly and shows the size it returns.
    ''' </summary>
    Private Sub btnGetMaxSizeNoWrapper_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGetMaxSizeNoWrapper.Click
        Dim lSize As Long

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' Generic error handler.
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        On Error GoTo PROC_ERR

        MsgBox("call DWPFP_MaxTemplateSize in DWPFP.dll")
        ' The Declare binds at this first call, so a missing DWPFP.dll or export is reported by this
        ' handler.
        lSize = DWPFP_MaxTemplateSize()
        MsgBox("lSize = " & lSize.ToString)

        Exit Sub

PROC_ERR:
        m_sLastError = "Error (clsMUGPDAFPMatcherDWPFP.InitMatcher): " & Err.Number & " - " & Err.Description
        MsgBox(m_sLastError, MsgBoxStyle.OkOnly, Me.Text)

    End Sub

    ''' <summary>
    ''' Works like btnImport_Click, but the dialog runs in UniImport mode, a cancel is reported, and
    ''' the default name is FPTestImage.bmp. Write and Verify do not read that file unless it is
    ''' saved as FPTest.bmp.
    ''' </summary>
    Private Sub btnImage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImage.Click
        ''''''''''''''''''''''''''''''''''''''''''''''
        ' Generic error handler.
        ''''''''''''''''''''''''''''''''''''''''''''''
        On Error GoTo PROC_ERR

        Dim bRetVal As Boolean
        Dim yaImageData() As Byte
        Dim fImageFile As System.IO.FileStream
        Dim sFileName As String = m_sFileName & "Image.bmp"
        Dim oImportUI As New RENSAFENImportUI.clsImportUI

        With oImportUI
            .Local = True
            .Compress = False
            .ReturnImageByteArrayToCaller = True
            .ImageType = MUGPDAIFImportUI.clsIFImportUI.RENSAFENImageType.RENSAFENImageType_Bitmap
            .DisplayType = RENSAFENImportUI.clsImportUI.RENSAFENImportType.RENSAFENImportType_UniImport
            bRetVal = .Display()
        End With

        If Not bRetVal Then
            MsgBox("Cancelled.", MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If

        yaImageData = oImportUI.ImageByteArray()

        InputPanel1.Enabled = True
        sFileName = InputBox("Enter filename: ", Me.Text, sFileName)
        InputPanel1.Enabled = False
        If sFileName = "" Then
            Exit Sub
        End If

        fImageFile = System.IO.File.Create(sFileName)
        fImageFile.Write(yaImageData, 0, yaImageData.Length)
        fImageFile.Close()

Exit Sub

PROC_ERR:
        If fImageFile IsNot Nothing Then fImageFile.Close()
        MsgBox("FPTest.btnImage_Click: " & Err.Number & " - " & Err.Description, MsgBoxStyle.OkOnly, Me.Text)


    End Sub

    ''' <summary>
    ''' Reuses the exit button's handler, so the menu also ends the application.
    ''' </summary>
    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        btnExit_Click(sender, e)
    End Sub

    ''' <summary>
    ''' Reads the device ID and then the name, stopping with the device's LastError if either
    ''' returns nonzero. It then appends the hardware string and shows the three values on separate
    ''' lines.
    ''' </summary>
    Private Sub btnDID_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDID.Click
        ''''''''''''''''''''''''''''''''''''''''''''''''
        ' Generic error handler
        ''''''''''''''''''''''''''''''''''''''''''''''''
        On Error GoTo PROC_ERR

        Dim lRetVal As Integer
        Dim sDeviceId As String = ""
        Dim sDeviceInfo As String = ""
        Dim sDeviceName As String = ""

        lRetVal = m_oDevice.GetDeviceId(sDeviceId)
        If lRetVal <> 0 Then
            MsgBox(m_oDevice.LastError(), MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If
        lRetVal = m_oDevice.GetDeviceName(sDeviceName)
        If lRetVal <> 0 Then
            MsgBox(m_oDevice.LastError(), MsgBoxStyle.OkOnly, Me.Text)
            Exit Sub
        End If
        sDeviceInfo = "Hardware: " & m_oDevice.GetHardware()

        sDeviceInfo = sDeviceInfo & ControlChars.CrLf & "DeviceName: " & sDeviceName
        sDeviceInfo = sDeviceInfo & ControlChars.CrLf & "DeviceId: " & sDeviceId
        MsgBox(sDeviceInfo, MsgBoxStyle.OkOnly, Me.Text)

        Exit Sub

PROC_ERR:

        MsgBox("FPTest.btnDID_Click: " & Err.Number & " - " & Err.Description, MsgBoxStyle.OkOnly, Me.Text)

    End Sub
End Class

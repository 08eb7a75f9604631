''' <summary>
''' Runs frmFPTest through FormDriver.Drive and checks the texts its dialogs showed and the files it
''' wrote to the program folder. Each test gets its own empty sensor folder, named in FPTEST_SENSOR,
''' and fills it with synthetic ring prints. Answers go to dialogs in the order they appear, and
''' message boxes take none, so each answer list scripts the whole run.
''' </summary>
Public Class FPTestTests

    Private ReadOnly m_sDir As String = IO.Path.GetDirectoryName(GetType(FPTest.frmFPTest).Assembly.Location)
    ''' <summary>
    ''' Created per test class instance, and xUnit builds one instance per test, so no test sees
    ''' another's sensor files.
    ''' </summary>
    Private ReadOnly m_sSensor As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())).FullName
    Private ReadOnly m_sFingers() As String = {"RT", "RI", "RM", "RR", "RL", "LT", "LI", "LM", "LR", "LL"}

    Public Sub New()
        ' The variable is process-wide, and the assembly's disabled test parallelisation keeps
        ' tests from clashing over it.
        Environment.SetEnvironmentVariable("FPTEST_SENSOR", m_sSensor)
        ' The pattern also matches FPTest.bmp.tmpl, so templates are removed too.
        For Each sFile In IO.Directory.GetFiles(m_sDir, "*.bmp*")
            IO.File.Delete(sFile)
        Next
    End Sub

    Private Shared Sub Click(ByVal frm As Form, ByVal sButton As String)
        ' Looks the button up by Name among the form's top-level controls; an unknown name gives
        ' Nothing, and the click then raises.
        CType(frm.Controls(sButton), Button).PerformClick()
    End Sub

    ' A print of ridges in rings around (lX, lY).
    Private Shared Sub MakePrint(ByVal sFile As String, ByVal lX As Integer, ByVal lY As Integer)
        Using oBitmap As New Bitmap(160, 200)
            For y = 0 To 199
                For x = 0 To 159
                    ' Grey is 128 + 127 * sin(r / 1.3), where r is the distance to the centre, so
                    ' values stay in 1..255 and a ridge repeats about every 8.2 pixels.
                    Dim lGrey = CInt(128 + 127 * Math.Sin(Math.Sqrt((x - lX) ^ 2 + (y - lY) ^ 2) / 1.3))
                    oBitmap.SetPixel(x, y, Color.FromArgb(lGrey, lGrey, lGrey))
                Next
            Next
            oBitmap.Save(sFile, Imaging.ImageFormat.Bmp)
        End Using
    End Sub

    ' A different print on the sensor for each finger.
    Private Sub MakeTenPrints()
        For i = 0 To 9
            MakePrint(m_sSensor & "/" & m_sFingers(i) & ".bmp", 15 * i, 100)
        Next
    End Sub

    Private Shared Function InputPanelEnabled(ByVal frm As Form) As Boolean
        Return frm.GetType().GetProperty("InputPanel1", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(frm).Enabled
    End Function

    ' /dev/full takes no data, as a full storage card. After the failed write it must be closed
    ' again, so it can be opened unshared.
    Private Shared Sub AssertFullCardReleased(ByVal sError As String)
        Assert.Contains("Disk full", sError)
        IO.File.Open("/dev/full", IO.FileMode.Open, IO.FileAccess.Write, IO.FileShare.None).Close()
    End Sub

    <Fact>
    Sub StartPlacesNineButtonsInsideTheWindowApart()
        Drive(Sub(frm)
                  Dim oButtons = frm.Controls.OfType(Of Button).ToList()
                  Assert.Equal(9, oButtons.Count)
                  For Each btn In oButtons
                      Assert.True(frm.ClientRectangle.Contains(btn.Bounds), btn.Name)
                      Assert.DoesNotContain(oButtons, Function(o) o IsNot btn AndAlso o.Bounds.IntersectsWith(btn.Bounds))
                  Next
                  Assert.DoesNotContain(Application.OpenForms.Cast(Of Form), Function(f) f IsNot frm AndAlso f.Visible)
              End Sub)
    End Sub

    <Fact>
    Sub ExitButtonAndMenuEndTheProgram()
        Drive(Sub(frm)
                  Click(frm, "btnExit")
                  Assert.True(frm.IsDisposed)
              End Sub)
        Drive(Sub(frm)
                  frm.Menu.MenuItems(1).PerformClick()
                  Assert.True(frm.IsDisposed)
              End Sub)
    End Sub

    <Fact>
    Sub TakePrintSavesTheScannersImage()
        MakePrint(m_sSensor & "/finger.bmp", 80, 100)
        ' The first OK accepts the capture; the second presses the next dialog's OK button and
        ' leaves any text it offers unchanged.
        Drive(Sub(frm) Click(frm, "btnImport"), "OK", "OK")
        Assert.Equal(IO.File.ReadAllBytes(m_sSensor & "/finger.bmp"), IO.File.ReadAllBytes(m_sDir & "/FPTest.bmp"))
    End Sub

    <Fact>
    Sub TakePrintCancelOrEmptyNameSavesNothing()
        MakePrint(m_sSensor & "/finger.bmp", 80, 100)
        Dim oSeen = Drive(Sub(frm)
                              Click(frm, "btnImport")
                              Click(frm, "btnImport")
                              Assert.False(InputPanelEnabled(frm))
                              Click(frm, "btnImport")
                          End Sub, "Cancel", "OK", "", "OK", "/dev/full")
        ' Five answered dialogs (a cancelled capture, a capture with an empty name, a capture with
        ' /dev/full) plus one message box from the failed write make six, the last at index 5.
        Assert.Equal(6, oSeen.Count)
        Assert.Empty(IO.Directory.GetFiles(m_sDir, "*.bmp"))
        AssertFullCardReleased(oSeen(5))
    End Sub

    <Fact>
    Sub TakeTenPrintsSavesEachFingerUnderTheId()
        MakeTenPrints()
        ' T1_ matches no button, so it is typed into the prompt's text box and OK is pressed; the
        ' ten OKs then accept one capture per finger.
        Dim oSeen = Drive(Sub(frm) Click(frm, "btnTenPrint"), {"T1_"}.Concat(Enumerable.Repeat("OK", 10)).ToArray())
        For i = 0 To 9
            ' Entry 0 is the id prompt, so the capture for finger i is entry i + 1; for example,
            ' entry 1 is RT.
            Assert.StartsWith("Capture " & m_sFingers(i), oSeen(i + 1))
            Assert.Equal(IO.File.ReadAllBytes(m_sSensor & "/" & m_sFingers(i) & ".bmp"), IO.File.ReadAllBytes(m_sDir & "/T1_" & m_sFingers(i) & ".bmp"))
        Next
    End Sub

    <Fact>
    Sub TakeTenPrintsCancelKeepsTheEarlierFiles()
        MakeTenPrints()
        Drive(Sub(frm) Click(frm, "btnTenPrint"), "T2_", "OK", "OK", "Cancel")
        ' Cancel at the third capture stops the run and leaves only RT and RI; sorting puts RI
        ' first.
        Assert.Equal({"T2_RI.bmp", "T2_RT.bmp"}, IO.Directory.GetFiles(m_sDir, "T2_*").Select(Function(s) IO.Path.GetFileName(s)).OrderBy(Function(s) s))
        ' A link to /dev/full makes the first finger's file unwritable, so the run's last dialog
        ' is the disk-full message.
        Process.Start("ln", "-s /dev/full " & m_sDir & "/T3_RT.bmp").WaitForExit()
        AssertFullCardReleased(Drive(Sub(frm) Click(frm, "btnTenPrint"), "T3_", "OK").Last())
    End Sub

    <Fact>
    Sub ImageSavesUnderItsDefaultName()
        MakePrint(m_sSensor & "/finger.bmp", 80, 100)
        Dim oSeen = Drive(Sub(frm)
                              Click(frm, "btnImage")
                              Assert.False(InputPanelEnabled(frm))
                              Click(frm, "btnImage")
                              Click(frm, "btnImage")
                          End Sub, "OK", "", "OK", "/dev/full", "OK", "OK")
        AssertFullCardReleased(oSeen(4))
        Assert.Equal(IO.File.ReadAllBytes(m_sSensor & "/finger.bmp"), IO.File.ReadAllBytes(m_sDir & "/FPTestImage.bmp"))
    End Sub

    <Fact>
    Sub ImageWithNothingOnTheSensorShowsCancelled()
        Dim oSeen = Drive(Sub(frm) Click(frm, "btnImage"), "Cancel")
        Assert.Contains("No finger on the sensor", oSeen(0))
        Assert.Equal("Cancelled.", oSeen(1))
    End Sub

    <Fact>
    Sub EnrollWritesTheTemplate()
        MakePrint(m_sDir & "/FPTest.bmp", 80, 100)
        Dim oSeen = Drive(Sub(frm) Click(frm, "btnWrite"))
        ' Exact equality means both are message boxes, since other dialogs are recorded as title
        ' and labels.
        Assert.Equal({"Enrolling", "Writing"}, oSeen)
        Assert.NotEmpty(IO.File.ReadAllBytes(m_sDir & "/FPTest.bmp.tmpl"))
    End Sub

    <Fact>
    Sub EnrollShowsTheConfigurationAndBitmapErrors()
        Dim sIni = m_sDir & "/RENSAFENWkst.ini"
        Dim sSettings = IO.File.ReadAllText(sIni)
        Try
            IO.File.Delete(sIni)
            Dim oSeen = Drive(Sub(frm)
                                  Click(frm, "btnWrite")
                                  ' A file with only a section line has no FPMatcher key, so
                                  ' LoadConfiguration fails with its second message.
                                  IO.File.WriteAllText(sIni, "[RENSAFEN]" & vbCrLf)
                                  Click(frm, "btnWrite")
                                  IO.File.WriteAllText(sIni, sSettings)
                                  Click(frm, "btnWrite")
                              End Sub)
            Assert.Contains("configuration file not found", oSeen(0))
            Assert.Contains("no FPMatcher setting", oSeen(1))
            Assert.Equal("Enrolling", oSeen(2))
            Assert.Contains("bitmap file not found", oSeen(3))
        Finally
            IO.File.WriteAllText(sIni, sSettings)
        End Try
    End Sub

    <Fact>
    Sub EnrollRejectsUnreadableAndBlankImages()
        Dim oSeen = Drive(Sub(frm)
                              ' Text in a .bmp file makes the Bitmap constructor raise, which
                              ' gives the read error at index 1.
                              IO.File.WriteAllText(m_sDir & "/FPTest.bmp", "not an image")
                              Click(frm, "btnWrite")
                              ' A new bitmap is all zero pixels, so every grey value is 0 and no
                              ' print is found.
                              Using oBitmap As New Bitmap(160, 200)
                                  oBitmap.Save(m_sDir & "/FPTest.bmp", Imaging.ImageFormat.Bmp)
                              End Using
                              Click(frm, "btnWrite")
                          End Sub)
        Assert.Contains("cannot read the image", oSeen(1))
        Assert.Contains("no fingerprint found", oSeen(3))
        Assert.False(IO.File.Exists(m_sDir & "/FPTest.bmp.tmpl"))
    End Sub

    <Fact>
    Sub VerifyMatchesOnlyTheEnrolledPrint()
        MakePrint(m_sDir & "/FPTest.bmp", 80, 100)
        Dim oSeen = Drive(Sub(frm)
                              Click(frm, "btnVerify")
                              Click(frm, "btnWrite")
                              Click(frm, "btnVerify")
                              MakePrint(m_sDir & "/FPTest.bmp", 20, 30)
                              Click(frm, "btnVerify")
                          End Sub)
        Assert.Contains("template file not found", oSeen(0))
        ' Entries 1 and 2 come from the enrolment; the same print matches, and the one centred at
        ' (20, 30) does not.
        Assert.Equal({"Prints Match", "Prints do not Match"}, oSeen.Skip(3))
    End Sub

    <Fact>
    Sub BothMaxTemplateSizesAgreeAndBoundTheTemplate()
        MakePrint(m_sDir & "/FPTest.bmp", 80, 100)
        Dim oSeen = Drive(Sub(frm)
                              Click(frm, "btnWrite")
                              Click(frm, "btnGetMaxSizeWrapper")
                              Click(frm, "btnGetMaxSizeNoWrapper")
                          End Sub)
        ' Entries 0 and 1 are the enrolment, 2 and 3 the wrapper query ending in "iSize = N", and
        ' 4 and 5 the direct query ending in "lSize = N".
        Dim lSize = CLng(oSeen(3).Replace("iSize = ", ""))
        Assert.Equal("lSize = " & lSize, oSeen(5))
        Assert.InRange(New IO.FileInfo(m_sDir & "/FPTest.bmp.tmpl").Length, 1, lSize)
    End Sub

    <Fact>
    Sub DIDShowsThisMachine()
        Dim oSeen = Drive(Sub(frm) Click(frm, "btnDID"))
        Assert.Contains("DeviceName: " & Environment.MachineName, oSeen.Single())
        ' A six-byte physical address prints as 12 upper-case hex digits without separators.
        Assert.Matches("DeviceId: [0-9A-F]{12}", oSeen.Single())
    End Sub

End Class

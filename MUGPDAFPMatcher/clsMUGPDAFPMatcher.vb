''' <summary>
''' Turns fingerprint bitmaps into templates through the FPMatcherDWPFP library and compares them,
''' keeping one reference template in m_yaTemplate. EnrollFingerFromFile or LoadTemplateFromFile
''' sets that template, and one of them must succeed before WriteTemplateToFile or
''' VerifyFingerFromFile can. WriteTemplateToFile saves the template's bytes, and
''' VerifyFingerFromFile builds a second template from a new bitmap and matches it against the
''' first. Enrolling and verifying both go through MakeTemplate, which turns the image grey, sizes a
''' buffer from the library's maximum and trims it to the bytes written. Each public method except
''' LastError returns 0 on success and 1 on failure, with the reason left in m_sLastError.
''' </summary>
Public Class clsMUGPDAFPMatcher

    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' The FPMatcherDWPFP wrapper over the DWPFP SDK
    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Declare Function fnGetMaxTemplateSize Lib "FPMatcherDWPFP.dll" (ByRef iMaxSize As Integer) As Integer
    Private Declare Function fnCreateTemplate Lib "FPMatcherDWPFP.dll" (ByVal yaImage() As Byte, ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal yaTemplate() As Byte, ByRef iSize As Integer) As Integer
    ''' <summary>
    ''' A nonzero return means the library could not compare the two templates; on success, iMatch
    ''' is nonzero for a match.
    ''' </summary>
    Private Declare Function fnMatchTemplates Lib "FPMatcherDWPFP.dll" (ByVal yaTemplate1() As Byte, ByVal iSize1 As Integer, ByVal yaTemplate2() As Byte, ByVal iSize2 As Integer, ByRef iMatch As Integer) As Integer

    ''' <summary>
    ''' Message of the latest failure; a later success leaves it unchanged.
    ''' </summary>
    Private m_sLastError As String = ""
    ' The template enrolled or loaded last; Nothing until then.
    Private m_yaTemplate() As Byte

    Public Function LastError() As String
        Return m_sLastError
    End Function

    Public Function EnrollFingerFromFile(ByVal sBitmapFile As String) As Integer
        ' MakeTemplate writes straight into m_yaTemplate, so a failed enrolment sets it to Nothing
        ' and discards any template held before.
        Return MakeTemplate(sBitmapFile, m_yaTemplate)
    End Function

    Public Function WriteTemplateToFile(ByVal sTemplateFile As String) As Integer
        On Error GoTo PROC_ERR

        If m_yaTemplate Is Nothing Then
            m_sLastError = "clsMUGPDAFPMatcher.WriteTemplateToFile: no template enrolled"
            Return (1)
        End If
        IO.File.WriteAllBytes(sTemplateFile, m_yaTemplate)
        Return (0)

PROC_ERR:
        m_sLastError = "clsMUGPDAFPMatcher.WriteTemplateToFile: " & Err.Number & " - " & Err.Description
        Return (1)

    End Function

    Public Function LoadTemplateFromFile(ByVal sTemplateFile As String) As Integer
        On Error GoTo PROC_ERR

        If Not IO.File.Exists(sTemplateFile) Then
            m_sLastError = "clsMUGPDAFPMatcher.LoadTemplateFromFile: template file not found: " & sTemplateFile
            Return (1)
        End If
        ' The bytes are taken as they are; whether they form a template shows only when
        ' VerifyFingerFromFile matches them.
        m_yaTemplate = IO.File.ReadAllBytes(sTemplateFile)
        Return (0)

PROC_ERR:
        m_sLastError = "clsMUGPDAFPMatcher.LoadTemplateFromFile: " & Err.Number & " - " & Err.Description
        Return (1)

    End Function

    ''' <summary>Compares the print in the bitmap with the template enrolled or loaded.</summary>
    Public Function VerifyFingerFromFile(ByVal sBitmapFile As String, ByRef bMatchFound As Boolean) As Integer
        On Error GoTo PROC_ERR

        Dim yaTemplate() As Byte = Nothing
        Dim iMatch As Integer

        If m_yaTemplate Is Nothing Then
            m_sLastError = "clsMUGPDAFPMatcher.VerifyFingerFromFile: no template enrolled or loaded"
            Return (1)
        End If
        ' MakeTemplate has already set m_sLastError when it fails.
        If MakeTemplate(sBitmapFile, yaTemplate) <> 0 Then
            Return (1)
        End If
        If fnMatchTemplates(m_yaTemplate, m_yaTemplate.Length, yaTemplate, yaTemplate.Length, iMatch) <> 0 Then
            m_sLastError = "clsMUGPDAFPMatcher.VerifyFingerFromFile: the template is not a DWPFP template"
            Return (1)
        End If
        ' bMatchFound is assigned only here, so on any failure the caller's value is left as it
        ' was.
        bMatchFound = (iMatch <> 0)
        Return (0)

PROC_ERR:
        m_sLastError = "clsMUGPDAFPMatcher.VerifyFingerFromFile: " & Err.Number & " - " & Err.Description
        Return (1)

    End Function

    ''' <summary>Reads the bitmap's pixels as grey values and makes a template of them.</summary>
    Private Function MakeTemplate(ByVal sBitmapFile As String, ByRef yaTemplate() As Byte) As Integer
        On Error GoTo PROC_ERR

        Dim oBitmap As Bitmap
        Dim oColor As Color
        Dim yaGrey() As Byte
        Dim iMaxSize, iSize, x, y As Integer

        If Not IO.File.Exists(sBitmapFile) Then
            m_sLastError = "clsMUGPDAFPMatcher: bitmap file not found: " & sBitmapFile
            Return (1)
        End If
        ' Reading the bytes first closes the file at once, so the bitmap does not hold it open; a
        ' file that is no image makes the constructor raise, which lands in PROC_ERR.
        oBitmap = New Bitmap(New IO.MemoryStream(IO.File.ReadAllBytes(sBitmapFile)))
        ' One byte per pixel, row by row: pixel (x, y) goes to y * Width + x, so in a
        ' 160-pixel-wide image (3, 2) is byte 323.
        ReDim yaGrey(oBitmap.Width * oBitmap.Height - 1)
        For y = 0 To oBitmap.Height - 1
            For x = 0 To oBitmap.Width - 1
                oColor = oBitmap.GetPixel(x, y)
                ' Weighted grey in thousandths: white gives 1000 * 255 \ 1000 = 255 and pure red
                ' gives 299 * 255 \ 1000 = 76, so the result always fits a Byte.
                yaGrey(y * oBitmap.Width + x) = (299 * CInt(oColor.R) + 587 * CInt(oColor.G) + 114 * CInt(oColor.B)) \ 1000
            Next
        Next

        fnGetMaxTemplateSize(iMaxSize)
        ' The library fills at most iMaxSize bytes and reports in iSize how many it used.
        ReDim yaTemplate(iMaxSize - 1)
        If fnCreateTemplate(yaGrey, oBitmap.Width, oBitmap.Height, yaTemplate, iSize) <> 0 Then
            ' Clearing the ByRef array keeps callers from using a half-filled buffer; during
            ' enrolment it empties m_yaTemplate.
            yaTemplate = Nothing
            m_sLastError = "clsMUGPDAFPMatcher: no fingerprint found in " & sBitmapFile
            Return (1)
        End If
        ' Trims the buffer to the bytes the library wrote, so a written template file has exactly
        ' that length.
        ReDim Preserve yaTemplate(iSize - 1)
        Return (0)

PROC_ERR:
        yaTemplate = Nothing
        m_sLastError = "clsMUGPDAFPMatcher: cannot read the image " & sBitmapFile & ": " & Err.Description
        Return (1)

    End Function

End Class

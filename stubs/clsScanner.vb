' Stand-in for the fingerprint scanner, a device this machine does not have. "The sensor" is the
' folder named by the FPTEST_SENSOR environment variable (default: "sensor" in the current
' folder): a capture reads <finger code>.bmp there, or finger.bmp when no finger is given. No such
' file means nothing lies on the sensor, and the capture fails.
Public Class clsScanner

    Private m_sLastError As String = ""

    Public Function LastError() As String
        Return m_sLastError
    End Function

    Public Function Capture(ByVal sFinger As String, ByRef yaImage() As Byte) As Integer
        On Error GoTo PROC_ERR

        Dim sFile As String = IO.Path.Combine(If(Environment.GetEnvironmentVariable("FPTEST_SENSOR"), "sensor"), IIf(sFinger = "", "finger", sFinger) & ".bmp")

        If Not IO.File.Exists(sFile) Then
            m_sLastError = "No finger on the sensor (" & sFile & ")"
            Return (1)
        End If
        yaImage = IO.File.ReadAllBytes(sFile)
        Return (0)

PROC_ERR:
        m_sLastError = "clsScanner.Capture: " & Err.Number & " - " & Err.Description
        Return (1)

    End Function

End Class

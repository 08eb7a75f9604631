Public Class clsConfig

    Private m_sLastError As String = ""
    Private m_sFPMatcher As String = ""

    Public ReadOnly Property FPMatcher() As String
        Get
            Return m_sFPMatcher
        End Get
    End Property

    Public Function LastError() As String
        Return m_sLastError
    End Function

    ''' <summary>
    ''' Reads the Key=Value lines of an ini file; section lines and ; comments are skipped.
    ''' Returns 0, or 1 with LastError set when the file or its FPMatcher setting is missing.
    ''' </summary>
    Public Function LoadConfiguration(ByVal sFile As String) As Integer
        On Error GoTo PROC_ERR

        Dim sLine As String
        Dim lPos As Integer

        m_sFPMatcher = ""
        If Not IO.File.Exists(sFile) Then
            m_sLastError = "clsConfig.LoadConfiguration: configuration file not found: " & sFile
            Return (1)
        End If

        For Each sLine In IO.File.ReadAllLines(sFile)
            lPos = sLine.IndexOf("=")
            If lPos > 0 AndAlso Not sLine.StartsWith(";") AndAlso sLine.Substring(0, lPos).Trim().ToUpper() = "FPMATCHER" Then
                m_sFPMatcher = sLine.Substring(lPos + 1).Trim()
            End If
        Next

        If m_sFPMatcher = "" Then
            m_sLastError = "clsConfig.LoadConfiguration: no FPMatcher setting in " & sFile
            Return (1)
        End If

        Return (0)

PROC_ERR:
        m_sLastError = "clsConfig.LoadConfiguration: " & Err.Number & " - " & Err.Description
        Return (1)

    End Function

End Class

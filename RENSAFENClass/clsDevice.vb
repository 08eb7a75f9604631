''' <summary>
''' Reports facts about the machine it runs on: an id from a network adapter's physical address, the
''' machine name, and a short operating system and processor summary. GetDeviceId and GetDeviceName
''' return 0 or 1 with the reason in m_sLastError; GetHardware returns its text directly.
''' </summary>
Public Class clsDevice

    Private m_sLastError As String = ""

    Public Function LastError() As String
        Return m_sLastError
    End Function

    ''' <summary>
    ''' The device id is the physical address of the machine's first network adapter that has one.
    ''' </summary>
    Public Function GetDeviceId(ByRef sDeviceId As String) As Integer
        On Error GoTo PROC_ERR

        Dim oAdapter As Net.NetworkInformation.NetworkInterface

        For Each oAdapter In Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            sDeviceId = oAdapter.GetPhysicalAddress().ToString()
            ' An empty address, or one of only zeros such as 000000000000, trims to an empty
            ' string, and the next adapter is tried.
            If sDeviceId.Trim("0"c) <> "" Then
                Return (0)
            End If
        Next

        sDeviceId = ""
        m_sLastError = "clsDevice.GetDeviceId: no network adapter with a physical address"
        Return (1)

PROC_ERR:
        m_sLastError = "clsDevice.GetDeviceId: " & Err.Number & " - " & Err.Description
        Return (1)

    End Function

    Public Function GetDeviceName(ByRef sDeviceName As String) As Integer
        On Error GoTo PROC_ERR

        sDeviceName = Environment.MachineName
        If sDeviceName = "" Then
            m_sLastError = "clsDevice.GetDeviceName: the machine has no name"
            Return (1)
        End If
        Return (0)

PROC_ERR:
        m_sLastError = "clsDevice.GetDeviceName: " & Err.Number & " - " & Err.Description
        Return (1)

    End Function

    Public Function GetHardware() As String
        ' For example, four cores on a 64-bit system give a text ending in ", 4 processors,
        ' 64-bit".
        Return Environment.OSVersion.ToString() & ", " & Environment.ProcessorCount & " processors, " & IIf(Environment.Is64BitOperatingSystem, "64", "32") & "-bit"
    End Function

End Class

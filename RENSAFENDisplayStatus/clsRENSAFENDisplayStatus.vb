Public Class clsRENSAFENDisplayStatus

    Private m_frmStatus As Form
    Private m_lblStatus As Label

    ''' <summary>
    ''' Shows a small status window on top with the given title and text, or puts the new text
    ''' into the one already shown.
    ''' </summary>
    Public Sub DisplayStatus(ByVal sTitle As String, ByVal sStatus As String)
        If m_frmStatus Is Nothing OrElse m_frmStatus.IsDisposed Then
            m_frmStatus = New Form
            m_frmStatus.FormBorderStyle = FormBorderStyle.FixedToolWindow
            m_frmStatus.StartPosition = FormStartPosition.CenterScreen
            m_frmStatus.TopMost = True
            m_frmStatus.ShowInTaskbar = False
            m_frmStatus.ClientSize = New Size(200, 50)
            m_lblStatus = New Label
            m_lblStatus.Dock = DockStyle.Fill
            m_lblStatus.TextAlign = ContentAlignment.MiddleCenter
            m_frmStatus.Controls.Add(m_lblStatus)
        End If
        m_frmStatus.Text = sTitle
        m_lblStatus.Text = sStatus
        m_frmStatus.Show()
        m_frmStatus.Refresh()
    End Sub

    Public Sub HideStatus()
        If m_frmStatus IsNot Nothing Then
            m_frmStatus.Hide()
        End If
    End Sub

End Class

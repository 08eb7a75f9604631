Public Class clsRENSAFENDisplayForm

    ''' <summary>
    ''' Works out the layout figures from the form's client area: the space above the first
    ''' button (one line of the form's font), the left margin, the working height and the button width.
    ''' The soft input panel covers nothing on this display, so it takes no room.
    ''' </summary>
    Public Sub GetWorkingDimensions(ByVal oForm As Form, ByRef lButtonHeight As Long, ByRef lLeftMargin As Long, ByRef lScreenHeight As Long, ByRef lButtonWidth As Long, ByVal oInputPanel As Object)
        lButtonHeight = oForm.Font.Height
        lLeftMargin = 1
        lScreenHeight = oForm.ClientSize.Height
        lButtonWidth = oForm.ClientSize.Width - 2 * lLeftMargin
    End Sub

End Class

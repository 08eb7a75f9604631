' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the Windows CE soft input panel (on-screen
' keyboard), which a desktop does not have. It only keeps the Enabled flag that FPTest sets.
Public Class InputPanel
    Public Property Enabled As Boolean
End Class

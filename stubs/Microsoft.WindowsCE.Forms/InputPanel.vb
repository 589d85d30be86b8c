' Stand-in for Microsoft.WindowsCE.Forms.InputPanel, the soft keyboard of the Windows CE device.
' The desktop has a real keyboard, so the panel only holds the state the program sets and reads.
Public Class InputPanel
    Public Property Enabled As Boolean
End Class

''' <summary>
''' Bundles a text with the font and the fore and back colors to show it in.
''' </summary>
Public Class MsgBoxControls
    Public Text As String
    Public Font As System.Drawing.Font
    Public ForeColor As System.Drawing.Color
    Public BackColor As System.Drawing.Color
End Class

' Holds one list entry with its colors, font, image index, integer data and tag; ToString shows
' the wrapped Item's text.
Imports System
Imports System.Drawing

Friend Class ItemObject

    Public Item As Object
    Public BackColor As Color
    Public ForeColor As Color
    Public Font As Font
    Public ImageIndex As Integer
    Public ItemData As Integer
    Public Tag As String     ' Enables tagging of objects.

    Public Overrides Function ToString() As String
        Return (Item.ToString)
    End Function
End Class 

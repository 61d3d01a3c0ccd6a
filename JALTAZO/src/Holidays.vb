Imports System
Imports System.ComponentModel

Public Class Holidays

    ' Some classes dealing with Easter, Pentecost and Good Friday.

    ' Required License classname. The class has NO Namespace!
    ' Might be changed in later versions of the control.
    Shared Sub New()
        ' A failure in this license read makes the whole class unusable for the rest of the
        ' process.
        License.ReadLicenseInformation(False)
    End Sub

    Public Shared Function General() As Byte
        Return 0
    End Function

    ' Calculates on which day Easter Sunday is.
    ' NO KEY NEEDED
    <Description("Calculates on which day is Easter Sunday.")> _
    Public Shared Function Easter(ByVal Year As Int32) As DateTime
        ' The Gregorian computus (after Meeus/Jones/Butcher).
        Dim a As Int32 = Year Mod 19
        Dim b As Int32 = Year \ 100
        Dim c As Int32 = Year Mod 100
        Dim d As Int32 = b \ 4
        Dim e As Int32 = b Mod 4
        Dim f As Int32 = (b + 8) \ 25
        Dim g As Int32 = (b - f + 1) \ 3
        Dim h As Int32 = (19 * a + b - d - g + 15) Mod 30
        Dim i As Int32 = c \ 4
        Dim k As Int32 = c Mod 4
        Dim l As Int32 = (32 + 2 * e + 2 * i - h - k) Mod 7
        Dim m As Int32 = (a + 11 * h + 22 * l) \ 451
        Dim Month As Int32 = (h + l - 7 * m + 114) \ 31
        Dim Day As Int32 = ((h + l - 7 * m + 114) Mod 31) + 1
        Return New DateTime(Year, Month, Day)
    End Function

    ' Calculates on which day Good Friday is. This must be before(!) than Easter Sunday.
    ' NO KEY NEEDED
    <Description("Calculates on which day is Good Friday.")> _
    Public Shared Function GoodFriday(ByVal Year As Int32) As DateTime
        Return Easter(Year).AddDays(-2)
    End Function

    ' Calculates on which day Pentecost is. This must be after(!) than Easter Sunday.
    ' NO KEY NEEDED
    <Description("Calculates on which day is Pentecost.")> _
    Public Shared Function Pentecost(ByVal Year As Int32) As DateTime
        Return Easter(Year).AddDays(49)
    End Function
End Class 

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
    End Function

    ' Calculates on which day Good Friday is. This must be before(!) than Easter Sunday.
    ' NO KEY NEEDED
    <Description("Calculates on which day is Good Friday.")> _
    Public Shared Function GoodFriday(ByVal Year As Int32) As DateTime
    End Function

    ' Calculates on which day Pentecost is. This must be after(!) than Easter Sunday.
    ' NO KEY NEEDED
    <Description("Calculates on which day is Pentecost.")> _
    Public Shared Function Pentecost(ByVal Year As Int32) As DateTime
    End Function
End Class 

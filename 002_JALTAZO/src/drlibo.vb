Imports System.ComponentModel

Partial Class DrLiBo

    Private vVB6Look As Boolean
    Private SystemDrive As String
    Private vDrive As String
    ''' <summary>
    ''' Uses the drive type enumeration of HKdrive, so its values follow that type.
    ''' </summary>
    Private vDriveType As HKdrive.DriveTypeConstants

    ''' <summary>
    ''' Declared separately from the inherited SelectedIndexChanged; subscribers to Change receive
    ''' only what this class raises.
    ''' </summary>
    Event Change(ByVal sender As Object)

#Region "Public"

    <Description("Gets or sets the selected drive.")> _
    Public Property Drive() As String
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    Public Property DriveType() As HKdrive.DriveTypeConstants
        Get
            Return Nothing
        End Get
        Set(ByVal Value As HKdrive.DriveTypeConstants)
        End Set
    End Property

    <Description("Gets or sets if the DriveListBox looks like a VB6 control.")> _
    Public Property VB6Look() As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    <Description("Adds all available drives to the DriveListBox.")> _
    Public Sub GetDrives()
    End Sub

 
    Private Function GetDriveFromString(ByVal Drive As String) As String
        Return ""
    End Function

    <Description("Selects the specified drive in the DriveListBox.")> _
    Private Sub SelectDriveInCombo(ByVal ThisDrive As String)
    End Sub

#End Region

#Region "Private"

    ''' <summary>
    ''' This sub has no Handles clause, so it runs only if it is attached with AddHandler.
    ''' </summary>
    Private Sub DrLiBo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

#End Region
End Class

' Fills a drive list with the drives IO.DriveInfo reports and keeps the chosen one in vDrive, in
' the form of DriveInfo.Name, such as "C:\" or "/". Entries may carry a volume label in the VB6
' look, so GetDriveFromString maps both list text and any path back to a drive name. Choosing an
' entry updates vDrive and vDriveType and raises Change; setting Drive selects the matching entry.
Imports System.ComponentModel

Partial Class DrLiBo

    Private vVB6Look As Boolean
    Private SystemDrive As String
    Private vDrive As String
    Private vDriveType As HKdrive.DriveTypeConstants

    Event Change(ByVal sender As Object)

#Region "Public"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Unix has no system directory: the empty string gives the root.
        SystemDrive = GetDriveFromString(Environment.SystemDirectory)
        GetDrives()
    End Sub

    <Description("Gets or sets the selected drive.")> _
    Public Property Drive() As String
        Get
            Return vDrive
        End Get
        Set(ByVal Value As String)
            ' A value on no known drive gives "" and is ignored, so the previous drive stays.
            Value = GetDriveFromString(Value)
            If Value = "" Then Exit Property
            vDrive = Value
            SelectDriveInCombo(vDrive)
        End Set
    End Property

    Public Property DriveType() As HKdrive.DriveTypeConstants
        Get
            Return vDriveType
        End Get
        Set(ByVal Value As HKdrive.DriveTypeConstants)
            ' Only stored; the selection does not change.
            vDriveType = Value
        End Set
    End Property

    <Description("Gets or sets if the DriveListBox looks like a VB6 control.")> _
    Public Property VB6Look() As Boolean
        Get
            Return vVB6Look
        End Get
        Set(ByVal Value As Boolean)
            vVB6Look = Value
            ' The entry texts depend on the look, so the list is built again.
            GetDrives()
        End Set
    End Property

    <Description("Adds all available drives to the DriveListBox.")> _
    Public Sub GetDrives()
        Dim ThisText As String

        Clear()
        For Each ThisDrive As IO.DriveInfo In IO.DriveInfo.GetDrives()
            ThisText = ThisDrive.Name
            If vVB6Look Then
                ' The VB6 look: "c: [Label]"
                If Len(ThisText) > 1 Then ThisText = ThisText.TrimEnd(IO.Path.DirectorySeparatorChar)
                ' VolumeLabel is read only on a ready drive, as DriveInfo throws for one that is
                ' not; "C:\" with label "Data" shows as "C: [Data]", while "/" keeps its separator
                ' through the length check.
                If ThisDrive.IsReady AndAlso ThisDrive.VolumeLabel <> "" Then ThisText &= " [" & ThisDrive.VolumeLabel & "]"
            End If
            ' The Win32 drive type values are those of IO.DriveType.
            AddItem(ThisText, ThisDrive.DriveType)
        Next
        ' Before any drive is chosen, the system drive is selected.
        If vDrive = "" Then vDrive = SystemDrive
        SelectDriveInCombo(vDrive)
    End Sub

    ''' <summary>
    ''' Gives the drive (as DriveInfo names it) that holds a path or an entry of the list, or "".
    ''' </summary>
    Private Function GetDriveFromString(ByVal Drive As String) As String
        Dim Position As Integer = InStr(Drive, " [")
        Dim ThisName As String

        ' A label is cut off first: "C: [Data]" becomes "C:".
        If Position > 0 Then Drive = Strings.Left(Drive, Position - 1)
        ' The separator is added so that "C:" and "C:\" both match "C:\".
        If Strings.Right(Drive, 1) <> IO.Path.DirectorySeparatorChar Then Drive &= IO.Path.DirectorySeparatorChar
        GetDriveFromString = ""
        ' The longest drive name that the path starts with.
        For Each ThisDrive As IO.DriveInfo In IO.DriveInfo.GetDrives()
            ThisName = ThisDrive.Name
            If Strings.Right(ThisName, 1) <> IO.Path.DirectorySeparatorChar Then ThisName &= IO.Path.DirectorySeparatorChar
            ' "/mnt/data/x" gives "/mnt/data/" rather than "/". The name is returned as DriveInfo
            ' gives it, without the added separator.
            If Drive.StartsWith(ThisName, StringComparison.OrdinalIgnoreCase) AndAlso Len(ThisDrive.Name) > Len(GetDriveFromString) Then
                GetDriveFromString = ThisDrive.Name
            End If
        Next
    End Function

    <Description("Selects the specified drive in the DriveListBox.")> _
    Private Sub SelectDriveInCombo(ByVal ThisDrive As String)
        ' Entries are matched by the drive they name, not by their text, so labels make no
        ' difference.
        For i As Integer = 0 To ListCount - 1
            If GetDriveFromString(List(i)) = ThisDrive Then
                ListIndex = i
                Exit For
            End If
        Next
    End Sub

#End Region

#Region "Private"

    Private Sub DrLiBo_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.SelectedIndexChanged
        ' No entry is selected, for example while the list is cleared.
        If ListIndex < 0 Then Exit Sub
        vDrive = GetDriveFromString(List(ListIndex))
        ' The drive type is read back from the ItemData of the entry.
        vDriveType = CType(ItemData(ListIndex), HKdrive.DriveTypeConstants)
        RaiseEvent Change(Me)
    End Sub

#End Region
End Class

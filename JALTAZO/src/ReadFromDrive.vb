Public Class ReadFromDrive

#Region "Declarations"
#End Region

#Region "Variables"
#End Region

#Region "Properties"

    Private Shared vArchive As ThreeStateConstants
    Private Shared vHidden As ThreeStateConstants
    Private Shared vNormal As Boolean
    Private Shared vReadOnly As ThreeStateConstants
    Private Shared vSystem As ThreeStateConstants
#End Region

#Region "Events"
#End Region

#Region "Constructors"

    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

#End Region

#Region "Public Methods"

    Private Shared Sub AddFoundFile(ByVal FileName As String, ByVal TheseFileAttributes As System.IO.FileAttributes, ByVal VB6Mode As Boolean, ByRef ThisColl As Microsoft.VisualBasic.Collection, ByVal AddDirectories As Boolean)
        ' A file that matches two patterns is added once only; names that differ by case are different files.
        If AddFoundFile(FileName, TheseFileAttributes, VB6Mode, AddDirectories) AndAlso Not ThisColl.Cast(Of String)().Contains(FileName) Then
            ThisColl.Add(FileName)
        End If
    End Sub

    Public Shared Function AddFoundFile(ByVal FileName As String, ByVal TheseFileAttributes As System.IO.FileAttributes, ByVal VB6Mode As Boolean, ByVal AddDirectories As Boolean) As Boolean
        Dim IsDirectory As Boolean = (TheseFileAttributes And IO.FileAttributes.Directory) = IO.FileAttributes.Directory
        If IsDirectory <> AddDirectories Then Return False
        ' The attributes count in VB6 mode only.
        If Not VB6Mode Then Return True
        Return CompareAttributes(vArchive, (TheseFileAttributes And IO.FileAttributes.Archive) <> 0) _
            AndAlso CompareAttributes(vHidden, (TheseFileAttributes And IO.FileAttributes.Hidden) <> 0) _
            AndAlso CompareAttributes(If(vNormal, ThreeStateConstants.True, ThreeStateConstants.False), (TheseFileAttributes And IO.FileAttributes.Normal) <> 0) _
            AndAlso CompareAttributes(vReadOnly, (TheseFileAttributes And IO.FileAttributes.ReadOnly) <> 0) _
            AndAlso CompareAttributes(vSystem, (TheseFileAttributes And IO.FileAttributes.System) <> 0)
    End Function


    ''' <summary>
    ''' Checks if a File Attribute equals an attribute constant like in vb(6).
    ''' </summary>
    ''' <param name="ThreeStateAttr">The attribute value for the attribute constant.</param>
    ''' <param name="FileAttr">The attirbute of the file as stored in the windows file api. You can use the FileInfo.Attributes Property for that.</param>
    ''' <returns>Boolean. True = The FileAttribute equals the constant given.</returns>
    ''' <remarks>Use the function for Files and Folder.</remarks>
    Public Shared Function CompareAttributes(ByVal ThreeStateAttr As ThreeStateConstants, ByVal FileAttr As Boolean) As Boolean
        Select Case ThreeStateAttr
            Case ThreeStateConstants.True
                Return FileAttr
            Case ThreeStateConstants.False
                Return Not FileAttr
            Case Else
                Return True
        End Select
    End Function

    ''' <summary>
    ''' Reads File and/or Folder names from a path.
    ''' </summary>
    ''' <param name="Path">The path as string of the folder that need to be read.</param>
    ''' <param name="Pattern">The kind of files and folders to be returned. You can pass multiple patterns with a comma (',') in between the patterns. Example: "*.png,*.jpg,*.bmp"</param>
    ''' <param name="VB6Mode">Whether to interpret Pattern as a Win32 function pattern (False), or a VB6 pattern (True).</param>
    ''' <param name="GetDirectories">Indicates whether directories are to be searched (when VB6Mode is set to False, it overrides the criteria specified in Pattern.</param>
    ''' <param name="GetFiles">Indicates whether files are to be searched (when VB6Mode is set to False, it overrides the criteria specified in Pattern.</param>
    ''' <param name="ArchiveAttr">Ignored when VB6Mode is set to False, in which case Pattern is used instead. If VB6Mode is True, it indicates whether files with the archive bit set are to be included in the results. The archive bit is set when the file is first created or when it is changed. If set to True, include files only if the archive bit is set. If set to False, includes files only if the bit is not set.</param>
    ''' <param name="HiddenAttr">Ignored when VB6Mode is set to False, in which case Pattern is used instead. If VB6Mode is True, it indicates whether files with the hidden bit set are to be included in the results. The hidden bit is set for hidden files. If set to True, include files only if the hidden bit is set. If set to False, includes files only if the bit is not set.</param>
    ''' <param name="NormalAttr">Ignored when VB6Mode is set to False, in which case Pattern is used instead. If VB6Mode is True, it indicates whether files with the normal bit set are to be included in the results. The normal bit is set for files that have no attributes. If set to True, include files only if the normal bit is set. If set to False, includes files only if the bit is not set.</param>
    ''' <param name="ReadOnlyAttr">Ignored when VB6Mode is set to False, in which case Pattern is used instead. If VB6Mode is True, it indicates whether files with the read only bit set are to be included in the results. The read only bit is set for files that are read-only. If set to True, include files only if the read only bit is set. If set to False, includes files only if the bit is not set.</param>
    ''' <param name="SystemAttr">Ignored when VB6Mode is set to False, in which case Pattern is used instead. If VB6Mode is True, it indicates whether files with the system bit set are to be included in the results. The system bit is set for system files. If set to True, include files only if the system bit is set. If set to False, includes files only if the bit is not set.</param>
    ''' <returns>An JALTAZO-Collection, that contains the Filenames that could be found. It can also be empty. Please check before using the function.</returns>
    ''' <remarks>This function can only read file and folder levels and cannot read subdirectories.</remarks>
    Public Shared Function ReadFiles(ByVal Path As String, ByVal Pattern As String, ByVal VB6Mode As Boolean, ByVal GetDirectories As Boolean, ByVal GetFiles As Boolean, ByVal ArchiveAttr As Boolean, ByVal HiddenAttr As Boolean, ByVal NormalAttr As Boolean, ByVal ReadOnlyAttr As Boolean, ByVal SystemAttr As Boolean) As Microsoft.VisualBasic.Collection
        Dim Found As New Microsoft.VisualBasic.Collection
        vArchive = If(ArchiveAttr, ThreeStateConstants.True, ThreeStateConstants.False)
        vHidden = If(HiddenAttr, ThreeStateConstants.True, ThreeStateConstants.False)
        vNormal = NormalAttr
        vReadOnly = If(ReadOnlyAttr, ThreeStateConstants.True, ThreeStateConstants.False)
        vSystem = If(SystemAttr, ThreeStateConstants.True, ThreeStateConstants.False)
        If Not IO.Directory.Exists(Path) Then Return Found

        Dim Folder As New IO.DirectoryInfo(Path)
        Try
            For Each ThisPattern As String In GetExtensions(Pattern)
                If VB6Mode Then
                    ' VB6 patterns are those of the Like operator; file names compare without case.
                    For Each ThisEntry As IO.FileSystemInfo In Folder.GetFileSystemInfos()
                        If LCase(ThisEntry.Name) Like LCase(ThisPattern) Then
                            If GetDirectories Then AddFoundFile(ThisEntry.Name, ThisEntry.Attributes, True, Found, True)
                            If GetFiles Then AddFoundFile(ThisEntry.Name, ThisEntry.Attributes, True, Found, False)
                        End If
                    Next
                Else
                    If GetDirectories Then
                        For Each ThisEntry As IO.DirectoryInfo In Folder.GetDirectories(ThisPattern)
                            AddFoundFile(ThisEntry.Name, ThisEntry.Attributes, False, Found, True)
                        Next
                    End If
                    If GetFiles Then
                        For Each ThisEntry As IO.FileInfo In Folder.GetFiles(ThisPattern)
                            AddFoundFile(ThisEntry.Name, ThisEntry.Attributes, False, Found, False)
                        Next
                    End If
                End If
            Next
        Catch ex As UnauthorizedAccessException
            ' A folder that may not be read gives what was found so far.
        End Try
        Return Found
    End Function
#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Splits the comma-separated patterns into a collection; an empty string gives "*".
    ''' </summary>
    Private Shared Function GetExtensions(ByVal Patterns As String) As Microsoft.VisualBasic.Collection
        Dim Extensions As New Microsoft.VisualBasic.Collection
        Dim Position As Integer
        Dim ThisPattern As String
        Patterns = Trim(Patterns)
        If Patterns = "" Then Patterns = "*"
        Do
            Position = GetPosition(Patterns)
            If Position = 0 Then
                ThisPattern = Trim(Patterns)
            Else
                ThisPattern = Trim(Left(Patterns, Position - 1))
                Patterns = Mid(Patterns, Position + 1)
            End If
            If ThisPattern <> "" Then Extensions.Add(ThisPattern)
        Loop Until Position = 0
        Return Extensions
    End Function

    ''' <summary>
    ''' Returns the position of the first comma in Pattern, or 0.
    ''' </summary>
    Private Shared Function GetPosition(ByVal Pattern As String) As Integer
        Return GetPosition(Pattern, ",", 1)
    End Function

    ''' <summary>
    ''' Returns the position of SearchPattern in Pattern from Position on, or 0.
    ''' </summary>
    Private Shared Function GetPosition(ByVal Pattern As String, ByVal SearchPattern As String, ByVal Position As Integer) As Integer
        Return InStr(Position, Pattern, SearchPattern)
    End Function

#End Region

End Class

Imports System.IO
Imports System.ComponentModel

Partial Class DiLiBo

    Private vPattern As String = "*"
    Private vPath As String
    Private vPathUpper As String
    Private vRootDir As String
    Private vAutoExpand As Boolean
    Private vVB6Look As Boolean
    ''' <summary>
    ''' The attribute filters are three-state, but Normal is a plain Boolean because "no other bits
    ''' set" has no meaningful third state.
    ''' </summary>
    Private vArchive As ThreeStateConstants = ThreeStateConstants.Ignore
    Private vHidden As ThreeStateConstants = ThreeStateConstants.Ignore
    Private vNormal As Boolean = True
    Private vReadOnly As ThreeStateConstants = ThreeStateConstants.Ignore
    Private vSystem As ThreeStateConstants = ThreeStateConstants.Ignore
    Private vVB6AttributeMode As Boolean
    Private frm As frmImgLists

#Region "Public - Properties, Methods"


    '''''''''''''''''''''''''''''''''''''''
    ''''''' Constructors
    '''''''''''''''''''''''''''''''''''''''
    Sub New()
       ' InitLook runs before Refresh so the look is set before the tree is filled. Refresh is
       ' overridable, so a subclass override runs here before that subclass's constructor body.
       InitLook()
        Refresh()
    End Sub
    ''' <summary>
    ''' Parent is untyped and passed ByRef, so any object can be supplied.
    ''' </summary>
    Sub New(ByRef Parent)
        InitLook()
        Refresh()
    End Sub

#Region "Directory properties"

    ''' <summary>
    ''' Read-only here. SetAttributes takes the same five attribute values together.
    ''' </summary>
    <Description("Gets if directories with Archive bit set should be displayed.")> _
    <Category("Behavior")> _
    Public ReadOnly Property Archive() As ThreeStateConstants
        Get
            Return vArchive
        End Get
    End Property

    <Category("Behavior")> _
    <Description("Gets or sets if a directory should be selected automatically.")> _
    Public Property AutoExpand() As Boolean
        Get
            Return vAutoExpand
        End Get
        Set(ByVal Value As Boolean)
            vAutoExpand = Value
        End Set
    End Property

    <Category("Behavior")> _
    <Description("Gets if directories with Hidden bit set should be displayed.")> _
    Public ReadOnly Property Hidden() As ThreeStateConstants
        Get
            Return vHidden
        End Get
    End Property

    <Browsable(False)> _
    <Description("Gets the string value of the specified item.")> _
    Default Public ReadOnly Property List(ByVal Index As Integer) As String
        Get
            ' As in VB6: 0 and up are the sub directories of Path, -1 is Path, -2 its parent and so on.
            Dim ThisNode As TreeNode = Nodes(0)
            ThisNode = FindNode(ThisNode, vPath)
            If Index >= 0 Then Return CStr(ThisNode.Nodes(Index).Tag)
            For i As Integer = Index To -2
                ThisNode = ThisNode.Parent
            Next
            Return CStr(ThisNode.Tag)
        End Get
    End Property

    <Browsable(False)> _
    <Description("Gets the number of items in the collection.")> _
    Public ReadOnly Property ListCount() As Integer
        Get
            Dim ThisNode As TreeNode = Nodes(0)
            Return FindNode(ThisNode, vPath).Nodes.Count
        End Get
    End Property

    <Description("Gets or sets the index specifying the selected item")> _
    <Browsable(False)> _
    Public ReadOnly Property ListIndex() As Integer
        Get
            Dim ThisNode As TreeNode = Nodes(0)
            ThisNode = FindNode(ThisNode, vPath)
            If SelectedNode IsNot Nothing AndAlso SelectedNode.Parent Is ThisNode Then Return SelectedNode.Index
            Return -1
        End Get
    End Property

    <Description("Gets if directories without any other bits set should be displayed.")> _
    <Category("Behavior")> _
    Public ReadOnly Property Normal() As ThreeStateConstants
        Get
            Return If(vNormal, ThreeStateConstants.True, ThreeStateConstants.False)
        End Get
    End Property

    <Category("Behavior")> _
    <Description("Gets or sets the selected path.")> _
    Public Property Path() As String
        Get
            Return vPath
        End Get
        Set(ByVal Value As String)
            Dim OldPath As String = vPathUpper
            Value = GetProperDir(Value)
            If Not CheckDirChange(Value) Then Exit Property
            vPath = Value
            ReadDirectories()
            ' A path that is not there ends at the last folder of it that is.
            If vPathUpper <> OldPath Then RaiseEvent Change(Me)
        End Set
    End Property

    <Description("Gets or sets the file pattern which is used to display files or directories.")> _
    <Category("Behavior")> _
    Public Property Pattern() As String
        Get
            Return vPattern
        End Get
        Set(ByVal Value As String)
            If Not CheckPatternChange(Value) Then Exit Property
            vPattern = Value
            RaiseEvent PatternChange(Me)
            Refresh()
        End Set
    End Property

    <Description("Gets if directories with ReadOnly bit set should be displayed.")> _
    <Category("Behavior")> _
    Public ReadOnly Property [ReadOnly]() As ThreeStateConstants
        Get
            Return vReadOnly
        End Get
    End Property

    <Description("Gets if directories with System bit set should be displayed.")> _
    <Category("Behavior")> _
    Public ReadOnly Property System() As ThreeStateConstants
        Get
            Return vSystem
        End Get
    End Property

        Private Sub InitLook()
            frm = New frmImgLists
            ImageList = frm.imglFolders
            Sorted = True
            ChangeLook(vVB6Look)
        End Sub

#End Region

#End Region

    '''''''''''''''''''''''''''''''''''''''''
    ''''''' Change and other events
    '''''''''''''''''''''''''''''''''''''''''
    Event Change(ByVal sender As Object)
    Event PatternChange(ByVal sender As Object)

    ''' <summary>
    ''' These declarations shadow the inherited Control events of the same name. Code that
    ''' subscribes through a DiLiBo reference gets these events, which fire only when this class
    ''' raises them. The handlers below attach to the base events through MyBase.
    ''' </summary>
    Event KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
    Event KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
    Event KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)


    '''''''''''''''''''''''''''''
    ''''' Repeat events from the other controls
    '''''''''''''''''''''''''''''

#Region "Properties and methods"
    'Enables the user to set the file/dir attributes in two different ways:
    'Either VB6-like, so file/dirs with attributes other than the specified
    'file/dir attribute - e.g. ReadOnly - being read-only also are all archives,
    'or the new VB9 way, so only files/dirs with ONLY the ReadOnly status set
    'properties access the file/dir attributes only when set, not when read

    <Category("Behavior")> _
    <Description("Gets or sets how the file attributes should be handled.")> _
    Public Property VB6AttributeMode() As Boolean
        Get
            Return vVB6AttributeMode
        End Get
        Set(ByVal Value As Boolean)
            vVB6AttributeMode = Value
            Refresh()
        End Set
    End Property

    <Description("Gets or sets if the DirListBox should look like a VB6 control")> _
    <Category("Appearance")> _
    Property VB6Look() As Boolean
        Get
            Return vVB6Look
        End Get
        Set(ByVal Value As Boolean)
            vVB6Look = Value
            ChangeLook(Value)
        End Set
    End Property

    ''' <summary>
    ''' AfterExpand and AfterSelect are the TreeView base events, because DiLiBo inherits from
    ''' TreeView.
    ''' </summary>
    Private Sub DiLiBo_AfterExpand(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles MyBase.AfterExpand
        ' Sub directories not read yet are read now, so that they show whether they can be opened.
        For Each ThisNode As TreeNode In e.Node.Nodes
            If ThisNode.Nodes.Count = 0 Then ReadDirectories(ThisNode, False)
        Next
    End Sub

    Private Sub DiLiBo_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles MyBase.AfterSelect
        If CheckChange() Then ChangeToDirectory(vAutoExpand)
    End Sub

    Private Sub DiLiBo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        RaiseEvent KeyDown(sender, e)
    End Sub

    Private Sub DiLiBo_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyBase.KeyPress
        RaiseEvent KeyPress(sender, e)
    End Sub

    Private Sub DiLiBo_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyUp
        RaiseEvent KeyUp(sender, e)
    End Sub

   
    ''' <summary>
    ''' The VB6 look is a plain list of folders, without lines and plus/minus signs.
    ''' </summary>
    Private Sub ChangeLook(ByVal IsVB6Look As Boolean)
        ShowLines = Not IsVB6Look
        ShowPlusMinus = Not IsVB6Look
        ShowRootLines = Not IsVB6Look
    End Sub

    Public Sub SetAttributes(ByVal ArchiveBit As ThreeStateConstants, ByVal HiddenBit As ThreeStateConstants, _
    ByVal NormalBit As Boolean, ByVal ReadOnlyBit As ThreeStateConstants, ByVal SystemBit As ThreeStateConstants)
        vArchive = CheckAttribute(ArchiveBit)
        vHidden = CheckAttribute(HiddenBit)
        vNormal = NormalBit
        vReadOnly = CheckAttribute(ReadOnlyBit)
        vSystem = CheckAttribute(SystemBit)
        Refresh()
    End Sub


    ''' <summary>
    ''' Gives the setting as it is, or True for a value beyond the constants (a Boolean True
    ''' passed without Option Strict arrives as 255).
    ''' </summary>
    Private Function CheckAttribute(ByVal ThisAttribute As ThreeStateConstants) As ThreeStateConstants
        If ThisAttribute > ThreeStateConstants.Ignore Then Return ThreeStateConstants.True
        Return ThisAttribute
    End Function

    <Description("Reads in the directories")> _
    Public Sub ReadDirectories()
        Dim DriveOrShare As String = ""
        Dim RestPath As String
        Dim ThisNode As TreeNode
        Dim NextNode As TreeNode
        Dim NextPath As String

        If vPath = "" Then vPath = GetProperDir(vPath)
        RestPath = vPath
        GetDriveOrShare(DriveOrShare, RestPath)
        vRootDir = DriveOrShare
        BeginUpdate()
        Nodes.Clear()
        ThisNode = Nodes.Add(vRootDir, vRootDir, "Drive", "Drive")
        ThisNode.Tag = vRootDir
        ReadDirectories(ThisNode, True)
        ' Opens the folders down to Path, as far as they exist.
        Do While RestPath <> ""
            NextPath = IO.Path.Combine(CStr(ThisNode.Tag), GetDir(RestPath))
            NextNode = FindNode(ThisNode, NextPath)
            ' The folders down to Path are shown whatever the attribute settings and Pattern.
            If NextNode Is Nothing AndAlso Directory.Exists(NextPath) Then
                NextNode = ThisNode.Nodes.Add(NextPath, IO.Path.GetFileName(NextPath), "Folder", "OpenFolder")
                NextNode.Tag = NextPath
            End If
            If NextNode Is Nothing Then Exit Do
            ThisNode.Expand()
            ThisNode = NextNode
            ReadDirectories(ThisNode, True)
        Loop
        ThisNode.Expand()
        vPath = CStr(ThisNode.Tag)
        vPathUpper = UCase(vPath)
        SelectedNode = ThisNode
        EndUpdate()
    End Sub

  
    ''' <summary>
    ''' Takes a tree node instead of the current path. AlsoReadSubDirs decides whether reading goes
    ''' one level below that node.
    ''' </summary>
    Public Sub ReadDirectories(ByRef ThisNode As TreeNode, ByVal AlsoReadSubDirs As Boolean)
        ReadSubDirectory(ThisNode)
        If Not AlsoReadSubDirs Then Exit Sub
        For Each SubNode As TreeNode In ThisNode.Nodes
            ReadSubDirectory(SubNode)
        Next
    End Sub

    ''' <summary>
    ''' Both constructors call this override, so it also runs during construction.
    ''' </summary>
    Public Overrides Sub Refresh()
        ReadDirectories()
        MyBase.Refresh()
    End Sub

    ''' <summary>
    ''' Tells whether a directory passes the attribute settings. A directory with no bit but the
    ''' directory bit is a normal one. In VB6 attribute mode only the bits set to True count, and
    ''' other bits may be set too; otherwise every setting must match.
    ''' </summary>
    Private Function AddDirectory(ByVal DirInfo As DirectoryInfo) As Boolean
        Dim Attr As FileAttributes = DirInfo.Attributes
        Dim Settings() As ThreeStateConstants = {vArchive, vHidden, vReadOnly, vSystem}
        Dim Bits() As FileAttributes = {FileAttributes.Archive, FileAttributes.Hidden, FileAttributes.ReadOnly, FileAttributes.System}
        Dim ThisSetting As ThreeStateConstants

        If (Attr And Not FileAttributes.Directory) = 0 Then Return vNormal
        For i As Integer = 0 To Bits.Length - 1
            ThisSetting = Settings(i)
            If vVB6AttributeMode AndAlso ThisSetting = ThreeStateConstants.False Then ThisSetting = ThreeStateConstants.Ignore
            If Not CheckValue((Attr And Bits(i)) <> 0, ThisSetting) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Combines one attribute bit of a directory with the matching three-state filter setting.
    ''' </summary>
    Private Function CheckValue(ByVal ThisFileAttribute As Boolean, ByVal ThisThreeState As ThreeStateConstants) As Boolean
        Return ReadFromDrive.CompareAttributes(ThisThreeState, ThisFileAttribute)
    End Function

 
    Private Sub ReadSubDirectory(ByRef ThisNode As TreeNode)
        Dim ThisPath As String = CStr(ThisNode.Tag)
        Dim DirInfo As DirectoryInfo

        ThisNode.Nodes.Clear()
        For Each ThisDir As String In ReadFromDrive.ReadFiles(ThisPath, vPattern, False, True, False, False, False, False, False, False)
            DirInfo = New DirectoryInfo(IO.Path.Combine(ThisPath, ThisDir))
            If AddDirectory(DirInfo) Then
                ThisNode.Nodes.Add(DirInfo.FullName, ThisDir, "Folder", "OpenFolder").Tag = DirInfo.FullName
            End If
        Next
    End Sub

    Private Sub ChangeToDirectory(Optional ByVal ForceOpen As Boolean = False)
        vPath = CStr(SelectedNode.Tag)
        vPathUpper = UCase(vPath)
        If ForceOpen Then SelectedNode.Expand()
        RaiseEvent Change(Me)
    End Sub

    ''' <summary>
    ''' Finds the node of FullPath among StartNode and the nodes below it, or gives Nothing.
    ''' </summary>
    Private Function FindNode(ByRef StartNode As TreeNode, ByVal FullPath As String) As TreeNode
        If UCase(CStr(StartNode.Tag)) = UCase(FullPath) Then Return StartNode
        For Each ThisNode As TreeNode In StartNode.Nodes
            FindNode = FindNode(ThisNode, FullPath)
            If FindNode IsNot Nothing Then Exit Function
        Next
        Return Nothing
    End Function

 
    ''' <summary>
    ''' Both arguments are ByRef, so the caller's variables may be replaced by the split result.
    ''' </summary>
    Private Sub GetDriveOrShare(ByRef DriveOrShare As String, ByRef Path As String)
        ' "C:\", "\\Server\Share" or "/"
        DriveOrShare = IO.Path.GetPathRoot(Path)
        Path = Mid(Path, Len(DriveOrShare) + 1)
    End Sub

    ''' <summary>
    ''' Gives the first directory name of Path and removes it from Path.
    ''' </summary>
    Private Function GetDir(ByRef Path As String) As String
        Dim Separators() As Char = {IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar}
        Dim Position As Integer

        Path = Path.TrimStart(Separators)
        Position = Path.IndexOfAny(Separators)
        If Position < 0 Then
            GetDir = Path
            Path = ""
        Else
            GetDir = Strings.Left(Path, Position)
            Path = Mid(Path, Position + 2)
        End If
    End Function


    ''' <summary>
    ''' Tells whether the selected node is another directory than Path.
    ''' </summary>
    Private Function CheckChange() As Boolean
        Return SelectedNode IsNot Nothing AndAlso CheckDirChange(CStr(SelectedNode.Tag))
    End Function

    Private Function CheckDirChange(ByVal ThisPath As String) As Boolean
        Return UCase(ThisPath) <> vPathUpper
    End Function

    Private Function CheckPatternChange(ByVal ThisPattern As String) As Boolean
        Return ThisPattern <> vPattern
    End Function

    ''' <summary>
    ''' Gives the full path of a directory without a closing separator, but for a root. An empty
    ''' string gives the current directory.
    ''' </summary>
    Private Function GetProperDir(ByVal ThisDir As String) As String
        If ThisDir = "" Then ThisDir = CurDir()
        ThisDir = IO.Path.GetFullPath(ThisDir)
        If ThisDir <> IO.Path.GetPathRoot(ThisDir) Then
            ThisDir = ThisDir.TrimEnd(IO.Path.DirectorySeparatorChar, IO.Path.AltDirectorySeparatorChar)
        End If
        Return ThisDir
    End Function


#End Region

End Class

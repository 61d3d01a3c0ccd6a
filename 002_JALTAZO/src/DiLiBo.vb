Imports System.IO
Imports System.ComponentModel

Partial Class DiLiBo

    Private vPattern As String
    Private vPath As String
    Private vPathUpper As String
    Private vRootDir As String
    Private vAutoExpand As Boolean
    Private vVB6Look As Boolean
    ''' <summary>
    ''' The attribute filters are three-state, but Normal is a plain Boolean because "no other bits
    ''' set" has no meaningful third state.
    ''' </summary>
    Private vArchive As ThreeStateConstants
    Private vHidden As ThreeStateConstants
    Private vNormal As Boolean
    Private vReadOnly As ThreeStateConstants
    Private vSystem As ThreeStateConstants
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
            Return Nothing
        End Get
    End Property

    <Category("Behavior")> _
    <Description("Gets or sets if a directory should be selected automatically.")> _
    Public Property AutoExpand() As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    <Category("Behavior")> _
    <Description("Gets if directories with Hidden bit set should be displayed.")> _
    Public ReadOnly Property Hidden() As ThreeStateConstants
        Get
            Return Nothing
        End Get
    End Property

    <Browsable(False)> _
    <Description("Gets the string value of the specified item.")> _
    Default Public ReadOnly Property List(ByVal Index As Integer) As String
        Get
            Return ""
        End Get
    End Property

    <Browsable(False)> _
    <Description("Gets the number of items in the collection.")> _
    Public ReadOnly Property ListCount() As Integer
        Get
            Return 0
        End Get
    End Property

    <Description("Gets or sets the index specifying the selected item")> _
    <Browsable(False)> _
    Public ReadOnly Property ListIndex() As Integer
        Get
            Return 0
        End Get
    End Property

    <Description("Gets if directories without any other bits set should be displayed.")> _
    <Category("Behavior")> _
    Public ReadOnly Property Normal() As ThreeStateConstants
        Get
            Return Nothing
        End Get
    End Property

    <Category("Behavior")> _
    <Description("Gets or sets the selected path.")> _
    Public Property Path() As String
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    <Description("Gets or sets the file pattern which is used to display files or directories.")> _
    <Category("Behavior")> _
    Public Property Pattern() As String
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    <Description("Gets if directories with ReadOnly bit set should be displayed.")> _
    <Category("Behavior")> _
    Public ReadOnly Property [ReadOnly]() As ThreeStateConstants
        Get
            Return Nothing
        End Get
    End Property

    <Description("Gets if directories with System bit set should be displayed.")> _
    <Category("Behavior")> _
    Public ReadOnly Property System() As ThreeStateConstants
        Get
            Return Nothing
        End Get
    End Property

        Private Sub InitLook()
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
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    <Description("Gets or sets if the DirListBox should look like a VB6 control")> _
    <Category("Appearance")> _
    Property VB6Look() As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
            
        End Set
    End Property

    ''' <summary>
    ''' AfterExpand and AfterSelect are the TreeView base events, because DiLiBo inherits from
    ''' TreeView.
    ''' </summary>
    Private Sub DiLiBo_AfterExpand(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles MyBase.AfterExpand
              
    End Sub

    Private Sub DiLiBo_AfterSelect(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles MyBase.AfterSelect
           
    End Sub

    Private Sub DiLiBo_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
    End Sub

    Private Sub DiLiBo_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles MyBase.KeyPress
    End Sub

    Private Sub DiLiBo_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyUp
    End Sub

   
    Private Sub ChangeLook(ByVal IsVB6Look As Boolean)
       
    End Sub

    Public Sub SetAttributes(ByVal ArchiveBit As ThreeStateConstants, ByVal HiddenBit As ThreeStateConstants, _
    ByVal NormalBit As Boolean, ByVal ReadOnlyBit As ThreeStateConstants, ByVal SystemBit As ThreeStateConstants)

      
    End Sub


    Private Function CheckAttribute(ByVal ThisAttribute As ThreeStateConstants) As ThreeStateConstants
        Return 0
    End Function

    <Description("Reads in the directories")> _
    Public Sub ReadDirectories()
    End Sub

  
    ''' <summary>
    ''' Takes a tree node instead of the current path. AlsoReadSubDirs decides whether reading goes
    ''' one level below that node.
    ''' </summary>
    Public Sub ReadDirectories(ByRef ThisNode As TreeNode, ByVal AlsoReadSubDirs As Boolean)
        
    End Sub

    ''' <summary>
    ''' Both constructors call this override, so it also runs during construction.
    ''' </summary>
    Public Overrides Sub Refresh()
        
    End Sub

    Private Function AddDirectory(ByVal DirInfo As DirectoryInfo) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Combines one attribute bit of a directory with the matching three-state filter setting.
    ''' </summary>
    Private Function CheckValue(ByVal ThisFileAttribute As Boolean, ByVal ThisThreeState As ThreeStateConstants) As Boolean

        Return True
    End Function

 
    Private Sub ReadSubDirectory(ByRef ThisNode As TreeNode)
        
    End Sub

    Private Sub ChangeToDirectory(Optional ByVal ForceOpen As Boolean = False)
          
    End Sub

    Private Function FindNode(ByRef StartNode As TreeNode, ByVal FullPath As String) As TreeNode
        Return Nothing

    End Function

 
    ''' <summary>
    ''' Both arguments are ByRef, so the caller's variables may be replaced by the split result.
    ''' </summary>
    Private Sub GetDriveOrShare(ByRef DriveOrShare As String, ByRef Path As String)

    End Sub

    Private Function GetDir(ByRef Path As String) As String
        Return ""

    End Function


    Private Function CheckChange() As Boolean

        Return True
    End Function

    Private Function CheckDirChange(ByVal ThisPath As String) As Boolean
        Return True
    End Function

    Private Function CheckPatternChange(ByVal ThisPattern As String) As Boolean
        Return True
    End Function

    Private Function GetProperDir(ByVal ThisDir As String) As String
        Return ""
    End Function


#End Region

End Class

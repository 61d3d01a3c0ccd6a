' Wraps an inner DirListBox1 control, created by InitializeComponent, and presents it as one
' control. Its properties forward to the inner control, most of them in both directions, while the
' attribute filters can only be read here and are changed together through SetAttributes. Mouse,
' key, click and change events of the inner control are raised again as the wrapper's own events,
' and BackColor, Font and ForeColor changes on the wrapper are pushed down to the inner control.
' InitializeComponent must run in the constructor before any member is used, because every member
' reaches DirListBox1.
Imports System.ComponentModel

Public Class HKDirListBox

  Public Sub New()
    MyBase.New()

    ' Dieser Aufruf ist für den Designer erforderlich.
    InitializeComponent()

  End Sub

#Region "          Properties          "
  ''' <summary>
  ''' The five attribute properties are read-only here. They are all set at once through
  ''' SetAttributes.
  ''' </summary>
  <Category("Behavior"), _
  Description("Gets if files/directories with Archive bit set should be displayed.")> _
  Public ReadOnly Property Archive() As ThreeStateConstants
    Get
      Archive = DirListBox1.Archive
    End Get
  End Property

  <Category("Behavior"), _
    Description("Gets or sets if directories should be expanded automatically.")> _
    Public Property AutoExpand() As Boolean
    Get
      AutoExpand = DirListBox1.AutoExpand
    End Get
    Set(ByVal Value As Boolean)
      DirListBox1.AutoExpand = Value
    End Set
  End Property

  <Category("Appearance"), _
  Description("Gets or sets the cursor for the DirListBox.")> _
  Public Shadows Property Cursor() As Cursor
    Get
      Cursor = DirListBox1.Cursor
    End Get
    Set(ByVal Value As Cursor)
      DirListBox1.Cursor = Value
    End Set
  End Property

  ''' <summary>
  ''' Returns the inner control's window handle instead of the wrapper's, so messages or API calls
  ''' made with it reach the inner list.
  ''' </summary>
  Public Shadows ReadOnly Property Handle() As IntPtr
    Get
      Handle = DirListBox1.Handle
    End Get
  End Property

  <Category("Behavior"), _
  Description("Gets if files/directories with Hidden bit set should be displayed.")> _
  Public ReadOnly Property Hidden() As ThreeStateConstants
    Get
      Hidden = DirListBox1.Hidden
    End Get
  End Property

  ''' <summary>
  ''' Default property, so dirListBox(i) gives the text of entry i of the inner list.
  ''' </summary>
  <Browsable(False), _
   Description("Gets the string value of the specified item.")> _
  Default Public ReadOnly Property List(ByVal Index As Integer) As String
    Get
      List = DirListBox1.List(Index)
    End Get
  End Property

  <Browsable(False), _
   Description("Gets the number of items in the collection.")> _
  Public ReadOnly Property ListCount() As Integer
    Get
      ListCount = DirListBox1.ListCount
    End Get
  End Property

  ''' <summary>
  ''' Read-only here, so the selection can change only through the inner control or the user.
  ''' </summary>
  <Browsable(False), _
   Description("Gets or sets the index specifying the selected item")> _
  Public ReadOnly Property ListIndex() As Integer
    Get
      ListIndex = DirListBox1.ListIndex
    End Get
  End Property

  <Category("Behavior"), _
  Description("Gets if files/directories without any other bits set should be displayed.")> _
  Public ReadOnly Property Normal() As ThreeStateConstants
    Get
      Normal = DirListBox1.Normal
    End Get
  End Property

  <Category("Behavior"), _
   Browsable(False), _
   Description("Gets or sets the selected path.")> _
      Public Property Path() As String
    Get
      Path = DirListBox1.Path
    End Get
    Set(ByVal Value As String)
      DirListBox1.Path = Value
    End Set
  End Property

  <Category("Behavior"), _
  Description("Gets or sets the file pattern which is used to display files or directories.")> _
  Public Property Pattern() As String
    Get
      Pattern = DirListBox1.Pattern
    End Get
    Set(ByVal Value As String)
      DirListBox1.Pattern = Value
    End Set
  End Property

  <Category("Behavior"), _
  Description("Gets if files/directories with ReadOnly bit set should be displayed.")> _
  Public ReadOnly Property [ReadOnly]() As ThreeStateConstants
    Get
      [ReadOnly] = DirListBox1.ReadOnly
    End Get
  End Property

  <Category("Behavior"), _
  Description("Gets if files/directories with System bit set should be displayed.")> _
  Public ReadOnly Property System() As ThreeStateConstants
    Get
      System = DirListBox1.System
    End Get
  End Property


  <Category("Behavior"), _
  Description("Gets or sets how the file attributes should be handled.")> _
    Public Property VB6AttributeMode() As Boolean
    Get
      VB6AttributeMode = DirListBox1.VB6AttributeMode
    End Get
    Set(ByVal Value As Boolean)
      DirListBox1.VB6AttributeMode = Value
    End Set
  End Property

  <Category("Appearance"), _
  Description("Gets or sets if the DirListBox should look like a VB6 control")> _
    Public Property VB6Look() As Boolean
    Get
      VB6Look = DirListBox1.VB6Look
    End Get
    Set(ByVal Value As Boolean)
      DirListBox1.VB6Look = Value
    End Set
  End Property

#End Region

#Region " Eigene Eventfunktionen   "
  ' Events ------------------------------------------------------------------------

  Public Event Change()
  ''' <summary>
  ''' These events shadow the base ones. The handlers below raise them with the inner control as
  ''' sender, so subscribers see DirListBox1 rather than the wrapper.
  ''' </summary>
  Public Shadows Event Click(ByVal sender As Object, ByVal e As EventArgs)
  Public Shadows Event KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
  Public Shadows Event KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
  Public Shadows Event KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
  Public Shadows Event MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
  Public Shadows Event MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
  Public Shadows Event MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
  Public Event PatternChange()


  ''' <summary>
  ''' Appearance changes made on the wrapper are copied to the inner control. Without these
  ''' handlers, the inner control would keep its own colors and font.
  ''' </summary>
  Private Sub DirListBox_BackColorChanged(ByVal sender As Object, _
    ByVal e As EventArgs) Handles MyBase.BackColorChanged
    DirListBox1.BackColor = Me.BackColor
  End Sub

  Private Sub DirListBox_FontChanged(ByVal sender As Object, _
    ByVal e As EventArgs) Handles MyBase.FontChanged
    DirListBox1.Font = Me.Font
  End Sub

  Private Sub DirListBox_ForeColorChanged(ByVal sender As Object, _
    ByVal e As EventArgs) Handles MyBase.ForeColorChanged
    DirListBox1.ForeColor = Me.ForeColor
  End Sub

  Private Sub DirListBox1_Change() Handles DirListBox1.Change
    RaiseEvent Change()
  End Sub

  Private Sub DirListBox1_Click(ByVal sender As Object, _
    ByVal e As EventArgs) Handles DirListBox1.Click
    RaiseEvent Click(sender, e)
  End Sub
 
  Private Sub DirListBox1_GotFocus(ByVal sender As Object, _
    ByVal e As EventArgs) Handles DirListBox1.GotFocus
    ' Focus on the inner control raises the wrapper's own GotFocus event through OnGotFocus, as if
    ' the wrapper itself had received focus.
    MyBase.OnGotFocus(e)
  End Sub


  Private Sub DirListBox1_KeyDown(ByVal sender As Object, _
    ByVal e As KeyEventArgs) Handles DirListBox1.KeyDown
    RaiseEvent KeyDown(sender, e)
  End Sub

  Private Sub DirListBox1_KeyPress(ByVal sender As Object, _
    ByVal e As KeyPressEventArgs) Handles DirListBox1.KeyPress
    RaiseEvent KeyPress(sender, e)
  End Sub

  Private Sub DirListBox1_KeyUp(ByVal sender As Object, _
    ByVal e As KeyEventArgs) Handles DirListBox1.KeyUp
    RaiseEvent KeyUp(sender, e)
  End Sub

  Private Sub DirListBox1_MouseDown(ByVal sender As Object, _
    ByVal e As MouseEventArgs) Handles DirListBox1.MouseDown
    RaiseEvent MouseDown(sender, e)
  End Sub

  Private Sub DirListBox1_MouseMove(ByVal sender As Object, _
    ByVal e As MouseEventArgs) Handles DirListBox1.MouseMove
    RaiseEvent MouseMove(sender, e)
  End Sub

  Private Sub DirListBox1_MouseUp(ByVal sender As Object, _
    ByVal e As MouseEventArgs) Handles DirListBox1.MouseUp
    RaiseEvent MouseUp(sender, e)
  End Sub

  Private Sub DirListBox1_PatternChange() Handles DirListBox1.PatternChange
    RaiseEvent PatternChange()
  End Sub

  Private Sub DirListBox_Resize(ByVal sender As Object, _
    ByVal e As EventArgs) Handles MyBase.Resize
    ' Each size change of the wrapper calls the inner control's Refresh.
    DirListBox1.Refresh()
  End Sub

#End Region

#Region " Eigene Methoden "

  ''' <summary>
  ''' Normal is passed as a Boolean, although the Normal property reports a ThreeStateConstants
  ''' value.
  ''' </summary>
  <Description("Sets the Attributes the DirListBox should consider when reading in the directories.")> _
  Public Sub SetAttributes( _
      ByVal ArchiveBit As ThreeStateConstants, _
      ByVal HiddenBit As ThreeStateConstants, _
      ByVal NormalBit As Boolean, ByVal ReadOnlyBit As ThreeStateConstants, _
      ByVal SystemBit As ThreeStateConstants)
    DirListBox1.SetAttributes( _
        ArchiveBit, HiddenBit, NormalBit, ReadOnlyBit, SystemBit)
  End Sub

  <Description("Reads in the directory structure again and redraws the control.")> _
  Public Overrides Sub Refresh()
    ' Only the inner control is refreshed. MyBase.Refresh is not called, so the wrapper's own
    ' surface is not invalidated here.
    DirListBox1.Refresh()
  End Sub

#End Region


End Class

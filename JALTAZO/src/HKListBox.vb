' An owner-drawn list box whose items each carry a back colour, fore colour, font, check state,
' image index, Long ItemData and String tag. The nested ObjectCollection keeps these attributes in
' seven parallel lists. The item objects themselves live only in the base ListBox.Items, which the
' collection reaches by raising Friend events that the outer class handles. Index i of every list
' must match base item i, so item changes have to go through the shadowed Items or the wrapper
' methods. Measuring and painting are handed to DrawSupp, appearance setters reset it, and clicks
' in the check column cycle three states.
#Region "Namespaces"

Imports System.ComponentModel
Imports System.Windows.Forms.ItemCheckEventArgs
Imports System.Runtime.InteropServices.Marshal

#End Region

''' <summary>
''' Shadows BackColor, ForeColor, Items and DrawMode. Shadows is resolved by the declared type, so
''' code holding this control as a plain ListBox reaches the base members instead, and for Items it
''' changes the base list without touching the per-item lists.
''' </summary>
Public Class HKListBox
    Inherits ListBox

#Region "Variables"

    Private imgs As ImageList
    Private vImageAlign As HKVerticalAlignment
    Private vTextAlign As HKVerticalAlignment
    ''' <summary>
    ''' Mirrors MyBase.DrawMode; the DrawMode setter writes both.
    ''' </summary>
    Private vDrawMode As DrawMode
    Private vStyle As ListBoxStyleConstants
    ''' <summary>
    ''' Only the Click handler consults it in this class; with False a click in the check column
    ''' does nothing here.
    ''' </summary>
    Private vThreeState As Boolean
    ''' <summary>
    ''' WithEvents binds the vItems_* handlers below, which are the collection's only route to
    ''' MyBase.Items; assigning a new collection here rebinds them to it.
    ''' </summary>
    Private WithEvents vItems As ObjectCollection
    Private iPreviousSelectedIndex As Integer
    ''' <summary>
    ''' Built with Me as its control; every appearance setter calls Reset on it.
    ''' </summary>
    Private DrawSupp As DrawingSupport
#End Region

#Region "Initialization Methods"

    ''' <summary>
    ''' Creates the item collection and the drawing support; the list is owner-drawn, so item
    ''' colours, fonts, images and check boxes show.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ' BackColor, ForeColor and Items all go through vItems, so it is created first.
        vItems = New ObjectCollection(Me)
        DrawSupp = New DrawingSupport(DrawingSupport.ControlTypeConstants.ListBox, Me)
        ' Goes through the shadowing DrawMode property, so vDrawMode and MyBase.DrawMode both
        ' become OwnerDrawVariable, which makes the base raise MeasureItem for each item.
        Me.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
    End Sub

    ''' <summary>
    ''' Cycles the check state of the item under the mouse, but only when ThreeState is on and the
    ''' click falls inside the check column, whose width DrawSupp supplies.
    ''' </summary>
    Private Sub HKListBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Click
        If vThreeState = True Then
            ' MousePosition is in screen coordinates, so it is turned into client coordinates
            ' before hit-testing.
            Dim aCoordinates As Point = PointToClient(MousePosition)
            Dim iCheckWidth As Integer
            ' The Graphics is needed only for the width measurement, and Using disposes it at
            ' once.
            Using g As Graphics = CreateGraphics()
                iCheckWidth = DrawSupp.CheckWidth(g)
            End Using

            ' Both bounds are strict. With a check width of 13, X from 1 to 12 counts, while X = 0
            ' or X = 13 does not.
            If aCoordinates.X > 0 AndAlso aCoordinates.X < iCheckWidth Then
                ' When no item is under the point, IndexFromPoint gives ListBox.NoMatches (-1);
                ' GetItemCheckState then yields Unchecked and SetItemCheckState ignores the index,
                ' so nothing changes. Example: clicking a Checked item makes it Indeterminate.
                SetItemCheckState(IndexFromPoint(aCoordinates.X, aCoordinates.Y), NextState(GetItemCheckState(IndexFromPoint(aCoordinates.X, aCoordinates.Y))))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The check state that follows State when a three-state box is clicked.
    ''' </summary>
    Private Shared Function NextState(ByVal State As CheckState) As CheckState
        ' Indeterminate, or any other value, falls through to Unchecked, which closes the cycle
        ' Unchecked, Checked, Indeterminate.
        Select Case State
            Case CheckState.Unchecked : Return CheckState.Checked
            Case CheckState.Checked : Return CheckState.Indeterminate
        End Select
        Return CheckState.Unchecked
    End Function

    ''' <summary>
    ''' Handled as an event of the control itself rather than as an override; the whole measurement
    ''' is DrawSupp's.
    ''' </summary>
    Private Sub HKListBox_MeasureItem(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles Me.MeasureItem
        DrawSupp.MeasureItem(e)
    End Sub

    ''' <summary>
    ''' DrawSupp paints first and is given SelectedIndex. MyBase.OnDrawItem then raises DrawItem, so
    ''' outside handlers draw over the finished row.
    ''' </summary>
    Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)
        DrawSupp.OnDrawItem(e, SelectedIndex)
        MyBase.OnDrawItem(e)
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' HKListBox.Items is shadowed to return vItems, so this is how ObjectCollection reaches the
    ''' base list, here to read its Count after a range add.
    ''' </summary>
    Friend Function GetMyBaseItems() As ListBox.ObjectCollection
        Return MyBase.Items
    End Function

    ''' <summary>
    ''' Every AddItem overload forwards to vItems.Add and returns the index the base gave the new
    ''' item. The Boolean overloads map Checked to Checked or Unchecked, so only the CheckState
    ''' overloads can add Indeterminate items; Integer ItemData widens to Long.
    ''' </summary>
    <Description("Adds a new item to the listbox.")> _
    Public Function AddItem(ByVal Item As Object, ByVal BackColor As Color, ByVal ForeColor As Color, ByVal Font As Font, Optional ByVal CheckState As CheckState = CheckState.Unchecked, Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
        Return vItems.Add(Item, BackColor, ForeColor, Font, CheckState, ItemData, ImageIndex, Tag)
    End Function

    <Description("Adds a new item to the listbox.")> _
    Public Function AddItem(ByVal Item As Object, ByVal BackColor As Color, ByVal Font As Font, Optional ByVal CheckState As CheckState = CheckState.Unchecked, Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
        Return vItems.Add(Item, BackColor, Font, CheckState, ItemData, ImageIndex, Tag)
    End Function

    <Description("Adds a new item to the listbox.")> _
    Public Function AddItem(ByVal Item As Object, ByVal Font As Font, Optional ByVal CheckState As CheckState = CheckState.Unchecked, Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
        Return vItems.Add(Item, Font, CheckState, ItemData, ImageIndex, Tag)
    End Function

    <Description("Adds a new item to the listbox.")> _
    Public Function AddItem(ByVal Item As Object, Optional ByVal CheckState As CheckState = CheckState.Unchecked, Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
        Return vItems.Add(Item, CheckState, ItemData, ImageIndex, Tag)
    End Function

    <Description("Adds a new item to the listbox.")> _
    Public Function AddItem(ByVal Item As Object, ByVal BackColor As Color, ByVal ForeColor As Color, ByVal Font As Font, ByVal Checked As Boolean, Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
        Return vItems.Add(Item, BackColor, ForeColor, Font, Checked, ItemData, ImageIndex, Tag)
    End Function

    <Description("Adds a new item to the listbox.")> _
    Public Function AddItem(ByVal Item As Object, ByVal BackColor As Color, ByVal Font As Font, ByVal Checked As Boolean, Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
        Return vItems.Add(Item, BackColor, Font, Checked, ItemData, ImageIndex, Tag)
    End Function

    <Description("Adds a new item to the listbox.")> _
    Public Function AddItem(ByVal Item As Object, ByVal Font As Font, ByVal Checked As Boolean, Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
        Return vItems.Add(Item, Font, Checked, ItemData, ImageIndex, Tag)
    End Function

    <Description("Adds a new item to the listbox.")> _
    Public Function AddItem(ByVal Item As Object, ByVal Checked As Boolean, Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
        Return vItems.Add(Item, Checked, ItemData, ImageIndex, Tag)
    End Function

    ''' <summary>
    ''' Returns 1 whether or not an equal item was found.
    ''' </summary>
    <Description("Removes the first item, which matches the specified item from the listbox.")> _
    Public Function RemoveItem(ByVal Item As Object) As Integer
        vItems.Remove(Item)
        Return 1
    End Function

    ''' <summary>
    ''' Returns 1. An Index outside the list makes vItems.RemoveAt throw before any list changes.
    ''' </summary>
    <Description("Removes the item at the specified location from the listbox.")> _
    Public Function RemoveItem(ByVal Index As Integer) As Integer
        vItems.RemoveAt(Index)
        Return 1
    End Function

    ''' <summary>
    ''' Removes every entry whose ItemData is Value, through vItems so the per-item lists follow.
    ''' </summary>
    Public Sub RemoveItemsByItemData(ByVal Value As Long)
        ' Runs from the end so that a removal only shifts entries already visited. Example:
        ' ItemData 5, 7, 5 with Value 5 removes index 2, then index 0, leaving the 7.
        For i As Integer = vItems.Count - 1 To 0 Step -1
            If vItems.ItemData(i) = Value Then vItems.RemoveAt(i)
        Next
    End Sub

    ''' <summary>
    ''' Removes every entry equal to Value.
    ''' </summary>
    Public Sub RemoveItemsByValue(ByVal Value As Object)
        ' Runs backwards for the same reason. Object.Equals treats two Nothing values as equal, so
        ' Value Nothing removes the Nothing entries.
        For i As Integer = vItems.Count - 1 To 0 Step -1
            If Object.Equals(vItems.Item(i), Value) Then vItems.RemoveAt(i)
        Next
    End Sub

    ''' <summary>
    ''' The search belongs to FindItemInList. The ByRef outputs are passed straight on, so whatever
    ''' it writes to them reaches the caller; the three methods below work the same way.
    ''' </summary>
    <Description("Finds the first string that matches the search string.")> _
    Public Overridable Function Find(ByVal SearchString As String, Optional ByRef Index As Integer = -1, Optional ByRef FoundText As String = "", Optional ByRef ItemData As Long = 0, Optional ByVal SelectEntry As Boolean = False, Optional ByVal Upper As Boolean = True, Optional ByVal [Partial] As PartialFindMethodConstants = PartialFindMethodConstants.None) As Boolean
        Return FindItemInList.Find(Me, SearchString, Index, FoundText, ItemData, SelectEntry, Upper, [Partial])
    End Function

    <Description("Finds any entry that matches the search string.")> _
    Public Overridable Function FindAny(ByVal SearchText As String, ByRef FoundIndices As Collection, Optional ByRef FoundTexts As Collection = Nothing, Optional ByRef FoundItemdata As Collection = Nothing, Optional ByVal SelectEntry As Boolean = False, Optional ByVal Upper As Boolean = True, Optional ByVal [Partial] As PartialFindMethodConstants = PartialFindMethodConstants.None) As Boolean
        Return FindItemInList.FindAny(Me, SearchText, FoundIndices, FoundTexts, FoundItemdata, SelectEntry, Upper, [Partial])
    End Function

    <Description("Finds the first entry that matches the specified item data.")> _
    Public Overridable Function FindItemdata(ByVal SearchItemData As Long, Optional ByRef Index As Integer = 0, Optional ByRef FoundText As String = "", Optional ByVal SelectEntry As Boolean = False) As Boolean
        Return FindItemInList.FindItemData(Me, SearchItemData, Index, FoundText, SelectEntry)
    End Function

    <Description("Finds the any entry that matches the specified item data.")> _
    Public Overridable Function FindAnyItemdata(ByVal SearchItemData As Long, ByRef FoundIndices As Collection, Optional ByRef FoundTexts As Collection = Nothing, Optional ByVal SelectEntry As Boolean = False) As Boolean
        Return FindItemInList.FindAnyItemData(Me, SearchItemData, FoundIndices, FoundTexts, SelectEntry)
    End Function

    ''' <summary>
    ''' Clears the base items and all seven per-item lists together through vItems.
    ''' </summary>
    Public Sub Clear()
        vItems.Clear()
    End Sub

    ''' <summary>
    ''' An index outside the list is ignored without an error.
    ''' </summary>
    Public Sub SetItemCheckState(ByVal Index As Integer, ByVal Value As CheckState)
        vItems.SetItemCheckState(Index, Value)
    End Sub

#Region "Items Collection Events"

    ''' <summary>
    ''' Index is ByRef. The base's Add result, which is the sorted position when Sorted is on, is
    ''' what internalAdd uses to place the attributes.
    ''' </summary>
    Private Sub vItems_iAdd(ByVal Item As Object, ByRef Index As Integer) Handles vItems.iAdd
        Index = MyBase.Items.Add(Item)
    End Sub

    ''' <summary>
    ''' The range handlers only fill the base; ObjectCollection then pads its own lists with
    ''' PrepareCollections.
    ''' </summary>
    Private Sub vItems_iAddRange(ByVal Value() As Object) Handles vItems.iAddRange
        MyBase.Items.AddRange(Value)
    End Sub

    Private Sub vItems_iAddRangeCollection(ByVal Value As System.Windows.Forms.ListBox.ObjectCollection) Handles vItems.iAddRangeCollection
        MyBase.Items.AddRange(Value)

    End Sub

    Private Sub vItems_iClear() Handles vItems.iClear
        MyBase.Items.Clear()
    End Sub

    ''' <summary>
    ''' ObjectCollection.Item reads through here, because the collection keeps no copy of the items.
    ''' </summary>
    Private Sub vItems_iGetItem(ByVal Index As Integer, ByRef Value As Object) Handles vItems.iGetItem
        Value = MyBase.Items(Index)
    End Sub

    ''' <summary>
    ''' IndexOf gives -1 when no item is equal, and Remove then does nothing.
    ''' </summary>
    Private Sub vItems_iIndexOf(ByVal Item As Object, ByRef Index As Integer) Handles vItems.iIndexOf
        Index = MyBase.Items.IndexOf(Item)
    End Sub

    Private Sub vItems_iInsert(ByVal Index As Integer, ByVal Value As Object) Handles vItems.iInsert
        MyBase.Items.Insert(Index, Value)
    End Sub

    Private Sub vItems_iRemove(ByVal Item As Object) Handles vItems.iRemove
        MyBase.Items.Remove(Item)
    End Sub

    Private Sub vItems_iRemoveAt(ByVal Index As Integer) Handles vItems.iRemoveAt
        MyBase.Items.RemoveAt(Index)
    End Sub

    ''' <summary>
    ''' Replaces only the item object; its colours, font and other attributes stay at that index.
    ''' </summary>
    Private Sub vItems_iSetItem(ByVal Index As Integer, ByVal Value As Object) Handles vItems.iSetItem
        MyBase.Items(Index) = Value
    End Sub

#End Region

#End Region

#Region "Properties"

    ''' <summary>
    ''' Index -1 makes vItems fall back to the base ListBox colour, so this reads and writes the
    ''' control's own colour. Items added later without a colour take the value at the time of the
    ''' add, while items already added keep their stored colour.
    ''' </summary>
    Public Shadows Property BackColor() As Color
        Get
            Return vItems.BackColor(-1)
        End Get
        Set(ByVal value As Color)
            vItems.BackColor(-1) = value
            DrawSupp.Reset()
        End Set
    End Property

    ''' <summary>
    ''' Works like BackColor, but for the text colour.
    ''' </summary>
    Public Shadows Property ForeColor() As Color
        Get
            Return vItems.ForeColor(-1)
        End Get
        Set(ByVal value As Color)
            vItems.ForeColor(-1) = value
            DrawSupp.Reset()
        End Set
    End Property

    ''' <summary>
    ''' Setting this property, like ImageList, ImageAlign and TextAlign below, resets DrawSupp
    ''' before Invalidate repaints every row.
    ''' </summary>
    <Description("Gets or sets the style used with the CheckedListBox.")> _
    Public Property Style() As ListBoxStyleConstants
        Get
            Return vStyle
        End Get
        Set(ByVal value As ListBoxStyleConstants)
            vStyle = value
            DrawSupp.Reset()
            Invalidate()
        End Set
    End Property

    <Description("The image list to get the image to display in the face of the control."), Category("Appearance")> _
    Public Property ImageList() As ImageList
        Get
            Return imgs
        End Get
        Set(ByVal value As ImageList)
            imgs = value
            DrawSupp.Reset()
            Invalidate()
        End Set
    End Property

    <Description("Aligns the images in the combobox.")> _
    Public Property ImageAlign() As HKVerticalAlignment
        Get
            Return vImageAlign
        End Get
        Set(ByVal value As HKVerticalAlignment)
            vImageAlign = value
            DrawSupp.Reset()
            Invalidate()
        End Set
    End Property

    <Description("Aligns the text in the combobox.")> _
    Public Property TextAlign() As HKVerticalAlignment
        Get
            Return vTextAlign
        End Get
        Set(ByVal value As HKVerticalAlignment)
            vTextAlign = value
            DrawSupp.Reset()
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Setting it neither resets DrawSupp nor repaints.
    ''' </summary>
    <Description("Gets or sets a value indicating whether the checkboxes will allow three check states rather than two.")> _
    Public Property ThreeState() As Boolean
        Get
            Return vThreeState
        End Get
        Set(ByVal value As Boolean)
            vThreeState = value
        End Set
    End Property

    <Description("Gets the item at the specified index.")> _
    Private Function GetItem(ByVal Index As Integer) As Object
        Return vItems.Item(Index)
    End Function

    ''' <summary>
    ''' Default property, so box(2) on the owner gives item 2's back colour, while an index outside
    ''' the items reaches the control's own colour through vItems.
    ''' </summary>
    <Description("Gets or sets the backcolor for the item at the specified index.")> _
    Default Public Property ItemBackColor(ByVal index As Integer) As Color
        Get
            Return vItems.BackColor(index)
        End Get
        Set(ByVal value As Color)
            vItems.BackColor(index) = value
        End Set
    End Property

    ''' <summary>
    ''' ItemData, ItemImageIndex and ItemTag use a plain list lookup in vItems, so an index out of
    ''' range throws. The colour and font properties instead fall back to the control's values.
    ''' </summary>
    Public Property ItemData(ByVal index As Integer) As Long
        Get
            Return vItems.ItemData(index)
        End Get
        Set(ByVal Value As Long)
            vItems.ItemData(index) = Value
        End Set
    End Property

    Public Property ItemFont(ByVal index As Integer) As Font
        Get
            Return vItems.Font(index)
        End Get
        Set(ByVal Value As Font)
            vItems.Font(index) = Value
        End Set
    End Property

    Public Property ItemForeColor(ByVal index As Integer) As Color
        Get
            Return vItems.ForeColor(index)
        End Get
        Set(ByVal Value As Color)
            vItems.ForeColor(index) = Value
        End Set
    End Property

    Public Property ItemImageIndex(ByVal index As Integer) As Long
        Get
            Return vItems.ImageIndex(index)
        End Get
        Set(ByVal Value As Long)
            vItems.ImageIndex(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Shadows the base Items so callers get the attribute-keeping collection. The base list stays
    ''' reachable only through GetMyBaseItems or a ListBox-typed reference.
    ''' </summary>
    Public Shadows ReadOnly Property Items() As ObjectCollection
        Get
            Return vItems
        End Get
    End Property

    Public Property ItemTag(ByVal index As Integer) As String
        Get
            Return vItems.Tag(index)
        End Get
        Set(ByVal Value As String)
            vItems.Tag(index) = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns a snapshot array of the base items; later changes to the list do not show in it.
    ''' </summary>
    <Browsable(False), Description("Gets or sets the string value of the specified item.")> _
    Public ReadOnly Property List() As Object()
        Get
            Return GetMyBaseItems.Cast(Of Object)().ToArray()
        End Get
    End Property

    ''' <summary>
    ''' The getter converts the stored object with CStr. The setter replaces the object at Index
    ''' through iSetItem and leaves its attributes in place.
    ''' </summary>
    Public Property List(ByVal Index As Integer) As String
        Get
            Return CStr(vItems.Item(Index))
        End Get
        Set(ByVal Value As String)
            vItems.Item(Index) = Value
        End Set
    End Property

    <Description("Gets the number of items in the collection."), Browsable(False)> _
    Public ReadOnly Property ListCount() As Integer
        Get
            Return vItems.Count
        End Get
    End Property

    ''' <summary>
    ''' Values below -1, or at or past the count, are ignored. Example: with 3 items, setting 3
    ''' leaves the selection as it is, while -1 clears it.
    ''' </summary>
    <Browsable(False), Description("Gets or sets the index specifying the selected item")> _
    Public Property ListIndex() As Integer
        Get
            Return SelectedIndex
        End Get
        Set(ByVal value As Integer)
            If value >= -1 AndAlso value < vItems.Count Then SelectedIndex = value
        End Set
    End Property

    ''' <summary>
    ''' True only for Checked; Indeterminate reads as False.
    ''' </summary>
    Public ReadOnly Property Checked(ByVal Index As Integer) As Boolean
        Get
            Return vItems.GetItemCheck(Index)
        End Get
    End Property

    Public ReadOnly Property GetItemCheckState(ByVal Index As Integer) As CheckState
        Get
            Return vItems.GetItemCheckState(Index)
        End Get
    End Property

    ''' <summary>
    ''' Returns the collection's own list, not a copy, so writing to it changes check states without
    ''' a repaint.
    ''' </summary>
    <Browsable(False), Description("Returns the CheckStates for the list items.")> _
    Public ReadOnly Property GetItemCheckStates() As List(Of CheckState)
        Get
            Return vItems.CheckStates
        End Get
    End Property

    ''' <summary>
    ''' Each call builds a new list by scanning every check state. The item-returning properties
    ''' below also fetch each object back from the base.
    ''' </summary>
    <Browsable(False), Description("Returns indices of checked items.")> _
    Public ReadOnly Property CheckedIndices() As List(Of Integer)
        Get
            Return vItems.CheckedIndices
        End Get
    End Property

    <Description("Returns indices of indeterminate items."), Browsable(False)> _
    Public ReadOnly Property IndeterminateIndices() As List(Of Integer)
        Get
            Return vItems.IndeterminateIndices
        End Get
    End Property

    <Description("Returns indices of unchecked items."), Browsable(False)> _
    Public ReadOnly Property UncheckedIndices() As List(Of Integer)
        Get
            Return vItems.UncheckedIndices
        End Get
    End Property

    <Description("Returns checked items."), Browsable(False)> _
    Public ReadOnly Property CheckedItems() As List(Of Object)
        Get
            Return vItems.CheckedItems
        End Get
    End Property

    <Browsable(False), Description("Returns checked items.")> _
    Public ReadOnly Property IndeterminateItems() As List(Of Object)
        Get
            Return vItems.IndeterminateItems
        End Get
    End Property

    <Browsable(False), Description("Returns unchecked items.")> _
    Public ReadOnly Property UncheckedItems() As List(Of Object)
        Get
            Return vItems.UncheckedItems
        End Get
    End Property

    ''' <summary>
    ''' Keeps vDrawMode and the base in step. The constructor sets OwnerDrawVariable through here,
    ''' and a write through a ListBox-typed reference would change only the base.
    ''' </summary>
    Public Shadows Property DrawMode() As DrawMode
        Get
            Return vDrawMode
        End Get
        Set(ByVal value As DrawMode)
            vDrawMode = value
            MyBase.DrawMode = value
        End Set
    End Property

#End Region

#Region "Item Collection"

    ''' <summary>
    ''' Stores per-item attributes at the same indices as the base items. It holds no item objects
    ''' itself and reaches them only through the events below, which the owner's vItems_* handlers
    ''' answer.
    ''' </summary>
    Public Class ObjectCollection

        Friend BackColorList As List(Of Color)
        Friend CheckStateList As List(Of CheckState)
        Friend ForeColorList As List(Of Color)
        Friend FontList As List(Of Font)
        Friend ImageIndexList As List(Of Integer)
        Friend ItemDataList As List(Of Long)
        Friend TagList As List(Of String)
        ''' <summary>
        ''' The list box whose base list these lists mirror; it also supplies the default colours
        ''' and font.
        ''' </summary>
        Private vOwner As HKListBox

        ''' <summary>
        ''' These Friend events act as calls into the owner, and their ByRef parameters carry
        ''' results back to the raiser.
        ''' </summary>
        Friend Event iAdd(ByVal Item As Object, ByRef Index As Integer)
        Friend Event iAddRange(ByVal Value() As Object)
        Friend Event iAddRangeCollection(ByVal Value As ListBox.ObjectCollection)
        Friend Event iClear()
        Friend Event iGetItem(ByVal Index As Integer, ByRef Value As Object)
        Friend Event iIndexOf(ByVal Item As Object, ByRef Index As Integer)
        Friend Event iInsert(ByVal Index As Integer, ByVal Value As Object)
        Friend Event iRemove(ByVal Item As Object)
        Friend Event iRemoveAt(ByVal Index As Integer)
        Friend Event iSetItem(ByVal Index As Integer, ByVal Value As Object)

        Public Sub New(ByVal Owner As HKListBox)
            vOwner = Owner
            BackColorList = New List(Of Color)
            CheckStateList = New List(Of CheckState)
            ForeColorList = New List(Of Color)
            FontList = New List(Of Font)
            ImageIndexList = New List(Of Integer)
            ItemDataList = New List(Of Long)
            TagList = New List(Of String)
        End Sub

        Public Sub New(ByVal Owner As HKListBox, ByVal Value As ListBox.ObjectCollection)
            Me.New(Owner)
            AddRange(Value)
        End Sub

        Public Sub New(ByVal Owner As HKListBox, ByVal Value() As Object)
            Me.New(Owner)
            AddRange(Value)
        End Sub

        ''' <summary>
        ''' Gives the items that the base holds beyond the per-item lists (up to UpperIndex) the
        ''' owner's colours and font, Unchecked, ItemData 0, no image and no tag.
        ''' </summary>
        Private Sub PrepareCollections(ByVal UpperIndex As Integer)
            ' Example: with 3 stored entries and a base of 5 after a range add, UpperIndex is 4,
            ' so entries 3 and 4 are appended. When UpperIndex is below Count, the loop does
            ' nothing.
            For Index As Integer = Count To UpperIndex
                ' InsertItem is False because the base already holds these items, so the Nothing
                ' passed as the item is never sent to it.
                internalInsert(Index, Nothing, False, vOwner.BackColor, vOwner.ForeColor, vOwner.Font, 0, -1, "", False)
            Next
        End Sub

        Private Function internalAdd(ByVal Item As Object, ByVal BackColor As Color, ByVal ForeColor As Color, ByVal Font As Font, ByVal CheckState As CheckState, ByVal ItemData As Long, ByVal ImageIndex As Integer, ByVal Tag As String) As Integer
            Dim Index As Integer

            ' The base measures and paints the new item only once its attributes are stored.
            vOwner.BeginUpdate()
            ' The handler puts the item in the base and writes its index back into Index. The
            ' attributes are then inserted at that same index, so the lists stay aligned even when
            ' the base sorts the item in.
            RaiseEvent iAdd(Item, Index)
            ' internalInsert takes only a Boolean, so the state is stored as Unchecked first and
            ' then overwritten, which lets Indeterminate through.
            internalInsert(Index, Item, False, BackColor, ForeColor, Font, ItemData, ImageIndex, Tag, False)
            CheckStateList(Index) = CheckState
            vOwner.EndUpdate()
            Return Index
        End Function

        <Description("Adds a new item to the listbox.")> _
        Public Function Add(ByVal Item As Object, ByVal BackColor As Color, ByVal ForeColor As Color, ByVal Font As Font, Optional ByVal CheckState As CheckState = CheckState.Unchecked, Optional ByVal ItemData As Long = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
            Return internalAdd(Item, BackColor, ForeColor, Font, CheckState, ItemData, ImageIndex, Tag)
        End Function

        <Description("Adds a new item to the listbox.")> _
        Public Function Add(ByVal Item As Object, ByVal BackColor As Color, ByVal Font As Font, Optional ByVal CheckState As CheckState = CheckState.Unchecked, Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
            ' Overloads without a colour or font store the owner's values as they stand at the
            ' time of the add; a later change to the owner's colour or font does not reach these
            ' items.
            Return internalAdd(Item, BackColor, vOwner.ForeColor, Font, CheckState, ItemData, ImageIndex, Tag)
        End Function

        <Description("Adds a new item to the listbox.")> _
        Public Function Add(ByVal Item As Object, ByVal Font As Font, Optional ByVal CheckState As CheckState = CheckState.Unchecked, Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
            Return internalAdd(Item, vOwner.BackColor, vOwner.ForeColor, Font, CheckState, ItemData, ImageIndex, Tag)
        End Function

        <Description("Adds a new item to the listbox.")> _
        Public Function Add(ByVal Item As Object, Optional ByVal CheckState As CheckState = CheckState.Unchecked, Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
            Return internalAdd(Item, vOwner.BackColor, vOwner.ForeColor, vOwner.Font, CheckState, ItemData, ImageIndex, Tag)
        End Function

        <Description("Adds a new item to the listbox.")> _
        Public Function Add(ByVal Item As Object, ByVal BackColor As Color, ByVal ForeColor As Color, ByVal Font As Font, ByVal Checked As Boolean, Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
            ' Checked maps only to Checked or Unchecked.
            Return internalAdd(Item, BackColor, ForeColor, Font, Convert.CheckedToCheckState(Checked), ItemData, ImageIndex, Tag)
        End Function

        <Description("Adds a new item to the listbox.")> _
        Public Function Add(ByVal Item As Object, ByVal BackColor As Color, ByVal Font As Font, ByVal Checked As Boolean, Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
            Return internalAdd(Item, BackColor, vOwner.ForeColor, Font, Convert.CheckedToCheckState(Checked), ItemData, ImageIndex, Tag)
        End Function

        <Description("Adds a new item to the listbox.")> _
        Public Function Add(ByVal Item As Object, ByVal Font As Font, ByVal Checked As Boolean, Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
            Return internalAdd(Item, vOwner.BackColor, vOwner.ForeColor, Font, Convert.CheckedToCheckState(Checked), ItemData, ImageIndex, Tag)
        End Function

        <Description("Adds a new item to the listbox.")> _
        Public Function Add(ByVal Item As Object, ByVal Checked As Boolean, Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer
            Return internalAdd(Item, vOwner.BackColor, vOwner.ForeColor, vOwner.Font, Convert.CheckedToCheckState(Checked), ItemData, ImageIndex, Tag)
        End Function

        ''' <summary>
        ''' The base receives all the items in one call. PrepareCollections then appends default
        ''' attributes for each base index past the current Count, all inside one
        ''' BeginUpdate/EndUpdate pair.
        ''' </summary>
        Public Sub AddRange(ByVal Items As ListBox.ObjectCollection)
            vOwner.BeginUpdate()
            RaiseEvent iAddRangeCollection(Items)
            PrepareCollections(vOwner.GetMyBaseItems.Count - 1)
            vOwner.EndUpdate()
        End Sub

        Public Sub AddRange(ByVal Items As ListBox.ObjectCollection, ByVal Checked() As Boolean)
            ' Copied to an object array so that the CheckState path below sets the states.
            AddRange(Items.Cast(Of Object)().ToArray(), Checked)
        End Sub

        Public Sub AddRange(ByVal Items() As Object)
            vOwner.BeginUpdate()
            RaiseEvent iAddRange(Items)
            PrepareCollections(vOwner.GetMyBaseItems.Count - 1)
            vOwner.EndUpdate()
        End Sub

        Public Sub AddRange(ByVal Items As ListBox.ObjectCollection, ByVal CheckStates() As CheckState)
            AddRange(Items.Cast(Of Object)().ToArray(), CheckStates)
        End Sub

        Public Sub AddRange(ByVal Items() As Object, ByVal Checked() As Boolean)
            ' Array.ConvertAll turns each Boolean into Checked or Unchecked, so one overload
            ' handles both kinds.
            AddRange(Items, Array.ConvertAll(Checked, New Converter(Of Boolean, CheckState)(AddressOf Convert.CheckedToCheckState)))
        End Sub

        ''' <summary>
        ''' The check states go to the new items in their order.
        ''' </summary>
        Public Sub AddRange(ByVal Items() As Object, ByVal CheckStates() As CheckState)
            ' Count is taken before the add, so the new items occupy First onwards. Example: 3
            ' existing items with states {Checked, Indeterminate} set entries 3 and 4.
            Dim First As Integer = Count

            AddRange(Items)
            For i As Integer = 0 To CheckStates.Length - 1
                CheckStateList(First + i) = CheckStates(i)
            Next
        End Sub

        ''' <summary>
        ''' The Insert overloads store ItemData -1 unless told otherwise, whereas Add stores 0.
        ''' Overloads without colours or a font take the owner's current ones.
        ''' </summary>
        Public Sub Insert(ByVal Index As Integer, ByVal Item As Object, Optional ByVal Checked As Boolean = False, Optional ByVal ItemData As Long = -1, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "")
            internalInsert(Index, Item, Checked, vOwner.BackColor, vOwner.ForeColor, vOwner.Font, ItemData, ImageIndex, Tag, True)
        End Sub

        Public Sub Insert(ByVal Index As Integer, ByVal Item As Object, ByVal Checked As Boolean, ByVal Font As Font, Optional ByVal ItemData As Long = -1, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "")
            internalInsert(Index, Item, Checked, vOwner.BackColor, vOwner.ForeColor, Font, ItemData, ImageIndex, Tag, True)
        End Sub

        Public Sub Insert(ByVal Index As Integer, ByVal Item As Object, ByVal Checked As Boolean, ByVal BackColor As Color, Optional ByVal ItemData As Long = -1, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "")
            internalInsert(Index, Item, Checked, BackColor, vOwner.ForeColor, vOwner.Font, ItemData, ImageIndex, Tag, True)
        End Sub

        Public Sub Insert(ByVal Index As Integer, ByVal Item As Object, ByVal Checked As Boolean, ByVal BackColor As Color, ByVal ForeColor As Color, Optional ByVal ItemData As Long = -1, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "")
            internalInsert(Index, Item, Checked, BackColor, ForeColor, vOwner.Font, ItemData, ImageIndex, Tag, True)
        End Sub

        Public Sub Insert(ByVal Index As Integer, ByVal Item As Object, ByVal Checked As Boolean, ByVal BackColor As Color, ByVal ForeColor As Color, ByVal Font As Font, Optional ByVal ItemData As Long = -1, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "")
            internalInsert(Index, Item, Checked, BackColor, ForeColor, Font, ItemData, ImageIndex, Tag, True)
        End Sub

        ''' <summary>
        ''' Puts the item's attributes at Index in all seven lists; with InsertItem the item is
        ''' also inserted in the base, otherwise the base already holds it there.
        ''' </summary>
        Private Sub internalInsert(ByVal Index As Integer, ByVal Item As Object, ByVal Checked As Boolean, ByVal BackColor As Color, ByVal ForeColor As Color, ByVal Font As Font, ByVal ItemData As Long, ByVal ImageIndex As Integer, ByVal Tag As String, ByVal InsertItem As Boolean)
            ' The lists are shifted before the base gets the item, so every attribute is already
            ' at Index when iInsert adds it there. An Index past Count makes the first List.Insert
            ' throw before any list changes.
            BackColorList.Insert(Index, BackColor)
            CheckStateList.Insert(Index, Convert.CheckedToCheckState(Checked))
            ForeColorList.Insert(Index, ForeColor)
            FontList.Insert(Index, Font)
            ImageIndexList.Insert(Index, ImageIndex)
            ItemDataList.Insert(Index, ItemData)
            TagList.Insert(Index, Tag)
            If InsertItem Then RaiseEvent iInsert(Index, Item)
        End Sub

        Public Sub Insert(ByVal Index As Integer, ByVal Item As Object, ByVal CheckState As CheckState, Optional ByVal ItemData As Long = -1, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "")
            ' Like internalAdd, it stores Unchecked and then overwrites it with the wanted state.
            internalInsert(Index, Item, False, vOwner.BackColor, vOwner.ForeColor, vOwner.Font, ItemData, ImageIndex, Tag, True)
            CheckStateList(Index) = CheckState
        End Sub

        Public Sub Insert(ByVal Index As Integer, ByVal Item As Object, ByVal CheckState As CheckState, ByVal Font As Font, Optional ByVal ItemData As Long = -1, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "")
            internalInsert(Index, Item, False, vOwner.BackColor, vOwner.ForeColor, Font, ItemData, ImageIndex, Tag, True)
            CheckStateList(Index) = CheckState
        End Sub

        Public Sub Insert(ByVal Index As Integer, ByVal Item As Object, ByVal CheckState As CheckState, ByVal BackColor As Color, Optional ByVal ItemData As Long = -1, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "")
            internalInsert(Index, Item, False, BackColor, vOwner.ForeColor, vOwner.Font, ItemData, ImageIndex, Tag, True)
            CheckStateList(Index) = CheckState
        End Sub

        Public Sub Insert(ByVal Index As Integer, ByVal Item As Object, ByVal CheckState As CheckState, ByVal BackColor As Color, ByVal ForeColor As Color, Optional ByVal ItemData As Long = -1, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "")
            internalInsert(Index, Item, False, BackColor, ForeColor, vOwner.Font, ItemData, ImageIndex, Tag, True)
            CheckStateList(Index) = CheckState
        End Sub

        Public Sub Insert(ByVal Index As Integer, ByVal Item As Object, ByVal CheckState As CheckState, ByVal BackColor As Color, ByVal ForeColor As Color, ByVal Font As Font, Optional ByVal ItemData As Long = -1, Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "")
            internalInsert(Index, Item, False, BackColor, ForeColor, Font, ItemData, ImageIndex, Tag, True)
            CheckStateList(Index) = CheckState
        End Sub

        ''' <summary>
        ''' These overloads all funnel into the CheckState SetItemCheckState below, which checks the
        ''' range and repaints.
        ''' </summary>
        Public Sub SetItemCheck(ByVal Index As Integer, ByVal Value As Boolean)
            SetItemCheckState(Index, Convert.CheckedToCheckState(Value))
        End Sub

        Public Sub SetItemCheck(ByVal Index As Integer, ByVal Value As CheckState)
            SetItemCheckState(Index, Value)
        End Sub

        Public Sub SetItemCheckState(ByVal Index As Integer, ByVal Value As Boolean)
            SetItemCheckState(Index, Convert.CheckedToCheckState(Value))
        End Sub

        ''' <summary>
        ''' An index outside the list (as from a click below the last item) changes nothing.
        ''' </summary>
        Public Sub SetItemCheckState(ByVal Index As Integer, ByVal Value As CheckState)
            If Index >= 0 AndAlso Index < Count Then
                CheckStateList(Index) = Value
                ' Repaints the whole control.
                vOwner.Invalidate()
            End If
        End Sub

        Public Sub Clear()
            ' The base is cleared first, then every list, so Count is 0 afterwards.
            RaiseEvent iClear()
            BackColorList.Clear()
            CheckStateList.Clear()
            ForeColorList.Clear()
            FontList.Clear()
            ImageIndexList.Clear()
            ItemDataList.Clear()
            TagList.Clear()
        End Sub

        ''' <summary>
        ''' Removes the first item equal to Item, with its attributes; nothing when none is.
        ''' </summary>
        Public Sub Remove(ByVal Item As Object)
            Dim Index As Integer

            ' The base's IndexOf answers through the ByRef Index; -1 means no equal item was
            ' found.
            RaiseEvent iIndexOf(Item, Index)
            If Index > -1 Then RemoveAt(Index)
        End Sub

        Public Sub RemoveAt(ByVal Index As Integer)
            ' The lists are trimmed before the base. An Index out of range makes the first
            ' List.RemoveAt throw, so nothing has changed when it does.
            BackColorList.RemoveAt(Index)
            CheckStateList.RemoveAt(Index)
            ForeColorList.RemoveAt(Index)
            FontList.RemoveAt(Index)
            ImageIndexList.RemoveAt(Index)
            ItemDataList.RemoveAt(Index)
            TagList.RemoveAt(Index)
            RaiseEvent iRemoveAt(Index)
        End Sub

        Friend ReadOnly Property CheckedIndices() As List(Of Integer)
            Get
                Return GetIndices(CheckState.Checked)
            End Get
        End Property

        Friend ReadOnly Property IndeterminateIndices() As List(Of Integer)
            Get
                Return GetIndices(CheckState.Indeterminate)
            End Get
        End Property

        Friend ReadOnly Property UncheckedIndices() As List(Of Integer)
            Get
                Return GetIndices(CheckState.Unchecked)
            End Get
        End Property

        ''' <summary>
        ''' Returns the live list itself.
        ''' </summary>
        Friend ReadOnly Property CheckStates() As List(Of CheckState)
            Get
                Return CheckStateList
            End Get
        End Property

        Friend ReadOnly Property CheckedItems() As List(Of Object)
            Get
                Return GetItems(CheckState.Checked)
            End Get
        End Property

        Friend ReadOnly Property IndeterminateItems() As List(Of Object)
            Get
                Return GetItems(CheckState.Indeterminate)
            End Get
        End Property

        Friend ReadOnly Property UncheckedItems() As List(Of Object)
            Get
                Return GetItems(CheckState.Unchecked)
            End Get
        End Property

        ''' <summary>
        ''' Default makes coll(i) mean the back colour of item i. The item object itself is
        ''' reached through Item(i).
        ''' An Index outside the items (-1) stands for the list box's own colour, as in HKComboBox.
        ''' </summary>
        Default Public Property BackColor(ByVal Index As Integer) As Color
            Get
                ' Any index outside 0 to Count - 1 reads the control's colour, not only -1.
                ' DirectCast to ListBox reaches the base BackColor; going through the shadowing
                ' HKListBox.BackColor would call back here with -1 and never end.
                If Index >= 0 AndAlso Index < Count Then Return BackColorList(Index)
                Return DirectCast(vOwner, ListBox).BackColor
            End Get
            Set(ByVal value As Color)
                If Index >= 0 AndAlso Index < Count Then
                    BackColorList(Index) = value
                    ' Only this row's look changed, but the whole control is repainted.
                    vOwner.Invalidate()
                Else
                    DirectCast(vOwner, ListBox).BackColor = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' Counts the per-item lists, which hold one entry for each base item once an add is done.
        ''' </summary>
        Public ReadOnly Property Count() As Integer
            Get
                ' BackColorList stands for all seven lists, which grow and shrink together.
                Return BackColorList.Count
            End Get
        End Property

        Public Property ForeColor(ByVal Index As Integer) As Color
            Get
                If Index >= 0 AndAlso Index < Count Then Return ForeColorList(Index)
                Return DirectCast(vOwner, ListBox).ForeColor
            End Get
            Set(ByVal Value As Color)
                If Index >= 0 AndAlso Index < Count Then
                    ForeColorList(Index) = Value
                    vOwner.Invalidate()
                Else
                    DirectCast(vOwner, ListBox).ForeColor = Value
                End If
            End Set
        End Property

        Public Property Font(ByVal Index As Integer) As Font
            Get
                If Index >= 0 AndAlso Index < Count Then Return FontList(Index)
                ' Font is not shadowed, so no cast is needed to reach the control's own font.
                Return vOwner.Font
            End Get
            Set(ByVal Value As Font)
                If Index >= 0 AndAlso Index < Count Then
                    FontList(Index) = Value
                    vOwner.Invalidate()
                Else
                    vOwner.Font = Value
                End If
            End Set
        End Property

        Public Property Item(ByVal Index As Integer) As Object
            Get
                ' Stays Nothing if no handler answers.
                Dim Value As Object = Nothing

                RaiseEvent iGetItem(Index, Value)
                Return Value
            End Get
            Set(ByVal Value As Object)
                RaiseEvent iSetItem(Index, Value)
            End Set
        End Property

        Public Property ImageIndex(ByVal Index As Integer) As Integer
            Get
                ' There is no range check, so an index outside the list throws, unlike the colour
                ' and font properties.
                Return ImageIndexList(Index)
            End Get
            Set(ByVal Value As Integer)
                ImageIndexList(Index) = Value
                vOwner.Invalidate()
            End Set
        End Property

        Public Property ItemData(ByVal Index As Integer) As Long
            Get
                Return ItemDataList(Index)
            End Get
            Set(ByVal Value As Long)
                ' No repaint follows, unlike ImageIndex.
                ItemDataList(Index) = Value
            End Set
        End Property

        Public Property Tag(ByVal Index As Integer) As String
            Get
                Return TagList(Index)
            End Get
            Set(ByVal Value As String)
                TagList(Index) = Value
            End Set
        End Property

        Private Function GetIndices(ByVal Value As Boolean) As List(Of Integer)
            Return GetIndices(Convert.CheckedToCheckState(Value))
        End Function

        Private Function GetIndices(ByVal Value As CheckState) As List(Of Integer)
            Dim Indices As New List(Of Integer)

            ' Indices come out in ascending order, so the item lists built from them keep list
            ' order.
            For Index As Integer = 0 To CheckStateList.Count - 1
                If CheckStateList(Index) = Value Then Indices.Add(Index)
            Next
            Return Indices
        End Function

        Public Function GetItemCheck(ByVal Index As Integer) As Boolean
            Return Convert.CheckStateToChecked(GetItemCheckState(Index))
        End Function

        ''' <summary>
        ''' Unchecked for an index outside the list.
        ''' </summary>
        Public Function GetItemCheckState(ByVal Index As Integer) As CheckState
            If Index >= 0 AndAlso Index < Count Then Return CheckStateList(Index)
            Return CheckState.Unchecked
        End Function

        Private Function GetItems(ByVal Value As Boolean) As List(Of Object)
            Return GetItems(Convert.CheckedToCheckState(Value))
        End Function

        Private Function GetItems(ByVal Value As CheckState) As List(Of Object)
            ' CObj makes the call pick the Object overload, which walks the index list.
            Return GetItems(CObj(GetIndices(Value)))
        End Function

        ''' <summary>
        ''' The items at the indices that Value enumerates.
        ''' </summary>
        Private Function GetItems(ByVal Value As Object) As List(Of Object)
            Dim Items As New List(Of Object)

            ' Value is enumerated as a plain Object, and each index is read back from the base
            ' through Item.
            For Each Index As Integer In Value
                Items.Add(Item(Index))
            Next
            Return Items
        End Function

        Friend Class Convert

            Public Shared Function CheckStateToChecked(ByVal Value As CheckState) As Boolean
                ' Indeterminate maps to False.
                Return Value = CheckState.Checked
            End Function

            Public Shared Function CheckedToCheckState(ByVal Value As Boolean) As CheckState
                Return If(Value, CheckState.Checked, CheckState.Unchecked)
            End Function

        End Class

    End Class

#End Region

    ''' <summary>
    ''' The type of Style, stored in a Byte.
    ''' </summary>
    Public Enum ListBoxStyleConstants As Byte
        Standard = 0
        StandardExtended = 1
        CheckBox = 2
        CheckBoxFlat = 3
        CheckBoxPopup = 4
    End Enum

End Class

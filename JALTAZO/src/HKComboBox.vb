' Extends the Windows Forms combo box so that each entry carries its own back color, fore color,
' font, image index, ItemData number and Tag string along with its value. Entries are stored in
' the base item list as ItemObject instances, which intAddItem and iInsert build. The nested
' ObjectCollection is returned by the shadowed Items property. It reads and writes those
' ItemObjects by index, and for an index outside the list it falls back to the control's own
' colors and font. AddItem, RemoveItem, the Find methods and the Item properties all go through
' that collection, and OnDrawItem paints each row from the same ItemObject fields when the base
' DrawMode is owner-drawn. When AutoSelect is on, a key release in the edit field can select a
' matching entry.
Imports System.ComponentModel

Public Class HKComboBox : Inherits System.Windows.Forms.ComboBox

#Region "          #region declaration          "

#Region "    variables of the control"

 ''' <summary>
 ''' Optional image source. When set, OnDrawItem draws entry images from it and MeasureItem makes
 ''' rows at least as tall as its images.
 ''' </summary>
 Private imgs As ImageList
 Private vImageAlign As HKVerticalAlignment    ' the way the image is aligned in the edit field of the combobox
 Private vTextAlign As HKVerticalAlignment     ' the way the text is aligned in the edit field of the combobox
 ''' <summary>
 ''' Mirrors the value given to the shadowed DrawMode property. The base DrawMode is what decides
 ''' whether OnDrawItem and MeasureItem run at all.
 ''' </summary>
 Private vDrawMode As DrawMode                 ' the drawmode of the control
 Private vAutoSelect As Boolean                ' should the combobox scroll to entrys which matches the string in the edit field

 Private Const vStyle As ListBoxStyleConstants = ListBoxStyleConstants.StandardExtended
 ''' <summary>
 ''' Wrapper over the base item list, created in the constructor. The shadowed Items, BackColor and
 ''' ForeColor properties all read through it, so it must exist before any of them is used.
 ''' </summary>
 Private WithEvents vItems As ObjectCollection
 Private iPreviousSelectedIndex As Integer

#End Region

 ' DrawSupport class for drawing fields
 Private DrawSupp As DrawingSupport

#End Region

 Public Sub New()
   MyBase.New()

   vItems = New ObjectCollection(Me)
   DrawSupp = New DrawingSupport(DrawingSupport.ControlTypeConstants.ComboBox, Me)

 End Sub

#Region "          Property methods for the Items        "

 ''' <summary>
 ''' Gives the nested ObjectCollection and the Friend helpers access to the base list of ItemObject
 ''' entries, which the shadowed Items property hides from outside code.
 ''' </summary>
 Friend Function GetMyBaseItems() As System.Windows.Forms.ComboBox.ObjectCollection

   GetMyBaseItems = MyBase.Items

 End Function

 '  Property methods need? to be labled friend! (for accessing from amy outside
 ' instance)

 Friend Sub SetMyBaseItem(ByVal Item As ItemObject, ByVal Index As Integer)

   ' Writing the slot back into the base list makes the base control refresh the text it keeps for
   ' that position.
   GetMyBaseItems.Item(Index) = Item

 End Sub


#Region "          Adding items         "

 ' used for adding items
 Friend Function intAddItem( _
   ByVal Item As Object, ByVal BackColor As Color, _
   ByVal ForeColor As Color, ByVal Font As Font, ByVal ItemData As Integer, _
   ByVal ImageIndex As Integer, ByVal Tag As String) As Integer

   ' The result is the position the base list gave the new ItemObject. That is the new last index
   ' unless the base list is sorted.
   Dim ThisItem As New ItemObject

   ThisItem.Item = Item
   ThisItem.BackColor = BackColor
   ThisItem.ForeColor = ForeColor
   ThisItem.Font = Font
   ThisItem.ItemData = ItemData
   ThisItem.ImageIndex = ImageIndex
   ThisItem.Tag = Tag

   ' return value of the base object item collection!
   intAddItem = GetMyBaseItems.Add(ThisItem)

 End Function

#End Region

#End Region

#Region "          ListBox methods              "

 '  methods are abstract, so declare them by this way

 <Description("Adds a new item to the listbox.")> _
 Public Function AddItem( _
   ByVal Item As Object, ByVal BackColor As Color, ByVal ForeColor As Color, _
   ByVal Font As Font, Optional ByVal ItemData As Integer = 0, _
   Optional ByVal ImageIndex As Integer = -1, _
   Optional ByVal Tag As String = "") As Integer

   ' The four AddItem overloads differ only in which display settings the caller supplies. The
   ' matching ObjectCollection.Add overload fills the missing ones from the control's current
   ' BackColor, ForeColor and Font.
   AddItem = vItems.Add(Item, BackColor, ForeColor, Font, ItemData, ImageIndex, Tag)

 End Function


 <Description("Adds a new item to the listbox.")> _
 Public Function AddItem( _
   ByVal Item As Object, ByVal BackColor As Color, _
   ByVal Font As Font, Optional ByVal ItemData As Integer = 0, _
   Optional ByVal ImageIndex As Integer = -1, _
   Optional ByVal Tag As String = "") As Integer

   AddItem = vItems.Add(Item, BackColor, Font, ItemData, ImageIndex, Tag)

 End Function

 <Description("Adds a new item to the listbox.")> _
 Public Function AddItem( _
   ByVal Item As Object, ByVal Font As Font, _
   Optional ByVal ItemData As Integer = 0, Optional ByVal ImageIndex As Integer = -1, _
   Optional ByVal Tag As String = "") As Integer

   AddItem = vItems.Add(Item, Font, ItemData, ImageIndex, Tag)

 End Function

 <Description("Adds a new item to the listbox.")> _
 Public Function AddItem( _
   ByVal Item As Object, Optional ByVal ItemData As Integer = 0, _
   Optional ByVal ImageIndex As Integer = -1, _
   Optional ByVal Tag As String = "") As Integer

   AddItem = vItems.Add(Item, ItemData, ImageIndex, Tag)

 End Function

 ''' <summary>
 ''' Removes only the first entry whose wrapped value equals Item (see ObjectCollection.Remove). The
 ''' result is 1 whether or not anything matched.
 ''' </summary>
 <Description("Removes the first item, which matches the specified item from the listbox.")> _
 Public Function RemoveItem( _
   ByVal Item As Object) As Integer

   Me.Items.Remove(Item)
   RemoveItem = 1

 End Function


 ''' <summary>
 ''' Index goes straight to the base RemoveAt, so an index outside 0 to ListCount - 1 raises
 ''' ArgumentOutOfRangeException instead of returning.
 ''' </summary>
 <Description("Removes the item at the specified location from the listbox.")> _
 Public Function RemoveItem( _
   ByVal Index As Integer) As Integer

   ' remove one entry
   vItems.RemoveAt(Index)
   RemoveItem = 1

 End Function

 '////////////////////////////////////////////////////////////////////////////////
 ' Method :  public Sub RemoveItemsByItemData( [ ByVal Value As Long ] )
 ' -------------------------------------------------------------------------------
 ' Date   :  2005/15/4
 ' Purpose:  Removes entries with specified ItemData.
 '////////////////////////////////////////////////////////////////////////////////
 Public Sub RemoveItemsByItemData( _
   ByVal Value As Long)

   ' The loop runs from the last index down to 0, so removing entry i does not shift entries still
   ' to be checked. With ItemData 7, 3, 7 and Value 7, index 2 goes first, then index 0, leaving
   ' only the 3. Entries whose wrapped value is Nothing are removed too, whatever their ItemData.
   Static i As Integer

   ' Remove entries
   For i = (vItems.Count - 1) To 0 Step -1

     If vItems.Item(i) Is Nothing Then : Me.Items.RemoveAt(i)
     ElseIf vItems.ItemData(i) = Value Then : Me.Items.RemoveAt(i)
     End If

   Next

 End Sub

 Public Sub RemoveItemsByValue( _
   ByVal Value As Object)

   ' Same backward walk as RemoveItemsByItemData, but it matches wrapped values with
   ' Object.Equals. Every equal entry and every Nothing entry is removed, not just the first one
   ' as in RemoveItem.
   Static i As Integer

   ' Remove entries
   For i = Me.Items.Count - 1 To 0 Step -1

     If IsNothing(Me.Items.Item(i)) Then : Me.Items.RemoveAt(i)
     ElseIf Object.Equals(Me.Items.Item(i), Value) Then : Me.Items.RemoveAt(i)
     End If

   Next

 End Sub

 <Description("Finds the first string that matches the search string.")> _
 Public Overridable Function Find( _
   ByVal SearchString As String, Optional ByRef Index As Integer = -1, _
   Optional ByRef FoundText As String = "", Optional ByRef ItemData As Long = 0, _
   Optional ByVal SelectEntry As Boolean = False, Optional ByVal Upper As Boolean = True, _
   Optional ByVal [Partial] As PartialFindMethodConstants = PartialFindMethodConstants.None) As Boolean

   Static Found As Boolean

   Try

     ' Found is the negation of what DrawSupp.Find returns, so a False return from that call
     ' counts as a match. Index and FoundText are handed to it ByRef.
     Found = Not DrawSupp.Find(SearchString, Index, FoundText, SelectEntry, [Partial], Me.Items, Upper)

     If Found Then

       ' ItemData is looked up only after a match, at the Index the search left behind.
       ItemData = vItems.ItemData(Index)

     End If

   Catch

     ' Any exception, whether from the search or from an Index outside the list, resets all
     ' outputs to the not-found state instead of propagating.
     Index = -1
     ItemData = 0
     FoundText = ""

     Found = False

   End Try

   Find = Found

 End Function


 <Description("Finds any entry that matches the search string.")> _
 Public Overridable Function FindAny( _
   ByVal SearchText As String, _
   ByRef FoundIndices As Collection, Optional ByRef FoundTexts As Collection = Nothing, _
     Optional ByRef FoundItemdata As Collection = Nothing, _
   Optional ByVal SelectEntry As Boolean = False, Optional ByVal Upper As Boolean = True, _
     Optional ByVal [Partial] As PartialFindMethodConstants = PartialFindMethodConstants.None) As Boolean

   Static Found As Boolean

   ' Any collection the caller passed as FoundIndices is discarded and replaced. FoundItemdata, by
   ' contrast, is only appended to and is never cleared here.
   FoundIndices = New Collection

   Found = Not DrawSupp.Find(SearchText, FoundIndices, FoundTexts, SelectEntry, [Partial], Me.Items, Upper)

   ' ItemData values are added in the order of FoundIndices, so the n-th entry of both collections
   ' describes the same item. Unlike Find, this method does not catch exceptions.
   If Not FoundItemdata Is Nothing Then
     For Each Index As Integer In FoundIndices
       FoundItemdata.Add(vItems.ItemData(Index))
     Next
   End If

   FindAny = Found

 End Function

 <Description("Finds the first entry that matches the specified item data.")> _
 Public Overridable Function FindItemdata( _
   ByVal SearchItemData As Long, Optional ByRef Index As Integer = 0, Optional ByRef _
   FoundText As String = "", Optional ByVal SelectEntry As Boolean = False) As Boolean

   Static i As Integer

   ' Index is reset to -1 first so that its optional default of 0 cannot pass for a match. The
   ' scan stops at the lowest matching index.
   Index = -1

   For i = 0 To vItems.Count - 1
     If vItems.ItemData(i) = SearchItemData Then
       Index = i
       Exit For
     End If
   Next

   If Index > -1 Then

     ' FoundText is the wrapped value converted with CStr, which raises InvalidCastException for
     ' values that have no string conversion.
     FoundText = List(Index)

     If SelectEntry Then

       ' Index is a valid position at this point, so the range check inside ListIndex always lets
       ' it through.
       ListIndex = Index

     End If

   End If

   FindItemdata = Index > -1

 End Function

 <Description("Finds the any entry that matches the specified item data.")> _
 Public Overridable Function FindAnyItemdata( _
   ByVal SearchItemData As Long, ByRef FoundIndices As Collection, _
     Optional ByRef FoundTexts As Collection = Nothing, Optional ByVal SelectEntry As Boolean = False) As Boolean

   Static Index As Integer

   FindAnyItemdata = False

   ' FoundIndices is always a fresh Collection. Matches are added in ascending index order, and
   ' the result stays False only when no entry has SearchItemData.
   FoundIndices = New Collection

   For Index = 0 To vItems.Count - 1

     If vItems.ItemData(Index) = SearchItemData Then

       FoundIndices.Add(Index)

       If Not FoundTexts Is Nothing Then

         FoundTexts.Add(List(Index))

       End If

       FindAnyItemdata = True

     End If

   Next

 End Function

 Public Sub Clear()

   ' The nested ObjectCollection keeps no items of its own, so clearing the base list empties
   ' everything it reports as well.
   GetMyBaseItems.Clear()

 End Sub

#Region "               ListBox Events              "

 Private Sub HKComboBox_KeyUp( _
   ByVal sender As Object, _
   ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp

   Static Index As Integer

   ' Select entry matching entrykey
   If vAutoSelect Then
     ' The index from GetEntry is checked against the list bounds, so -1 or any other out-of-range
     ' value leaves the selection unchanged.
     Index = DrawSupp.GetEntry(Me.Text, PartialFindMethodConstants.None)
     If Index > -1 AndAlso Index < vItems.Count Then
       ListIndex = Index
       ' Highlighting the whole edit text after a match lets the next keystroke replace it rather
       ' than append to it.
       Me.Select(0, Me.Text.Length)
     End If
   End If

 End Sub

#End Region

#End Region


#Region "          Properties    "

 <Category("Behavior")> _
 <Description("Gets or sets if an item is automatically selected when the typed string matches an entry.")> _
 Public Property AutoSelect() As Boolean
   Get
     ' Read by the KeyUp handler on every key release. Turning it off stops the automatic
     ' selection but does not affect Find.
     AutoSelect = vAutoSelect
   End Get
   ' Value specified in the designer of the UI is assigned
   Set(ByVal Value As Boolean)
     vAutoSelect = Value
   End Set
 End Property

 Public Shadows Property BackColor( _
   ) As System.Drawing.Color

   Get
     ' Index -1 makes ObjectCollection.BackColor fall back to the base ComboBox color. So this
     ' property reads and writes the control's own background, which is also the default color for
     ' newly added entries.
     BackColor = vItems.BackColor(-1)
   End Get
   Set( _
     ByVal Value As System.Drawing.Color)
     vItems.BackColor(-1) = Value
   End Set
 End Property


 ' ************************************************************************
 '***                      ForeColor  Value                              ***  
 ' ************************************************************************
 '    
 Public Shadows Property ForeColor( _
   ) As System.Drawing.Color

   Get
     ' Same -1 fallback as BackColor. This is the base ComboBox fore color, used as the default
     ' text color for new entries.
     ForeColor = vItems.ForeColor(-1)
   End Get
   Set( _
     ByVal Value As System.Drawing.Color)
     vItems.ForeColor(-1) = Value
   End Set
 End Property

 ' Imagelist
 <Category("Appearance"), Description("The image list to get the image to display in the face of the control.")> _
   Public Shadows Property ImageList() As ImageList
   ' Value specified in the designer of the UI is returned
   Get
     Return imgs
   End Get
   ' Value specified in the designer of the UI is assigned
   Set(ByVal Value As ImageList)
     imgs = Value
   End Set
 End Property

 <Description("Aligns the images in the combobox.")> _
 Public Property ImageAlign() As HKVerticalAlignment
   Get
     ImageAlign = vImageAlign
   End Get
   ' Value specified in the designer of the UI is assigned
   Set(ByVal Value As HKVerticalAlignment)
     vImageAlign = Value
   End Set
 End Property

 ''' <summary>
 ''' OnDrawItem maps this vertical alignment to the StringFormat line alignment of each entry's
 ''' text.
 ''' </summary>
 <Description("Aligns the text in the combobox.")> _
 Public Property TextAlign() As HKVerticalAlignment
   Get
     TextAlign = vTextAlign
   End Get
   Set(ByVal value As HKVerticalAlignment)
     vTextAlign = value
   End Set
 End Property

#Region "               Bindings             "

 <Description("Gets the item at the specified index.")> _
 Private Function GetItem(ByVal Index As Integer) As Object
   Return vItems.Item(Index)
 End Function

#End Region


#Region "         Property methods for the Items        "



 ''' <summary>
 ''' As the Default property, combo(i) gives the back color of entry i. An index outside the list
 ''' falls through to the control's own BackColor for both reading and writing: with three entries,
 ''' ItemBackColor(5) = Color.Red recolors the control instead of raising an error.
 ''' </summary>
 <Description("Gets or sets the backcolor for the item at the specified index.")> _
           Default Public Property ItemBackColor( _
               ByVal index As Integer) As System.Drawing.Color
   Get
     ItemBackColor = vItems.BackColor(index)
   End Get
   Set( _
     ByVal Value As System.Drawing.Color)
     vItems.BackColor(index) = Value
   End Set
 End Property

 <Description("Gets or sets the ItemData of the item at the specified index.")> _
     Public Property ItemData(index As Integer) As Long

   Get
     ItemData = vItems.ItemData(index)
   End Get
   Set(ByVal Value As Long)
     vItems.ItemData(index) = Value
   End Set
 End Property


 <Description("Gets or sets the Font of the item at the specified index.")> _
 Public Property ItemFont( _
   index As Integer _
   ) As System.Drawing.Font

   Get
     ' Same out-of-range fallback as ItemBackColor, here to the control's Font. ItemForeColor
     ' below behaves the same way for the fore color.
     ItemFont = vItems.Font(index)
   End Get
   Set(ByVal Value As System.Drawing.Font)
     vItems.Font(index) = Value
   End Set
 End Property


 <Description("Gets or sets the ForeColor of the entry at the specified index.")> _
 Public Property ItemForeColor( _
   ByVal index As Integer) As System.Drawing.Color

   Get
     ItemForeColor = vItems.ForeColor(index)
   End Get
   Set( _
     ByVal Value As System.Drawing.Color)
     vItems.ForeColor(index) = Value
   End Set
 End Property

 <Description("Gets or sets the ImageIndex of the item at the specified index.")> _
 Public Property ItemImageIndex( _
   ByVal index As Integer) As Integer

   ' The property, which stores the "imageindex" value is returned
   Get
     ' Unlike the color and font properties, ImageIndex, ItemData and Tag have no fallback, so an
     ' index outside the list raises from the base list. A negative image index makes OnDrawItem
     ' skip the image for that row.
     ItemImageIndex = vItems.ImageIndex(index)
   End Get

   ' Value specified in the designer of the UI is assigned
   Set(ByVal Value As Integer)
     vItems.ImageIndex(index) = Value
   End Set
 End Property


 <Description("Gets or sets the Tag of the item at the specified index.")> _
       Public Property ItemTag( _
          ByVal index As Integer) As String

   Get
     ItemTag = vItems.Tag(index)
   End Get

   ' Value specified in the designer of the UI is assigned
   Set(ByVal Value As String)
     vItems.Tag(index) = Value
   End Set
 End Property

#End Region


#Region "         Properties needed for renaming purposes         "

 ''' <summary>
 ''' Shadows the base Items so callers get the wrapper with per-entry settings. Code that needs the
 ''' raw ItemObject list uses GetMyBaseItems.
 ''' </summary>
 Public Shadows ReadOnly Property Items() As ObjectCollection
   Get

     Return vItems

   End Get
 End Property

#End Region


#Region "          for programming convenience           "

 <Browsable(False), _
  Description("Gets or sets the string value of the specified item.")> _
   Public Property List(ByVal Index As Integer) As String
   Get
     ' Returns the wrapped value as a String rather than the ItemObject, so List(i) matches what
     ' was passed to AddItem.
     List = CStr(vItems.Item(Index))
   End Get
   Set(ByVal value As String)
     ' Goes through ObjectCollection.Item, which also writes the ItemObject back into the base
     ' list so the displayed text follows the new value.
     vItems.Item(Index) = value
   End Set
 End Property

 <Browsable(False), _
  Description("Gets or sets the string value of the specified item.")> _
 Public ReadOnly Property List() As Object()
   Get
     ' Unlike List(Index), this returns the stored ItemObject instances themselves, not their
     ' wrapped values.
     List = GetMyBaseItems.Cast(Of Object)().ToArray()
   End Get
 End Property

 <Browsable(False), _
  Description("Gets the number of items in the collection.")> _
 Public ReadOnly Property ListCount() As Integer
   Get
     ListCount = vItems.Count
   End Get
 End Property

 <Browsable(False), _
  Description("Gets or sets the index specifying the selected item")> _
 Public Property ListIndex() As Integer
   Get
     ListIndex = MyBase.SelectedIndex
   End Get
   Set(ByVal Value As Integer)
     ' Values outside -1 to ListCount - 1 are ignored without an error. -1 clears the selection.
     If Value >= -1 AndAlso Value < vItems.Count Then
       MyBase.SelectedIndex = Value
     End If
   End Set
 End Property

' DrawMode
 Public Shadows Property DrawMode() As System.Windows.Forms.DrawMode
 ' The property, which stores the "drawmode" value is returned
   Get
     DrawMode = vDrawMode
   End Get
 ' Value specified in the designer of the UI is assigned
   Set(ByVal Value As System.Windows.Forms.DrawMode)
     vDrawMode = Value
     ' The base DrawMode decides how rows are painted. OnDrawItem runs only for OwnerDrawFixed or
     ' OwnerDrawVariable, and MeasureItem only for OwnerDrawVariable, so in Normal mode the
     ' per-entry colors, fonts and images are not shown.
     MyBase.DrawMode = Value
   End Set
 End Property


#End Region

#End Region


#Region "          Event handlers          "

 Private Sub HKComboBox_MeasureItem(ByVal sender As Object, ByVal e As System.Windows.Forms.MeasureItemEventArgs) Handles MyBase.MeasureItem

   '' We enlarge the height of the item in such a way that we can
   'put the image of the item also there. Here the wanted
   'width corresponds to the comboheight minus 4
   If Me.imgs Is Nothing Then
     e.ItemHeight = e.ItemHeight + 4
   Else
     ' For example, a 13-pixel measured height with 16-pixel images gives Max(13, 16) + 4 = 20
     ' pixels.
     e.ItemHeight = Math.Max(e.ItemHeight, Me.imgs.ImageSize.Height) + 4
   End If

 End Sub

#End Region

#Region "          Methods    "

 Protected Overrides Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs)

   Static vImageBorder As Integer
   Static TextAlignment As StringAlignment

   With e

     ' nothing to draw
     If .Index < 0 OrElse .Index >= vItems.Count Then : Exit Sub
     End If

     ' space reserved for the image
     If Me.imgs Is Nothing Then
       vImageBorder = 0
     Else
       ' The text starts this many pixels right of the row's left edge. With 16-pixel-wide images
       ' it starts 16 + 4 = 20 pixels in, clear of the image drawn 2 pixels from the edge.
       vImageBorder = Me.imgs.ImageSize.Width + 4
     End If

     ' TextAlign is a vertical alignment, so it is mapped to a StringAlignment and used below as
     ' the line alignment, not the horizontal one.
     TextAlignment = DrawSupp.GetStringAlignmentFromVerticalAlignment(vTextAlign)

     ' clear the old background, selected items get the selection colors, the others their own
     .DrawBackground()
     ' DrawBackground already paints selected rows in the system selection color. Only unselected
     ' rows are overpainted with the entry's own BackColor.
     If (.State And DrawItemState.Selected) = 0 Then
       Using BackBrush As New SolidBrush(vItems.BackColor(.Index))
         .Graphics.FillRectangle(BackBrush, .Bounds)
       End Using
     End If

     ' draw the image
     If Not imgs Is Nothing AndAlso vItems.ImageIndex(.Index) >= 0 Then
       ' The image is drawn at its natural size, 2 pixels in from the top-left corner of the row.
       ' The index is not checked against the image list, so it must be below imgs.Images.Count.
       .Graphics.DrawImageUnscaled(imgs.Images(vItems.ImageIndex(.Index)), _
               .Bounds.Left + 2, .Bounds.Top + 2)
     End If

     ' draw the text next to the image
     Using TextFormat As New StringFormat, TextBrush As New SolidBrush( _
       If((.State And DrawItemState.Selected) = 0, vItems.ForeColor(.Index), .ForeColor))
       TextFormat.LineAlignment = TextAlignment
       ' The text comes from the stored ItemObject through GetItemText and is drawn in the entry's
       ' own Font, inside the rectangle right of the image area.
       .Graphics.DrawString(Me.GetItemText(GetMyBaseItems.Item(.Index)), vItems.Font(.Index), TextBrush, _
         New RectangleF(.Bounds.Left + vImageBorder, .Bounds.Top, _
         .Bounds.Width - vImageBorder, .Bounds.Height), TextFormat)
     End Using

     ' MyBase.OnDrawItem is not called, so DrawItem handlers attached to this control are not
     ' raised. All row painting happens in this method.
     .DrawFocusRectangle()

   End With

 End Sub


 ' adds an array of objects to the listbox
 Friend Sub iAddRange(ByVal Value() As Object)

   Static i As Integer

   For i = 0 To Value.Length - 1
     ' Each value gets the control's current colors and font, ItemData 0, no image (-1) and an
     ' empty Tag, the same as the simplest Add overload.
     intAddItem(Value(i), Me.BackColor, Me.ForeColor, _
                              Me.Font, 0, _
                              -1, "")
   Next

 End Sub

#Region "       Friend methods for adding items         "


 ' adds an itemobject collection to the listbox
 Friend Sub iAddRangeCollection(ByVal Value As System.Windows.Forms.ComboBox.ObjectCollection)

   Static o As Object

   For Each o In Value
     ' Used by ObjectCollection.AddRange and its constructor. Each object of a plain ComboBox item
     ' list is wrapped with the same defaults as in iAddRange.
     intAddItem(o, Me.BackColor, Me.ForeColor, _
                              Me.Font, 0, _
                              -1, "")
   Next

 End Sub

 Friend Sub iAddRangeItemObjects(ByVal Value() As ItemObject)

   Static i As Integer

   For i = 0 To Value.Length - 1
     ' Each field is copied into a fresh ItemObject through intAddItem, so the given instances are
     ' not stored themselves.
     intAddItem(Value(i).Item, Value(i).BackColor, Value(i).ForeColor, _
                Value(i).Font, Value(i).ItemData, Value(i).ImageIndex, _
                Value(i).Tag)
   Next

 End Sub

#End Region

#Region "          Friend methods for the List property   "

 Friend Sub iGetItem( _
   ByVal Index As Integer, _
   ByRef Value As Object)

   ' Value is left as it was passed in when Index is out of range, so callers must preset it to
   ' detect that case.
   If Index >= 0 AndAlso Index < vItems.Count Then
     Value = vItems.Item(Index)
   End If

 End Sub


#End Region

#Region "   Methods for inserting"

 Friend Sub iIndexOf(ByVal Item As Object, ByRef Index As Integer)
   ' Searches the base list, whose entries are ItemObjects, so Item is compared against the stored
   ' ItemObject instances and not against their wrapped values.
   Index = GetMyBaseItems.IndexOf(Item)
 End Sub


 Friend Sub iInsert( _
   ByVal Index As Integer, _
   ByVal Item As Object, ByVal BackColor As System.Drawing.Color, _
   ByVal ForeColor As System.Drawing.Color, ByVal Font As System.Drawing.Font, _
   ByVal ItemData As Long, ByVal ImageIndex As Integer, ByVal Tag As String)

   ' Index may equal ListCount, which appends. Any other out-of-range index makes the call do
   ' nothing, without an error.
   If Index >= 0 AndAlso Index <= vItems.Count Then

     ' the base holds ItemObjects, as intAddItem adds them
     GetMyBaseItems.Insert(Index, New ItemObject With {.Item = Item, .BackColor = BackColor, _
       .ForeColor = ForeColor, .Font = Font, .ItemData = ItemData, .ImageIndex = ImageIndex, .Tag = Tag})

   End If

 End Sub


 ' removes an item from the collection by calling RemoveAt
 Friend Sub iRemove(ByVal Item As ItemObject)
   ' If Item is not in the list, IndexOf gives -1 and the base RemoveAt raises
   ' ArgumentOutOfRangeException.
   iRemoveAt(GetMyBaseItems.IndexOf(Item))
 End Sub


 ' remove an ItemObject of the collection
 Friend Sub iRemoveAt(ByVal Index As Integer)

   GetMyBaseItems.RemoveAt(Index)

 End Sub

#End Region


#Region "          Friend Set methods   "

 ' Friend Set methods are needed for setting single properties

 Friend Sub iSetItem( _
   ByVal Index As Integer, _
   ByVal Value As ItemObject)

   If Index >= 0 AndAlso Index < vItems.Count Then
     ' Out-of-range indices are ignored. In range, the assignment goes through
     ' ObjectCollection.Item, which also rewrites the base slot.
     vItems.Item(Index) = Value
   End If

 End Sub

#End Region

 ' public class for adding and removing items from the
 ' collection of the listbox
 Public Class ObjectCollection


#Region "          Item collection "


#Region "          private variables "

   ''' <summary>
   ''' The control whose base list holds the data. This collection keeps no items of its own, so
   ''' every member reads or writes vOwner's base list.
   ''' </summary>
   Private vOwner As HKComboBox

#End Region

#Region "          Constructors          "

   Public Sub New(ByVal Owner As HKComboBox)

     vOwner = Owner

   End Sub

   ''' <summary>
   ''' Both extra constructors add their values to the owner's list right away, with the default
   ''' settings of iAddRange.
   ''' </summary>
   Public Sub New(ByVal Owner As HKComboBox, ByVal Value As System.Windows.Forms.ComboBox.ObjectCollection)

     Me.New(Owner)

     vOwner.iAddRangeCollection(Value)

   End Sub

   Public Sub New(ByVal Owner As HKComboBox, ByVal Value() As Object)

     Me.New(Owner)

     vOwner.iAddRange(Value)

   End Sub

#End Region

#Region "          public methods            "

   ' @arg Item :
   ' @arg BackColor
   ' @arg ForeColor
   ' @arg Font : the item font
   ' @arg ItemData
   ' @arg ImageIndex : an index specifying the image to draw left to the item

   <Description("Adds a new item to the listbox.")> _
   Public Function Add( _
     ByVal Item As Object, ByVal BackColor As Color, ByVal ForeColor As Color, _
     ByVal Font As Font, Optional ByVal ItemData As Long = 0, _
     Optional ByVal ImageIndex As Integer = -1, _
     Optional ByVal Tag As String = "") As Integer

     Add = vOwner.intAddItem(Item, BackColor, ForeColor, Font, ItemData, _
                                       ImageIndex, Tag)


   End Function


   <Description("Adds a new item to the listbox.")> _
   Public Function Add( _
     ByVal Item As Object, ByVal BackColor As Color, _
     ByVal Font As Font, Optional ByVal ItemData As Integer = 0, _
     Optional ByVal ImageIndex As Integer = -1, _
     Optional ByVal Tag As String = "") As Integer

     ' The missing fore color comes from vOwner.ForeColor, which resolves to the base control
     ' color at the moment of the call.
     Add = vOwner.intAddItem(Item, BackColor, vOwner.ForeColor, Font, ItemData, ImageIndex, Tag)

   End Function

   <Description("Adds a new item to the listbox.")> _
   Public Function Add( _
     ByVal Item As Object, ByVal Font As Font, _
     Optional ByVal ItemData As Integer = 0, _
     Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer

     Add = vOwner.intAddItem(Item, vOwner.BackColor, vOwner.ForeColor, Font, ItemData, ImageIndex, Tag)

   End Function

   <Description("Adds a new item to the listbox.")> _
   Public Function Add( _
     ByVal Item As Object, Optional ByVal ItemData As Integer = 0, _
     Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "") As Integer

     ' add a new item
     Add = vOwner.intAddItem(Item, vOwner.BackColor, vOwner.ForeColor, _
                                       vOwner.Font, ItemData, ImageIndex, Tag)

   End Function

   Public Sub AddRange(ByVal Items As System.Windows.Forms.ComboBox.ObjectCollection)

     vOwner.iAddRangeCollection(Items)

   End Sub

   Public Sub AddRange(ByVal Items() As Object)

     vOwner.iAddRange(Items)

   End Sub

   ''' <summary>
   ''' The Insert overloads default ItemData to -1, while the Add overloads default it to 0.
   ''' Settings not given come from the owner control.
   ''' </summary>
   Public Sub Insert( _
     ByVal Index As Integer, ByVal Item As Object, _
     Optional ByVal ItemData As Long = -1, _
     Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "")

     ' add a new item
     vOwner.iInsert( _
       Index, Item, vOwner.BackColor, vOwner.ForeColor, _
              vOwner.Font, ItemData, ImageIndex, Tag)

   End Sub

   Public Sub Insert( _
     ByVal Index As Integer, ByVal Item As Object, _
     ByVal Font As System.Drawing.Font, Optional ByVal ItemData As Long = -1, _
     Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "")

     ' add a new item
     vOwner.iInsert( _
       Index, Item, vOwner.BackColor, vOwner.ForeColor, _
              Font, ItemData, ImageIndex, Tag)

   End Sub

   Public Sub Insert( _
     ByVal Index As Integer, ByVal Item As Object, ByVal BackColor As System.Drawing.Color, _
     Optional ByVal ItemData As Long = -1, _
     Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "")

     ' add a new item
     vOwner.iInsert( _
       Index, Item, BackColor, vOwner.ForeColor, _
              vOwner.Font, ItemData, ImageIndex, Tag)

   End Sub

   Public Sub Insert( _
     ByVal Index As Integer, ByVal Item As Object, ByVal BackColor As System.Drawing.Color, _
     ByVal ForeColor As System.Drawing.Color, _
     Optional ByVal ItemData As Long = -1, _
     Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "")

     ' add a new item
     vOwner.iInsert( _
       Index, Item, BackColor, ForeColor, vOwner.Font, _
       ItemData, ImageIndex, Tag)

   End Sub

   Public Sub Insert( _
     ByVal Index As Integer, ByVal Item As Object, ByVal BackColor As System.Drawing.Color, _
     ByVal ForeColor As System.Drawing.Color, ByVal Font As System.Drawing.Font, _
     Optional ByVal ItemData As Long = -1, _
     Optional ByVal ImageIndex As Integer = -1, Optional ByVal Tag As String = "")

     ' add a new item
     vOwner.iInsert( _
       Index, Item, BackColor, ForeColor, Font, ItemData, ImageIndex, Tag)

   End Sub

   ' the simple methods (clear and RemoveAt) can directly be forwarded
   ' to the owner

   Public Sub Clear()
     vOwner.Clear()
   End Sub

   ' remove an entry from the collection
   Public Sub Remove(ByVal Item As Object)
     ' Compares wrapped values, not ItemObjects, with Object.Equals and removes only the lowest
     ' matching index. Nothing happens when no entry matches.
     For i As Integer = 0 To Count - 1
       If Object.Equals(Me.Item(i), Item) Then RemoveAt(i) : Exit Sub
     Next
   End Sub


   Public Sub RemoveAt(ByVal Index As Integer)
     vOwner.iRemoveAt(Index)
   End Sub

#End Region


#Region "          private item functions  "

   ' returns the itemobject at the specified index
   Private Function GetBaseItem( _
     ByVal Index As Integer) As ItemObject
     ' The base entry is converted to ItemObject, so every slot of the base list must hold one. An
     ' item added to the base list any other way makes this conversion fail.
     GetBaseItem = vOwner.GetMyBaseItems.Item(Index)
   End Function

#End Region

#Region "          'friend-members' to get methods or set methods for all Items  "

   ' returns the Backcolor of the wanted Item or -1 if a (non-specified)
     'value should be returned/assigned.
   ' @arg Index : if -1
   Default Public Property BackColor( _
     ByVal Index As Integer) As Color
     Get
       ' Indices outside the list, -1 included, select the control color. DirectCast to ComboBox
       ' reaches the base BackColor, whereas vOwner.BackColor would call the shadowed property,
       ' which calls this one with -1 again without end.
       If Index >= 0 AndAlso Index < Count Then : BackColor = GetBaseItem(Index).BackColor
       Else : Return DirectCast(vOwner, ComboBox).BackColor
       End If
     End Get
     Set(ByVal Value As Color)
       If Index >= 0 AndAlso Index < Count Then : GetBaseItem(Index).BackColor = Value
       Else : DirectCast(vOwner, ComboBox).BackColor = Value
       End If
     End Set
   End Property


   Public ReadOnly Property Count() As Integer
     Get
       Count = vOwner.GetMyBaseItems.Count
     End Get
   End Property


   ' returns the forecolor of the wanted Item or as always -1 for a 'defaulted' 
   '(united) value

   Public Property ForeColor( _
     ByVal Index As Integer) As Color
     Get
       If Index >= 0 AndAlso Index < Count Then : ForeColor = GetBaseItem(Index).ForeColor
       Else : Return DirectCast(vOwner, ComboBox).ForeColor
       End If
     End Get
     Set(ByVal Value As Color)
       If Index >= 0 AndAlso Index < Count Then : GetBaseItem(Index).ForeColor = Value
       Else : DirectCast(vOwner, ComboBox).ForeColor = Value
       End If
     End Set
   End Property


   ' returns the font of the wanted Item or -1 if a (non-specified)
   ' value should be returned/assigned
   Public Property Font( _
     ByVal Index As Integer) As Font
     Get
       ' vOwner.Font is not shadowed, so the fallback can use it directly, with no cast.
       If Index >= 0 AndAlso Index < Count Then : Font = GetBaseItem(Index).Font
       Else : Return vOwner.Font
       End If
     End Get
     Set(ByVal Value As Font)
       If Index >= 0 AndAlso Index < Count Then : GetBaseItem(Index).Font = Value
       Else : vOwner.Font = Value
       End If
     End Set
   End Property

   Public Property Item(ByVal Index As Integer) As Object
     Get
       Item = GetBaseItem(Index).Item
     End Get
     Set(ByVal Value As Object)
       GetBaseItem(Index).Item = Value
       ' Assigning the ItemObject back to its base slot makes the base control update the text
       ' shown for the entry. Changing the field alone would leave the old text in the list.
       vOwner.SetMyBaseItem(GetBaseItem(Index), Index)
     End Set
   End Property

   Public Property ImageIndex( _
     ByVal Index As Integer) As Integer
     Get
       ImageIndex = GetBaseItem(Index).ImageIndex
     End Get
     Set(ByVal Value As Integer)
       GetBaseItem(Index).ImageIndex = Value
     End Set
   End Property


   Public Property ItemData( _
     ByVal Index As Integer) As Long
     Get
       ItemData = GetBaseItem(Index).ItemData
     End Get
     Set(ByVal Value As Long)
       GetBaseItem(Index).ItemData = Value
     End Set
   End Property


   Public Property Tag( _
     ByVal Index As Integer) As String
     Get
       Tag = GetBaseItem(Index).Tag
     End Get
     Set(ByVal Value As String)
       GetBaseItem(Index).Tag = Value
     End Set
   End Property

#End Region


#Region "          MakeItems                         "


   ' Make Items
   ' ---------------------------------------------------------------------------------------------
   ' make Items method to simply get a list of items from an enumerable collection
   ' @arg : Value : an enumerable list of objects
   ' ---------------------------------------------------------------------------------------------
   Private Function GetItems( _
     ByVal Value As Object) As System.Collections.Generic.List(Of Object)

     Dim Values As New System.Collections.Generic.List(Of Object)

     ' Anything that is not IEnumerable, Nothing included, yields an empty list. A String is
     ' enumerable, so GetItems("ab") returns the two characters a and b, not one string.
     If TypeOf Value Is IEnumerable Then
       For Each o As Object In DirectCast(Value, IEnumerable)
         Values.Add(o)
       Next
     End If

     Return Values

   End Function

#End Region

   Friend Class Convert

#Region "          Convert      "

     Public Shared Function CheckStateToChecked(ByVal Value As System.Windows.Forms.CheckState) As Boolean

       ' Indeterminate counts as not checked, and CheckedToCheckState below never returns
       ' Indeterminate, so a round trip turns Indeterminate into Unchecked.
       Return Value = CheckState.Checked

     End Function

     Public Shared Function CheckedToCheckState(ByVal Value As Boolean) As CheckState

       If Value Then
         Return CheckState.Checked
       Else
         Return CheckState.Unchecked
       End If

     End Function


#End Region

   End Class

#End Region


 End Class

#End Region

#Region "          Enumerations   "

 Public Enum ListBoxStyleConstants As Byte

   Standard = 0
   StandardExtended = 1
   CheckBox = 2
   CheckBoxFlat = 3
   CheckBoxPopup = 4

 End Enum

#End Region

End Class

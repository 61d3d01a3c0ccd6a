''' <summary>
''' Runs xUnit facts against HKListBox, HKComboBox and the shared FindItemInList helpers. Each
''' item's attributes are stored next to it: back and fore colour, font, check state, ItemData,
''' image index and tag. The facts read these back after adding, inserting and removing items to
''' show they stay in step with the item list. Owner-drawn rows are checked in two ways: by drawing
''' through small subclasses that open up protected members, or by copying the screen of a shown
''' form. Facts of the second kind need a visible desktop, and their form must be shown and pumped
''' before any pixel is read. One fact also moves the real mouse cursor.
''' </summary>
Public Class ListAndComboBoxTests

    ''' <summary>
    ''' An HKListBox whose protected drawing, measuring, clicking and key calls a test can make.
    ''' </summary>
    Private Class TestListBox
        Inherits HKListBox

        ''' <summary>
        ''' The click carries no position, so the item and the part of it that the list box acts on
        ''' come from elsewhere; the three-state fact first puts the real cursor over the check box.
        ''' </summary>
        Public Sub ClickNow()
            OnClick(EventArgs.Empty)
        End Sub

        ''' <summary>
        ''' The 1x1 bitmap is there only to give the event a Graphics; ItemHeight starts at 0, so
        ''' the result is whatever OnMeasureItem sets.
        ''' </summary>
        Public Function Measure(ByVal Index As Integer) As Integer
            Using Bmp As New Bitmap(1, 1), g As Graphics = Graphics.FromImage(Bmp)
                Dim e As New MeasureItemEventArgs(g, Index, 0)
                OnMeasureItem(e)
                Return e.ItemHeight
            End Using
        End Function

        ''' <summary>
        ''' The caller owns the returned 200x20 bitmap. The pixel positions read in
        ''' AnOwnerDrawnItemShowsItsColourCheckBoxAndImage assume this size: the check box lies in
        ''' columns 1 to 13, the image is around (22,5) and plain back colour is at (190,10).
        ''' </summary>
        Public Function Draw(ByVal Index As Integer) As Bitmap
            Dim Bmp As New Bitmap(200, 20)
            Using g As Graphics = Graphics.FromImage(Bmp)
                OnDrawItem(New DrawItemEventArgs(g, Font, New Rectangle(0, 0, 200, 20), Index, DrawItemState.None))
            End Using
            Return Bmp
        End Function
    End Class

    Private Class TypedComboBox
        Inherits HKComboBox

        ''' <summary>
        ''' SelectAll followed by SelectedText replaces the whole text. The KeyUp with an ordinary
        ''' letter key then lets the box react as if the user had typed, whereas Keys.Back is
        ''' treated as a deletion in AutoSelectCompletesTheTypedTextWithTheFirstFittingEntry.
        ''' </summary>
        Public Sub Type(ByVal Text As String)
            SelectAll()
            SelectedText = Text
            OnKeyUp(New KeyEventArgs(Keys.A))
        End Sub
    End Class

    ''' <summary>
    ''' Copies a 1-based VB Collection into an array in the same order, so Assert.Equal and
    ''' String.Join can compare it.
    ''' </summary>
    Private Shared Function Values(ByVal Found As Collection) As Object()
        Dim Result As New List(Of Object)
        For Each Value As Object In Found
            Result.Add(Value)
        Next
        Return Result.ToArray()
    End Function

    ''' <summary>
    ''' Image 0 is all red and image 1 all blue, so the colour at a row's image position tells which
    ''' image index was drawn.
    ''' </summary>
    Private Shared Function MakeImages() As ImageList
        Dim Images As New ImageList With {.ImageSize = New Size(16, 16)}
        For Each Fill As Color In {Color.Red, Color.Blue}
            Dim Bmp As New Bitmap(16, 16)
            Using g As Graphics = Graphics.FromImage(Bmp)
                g.Clear(Fill)
            End Using
            Images.Images.Add(Bmp)
        Next
        Return Images
    End Function

    <Fact>
    Public Sub HKListBoxKeepsEachItemsAttributesAndCheckStates()
        Dim lst As New HKListBox
        Dim Bold As New Font(lst.Font, FontStyle.Bold)
        lst.Clear()
        lst.AddItem("one")
        ' The full overload takes text, back colour, fore colour, font, check state, ItemData,
        ' image index and tag in that order; the shorter overloads below leave the missing
        ' attributes at their defaults.
        lst.AddItem("two", Color.Yellow, Color.Red, Bold, CheckState.Indeterminate, 2, 1, "t2")
        ' Here a Boolean True stands for the check state and marks the item as checked, which is
        ' why Checked(2) is true below.
        lst.AddItem("three", Color.Pink, Bold, True, 3, 0, "t3")
        lst.AddItem("four", Bold, CheckState.Checked, 4)

        Assert.Equal(4, lst.ListCount)
        ' The default indexer returns an item's back colour. An item added without one reports the
        ' control's own BackColor, which is read through the ListBox base type.
        Assert.Equal(DirectCast(lst, ListBox).BackColor, lst(0))
        Assert.Equal(Color.Yellow, lst(1))
        Assert.Equal(Color.Red, lst.ItemForeColor(1))
        Assert.Same(Bold, lst.ItemFont(3))
        Assert.Equal(3L, lst.ItemData(2))
        Assert.Equal(1L, lst.ItemImageIndex(1))
        Assert.Equal("t3", lst.ItemTag(2))
        Assert.True(lst.Checked(2))
        Assert.False(lst.Checked(1))
        ' Only Checked items count here: item 1 is Indeterminate, so it appears in
        ' IndeterminateIndices and not in CheckedIndices.
        Assert.Equal({2, 3}, lst.CheckedIndices)
        Assert.Equal({1}, lst.IndeterminateIndices)
        Assert.Equal(New Object() {"two"}, lst.IndeterminateItems)

        Dim Index As Integer, FoundText As String = "", ItemData As Long
        ' The match ignores case: "THREE" finds "three" and returns index 2 and ItemData 3 through
        ' the ByRef arguments.
        Assert.True(lst.Find("THREE", Index, FoundText, ItemData))
        Assert.Equal({2, 3}, {Index, CInt(ItemData)})
        ' With its last argument True, the found item also becomes the selection, which is why
        ' ListIndex reads 3 afterwards.
        Assert.True(lst.FindItemdata(4, Index, FoundText, True))
        Assert.Equal("four", FoundText)
        Assert.Equal(3, lst.ListIndex)

        ' Clear must empty the per-item lists too, or CheckedIndices would still report the old
        ' items.
        lst.Clear()
        Assert.Equal(0, lst.ListCount)
        Assert.Empty(lst.CheckedIndices)
    End Sub

    <Fact>
    Public Sub RemovingAndInsertingKeepThePerItemListsInStep()
        Dim lst As New HKListBox
        lst.AddItem("a", Color.Red, lst.Font, CheckState.Checked, 1, 0, "ta")
        lst.AddItem("b", Color.Green, lst.Font, CheckState.Unchecked, 2, 1, "tb")
        lst.AddItem("c", Color.Blue, lst.Font, CheckState.Indeterminate, 1, 1, "tc")
        lst.AddItem("d", Color.Yellow, lst.Font, CheckState.Checked, 3, 0, "td")

        ' Every item whose ItemData is 1 goes ("a" and "c"), and each remaining item keeps its own
        ' colour, tag, image index and check state as it moves down: "d" moves from 3 to 1.
        lst.RemoveItemsByItemData(1)
        Assert.Equal(New Object() {"b", "d"}, lst.List)
        Assert.Equal({Color.Green, Color.Yellow}, {lst(0), lst(1)})
        Assert.Equal("td", lst.ItemTag(1))
        Assert.Equal(2L, lst.ItemData(0))
        Assert.Equal(0L, lst.ItemImageIndex(1))
        Assert.Equal(New Object() {"d"}, lst.CheckedItems)

        ' Insert without ItemData gives -1; the attributes after it move up one place
        lst.Items.Insert(1, "x", CheckState.Indeterminate, Color.White)
        Assert.Equal(New Object() {"b", "x", "d"}, lst.List)
        Assert.Equal({-1L, 3L}, {lst.ItemData(1), lst.ItemData(2)})
        Assert.Equal("td", lst.ItemTag(2))
        ' Only the inserted "x" is Indeterminate now, because "c" was removed above.
        Assert.Equal({1}, lst.IndeterminateIndices)

        ' Removing "b" moves "x" to 0 and "d" to 1, and their back colour and checked state move
        ' with them.
        lst.RemoveItem("b")
        Assert.Equal(Color.White, lst(0))
        Assert.Equal({1}, lst.CheckedIndices)
    End Sub

    ''' <summary>
    ''' The row of item Index as the screen shows it.
    ''' </summary>
    Friend Shared Function Shown(ByVal lst As ListBox, ByVal Index As Integer) As Bitmap
        ' GetItemRectangle is in client coordinates while CopyFromScreen reads the desktop, so the
        ' row is converted to screen coordinates; anything lying over the form would be captured
        ' as well.
        Dim Row As Rectangle = lst.RectangleToScreen(lst.GetItemRectangle(Index))
        Dim Bmp As New Bitmap(Row.Width, Row.Height)
        Using g As Graphics = Graphics.FromImage(Bmp)
            g.CopyFromScreen(Row.Location, Point.Empty, Row.Size)
        End Using
        Return Bmp
    End Function

    ''' <summary>
    ''' Whether the row of item Index shows more than its back colour across its middle.
    ''' </summary>
    Friend Shared Function ShowsText(ByVal lst As ListBox, ByVal Index As Integer) As Boolean
        Dim Row As Bitmap = Shown(lst, Index)
        ' The back colour is sampled two pixels from the right edge of the middle line, where
        ' short item text does not reach; any pixel on that line that differs counts as text.
        Dim Back As Integer = Row.GetPixel(Row.Width - 2, Row.Height \ 2).ToArgb()
        Return Enumerable.Range(0, Row.Width).Any(Function(x) Row.GetPixel(x, Row.Height \ 2).ToArgb() <> Back)
    End Function

    <Fact>
    Public Sub AnHKListBoxOnScreenDrawsWhatIsAddedOrRemoved()
        Using Frm As New Form
            Dim lst As New HKListBox With {.Dock = DockStyle.Fill}
            Frm.Controls.Add(lst)
            Frm.Show()
            For Each Back As Color In {Color.Red, Color.Lime, Color.Blue}
                lst.AddItem(Back.Name, Back, lst.Font)
            Next
            ' Pixel (100,5) lies right of the short colour names, so it shows the row's back
            ' colour: blue for item 2.
            Assert.Equal(Color.Blue.ToArgb(), Shown(lst, 2).GetPixel(100, 5).ToArgb())
            ' After item 0 is removed, the rows must be repainted with the shifted colours, lime
            ' then blue.
            lst.RemoveItem(0)
            Assert.Equal({Color.Lime.ToArgb(), Color.Blue.ToArgb()}, {Shown(lst, 0).GetPixel(100, 5).ToArgb(), Shown(lst, 1).GetPixel(100, 5).ToArgb()})
            Dim Big As New Font(lst.Font.FontFamily, 16)
            lst.AddItem("big", Big)
            ' Each row is sized from its own item's font: the 16-point row is taller than that
            ' font's line height.
            Assert.True(lst.GetItemHeight(2) > Big.Height)
            ' This Insert overload takes a Boolean check state and a back colour; yellow at 1
            ' pushes blue down to 2.
            lst.Items.Insert(1, "yellow", False, Color.Yellow)
            Assert.Equal({Color.Yellow.ToArgb(), Color.Blue.ToArgb()}, {Shown(lst, 1).GetPixel(100, 5).ToArgb(), Shown(lst, 2).GetPixel(100, 5).ToArgb()})
            ' AddRange goes through the item collection rather than AddItem, and the row must
            ' still be drawn with its text.
            lst.Items.AddRange(New Object() {"range"})
            Assert.True(ShowsText(lst, 4))
        End Using
    End Sub

    <Fact>
    Public Sub AnIndexOutOfRangeIsRefusedOrStandsForTheListBox()
        Dim lst As New HKListBox
        ' This overload takes text, check state and ItemData.
        lst.AddItem("a", CheckState.Unchecked, 7)
        lst.AddItem("b", CheckState.Unchecked, 8)
        lst.ListIndex = 1
        ' An index past the end is ignored, so the selection stays at 1.
        lst.ListIndex = 5
        Assert.Equal(1, lst.ListIndex)
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() lst.ItemData(2))
        ' A refused removal leaves the list untouched, as the count and ItemData checks after it
        ' show.
        Assert.Throws(Of ArgumentOutOfRangeException)(Sub() lst.RemoveItem(2))
        Assert.Equal(2, lst.ListCount)
        Assert.Equal(8L, lst.ItemData(1))
        lst.BackColor = Color.Azure
        ' Index -1 stands for the list box itself, so the indexer returns the control's BackColor.
        Assert.Equal(Color.Azure, lst(-1))
        ' Setting a check state at -1 checks no item.
        lst.SetItemCheckState(-1, CheckState.Checked)
        Assert.Empty(lst.CheckedIndices)
    End Sub

    <Fact>
    Public Sub ClickingTheCheckBoxOfAThreeStateListCyclesItsState()
        ' The form is placed at the screen origin so the list, and the cursor point worked out
        ' from it, sit at a known place on the screen.
        Using Frm As New Form With {.StartPosition = FormStartPosition.Manual, .Location = New Point(0, 0)}
            Dim lst As New TestListBox With {.Dock = DockStyle.Fill, .Style = HKListBox.ListBoxStyleConstants.CheckBox, .ThreeState = True}
            lst.AddItem("one")
            lst.AddItem("two")
            Frm.Controls.Add(lst)
            Frm.Show()
            Application.DoEvents()
            Dim Item As Rectangle = lst.GetItemRectangle(1)
            ' x = 5 lies in the check box at the left of the row, and the y value is the middle of
            ' item 1.
            Cursor.Position = lst.PointToScreen(New Point(5, Item.Top + Item.Height \ 2))
            Application.DoEvents()

            Dim States As New List(Of CheckState)
            For i As Integer = 1 To 3
                ' Each click moves item 1 on one step, Unchecked to Checked to Indeterminate and
                ' back to Unchecked, and item 0 is not affected.
                lst.ClickNow()
                States.Add(lst.GetItemCheckState(1))
            Next
            Assert.Equal("Checked Indeterminate Unchecked", String.Join(" ", States))
            Assert.Equal(CheckState.Unchecked, lst.GetItemCheckState(0))
        End Using
    End Sub

    <Fact>
    Public Sub AnOwnerDrawnItemShowsItsColourCheckBoxAndImage()
        Dim lst As New TestListBox With {.Style = HKListBox.ListBoxStyleConstants.CheckBox, .ImageList = MakeImages()}
        ' Both of the first two items use image 1 (blue) and differ only in check state; the third
        ' uses a 20-point font and image 0 (red).
        lst.AddItem("checked", Color.Yellow, Color.Black, lst.Font, CheckState.Checked, 0, 1)
        lst.AddItem("unchecked", Color.Yellow, Color.Black, lst.Font, CheckState.Unchecked, 0, 1)
        lst.AddItem("mixed", Color.Yellow, Color.Black, New Font(lst.Font.FontFamily, 20), CheckState.Indeterminate, 0, 0)

        Dim Checked As Bitmap = lst.Draw(0)
        Assert.Equal(Color.Yellow.ToArgb(), Checked.GetPixel(190, 10).ToArgb())
        Assert.Equal(Color.Blue.ToArgb(), Checked.GetPixel(22, 5).ToArgb())
        Dim Boxes As New List(Of String)
        For Each Drawn As Bitmap In {Checked, lst.Draw(1), lst.Draw(2)}
            Dim Pixels As New Text.StringBuilder
            For x As Integer = 1 To 13
                For y As Integer = 0 To 13
                    Pixels.Append(Drawn.GetPixel(x, y).ToArgb())
                Next
            Next
            Boxes.Add(Pixels.ToString())
        Next
        ' The three check states must draw three different pictures in the check box area, so the
        ' set of pixel strings has three members.
        Assert.Equal(3, New HashSet(Of String)(Boxes).Count)
        Assert.Equal(Color.Red.ToArgb(), lst.Draw(2).GetPixel(22, 5).ToArgb())

        lst.ListIndex = 0
        ' A selected row is painted in SystemColors.Highlight instead of its own yellow.
        Assert.Equal(SystemColors.Highlight.ToArgb(), lst.Draw(0).GetPixel(190, 10).ToArgb())

        ' The row is at least 18 pixels high, and the row with the 20-point font measures taller.
        Assert.True(lst.Measure(0) >= 18)
        Assert.True(lst.Measure(2) > lst.Measure(0))
    End Sub

    <Fact>
    Public Sub HKComboBoxStoresEachItemsAttributesAndFindsByThem()
        Dim cmb As New HKComboBox
        Dim Bold As New Font(cmb.Font, FontStyle.Bold)
        ' A combo box item has no check state: the overload takes text, back, fore, font,
        ' ItemData, image index and tag.
        cmb.AddItem("Apple", Color.Yellow, Color.Red, Bold, 10, 0, "fruit")
        cmb.AddItem("Banana", 20, 1, "long")
        cmb.AddItem("Cherry", Color.Pink, Bold, 10, 1, "red")

        Assert.Equal(Color.Yellow, cmb(0))
        Assert.Same(Bold, cmb.ItemFont(2))
        Assert.Equal(20L, cmb.ItemData(1))
        Assert.Equal(1, cmb.ItemImageIndex(2))
        Assert.Equal("red", cmb.ItemTag(2))

        Dim Index As Integer, FoundText As String = "", ItemData As Long
        ' The match ignores case, and the trailing True makes Banana the selection.
        Assert.True(cmb.Find("banana", Index, FoundText, ItemData, True))
        Assert.Equal({1, 20}, {Index, CInt(ItemData)})
        Assert.Equal(1, cmb.ListIndex)
        Dim Found As New Collection, FoundData As New Collection
        ' Ignoring case, only "Cherry" contains "R", so FoundData receives just its ItemData, 10.
        Assert.True(cmb.FindAny("R", Found, Nothing, FoundData, False, True, PartialFindMethodConstants.Contains))
        Assert.Equal(New Object() {10L}, Values(FoundData))

        ' Apple and Cherry both carry ItemData 10 and both go, leaving Banana with its tag "long".
        cmb.RemoveItemsByItemData(10)
        Assert.Equal(1, cmb.ListCount)
        Assert.Equal("long", cmb.ItemTag(0))

        ' Insert stores the item with its attributes; RemoveItem(Item) removes the first entry equal to it
        cmb.Items.Insert(0, "Kiwi", Color.Green, 30, 0, "green")
        ' Banana was added without a back colour, so the indexer returns the combo box's own
        ' BackColor.
        Assert.Equal({Color.Green, cmb.BackColor}, {cmb(0), cmb(1)})
        Assert.Equal({"green", "long"}, {cmb.ItemTag(0), cmb.ItemTag(1)})
        Assert.Equal(30L, cmb.ItemData(0))
        cmb.RemoveItem("Banana")
        Assert.Equal(New Object() {"Kiwi"}, {cmb.Items.Item(0)})
        Assert.Equal(1, cmb.ListCount)

        ' RemoveItemsByValue removes each entry equal to the value, not only the same instance
        cmb.AddItem(5)
        ' New String builds a separate string instance equal to "Kiwi", so removal has to compare
        ' by value for both Kiwi entries to go.
        cmb.AddItem(New String("Kiwi".ToCharArray()))
        cmb.RemoveItemsByValue(5)
        cmb.RemoveItemsByValue("Kiwi")
        Assert.Equal(0, cmb.ListCount)
    End Sub

    <Fact>
    Public Sub AnOwnerDrawnHKComboBoxShowsEachItemsColoursFontAndImage()
        Using Frm As New Form
            ' In the Simple style the list stays open on the form, so both items are drawn without
            ' dropping it down.
            Dim cmb As New HKComboBox With {.DropDownStyle = ComboBoxStyle.Simple, .Size = New Size(200, 120), .ImageList = MakeImages()}
            cmb.DrawMode = DrawMode.OwnerDrawFixed
            ' Apple uses image 1 (blue), so any red on the screen can only come from Apple's text.
            cmb.AddItem("Apple", Color.Yellow, Color.Red, New Font(cmb.Font.FontFamily, 14, FontStyle.Bold), 0, 1)
            cmb.AddItem("Banana", Color.Lime, cmb.Font)
            Frm.Controls.Add(cmb)
            Frm.Show()
            Application.DoEvents()
            Dim Screen As New Bitmap(cmb.Width, cmb.Height)
            Using g As Graphics = Graphics.FromImage(Screen)
                g.CopyFromScreen(cmb.PointToScreen(Point.Empty), Point.Empty, cmb.Size)
            End Using
            Dim Seen As New HashSet(Of Integer)
            For x As Integer = 0 To Screen.Width - 1
                For y As Integer = 0 To Screen.Height - 1
                    Seen.Add(Screen.GetPixel(x, y).ToArgb())
                Next
            Next
            For Each Expected As Color In {Color.Yellow, Color.Red, Color.Blue, Color.Lime}
                Assert.Contains(Expected.ToArgb(), Seen)
            Next
            ' Apple's text is red and in its own, larger font
            Dim RedColumns As Integer = Enumerable.Range(0, Screen.Width).Count(Function(x) Enumerable.Range(0, Screen.Height).Any(Function(y) Screen.GetPixel(x, y).ToArgb() = Color.Red.ToArgb()))
            Using g As Graphics = cmb.CreateGraphics()
                Assert.True(RedColumns > g.MeasureString("Apple", cmb.Font, PointF.Empty, StringFormat.GenericTypographic).Width)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub HKComboBoxAutoSelectSelectsTheEntryThatTheTypedTextMatches()
        Using Frm As New Form
            Dim cmb As New TypedComboBox With {.AutoSelect = True}
            cmb.AddItem("Apple")
            cmb.AddItem("Banana")
            Frm.Controls.Add(cmb)
            Frm.Show()
            ' Typing "BANANA" selects Banana even though the case differs.
            cmb.Type("BANANA")
            Assert.Equal(1, cmb.ListIndex)
            cmb.Type("app")
            Assert.Equal(1, cmb.ListIndex)
        End Using
    End Sub

    <Fact>
    Public Sub FindItemInListFindsAndSelectsInEachKindOfBox()
        Dim Plain As New ListBox, PlainCombo As New ComboBox, lst As New HKListBox, cmb As New HKComboBox
        Plain.Items.AddRange({"Red", "Green", "Blue"})
        PlainCombo.Items.AddRange({"Red", "Green", "Blue"})
        For i As Integer = 0 To 2
            ' The items get ItemData 100, 200 and 300 in order.
            lst.AddItem(Plain.Items(i), CheckState.Unchecked, (i + 1) * 100)
            cmb.AddItem(Plain.Items(i), (i + 1) * 100)
        Next

        ' The same calls run against plain and HK controls alike, so FindItemInList has to handle
        ' each kind.
        For Each Box As Object In {Plain, PlainCombo, lst, cmb}
            Dim Index As Integer, FoundText As String = "", ItemData As Long
            Assert.True(FindItemInList.Find(Box, "green", Index, FoundText, ItemData, True))
            Assert.Equal("Green", FoundText)
            Assert.Equal(1, DirectCast(Box, ListControl).SelectedIndex)
            ' Plain ListBox and ComboBox have no ItemData, so those searches report 0.
            Assert.Equal(If(TypeOf Box Is HKListBox OrElse TypeOf Box Is HKComboBox, 200L, 0L), ItemData)
            ' With both trailing flags False, lowercase "green" no longer finds "Green", and Index
            ' comes back as -1.
            Assert.False(FindItemInList.Find(Box, "green", Index, FoundText, ItemData, False, False))
            Assert.Equal(-1, Index)
        Next

        Dim Found As New Collection, Texts As New Collection
        ' Only Blue has ItemData 300, so Texts holds "Blue", and the combo box ends with that item
        ' selected.
        Assert.True(FindItemInList.FindAnyItemData(cmb, 300, Found, Texts, True))
        Assert.Equal(New Object() {"Blue"}, Values(Texts))
        Assert.Equal(2, cmb.ListIndex)
        Dim At As Integer
        Assert.True(FindItemInList.FindItemData(lst, 100, At))
        Assert.Equal(0, At)
        ' A plain ListBox has no ItemData, so even 0 is not found.
        Assert.False(FindItemInList.FindItemData(Plain, 0, At))
    End Sub

    <Fact>
    Public Sub PartialFindMethodsAndCaseFollowTheirRules()
        Dim lst As New ListBox
        lst.Items.AddRange({"Alpha", "alphabet", "Beta", "ALP"})
        ' Passes Nothing for the other result collections and joins the found indices with commas.
        Dim FoundBy = Function(Text As String, Upper As Boolean, Method As PartialFindMethodConstants) As String
                          Dim Found As Collection = Nothing
                          FindItemInList.FindAny(lst, Text, Found, Nothing, Nothing, False, Upper, Method)
                          Return String.Join(",", Values(Found))
                      End Function
        ' None means the whole text must match: ignoring case, only "ALP" equals "alp".
        Assert.Equal("3", FoundBy("alp", True, PartialFindMethodConstants.None))
        Assert.Equal("0,1,3", FoundBy("alp", True, PartialFindMethodConstants.StartsWith))
        ' When case counts, "alp" starts only "alphabet"; "Alpha" and "ALP" are left out.
        Assert.Equal("1", FoundBy("alp", False, PartialFindMethodConstants.StartsWith))
        Assert.Equal("2", FoundBy("TA", True, PartialFindMethodConstants.EndsWith))
        ' Ignoring case, "PH" is inside "Alpha" and "alphabet"; when case counts, nothing matches.
        Assert.Equal("0,1", FoundBy("PH", True, PartialFindMethodConstants.Contains))
        Assert.Equal("", FoundBy("PH", False, PartialFindMethodConstants.Contains))
    End Sub

    <Fact>
    Public Sub AutoSelectCompletesTheTypedTextWithTheFirstFittingEntry()
        Using Frm As New Form
            Dim cmb As New ComboBox, hkc As New HKComboBox With {.Top = 40}
            cmb.Items.AddRange({"Apple", "Banana", "Blueberry"})
            hkc.AddItem("Apple")
            hkc.AddItem("Cherry")
            Frm.Controls.AddRange({cmb, hkc})
            Frm.Show()

            cmb.Text = "bl"
            ' "bl" is completed to Blueberry, the first entry starting with it. The added part
            ' "ueberry" is left selected, so the next key typed replaces it.
            FindItemInList.AutoSelect(cmb, New KeyEventArgs(Keys.L))
            Assert.Equal(2, cmb.SelectedIndex)
            Assert.Equal("ueberry", cmb.SelectedText)
            hkc.Text = "ch"
            FindItemInList.AutoSelect(hkc, New KeyEventArgs(Keys.H))
            Assert.Equal(1, hkc.ListIndex)
            hkc.Text = "a"
            ' Backspace does not complete, so the text stays "a" rather than turning into Apple.
            FindItemInList.AutoSelect(hkc, New KeyEventArgs(Keys.Back))
            Assert.Equal("a", hkc.Text)
        End Using
    End Sub

End Class

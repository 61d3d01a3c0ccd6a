Option Strict On
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.ComponentModel

''' <summary>
''' Searches the entries of a ListBox, ComboBox, HKListBox or HKComboBox by text or by ItemData.
''' Find and FindItemData wrap FindAny and FindAnyItemData and keep only the first hit, and
''' AutoSelect builds typing completion on Find.
''' </summary>
Public Class FindItemInList

#Region "Windows API/Global Declarations for :Finds and selects an entry in a combobox"

    <Description("Automatically selects an entry in the list.")> _
    Public Shared Sub AutoSelect(ByRef Cmb As System.Windows.Forms.ComboBox, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Both overloads pass the box on as Object, so one search path serves both control types.
        intAutoSelect(CObj(Cmb), e)
    End Sub

    <Description("Automatically selects an entry in the list.")> _
    Public Shared Sub AutoSelect(ByRef Cmb As HKComboBox, ByVal e As System.Windows.Forms.KeyEventArgs)
        intAutoSelect(CObj(Cmb), e)
    End Sub

    ''' <summary>
    ''' Meant for the KeyUp event: after a key that types, selects the first entry that starts
    ''' with the text of the edit field (whatever its case) and marks the part that the entry
    ''' adds, so typing on replaces it.
    ''' </summary>
    Private Shared Sub intAutoSelect(ByRef Cmb As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim Box As ComboBox = DirectCast(Cmb, ComboBox)
        Dim Typed As String = Box.Text

        ' Keys that delete, move the caret, change focus or are modifiers alone end the routine
        ' here. Completing after Back or Delete would put back the characters the user has just
        ' removed.
        Select Case e.KeyCode
            Case Keys.Back, Keys.Delete, Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Home, Keys.End, _
                 Keys.PageUp, Keys.PageDown, Keys.ShiftKey, Keys.ControlKey, Keys.Menu, Keys.Tab, Keys.Return, Keys.Escape
                Exit Sub
        End Select

        ' Example: the entries are "Apple" and "Banana", and the user types "ba". Find selects
        ' "Banana", the box text becomes "Banana", and characters 2 to 5 ("nana") are marked.
        If Typed.Length > 0 AndAlso Find(Cmb, Typed, SelectEntry:=True, PartialFindMethod:=PartialFindMethodConstants.StartsWith) Then
            ' Typed holds the text from before the selection changed the box, so its length is
            ' where the user's own characters end.
            Box.SelectionStart = Typed.Length
            Box.SelectionLength = Box.Text.Length - Typed.Length
        End If
    End Sub

#End Region

#Region ":Finds and selects an entry in a combobox but has NO API calls"

    ''' <summary>
    ''' The text of entry Index: through Items for a ListBox or ComboBox (ObjectUsesItems), through
    ''' List for an HKListBox or HKComboBox.
    ''' </summary>
    Private Shared Function GetItemAsString(ByRef ThisObject As Object, ByVal Index As Integer, ByVal ObjectUsesItems As Boolean) As String

        ' HK controls are read through their List property and the others through Items with
        ' GetItemText. In both cases the displayed text is compared, not the item object.
        If Not ObjectUsesItems Then
            If TypeOf ThisObject Is HKListBox Then Return DirectCast(ThisObject, HKListBox).List(Index)
            Return DirectCast(ThisObject, HKComboBox).List(Index)
        End If
        If TypeOf ThisObject Is ListBox Then Return DirectCast(ThisObject, ListBox).GetItemText(DirectCast(ThisObject, ListBox).Items(Index))
        Return DirectCast(ThisObject, ComboBox).GetItemText(DirectCast(ThisObject, ComboBox).Items(Index))

    End Function

    ''' <summary>
    ''' Hands on the first found entry; -1 and "" when none was found.
    ''' </summary>
    Private Shared Function TakeFirst(ByVal FoundIndices As Collection, ByVal FoundTexts As Collection, ByRef Index As Integer, ByRef FoundText As String) As Boolean
        ' The two collections were filled side by side, so item 1 of each belongs to the same
        ' entry. Collection is 1-based.
        If FoundIndices.Count = 0 Then
            Index = -1
            FoundText = ""
            Return False
        End If
        Index = CInt(FoundIndices(1))
        FoundText = CStr(FoundTexts(1))
        Return True
    End Function

    Private Shared Function GetItemCount(ByVal ThisObject As Object) As Integer
        If TypeOf ThisObject Is ListBox Then Return DirectCast(ThisObject, ListBox).Items.Count
        Return DirectCast(ThisObject, ComboBox).Items.Count
    End Function

    ''' <summary>
    ''' The ItemData of entry Index; 0 for a ListBox or ComboBox, which keep none.
    ''' </summary>
    Private Shared Function GetItemData(ByVal ThisObject As Object, ByVal Index As Integer) As Long
        If TypeOf ThisObject Is HKListBox Then Return DirectCast(ThisObject, HKListBox).ItemData(Index)
        If TypeOf ThisObject Is HKComboBox Then Return DirectCast(ThisObject, HKComboBox).ItemData(Index)
        Return 0
    End Function


    <Description("Finds an entry in the list.")> _
    Public Shared Function Find(ByRef ThisObject As Object, ByVal SearchText As String, Optional ByRef Index As Integer = 0, Optional ByRef FoundText As String = "", Optional ByRef ItemData As Long = 0, Optional ByVal SelectEntry As Boolean = False, Optional ByVal Upper As Boolean = True, Optional ByVal PartialFindMethod As PartialFindMethodConstants = PartialFindMethodConstants.None) As Boolean
        ' Left Nothing here because FindAny replaces it with a new collection.
        Dim FoundIndices As Collection = Nothing
        Dim FoundTexts As New Collection
        Dim FoundItemdata As New Collection

        ItemData = 0
        ' FindAny fills FoundItemdata only for matches, so item 1 exists only when it returns
        ' True. ItemData stays 0 when nothing matched.
        If FindAny(ThisObject, SearchText, FoundIndices, FoundTexts, FoundItemdata, SelectEntry, Upper, PartialFindMethod) Then ItemData = CLng(FoundItemdata(1))
        ' Index, FoundText and ItemData all come from the same first match in list order.
        Return TakeFirst(FoundIndices, FoundTexts, Index, FoundText)
    End Function

    <Description("Finds entries in the list.")> _
    Public Shared Function FindAny(ByRef ThisObject As Object, ByVal SearchText As String, ByRef FoundIndices As Collection, Optional ByRef FoundTexts As Collection = Nothing, Optional ByRef FoundItemdata As Collection = Nothing, Optional ByVal SelectEntry As Boolean = False, Optional ByVal Upper As Boolean = True, Optional ByVal PartialFindMethod As PartialFindMethodConstants = PartialFindMethodConstants.None) As Boolean

        ' True for a plain ListBox or ComboBox, which are read through Items and keep no ItemData.
        Dim ObjectUsesItems As Boolean = Not (TypeOf ThisObject Is HKListBox OrElse TypeOf ThisObject Is HKComboBox)
        Dim ItemText As String

        ' A fresh collection is made on each call, so indices from an earlier search never remain.
        FoundIndices = New Collection
        For Index As Integer = 0 To GetItemCount(ThisObject) - 1
            ItemText = GetItemAsString(ThisObject, Index, ObjectUsesItems)
            ' The test itself is left to DrawingSupport.TextMatches; Upper and PartialFindMethod
            ' pass through unchanged.
            If DrawingSupport.TextMatches(ItemText, SearchText, Upper, PartialFindMethod) Then
                FoundIndices.Add(Index)
                If FoundTexts IsNot Nothing Then FoundTexts.Add(ItemText)
                If FoundItemdata IsNot Nothing Then FoundItemdata.Add(GetItemData(ThisObject, Index))
            End If
        Next

        ' Only the first match, the lowest index, is selected. Setting SelectedIndex raises the
        ' control's selection change events.
        If SelectEntry AndAlso FoundIndices.Count > 0 Then DirectCast(ThisObject, ListControl).SelectedIndex = CInt(FoundIndices(1))
        Return FoundIndices.Count > 0

    End Function

    <Description("Finds an entry in the list with the defined ItemData.")> _
    Public Shared Function FindItemData(ByRef ThisObject As Object, ByVal SearchItemData As Long, Optional ByRef Index As Integer = 0, Optional ByRef FoundText As String = "", Optional ByVal SelectEntry As Boolean = False) As Boolean
        Dim FoundIndices As Collection = Nothing
        Dim FoundTexts As New Collection

        ' Its Boolean result is not needed, because TakeFirst reads the found indices directly.
        FindAnyItemData(ThisObject, SearchItemData, FoundIndices, FoundTexts, SelectEntry)
        Return TakeFirst(FoundIndices, FoundTexts, Index, FoundText)
    End Function

    <Description("Finds an any entry in the list with the defined ItemData.")> _
    Public Shared Function FindAnyItemData(ByRef ThisObject As Object, ByVal SearchItemData As Long, ByRef FoundIndices As Collection, Optional ByRef FoundTexts As Collection = Nothing, Optional ByVal SelectEntry As Boolean = False) As Boolean
        Dim ObjectUsesItems As Boolean = Not (TypeOf ThisObject Is HKListBox OrElse TypeOf ThisObject Is HKComboBox)

        FoundIndices = New Collection
        ' a ListBox or ComboBox keeps no ItemData, so nothing is found there
        If Not ObjectUsesItems Then
            ' Indices are added in ascending order, so item 1 is the lowest index carrying
            ' SearchItemData.
            For Index As Integer = 0 To GetItemCount(ThisObject) - 1
                If GetItemData(ThisObject, Index) = SearchItemData Then
                    FoundIndices.Add(Index)
                    If FoundTexts IsNot Nothing Then FoundTexts.Add(GetItemAsString(ThisObject, Index, ObjectUsesItems))
                End If
            Next
        End If

        ' Selection works as in FindAny, on the first hit only.
        If SelectEntry AndAlso FoundIndices.Count > 0 Then DirectCast(ThisObject, ListControl).SelectedIndex = CInt(FoundIndices(1))
        Return FoundIndices.Count > 0
    End Function

#End Region

End Class

''' <summary>
''' Friend, so it is visible only inside this assembly. It holds the owner-draw state for one
''' LANDERA list or combo control, selected by ControlTypeConstants.
''' </summary>
Friend Class DrawingSupport

#Region "Member variables"

    Private vItemInfos As ItemInfos

#Region "VB6-style values"

    Private DefaultControlBackColor As Color
    Private DefaultControlForeColor As Color
    Private DefaultControlFont As Font
    Private DefaultControlType As ControlTypeConstants
    Private DefaultImageList As ImageList
    Private DefaultImageAlignment As HKVerticalAlignment
    Private DefaultTextAlignment As HKVerticalAlignment
#End Region

    ''' <summary>
    ''' The control this instance draws for, as passed to the constructor.
    ''' </summary>
    Private vSender As Object

#End Region

#Region "Member methods, Sub New"

    'Constructor: simply set the passed information
    Public Sub New(ByVal ControlType As ControlTypeConstants, ByRef sender As Object)

    End Sub

    'Set the default values
    Public Sub Reset()

    End Sub

    ''' <summary>
    ''' Meant to be called from the owner's MeasureItem handler, with the same event arguments.
    ''' </summary>
    Public Sub MeasureItem(ByVal e As System.Windows.Forms.MeasureItemEventArgs)

    End Sub

  
    Private Sub CheckGFXMode()

    End Sub

    Private Function AlignItemContent(ByVal ItemHeight As Integer, ByVal ContentHeight As Integer, ByVal Align As HKVerticalAlignment) As Integer

        Return 0
    End Function


    ''' <summary>
    ''' The selected index is passed separately from the event arguments so the caller decides which
    ''' item counts as selected.
    ''' </summary>
    Public Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs, ByVal SelectedIndex As Integer)

    End Sub

    Private Sub CheckColors(ByVal Index As Integer, ByRef ThisForecolor As Color, ByRef ThisBackColor As Color)

    End Sub

    Private Sub GetPoints(ByVal e As System.Windows.Forms.DrawItemEventArgs, ByRef CheckBoxPt As Point, ByRef ImagePt As Point, ByRef TextPt As Point)

    End Sub

#Region "Find and alignment"

    ''' <summary>
    ''' Whether an entry's text fits the search text, in the way of PartialMethod; Upper compares
    ''' without regard to case.
    ''' </summary>
    Friend Shared Function TextMatches(ByVal ItemText As String, ByVal SearchText As String, ByVal Upper As Boolean, ByVal PartialMethod As PartialFindMethodConstants) As Boolean
        If Upper Then
            ItemText = UCase(ItemText)
            SearchText = UCase(SearchText)
        End If
        Select Case PartialMethod
            Case PartialFindMethodConstants.StartsWith : Return ItemText.StartsWith(SearchText, StringComparison.Ordinal)
            Case PartialFindMethodConstants.EndsWith : Return ItemText.EndsWith(SearchText, StringComparison.Ordinal)
            Case PartialFindMethodConstants.Contains : Return ItemText.Contains(SearchText)
        End Select
        Return ItemText = SearchText
    End Function

    ''' <summary>
    ''' Looks for the first entry of Items that fits SearchText. Answers True when none is found,
    ''' so a caller reads the found state as Not Find(...).
    ''' </summary>
    Public Function Find(ByVal SearchText As String, ByRef Index As Integer, ByRef FoundText As String, ByVal SelectEntry As Boolean, ByVal PartialMethod As PartialFindMethodConstants, ByVal Items As Object, ByVal Upper As Boolean) As Boolean
        For I As Integer = 0 To Items.Count - 1
            If TextMatches(Items.Item(I).ToString, SearchText, Upper, PartialMethod) Then
                Index = I
                FoundText = Items.Item(I).ToString
                If SelectEntry Then vSender.SelectedIndex = I
                Return False
            End If
        Next
        Index = -1
        FoundText = ""
        Return True
    End Function

    ''' <summary>
    ''' Collects every entry of Items that fits SearchText; answers True when none is found.
    ''' </summary>
    Public Function Find(ByVal SearchText As String, ByRef FoundIndices As Collection, ByRef FoundTexts As Collection, ByVal SelectEntry As Boolean, ByVal PartialMethod As PartialFindMethodConstants, ByVal Items As Object, ByVal Upper As Boolean) As Boolean
        If FoundIndices Is Nothing Then FoundIndices = New Collection
        For I As Integer = 0 To Items.Count - 1
            If TextMatches(Items.Item(I).ToString, SearchText, Upper, PartialMethod) Then
                FoundIndices.Add(I)
                If FoundTexts IsNot Nothing Then FoundTexts.Add(Items.Item(I).ToString)
            End If
        Next
        If SelectEntry AndAlso FoundIndices.Count > 0 Then vSender.SelectedIndex = FoundIndices(1)
        Return FoundIndices.Count = 0
    End Function

    ''' <summary>
    ''' The index of the first entry of the control that fits Text without regard to case, or -1.
    ''' </summary>
    Public Function GetEntry(ByVal Text As String, ByVal PartialMethod As PartialFindMethodConstants) As Integer
        Dim Index As Integer = -1
        Find(Text, Index, "", False, PartialMethod, vSender.Items, True)
        Return Index
    End Function

    Public Function GetStringAlignmentFromVerticalAlignment(ByVal Align As HKVerticalAlignment) As StringAlignment
        Select Case Align
            Case HKVerticalAlignment.Center : Return StringAlignment.Center
            Case HKVerticalAlignment.Bottom : Return StringAlignment.Far
        End Select
        Return StringAlignment.Near
    End Function

    ''' <summary>
    ''' The width that a check box takes at the left of an item.
    ''' </summary>
    Public Function CheckWidth(ByVal g As Graphics) As Integer
        Return CheckBoxRenderer.GetGlyphSize(g, VisualStyles.CheckBoxState.UncheckedNormal).Width + 2
    End Function

#End Region

#End Region

    ''' <summary>
    ''' Private nested class, so only DrawingSupport can create or reach it.
    ''' </summary>
    Private Class ItemInfos

#Region "Member variables"

            Private vCheckBoxChecked As Bitmap
            Private vCheckBoxUnchecked As Bitmap
            Private vCheckBoxIndeterminate As Bitmap
            Private vStyle As HKListBox.ListBoxStyleConstants
            Private vParent As Control

#End Region

#Region "Member properties"

        Public ControlType As ControlTypeConstants

            'These will be always the same for all items in HKComboBox
            Private vCheckBoxSize As Size


            'These will be always the same for all items in HKListBox
            Public CheckStates As List(Of CheckState)


            'These will be the same for all items in the HKComboBox or the HKListBox - if the user only wants the same image size for all items
            'or vary according to the image size
            Public ImageSize As Size

            Public ImageAlignment As HKVerticalAlignment

            Public TextAlignment As HKVerticalAlignment

            ''' <summary>
            ''' Fields start at zero, so a new ItemInfos has UseGFXMode = NotChecked until something
            ''' sets it.
            ''' </summary>
            Public UseGFXMode As GFXModeConstants


#End Region

#Region "Member methods"


            Private Sub CreateCheckBoxes()

            End Sub


            Private Function CheckSize(ByVal Size1 As Size, ByVal Size2 As Size) As Size
                Return Nothing
            End Function

            Public Property Style() As HKListBox.ListBoxStyleConstants
            Get
                Return 0
            End Get
            Set(ByVal Value As HKListBox.ListBoxStyleConstants)

            End Set
        End Property


#End Region

            Public ReadOnly Property CheckBoxSize() As Size
                Get
                Return Nothing
                End Get

            End Property


            Public ReadOnly Property CheckBoxChecked() As Bitmap
            Get
                Return Nothing
            End Get

        End Property


            Public ReadOnly Property CheckBoxUnchecked() As Bitmap
            Get
                Return Nothing
            End Get

        End Property

        Public ReadOnly Property CheckBoxIndeterminate() As Bitmap
            Get
                Return Nothing
            End Get
        End Property

    End Class

#Region "Member enumerations"

    ''' <summary>
    ''' Backed by Byte, so a value can also be cast from an Integer in the range 0 to 255.
    ''' </summary>
    Public Enum ControlTypeConstants As Byte
        ComboBox = 0
        ListBox = 1
    End Enum

    ''' <summary>
    ''' NotChecked is 0 so that an unset field reads as "not yet determined" rather than as Off.
    ''' </summary>
    Public Enum GFXModeConstants As Byte
        NotChecked = 0
        Off = 1
        [On] = 2
    End Enum


#End Region


End Class

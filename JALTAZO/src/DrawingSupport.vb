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
        DefaultControlType = ControlType
        vSender = sender
        vItemInfos = New ItemInfos(CType(sender, Control), ControlType)
        Reset()
    End Sub

    'Set the default values
    ''' <summary>
    ''' Reads the colours, font, image list, alignments and (for a list box) the style and check
    ''' states of the control again; called whenever one of them changes.
    ''' </summary>
    Public Sub Reset()
        DefaultControlBackColor = vSender.BackColor
        DefaultControlForeColor = vSender.ForeColor
        DefaultControlFont = vSender.Font
        DefaultImageList = vSender.ImageList
        DefaultImageAlignment = vSender.ImageAlign
        DefaultTextAlignment = vSender.TextAlign

        vItemInfos.ImageAlignment = DefaultImageAlignment
        vItemInfos.TextAlignment = DefaultTextAlignment
        vItemInfos.UseGFXMode = GFXModeConstants.NotChecked
        If DefaultImageList Is Nothing Then
            vItemInfos.ImageSize = Size.Empty
        Else
            vItemInfos.ImageSize = DefaultImageList.ImageSize
        End If

        If DefaultControlType = ControlTypeConstants.ListBox Then
            vItemInfos.CheckStates = vSender.GetItemCheckStates
            vItemInfos.Style = vSender.Style
        Else
            vItemInfos.Style = HKListBox.ListBoxStyleConstants.StandardExtended
        End If
    End Sub

    ''' <summary>
    ''' Meant to be called from the owner's MeasureItem handler, with the same event arguments.
    ''' </summary>
    Public Sub MeasureItem(ByVal e As System.Windows.Forms.MeasureItemEventArgs)
        Dim ThisFont As Font = vSender.Items.Font(e.Index)

        If ThisFont Is Nothing Then ThisFont = DefaultControlFont
        CheckGFXMode()

        e.ItemHeight = Math.Max(ThisFont.Height, vItemInfos.CheckBoxSize.Height)
        If vItemInfos.UseGFXMode = GFXModeConstants.On Then
            e.ItemHeight = Math.Max(e.ItemHeight, vItemInfos.ImageSize.Height)
        End If
        e.ItemHeight += 2
    End Sub

  
    ''' <summary>
    ''' Decides once after each Reset whether images are drawn: On when the control has an image
    ''' list.
    ''' </summary>
    Private Sub CheckGFXMode()
        If vItemInfos.UseGFXMode = GFXModeConstants.NotChecked Then
            If DefaultImageList Is Nothing Then
                vItemInfos.UseGFXMode = GFXModeConstants.Off
            Else
                vItemInfos.UseGFXMode = GFXModeConstants.On
            End If
        End If
    End Sub

    ''' <summary>
    ''' The offset from the item's top at which content of ContentHeight stands when aligned by
    ''' Align.
    ''' </summary>
    Private Function AlignItemContent(ByVal ItemHeight As Integer, ByVal ContentHeight As Integer, ByVal Align As HKVerticalAlignment) As Integer
        Select Case Align
            Case HKVerticalAlignment.Center : Return (ItemHeight - ContentHeight) \ 2
            Case HKVerticalAlignment.Bottom : Return ItemHeight - ContentHeight
        End Select
        Return 0
    End Function


    ''' <summary>
    ''' The selected index is passed separately from the event arguments so the caller decides which
    ''' item counts as selected.
    ''' </summary>
    Public Sub OnDrawItem(ByVal e As System.Windows.Forms.DrawItemEventArgs, ByVal SelectedIndex As Integer)
        Dim ThisForeColor, ThisBackColor As Color
        Dim ThisFont As Font
        Dim ImageIndex As Integer
        Dim CheckBoxPt, ImagePt, TextPt As Point

        ' nothing to draw
        If e.Index < 0 OrElse e.Index >= vSender.Items.Count Then Exit Sub

        CheckGFXMode()
        CheckColors(e.Index, ThisForeColor, ThisBackColor)
        If e.Index = SelectedIndex Then
            ThisForeColor = SystemColors.HighlightText
            ThisBackColor = SystemColors.Highlight
        End If
        ThisFont = vSender.Items.Font(e.Index)
        If ThisFont Is Nothing Then ThisFont = DefaultControlFont
        GetPoints(e, CheckBoxPt, ImagePt, TextPt)

        Using BackBrush As New SolidBrush(ThisBackColor)
            e.Graphics.FillRectangle(BackBrush, e.Bounds)
        End Using

        ' the check box in the item's state
        If vItemInfos.CheckBoxSize.Width > 0 Then
            Select Case vItemInfos.CheckStates(e.Index)
                Case CheckState.Checked : e.Graphics.DrawImageUnscaled(vItemInfos.CheckBoxChecked, CheckBoxPt)
                Case CheckState.Indeterminate : e.Graphics.DrawImageUnscaled(vItemInfos.CheckBoxIndeterminate, CheckBoxPt)
                Case Else : e.Graphics.DrawImageUnscaled(vItemInfos.CheckBoxUnchecked, CheckBoxPt)
            End Select
        End If

        ImageIndex = vSender.Items.ImageIndex(e.Index)
        If vItemInfos.UseGFXMode = GFXModeConstants.On AndAlso ImageIndex >= 0 AndAlso ImageIndex < DefaultImageList.Images.Count Then
            DefaultImageList.Draw(e.Graphics, ImagePt, ImageIndex)
        End If

        Using TextFormat As New StringFormat, TextBrush As New SolidBrush(ThisForeColor)
            TextFormat.LineAlignment = GetStringAlignmentFromVerticalAlignment(vItemInfos.TextAlignment)
            e.Graphics.DrawString(vSender.GetItemText(vSender.Items.Item(e.Index)), ThisFont, TextBrush, _
                New RectangleF(TextPt.X, TextPt.Y, e.Bounds.Right - TextPt.X, e.Bounds.Height), TextFormat)
        End Using

        e.DrawFocusRectangle()
    End Sub

    ''' <summary>
    ''' The item's colours; an empty colour stands for the control's own.
    ''' </summary>
    Private Sub CheckColors(ByVal Index As Integer, ByRef ThisForecolor As Color, ByRef ThisBackColor As Color)
        ThisForecolor = vSender.Items.ForeColor(Index)
        ThisBackColor = vSender.Items.BackColor(Index)
        If ThisForecolor.IsEmpty Then ThisForecolor = DefaultControlForeColor
        If ThisBackColor.IsEmpty Then ThisBackColor = DefaultControlBackColor
    End Sub

    ''' <summary>
    ''' From the left: the check box (list box check-box styles), the image (when there is an
    ''' image list), then the text; each aligned in the item's height.
    ''' </summary>
    Private Sub GetPoints(ByVal e As System.Windows.Forms.DrawItemEventArgs, ByRef CheckBoxPt As Point, ByRef ImagePt As Point, ByRef TextPt As Point)
        Dim X As Integer = e.Bounds.Left + 1

        If vItemInfos.CheckBoxSize.Width > 0 Then
            CheckBoxPt = New Point(X, e.Bounds.Top + AlignItemContent(e.Bounds.Height, vItemInfos.CheckBoxSize.Height, vItemInfos.TextAlignment))
            X += vItemInfos.CheckBoxSize.Width + 2
        End If
        If vItemInfos.UseGFXMode = GFXModeConstants.On Then
            ImagePt = New Point(X, e.Bounds.Top + AlignItemContent(e.Bounds.Height, vItemInfos.ImageSize.Height, vItemInfos.ImageAlignment))
            X += vItemInfos.ImageSize.Width + 2
        End If
        TextPt = New Point(X, e.Bounds.Top)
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
        If vItemInfos.CheckBoxSize.Width = 0 Then Return 0
        Return vItemInfos.CheckBoxSize.Width + 2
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

        Public Sub New(ByVal Parent As Control, ByVal ControlType As ControlTypeConstants)
            vParent = Parent
            Me.ControlType = ControlType
        End Sub

            ''' <summary>
            ''' Draws the three check-box bitmaps for the check-box styles (flat for CheckBoxFlat and
            ''' CheckBoxPopup), no taller than the parent's font; other styles have none.
            ''' </summary>
            Private Sub CreateCheckBoxes()
                Dim Flat As ButtonState = ButtonState.Normal

                If ControlType <> ControlTypeConstants.ListBox OrElse vStyle < HKListBox.ListBoxStyleConstants.CheckBox Then
                    vCheckBoxSize = Size.Empty
                    vCheckBoxChecked = Nothing
                    vCheckBoxUnchecked = Nothing
                    vCheckBoxIndeterminate = Nothing
                    Exit Sub
                End If

                If vStyle <> HKListBox.ListBoxStyleConstants.CheckBox Then Flat = ButtonState.Flat
                vCheckBoxSize = CheckSize(New Size(13, 13), New Size(vParent.Font.Height, vParent.Font.Height))
                vCheckBoxUnchecked = CreateCheckBox(Flat, False)
                vCheckBoxChecked = CreateCheckBox(Flat Or ButtonState.Checked, False)
                vCheckBoxIndeterminate = CreateCheckBox(Flat Or ButtonState.Checked, True)
            End Sub

            Private Function CreateCheckBox(ByVal State As ButtonState, ByVal Mixed As Boolean) As Bitmap
                Dim Bmp As New Bitmap(vCheckBoxSize.Width, vCheckBoxSize.Height)

                Using g As Graphics = Graphics.FromImage(Bmp)
                    If Mixed Then
                        ControlPaint.DrawMixedCheckBox(g, New Rectangle(Point.Empty, vCheckBoxSize), State)
                    Else
                        ControlPaint.DrawCheckBox(g, New Rectangle(Point.Empty, vCheckBoxSize), State)
                    End If
                End Using
                Return Bmp
            End Function

            ''' <summary>
            ''' The size that fits in both: the smaller width and the smaller height.
            ''' </summary>
            Private Function CheckSize(ByVal Size1 As Size, ByVal Size2 As Size) As Size
                Return New Size(Math.Min(Size1.Width, Size2.Width), Math.Min(Size1.Height, Size2.Height))
            End Function

            Public Property Style() As HKListBox.ListBoxStyleConstants
            Get
                Return vStyle
            End Get
            Set(ByVal Value As HKListBox.ListBoxStyleConstants)
                vStyle = Value
                CreateCheckBoxes()
            End Set
        End Property


#End Region

            Public ReadOnly Property CheckBoxSize() As Size
                Get
                Return vCheckBoxSize
                End Get

            End Property


            Public ReadOnly Property CheckBoxChecked() As Bitmap
            Get
                Return vCheckBoxChecked
            End Get

        End Property


            Public ReadOnly Property CheckBoxUnchecked() As Bitmap
            Get
                Return vCheckBoxUnchecked
            End Get

        End Property

        Public ReadOnly Property CheckBoxIndeterminate() As Bitmap
            Get
                Return vCheckBoxIndeterminate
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

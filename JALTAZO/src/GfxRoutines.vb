''' <summary>
''' Provides shared helpers that paint one bitmap over another, combine icons the same way, and
''' scale bitmaps while keeping their aspect ratio. The MergePictures overloads all end in
''' intMergePictures, which takes the transparent color as Nothing, a Color, or a Point whose pixel
''' gives the color. The MergeIcons overloads end in intMergeIcons, which first clears the bottom
''' icon's chosen color, then reuses intMergePictures for the top and turns the bitmap back into an
''' icon through ConvertBitmapToIcon. The shared constructor calls
''' License.ReadLicenseInformation(False) once, before any member of the class is first used.
''' </summary>
Public Class GfxRoutines

    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

#Region "Picture Related Functions"
    ''' <summary>
    ''' Wraps a Windows icon handle made from the bitmap's pixels, so the merge routines can return
    ''' their bitmap result as an Icon.
    ''' </summary>
    Public Shared Function ConvertBitmapToIcon(ByVal Bmp As Bitmap) As Icon
        Return Icon.FromHandle(Bmp.GetHicon)
    End Function
    Public Shared Function MergePictures(ByVal Bottom As Bitmap, ByVal Top As Bitmap) As Bitmap
        ' Nothing stays Nothing as an Object, so no color is cleared and the top picture is drawn
        ' as it is.
        Return intMergePictures(Bottom, Top, Nothing)
    End Function
    Public Shared Function MergePictures(ByVal Bottom As Bitmap, ByVal Top As Bitmap, ByVal TransparentColor As Color) As Bitmap
        Return intMergePictures(Bottom, Top, TransparentColor)
    End Function
    Public Shared Function MergePictures(ByVal Bottom As Bitmap, ByVal Top As Bitmap, ByVal TransparentColor As Point) As Bitmap
        Return intMergePictures(Bottom, Top, TransparentColor)
    End Function

    Private Shared Function intMergePictures(ByVal Bottom As Bitmap, ByVal Top As Bitmap, ByVal TransparentColor As Object) As Bitmap
        Dim Result As New Bitmap(Bottom)
        Dim TopPicture As New Bitmap(Top)

        ' the transparent color is given as a color or as the point of the top picture that has it
        If TypeOf TransparentColor Is Point Then
            ' The pixel is read from the original Top before the copy is changed. For example,
            ' Point(0, 0) makes the top-left corner's color the one to clear.
            TransparentColor = Top.GetPixel(TransparentColor.X, TransparentColor.Y)
        End If
        If TransparentColor IsNot Nothing Then
            TopPicture.MakeTransparent(TransparentColor)
        End If

        Using g As Graphics = Graphics.FromImage(Result)
            ' Result has Bottom's size, so the top is drawn at the top-left corner in its own
            ' size, and anything past Bottom's width or height is cut off.
            g.DrawImage(TopPicture, 0, 0, Top.Width, Top.Height)
        End Using

        Return Result
    End Function

    Public Shared Function MergeIcons(ByVal Bottom As Icon, ByVal Top As Icon) As Icon
        Return intMergeIcons(Bottom, Top, Nothing, Nothing)
    End Function
    Public Shared Function MergeIcons(ByVal Bottom As Icon, ByVal TransparentColorBottom As Color, ByVal Top As Icon) As Icon
        Return intMergeIcons(Bottom, Top, TransparentColorBottom, Nothing)
    End Function
    Public Shared Function MergeIcons(ByVal Bottom As Icon, ByVal TransparentColorBottomLocation As Point, ByVal Top As Icon) As Icon
        Return intMergeIcons(Bottom, Top, TransparentColorBottomLocation, Nothing)
    End Function
    Public Shared Function MergeIcons(ByVal Bottom As Icon, ByVal Top As Icon, ByVal TransparentColorTop As Color) As Icon
        Return intMergeIcons(Bottom, Top, Nothing, TransparentColorTop)
    End Function
    Public Shared Function MergeIcons(ByVal Bottom As Icon, ByVal Top As Icon, ByVal TransparentColorTopLocation As Point) As Icon
        Return intMergeIcons(Bottom, Top, Nothing, TransparentColorTopLocation)
    End Function
    Public Shared Function MergeIcons(ByVal Bottom As Icon, ByVal TransparentColorBottom As Color, ByVal Top As Icon, ByVal TransparentColorTop As Color) As Icon
        Return intMergeIcons(Bottom, Top, TransparentColorBottom, TransparentColorTop)
    End Function
    Public Shared Function MergeIcons(ByVal Bottom As Icon, ByVal TransparentColorBottomLocation As Point, ByVal Top As Icon, ByVal TransparentColorTopLocation As Point) As Icon
        Return intMergeIconsLocation(Bottom, Top, TransparentColorBottomLocation, TransparentColorTopLocation)
    End Function

    Private Shared Function intMergeIcons(ByVal Bottom As Icon, ByVal Top As Icon, ByVal TransparentColorBottom As Object, ByVal TransparentColorTop As Object) As Icon
        Dim BottomPicture As Bitmap = Bottom.ToBitmap

        ' the transparent colors are given as colors or as the points of the icons that have them
        If TypeOf TransparentColorBottom Is Point Then
            ' A Point is looked up in the bottom bitmap itself, so it must lie inside the bottom
            ' icon's size.
            TransparentColorBottom = BottomPicture.GetPixel(TransparentColorBottom.X, TransparentColorBottom.Y)
        End If
        If TransparentColorBottom IsNot Nothing Then
            BottomPicture.MakeTransparent(TransparentColorBottom)
        End If

        Return ConvertBitmapToIcon(intMergePictures(BottomPicture, Top.ToBitmap, TransparentColorTop))
    End Function
    Private Shared Function intMergeIconsLocation(ByVal Bottom As Icon, ByVal Top As Icon, ByVal TransparentColorBottomLocation As Point, ByVal TransparentColorTopLocation As Point) As Icon
        Return intMergeIcons(Bottom, Top, TransparentColorBottomLocation, TransparentColorTopLocation)
    End Function

    Public Shared Function ResizePicture(ByVal Bmp As Bitmap, ByVal Ratio As Single) As Bitmap
        ' Both sides use the same ratio and are rounded by CInt. For example, 200×100 at 0.5 gives
        ' 100×50.
        Return New Bitmap(Bmp, CInt(Bmp.Width * Ratio), CInt(Bmp.Height * Ratio))
    End Function
    Public Shared Function ResizePicture(ByVal Bmp As Bitmap, ByVal NewWidthOrHeight As Integer, ByVal ParameterIsWidth As Boolean) As Bitmap
        ' ScaleHeight takes the value as the new width and derives the height, and ScaleWidth does
        ' the reverse. For example, 400×300 with 200 as the width gives 200×150.
        If ParameterIsWidth Then
            Return ScaleHeight(Bmp, NewWidthOrHeight)
        Else
            Return ScaleWidth(Bmp, NewWidthOrHeight)
        End If
    End Function
    Public Shared Function ResizePicture(ByVal Bmp As Bitmap, ByVal SizeToFit As Size) As Bitmap
        ' the side that is relatively longer decides, so the picture fits into the size
        If Bmp.Width / Bmp.Height > SizeToFit.Width / SizeToFit.Height Then
            Return ScaleHeight(Bmp, SizeToFit.Width)
        Else
            Return ScaleWidth(Bmp, SizeToFit.Height)
        End If
    End Function

    Private Shared Function ScaleWidth(ByVal bmp As Bitmap, ByVal NewHeight As Integer) As Bitmap
        ' For example, 400×300 scaled to height 150 gives a width of CInt(400*150/300) = 200.
        Return New Bitmap(bmp, CInt(bmp.Width * NewHeight / bmp.Height), NewHeight)
    End Function
    Private Shared Function ScaleHeight(ByVal bmp As Bitmap, ByVal NewWidth As Integer) As Bitmap
        Return New Bitmap(bmp, NewWidth, CInt(bmp.Height * NewWidth / bmp.Width))
    End Function
#End Region

End Class

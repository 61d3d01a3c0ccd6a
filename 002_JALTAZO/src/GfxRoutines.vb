Public Class GfxRoutines

    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

#Region "Picture Related Functions"
    Public Shared Function ConvertBitmapToIcon(ByVal Bmp As Bitmap) As Icon
    End Function
    Public Shared Function MergePictures(ByVal Bottom As Bitmap, ByVal Top As Bitmap) As Bitmap
    End Function
    Public Shared Function MergePictures(ByVal Bottom As Bitmap, ByVal Top As Bitmap, ByVal TransparentColor As Color) As Bitmap
    End Function
    Public Shared Function MergePictures(ByVal Bottom As Bitmap, ByVal Top As Bitmap, ByVal TransparentColor As Point) As Bitmap
    End Function

    Private Shared Function intMergePictures(ByVal Bottom As Bitmap, ByVal Top As Bitmap, ByVal TransparentColor As Object) As Bitmap
    End Function

    Public Shared Function MergeIcons(ByVal Bottom As Icon, ByVal Top As Icon) As Icon
    End Function
    Public Shared Function MergeIcons(ByVal Bottom As Icon, ByVal TransparentColorBottom As Color, ByVal Top As Icon) As Icon
    End Function
    Public Shared Function MergeIcons(ByVal Bottom As Icon, ByVal TransparentColorBottomLocation As Point, ByVal Top As Icon) As Icon
    End Function
    Public Shared Function MergeIcons(ByVal Bottom As Icon, ByVal Top As Icon, ByVal TransparentColorTop As Color) As Icon
    End Function
    Public Shared Function MergeIcons(ByVal Bottom As Icon, ByVal Top As Icon, ByVal TransparentColorTopLocation As Point) As Icon
    End Function
    Public Shared Function MergeIcons(ByVal Bottom As Icon, ByVal TransparentColorBottom As Color, ByVal Top As Icon, ByVal TransparentColorTop As Color) As Icon
    End Function
    Public Shared Function MergeIcons(ByVal Bottom As Icon, ByVal TransparentColorBottomLocation As Point, ByVal Top As Icon, ByVal TransparentColorTopLocation As Point) As Icon
    End Function

    Private Shared Function intMergeIcons(ByVal Bottom As Icon, ByVal Top As Icon, ByVal TransparentColorBottom As Object, ByVal TransparentColorTop As Object) As Icon
    End Function
    Private Shared Function intMergeIconsLocation(ByVal Bottom As Icon, ByVal Top As Icon, ByVal TransparentColorBottomLocation As Point, ByVal TransparentColorTopLocation As Point) As Icon
    End Function

    Public Shared Function ResizePicture(ByVal Bmp As Bitmap, ByVal Ratio As Single) As Bitmap
    End Function
    Public Shared Function ResizePicture(ByVal Bmp As Bitmap, ByVal NewWidthOrHeight As Integer, ByVal ParameterIsWidth As Boolean) As Bitmap
    End Function
    Public Shared Function ResizePicture(ByVal Bmp As Bitmap, ByVal SizeToFit As Size) As Bitmap
    End Function

    Private Shared Function ScaleWidth(ByVal bmp As Bitmap, ByVal NewHeight As Integer) As Bitmap
    End Function
    Private Shared Function ScaleHeight(ByVal bmp As Bitmap, ByVal NewWidth As Integer) As Bitmap
    End Function
#End Region

End Class

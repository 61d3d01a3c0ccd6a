Imports GfxResources.Videos

Friend Class frmStatus
    Public Sub FormData(ByVal FormText As String, ByVal MessageString As String, ByVal Anim As GIFConstants, ByVal TopMost As Boolean)
    End Sub

    Private Sub ReArrange(ByVal PicBoxWidth As Integer, ByVal PicBoxHeight As Integer, ByVal szmod As PictureBoxSizeMode)
    End Sub
End Class

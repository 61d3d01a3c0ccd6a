' Shows a status window with a title, a message and an optional animation from GetGIF. FormData
' fills the controls, and ReArrange then sizes the window around them.
Imports GfxResources.Videos

Friend Class frmStatus
    Public Sub FormData(ByVal FormText As String, ByVal MessageString As String, ByVal Anim As GIFConstants, ByVal TopMost As Boolean)
        Me.Text = FormText
        lblCopyData.Text = MessageString
        Me.TopMost = TopMost
        picAnim.Image = GetGIF(Anim)
        If picAnim.Image Is Nothing Then
            ReArrange(0, 0, PictureBoxSizeMode.Normal)
        Else
            ReArrange(picAnim.Image.Width, picAnim.Image.Height, PictureBoxSizeMode.CenterImage)
        End If
    End Sub

    Private Sub ReArrange(ByVal PicBoxWidth As Integer, ByVal PicBoxHeight As Integer, ByVal szmod As PictureBoxSizeMode)
        picAnim.SizeMode = szmod
        picAnim.Size = New Size(PicBoxWidth, PicBoxHeight)
        ' Without an image, the picture is hidden and the label moves up into its place.
        picAnim.Visible = (PicBoxHeight > 0)
        ' The label is at least 300 pixels wide and as tall as its wrapped text. The picture is
        ' centred last because that needs the final window width.
        lblCopyData.Width = Math.Max(300, PicBoxWidth)
        lblCopyData.Height = TextRenderer.MeasureText(lblCopyData.Text, lblCopyData.Font, New Size(lblCopyData.Width, 0), TextFormatFlags.WordBreak).Height
        If PicBoxHeight > 0 Then
            lblCopyData.Top = picAnim.Bottom + 12
        Else
            lblCopyData.Top = picAnim.Top
        End If
        Me.ClientSize = New Size(lblCopyData.Right + 12, lblCopyData.Bottom + 12)
        picAnim.Left = (Me.ClientSize.Width - PicBoxWidth) \ 2
    End Sub
End Class

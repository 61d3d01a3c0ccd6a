Partial Class frmImgLists
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents imglFolders As System.Windows.Forms.ImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.imglFolders = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'imglFolders
        '
        Me.imglFolders.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imglFolders.ImageSize = New System.Drawing.Size(16, 16)
        Me.imglFolders.Images.Add("Drive", New System.Drawing.Bitmap(16, 16))
        Me.imglFolders.Images.Add("Folder", New System.Drawing.Bitmap(16, 16))
        Me.imglFolders.Images.Add("OpenFolder", New System.Drawing.Bitmap(16, 16))
        '
        'frmImgLists
        '
        Me.ClientSize = New System.Drawing.Size(120, 40)
        Me.Name = "frmImgLists"
        Me.Text = "frmImgLists"
        Me.ResumeLayout(False)
    End Sub
End Class

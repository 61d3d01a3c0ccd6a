''' <summary>
''' Form whose constructor only runs the designer's InitializeComponent.
''' </summary>
Friend Class frmImgLists

    Public Sub New()
        InitializeComponent()
    End Sub

End Class

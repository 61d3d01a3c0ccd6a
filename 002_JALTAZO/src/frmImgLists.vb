Friend Class frmImgLists

End Class

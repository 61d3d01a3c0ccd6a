''' <summary>
''' Enables a menu item only when at least one of its sub items is enabled; an empty sub menu
''' disables it. The cast requires the passed menu to be a MenuItem. First use of the class also
''' triggers the one-time license file read.
''' </summary>
Public Class MenuRoutines

    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

#Region " HideShow top menu "
    <System.ComponentModel.Description("Enables a menu entry if there is at least one enabled entry in the sub menu.")> _
    Public Shared Sub EnableTopMenu(ByVal ThisMenu As Menu)
        Dim EnableMenu As Boolean = False

        For Each ThisItem As MenuItem In ThisMenu.MenuItems
            If ThisItem.Enabled Then EnableMenu = True
        Next

        CType(ThisMenu, MenuItem).Enabled = EnableMenu
    End Sub
#End Region

End Class

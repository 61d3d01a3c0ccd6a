Public Class MenuRoutines

    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

#Region " HideShow top menu "
    <System.ComponentModel.Description("Enables a menu entry if there is at least one enabled entry in the sub menu.")> _
    Public Shared Sub EnableTopMenu(ByVal ThisMenu As Menu)
    End Sub
#End Region

End Class

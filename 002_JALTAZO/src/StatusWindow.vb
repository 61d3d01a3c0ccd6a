Imports System.Runtime.InteropServices
Imports JALTAZO.FloppyDiskConstants
Imports JALTAZO.Translation

Public Class StatusWindow

#Region "Private Variables"

    Private Shared frmThread As System.Threading.Thread = Nothing
    Private Shared frm As frmStatus = Nothing

#End Region

#Region "Constructors"

    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Displays a status dialog.
    ''' </summary>
    <System.ComponentModel.Description("Displays a status dialog.")> _
    Public Shared Sub Show(ByVal FormText As String, ByVal MessageString As String, ByVal Anim As GfxResources.Videos.GIFConstants, ByVal TopMost As Boolean)
    End Sub

    ''' <summary>
    ''' Closes a status dialog.
    ''' </summary>
    <System.ComponentModel.Description("Closes a status dialog.")> _
    Public Shared Sub Close()
    End Sub

#End Region

End Class

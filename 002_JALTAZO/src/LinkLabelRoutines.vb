Public Class LinkLabelRoutines

    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

#Region " Links "
    ''' <summary>
    ''' Creates links in a LinkLabel control.
    ''' </summary>
    ''' <param name="ThisLinkLabel">LinkLabel control to set the link in.</param>
    ''' <param name="Text">Text with links that are marked with the \ character.</param>
    ''' <param name="Links">Collection of links.</param>
    <System.ComponentModel.Description("Sets a link for a LinkLabel control. The link text has to be surrounded with backslashes (\This is a link\).")> _
    Public Shared Sub SetLinks(ByRef ThisLinkLabel As LinkLabel, ByVal Text As String, Optional ByVal Links As Collection = Nothing)
    End Sub

    Private Shared Function CutString(ByVal ThisString As String, ByVal Position As Integer) As String
        Return ""
    End Function
#End Region

End Class

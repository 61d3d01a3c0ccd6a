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
        Dim LinkAreas As New List(Of LinkArea)
        Dim LinkStart As Integer
        Dim LinkEnd As Integer

        ' each pair of backslashes marks a link; the backslashes are cut out of the text
        LinkStart = InStr(Text, "\")
        Do While LinkStart > 0
            Text = CutString(Text, LinkStart)
            LinkEnd = InStr(LinkStart, Text, "\")
            If LinkEnd = 0 Then Exit Do
            Text = CutString(Text, LinkEnd)
            LinkAreas.Add(New LinkArea(LinkStart - 1, LinkEnd - LinkStart))
            LinkStart = InStr(LinkEnd, Text, "\")
        Loop

        ThisLinkLabel.Text = Text
        ThisLinkLabel.Links.Clear()
        For i As Integer = 0 To LinkAreas.Count - 1
            If Links Is Nothing Then
                ThisLinkLabel.Links.Add(LinkAreas(i).Start, LinkAreas(i).Length)
            Else
                ThisLinkLabel.Links.Add(LinkAreas(i).Start, LinkAreas(i).Length, Links(i + 1))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the string without the character at the position (1-based, as InStr gives it).
    ''' </summary>
    Private Shared Function CutString(ByVal ThisString As String, ByVal Position As Integer) As String
        Return Left(ThisString, Position - 1) & Mid(ThisString, Position + 1)
    End Function
#End Region

End Class

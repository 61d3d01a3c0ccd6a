Namespace Global

    ''' <summary>
    ''' The library's pictures and animations. It stands in the global namespace, as the files
    ''' import it without the JALTAZO prefix.
    ''' </summary>
    Public Class GfxResources

        Public Class Videos

            ''' <summary>
            ''' The animations that a status window can show.
            ''' </summary>
            Public Enum GIFConstants As Byte
                None = 0
                CopyFiles = 1
                MoveFiles = 2
                DeleteFiles = 3
                EmptyRecycleBin = 4
                SearchFiles = 5
                SearchComputer = 6
                Download = 7
            End Enum

            ''' <summary>
            ''' Returns the animation as an Image, from the embedded file Resources/Videos/&lt;name&gt;.gif;
            ''' Nothing for None.
            ''' </summary>
            <System.ComponentModel.Description("Returns the animation of a status window.")> _
            Public Shared Function GetGIF(ByVal Anim As GIFConstants) As System.Drawing.Image
                If Anim = GIFConstants.None Then Return Nothing
                ' GDI+ needs the stream open as long as the animation runs.
                Return System.Drawing.Image.FromStream(GetType(GfxResources).Assembly.GetManifestResourceStream("JALTAZO.Resources.Videos." & Anim.ToString & ".gif"))
            End Function

        End Class

    End Class

End Namespace

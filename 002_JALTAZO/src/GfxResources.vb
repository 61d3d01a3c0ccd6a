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

        End Class

    End Class

End Namespace

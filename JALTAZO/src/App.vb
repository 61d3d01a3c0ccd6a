''' <summary>
''' Facts about the running program, as VB6's App object gave them.
''' </summary>
Friend Class App

    ''' <summary>
    ''' The file name of the running program, with or without its extension.
    ''' </summary>
    Public Shared Function EXEName(ByVal WithExtension As Boolean) As String
        Dim ThisAssembly As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()
        If ThisAssembly Is Nothing Then ThisAssembly = Reflection.Assembly.GetExecutingAssembly()
        If WithExtension Then Return IO.Path.GetFileName(ThisAssembly.Location)
        Return IO.Path.GetFileNameWithoutExtension(ThisAssembly.Location)
    End Function

End Class

Public Class HKDebug

  Private Shared FileName As String = App.EXEName(False) & ".txt"
  Private Shared Path As String = _
    My.Computer.FileSystem.SpecialDirectories.Desktop

#Region " methods "

  Public Shared Sub WriteLine(ByVal PathOrFileName As String, ByVal WriteLine As String)

    SetPathOrFileName(PathOrFileName)
    HKDebug.WriteLine(WriteLine)

  End Sub

  Public Shared Sub WriteLine(ByVal WriteLine As String)
    IO.File.AppendAllText(IO.Path.Combine(Path, FileName), WriteLine & Environment.NewLine)
  End Sub

  Private Shared Sub SetPathOrFileName(ByVal PathOrFileName As String)

    ' a folder becomes the path, anything else the file name (with or without its own path)
    If IO.Directory.Exists(PathOrFileName) Then
      Path = PathOrFileName
    Else
      FileName = PathOrFileName
    End If

  End Sub

#End Region

End Class

Public Class HKDebug

  Private Shared FileName As String = App.EXEName(False) & ".txt"
  Private Shared Path As String = _
    My.Computer.FileSystem.SpecialDirectories.Desktop

#Region " methods "

  Public Shared Sub WriteLine(ByVal PathOrFileName As String, ByVal WriteLine As String)

    GetDirectory(PathOrFileName)
    Path = PathOrFileName

  End Sub

  Public Shared Sub WriteLine(ByVal WriteLine As String)
  End Sub

  Private Shared Sub GetDirectory(ByVal ThisDir As String)

    FileName = ThisDir

  End Sub

#End Region

End Class

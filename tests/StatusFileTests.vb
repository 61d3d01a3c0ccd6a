''' <summary>
''' Checks the status-file routines of HKSdb, each in its own new temporary folder. CheckStatusFile
''' answers OK within a second when no status file exists, and ERROR_UNABLE_TO_OPEN_DATABASE when
''' one stays present past the given timeout. KillStatusFile deletes the file and also answers True
''' when none is there.
''' </summary>
Public Class StatusFileTests

    <Fact>
    Public Sub CheckStatusFileAnswersOKAtOnceWithoutStatusFileAndAnErrorWhenItOutlastsTheTimeout()
        Dim Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        Dim Watch As Stopwatch = Stopwatch.StartNew()
        Assert.Equal(HKSdb.JALTAZODatabaseErrors.OK, HKSdb.CheckStatusFile(Folder, True, "EN"))
        Assert.True(Watch.ElapsedMilliseconds < 1000)

        File.WriteAllText(Path.Combine(Folder, HKSdb.STATUSFILENAME), "in use")
        ' The file is never removed, so the call must give up once the timeout of 60 runs out.
        Assert.Equal(HKSdb.JALTAZODatabaseErrors.ERROR_UNABLE_TO_OPEN_DATABASE, HKSdb.CheckStatusFile(Folder, False, "EN", 60))
    End Sub

    <Fact>
    Public Sub KillStatusFileRemovesTheFileAndAnswersTrueWhenNoneIsThere()
        Dim Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        File.WriteAllText(Path.Combine(Folder, HKSdb.STATUSFILENAME), "in use")
        Assert.True(HKSdb.KillStatusFile(Folder))
        Assert.False(File.Exists(Path.Combine(Folder, HKSdb.STATUSFILENAME)))
        Assert.True(HKSdb.KillStatusFile(Folder))
    End Sub

End Class

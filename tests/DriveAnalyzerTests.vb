''' <summary>
''' Opens the drive analyzer's main form, chooses a temporary folder with six files, and checks the
''' file list, its count in the status bar, and that the list shows text.
''' </summary>
Public Class DriveAnalyzerTests

    <Fact>
    Public Sub ChoosingAFolderListsItsFilesAndTheirNumber()
        Dim Folder As String = FilesAndFoldersTests.MakeFolder()
        Dim Folders As HKDirListBox = Nothing
        Dim Files As HKListBox = Nothing
        Dim Status As StatusBar = Nothing
        Using Main As New DriveAnalyzer.frmMain
            ' Only the form's top-level controls are searched, and the last one of each type wins.
            For Each ThisControl As Control In Main.Controls
                If TypeOf ThisControl Is HKDirListBox Then Folders = CType(ThisControl, HKDirListBox)
                If TypeOf ThisControl Is HKListBox Then Files = CType(ThisControl, HKListBox)
                If TypeOf ThisControl Is StatusBar Then Status = CType(ThisControl, StatusBar)
            Next
            Main.Show()
            Folders.Path = Folder
            ' The six files include the hidden and the read-only one from MakeFolder.
            Assert.Equal(6, Files.ListCount)
            Assert.Equal("6 files", Status.Panels(0).Text)
            Assert.True(ListAndComboBoxTests.ShowsText(Files, 5))
        End Using
    End Sub

End Class

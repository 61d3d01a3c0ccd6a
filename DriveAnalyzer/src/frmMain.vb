Namespace DriveAnalyzer

    ''' <summary>
    ''' DriveAnalyzer's window: a folder tree, the files of the chosen folder and their number.
    ''' </summary>
    Public Class frmMain
        Inherits Form

        Private WithEvents dirFolders As New HKDirListBox
        Private lstFiles As New HKListBox
        Private sbStatus As New StatusBar
        Private pnlFileCount As New StatusBarPanel

        Public Sub New()
            Text = "DriveAnalyzer"
            Size = New Size(800, 600)
            dirFolders.Dock = DockStyle.Left
            dirFolders.Width = 300
            lstFiles.Dock = DockStyle.Fill
            sbStatus.ShowPanels = True
            sbStatus.Panels.Add(pnlFileCount)
            Controls.AddRange(New Control() {lstFiles, dirFolders, sbStatus})
            ShowFiles()
        End Sub

        Private Sub dirFolders_Change() Handles dirFolders.Change
            ShowFiles()
        End Sub

        ''' <summary>
        ''' Lists the files of the chosen folder and writes their number to the status bar.
        ''' </summary>
        Private Sub ShowFiles()
            Dim Files As Collection = ReadFromDrive.ReadFiles(dirFolders.Path, "*", False, False, True, False, False, False, False, False)
            lstFiles.Clear()
            For Each FileName As String In Files
                lstFiles.AddItem(FileName)
            Next
            PanelRoutines.SetStringToPanel(Files.Count & " files", pnlFileCount)
        End Sub

    End Class

End Namespace

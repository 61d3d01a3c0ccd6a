''' <summary>
''' Tests file and folder reading, the file, folder and drive list boxes, and the file dialog
''' against temporary folders built by MakeFolder. ReadFiles is checked with comma-separated
''' patterns, in plain mode and in VB6 mode, where attribute settings and Like patterns filter the
''' entries. Names turns each Collection result into one sorted string, so a single assertion
''' compares a whole listing. The list box tests chain property changes and show which ones reread
''' the folder and which events they raise. The dialog tests find the open frmSelectFile through
''' OpenFileForm and click its buttons directly.
''' </summary>
Public Class FilesAndFoldersTests

    ''' <summary>
    ''' A temp folder with several files, a hidden one, a read-only one and two sub folders (one hidden).
    ''' </summary>
    Friend Shared Function MakeFolder() As String
        ' A random name gives each test its own folder, so tests that delete or add files do not
        ' disturb each other.
        Dim Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        ' Every file holds its own name. The leading dot makes ".hidden.txt" a hidden file on
        ' Unix-like systems, as the hidden-attribute assertions below rely on.
        For Each Name As String In {"a.txt", "b.md", "c.txtx", "README", ".hidden.txt", "ro.txt"}
            File.WriteAllText(Path.Combine(Folder, Name), Name)
        Next
        File.SetAttributes(Path.Combine(Folder, "ro.txt"), FileAttributes.ReadOnly)
        ' One call makes both "sub" and "sub/deeper".
        Directory.CreateDirectory(Path.Combine(Folder, "sub", "deeper"))
        Directory.CreateDirectory(Path.Combine(Folder, ".hdir"))
        Return Folder
    End Function

    ''' <summary>
    ''' Ordinal sorting fixes the order whatever order the collection has: "." comes before letters
    ''' and capitals before small letters, e.g. ".hidden.txt,a.txt" and
    ''' "FILE.TXT,File.txt,file.txt".
    ''' </summary>
    Private Shared Function Names(ByVal Found As Collection) As String
        Dim List As New List(Of String)
        For Each Name As String In Found
            List.Add(Name)
        Next
        List.Sort(StringComparer.Ordinal)
        Return String.Join(",", List)
    End Function

    <Fact>
    Public Sub ReadFilesListsFilesOrFoldersOfTwoPatterns()
        Dim Folder As String = MakeFolder()
        ' A space after the comma is accepted. Outside VB6 mode the hidden and read-only files are
        ' listed too, while README and c.txtx match neither pattern.
        Assert.Equal(".hidden.txt,a.txt,b.md,ro.txt", Names(ReadFromDrive.ReadFiles(Folder, "*.txt, *.md", False, False, True, False, False, False, False, False)))
        ' A file matched by two patterns comes once; folders only when asked for.
        Assert.Equal(".hidden.txt,a.txt,c.txtx,ro.txt", Names(ReadFromDrive.ReadFiles(Folder, "*.txt,*.t*", False, False, True, False, False, False, False, False)))
        ' With the fourth argument set and the fifth cleared, only folders are listed, and only
        ' the direct ones: "deeper" lies one level down.
        Assert.Equal(".hdir,sub", Names(ReadFromDrive.ReadFiles(Folder, "*", False, True, False, False, False, False, False, False)))
        ' A missing folder gives an empty collection rather than an error.
        Assert.Equal(0, ReadFromDrive.ReadFiles(Path.Combine(Folder, "missing"), "*", False, False, True, False, False, False, False, False).Count)
        ' Names that differ by case only are different files and folders.
        Dim Cased As String = Path.Combine(Folder, "sub")
        ' Three distinct files only exist on a case-sensitive file system, which this test needs.
        For Each Name As String In {"File.txt", "file.txt", "FILE.TXT"}
            File.WriteAllText(Path.Combine(Cased, Name), Name)
        Next
        Directory.CreateDirectory(Path.Combine(Cased, "Deeper"))
        ' Each file matches both "*" and "*.txt" but is still listed once.
        Assert.Equal("FILE.TXT,File.txt,file.txt", Names(ReadFromDrive.ReadFiles(Cased, "*,*.txt", False, False, True, False, False, False, False, False)))
        ' "Deeper" is made beside the existing "deeper" and both are listed.
        Assert.Equal("Deeper,deeper", Names(ReadFromDrive.ReadFiles(Cased, "*", False, True, False, False, False, False, False, False)))
    End Sub

    <Fact>
    Public Sub ReadFilesInVB6ModeFiltersByAttributesAndLikePatterns()
        Dim Folder As String = MakeFolder()
        ' Normal files only: no hidden, no read-only ones.
        Assert.Equal("README,a.txt,b.md,c.txtx", Names(ReadFromDrive.ReadFiles(Folder, "*", True, False, True, False, False, True, False, False)))
        Assert.Equal(".hidden.txt", Names(ReadFromDrive.ReadFiles(Folder, "*", True, False, True, False, True, False, False, False)))
        Assert.Equal("ro.txt", Names(ReadFromDrive.ReadFiles(Folder, "*", True, False, True, False, False, False, True, False)))
        ' Like patterns, without case.
        Assert.Equal("a.txt,b.md", Names(ReadFromDrive.ReadFiles(Folder, "[AB].*", True, False, True, False, False, True, False, False)))
        ' Ignore accepts a set and a cleared attribute alike.
        Assert.True(ReadFromDrive.CompareAttributes(ThreeStateConstants.Ignore, True) And ReadFromDrive.CompareAttributes(ThreeStateConstants.Ignore, False))
        ' False rejects a set attribute and True rejects a cleared one; the non-short-circuit And
        ' and Or make both calls run.
        Assert.False(ReadFromDrive.CompareAttributes(ThreeStateConstants.False, True) Or ReadFromDrive.CompareAttributes(ThreeStateConstants.True, False))
    End Sub

    <Fact>
    Public Sub FileListBoxListsFilesAndGivesTheChosenOne()
        Dim Folder As String = MakeFolder()
        Dim Box As New FiLiBo
        Dim Changes As String = ""
        AddHandler Box.PathChange, Sub(s) Changes &= "Path "
        AddHandler Box.PatternChange, Sub(s) Changes &= "Pattern "
        ' Pattern is set before Path, so the events arrive in that order, each once.
        Box.Pattern = "*.md,*.txt"
        Box.Path = Folder
        Assert.Equal("Pattern Path ", Changes)
        ' Four files match "*.md" or "*.txt": a.txt, b.md, ro.txt and .hidden.txt.
        Assert.Equal(4, Box.ListCount)
        ' UpperCase changes only the shown names, so the item is found as "A.TXT", while FileName
        ' keeps the real case of the file.
        Box.FileNameCase = FileNameCaseConstants.UpperCase
        Dim i As Integer = Box.Items.IndexOf("A.TXT")
        Box.Selected(i) = True
        Assert.Equal(i, Box.ListIndex)
        Assert.Equal(Path.Combine(Folder, "a.txt"), Box.FileName)
        ' In VB6 behaviour FileName is the bare name without the folder.
        Box.VB6Behavior = True
        Assert.Equal("a.txt", Box.FileName)
        Box.CheckFileExists = True
        File.Delete(Path.Combine(Folder, "a.txt"))
        ' With CheckFileExists, a chosen file that has since been deleted gives an empty FileName.
        Assert.Equal("", Box.FileName)
        Box.MultiSelect = FiLiBo.MultiSelectConstants.Extended
        Assert.Equal(SelectionMode.MultiExtended, Box.SelectionMode)
        ' DontReadFiles leaves the list until ReadFiles is called.
        Box.DontReadFiles = True
        ' With DontReadFiles set, switching to VB6 attribute mode does not reread, so the old four
        ' entries stay.
        Box.VB6AttributeMode = True
        Assert.Equal(4, Box.ListCount)
        Box.ReadFiles()
        ' The reread drops deleted a.txt, read-only ro.txt and hidden .hidden.txt, leaving b.md,
        ' still upper-cased.
        Assert.Equal("B.MD", Box(0))
        Assert.Equal(1, Box.ListCount)
    End Sub

    <Fact>
    Public Sub DirListBoxShowsTheFoldersOfPath()
        Dim Folder As String = MakeFolder()
        Dim Box As New HKDirListBox
        Dim Changes As Integer
        AddHandler Box.Change, Sub() Changes += 1
        Dim Frm As New Form
        Frm.Controls.Add(Box)
        Frm.Show()
        ' The trailing separator is dropped, and Path reads back without it.
        Box.Path = Folder & Path.DirectorySeparatorChar
        Assert.Equal(Folder, Box.Path)
        Assert.Equal(1, Changes)
        ' Both direct folders are listed, the hidden one included; ".hdir" sorts before "sub", so
        ' "sub" is at index 1.
        Assert.Equal(2, Box.ListCount)
        Assert.Equal(Path.Combine(Folder, "sub"), Box(1))
        ' Negative indexes walk upward: -1 is the folder itself and -2 its parent, while ListIndex
        ' -1 means the folder itself is current.
        Assert.Equal(Folder, Box(-1))
        Assert.Equal(Path.GetDirectoryName(Folder), Box(-2))
        Assert.Equal(-1, Box.ListIndex)
        ' The tree stands on the root, and sub folders are read one level ahead.
        Dim Tree As DiLiBo = CType(Box.Controls(0), DiLiBo)
        Assert.Equal(Path.GetPathRoot(Folder), Tree.Nodes(0).Text)
        ' The selected node is the folder; its second child is "sub", whose child "deeper" is
        ' already loaded.
        Assert.Equal("deeper", Tree.SelectedNode.Nodes(1).Nodes(0).Text)
        ' The user choosing a folder changes Path.
        Tree.SelectedNode = Tree.SelectedNode.Nodes(1)
        Assert.Equal(Path.Combine(Folder, "sub"), Box.Path)
        Assert.Equal(2, Changes)
        ' A folder that is not there ends at the last one that is.
        Box.Path = Path.Combine(Folder, "missing", "more")
        Assert.Equal(Folder, Box.Path)
        Assert.Equal(3, Changes)
        ' This resolves to the same folder as before, so no Change is raised.
        Box.Path = Path.Combine(Folder, "missing")
        Assert.Equal(3, Changes)
        Frm.Close()
    End Sub

    <Fact>
    Public Sub DirListBoxFiltersByAttributesAndPattern()
        Dim Folder As String = MakeFolder()
        Dim Box As New HKDirListBox
        Dim PatternChanges As Integer
        AddHandler Box.PatternChange, Sub() PatternChanges += 1
        Box.Path = Folder
        ' By these assertions the second setting is Hidden and the third Normal: hidden False
        ' leaves only "sub".
        Box.SetAttributes(ThreeStateConstants.Ignore, ThreeStateConstants.False, True, ThreeStateConstants.Ignore, ThreeStateConstants.Ignore)
        Assert.Equal(1, Box.ListCount)
        ' Hidden True with Normal cleared leaves only ".hdir".
        Box.SetAttributes(ThreeStateConstants.Ignore, ThreeStateConstants.True, False, ThreeStateConstants.Ignore, ThreeStateConstants.Ignore)
        Assert.Equal(Path.Combine(Folder, ".hdir"), Box(0))
        ' In VB6 attribute mode a False setting leaves the bit out; normal folders still need Normal.
        Box.SetAttributes(ThreeStateConstants.False, ThreeStateConstants.False, True, ThreeStateConstants.False, ThreeStateConstants.False)
        Box.VB6AttributeMode = True
        Assert.Equal(2, Box.ListCount)
        ' "s*" keeps only "sub" and raises PatternChange once.
        Box.Pattern = "s*"
        Assert.Equal(1, PatternChanges)
        Assert.Equal(1, Box.ListCount)
        Box.VB6Look = True
        ' VB6Look turns the tree lines off.
        Assert.False(CType(Box.Controls(0), DiLiBo).ShowLines)
    End Sub

    <Fact>
    Public Sub DriveListBoxListsDrivesAndSelectsOne()
        Dim Box As New DrLiBo
        Dim Changes As Integer
        AddHandler Box.Change, Sub(s) Changes += 1
        Dim Drives() As DriveInfo = DriveInfo.GetDrives()
        ' One entry per drive that DriveInfo reports.
        Assert.Equal(Drives.Length, Box.ListCount)
        ' Clearing the selection first makes setting Drive a real change, so exactly one Change is
        ' expected.
        Box.ListIndex = -1
        Dim Last As DriveInfo = Drives(Drives.Length - 1)
        ' A path below the drive reduces to the drive's own name.
        Box.Drive = Path.Combine(Last.Name, "some", "folder")
        Assert.Equal(Last.Name, Box.Drive)
        Assert.Equal(CInt(Last.DriveType), CInt(Box.DriveType))
        Assert.Equal(1, Changes)
        Assert.Equal(Last.Name, Box.List(Box.ListIndex))
    End Sub

    ''' <summary>
    ''' Nothing means the file dialog's form is no longer open.
    ''' </summary>
    Private Shared Function OpenFileForm() As frmSelectFile
        For Each ThisForm As Form In Application.OpenForms
            If TypeOf ThisForm Is frmSelectFile Then Return CType(ThisForm, frmSelectFile)
        Next
        Return Nothing
    End Function

    <Fact>
    Public Sub FileDialogShowsTheFilesOfTheFilterAndReportsTheChosenOne()
        Dim Folder As String = MakeFolder()
        Dim Dialog As New JALTAZO.FileDialog
        Dim Exists As New List(Of Boolean)
        AddHandler Dialog.OpenButtonClicked, Sub(s, FileExists) Exists.Add(FileExists)
        Dialog.Title = "Pick one"
        Dialog.Path = Folder
        ' Entries are description|patterns pairs, with ";" separating the patterns of one entry,
        ' so the combo box gets two items.
        Dialog.Filter = "Text files|*.txt|Markdown and README|*.md;README"
        ' FilterIndex counts from 1, so this picks "*.md;README", which matches b.md and README.
        Dialog.FilterIndex = 2
        Dialog.Show()
        Dim Frm As frmSelectFile = OpenFileForm()
        Assert.Equal("Pick one", Frm.Text)
        Assert.Equal(2, Frm.cmbFileType.Items.Count)
        Assert.Equal(2, Frm.FileListBox1.ListCount)
        ' Choosing a list entry copies its name into the file name box.
        Frm.FileListBox1.SelectedIndex = Frm.FileListBox1.Items.IndexOf("README")
        Assert.Equal("README", Frm.txtFileName.Text)
        ' Open closes the form, sets FileName to the full path and reports the file as existing.
        Frm.cmdOpen.PerformClick()
        Assert.Equal(Path.Combine(Folder, "README"), Dialog.FileName)
        Assert.Null(OpenFileForm())
        ' In save mode a new name is reported as missing.
        Dialog.SaveMode = True
        Dialog.FileName = "new.txt"
        Dialog.Show()
        Frm = OpenFileForm()
        ' SelectedIndex counts from 0, so 1 is the same second filter, kept from the first
        ' showing.
        Assert.Equal(1, Frm.cmbFileType.SelectedIndex)
        Assert.Equal("&Save", Frm.cmdOpen.Text)
        Frm.cmdOpen.PerformClick()
        ' The first click reported an existing file and the save of the new name a missing one.
        Assert.Equal({True, False}, Exists.ToArray())
    End Sub

    <Fact>
    Public Sub FileDialogShowDialogAnswersCancel()
        Dim Dialog As New JALTAZO.FileDialog
        Dim Cancelled As Boolean
        AddHandler Dialog.CancelButtonClicked, Sub(s) Cancelled = True
        ' ShowDialog blocks, so the timer is armed first; it stops itself at once so that Cancel
        ' is clicked only once.
        Dim Clicker As New Timer With {.Interval = 200}
        AddHandler Clicker.Tick, Sub()
                                     Clicker.Stop()
                                     OpenFileForm().cmdCancel.PerformClick()
                                 End Sub
        Clicker.Start()
        Assert.Equal(MsgBoxResult.Cancel, Dialog.ShowDialog())
        Assert.True(Cancelled)
    End Sub

End Class

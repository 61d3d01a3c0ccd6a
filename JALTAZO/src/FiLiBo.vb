' Lists the files of one folder that match Pattern and the attribute settings, in a list box whose
' entries can be shown in another case. ReadFiles fetches the names through ReadFromDrive into
' colFiles, a 1-based Collection, and rebuilds Items from it, so list index i belongs to
' colFiles(i + 1); FileName and the case conversion rely on that pairing. Each setter of Path,
' Pattern, VB6AttributeMode or an attribute bit reads the folder again at once unless
' DontReadFiles is set, which lets a caller set several of them and then call ReadFiles once.
Imports System.ComponentModel
Imports System.IO

Partial Class FiLiBo

    ''' <summary>
    ''' The names as read from the drive, 1-based and never converted; Items holds the same names in
    ''' FileNameCase.
    ''' </summary>
    Private colFiles As Collection
    Private vPattern As String
    Private vPath As String
    Private vArchive As Boolean
    Private vHidden As Boolean
    Private vNormal As Boolean
    Private vReadOnly As Boolean
    Private vSystem As Boolean
    Private vVB6Behavior As Boolean
    Private vVB6AttributeMode As Boolean
    Private vFileNameCase As FileNameCaseConstants
    ''' <summary>
    ''' Used only by FileName: when set, a selected name whose file is gone gives an empty string.
    ''' </summary>
    Private vCheckFileExists As Boolean
    ''' <summary>
    ''' When True, the setters below only store their value, and the list stays as it is until
    ''' ReadFiles is called.
    ''' </summary>
    Private vDontReadFiles As Boolean

#Region "Public - Properties, Methods"

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The files of the current folder; in VB6 attribute mode the normal ones.
        vPattern = "*.*"
        vPath = CurDir()
        vNormal = True
        ReadFiles()
    End Sub
    ''' <summary>
    ''' The values are cast straight to SelectionMode, so None (1) gives SelectionMode.One, a single
    ''' selection, Simple (2) gives MultiSimple and Extended (3) gives MultiExtended.
    ''' </summary>
    Public Enum MultiSelectConstants As Byte
        None = 1
        Simple = 2
        Extended = 3
    End Enum

    '''''''''''''''''''''''''''
    ''''' "File" properties
    '''''''''''''''''''''''''''

#Region "File properties"

    '''''''''''''''''''''''''''
    ''''' Properties which influence the appearance of files (the public properties),
    ''''' as well as the real file attributes (to be used by the code)
    <Category("Behavior")> _
    <Description("Gets or sets if files/directories with Archive bit set should be displayed.")> _
    Public Property ArchiveBit() As Boolean
        Get
            Return vArchive
        End Get
        Set(ByVal Value As Boolean)
            vArchive = Value
            If Not vDontReadFiles Then ReadFiles()
        End Set
    End Property

    Public Property CheckFileExists() As Boolean
        Get
            Return vCheckFileExists
        End Get
        Set(ByVal Value As Boolean)
            vCheckFileExists = Value
        End Set
    End Property

    Public Property DontReadFiles() As Boolean
        Get
            Return vDontReadFiles
        End Get
        Set(ByVal Value As Boolean)
            vDontReadFiles = Value
        End Set
    End Property

    <Category("Behavior")> _
    <Description("Gets or sets if the file names should be normal (as supplied by file system), lowercase, UPPERCASE or Natural case.")> _
    Public Property FileNameCase() As FileNameCaseConstants
        Get
            Return vFileNameCase
        End Get
        Set(ByVal Value As FileNameCaseConstants)
            vFileNameCase = Value
            ' Each entry is converted again from the name in colFiles, not from its shown text, so
            ' going back to the normal case restores the spelling of the file system: "ReadMe.TXT"
            ' shown as "README.TXT" returns to "ReadMe.TXT".
            For i As Integer = 0 To Items.Count - 1
                Items(i) = SetToCase(i, Value)
            Next
        End Set
    End Property

    <Category("Data")> _
    <Description("Gets or sets the file name.")> _
    Public Property FileName() As String
        Get
            If SelectedIndex < 0 Then Return ""
            ' colFiles is 1-based, hence SelectedIndex + 1; the stored name is used, not the
            ' converted text of the list.
            FileName = CStr(colFiles(SelectedIndex + 1))
            ' With CheckFileExists off this check always passes; with it on, a file deleted since
            ' the list was read gives an empty name.
            If Not intCheckFileExists(FileName) Then Return ""
            ' VB6 gives the name alone, otherwise the full path is given.
            If Not vVB6Behavior Then FileName = IO.Path.Combine(vPath, FileName)
        End Get
        Set(ByVal Value As String)
            ' Only the name part counts, so "C:\Other\a.txt" selects the entry "a.txt" of the
            ' current list whatever folder was given. The comparison is exact against the names as
            ' read, so the case must match the file system's spelling, not the shown case.
            Value = IO.Path.GetFileName(Value)
            ' The selection is cleared first, so a name that is not listed leaves nothing
            ' selected.
            SelectedIndex = -1
            If colFiles Is Nothing Then Exit Property
            For i As Integer = 1 To colFiles.Count
                If CStr(colFiles(i)) = Value Then SelectedIndex = i - 1 : Exit For
            Next
        End Set
    End Property

    <Category("Behavior")> _
    <Description("Gets or sets if files/directories with Hidden bit set should be displayed.")> _
    Public Property HiddenBit() As Boolean
        Get
            Return vHidden
        End Get
        Set(ByVal Value As Boolean)
            vHidden = Value
            If Not vDontReadFiles Then ReadFiles()
        End Set
    End Property

    <Description("Gets or sets if multiple files can be selected.")> _
    Public Property MultiSelect() As MultiSelectConstants
        Get
            Return CType(SelectionMode, MultiSelectConstants)
        End Get
        Set(ByVal Value As MultiSelectConstants)
            SelectionMode = CType(Value, SelectionMode)
        End Set
    End Property

    <Description("Gets or sets if files without any other bits set should be displayed.")> _
    <Category("Behavior")> _
    Public Property NormalBit() As Boolean
        Get
            Return vNormal
        End Get
        Set(ByVal Value As Boolean)
            vNormal = Value
            If Not vDontReadFiles Then ReadFiles()
        End Set
    End Property

    <Category("Behavior")> _
    <Description("Gets or sets if files/directories with ReadOnly bit set should be displayed.")> _
    Public Property ReadOnlyBit() As Boolean
        Get
            Return vReadOnly
        End Get
        Set(ByVal Value As Boolean)
            vReadOnly = Value
            If Not vDontReadFiles Then ReadFiles()
        End Set
    End Property

    Public Property Selected(ByVal Index As Integer) As Boolean
        Get
            Return GetSelected(Index)
        End Get
        Set(ByVal Value As Boolean)
            SetSelected(Index, Value)
        End Set
    End Property

    <Description("Gets or sets if files/directories with System bit set should be displayed.")> _
    <Category("Behavior")> _
    Public Property SystemBit() As Boolean
        Get
            Return vSystem
        End Get
        Set(ByVal Value As Boolean)
            vSystem = Value
            If Not vDontReadFiles Then ReadFiles()
        End Set
    End Property

    <Description("Gets or sets if the FileListBox should have VB6 behavior.")> _
    <Category("Behavior")> _
    Public Property VB6Behavior() As Boolean
        Get
            Return vVB6Behavior
        End Get
        Set(ByVal Value As Boolean)
            vVB6Behavior = Value
        End Set
    End Property

    <Description("Ges or sets how the FileListBox should handle file attributes.")> _
    <Category("Behavior")> _
    Public Property VB6AttributeMode() As Boolean
        Get
            Return vVB6AttributeMode
        End Get
        Set(ByVal Value As Boolean)
            vVB6AttributeMode = Value
            If Not vDontReadFiles Then ReadFiles()
        End Set
    End Property

#End Region


    '''''''''''''''''''''''''''''
    ''''' "List" property
    '''''''''''''''''''''''''''''
#Region "List property members"

    <Description("Gets or sets the string value of the specified item.")> _
    <Browsable(False)> _
    Default Public ReadOnly Property List(ByVal Index As Integer) As String
        Get
            ' The shown text, so it follows FileNameCase; FileName gives the stored spelling
            ' instead.
            Return CStr(Items(Index))
        End Get
    End Property

    <Description("Gets the number of items in the collection.")> _
    <Browsable(False)> _
    Public ReadOnly Property ListCount() As Integer
        Get
            Return Items.Count
        End Get
    End Property

    <Description("Gets or sets the index specifying the selected item")> _
    <Browsable(False)> _
    Public ReadOnly Property ListIndex() As Integer
        Get
            Return SelectedIndex
        End Get
    End Property

#End Region


    '''''''''''''''''''''''''''''
    ''''' "Path" properties
    '''''''''''''''''''''''''''''

    <Description("Gets or sets the selected path.")> _
    <Category("Behavior")> _
    Public Property Path() As String
        Get
            Return vPath
        End Get
        Set(ByVal Value As String)
            ' The comparison is exact, so a path that differs only in case counts as a change and
            ' reads the folder again.
            If Value = vPath Then Exit Property
            vPath = Value
            ' PathChange is raised before the files are read, and also when DontReadFiles holds
            ' the reading back.
            RaiseEvent PathChange(Me)
            If Not vDontReadFiles Then ReadFiles()
        End Set
    End Property

    <Description("Gets or sets the file pattern which is used to display files or directories.")> _
    <Category("Behavior")> _
    Public Property Pattern() As String
        Get
            Return vPattern
        End Get
        Set(ByVal Value As String)
            If Value = vPattern Then Exit Property
            vPattern = Value
            RaiseEvent PatternChange(Me)
            If Not vDontReadFiles Then ReadFiles()
        End Set
    End Property

    <Description("Reads the file names and adds them to the list.")> _
    Public Sub ReadFiles()
        ' colFiles is replaced before Items is rebuilt, so the two hold the same names in the same
        ' order again.
        colFiles = ReadFromDrive.ReadFiles(vPath, vPattern, vVB6AttributeMode, False, True, vArchive, vHidden, vNormal, vReadOnly, vSystem)
        ' BeginUpdate and EndUpdate keep the list from repainting for each name added.
        BeginUpdate()
        Items.Clear()
        For i As Integer = 0 To colFiles.Count - 1
            Items.Add(SetToCase(i, vFileNameCase))
        Next
        EndUpdate()
    End Sub

#End Region

    '''''''''''''''''''''''''''
    ''''' Events
    Event PathChange(ByVal sender As Object)
    Event PatternChange(ByVal sender As Object)

    '''''''''''''''''''''''''''''
    ''''' Supporting (internal) functions (subs)
    '''''''''''''''''''''''''''''

    Private Function intCheckFileExists(ByVal ThisFile As String) As Boolean
        ' Without CheckFileExists no disk access is made.
        If Not vCheckFileExists Then Return True
        ' The name is joined with vPath, as the names are stored without their folder.
        Return File.Exists(IO.Path.Combine(vPath, ThisFile))
    End Function

    '''''''''''''''''''''''''''''
    ''''' Resets the file name case to the chosen value
    Private Function SetToCase(ByVal ThisString As String, ByVal ChosenCase As FileNameCaseConstants) As String
        Select Case ChosenCase
            Case FileNameCaseConstants.LowerCase
                Return LCase(ThisString)
            Case FileNameCaseConstants.UpperCase
                Return UCase(ThisString)
            Case FileNameCaseConstants.NaturalCase
                ' Only the first character is capitalised: "MY FILE.TXT" gives "My file.txt"; an
                ' empty name stays empty.
                Return UCase(Strings.Left(ThisString, 1)) & LCase(Mid(ThisString, 2))
            Case Else
                Return ThisString
        End Select
    End Function

    ''' <summary>
    ''' Looks up the unconverted name by list index; colFiles is 1-based, so index 0 reads
    ''' colFiles(1).
    ''' </summary>
    Private Function SetToCase(ByVal Index As Integer, ByVal ChosenCase As FileNameCaseConstants) As String
        Return SetToCase(CStr(colFiles(Index + 1)), ChosenCase)
    End Function

End Class

' Holds the settings of a file open or save dialog and hands them to a new frmSelectFile each time
' Show or ShowDialog is called, so settings changed while a form is open do not reach it. LoadForm
' copies title, path, filter and display mode into the form and its FileListBox1. When the user
' confirms or cancels, the form's events come back through the WithEvents field frm, whose
' handlers store the chosen file, folder and filter index and raise the dialog's own events.
' ShowDialog returns the form's Result and then disposes the form.
Imports System.ComponentModel

Public Class FileDialog

    Event OpenButtonClicked(ByVal sender As Object, ByVal FileExists As Boolean)
    Event CancelButtonClicked(ByVal sender As Object)

    ''' <summary>
    ''' WithEvents ties OpenClicked and CancelClicked of the form created last to the handlers
    ''' below.
    ''' </summary>
    Private WithEvents frm As frmSelectFile

#Region "Dialog specific properties"

    Private vErrorOnMissingFile As Boolean
    Private vCheckFileExists As Boolean
    Private vFileDisplayMode As FileDisplayModeConstants
    Private vFileName As String = ""
    Private vFilter As String = ""
    ''' <summary>
    ''' 1-based like the filter entries; 1 is the first name and pattern pair.
    ''' </summary>
    Private vFilterIndex As Integer = 1
    Private vPath As String = ""
    Private vSaveMode As Boolean
    Private vTitle As String = ""
    Private vVB6Behavior As Boolean
#End Region

    '***********************************************************************************************************************************************************
    '************* The following subs form the bridge between the form and the dialog "component", and are not publicly visible ********************************
    '***********************************************************************************************************************************************************

    Private Sub frmOpen(ByVal sender As Object, ByVal SelectedFile As String) Handles frm.OpenClicked
        ' The values are taken back from the form, so the next Show opens in the same folder with
        ' the same filter.
        vFileName = SelectedFile
        vPath = frm.FileListBox1.Path
        ' The combo box index is 0-based; with no entry selected this gives 0, which LoadForm
        ' later leaves unused.
        vFilterIndex = frm.cmbFileType.SelectedIndex + 1
        RaiseEvent OpenButtonClicked(Me, IO.File.Exists(SelectedFile))
    End Sub

    Private Sub frmCancel(ByVal sender As Object) Handles frm.CancelClicked
        RaiseEvent CancelButtonClicked(Me)
    End Sub

    ''' <summary>
    ''' Makes a new form and hands it the dialog settings.
    ''' </summary>
    Private Sub LoadForm()
        Dim Parts() As String = Split(vFilter, "|")

        frm = New frmSelectFile
        If vSaveMode Then frm.LoadSave() Else frm.LoadOpen()
        ' An empty Title keeps whatever text the form has after LoadSave or LoadOpen.
        If vTitle <> "" Then frm.Text = vTitle
        frm.ErrorOnMissingFile = vErrorOnMissingFile
        With frm.FileListBox1
            ' An empty Path leaves the list in the current folder that its constructor read.
            If vPath <> "" Then .Path = vPath
            .CheckFileExists = vCheckFileExists
            .VB6Behavior = vVB6Behavior
            ' Normal shows all files; any other mode filters by the attribute bits.
            .VB6AttributeMode = (vFileDisplayMode <> FileDisplayModeConstants.Normal)
            .NormalBit = (vFileDisplayMode = FileDisplayModeConstants.Normal)
            ' Hidden Or System (3) gives VB6 attribute mode with HiddenBit and SystemBit True and
            ' NormalBit, ArchiveBit and ReadOnlyBit False.
            .HiddenBit = (vFileDisplayMode And FileDisplayModeConstants.Hidden) <> 0
            .SystemBit = (vFileDisplayMode And FileDisplayModeConstants.System) <> 0
            .ArchiveBit = (vFileDisplayMode And FileDisplayModeConstants.Archive) <> 0
            .ReadOnlyBit = (vFileDisplayMode And FileDisplayModeConstants.ReadOnly) <> 0
        End With
        ' "Text files|*.txt|All files|*.*": a name and its patterns (";" or "," between them).
        frm.FilterCollection = New Collection
        ' Stepping by two takes a name and the pattern after it; a trailing name without a pattern
        ' is left out, and an empty filter adds nothing. "Text files|*.txt;*.log|All files|*.*"
        ' gives two entries, with patterns "*.txt,*.log" and "*.*".
        For i As Integer = 0 To UBound(Parts) - 1 Step 2
            frm.cmbFileType.Items.Add(Parts(i))
            frm.FilterCollection.Add(Replace(Parts(i + 1), ";", ","))
        Next
        ' An index outside 1 to the number of entries leaves the combo box selection as it is.
        If vFilterIndex > 0 AndAlso vFilterIndex <= frm.cmbFileType.Items.Count Then frm.cmbFileType.SelectedIndex = vFilterIndex - 1
        frm.txtFileName.Text = vFileName
    End Sub

    '***********************************************************************************************************************************************************
    '************* The following subs define the dialog properties and methods and are visible in the designer and Intellisense  ****************************
    '***********************************************************************************************************************************************************

    <Description("Gets or sets if the dialog checks if a file exists.")> _
    Public Property CheckFileExists() As Boolean
        Get
            Return vCheckFileExists
        End Get
        Set(ByVal Value As Boolean)
            vCheckFileExists = Value
        End Set
    End Property

    <Description("Gets or sets if an error should occur on a missing file.")> _
    Public Property ErrorOnMissingFile() As Boolean
        Get
            Return vErrorOnMissingFile
        End Get
        Set(ByVal Value As Boolean)
            vErrorOnMissingFile = Value
        End Set
    End Property

    <Description("Gets or sets the file display mode.")> _
    Public Property FileDisplayMode() As FileDisplayModeConstants
        Get
            Return vFileDisplayMode
        End Get
        Set(ByVal Value As FileDisplayModeConstants)
            vFileDisplayMode = Value
        End Set
    End Property

    <Description("Gets or sets the file name.")> _
    Public Property FileName() As String
        Get
            Return vFileName
        End Get
        Set(ByVal Value As String)
            vFileName = Value
        End Set
    End Property

    <Description("Gets or sets the file name filter.")> _
    Public Property Filter() As String
        Get
            Return vFilter
        End Get
        Set(ByVal Value As String)
            vFilter = Value
        End Set
    End Property

    <Description("Gets or sets the filter index.")> _
    Public Property FilterIndex() As Integer
        Get
            Return vFilterIndex
        End Get
        Set(ByVal Value As Integer)
            vFilterIndex = Value
        End Set
    End Property

    <Description("Gets or sets the path.")> _
    Public Property Path() As String
        Get
            Return vPath
        End Get
        Set(ByVal Value As String)
            vPath = Value
        End Set
    End Property

    <Description("Gets or sets if the dialog should be opened in Save mode or Open mode (default).")> _
    Public Property SaveMode() As Boolean
        Get
            Return vSaveMode
        End Get
        Set(ByVal Value As Boolean)
            vSaveMode = Value
        End Set
    End Property

    <Description("Gets or sets the dialog title.")> _
    Public Property Title() As String
        Get
            Return vTitle
        End Get
        Set(ByVal Value As String)
            vTitle = Value
        End Set
    End Property

    <Description("Gets or sets if the old VB6 behavior should be used.")> _
    Public Property VB6Behavior() As Boolean
        Get
            Return vVB6Behavior
        End Get
        Set(ByVal Value As Boolean)
            vVB6Behavior = Value
        End Set
    End Property

    <Description("Opens the dialog.")> _
    Public Sub Show()
        LoadForm()
        ' Modeless: the form stays open, and the outcome comes only through OpenButtonClicked or
        ' CancelButtonClicked.
        frm.Show()
    End Sub

    <Description("Opens the dialog modally.")> _
    Public Function ShowDialog() As MsgBoxResult
        LoadForm()
        frm.ShowDialog()
        ' Result is read before Dispose, as the form is gone afterwards; each call builds a new
        ' form.
        ShowDialog = frm.Result
        frm.Dispose()
    End Function

    ''' <summary>
    ''' Flags that combine with Or; Normal (0) stands for none of them set.
    ''' </summary>
    Public Enum FileDisplayModeConstants As Byte
        Normal = 0
        Hidden = 1
        System = 2
        Archive = 4
        [ReadOnly] = 8
    End Enum

End Class

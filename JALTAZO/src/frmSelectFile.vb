''' <summary>
''' Works as a file dialog form. Choosing a file type sets the list's pattern from FilterCollection,
''' and picking a listed file copies its name into txtFileName. Open or Save joins that name with
''' the list's folder, raises OpenClicked with the full path and closes. Cancel raises CancelClicked
''' instead, and Result later tells which button ended the dialog. LoadOpen and LoadSave switch the
''' title, the button text and SaveMode.
''' </summary>
Friend Class frmSelectFile
#Region "Variables"
    ''' <summary>
    ''' A 1-based Collection of patterns in the same order as the cmbFileType entries, so combo
    ''' index 0 uses item 1.
    ''' </summary>
    Public FilterCollection As Collection
    ''' <summary>
    ''' Load resets this to Cancel and only a finished Open/Save changes it, so closing the window
    ''' any other way reports Cancel.
    ''' </summary>
    Private tClickResult As MsgBoxResult
    Private vErrorOnMissingFile As Boolean
#End Region
#Region "Dialog Events"
    Public Event OpenClicked(ByVal Sender As Object, ByVal SelectedFile As String)
    Public Event CancelClicked(ByVal Sender As Object)
#End Region
#Region "Control Events"
    Private Sub frmSelectFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        tClickResult = MsgBoxResult.Cancel
        ' Selecting the first file type here raises cmbFileType_SelectedIndexChanged, so the
        ' pattern is set before the files are read.
        If cmbFileType.SelectedIndex < 0 AndAlso cmbFileType.Items.Count > 0 Then cmbFileType.SelectedIndex = 0
        FileListBox1.DontReadFiles = False
        FileListBox1.ReadFiles()
    End Sub

    Private Sub cmdOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
        Dim SelectedFile As String
        If txtFileName.Text = "" Then Exit Sub
        SelectedFile = IO.Path.Combine(FileListBox1.Path, txtFileName.Text)
        ' In save mode, or with the flag off, a name for a file that does not exist is accepted.
        If Not SaveMode AndAlso vErrorOnMissingFile AndAlso Not IO.File.Exists(SelectedFile) Then
            MsgBox("The file " & SelectedFile & " does not exist.", MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        ' Result is set before the event, so handlers already read Ok.
        tClickResult = MsgBoxResult.Ok
        RaiseEvent OpenClicked(Me, SelectedFile)
        Me.Close()
    End Sub

    Private Sub FileListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileListBox1.SelectedIndexChanged
        If FileListBox1.ListIndex >= 0 Then txtFileName.Text = IO.Path.GetFileName(FileListBox1.FileName)
    End Sub


    Private Sub cmbFileType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFileType.SelectedIndexChanged
        If FilterCollection Is Nothing OrElse cmbFileType.SelectedIndex < 0 Then Exit Sub
        FileListBox1.Pattern = CStr(FilterCollection(cmbFileType.SelectedIndex + 1))
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        tClickResult = MsgBoxResult.Cancel
        RaiseEvent CancelClicked(Me)
        Me.Close()
    End Sub

#End Region
#Region "Control Commands"
    <System.ComponentModel.Description("Show dialog in Save mode.")> _
    Public Sub LoadSave()
        SaveMode = True
        Me.Text = "Save"
        cmdOpen.Text = "&Save"
    End Sub

    <System.ComponentModel.Description("Show dialog in Open mode (default).")> _
    Public Sub LoadOpen()
        SaveMode = False
        Me.Text = "Open"
        cmdOpen.Text = "&Open"
    End Sub
#End Region
#Region "Properties"
    <System.ComponentModel.Description("Sets or returns if an error should occur on a missing file.")> _
    Public Property ErrorOnMissingFile() As Boolean
        Get
            ErrorOnMissingFile = vErrorOnMissingFile
        End Get
        Set(ByVal Value As Boolean)
            vErrorOnMissingFile = Value
        End Set
    End Property
    <System.ComponentModel.Description("Returns if the user clicked on Open/Save or Cancel.")> _
    Public ReadOnly Property Result() As MsgBoxResult
        Get
            Result = tClickResult
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Set by LoadSave and LoadOpen. While True, the missing-file check in cmdOpen_Click is
    ''' skipped.
    ''' </summary>
    Public SaveMode As Boolean

End Class

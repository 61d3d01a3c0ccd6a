Friend Class frmSelectFile
#Region "Variables"
    Public FilterCollection As Collection
    Private tClickResult As MsgBoxResult
    Private vErrorOnMissingFile As Boolean
#End Region
#Region "Dialog Events"
    Public Event OpenClicked(ByVal Sender As Object, ByVal SelectedFile As String)
    Public Event CancelClicked(ByVal Sender As Object)
#End Region
#Region "Control Events"
    Private Sub frmSelectFile_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub

    Private Sub cmdOpen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOpen.Click
    End Sub

    Private Sub FileListBox1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileListBox1.SelectedIndexChanged
    End Sub


    Private Sub cmbFileType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFileType.SelectedIndexChanged
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
    End Sub

#End Region
#Region "Control Commands"
    <System.ComponentModel.Description("Show dialog in Save mode.")> _
    Public Sub LoadSave()
    End Sub

    <System.ComponentModel.Description("Show dialog in Open mode (default).")> _
    Public Sub LoadOpen()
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

    Public SaveMode As Boolean

End Class

Imports System.ComponentModel

''' <summary>
''' Non-visual wrapper around a frmSelectFile form that exposes the dialog settings as properties
''' and reports the outcome through OpenButtonClicked and CancelButtonClicked.
''' </summary>
Public Class FileDialog

    ''' <summary>
    ''' FileExists lets a handler tell an existing file from a newly typed name without checking the
    ''' disk again.
    ''' </summary>
    Event OpenButtonClicked(ByVal sender As Object, ByVal FileExists As Boolean)
    Event CancelButtonClicked(ByVal sender As Object)

    ''' <summary>
    ''' Declared WithEvents so this class can handle the form's events with Handles clauses on its
    ''' own private subs.
    ''' </summary>
    Private WithEvents frm As frmSelectFile

#Region "Dialog specific properties"

    Private vErrorOnMissingFile As Boolean
#End Region

    '***********************************************************************************************************************************************************
    '************* The following subs form the bridge between the form and the dialog "component", and are not publicly visible ********************************
    '***********************************************************************************************************************************************************

    Private Sub frmOpen(ByVal sender As Object, ByVal FileExists As Boolean)
    End Sub

    Private Sub frmCancel(ByVal sender As Object)
    End Sub

    '***********************************************************************************************************************************************************
    '************* The following subs define the dialog properties and methods and are visible in the designer and Intellisense  ****************************
    '***********************************************************************************************************************************************************

    <Description("Gets or sets if the dialog checks if a file exists.")> _
    Public Property CheckFileExists() As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    <Description("Gets or sets if an error should occur on a missing file.")> _
    Public Property ErrorOnMissingFile() As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    <Description("Gets or sets the file display mode.")> _
    Public Property FileDisplayMode() As FileDisplayModeConstants
        Get
            Return Nothing
        End Get
        Set(ByVal Value As FileDisplayModeConstants)
        End Set
    End Property

    <Description("Gets or sets the file name.")> _
    Public Property FileName() As String
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    <Description("Gets or sets the file name filter.")> _
    Public Property Filter() As String
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    <Description("Gets or sets the filter index.")> _
    Public Property FilterIndex() As Integer
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property

    <Description("Gets or sets the path.")> _
    Public Property Path() As String
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    <Description("Gets or sets if the dialog should be opened in Save mode or Open mode (default).")> _
    Public Property SaveMode() As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    <Description("Gets or sets the dialog title.")> _
    Public Property Title() As String
        Get
            Return ""
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    <Description("Gets or sets if the old VB6 behavior should be used.")> _
    Public Property VB6Behavior() As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    <Description("Opens the dialog.")> _
    Public Sub Show()
    End Sub

    ''' <summary>
    ''' The result is a MsgBoxResult, so callers compare it with MsgBoxResult members rather than
    ''' DialogResult.
    ''' </summary>
    <Description("Opens the dialog modally.")> _
    Public Function ShowDialog() As MsgBoxResult
        Return Nothing
    End Function

    ''' <summary>
    ''' Apart from Normal, each value is a separate bit, so values combine with Or; for example
    ''' Hidden Or ReadOnly = 9. Normal is 0 and cannot be tested with And. A Byte leaves room for
    ''' only eight such bits.
    ''' </summary>
    Public Enum FileDisplayModeConstants As Byte
        Normal = 0
        Hidden = 1
        System = 2
        Archive = 4
        [ReadOnly] = 8
    End Enum

End Class

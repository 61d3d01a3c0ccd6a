Imports System.ComponentModel
Imports JALTAZO.HKMultiMedia
Imports JALTAZO.HKMultiMedia.PNG
Imports JALTAZO.Translation
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Public Module HKMsgBox

    Private ExeOrDLL As String = ""

    Private PositionCritical As Integer
    Private PositionExclamation As Integer
    Private PositionInfo As Integer
    Private PositionQuestion As Integer

    Private UserCulture As String

    Private thlp As HelpFile
    Private HelpSet As Boolean = False

    Private frm As frmHKMsgBox = New frmHKMsgBox

#Region "HKMsgBox - Properties/Methods"

    <Description("Opens the message box and returns the result of the user's choice.")> _
    Public Function Show(ByVal Prompt As MsgBoxControls, _
                         ByVal Button1 As MsgBoxControls, _
                         Optional ByVal Button2 As MsgBoxControls = Nothing, _
                         Optional ByVal Button3 As MsgBoxControls = Nothing, _
                         Optional ByVal Button4 As MsgBoxControls = Nothing, _
                         Optional ByVal Buttons As HKMsgBoxStyle = HKMsgBoxStyle.OKOnly, _
                         Optional ByVal Title As String = vbNullString) _
                         As HKMsgBoxResult
    End Function

    <Description("Opens the message box and returns the result of the user's choice in classic MsgBox syntax.")> _
    Public Function Show(ByVal Prompt As String, _
                         Optional ByVal Buttons As HKMsgBoxStyle = HKMsgBoxStyle.OKOnly, _
                         Optional ByVal Title As String = vbNullString) _
                         As MsgBoxResult
    End Function

    Private Sub ParseMsgBoxStyle(ByRef Buttons As HKMsgBoxStyle, _
                                 ByRef DefaultButton As Byte, _
                                 ByRef Ico As Icon, _
                                 ByRef CustomMode As Boolean, _
                                 ByRef NumberOfButtons As Byte, _
                                 ByRef Button1 As MsgBoxControls, _
                                 ByRef Button2 As MsgBoxControls, _
                                 ByRef Button3 As MsgBoxControls, _
                                 ByRef Button4 As MsgBoxControls, _
                                 ByRef ButtonPressed As Byte, _
                                 ByRef MsgSound As Integer)
    End Sub

    Private Function CheckCustomButtonText(ByRef Btn1 As MsgBoxControls, _
                                           ByRef Btn2 As MsgBoxControls, _
                                           ByRef Btn3 As MsgBoxControls, _
                                           ByRef Btn4 As MsgBoxControls) As Byte
    End Function

    Private Sub SetControlProperties(ByRef ThisButton As Control, _
                                     ByVal ThisButtonProps As MsgBoxControls)
    End Sub

    Private Sub CheckControlSize(ByRef frm As frmHKMsgBox, _
                                 ByVal NumberOfButtons As Byte, _
                                 ByVal IconY1 As Byte, _
                                 ByVal IconHeight As Byte)
    End Sub

    Private Function CheckControlForNothing(ByVal ThisControl As MsgBoxControls) As MsgBoxControls
    End Function

    <Description("Sets or returns the file name of the Windows help file.")> _
    Public Property WinHelpFile() As HelpFile
        Get
            Return thlp
        End Get

        Set(ByVal Value As HelpFile)
            thlp = Nothing
        End Set
    End Property

#End Region

End Module

Public Class HKMultiMedia
    Inherits GfxResources

    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

    Public Class PNG

        Public Enum VariousConstants As Byte
            None
            Add
            Boy
            Cancel
            CD
            Checkmark
            Close
            [Exit]
            Girl
            Key
            Lock_Closed
            Lock_Open
            Magnifier_Minus
            Magnifier
            Magnifier_Plus
            Money
            Page_Pencil
            Pencil
            Remove
            Save
            Statistics
            Statistics_Pie
            Tabular_Input
            Users
        End Enum

        <Description("Gets an Image with Alpha channel.")> _
        Public Shared Function GetVarious(ByVal PNG As VariousConstants) As Bitmap
        End Function
    End Class

    Public Class Sound

        Public Enum MsgBeepConstants As Integer
            NOSOUND = -2
            ICONERROR = 16
            ICONEXCLAMATION = 48
            ICONINFORMATION = 64
            ICONQUESTION = 32
            SIMPLEBEEP = -1
            OK = 0
        End Enum

        Public Shared Function MessageBeep(ByVal ThisBeep As MsgBeepConstants) As Integer
        End Function

        Private Class OtherOSBeep

            Public Shared Function MessageBeep(ByVal ThisBeep As MsgBeepConstants) As Integer
            End Function

        End Class

        Private Class WindowsBeep

            Private Declare Function MessageBeep Lib "user32" ( _
                                                            ByVal wType As Integer) As Integer

            <Description("Executes the selected MessageBeep and returns if the command was successful or not. If the function succeeds, the return value is nonzero.")> _
            Public Shared Function MessageBeep(ByVal ThisBeep As MsgBeepConstants) As Integer
            End Function
        End Class
    End Class
End Class

Public Class HKPrintPreview

    Private frm As frmPrintPreview

    Private EndCloseButton As Single
    Private UserLang As LanguageConstants

    ''' <summary>
    ''' Makes the preview form with the 'Close' and 'Page' texts in the user's language.
    ''' </summary>
    Public Sub New()
        frm = New frmPrintPreview
        UserLang = GetUserLanguage()
        frm.cmdClose.Text = GetTranslation(TextConstants.CloseText, UserLang)
        frm.lblPage.Text = GetTranslation(TextConstants.PageText, UserLang)
        SetCloseButtonWidth()
    End Sub

    <Description("Shows the Print Preview dialog.")> _
    Public Sub Show()
        frm.Show()
    End Sub

    <Description("Shows the Print Preview dialog modally.")> _
    Public Sub ShowDialog()
        frm.ShowDialog()
    End Sub

    <Description("Gets or sets the backcolor for the Print Preview dialog.")> _
    Public Property BackColor() As Color
        Get
            Return frm.BackColor
        End Get

        Set(ByVal Value As Color)
            frm.BackColor = Value
            frm.ppc.BackColor = Value
        End Set
    End Property

    <Description("Gets or sets if a toolbar button is enabled.")> _
    Default Public Property ButtonEnabled(ByVal Index As Integer) As Boolean
        Get
            Return frm.ToolBar1.Buttons(Index).Enabled
        End Get

        Set(ByVal Value As Boolean)
            frm.ToolBar1.Buttons(Index).Enabled = Value
        End Set
    End Property

    <Description("Gets or sets if a toolbar button is visible.")> _
    Public Property ButtonVisible(ByVal Index As Integer) As Boolean
        Get
            Return frm.ToolBar1.Buttons(Index).Visible
        End Get

        Set(ByVal Value As Boolean)
            frm.ToolBar1.Buttons(Index).Visible = Value
        End Set
    End Property

    <Description("Gets or sets the text for the 'Close' button.")> _
    Public Property CloseButtonText() As String
        Get
            Return frm.cmdClose.Text
        End Get

        Set(ByVal Value As String)
            frm.cmdClose.Text = Value
            SetCloseButtonWidth()
        End Set
    End Property

    <Description("Gets or sets if the control box is visible.")> _
    Public Property ControlBox() As Boolean
        Get
            Return frm.ControlBox
        End Get

        Set(ByVal Value As Boolean)
            frm.ControlBox = Value
        End Set
    End Property

    <Description("Gets or sets the document to display.")> _
    Public Property Document() As Printing.PrintDocument
        Get
            Return frm.ppc.Document
        End Get

        Set(ByVal Value As Printing.PrintDocument)
            frm.ppc.Document = Value
        End Set
    End Property

    <Description("Gets or sets the font for the Print Preview dialog.")> _
    Public Property Font() As Font
        Get
            Return frm.Font
        End Get

        Set(ByVal Value As Font)
            frm.Font = Value
            SetCloseButtonWidth()
        End Set
    End Property

    <Description("Gets or sets the forecolor for the Print Preview dialog.")> _
    Public Property Forecolor() As Color
        Get
            Return frm.ForeColor
        End Get

        Set(ByVal Value As Color)
            frm.ForeColor = Value
        End Set
    End Property

    <Description("Gets or sets the icon for the Print Preview dialog.")> _
    Public Property Icon() As Icon
        Get
            Return frm.Icon
        End Get

        Set(ByVal Value As Icon)
            frm.Icon = Value
        End Set
    End Property

    <Description("Gets or sets the image list for the Print Preview dialog buttons.")> _
    Public Property ImageList() As ImageList
        Get
            Return frm.ToolBar1.ImageList
        End Get

        Set(ByVal Value As ImageList)
            frm.ToolBar1.ImageList = Value
        End Set
    End Property

    <Description("Gets or sets the text for the 'Page' label.")> _
    Public Property PageText() As String
        Get
            Return frm.lblPage.Text
        End Get

        Set(ByVal Value As String)
            frm.lblPage.Text = Value
        End Set
    End Property

    <Description("Gets or sets if the Dialog should be listed in Windows's taskbar.")> _
    Public Property ShowInTaskbar() As Boolean
        Get
            Return frm.ShowInTaskbar
        End Get

        Set(ByVal Value As Boolean)
            frm.ShowInTaskbar = Value
        End Set
    End Property

    <Description("Gets or sets the Print Preview dialog title.")> _
    Public Property Title() As String
        Get
            Return frm.Text
        End Get

        Set(ByVal Value As String)
            frm.Text = Value
        End Set
    End Property

    <Description("Gets or sets the total pages of the document.")> _
    Public Property TotalPages() As Integer
        Get
            Return CInt(frm.nudPage.Maximum)
        End Get

        Set(ByVal Value As Integer)
            frm.nudPage.Maximum = Math.Max(Value, 1)
        End Set
    End Property

    <Description("Gets or sets the backcolor for the UpDown control.")> _
    Public Property UpDownBackColor() As Color
        Get
            Return frm.nudPage.BackColor
        End Get

        Set(ByVal Value As Color)
            frm.nudPage.BackColor = Value
        End Set
    End Property

    <Description("Gets or sets if AntiAlias should be used.")> _
    Public Property UseAntiAlias() As Boolean
        Get
            Return frm.ppc.UseAntiAlias
        End Get

        Set(ByVal Value As Boolean)
            frm.SetAntiAlias(Value)
        End Set
    End Property

    <Description("Gets or sets the WindowState of the Print Preview dialog.")> _
    Public Property WindowState() As FormWindowState
        Get
            Return frm.WindowState
        End Get

        Set(ByVal Value As FormWindowState)
            frm.WindowState = Value
        End Set
    End Property

    <Description("Gets or sets the zoom factor (index of menu position) for a document.")> _
    Public Property Zoom() As Integer
        Get
            For Each tMenu As MenuItem In frm.cntMenuZoom.MenuItems
                If tMenu.Checked Then Return tMenu.Index
            Next
            Return 0
        End Get

        Set(ByVal Value As Integer)
            frm.cntMenuZoom.MenuItems(Value).PerformClick()
        End Set
    End Property

    <Description("Returns the number of 'Zoom' menu entries.")> _
    Public ReadOnly Property ZoomCount() As Integer
        Get
            Return frm.cntMenuZoom.MenuItems.Count
        End Get
    End Property

    <Description("Gets or sets the text for one menu entry.")> _
    Public Property ZoomText(ByVal Index As Integer) As String
        Get
            Return frm.cntMenuZoom.MenuItems(Index).Text
        End Get

        Set(ByVal Value As String)
            frm.cntMenuZoom.MenuItems(Index).Text = Value
        End Set
    End Property

    <Description("Gets or sets if one menu entry is accessible.")> _
    Public Property ZoomEnabled(ByVal Index As Integer) As Boolean
        Get
            Return frm.cntMenuZoom.MenuItems(Index).Enabled
        End Get

        Set(ByVal Value As Boolean)
            frm.cntMenuZoom.MenuItems(Index).Enabled = Value
        End Set
    End Property

    <Description("Gets or sets if one menu entry is visible.")> _
    Public Property ZoomVisible(ByVal Index As Integer) As Boolean
        Get
            Return frm.cntMenuZoom.MenuItems(Index).Visible
        End Get

        Set(ByVal Value As Boolean)
            frm.cntMenuZoom.MenuItems(Index).Visible = Value
        End Set
    End Property

    <Description("Sets the width for the 'Close' button according to string length.")> _
    Private Sub SetCloseButtonWidth()
        With frm.cmdClose
            EndCloseButton = .Left + .Width
            .Width = Math.Max(75, TextRenderer.MeasureText(.Text, .Font).Width + 16)
            .Left = CInt(EndCloseButton) - .Width
            frm.pnlPage.Left = .Left - frm.pnlPage.Width - 8
        End With
    End Sub

End Class

Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Public Class HKProgBar
    Inherits System.Windows.Forms.UserControl

    Public Event CancelButtonClick As CancelButtonClickEventHandler

    Public Delegate Sub CancelButtonClickEventHandler(ByVal Status As Boolean)

#Region "Declarations"

    Private KeyWasDown As Boolean
    Private MouseWasDown As Boolean

    Private Const ThisFileName As String = "PropertyBag.txt"

    Private LocPrgBar1 As Integer
    Private LocPrgBar2 As Integer
    Private LocLblPercentage1 As Integer
    Private LocLblPercentage2 As Integer
    Private LocCmdCancel As Integer

#End Region

#Region "Properties"

    <Category("Apperance"), Description("Gets or sets the backcolor for the Cancel button")> _
    Public Property CancelButtonBackColor() As Color
        Get
            Return Nothing
        End Get

        Set(ByVal Value As Color)
        End Set
    End Property

    <Description("Gets or sets if the Cancel button is enabled."), Category("Appearance")> _
    Public Property CancelButtonEnabled() As Boolean
        Get
            Return True
        End Get

        Set(ByVal Value As Boolean)
        End Set
    End Property

    <Description("Gets or sets the font for the Cancel button."), Category("Appearance")> _
    Public Property CancelButtonFont() As Font
        Get
            Return Nothing
        End Get

        Set(ByVal Value As Font)
        End Set
    End Property

    <Description("Gets or sets the forecolor for the Cancel button."), Category("Appearance")> _
    Public Property CancelButtonForeColor() As Color
        Get
            Return Nothing
        End Get

        Set(ByVal Value As Color)
        End Set
    End Property

    <Description("Gets or sets the text for the Cancel button."), Category("Appearance")> _
    Public Property CancelButtonText() As String
        Get
            Return ""
        End Get

        Set(ByVal Value As String)
        End Set
    End Property

    <Description("Gets or sets the text if the Cancel button is hidden."), Category("Appearance")> _
    Public Property CancelButtonVisible() As Boolean
        Get
            Return True
        End Get
        Set(ByVal Value As Boolean)
        End Set
    End Property

    <Description("Gets or sets the font for the percentage for the lower status bar."), Category("Appearance")> _
    Public Property LowerPercentageFont() As Font
        Get
            Return Nothing
        End Get

        Set(ByVal Value As Font)
        End Set
    End Property

    <Description("Gets or sets the forecolor for the lower percentage."), Category("Appearance")> _
    Public Property LowerPercentageForeColor() As Color
        Get
            Return Nothing
        End Get

        Set(ByVal Value As Color)
        End Set
    End Property

    <Description("Gets or sets if the percentage for the lower status bar is hidden."), Category("Appearance")> _
    Public Property LowerPercentageVisible() As Boolean
        Get
            Return True
        End Get

        Set(ByVal Value As Boolean)
        End Set
    End Property

    <Description("Gets or sets the maximum value for the lower progress bar."), Category("Appearance")> _
    Public Property LowerProgressBarMaxValue() As Integer
        Get
            Return 0
        End Get

        Set(ByVal Value As Integer)
        End Set
    End Property

    <Description("Gets or sets the minimum value for the lower progress bar."), Category("Appearance")> _
    Public Property LowerProgressBarMinValue() As Integer
        Get
            Return 0
        End Get

        Set(ByVal Value As Integer)
        End Set
    End Property

    <Description("Gets or sets the percentage for the lower status bar."), Category("Appearance")> _
    Public Property LowerProgressBarPercentage() As Byte
        Get
            Return 0
        End Get

        Set(ByVal Value As Byte)
        End Set
    End Property

    <Description("Gets or sets the text if the lower status bar is hidden."), Category("Appearance")> _
    Public Property LowerProgressBarVisible() As Boolean
        Get
            Return True
        End Get

        Set(ByVal Value As Boolean)
        End Set
    End Property

    <Description("Gets or sets the status message."), Category("Appearance")> _
    Public Property Text() As String
        Get
            Return ""
        End Get

        Set(ByVal Value As String)
        End Set
    End Property

    <Description("Gets or sets the text alignment for the status message."), Category("Appearance")> _
    Public Property TextAlignment() As ContentAlignment
        Get
            Return Nothing
        End Get

        Set(ByVal Value As ContentAlignment)
        End Set
    End Property

    <Description("Gets or sets the font for the status message."), Category("Appearance")> _
    Public Property TextFont() As Font
        Get
            Return Nothing
        End Get

        Set(ByVal Value As Font)
        End Set
    End Property

    <Description("Gets or sets the forecolor for the status message."), Category("Appearance")> _
    Public Property TextForeColor() As Color
        Get
            Return Nothing
        End Get

        Set(ByVal Value As Color)
        End Set
    End Property

    <Description("Gets or sets if the frame for the status message label is hidden."), Category("Appearance")> _
    Public Property TextFrameVisible() As Boolean
        Get
            Return True
        End Get

        Set(ByVal Value As Boolean)
        End Set
    End Property

    <Description("Gets or sets the font for the percentage for the upper status bar."), Category("Appearance")> _
    Public Property UpperPercentageFont() As Font
        Get
            Return Nothing
        End Get

        Set(ByVal Value As Font)
        End Set
    End Property

    <Description("Gets or sets the forecolor for the upper percentage."), Category("Appearance")> _
    Public Property UpperPercentageForeColor() As Color
        Get
            Return Nothing
        End Get

        Set(ByVal Value As Color)
        End Set
    End Property

    <Description("Gets or sets if the percentage for the upper status bar is hidden."), Category("Appearance")> _
    Public Property UpperPercentageVisible() As Boolean
        Get
            Return True
        End Get

        Set(ByVal Value As Boolean)
        End Set
    End Property

    <Description("Gets or sets the maximum value for the upper progress bar."), Category("Appearance")> _
    Public Property UpperProgressBarMaxValue() As Integer
        Get
            Return 0
        End Get

        Set(ByVal Value As Integer)
        End Set
    End Property

    <Description("Gets or sets the minimum value for the upper progress bar."), Category("Appearance")> _
    Public Property UpperProgressBarMinValue() As Integer
        Get
            Return 0
        End Get
        Set(ByVal Value As Integer)
        End Set
    End Property

    <Description("Gets or sets the percentage for the upper status bar."), Category("Appearance")> _
    Public Property UpperProgressBarPercentage() As Byte
        Get
            Return 0
        End Get

        Set(ByVal Value As Byte)
        End Set
    End Property

    <Description("Gets or sets the text if the upper status bar is hidden."), Category("Appearance")> _
    Public Property UpperProgressBarVisible() As Boolean
        Get
            Return True
        End Get

        Set(ByVal Value As Boolean)
        End Set
    End Property

#End Region

#Region "Methods"

    <Description("Calculates the percentage for the lower progress bar.")> _
    Public Sub LowerProgressBarCalculatePercentage(ByVal Value As Single)
    End Sub

    <Description("Rearranges the controls after hiding the upper progress bar.")> _
    Public Sub RearrangeElements()
    End Sub

    <Description("Calculates the percentage for the upper progress bar.")> _
    Public Sub UpperProgressBarCalculatePercentage(ByVal Value As Single)
    End Sub

#End Region

    Private Sub HKProgBar_Load(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub cmdCancel_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
    End Sub

    Private Sub cmdCancel_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
    End Sub

    Private Sub AnywhereKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs)
    End Sub

    Private Sub cmdCancel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
    End Sub

    Private Sub AnywhereMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
    End Sub

    Private Sub cmdCancel_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
    End Sub

    Private Function GetPercentage(ByVal Value1 As Single, ByVal Value2 As Single) As Byte
    End Function

    Private Sub SetPercentage(ByRef Pb As ProgressBar, ByVal Value As Integer, ByRef lbl As Label)
    End Sub

    Private Sub SetPercentage(ByRef Pb As ProgressBar, ByRef lbl As Label, ByVal Percentage As Byte)
    End Sub

End Class

' A progress user control with a status label, an upper and a lower progress bar each with a
' percentage label, and a Cancel button. Most properties pass straight through to one child
' control. The percentage properties convert between 0–100 and each bar's Minimum..Maximum range
' through GetPercentage and the two SetPercentage overloads. Cancel raises CancelButtonClick(True)
' from its own key and mouse tracking, and up-events elsewhere on the control clear the pending
' press. The Load handler records the designer's vertical positions, which RearrangeElements later
' uses to close the gap when the upper bar is hidden.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Public Class HKProgBar
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised with True from cmdCancel's KeyUp and MouseUp handlers below.
    ''' </summary>
    Public Event CancelButtonClick As CancelButtonClickEventHandler

    Public Delegate Sub CancelButtonClickEventHandler(ByVal Status As Boolean)

#Region "Declarations"

    ''' <summary>
    ''' Set when Space or Enter goes down on cmdCancel. A KeyUp there raises the event only while
    ''' this is set.
    ''' </summary>
    Private KeyWasDown As Boolean
    ''' <summary>
    ''' Set by a left press on cmdCancel. It is cleared by cmdCancel's MouseUp and by any mouse-up
    ''' handled in AnywhereMouseUp.
    ''' </summary>
    Private MouseWasDown As Boolean

    Private Const ThisFileName As String = "PropertyBag.txt"

    ''' <summary>
    ''' Top positions captured in the Load handler; they stay zero until Load runs.
    ''' </summary>
    Private LocPrgBar1 As Integer
    Private LocPrgBar2 As Integer
    Private LocLblPercentage1 As Integer
    Private LocLblPercentage2 As Integer
    Private LocCmdCancel As Integer

    ''' <summary>
    ''' Starts True and is written only by UpperProgressBarVisible, so it reports the requested
    ''' state independently of the bar's own Visible.
    ''' </summary>
    Private UpperBarVisible As Boolean = True

#End Region

#Region "Properties"

    <Category("Apperance"), Description("Gets or sets the backcolor for the Cancel button")> _
    Public Property CancelButtonBackColor() As Color
        Get
            Return cmdCancel.BackColor
        End Get

        Set(ByVal Value As Color)
            cmdCancel.BackColor = Value
        End Set
    End Property

    <Description("Gets or sets if the Cancel button is enabled."), Category("Appearance")> _
    Public Property CancelButtonEnabled() As Boolean
        Get
            Return cmdCancel.Enabled
        End Get

        Set(ByVal Value As Boolean)
            cmdCancel.Enabled = Value
        End Set
    End Property

    <Description("Gets or sets the font for the Cancel button."), Category("Appearance")> _
    Public Property CancelButtonFont() As Font
        Get
            Return cmdCancel.Font
        End Get

        Set(ByVal Value As Font)
            cmdCancel.Font = Value
        End Set
    End Property

    <Description("Gets or sets the forecolor for the Cancel button."), Category("Appearance")> _
    Public Property CancelButtonForeColor() As Color
        Get
            Return cmdCancel.ForeColor
        End Get

        Set(ByVal Value As Color)
            cmdCancel.ForeColor = Value
        End Set
    End Property

    <Description("Gets or sets the text for the Cancel button."), Category("Appearance")> _
    Public Property CancelButtonText() As String
        Get
            Return cmdCancel.Text
        End Get

        Set(ByVal Value As String)
            cmdCancel.Text = Value
        End Set
    End Property

    <Description("Gets or sets the text if the Cancel button is hidden."), Category("Appearance")> _
    Public Property CancelButtonVisible() As Boolean
        Get
            Return cmdCancel.Visible
        End Get
        Set(ByVal Value As Boolean)
            cmdCancel.Visible = Value
        End Set
    End Property

    <Description("Gets or sets the font for the percentage for the lower status bar."), Category("Appearance")> _
    Public Property LowerPercentageFont() As Font
        Get
            Return lblPercentage2.Font
        End Get

        Set(ByVal Value As Font)
            lblPercentage2.Font = Value
        End Set
    End Property

    <Description("Gets or sets the forecolor for the lower percentage."), Category("Appearance")> _
    Public Property LowerPercentageForeColor() As Color
        Get
            Return lblPercentage2.ForeColor
        End Get

        Set(ByVal Value As Color)
            lblPercentage2.ForeColor = Value
        End Set
    End Property

    <Description("Gets or sets if the percentage for the lower status bar is hidden."), Category("Appearance")> _
    Public Property LowerPercentageVisible() As Boolean
        Get
            Return lblPercentage2.Visible
        End Get

        Set(ByVal Value As Boolean)
            lblPercentage2.Visible = Value
        End Set
    End Property

    <Description("Gets or sets the maximum value for the lower progress bar."), Category("Appearance")> _
    Public Property LowerProgressBarMaxValue() As Integer
        Get
            Return prgbarStatus2.Maximum
        End Get

        Set(ByVal Value As Integer)
            prgbarStatus2.Maximum = Value
        End Set
    End Property

    <Description("Gets or sets the minimum value for the lower progress bar."), Category("Appearance")> _
    Public Property LowerProgressBarMinValue() As Integer
        Get
            Return prgbarStatus2.Minimum
        End Get

        Set(ByVal Value As Integer)
            prgbarStatus2.Minimum = Value
        End Set
    End Property

    <Description("Gets or sets the percentage for the lower status bar."), Category("Appearance")> _
    Public Property LowerProgressBarPercentage() As Byte
        Get
            ' Percentage of the bar's span. Example: Minimum 0, Maximum 200 and Value 75 give
            ' 37.5, which CByte rounds to 38.
            Return GetPercentage(prgbarStatus2.Value - prgbarStatus2.Minimum, prgbarStatus2.Maximum - prgbarStatus2.Minimum)
        End Get

        Set(ByVal Value As Byte)
            ' Value should be 0 to 100. Larger values map past Maximum, which ProgressBar.Value
            ' rejects with an exception.
            SetPercentage(prgbarStatus2, lblPercentage2, Value)
        End Set
    End Property

    <Description("Gets or sets the text if the lower status bar is hidden."), Category("Appearance")> _
    Public Property LowerProgressBarVisible() As Boolean
        Get
            Return prgbarStatus2.Visible
        End Get

        Set(ByVal Value As Boolean)
            prgbarStatus2.Visible = Value
        End Set
    End Property

    <Description("Gets or sets the status message."), Category("Appearance")> _
    Public Property Text() As String
        Get
            Return lblStatus.Text
        End Get

        Set(ByVal Value As String)
            lblStatus.Text = Value
        End Set
    End Property

    <Description("Gets or sets the text alignment for the status message."), Category("Appearance")> _
    Public Property TextAlignment() As ContentAlignment
        Get
            Return lblStatus.TextAlign
        End Get

        Set(ByVal Value As ContentAlignment)
            lblStatus.TextAlign = Value
        End Set
    End Property

    <Description("Gets or sets the font for the status message."), Category("Appearance")> _
    Public Property TextFont() As Font
        Get
            Return lblStatus.Font
        End Get

        Set(ByVal Value As Font)
            lblStatus.Font = Value
        End Set
    End Property

    <Description("Gets or sets the forecolor for the status message."), Category("Appearance")> _
    Public Property TextForeColor() As Color
        Get
            Return lblStatus.ForeColor
        End Get

        Set(ByVal Value As Color)
            lblStatus.ForeColor = Value
        End Set
    End Property

    <Description("Gets or sets if the frame for the status message label is hidden."), Category("Appearance")> _
    Public Property TextFrameVisible() As Boolean
        Get
            Return lblFrame.Visible
        End Get

        Set(ByVal Value As Boolean)
            lblFrame.Visible = Value
        End Set
    End Property

    <Description("Gets or sets the font for the percentage for the upper status bar."), Category("Appearance")> _
    Public Property UpperPercentageFont() As Font
        Get
            Return lblPercentage1.Font
        End Get

        Set(ByVal Value As Font)
            lblPercentage1.Font = Value
        End Set
    End Property

    <Description("Gets or sets the forecolor for the upper percentage."), Category("Appearance")> _
    Public Property UpperPercentageForeColor() As Color
        Get
            Return lblPercentage1.ForeColor
        End Get

        Set(ByVal Value As Color)
            lblPercentage1.ForeColor = Value
        End Set
    End Property

    <Description("Gets or sets if the percentage for the upper status bar is hidden."), Category("Appearance")> _
    Public Property UpperPercentageVisible() As Boolean
        Get
            Return lblPercentage1.Visible
        End Get

        Set(ByVal Value As Boolean)
            lblPercentage1.Visible = Value
        End Set
    End Property

    <Description("Gets or sets the maximum value for the upper progress bar."), Category("Appearance")> _
    Public Property UpperProgressBarMaxValue() As Integer
        Get
            Return prgbarStatus1.Maximum
        End Get

        Set(ByVal Value As Integer)
            prgbarStatus1.Maximum = Value
        End Set
    End Property

    <Description("Gets or sets the minimum value for the upper progress bar."), Category("Appearance")> _
    Public Property UpperProgressBarMinValue() As Integer
        Get
            Return prgbarStatus1.Minimum
        End Get
        Set(ByVal Value As Integer)
            prgbarStatus1.Minimum = Value
        End Set
    End Property

    <Description("Gets or sets the percentage for the upper status bar."), Category("Appearance")> _
    Public Property UpperProgressBarPercentage() As Byte
        Get
            ' Same conversion as for the lower bar, applied to the upper bar's range.
            Return GetPercentage(prgbarStatus1.Value - prgbarStatus1.Minimum, prgbarStatus1.Maximum - prgbarStatus1.Minimum)
        End Get

        Set(ByVal Value As Byte)
            SetPercentage(prgbarStatus1, lblPercentage1, Value)
        End Set
    End Property

    ''' <summary>
    ''' Hides or shows the upper bar with its percentage. The getter answers what was set, also
    ''' while the control is not shown yet; RearrangeElements rests on it.
    ''' </summary>
    <Description("Gets or sets the text if the upper status bar is hidden."), Category("Appearance")> _
    Public Property UpperProgressBarVisible() As Boolean
        Get
            Return UpperBarVisible
        End Get

        Set(ByVal Value As Boolean)
            UpperBarVisible = Value
            ' The percentage label follows the bar, so hiding the bar also hides the label
            ' regardless of UpperPercentageVisible.
            prgbarStatus1.Visible = Value
            lblPercentage1.Visible = Value
        End Set
    End Property

#End Region

#Region "Methods"

    <Description("Calculates the percentage for the lower progress bar.")> _
    Public Sub LowerProgressBarCalculatePercentage(ByVal Value As Single)
        ' The Single is rounded by CInt and set as the bar's raw value, not as a percentage, so it
        ' must lie within Minimum..Maximum. For example, 2.5 becomes 2.
        SetPercentage(prgbarStatus2, CInt(Value), lblPercentage2)
    End Sub

    <Description("Rearranges the controls after hiding the upper progress bar.")> _
    Public Sub RearrangeElements()
        ' Relies on UpperBarVisible rather than the bar's Visible, so it works before the control
        ' is shown. Load must have run first, or every stored position is zero.
        If UpperBarVisible Then
            prgbarStatus2.Top = LocPrgBar2
            lblPercentage2.Top = LocLblPercentage2
            ' With the upper bar visible, everything returns to the designer's positions, undoing
            ' an earlier move.
            cmdCancel.Top = LocCmdCancel
        Else
            ' The lower bar takes the place of the upper one, the Cancel button follows.
            prgbarStatus2.Top = LocPrgBar1
            lblPercentage2.Top = LocLblPercentage1
            ' Example: bars at 40 and 70 and Cancel at 100 move Cancel up by 30, to 70.
            cmdCancel.Top = LocCmdCancel - (LocPrgBar2 - LocPrgBar1)
        End If
    End Sub

    <Description("Calculates the percentage for the upper progress bar.")> _
    Public Sub UpperProgressBarCalculatePercentage(ByVal Value As Single)
        SetPercentage(prgbarStatus1, CInt(Value), lblPercentage1)
    End Sub

#End Region

    Private Sub HKProgBar_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' The places of the designer, for RearrangeElements.
        LocPrgBar1 = prgbarStatus1.Top
        LocPrgBar2 = prgbarStatus2.Top
        LocLblPercentage1 = lblPercentage1.Top
        LocLblPercentage2 = lblPercentage2.Top
        LocCmdCancel = cmdCancel.Top
    End Sub

    Private Sub cmdCancel_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cmdCancel.KeyDown
        ' Other keys leave the flag as it was.
        If e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Enter Then KeyWasDown = True
    End Sub

    Private Sub cmdCancel_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles cmdCancel.KeyUp
        ' Only a key that went down on the button clicks it.
        If KeyWasDown AndAlso (e.KeyCode = Keys.Space OrElse e.KeyCode = Keys.Enter) Then
            ' Cleared before raising, so one key press raises the event only once.
            KeyWasDown = False
            RaiseEvent CancelButtonClick(True)
        End If
    End Sub

    ''' <summary>
    ''' A key released on the control itself rather than on the button drops a pending press.
    ''' </summary>
    Private Sub AnywhereKeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyUp
        KeyWasDown = False
    End Sub

    Private Sub cmdCancel_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles cmdCancel.MouseDown
        If e.Button = MouseButtons.Left Then MouseWasDown = True
    End Sub

    ''' <summary>
    ''' A release over the control or any listed child drops a pending press.
    ''' </summary>
    Private Sub AnywhereMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseUp, lblFrame.MouseUp, lblStatus.MouseUp, _
                                                                                       lblPercentage1.MouseUp, lblPercentage2.MouseUp, prgbarStatus1.MouseUp, prgbarStatus2.MouseUp
        MouseWasDown = False
    End Sub

    Private Sub cmdCancel_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles cmdCancel.MouseUp
        ' Only a press that started and ends on the button clicks it.
        If MouseWasDown AndAlso cmdCancel.ClientRectangle.Contains(e.Location) Then RaiseEvent CancelButtonClick(True)
        ' Cleared in every case, so a release outside the button cancels the press.
        MouseWasDown = False
    End Sub

    Private Function GetPercentage(ByVal Part As Single, ByVal Total As Single) As Byte
        ' When Minimum equals Maximum the span is zero, and 0 is returned instead of dividing.
        If Total = 0 Then Return 0
        ' CByte rounds to the nearest whole number, with halves going to even. For example, 1 of 3
        ' gives 33 and 1 of 8 gives 12.5, which rounds to 12.
        Return CByte(Part / Total * 100)
    End Function

    Private Sub SetPercentage(ByRef Pb As ProgressBar, ByVal Value As Integer, ByRef lbl As Label)
        ' The bar is set first, so an out-of-range Value throws before the label changes.
        Pb.Value = Value
        ' Example: Minimum 10, Maximum 110 and Value 35 give a label of "25 %".
        lbl.Text = GetPercentage(Value - Pb.Minimum, Pb.Maximum - Pb.Minimum) & " %"
    End Sub

    Private Sub SetPercentage(ByRef Pb As ProgressBar, ByRef lbl As Label, ByVal Percentage As Byte)
        ' The division is done in floating point and then rounded by CInt. For example, a span of
        ' 3 at 50 % gives 1.5, which rounds to 2.
        Pb.Value = Pb.Minimum + CInt((Pb.Maximum - Pb.Minimum) * Percentage / 100)
        ' The label shows the requested percentage, which can differ from what the rounded value
        ' gives back. In the example above, value 2 of a span of 3 would read 67.
        lbl.Text = Percentage & " %"
    End Sub

End Class

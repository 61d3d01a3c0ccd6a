' Shows a message in a text box with one close button. DefineLayout sets the title, colours, fonts
' and texts and sizes the button to its caption. It then either fits the window to the message or
' uses the given size, with defaults for values that are not positive. The Resize handler keeps
' the button centred at the bottom and lets the text box fill the space above it. NoResize
' switches that handler off while DefineLayout changes sizes, and DefineLayout calls it once at
' the end to lay out the controls for the final size.
Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel

Friend Class frmMessage

    ''' <summary>
    ''' Used only when AutoSize is off and the caller passes a width or height of zero or less.
    ''' </summary>
    Const DEFAULT_WIDTH As Integer = 300, DEFAULT_HEIGHT As Integer = 200
    ''' <summary>
    ''' True only inside DefineLayout, so that intermediate size changes do not move the controls.
    ''' </summary>
    Dim NoResize As Boolean
#Region "Event procedure to the CommandBox"

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub

    Private Sub frmMessage_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        If NoResize Then Exit Sub

        ' The button stays centred at the bottom, the message fills the rest.
        cmdExit.Location = New Point((Me.ClientSize.Width - cmdExit.Width) \ 2, Me.ClientSize.Height - cmdExit.Height - 8)
        ' Math.Max stops negative sizes on tiny windows: a client area 10 pixels wide gives a
        ' width of 0 instead of -6.
        txtMessage.SetBounds(8, 8, Math.Max(0, Me.ClientSize.Width - 16), Math.Max(0, cmdExit.Top - 16))
    End Sub

#End Region

#Region "User interface"

    <Description("Defines how the form should look like and what text(s) should be shown.")> _
    Public Sub DefineLayout(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal WindowWidth As Integer, ByVal WindowHeight As Integer, ByVal BackColor As System.Drawing.Color, ByVal MessageFont As System.Drawing.Font, ByVal ButtonFont As System.Drawing.Font, ByVal AutoSize As Boolean, ByVal MessageForeColor As System.Drawing.Color, ByVal ButtonForeColor As System.Drawing.Color, ByVal ButtonBackColor As System.Drawing.Color)
        ' Must be set before any size change below raises Resize.
        NoResize = True

        Me.Text = Title
        Me.BackColor = BackColor
        txtMessage.Text = MessageText
        txtMessage.Font = MessageFont
        txtMessage.ForeColor = MessageForeColor
        txtMessage.BackColor = BackColor
        cmdExit.Text = ButtonText
        cmdExit.Font = ButtonFont
        cmdExit.ForeColor = ButtonForeColor
        cmdExit.BackColor = ButtonBackColor

        Dim ButtonSize As Size = TextRenderer.MeasureText(ButtonText, ButtonFont)
        ' The button is at least 75 wide, with 24 pixels of horizontal and 12 of vertical padding:
        ' a caption measuring 40x15 gives 75x27, and one measuring 90x15 gives 114x27.
        cmdExit.Size = New Size(Math.Max(75, ButtonSize.Width + 24), ButtonSize.Height + 12)

        If AutoSize Then
            ' The window fits the message; lines wrap at half the screen's width.
            txtMessage.ScrollBars = ScrollBars.None
            ' A proposed height of 0 lets the measured height grow with the number of wrapped
            ' lines.
            Dim TextSize As Size = TextRenderer.MeasureText(MessageText, MessageFont, New Size(Screen.PrimaryScreen.WorkingArea.Width \ 2, 0), TextFormatFlags.WordBreak Or TextFormatFlags.TextBoxControl)
            ' The client width is the wider of the text and the button plus 24, and the height is
            ' text plus button plus 32: text 200x60 with a 75x27 button gives 224x119.
            Me.ClientSize = New Size(Math.Max(TextSize.Width, cmdExit.Width) + 24, TextSize.Height + cmdExit.Height + 32)
        Else
            If WindowWidth <= 0 Then WindowWidth = DEFAULT_WIDTH
            If WindowHeight <= 0 Then WindowHeight = DEFAULT_HEIGHT
            ' Me.Size includes the borders and title bar, whereas the AutoSize branch sets
            ' ClientSize.
            Me.Size = New Size(WindowWidth, WindowHeight)
        End If

        NoResize = False
        ' Called directly because Resize was suppressed above, and because no Resize event fires
        ' when the size did not change.
        frmMessage_Resize(Me, EventArgs.Empty)
    End Sub

#End Region

End Class

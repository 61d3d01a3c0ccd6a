' Shows a single-button message window (frmMessage) whose look comes either from call arguments or
' from shared properties that keep their values between calls. Every Show overload passes into
' ShowWindow, which builds a fresh form, lays it out and displays it modally or modelessly. The
' message and button fore colors and the button back color are never taken from arguments, only
' from the shared properties, so set those before calling Show. Because the form is held in one
' WithEvents field, WindowClosed fires when the most recently shown window closes.
Imports System.Drawing
Imports JALTAZO.Translation

''' <summary>
''' With this class, you can create message windows for your programs, with the specified options.
''' </summary>
''' <remarks>This class is a specialized form of the other message window class that comes with this dll. But this one is a Shared class instead of a simple class.</remarks>
Public Class Message

#Region "Variables"

    ''' <summary>
    ''' Holds the latest form created by ShowWindow; assigning a new form moves the Closed handler
    ''' to it, so an earlier modeless window still open no longer raises WindowClosed.
    ''' </summary>
    Private Shared WithEvents MessageWindow As frmMessage

#End Region

#Region "Properties"

    ''' <summary>
    ''' Used by the overloads without a size; overloads that take a width and height always pass
    ''' False instead.
    ''' </summary>
    Private Shared vAutoSize As Boolean = False

    ''' <summary>
    ''' Default size in pixels, 300 by 200, used by every overload that does not take a width and
    ''' height.
    ''' </summary>
    Private Shared vWindowWidth As Integer = 300
    Private Shared vWindowHeight As Integer = 200

    Private Shared vTitle As String = ""
    Private Shared vMessageText As String = ""
    ''' <summary>
    ''' The translated OK caption is taken once, when the class is first initialised; the
    ''' parameterless Show and the three-argument Show use it.
    ''' </summary>
    Private Shared vButtonText As String = Translation.GetTranslation(Translation.TextConstants.OKText)

    ''' <summary>
    ''' Separate 12 point defaults for message and button; the properties store whatever Font object
    ''' they are given.
    ''' </summary>
    Private Shared vMessageFont As Font = New Font("Microsoft Sans Serif", 12, FontStyle.Regular)
    Private Shared vButtonFont As Font = New Font("Microsoft Sans Serif", 12, FontStyle.Regular)
    Private Shared vButtonBackColor As Color = Color.FromKnownColor(KnownColor.Control)
#If MagicAndColor = "1" Then
    Private Shared vButtonForeColor As Color = Color.Black
#Else
    Private Shared vButtonForeColor As Color = Color.FromKnownColor(KnownColor.ControlText)
#End If
    Private Shared vMessageBackColor As Color = Color.FromKnownColor(KnownColor.Control)
#If MagicAndColor = "1" Then
    Private Shared vMessageForeColor As Color = Color.Black
#Else
    Private Shared vMessageForeColor As Color = Color.FromKnownColor(KnownColor.ControlText)
#End If

    ''' <summary>
    ''' Only the parameterless Show reads this; every other overload takes ShowModal as an argument.
    ''' </summary>
    Private Shared vShowModal As Boolean = True

    Public Shared Property ButtonBackColor() As Color
        Get
            Return vButtonBackColor
        End Get
        Set(ByVal value As Color)
            vButtonBackColor = value
        End Set
    End Property

    Public Shared Property ButtonForeColor() As Color
        Get
            Return vButtonForeColor
        End Get
        Set(ByVal value As Color)
            vButtonForeColor = value
        End Set
    End Property

    Public Shared Property MessageBackColor() As Color
        Get
            Return vMessageBackColor
        End Get
        Set(ByVal value As Color)
            vMessageBackColor = value
        End Set
    End Property

    Public Shared Property MessageForeColor() As Color
        Get
            Return vMessageForeColor
        End Get
        Set(ByVal value As Color)
            vMessageForeColor = value
        End Set
    End Property

    Public Shared Property ButtonFont() As Font
        Get
            Return vButtonFont
        End Get
        Set(ByVal value As Font)
            vButtonFont = value
        End Set
    End Property

    Public Shared Property MessageFont() As Font
        Get
            Return vMessageFont
        End Get
        Set(ByVal value As Font)
            vMessageFont = value
        End Set
    End Property

    Public Shared Property AutoSize() As Boolean
        Get
            Return vAutoSize
        End Get
        Set(ByVal value As Boolean)
            vAutoSize = value
        End Set
    End Property

    Public Shared Property Height() As Integer
        Get
            Return vWindowHeight
        End Get
        Set(ByVal value As Integer)
            vWindowHeight = value
        End Set
    End Property

    ''' <summary>
    ''' Declared without Shared, so it is reached through an instance; each read builds a new Size
    ''' from the shared width and height.
    ''' </summary>
    Public ReadOnly Property Size() As Size
        Get
            Return New Size(vWindowWidth, vWindowHeight)
        End Get
    End Property

    Public Shared Property Width() As Integer
        Get
            Return vWindowWidth
        End Get
        Set(ByVal value As Integer)
            vWindowWidth = value
        End Set
    End Property

    Public Shared Property ButtonText() As String
        Get
            Return vButtonText
        End Get
        Set(ByVal value As String)
            vButtonText = value
        End Set
    End Property

    Public Shared Property MessageText() As String
        Get
            Return vMessageText
        End Get
        Set(ByVal value As String)
            vMessageText = value
        End Set
    End Property

    Public Shared Property Title() As String
        Get
            Return vTitle
        End Get
        Set(ByVal value As String)
            vTitle = value
        End Set
    End Property

    Public Shared Property ShowModal() As Boolean
        Get
            Return vShowModal
        End Get
        Set(ByVal value As Boolean)
            vShowModal = value
        End Set
    End Property

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised from MessageWindow_Closed, for modal and modeless windows alike.
    ''' </summary>
    Public Shared Event WindowClosed()

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Runs once, before the first use of any shared member, after the shared field defaults above
    ''' are set.
    ''' </summary>
    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

#End Region

#Region "Public Methods"

    <System.ComponentModel.Description("Defines how the form should look like and what text(s) should be shown.")> _
    Public Shared Sub Show(ByVal Title As String, ByVal MessageText As String, ByVal ShowModal As Boolean)
        ' Title, text and modality come from the call; size, AutoSize, button text, background and
        ' fonts come from the shared fields, and the shared Title, MessageText and ShowModal stay
        ' unchanged.
        ShowWindow(Title, vButtonText, MessageText, vWindowWidth, vWindowHeight, vAutoSize, ShowModal, vMessageBackColor, vMessageFont, vButtonFont)
    End Sub

    ''' <summary>
    ''' BackColor here becomes the message background; the button back color still comes from
    ''' ButtonBackColor.
    ''' </summary>
    Public Shared Sub Show(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal ShowModal As Boolean, ByVal BackColor As Color)
        ShowWindow(Title, ButtonText, MessageText, vWindowWidth, vWindowHeight, vAutoSize, ShowModal, BackColor, vMessageFont, vButtonFont)
    End Sub

    Public Shared Sub Show(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal ShowModal As Boolean, ByVal MessageFont As Font)
        ShowWindow(Title, ButtonText, MessageText, vWindowWidth, vWindowHeight, vAutoSize, ShowModal, vMessageBackColor, MessageFont, vButtonFont)
    End Sub

    Public Shared Sub Show(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal ShowModal As Boolean, ByVal MessageFont As Font, ByVal ButtonFont As Font)
        ShowWindow(Title, ButtonText, MessageText, vWindowWidth, vWindowHeight, vAutoSize, ShowModal, vMessageBackColor, MessageFont, ButtonFont)
    End Sub

    Public Shared Sub Show(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal ShowModal As Boolean, ByVal BackColor As Color, ByVal MessageFont As Font, ByVal ButtonFont As Font)
        ShowWindow(Title, ButtonText, MessageText, vWindowWidth, vWindowHeight, vAutoSize, ShowModal, BackColor, MessageFont, ButtonFont)
    End Sub

    ''' <summary>
    ''' Overloads with an explicit width and height pass AutoSize as False regardless of the shared
    ''' AutoSize setting.
    ''' </summary>
    Public Shared Sub Show(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal WindowWidth As Integer, ByVal WindowHeight As Integer, ByVal ShowModal As Boolean)
        ShowWindow(Title, ButtonText, MessageText, WindowWidth, WindowHeight, False, ShowModal, vMessageBackColor, vMessageFont, vButtonFont)
    End Sub

    <System.ComponentModel.Description("Defines how the form should look like and what text(s) should be shown.")> _
    Public Shared Sub Show(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal WindowWidth As Integer, ByVal WindowHeight As Integer, ByVal ShowModal As Boolean, ByVal BackColor As Color)
        ShowWindow(Title, ButtonText, MessageText, WindowWidth, WindowHeight, False, ShowModal, BackColor, vMessageFont, vButtonFont)
    End Sub

    Public Shared Sub Show(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal WindowWidth As Integer, ByVal WindowHeight As Integer, ByVal ShowModal As Boolean, ByVal BackColor As Color, ByVal MessageFont As Font, ByVal ButtonFont As Font)
        ShowWindow(Title, ButtonText, MessageText, WindowWidth, WindowHeight, False, ShowModal, BackColor, MessageFont, ButtonFont)
    End Sub

    ''' <summary>
    ''' Uses only shared properties; e.g. Title = "Info", MessageText = "Done", ShowModal = False,
    ''' then Show() opens a non-blocking 300 by 200 window unless Width or Height were changed.
    ''' </summary>
    Public Shared Sub Show()
        ShowWindow(vTitle, vButtonText, vMessageText, vWindowWidth, vWindowHeight, vAutoSize, vShowModal, vMessageBackColor, vMessageFont, vButtonFont)
    End Sub

#End Region

#Region "Private Methods"

    ''' <summary>
    ''' Opens the message window with the given look; the shared properties stay as they are.
    ''' </summary>
    Private Shared Sub ShowWindow(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal WindowWidth As Integer, ByVal WindowHeight As Integer, ByVal AutoSize As Boolean, ByVal ShowModal As Boolean, ByVal BackColor As Color, ByVal MessageFont As Font, ByVal ButtonFont As Font)
        ' A new form is built on every call, so earlier modeless windows stay open alongside it.
        MessageWindow = New frmMessage
        ' The three trailing colors always come from the shared fields, whichever overload was
        ' used.
        MessageWindow.DefineLayout(Title, ButtonText, MessageText, WindowWidth, WindowHeight, BackColor, MessageFont, ButtonFont, AutoSize, vMessageForeColor, vButtonForeColor, vButtonBackColor)
        If ShowModal Then
            ' Blocks until the user closes the window; a form shown as a dialog is not disposed on
            ' closing, hence the explicit Dispose once it returns.
            MessageWindow.ShowDialog()
            MessageWindow.Dispose()
        Else
            ' Returns at once; WinForms disposes a modeless form when it closes.
            MessageWindow.Show()
        End If
    End Sub

    ''' <summary>
    ''' Handles the form's Closed event through the WithEvents field and forwards it as the
    ''' parameterless WindowClosed event.
    ''' </summary>
    Private Shared Sub MessageWindow_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MessageWindow.Closed
        RaiseEvent WindowClosed()
    End Sub

#End Region

End Class

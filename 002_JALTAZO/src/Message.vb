Imports System.Drawing
Imports JALTAZO.Translation

''' <summary>
''' With this class, you can create message windows for your programs, with the specified options.
''' </summary>
''' <remarks>This class is a specialized form of the other message window class that comes with this dll. But this one is a Shared class instead of a simple class.</remarks>
Public Class Message

#Region "Variables"

    Private Shared WithEvents MessageWindow As frmMessage

#End Region

#Region "Properties"

    Private Shared vAutoSize As Boolean = False

    Private Shared vWindowWidth As Integer = 300
    Private Shared vWindowHeight As Integer = 200

    Private Shared vTitle As String = ""
    Private Shared vMessageText As String = ""
    Private Shared vButtonText As String = Translation.GetTranslation(Translation.TextConstants.OKText)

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

    Private Shared vShowModal As Boolean = True

    Public Shared Property ButtonBackColor() As Color
        Get
        End Get
        Set(ByVal value As Color)
        End Set
    End Property

    Public Shared Property ButtonForeColor() As Color
        Get
        End Get
        Set(ByVal value As Color)
        End Set
    End Property

    Public Shared Property MessageBackColor() As Color
        Get
        End Get
        Set(ByVal value As Color)
        End Set
    End Property

    Public Shared Property MessageForeColor() As Color
        Get
        End Get
        Set(ByVal value As Color)
        End Set
    End Property

    Public Shared Property ButtonFont() As Font
        Get
        End Get
        Set(ByVal value As Font)
        End Set
    End Property

    Public Shared Property MessageFont() As Font
        Get
        End Get
        Set(ByVal value As Font)
        End Set
    End Property

    Public Shared Property AutoSize() As Boolean
        Get
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Shared Property Height() As Integer
        Get
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property

    Public ReadOnly Property Size() As Size
        Get
        End Get
    End Property

    Public Shared Property Width() As Integer
        Get
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property

    Public Shared Property ButtonText() As String
        Get
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Shared Property MessageText() As String
        Get
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Shared Property Title() As String
        Get
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Shared Property ShowModal() As Boolean
        Get
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

#End Region

#Region "Events"

    Public Shared Event WindowClosed()

#End Region

#Region "Constructor"

    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

#End Region

#Region "Public Methods"

    <System.ComponentModel.Description("Defines how the form should look like and what text(s) should be shown.")> _
    Public Shared Sub Show(ByVal Title As String, ByVal MessageText As String, ByVal ShowModal As Boolean)
    End Sub

    Public Shared Sub Show(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal ShowModal As Boolean, ByVal BackColor As Color)
    End Sub

    Public Shared Sub Show(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal ShowModal As Boolean, ByVal MessageFont As Font)
    End Sub

    Public Shared Sub Show(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal ShowModal As Boolean, ByVal MessageFont As Font, ByVal ButtonFont As Font)
    End Sub

    Public Shared Sub Show(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal ShowModal As Boolean, ByVal BackColor As Color, ByVal MessageFont As Font, ByVal ButtonFont As Font)
    End Sub

    Public Shared Sub Show(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal WindowWidth As Integer, ByVal WindowHeight As Integer, ByVal ShowModal As Boolean)
    End Sub

    <System.ComponentModel.Description("Defines how the form should look like and what text(s) should be shown.")> _
    Public Shared Sub Show(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal WindowWidth As Integer, ByVal WindowHeight As Integer, ByVal ShowModal As Boolean, ByVal BackColor As Color)
    End Sub

    Public Shared Sub Show(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal WindowWidth As Integer, ByVal WindowHeight As Integer, ByVal ShowModal As Boolean, ByVal BackColor As Color, ByVal MessageFont As Font, ByVal ButtonFont As Font)
    End Sub

    Public Shared Sub Show()
    End Sub

#End Region

#Region "Private Methods"

    Private Shared Sub MessageWindow_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MessageWindow.Closed
    End Sub

#End Region

End Class

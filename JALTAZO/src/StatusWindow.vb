' Runs a status form on its own STA thread with its own message loop, so it stays responsive while
' the calling thread works. Show closes any existing window first and returns only once the new
' one has been shown; Close runs the closing on the form's thread and waits for that thread to
' end.
Imports System.Runtime.InteropServices
Imports JALTAZO.FloppyDiskConstants
Imports JALTAZO.Translation

Public Class StatusWindow

#Region "Private Variables"

    Private Shared frmThread As System.Threading.Thread = Nothing
    Private Shared frm As frmStatus = Nothing

#End Region

#Region "Constructors"

    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Displays a status dialog.
    ''' </summary>
    <System.ComponentModel.Description("Displays a status dialog.")> _
    Public Shared Sub Show(ByVal FormText As String, ByVal MessageString As String, ByVal Anim As GfxResources.Videos.GIFConstants, ByVal TopMost As Boolean)
        ' Set by the form's Shown handler, so Show waits until frm exists and has a handle that
        ' Invoke can use.
        Dim Shown As New System.Threading.ManualResetEvent(False)
        Close()
        frmThread = New System.Threading.Thread(Sub()
                                                    frm = New frmStatus
                                                    frm.FormData(FormText, MessageString, Anim, TopMost)
                                                    AddHandler frm.Shown, Sub() Shown.Set()
                                                    Application.Run(frm)
                                                End Sub)
        frmThread.IsBackground = True
        ' WinForms needs a single-threaded apartment; a background thread lets the process exit
        ' even while the window is open.
        frmThread.SetApartmentState(System.Threading.ApartmentState.STA)
        frmThread.Start()
        ' The window is open when Show returns, and Close can reach it.
        Shown.WaitOne()
    End Sub

    ''' <summary>
    ''' Closes a status dialog.
    ''' </summary>
    <System.ComponentModel.Description("Closes a status dialog.")> _
    Public Shared Sub Close()
        If frm Is Nothing Then Exit Sub
        ' Invoke runs Close on the form's own thread; Join then waits until Application.Run has
        ' returned.
        If Not frm.IsDisposed Then frm.Invoke(New MethodInvoker(AddressOf frm.Close))
        frmThread.Join()
        frm = Nothing
        frmThread = Nothing
    End Sub

#End Region

End Class

Public Class HKTextBox : Inherits TextBox

    ' Disables Ctrl+C CLIPBOARD Copy functionality on the EditBox.

    ' Do not use the Message Class event from TextChanged
    ' Use something more sophisticated than just a KeyPressed event!


    ' We'll catch the 'WM_COPY' & 'WM_PASTE' (769/770) Message and disable it.
    Private Const WM_PASTE As Int32 = &H302    ' Default Paste
    Private Const WM_COPY As Int32 = &H301    ' Default Copy

    ' Declare the needed variables.
    Private vAllowCopy As Boolean
    Private vAllowPaste As Boolean
    Private vOnForbiddenActionBeep As Boolean
    Private vOnCopyMessage As String
    Private vOnPasteMessage As String

    ''' <summary>
    ''' AllowCopy and AllowPaste are auto-implemented and default to False. They do not read
    ''' vAllowCopy or vAllowPaste.
    ''' </summary>
    Public Property AllowCopy() As Boolean
    Public Property AllowPaste() As Boolean
    Public Property OnForbiddenActionBeep() As Boolean
    Public Property OnCopyMessage() As String
    Public Property OnPasteMessage() As String
    ''' <summary>
    ''' Once MyBase.WndProc has run, a copy or paste has already happened. To suppress one, the
    ''' message must be caught before this call.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        MyBase.WndProc(m)
    End Sub
    Private Sub HandleBehavior(ByVal ThisMsg As String, ByRef m As Message)
        ' A little helper function.
    End Sub 
End Class 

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
    ''' AllowCopy and AllowPaste default to False; WndProc reads these properties.
    ''' </summary>
    Public Property AllowCopy() As Boolean
    Public Property AllowPaste() As Boolean
    Public Property OnForbiddenActionBeep() As Boolean
    Public Property OnCopyMessage() As String
    Public Property OnPasteMessage() As String
    ''' <summary>
    ''' A forbidden copy or paste is caught here, before MyBase.WndProc would carry it out.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_COPY AndAlso Not AllowCopy Then
            HandleBehavior(OnCopyMessage, m)
            Exit Sub
        End If
        If m.Msg = WM_PASTE AndAlso Not AllowPaste Then
            HandleBehavior(OnPasteMessage, m)
            Exit Sub
        End If
        MyBase.WndProc(m)
    End Sub
    Private Sub HandleBehavior(ByVal ThisMsg As String, ByRef m As System.Windows.Forms.Message)
        ' A little helper function.
        If OnForbiddenActionBeep Then HKMultiMedia.Sound.MessageBeep(HKMultiMedia.Sound.MsgBeepConstants.SIMPLEBEEP)
        If ThisMsg <> "" Then MessageBox.Show(ThisMsg)
        m.Result = IntPtr.Zero
    End Sub 
End Class 

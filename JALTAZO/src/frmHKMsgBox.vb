' Implements a message box form. The caller hands an icon and a beep code to UseThisIcon, and the
' Paint handler then draws that icon at the fixed IconX1/IconY1 position. Clicking Button1 to
' Button4 stores 1 to 4 in ButtonPressed and closes the box, unless the clicked button has a Tag.
' A tagged button, like the F1 key, calls Hlp.ExecuteHelp and leaves the box open. Escape closes
' the box only when it has a control box and does not change ButtonPressed.
Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports System.Runtime.InteropServices

Friend Class frmHKMsgBox

    ' --------------------------------------------------------------------
    ' Public
    ' --------------------------------------------------------------------

    Public Const IconX1 As Byte = 12, IconY1 As Byte = 12
    Dim IconX2 As Byte, IconY2 As Byte, x As Byte, y As Byte
    Private g As System.Drawing.Graphics, Ico As System.Drawing.Icon
    Dim DrawIcon As Boolean, UpdateIcon As Boolean

    ''' <summary>
    ''' Set to 1 to 4 by the clicked non-Help button; closing with Escape leaves it unchanged.
    ''' </summary>
    Public ButtonPressed As Byte
    ''' <summary>
    ''' While this is Nothing, the Help button and F1 do nothing.
    ''' </summary>
    Public Hlp As intHelpFile

    ' --------------------------------------------------------------------
    ' Public to use in the OCX -- don't use it directly from a form !
    ' --------------------------------------------------------------------

    Public Sub UseThisIcon(ByVal ThisIcon As System.Drawing.Icon, ByVal ThisSound As Long)
        Ico = ThisIcon
        ' Passing Nothing turns drawing off, so the Paint handler never draws a missing icon.
        DrawIcon = (Ico IsNot Nothing)
        ' Forces a repaint so the new icon appears at once, not only at the next paint.
        Invalidate()
        ' ThisSound is cast to MsgBeepConstants as it stands; no range check is made here.
        HKMultiMedia.Sound.MessageBeep(CType(ThisSound, HKMultiMedia.Sound.MsgBeepConstants))
    End Sub

    Private Sub frmHKMsgBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' The icon is drawn at the fixed client offset 12,12 on every paint.
        If DrawIcon Then e.Graphics.DrawIcon(Ico, IconX1, IconY1)
    End Sub

#Region "Not called from a form, but from the module -- therefor it's Private"

    Private Sub Buttons_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click, Button2.Click, Button3.Click, Button4.Click
        ' Only the Help button has a Tag: it shows the help and leaves the box open.
        If CType(sender, Button).Tag IsNot Nothing Then
            CheckForHelp()
            Exit Sub
        End If

        ' Any sender other than Button1 to Button3 counts as button 4.
        If sender Is Button1 Then
            ButtonPressed = 1
        ElseIf sender Is Button2 Then
            ButtonPressed = 2
        ElseIf sender Is Button3 Then
            ButtonPressed = 3
        Else
            ButtonPressed = 4
        End If
        Close()
    End Sub

    Private Function CheckForHelp() As Boolean
        ' The result tells whether help was shown; the callers in this form ignore it.
        If Hlp Is Nothing Then Return False
        Hlp.ExecuteHelp(Me)
        Return True
    End Function

    Private Sub frmHKMsgBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        Select Case e.KeyCode
            Case Keys.Escape
                ' ButtonPressed holds the answer of Escape; without a close box there is none.
                If ControlBox Then Close()
            Case Keys.F1
                CheckForHelp()
        End Select
    End Sub

#End Region

End Class

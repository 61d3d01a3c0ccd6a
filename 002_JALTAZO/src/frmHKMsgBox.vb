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

    Public ButtonPressed As Byte
    Public Hlp As intHelpFile

    ' --------------------------------------------------------------------
    ' Public to use in the OCX -- don't use it directly from a form !
    ' --------------------------------------------------------------------

    Public Sub UseThisIcon(ByVal ThisIcon As System.Drawing.Icon, ByVal ThisSound As Long)
    End Sub

    Private Sub frmHKMsgBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
    End Sub

#Region "Not called from a form, but from the module -- therefor it's Private"

    Private Sub Buttons_Click(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Function CheckForHelp() As Boolean
        Return True
    End Function

    Private Sub frmHKMsgBox_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
    End Sub

#End Region

End Class

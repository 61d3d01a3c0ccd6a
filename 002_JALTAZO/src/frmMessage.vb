Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel

Friend Class frmMessage

    Const DEFAULT_WIDTH As Integer = 300, DEFAULT_HEIGHT As Integer = 200
    Dim NoResize As Boolean
#Region "Event procedure to the CommandBox"

    Private Sub cmdExit_Click(ByVal sender As Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub frmMessage_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    End Sub

#End Region

#Region "User interface"

    <Description("Defines how the form should look like and what text(s) should be shown.")> _
    Public Sub DefineLayout(ByVal Title As String, ByVal ButtonText As String, ByVal MessageText As String, ByVal WindowWidth As Integer, ByVal WindowHeight As Integer, ByVal BackColor As System.Drawing.Color, ByVal MessageFont As System.Drawing.Font, ByVal ButtonFont As System.Drawing.Font, ByVal AutoSize As Boolean, ByVal MessageForeColor As System.Drawing.Color, ByVal ButtonForeColor As System.Drawing.Color, ByVal ButtonBackColor As System.Drawing.Color)
    End Sub

#End Region

End Class

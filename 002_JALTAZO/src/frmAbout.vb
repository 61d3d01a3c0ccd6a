Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports System.Security.Permissions

Public NotInheritable Class frmAbout

#Region "Window routines/API calls"
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub lblLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
    End Sub

#End Region

#Region "Form load & royalty routines"

    Private Sub AddText(ByRef LicenseText As String, ByVal ThisText As String)
    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

#End Region


End Class

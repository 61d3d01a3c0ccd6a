Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports System.Security.Permissions

Public NotInheritable Class frmAbout

#Region "Window routines/API calls"
    ''' <summary>
    ''' Both close buttons share this handler, and closing the form is all either one does.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClose.Click, cmdClose2.Click
        Me.Close()
    End Sub

    Private Sub lblLink_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblLink.LinkClicked
        ' LinkData was set in frmAbout_Load to JALTAZOVersionInfo.Link and is converted with CStr
        ' before Process.Start gets it.
        Process.Start(CStr(e.Link.LinkData))
    End Sub

#End Region

#Region "Form load & royalty routines"

    ''' <summary>
    ''' Adds a line of the license information to LicenseText, if there is one.
    ''' </summary>
    Private Sub AddText(ByRef LicenseText As String, ByVal ThisText As String)
        ' Null or empty pieces are skipped, so no blank lines appear; a CRLF goes before every
        ' piece except the first, e.g. "A", "", "B" gives "A" & vbCrLf & "B".
        If String.IsNullOrEmpty(ThisText) Then Exit Sub
        If LicenseText <> "" Then LicenseText &= vbCrLf
        LicenseText &= ThisText
    End Sub

    Private Sub frmAbout_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Texts As New License.Trans
        Dim LicenseText As String = ""

        ' Translations must be loaded before the first GetTranslation call below.
        Texts.LoadTranslation()
        Me.Text = Texts.GetTranslation("frmAbout")
        lblProductHead.Text = Texts.GetTranslation("lblProductHead")
        lblLicensedHead.Text = Texts.GetTranslation("lblLicensedHead")
        lblCopyrightHead.Text = Texts.GetTranslation("lblCopyrightHead")
        lblCompanyHead.Text = Texts.GetTranslation("lblCompanyHead")
        cmdClose2.Text = Texts.GetTranslation("cmdClose2")

        lblProduct.Text = JALTAZOVersionInfo.Product
        lblCopyright.Text = JALTAZOVersionInfo.Copyright
        lblCompany.Text = JALTAZOVersionInfo.Company
        lblLink.Text = Texts.GetTranslation("lblLink")
        ' Clearing first leaves a single link that spans from 0 over the full translated text, so
        ' it covers the whole label in any language.
        lblLink.Links.Clear()
        lblLink.Links.Add(0, lblLink.Text.Length, JALTAZOVersionInfo.Link)

        ' AndAlso skips LicenseMatchesProgram when the file is not valid; both must hold before
        ' any licence field is shown.
        If License.ValidLicenseFile AndAlso License.LicenseMatchesProgram Then
            With License.LicenseInformation
                ' Fields are appended in this order, each on its own line, with empty ones
                ' dropped.
                AddText(LicenseText, .KundenName)
                AddText(LicenseText, .Anschrift1)
                AddText(LicenseText, .Anschrift2)
                AddText(LicenseText, .Anschrift3)
                AddText(LicenseText, .PLZ_Ort)
                AddText(LicenseText, .Staat)
                AddText(LicenseText, .Versionsart)
            End With
        Else
            LicenseText = Texts.GetTranslation("NotLicensed")
        End If
        lblLicensed.Text = LicenseText
    End Sub

#End Region


End Class

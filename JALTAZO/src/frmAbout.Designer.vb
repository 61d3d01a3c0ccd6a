<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblProductHead = New System.Windows.Forms.Label
        Me.lblProduct = New System.Windows.Forms.Label
        Me.lblLicensedHead = New System.Windows.Forms.Label
        Me.lblLicensed = New System.Windows.Forms.Label
        Me.lblCopyrightHead = New System.Windows.Forms.Label
        Me.lblCopyright = New System.Windows.Forms.Label
        Me.lblCompanyHead = New System.Windows.Forms.Label
        Me.lblCompany = New System.Windows.Forms.Label
        Me.lblLink = New System.Windows.Forms.LinkLabel
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdClose2 = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblProductHead
        '
        Me.lblProductHead.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblProductHead.Location = New System.Drawing.Point(16, 40)
        Me.lblProductHead.Name = "lblProductHead"
        Me.lblProductHead.Size = New System.Drawing.Size(150, 20)
        Me.lblProductHead.TabIndex = 0
        '
        'lblProduct
        '
        Me.lblProduct.Location = New System.Drawing.Point(172, 40)
        Me.lblProduct.Name = "lblProduct"
        Me.lblProduct.Size = New System.Drawing.Size(272, 20)
        Me.lblProduct.TabIndex = 1
        '
        'lblLicensedHead
        '
        Me.lblLicensedHead.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblLicensedHead.Location = New System.Drawing.Point(16, 68)
        Me.lblLicensedHead.Name = "lblLicensedHead"
        Me.lblLicensedHead.Size = New System.Drawing.Size(150, 20)
        Me.lblLicensedHead.TabIndex = 2
        '
        'lblLicensed
        '
        Me.lblLicensed.Location = New System.Drawing.Point(172, 68)
        Me.lblLicensed.Name = "lblLicensed"
        Me.lblLicensed.Size = New System.Drawing.Size(272, 100)
        Me.lblLicensed.TabIndex = 3
        '
        'lblCopyrightHead
        '
        Me.lblCopyrightHead.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblCopyrightHead.Location = New System.Drawing.Point(16, 172)
        Me.lblCopyrightHead.Name = "lblCopyrightHead"
        Me.lblCopyrightHead.Size = New System.Drawing.Size(150, 20)
        Me.lblCopyrightHead.TabIndex = 4
        '
        'lblCopyright
        '
        Me.lblCopyright.Location = New System.Drawing.Point(172, 172)
        Me.lblCopyright.Name = "lblCopyright"
        Me.lblCopyright.Size = New System.Drawing.Size(272, 20)
        Me.lblCopyright.TabIndex = 5
        '
        'lblCompanyHead
        '
        Me.lblCompanyHead.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblCompanyHead.Location = New System.Drawing.Point(16, 196)
        Me.lblCompanyHead.Name = "lblCompanyHead"
        Me.lblCompanyHead.Size = New System.Drawing.Size(150, 20)
        Me.lblCompanyHead.TabIndex = 6
        '
        'lblCompany
        '
        Me.lblCompany.Location = New System.Drawing.Point(172, 196)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(272, 20)
        Me.lblCompany.TabIndex = 7
        '
        'lblLink
        '
        Me.lblLink.Location = New System.Drawing.Point(16, 232)
        Me.lblLink.Name = "lblLink"
        Me.lblLink.Size = New System.Drawing.Size(320, 20)
        Me.lblLink.TabIndex = 8
        Me.lblLink.TabStop = True
        '
        'cmdClose
        '
        Me.cmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdClose.Location = New System.Drawing.Point(424, 4)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(28, 24)
        Me.cmdClose.TabIndex = 10
        Me.cmdClose.Text = "X"
        '
        'cmdClose2
        '
        Me.cmdClose2.Location = New System.Drawing.Point(352, 228)
        Me.cmdClose2.Name = "cmdClose2"
        Me.cmdClose2.Size = New System.Drawing.Size(92, 26)
        Me.cmdClose2.TabIndex = 9
        '
        'frmAbout
        '
        Me.AcceptButton = Me.cmdClose2
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(456, 268)
        Me.Controls.Add(Me.lblProductHead)
        Me.Controls.Add(Me.lblProduct)
        Me.Controls.Add(Me.lblLicensedHead)
        Me.Controls.Add(Me.lblLicensed)
        Me.Controls.Add(Me.lblCopyrightHead)
        Me.Controls.Add(Me.lblCopyright)
        Me.Controls.Add(Me.lblCompanyHead)
        Me.Controls.Add(Me.lblCompany)
        Me.Controls.Add(Me.lblLink)
        Me.Controls.Add(Me.cmdClose2)
        Me.Controls.Add(Me.cmdClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmAbout"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblProductHead As System.Windows.Forms.Label
    Friend WithEvents lblProduct As System.Windows.Forms.Label
    Friend WithEvents lblLicensedHead As System.Windows.Forms.Label
    Friend WithEvents lblCopyrightHead As System.Windows.Forms.Label
    Friend WithEvents lblCompanyHead As System.Windows.Forms.Label
    Friend WithEvents lblCopyright As System.Windows.Forms.Label
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents lblLink As System.Windows.Forms.LinkLabel
    Friend WithEvents lblLicensed As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdClose2 As System.Windows.Forms.Button

End Class

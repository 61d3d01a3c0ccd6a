<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HKProgBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblFrame As System.Windows.Forms.Label
    Private WithEvents prgbarStatus1 As System.Windows.Forms.ProgressBar
    Private WithEvents prgbarStatus2 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblPercentage1 As System.Windows.Forms.Label
    Friend WithEvents lblPercentage2 As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lblStatus As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblFrame = New System.Windows.Forms.Label
        Me.lblStatus = New System.Windows.Forms.Label
        Me.prgbarStatus1 = New System.Windows.Forms.ProgressBar
        Me.prgbarStatus2 = New System.Windows.Forms.ProgressBar
        Me.lblPercentage1 = New System.Windows.Forms.Label
        Me.lblPercentage2 = New System.Windows.Forms.Label
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'lblFrame
        '
        Me.lblFrame.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFrame.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFrame.Location = New System.Drawing.Point(0, 0)
        Me.lblFrame.Name = "lblFrame"
        Me.lblFrame.Size = New System.Drawing.Size(300, 40)
        Me.lblFrame.TabIndex = 0
        '
        'lblStatus
        '
        Me.lblStatus.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStatus.Location = New System.Drawing.Point(4, 4)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(292, 32)
        Me.lblStatus.TabIndex = 1
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'prgbarStatus1
        '
        Me.prgbarStatus1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prgbarStatus1.Location = New System.Drawing.Point(0, 48)
        Me.prgbarStatus1.Name = "prgbarStatus1"
        Me.prgbarStatus1.Size = New System.Drawing.Size(250, 20)
        Me.prgbarStatus1.TabIndex = 2
        '
        'lblPercentage1
        '
        Me.lblPercentage1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPercentage1.Location = New System.Drawing.Point(252, 48)
        Me.lblPercentage1.Name = "lblPercentage1"
        Me.lblPercentage1.Size = New System.Drawing.Size(48, 20)
        Me.lblPercentage1.TabIndex = 3
        Me.lblPercentage1.Text = "0 %"
        Me.lblPercentage1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'prgbarStatus2
        '
        Me.prgbarStatus2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prgbarStatus2.Location = New System.Drawing.Point(0, 76)
        Me.prgbarStatus2.Name = "prgbarStatus2"
        Me.prgbarStatus2.Size = New System.Drawing.Size(250, 20)
        Me.prgbarStatus2.TabIndex = 4
        '
        'lblPercentage2
        '
        Me.lblPercentage2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPercentage2.Location = New System.Drawing.Point(252, 76)
        Me.lblPercentage2.Name = "lblPercentage2"
        Me.lblPercentage2.Size = New System.Drawing.Size(48, 20)
        Me.lblPercentage2.TabIndex = 5
        Me.lblPercentage2.Text = "0 %"
        Me.lblPercentage2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cmdCancel.Location = New System.Drawing.Point(112, 104)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 25)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "Cancel"
        '
        'HKProgBar
        '
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lblFrame)
        Me.Controls.Add(Me.prgbarStatus1)
        Me.Controls.Add(Me.lblPercentage1)
        Me.Controls.Add(Me.prgbarStatus2)
        Me.Controls.Add(Me.lblPercentage2)
        Me.Controls.Add(Me.cmdCancel)
        Me.Name = "HKProgBar"
        Me.Size = New System.Drawing.Size(300, 132)
        Me.ResumeLayout(False)

    End Sub

End Class

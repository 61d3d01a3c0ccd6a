<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmStatus
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblCopyData As System.Windows.Forms.Label
    Friend WithEvents picAnim As System.Windows.Forms.PictureBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblCopyData = New System.Windows.Forms.Label
        Me.picAnim = New System.Windows.Forms.PictureBox
        CType(Me.picAnim, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblCopyData
        '
        Me.lblCopyData.Location = New System.Drawing.Point(12, 84)
        Me.lblCopyData.Name = "lblCopyData"
        Me.lblCopyData.Size = New System.Drawing.Size(300, 40)
        Me.lblCopyData.TabIndex = 0
        '
        'picAnim
        '
        Me.picAnim.Location = New System.Drawing.Point(12, 12)
        Me.picAnim.Name = "picAnim"
        Me.picAnim.Size = New System.Drawing.Size(272, 60)
        Me.picAnim.TabIndex = 1
        Me.picAnim.TabStop = False
        '
        'frmStatus
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(324, 136)
        Me.ControlBox = False
        Me.Controls.Add(Me.picAnim)
        Me.Controls.Add(Me.lblCopyData)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmStatus"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.picAnim, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class

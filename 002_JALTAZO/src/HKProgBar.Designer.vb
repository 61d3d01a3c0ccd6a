<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class HKProgBar
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    End Sub

End Class

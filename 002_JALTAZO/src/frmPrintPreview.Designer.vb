<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintPreview
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cntMenuZoom As System.Windows.Forms.ContextMenu
    Friend WithEvents cntZoom_Auto As System.Windows.Forms.MenuItem
    Friend WithEvents cntZoom_500 As System.Windows.Forms.MenuItem
    Friend WithEvents cntZoom_200 As System.Windows.Forms.MenuItem
    Friend WithEvents cntZoom_150 As System.Windows.Forms.MenuItem
    Friend WithEvents cntZoom_100 As System.Windows.Forms.MenuItem
    Friend WithEvents cntZoom_75 As System.Windows.Forms.MenuItem
    Friend WithEvents cntZoom_50 As System.Windows.Forms.MenuItem
    Friend WithEvents cntZoom_25 As System.Windows.Forms.MenuItem
    Friend WithEvents cntZoom_10 As System.Windows.Forms.MenuItem
    Friend WithEvents ppc As System.Windows.Forms.PrintPreviewControl
    Friend WithEvents ToolBar1 As System.Windows.Forms.ToolBar
    Friend WithEvents cmdPrint As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdZoom As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdSep1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdPg1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdPg2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdPg3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdPg4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdPg6 As System.Windows.Forms.ToolBarButton
    Friend WithEvents cmdSep2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents pnlPage As System.Windows.Forms.Panel
    Friend WithEvents nudPage As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblPage As System.Windows.Forms.Label
    Friend WithEvents cmdClose As System.Windows.Forms.Button
    Friend WithEvents cmdAntiAlias As System.Windows.Forms.ToolBarButton
    Friend WithEvents imgListToolBar1 As System.Windows.Forms.ImageList

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    End Sub

End Class

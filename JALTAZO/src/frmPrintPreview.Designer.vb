<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPrintPreview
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
        Me.components = New System.ComponentModel.Container
        Me.cntMenuZoom = New System.Windows.Forms.ContextMenu
        Me.cntZoom_Auto = New System.Windows.Forms.MenuItem
        Me.cntZoom_500 = New System.Windows.Forms.MenuItem
        Me.cntZoom_200 = New System.Windows.Forms.MenuItem
        Me.cntZoom_150 = New System.Windows.Forms.MenuItem
        Me.cntZoom_100 = New System.Windows.Forms.MenuItem
        Me.cntZoom_75 = New System.Windows.Forms.MenuItem
        Me.cntZoom_50 = New System.Windows.Forms.MenuItem
        Me.cntZoom_25 = New System.Windows.Forms.MenuItem
        Me.cntZoom_10 = New System.Windows.Forms.MenuItem
        Me.ppc = New System.Windows.Forms.PrintPreviewControl
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.cmdPrint = New System.Windows.Forms.ToolBarButton
        Me.cmdZoom = New System.Windows.Forms.ToolBarButton
        Me.cmdSep1 = New System.Windows.Forms.ToolBarButton
        Me.cmdPg1 = New System.Windows.Forms.ToolBarButton
        Me.cmdPg2 = New System.Windows.Forms.ToolBarButton
        Me.cmdPg3 = New System.Windows.Forms.ToolBarButton
        Me.cmdPg4 = New System.Windows.Forms.ToolBarButton
        Me.cmdPg6 = New System.Windows.Forms.ToolBarButton
        Me.cmdSep2 = New System.Windows.Forms.ToolBarButton
        Me.cmdAntiAlias = New System.Windows.Forms.ToolBarButton
        Me.imgListToolBar1 = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlPage = New System.Windows.Forms.Panel
        Me.lblPage = New System.Windows.Forms.Label
        Me.nudPage = New System.Windows.Forms.NumericUpDown
        Me.cmdClose = New System.Windows.Forms.Button
        Me.ToolBar1.SuspendLayout()
        Me.pnlPage.SuspendLayout()
        CType(Me.nudPage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cntMenuZoom
        '
        Me.cntMenuZoom.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.cntZoom_Auto, Me.cntZoom_500, Me.cntZoom_200, Me.cntZoom_150, Me.cntZoom_100, Me.cntZoom_75, Me.cntZoom_50, Me.cntZoom_25, Me.cntZoom_10})
        '
        'cntZoom_Auto
        '
        Me.cntZoom_Auto.Checked = True
        Me.cntZoom_Auto.Index = 0
        Me.cntZoom_Auto.RadioCheck = True
        Me.cntZoom_Auto.Text = "Auto"
        '
        'cntZoom_500
        '
        Me.cntZoom_500.Index = 1
        Me.cntZoom_500.RadioCheck = True
        Me.cntZoom_500.Text = "500%"
        '
        'cntZoom_200
        '
        Me.cntZoom_200.Index = 2
        Me.cntZoom_200.RadioCheck = True
        Me.cntZoom_200.Text = "200%"
        '
        'cntZoom_150
        '
        Me.cntZoom_150.Index = 3
        Me.cntZoom_150.RadioCheck = True
        Me.cntZoom_150.Text = "150%"
        '
        'cntZoom_100
        '
        Me.cntZoom_100.Index = 4
        Me.cntZoom_100.RadioCheck = True
        Me.cntZoom_100.Text = "100%"
        '
        'cntZoom_75
        '
        Me.cntZoom_75.Index = 5
        Me.cntZoom_75.RadioCheck = True
        Me.cntZoom_75.Text = "75%"
        '
        'cntZoom_50
        '
        Me.cntZoom_50.Index = 6
        Me.cntZoom_50.RadioCheck = True
        Me.cntZoom_50.Text = "50%"
        '
        'cntZoom_25
        '
        Me.cntZoom_25.Index = 7
        Me.cntZoom_25.RadioCheck = True
        Me.cntZoom_25.Text = "25%"
        '
        'cntZoom_10
        '
        Me.cntZoom_10.Index = 8
        Me.cntZoom_10.RadioCheck = True
        Me.cntZoom_10.Text = "10%"
        '
        'ppc
        '
        Me.ppc.AutoZoom = True
        Me.ppc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ppc.Location = New System.Drawing.Point(0, 28)
        Me.ppc.Name = "ppc"
        Me.ppc.Size = New System.Drawing.Size(640, 452)
        Me.ppc.TabIndex = 1
        Me.ppc.UseAntiAlias = True
        '
        'ToolBar1
        '
        Me.ToolBar1.Appearance = System.Windows.Forms.ToolBarAppearance.Flat
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.cmdPrint, Me.cmdZoom, Me.cmdSep1, Me.cmdPg1, Me.cmdPg2, Me.cmdPg3, Me.cmdPg4, Me.cmdPg6, Me.cmdSep2, Me.cmdAntiAlias})
        Me.ToolBar1.Controls.Add(Me.pnlPage)
        Me.ToolBar1.Controls.Add(Me.cmdClose)
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.imgListToolBar1
        Me.ToolBar1.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(640, 28)
        Me.ToolBar1.TabIndex = 0
        Me.ToolBar1.TextAlign = System.Windows.Forms.ToolBarTextAlign.Right
        Me.ToolBar1.Wrappable = False
        '
        'cmdPrint
        '
        Me.cmdPrint.Name = "cmdPrint"
        Me.cmdPrint.Text = "Print"
        Me.cmdPrint.ToolTipText = "Print"
        '
        'cmdZoom
        '
        Me.cmdZoom.DropDownMenu = Me.cntMenuZoom
        Me.cmdZoom.Name = "cmdZoom"
        Me.cmdZoom.Style = System.Windows.Forms.ToolBarButtonStyle.DropDownButton
        Me.cmdZoom.Text = "Zoom"
        Me.cmdZoom.ToolTipText = "Zoom"
        '
        'cmdSep1
        '
        Me.cmdSep1.Name = "cmdSep1"
        Me.cmdSep1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdPg1
        '
        Me.cmdPg1.Name = "cmdPg1"
        Me.cmdPg1.Text = "1"
        Me.cmdPg1.ToolTipText = "1"
        '
        'cmdPg2
        '
        Me.cmdPg2.Name = "cmdPg2"
        Me.cmdPg2.Text = "2"
        Me.cmdPg2.ToolTipText = "2"
        '
        'cmdPg3
        '
        Me.cmdPg3.Name = "cmdPg3"
        Me.cmdPg3.Text = "3"
        Me.cmdPg3.ToolTipText = "3"
        '
        'cmdPg4
        '
        Me.cmdPg4.Name = "cmdPg4"
        Me.cmdPg4.Text = "4"
        Me.cmdPg4.ToolTipText = "4"
        '
        'cmdPg6
        '
        Me.cmdPg6.Name = "cmdPg6"
        Me.cmdPg6.Text = "6"
        Me.cmdPg6.ToolTipText = "6"
        '
        'cmdSep2
        '
        Me.cmdSep2.Name = "cmdSep2"
        Me.cmdSep2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'cmdAntiAlias
        '
        Me.cmdAntiAlias.Name = "cmdAntiAlias"
        Me.cmdAntiAlias.Pushed = True
        Me.cmdAntiAlias.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        Me.cmdAntiAlias.Text = "AA"
        Me.cmdAntiAlias.ToolTipText = "AntiAlias"
        '
        'imgListToolBar1
        '
        Me.imgListToolBar1.ColorDepth = System.Windows.Forms.ColorDepth.Depth32Bit
        Me.imgListToolBar1.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgListToolBar1.TransparentColor = System.Drawing.Color.Transparent
        '
        'pnlPage
        '
        Me.pnlPage.Controls.Add(Me.lblPage)
        Me.pnlPage.Controls.Add(Me.nudPage)
        Me.pnlPage.Location = New System.Drawing.Point(400, 2)
        Me.pnlPage.Name = "pnlPage"
        Me.pnlPage.Size = New System.Drawing.Size(130, 24)
        Me.pnlPage.TabIndex = 0
        '
        'lblPage
        '
        Me.lblPage.Location = New System.Drawing.Point(0, 4)
        Me.lblPage.Name = "lblPage"
        Me.lblPage.Size = New System.Drawing.Size(60, 16)
        Me.lblPage.TabIndex = 0
        Me.lblPage.Text = "Page"
        Me.lblPage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'nudPage
        '
        Me.nudPage.Location = New System.Drawing.Point(64, 1)
        Me.nudPage.Maximum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudPage.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudPage.Name = "nudPage"
        Me.nudPage.Size = New System.Drawing.Size(60, 20)
        Me.nudPage.TabIndex = 1
        Me.nudPage.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(560, 2)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(75, 23)
        Me.cmdClose.TabIndex = 1
        Me.cmdClose.Text = "Close"
        '
        'frmPrintPreview
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.CancelButton = Me.cmdClose
        Me.ClientSize = New System.Drawing.Size(640, 480)
        Me.Controls.Add(Me.ppc)
        Me.Controls.Add(Me.ToolBar1)
        Me.Name = "frmPrintPreview"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Print Preview"
        Me.ToolBar1.ResumeLayout(False)
        Me.ToolBar1.PerformLayout()
        Me.pnlPage.ResumeLayout(False)
        CType(Me.nudPage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class

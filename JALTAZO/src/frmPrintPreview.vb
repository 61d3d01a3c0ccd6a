' Runs a print preview window from a toolbar. Button clicks print, open a zoom menu, set the page
' layout or switch anti-aliasing on the ppc preview control. Zoom entries set the zoom and tick
' themselves, and resizing keeps the page box and Close button at the right end.
Imports System.Drawing.Printing

Friend Class frmPrintPreview
#Region "Events"
    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' Select Case True runs the first branch whose button matches by reference. The layout
        ' buttons set rows by columns, so cmdPg6 shows 2×3 pages.
        Select Case True
            Case e.Button Is cmdPrint
                PrintDocument()
            Case e.Button Is cmdZoom
                cntMenuZoom.Show(ToolBar1, New Point(e.Button.Rectangle.Left, e.Button.Rectangle.Bottom))
            Case e.Button Is cmdPg1
                ppc.Rows = 1 : ppc.Columns = 1
            Case e.Button Is cmdPg2
                ppc.Rows = 1 : ppc.Columns = 2
            Case e.Button Is cmdPg3
                ppc.Rows = 1 : ppc.Columns = 3
            Case e.Button Is cmdPg4
                ppc.Rows = 2 : ppc.Columns = 2
            Case e.Button Is cmdPg6
                ppc.Rows = 2 : ppc.Columns = 3
            Case e.Button Is cmdAntiAlias
                SetAntiAlias(cmdAntiAlias.Pushed)
        End Select
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
        Me.Close()
    End Sub

    Private Sub PrintDocument()
        If ppc.Document Is Nothing Then Exit Sub
        ' A preview controller would render into the preview again, so it is swapped for
        ' StandardPrintController before printing.
        If ppc.Document.PrintController.IsPreview Then ppc.Document.PrintController = New StandardPrintController
        ppc.Document.Print()
    End Sub

    Private Sub cntZoom_Auto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cntZoom_10.Click, cntZoom_100.Click, cntZoom_150.Click, cntZoom_25.Click, cntZoom_50.Click, cntZoom_500.Click, cntZoom_75.Click, cntZoom_Auto.Click, cntZoom_200.Click
        SetZoomFactor(sender, e)
        TickMenu(CType(sender, MenuItem))
    End Sub

    ''' <summary>
    ''' Sets the zoom of the menu entry that sent the event (by its position: Auto, 500 % ... 10 %).
    ''' </summary>
    Public Sub SetZoomFactor(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The array is indexed by menu position, so the menu order must match it. Entry 3 sets 1.5
        ' (150 %), and index 0 is never read because that entry turns on AutoZoom.
        Dim Factors() As Double = {0, 5, 2, 1.5, 1, 0.75, 0.5, 0.25, 0.1}
        Dim ThisMenu As MenuItem = CType(sender, MenuItem)
        If ThisMenu.Index = 0 Then
            ppc.AutoZoom = True
        Else
            ppc.Zoom = Factors(ThisMenu.Index)
        End If
    End Sub

    Private Sub TickMenu(ByRef ThisMenu As MenuItem)
        For Each tMenu As MenuItem In cntMenuZoom.MenuItems
            ' Only the clicked entry stays checked.
            tMenu.Checked = tMenu Is ThisMenu
        Next
    End Sub


    Private Sub nudPage_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudPage.ValueChanged
        ' The box counts from 1 and StartPage counts from 0, so page 1 sets 0.
        ppc.StartPage = CInt(nudPage.Value) - 1
    End Sub

    Private Sub frmPrintPreview_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ResizeForm()
    End Sub

#End Region

    Public Sub SetAntiAlias(ByVal Value As Boolean)
        ppc.UseAntiAlias = Value
        ' Keeps the toolbar button in step when the setting is changed from code.
        cmdAntiAlias.Pushed = Value
    End Sub

    ''' <summary>
    ''' Keeps the 'Close' button at the right end of the toolbar and the page box left of it.
    ''' </summary>
    Private Sub ResizeForm()
        ' For example, a 600-pixel toolbar and a 75-pixel button put the button at 521.
        cmdClose.Left = ToolBar1.ClientSize.Width - cmdClose.Width - 4
        pnlPage.Left = cmdClose.Left - pnlPage.Width - 8
    End Sub
End Class

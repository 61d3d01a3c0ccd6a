Imports System.Drawing.Printing

Friend Class frmPrintPreview
#Region "Events"
    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdClose.Click
    End Sub

    Private Sub PrintDocument()
    End Sub

    Private Sub cntZoom_Auto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cntZoom_10.Click, cntZoom_100.Click, cntZoom_150.Click, cntZoom_25.Click, cntZoom_50.Click, cntZoom_500.Click, cntZoom_75.Click, cntZoom_Auto.Click, cntZoom_200.Click
    End Sub

    Public Sub SetZoomFactor(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub TickMenu(ByRef ThisMenu As MenuItem)
    End Sub


    Private Sub nudPage_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles nudPage.ValueChanged
    End Sub

    Private Sub frmPrintPreview_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
    End Sub

#End Region

    Public Sub SetAntiAlias(ByVal Value As Boolean)
    End Sub

    Private Sub ResizeForm()
    End Sub
End Class

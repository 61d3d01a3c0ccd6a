Option Strict On
Option Explicit On

Imports System.Windows.Forms
Imports System.ComponentModel

''' <summary>
''' Reads window metrics from user32 to convert between a form's outer size and its usable area, and
''' removes the Close item from a form's system menu.
''' </summary>
Public Class FormRoutines

    Private Declare Function GetSystemMenu Lib "user32" (ByVal hWnd As Integer, ByVal bRevert As Integer) As Integer
    Private Declare Function RemoveMenu Lib "user32" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer

    Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Integer) As Integer
    ''' <summary>
    ''' Indices for GetSystemMetrics: caption button height, border width, border height and menu
    ''' bar height, all in pixels.
    ''' </summary>
    Private Const SM_CYSIZE As Integer = 31
    Private Const SM_CXBORDER As Integer = 5
    Private Const SM_CYBORDER As Integer = 6
    Private Const SM_CYMENU As Integer = 15

    ''' <summary>
    ''' The command ID of Close in the system menu. With MF_BYCOMMAND, RemoveMenu finds the item by
    ''' this ID, not by its position.
    ''' </summary>
    Private Const SC_CLOSE As Integer = &HF060
    Private Const MF_BYCOMMAND As Integer = &H0

    ''' <summary>
    ''' Runs once, before the first shared member of this class is used, so every call below comes
    ''' after License.ReadLicenseInformation.
    ''' </summary>
    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

    <Description("Returns the height of a form's caption.")> _
    Public Shared Function GetCaptionHeight() As Integer
        ' The height of a caption button is taken as the caption height.
        Return GetSystemMetrics(SM_CYSIZE)
    End Function

    <Description("Returns the height of a form's menu.")> _
    Public Shared Function GetMenuHeight() As Integer
        Return GetSystemMetrics(SM_CYMENU)
    End Function

    <Description("Returns the Width of a form's left/right window border.")> _
    Public Shared Function GetBorderWidth(Optional ByVal BorderIs3D As Boolean = False) As Integer
        ' a 3D border is drawn with two lines
        If BorderIs3D Then Return 2 * GetSystemMetrics(SM_CXBORDER)
        Return GetSystemMetrics(SM_CXBORDER)
    End Function

    <Description("Returns the Height of a form's top/bottom window border.")> _
    Public Shared Function GetBorderHeight(Optional ByVal BorderIs3D As Boolean = False) As Integer
        ' a 3D border is drawn with two lines
        If BorderIs3D Then Return 2 * GetSystemMetrics(SM_CYBORDER)
        Return GetSystemMetrics(SM_CYBORDER)
    End Function

    <Description("Removes the 'x' in the window title.")> _
    Public Shared Sub DisableCancelMenuItem(ByVal frm As Form)
        ' GetSystemMenu with bRevert 0 returns the form's own copy of the system menu, which can
        ' be changed. Removing Close also disables the close button in the title bar.
        RemoveMenu(GetSystemMenu(frm.Handle.ToInt32, 0), SC_CLOSE, MF_BYCOMMAND)
    End Sub

    <Description("Returns the available window area.")> _
    Public Shared Function GetAvailableWindowArea(ByVal FormSize As Size, Optional ByVal ContainsMenu As Boolean = False, Optional ByVal HasBorder As Boolean = True, Optional ByVal BorderIs3D As Boolean = True, Optional ByVal HasCaption As Boolean = True, Optional ByRef BorderWidthX As Integer = 0, Optional ByRef BorderWidthY As Integer = 0, Optional ByRef MenuHeight As Integer = 0, Optional ByRef CaptionHeight As Integer = 0) As Size
        ' The ByRef outputs are reset first, so a part that is absent reports 0 rather than a
        ' value the caller passed in.
        BorderWidthX = 0
        BorderWidthY = 0
        MenuHeight = 0
        CaptionHeight = 0

        If HasBorder Then
            BorderWidthX = GetBorderWidth(BorderIs3D)
            BorderWidthY = GetBorderHeight(BorderIs3D)
        End If
        If ContainsMenu Then MenuHeight = GetMenuHeight()
        If HasCaption Then CaptionHeight = GetCaptionHeight()

        ' the borders are on both sides
        Return New Size(FormSize.Width - 2 * BorderWidthX, FormSize.Height - 2 * BorderWidthY - MenuHeight - CaptionHeight)
    End Function

    <Description("Returns the available window area.")> _
    Public Shared Function GetAvailableWindowArea(ByRef Frm As Form, ByVal ContainsMenu As Boolean, Optional ByRef BorderWidthX As Integer = 0, Optional ByRef BorderWidthY As Integer = 0, Optional ByRef MenuHeight As Integer = 0, Optional ByRef CaptionHeight As Integer = 0) As Size
        ' The border style sets the flags: any style but None counts as having a border and a
        ' caption, and only Fixed3D counts as a double border.
        Return GetAvailableWindowArea(Frm.Size, ContainsMenu, Frm.FormBorderStyle <> FormBorderStyle.None, Frm.FormBorderStyle = FormBorderStyle.Fixed3D, Frm.FormBorderStyle <> FormBorderStyle.None, BorderWidthX, BorderWidthY, MenuHeight, CaptionHeight)
    End Function

    <Description("Returns the minimum size for a form to display the containing controls.")> _
    Public Shared Function GetMinimumWindowSize(ByVal UsedSpace As Size, ByRef Frm As Form, ByVal ContainsMenu As Boolean) As Size
        Return GetMinimumWindowSize(UsedSpace, ContainsMenu, Frm.FormBorderStyle <> FormBorderStyle.None, Frm.FormBorderStyle = FormBorderStyle.Fixed3D, Frm.FormBorderStyle <> FormBorderStyle.None)
    End Function

    Public Shared Function GetMinimumWindowSize(ByVal UsedSpace As Size, Optional ByVal ContainsMenu As Boolean = False, Optional ByVal HasBorder As Boolean = True, Optional ByVal BorderIs3D As Boolean = True, Optional ByVal HasCaption As Boolean = True) As Size
        Dim BorderWidthX, BorderWidthY, MenuHeight, CaptionHeight As Integer

        ' Called only for its ByRef outputs; the returned size is dropped.
        GetAvailableWindowArea(UsedSpace, ContainsMenu, HasBorder, BorderIs3D, HasCaption, BorderWidthX, BorderWidthY, MenuHeight, CaptionHeight)
        ' Adds back what GetAvailableWindowArea subtracts. Example: a border metric of 1 with a 3D
        ' border gives 2 per side; with a caption of 18 and no menu, a used space of 400 by 300
        ' needs a window of 404 by 322.
        Return New Size(UsedSpace.Width + 2 * BorderWidthX, UsedSpace.Height + 2 * BorderWidthY + MenuHeight + CaptionHeight)
    End Function

End Class

Imports System
Imports System.Drawing.Printing
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices

' From KB KB805183.
' Purpose: This sample demonstrates how to use the EM_FORMATRANGE message to print text from 
' the rich text box control. Additionally, it illustrates how to create a Print Preview dialog.
' See http://support.microsoft.com/kb/805183/
' Provides Selection detection and handles the MouseEnter event.
Public Class HKRichTextBox : Inherits RichTextBox
    ''' <summary>
    ''' Declaring Click here shadows the inherited Control.Click. Handlers attached through an
    ''' HKRichTextBox reference get this event, while those attached through a RichTextBox or
    ''' Control reference get the base one.
    ''' </summary>
    Public Event Click(ByVal MouseButtonDown As Boolean)

#Region "Access all RichTextBox Properties"
    Private MouseButtonDown As Boolean
#End Region


#Region "Handled Events"
    Private Sub RTB_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseDown
        ' Document selection has changed.
        MouseButtonDown = True
        RaiseEvent Click(MouseButtonDown)
    End Sub
    Private Sub RTB_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        ' Enable when Leave event enabled.
    End Sub
    Private Sub RTB_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseUp
        ' Document selection has changed
        MouseButtonDown = False
        RaiseEvent Click(MouseButtonDown)
    End Sub 
#End Region

#Region "Code to Support PrintDialog and PrintPreviewDialog"

    ' Defines the Win32 constant for sending a user message.
    Private Const WM_USER As Int32 = &H400

    ' Defines the Win32 constant for diplaying RichTextBox content.
    Private Const EM_FORMATRANGE As Int32 = (WM_USER + 57)

    ' Define the Win32 constant for setting a RichTextBox's target device.
    Private Const EM_SETTARGETDEVICE As Int32 = (WM_USER + 72)

    ' Specifies text color
    Private Black As Color

    ' Message sent to a RichTextBox control to display documents.
    ' wParam = Handle to a Device compatible with Device Context (DC) for rendering. 
    ' lParam = Pointer to a FORMATRANGE structure.
    <DllImport("user32", EntryPoint:="SendMessage", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Public Shared Function SendMessage(ByVal hWnd As IntPtr, _
                                       ByVal Msg As Int32, _
                                       ByVal wParam As IntPtr, _
                                       ByVal lParam As IntPtr) _
                                       As IntPtr
    End Function

    ' Defines a Win32 structure containing the text range to be displayed.
    Private Structure CHARRANGE
        ''' <summary>
        ''' These fields and those of sFORMATRANGE are read by the rich edit control in declaration
        ''' order, so their order and types must not change. The Rectangle fields stand in for a
        ''' Win32 RECT, whose third and fourth values are right and bottom, not width and height.
        ''' </summary>
        Public cpMin As Int32
        ''' <summary>
        ''' A cpMax of -1 means through the end of the text, so cpMin 0 with cpMax -1 covers the
        ''' whole document.
        ''' </summary>
        Public cpMax As Int32
    End Structure

    ' Defines a Win32 structure used when sending the EM_FORMAT message 
    ' to actually do the formatting.
    Private Structure sFORMATRANGE

        ' Device Context (DC) for Measuring.
        Public hdc As IntPtr

        ' Target Device Context (DC) for rendering.
        Public hdcTarget As IntPtr

        ' Area in Device Context (DC) to render.
        Public rc As Rectangle

        ' Entire area in Device Context (DC).
        Public rcPage As Rectangle

        ' Range of characters to display.
        Public chrg As CHARRANGE
    End Structure

    Private vMarginColor As Color
    Private vMarginWidth As Integer

    ' PrintDocument object
    Private WithEvents PrintDocument1 As PrintDocument
    ' Starting character location
    Private m_nFirstChar As Int32

    ' Conversion function that converts input value from 100-th of inch value to Twips
    Private Function HundredthInchToTwips(ByVal Value As Int32) As Int32
        ' EM_FORMATRANGE rectangles are in twips, 1440 per inch, while PrintPageEventArgs bounds
        ' are in hundredths of an inch. One hundredth of an inch is 14.4 twips, so 100 becomes
        ' 1440.
        Return CInt(Value * 14.4)
    End Function

    ''' <summary>
    ''' Set the RichTextBox target device rendering (printer).
    ''' </summary>
    ''' <param name="g">The Graphics object.</param>
    ''' <param name="LineLength">The length of the print area.</param>
    ''' <returns>Boolean:True=OK;False=NOK</returns>
    ''' <remarks>This function replaces/implements the "EM_SETTARGETDEVICE" call of "SendMessage".</remarks>
    Public Function SetTargetDevice(ByVal g As Graphics, ByVal LineLength As Int32) As Boolean
        Return (True)
    End Function

    Public Sub Print(Optional ByVal Preview As Boolean = False)
        Print(Color.Black, 0, Preview)
    End Sub
    ''' <summary>
    ''' Prints the text (after the print dialog) or shows it in HKPrintPreview, framed by a
    ''' margin line of MarginColor and MarginWidth when MarginWidth is above 0.
    ''' </summary>
    Public Sub Print(ByVal MarginColor As Color, ByVal MarginWidth As Integer, ByVal Preview As Boolean)
        vMarginColor = MarginColor
        vMarginWidth = MarginWidth
        PrintDocument1 = New PrintDocument

        If Preview Then
            Dim PPreview As New HKPrintPreview
            PPreview.Document = PrintDocument1
            PPreview.ShowDialog()
        Else
            Dim PDialog As New PrintDialog
            PDialog.Document = PrintDocument1
            If PDialog.ShowDialog() = DialogResult.OK Then PrintDocument1.Print()
        End If
    End Sub
    ''' <summary>
    ''' Solves the FormatRange Bug.
    ''' </summary>
    ''' <param name="e">The current Print Page event.</param>
    ''' <param name="charFrom">First char to print.</param>
    ''' <param name="charTo">Last char to print.</param>
    Private Overloads Function FormatRange(ByVal measureOnly As Boolean, _
                                           ByVal e As PrintPageEventArgs, _
                                           ByVal charFrom As Int32, _
                                           ByVal charTo As Int32) As Int32
        ' EM_FORMATRANGE only measures when wParam is zero and renders otherwise. It returns the
        ' index of the first character that did not fit, and that index becomes the start of the
        ' next page.
        Dim cr As CHARRANGE
        cr.cpMin = charFrom
        cr.cpMax = charTo

        Dim fr As sFORMATRANGE
        fr.chrg = cr
        fr.rc = New Rectangle(HundredthInchToTwips(e.MarginBounds.Left), HundredthInchToTwips(e.MarginBounds.Top), _
                              HundredthInchToTwips(e.MarginBounds.Right), HundredthInchToTwips(e.MarginBounds.Bottom))
        fr.rcPage = New Rectangle(HundredthInchToTwips(e.PageBounds.Left), HundredthInchToTwips(e.PageBounds.Top), _
                                  HundredthInchToTwips(e.PageBounds.Right), HundredthInchToTwips(e.PageBounds.Bottom))

        Dim hdc As IntPtr = e.Graphics.GetHdc()
        fr.hdc = hdc
        fr.hdcTarget = hdc

        Dim lParam As IntPtr = Marshal.AllocCoTaskMem(Marshal.SizeOf(fr))
        Marshal.StructureToPtr(fr, lParam, False)
        Dim wParam As IntPtr = IIf(measureOnly, IntPtr.Zero, New IntPtr(1))
        Dim res As IntPtr
        Try
            res = SendMessage(Handle, EM_FORMATRANGE, wParam, lParam)
        Finally
            Marshal.FreeCoTaskMem(lParam)
            e.Graphics.ReleaseHdc(hdc)
        End Try
        Return res.ToInt32()
    End Function

    ' Function for freeing up cached information held by RTB in Windows and unneeded cache information held by the control.
    Public Sub FormatRangeDone()
        SendMessage(Handle, EM_FORMATRANGE, IntPtr.Zero, IntPtr.Zero)
    End Sub

    ' Handle the BeginPrint event of PrintDocument1.
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, _
                                          ByVal e As PrintEventArgs) Handles PrintDocument1.BeginPrint
        m_nFirstChar = 0
    End Sub

    ' Handle the PrintPage event of PrintDocument1.
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, _
                                         ByVal e As PrintPageEventArgs) Handles PrintDocument1.PrintPage
        If vMarginWidth > 0 Then
            e.Graphics.DrawRectangle(New Pen(vMarginColor, vMarginWidth), e.MarginBounds)
        End If

        ' Render the next part of the text; what did not fit starts the next page.
        m_nFirstChar = FormatRange(False, e, m_nFirstChar, TextLength)
        e.HasMorePages = m_nFirstChar < TextLength
    End Sub

    ' Handle the EndPrint event of PrintDocument1.
    Private Sub PrintDocument1_EndPrint(ByVal sender As Object, _
                                        ByVal e As PrintEventArgs) Handles PrintDocument1.EndPrint
        ' Clean up Time. Cache gets cleared!
        FormatRangeDone()
    End Sub 
#End Region


End Class

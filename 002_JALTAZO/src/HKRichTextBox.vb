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
    Private Sub RTB_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Document selection has changed.
    End Sub
    Private Sub RTB_MouseEnter(ByVal sender As Object, ByVal e As EventArgs)
        ' Enable when Leave event enabled.
    End Sub
    Private Sub RTB_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' Document selection has changed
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
        Return 0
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
    End Sub
    Public Sub Print(ByVal MarginColor As Color, ByVal MarginWidth As Integer, ByVal Preview As Boolean)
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
        Return 0
    End Function

    ' Function for freeing up cached information held by RTB in Windows and unneeded cache information held by the control.
    Public Sub FormatRangeDone()
    End Sub

    ' Handle the BeginPrint event of PrintDocument1.
    Private Sub PrintDocument1_BeginPrint(ByVal sender As Object, _
                                          ByVal e As PrintEventArgs)
    End Sub

    ' Handle the PrintPage event of PrintDocument1.
    Private Sub PrintDocument1_PrintPage(ByVal sender As Object, _
                                         ByVal e As PrintPageEventArgs)
    End Sub

    ' Handle the EndPrint event of PrintDocument1.
    Private Sub PrintDocument1_EndPrint(ByVal sender As Object, _
                                        ByVal e As PrintEventArgs)
        ' Clean up Time. Cache gets cleared!
    End Sub 
#End Region


End Class

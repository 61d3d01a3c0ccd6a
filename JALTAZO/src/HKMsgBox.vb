' Shows a custom message box form and turns the user's choice into a result, alongside helpers for
' embedded PNG images, message beeps and a print-preview wrapper. A call to Show first has
' ParseMsgBoxStyle decode the style flags into a default button, icon, sound, button texts and the
' starting ButtonPressed value. It then copies texts, fonts and colours onto a fresh frmHKMsgBox,
' sizes it in CheckControlSize and shows it modally. The classic string overload passes no custom
' buttons and maps the form's button number to a MsgBoxResult through GetClassicResults. State
' shared between calls is the cached default title and the help settings from WinHelpFile.
Imports System.ComponentModel
Imports JALTAZO.HKMultiMedia
Imports JALTAZO.HKMultiMedia.PNG
Imports JALTAZO.Translation
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Public Module HKMsgBox

    ''' <summary>
    ''' Holds the default title. The first call without a title fills it, and every later call
    ''' reuses it.
    ''' </summary>
    Private ExeOrDLL As String = ""

    Private PositionCritical As Integer
    Private PositionExclamation As Integer
    Private PositionInfo As Integer
    Private PositionQuestion As Integer

    Private UserCulture As String

    ''' <summary>
    ''' Help settings given through WinHelpFile. When they are set, each Show converts them for the
    ''' form with GetIntHelpFile.
    ''' </summary>
    Private thlp As HelpFile
    Private HelpSet As Boolean = False

    ''' <summary>
    ''' Each Show replaces this with a new form and disposes that form once ShowDialog returns.
    ''' </summary>
    Private frm As frmHKMsgBox = New frmHKMsgBox

#Region "HKMsgBox - Properties/Methods"

    ''' <summary>
    ''' A non-Nothing Button1 turns on custom mode, where the caller's four controls define the
    ''' buttons. With Button1 Nothing, the button set, the translated texts and the starting
    ''' ButtonPressed come from Buttons. The result is the form's ButtonPressed after the dialog
    ''' closes, cast to HKMsgBoxResult.
    ''' </summary>
    <Description("Opens the message box and returns the result of the user's choice.")> _
    Public Function Show(ByVal Prompt As MsgBoxControls, _
                         ByVal Button1 As MsgBoxControls, _
                         Optional ByVal Button2 As MsgBoxControls = Nothing, _
                         Optional ByVal Button3 As MsgBoxControls = Nothing, _
                         Optional ByVal Button4 As MsgBoxControls = Nothing, _
                         Optional ByVal Buttons As HKMsgBoxStyle = HKMsgBoxStyle.OKOnly, _
                         Optional ByVal Title As String = vbNullString) _
                         As HKMsgBoxResult
        Dim DefaultButton As Byte, Ico As Icon = Nothing, CustomMode As Boolean
        Dim NumberOfButtons As Byte, ButtonPressed As Byte, MsgSound As Integer

        ' Must run before the form is filled. It writes DefaultButton, Ico, MsgSound and
        ' NumberOfButtons, and in classic mode it also replaces Button1..Button4 and may set
        ' ButtonPressed.
        ParseMsgBoxStyle(Buttons, DefaultButton, Ico, CustomMode, NumberOfButtons, _
                         Button1, Button2, Button3, Button4, ButtonPressed, MsgSound)

        frm = New frmHKMsgBox
        If Title = vbNullString Then
            If ExeOrDLL = "" Then
                ' GetEntryAssembly is Nothing when no managed entry point started the process, for
                ' example when hosted from unmanaged code. In that case this library's own
                ' assembly name becomes the title.
                If Reflection.Assembly.GetEntryAssembly Is Nothing Then
                    ExeOrDLL = Reflection.Assembly.GetExecutingAssembly.GetName.Name
                Else
                    ExeOrDLL = Reflection.Assembly.GetEntryAssembly.GetName.Name
                End If
            End If
            Title = ExeOrDLL
        End If
        frm.Text = Title

        ' Fills in a missing prompt, font or colours before they are copied to the label and to
        ' the form's background.
        Prompt = CheckControlForNothing(Prompt)
        SetControlProperties(frm.lblMessage, Prompt)
        frm.BackColor = Prompt.BackColor
        If (Buttons And HKMsgBoxStyle.MsgBoxRight) = HKMsgBoxStyle.MsgBoxRight Then frm.lblMessage.TextAlign = ContentAlignment.TopRight
        If (Buttons And HKMsgBoxStyle.MsgBoxRtlReading) = HKMsgBoxStyle.MsgBoxRtlReading Then frm.RightToLeft = RightToLeft.Yes
        ' Either SystemModal or MsgBoxSetForeground on its own is enough to make the box TopMost.
        frm.TopMost = ((Buttons And (HKMsgBoxStyle.SystemModal Or HKMsgBoxStyle.MsgBoxSetForeground)) <> 0)

        Dim Btns() As Button = {frm.Button1, frm.Button2, frm.Button3, frm.Button4}
        Dim BtnProps() As MsgBoxControls = {Button1, Button2, Button3, Button4}
        ' Only the first NumberOfButtons buttons get properties and are made visible; the
        ' remaining ones are left as they are.
        For I As Integer = 0 To NumberOfButtons - 1
            SetControlProperties(Btns(I), BtnProps(I))
        Next
        ' The Help button is the last one and the only one with a Tag.
        If Not CustomMode AndAlso (Buttons And HKMsgBoxStyle.MsgBoxHelp) = HKMsgBoxStyle.MsgBoxHelp Then
            ' In classic mode with MsgBoxHelp, ParseMsgBoxStyle put the Help text right after the
            ' set's own buttons, so index NumberOfButtons - 1 is that button.
            Btns(NumberOfButtons - 1).Tag = HKMsgBoxStyle.MsgBoxHelp
        End If

        ' Without an icon the height passed is 0, so CheckControlSize starts the text at the left
        ' margin.
        If Ico Is Nothing Then
            CheckControlSize(frm, NumberOfButtons, frmHKMsgBox.IconY1, 0)
        Else
            CheckControlSize(frm, NumberOfButtons, frmHKMsgBox.IconY1, CByte(Ico.Height))
        End If

        ' Without a Cancel button, the box is closed by its buttons only.
        frm.ButtonPressed = ButtonPressed
        ' A custom box always has a close box. A classic one gets it only when ParseMsgBoxStyle
        ' found a Cancel button or a lone OK.
        frm.ControlBox = CustomMode OrElse ButtonPressed <> 0
        If thlp IsNot Nothing Then frm.Hlp = GetIntHelpFile(thlp)
        ' DefaultButton is 1-based and was clamped to NumberOfButtons by ParseMsgBoxStyle, so this
        ' index is always within the four buttons.
        frm.AcceptButton = Btns(DefaultButton - 1)
        frm.ActiveControl = Btns(DefaultButton - 1)
        frm.UseThisIcon(Ico, MsgSound)

        frm.ShowDialog()
        ' The value was seeded before showing; whatever the form holds after ShowDialog is
        ' returned as is, cast to HKMsgBoxResult.
        Show = CType(frm.ButtonPressed, HKMsgBoxResult)
        frm.Dispose()
    End Function

    ''' <summary>
    ''' The result is read as a 1-based button position. Example: with YesNoCancel, pressing the
    ''' second button gives Pressed = 2, which is index 1 of {Yes, No, Cancel}, so No.
    ''' </summary>
    <Description("Opens the message box and returns the result of the user's choice in classic MsgBox syntax.")> _
    Public Function Show(ByVal Prompt As String, _
                         Optional ByVal Buttons As HKMsgBoxStyle = HKMsgBoxStyle.OKOnly, _
                         Optional ByVal Title As String = vbNullString) _
                         As MsgBoxResult
        Dim ThisPrompt As New MsgBoxControls
        ThisPrompt.Text = Prompt

        Dim Pressed As HKMsgBoxResult = Show(ThisPrompt, Nothing, Nothing, Nothing, Nothing, Buttons, Title)
        ' Returning Nothing yields MsgBoxResult's zero value; this happens when the form reports
        ' HKMsgBoxResult.None.
        If Pressed = HKMsgBoxResult.None Then Return Nothing
        Return GetClassicResults(Buttons)(Pressed - 1)
    End Function

    ''' <summary>
    ''' Returns the answers of the buttons of a classic button set, from left to right.
    ''' </summary>
    Private Function GetClassicResults(ByVal Buttons As HKMsgBoxStyle) As MsgBoxResult()
        ' Only the low four bits choose the set, so icon, default-button and other flags in
        ' Buttons do not affect it. Any value not listed falls to Case Else and gets a single OK.
        Select Case Buttons And 15
            Case HKMsgBoxStyle.OKCancel
                Return New MsgBoxResult() {MsgBoxResult.Ok, MsgBoxResult.Cancel}
            Case HKMsgBoxStyle.AbortRetryIgnore
                Return New MsgBoxResult() {MsgBoxResult.Abort, MsgBoxResult.Retry, MsgBoxResult.Ignore}
            Case HKMsgBoxStyle.YesNoCancel
                Return New MsgBoxResult() {MsgBoxResult.Yes, MsgBoxResult.No, MsgBoxResult.Cancel}
            Case HKMsgBoxStyle.YesNo
                Return New MsgBoxResult() {MsgBoxResult.Yes, MsgBoxResult.No}
            Case HKMsgBoxStyle.RetryCancel
                Return New MsgBoxResult() {MsgBoxResult.Retry, MsgBoxResult.Cancel}
            Case Else
                Return New MsgBoxResult() {MsgBoxResult.Ok}
        End Select
    End Function

    ''' <summary>
    ''' Decodes Buttons into the other ByRef arguments. DefaultButton, Ico, CustomMode, MsgSound and
    ''' NumberOfButtons are always written; Button1..Button4 and ButtonPressed are written only in
    ''' classic mode.
    ''' </summary>
    Private Sub ParseMsgBoxStyle(ByRef Buttons As HKMsgBoxStyle, _
                                 ByRef DefaultButton As Byte, _
                                 ByRef Ico As Icon, _
                                 ByRef CustomMode As Boolean, _
                                 ByRef NumberOfButtons As Byte, _
                                 ByRef Button1 As MsgBoxControls, _
                                 ByRef Button2 As MsgBoxControls, _
                                 ByRef Button3 As MsgBoxControls, _
                                 ByRef Button4 As MsgBoxControls, _
                                 ByRef ButtonPressed As Byte, _
                                 ByRef MsgSound As Integer)
        ' DefaultButton1..4 are 0, 256, 512 and 768.
        DefaultButton = CByte(((Buttons And &H300) >> 8) + 1)

        ' The icon values are those of the message sounds.
        MsgSound = Buttons And &H70
        ' Any bits in &H70 that match none of these cases, including no icon at all, leave Ico as
        ' Nothing. MsgSound still keeps the masked value for UseThisIcon.
        Select Case MsgSound
            Case HKMsgBoxStyle.Critical
                Ico = SystemIcons.Hand
            Case HKMsgBoxStyle.Question
                Ico = SystemIcons.Question
            Case HKMsgBoxStyle.Exclamation
                Ico = SystemIcons.Exclamation
            Case HKMsgBoxStyle.Information
                Ico = SystemIcons.Asterisk
            Case Else
                Ico = Nothing
        End Select

        ' Passing any Button1, even one with empty text, selects custom mode and skips the classic
        ' set entirely.
        CustomMode = (Button1 IsNot Nothing)
        If Not CustomMode Then
            Dim Results() As MsgBoxResult = GetClassicResults(Buttons)
            ' Four slots; those left unfilled stay Nothing and CheckCustomButtonText later turns
            ' them into empty buttons.
            Dim Btn(3) As MsgBoxControls
            ' Example: YesNoCancel gives {Yes, No, Cancel}, and Cancel at I = 2 sets ButtonPressed
            ' to 3. YesNo has no Cancel and more than one entry, so ButtonPressed keeps the
            ' caller's 0.
            For I As Integer = 0 To Results.Length - 1
                Btn(I) = New MsgBoxControls
                Select Case Results(I)
                    Case MsgBoxResult.Ok : Btn(I).Text = GetTranslation(TextConstants.OKText)
                    Case MsgBoxResult.Cancel : Btn(I).Text = GetTranslation(TextConstants.CancelText)
                    Case MsgBoxResult.Abort : Btn(I).Text = GetTranslation(TextConstants.AbortText)
                    Case MsgBoxResult.Retry : Btn(I).Text = GetTranslation(TextConstants.RetryText)
                    Case MsgBoxResult.Ignore : Btn(I).Text = GetTranslation(TextConstants.IgnoreText)
                    Case MsgBoxResult.Yes : Btn(I).Text = GetTranslation(TextConstants.YesText)
                    Case MsgBoxResult.No : Btn(I).Text = GetTranslation(TextConstants.NoText)
                End Select
                ' Escape and the close box answer Cancel, or OK when it stands alone.
                If Results(I) = MsgBoxResult.Cancel OrElse Results.Length = 1 Then ButtonPressed = CByte(I + 1)
            Next
            If (Buttons And HKMsgBoxStyle.MsgBoxHelp) = HKMsgBoxStyle.MsgBoxHelp Then
                ' The Help button takes the slot just after the set. That is at most Btn(3), since
                ' no classic set has more than three buttons.
                Btn(Results.Length) = New MsgBoxControls
                Btn(Results.Length).Text = GetTranslation(TextConstants.HelpText)
            End If
            Button1 = Btn(0) : Button2 = Btn(1) : Button3 = Btn(2) : Button4 = Btn(3)
        End If

        ' Also runs in custom mode, where it writes defaults into the caller's controls and counts
        ' them.
        NumberOfButtons = CheckCustomButtonText(Button1, Button2, Button3, Button4)
        ' Example: &H200 in the bits &H300 gives 3, which is out of range for YesNo's two buttons,
        ' so button 1 becomes the default.
        If DefaultButton > NumberOfButtons Then DefaultButton = 1
    End Sub

    ''' <summary>
    ''' Returns how many buttons to show, from 1 to 4, and leaves all four arguments non-Nothing.
    ''' </summary>
    Private Function CheckCustomButtonText(ByRef Btn1 As MsgBoxControls, _
                                           ByRef Btn2 As MsgBoxControls, _
                                           ByRef Btn3 As MsgBoxControls, _
                                           ByRef Btn4 As MsgBoxControls) As Byte
        Btn1 = CheckControlForNothing(Btn1)
        Btn2 = CheckControlForNothing(Btn2)
        Btn3 = CheckControlForNothing(Btn3)
        Btn4 = CheckControlForNothing(Btn4)

        ' The buttons up to the last one with a text are shown.
        If Btn4.Text <> "" Then Return 4
        ' Empty slots before the last text still count. Texts on Btn1 and Btn3 alone give three
        ' buttons with an empty middle one, and no text anywhere still gives one button.
        If Btn3.Text <> "" Then Return 3
        If Btn2.Text <> "" Then Return 2
        Return 1
    End Function

    ''' <summary>
    ''' Copies the look of a MsgBoxControls onto a label or button and makes it visible. The source
    ''' must already have passed through CheckControlForNothing, because Font and colours are copied
    ''' without checks.
    ''' </summary>
    Private Sub SetControlProperties(ByRef ThisButton As Control, _
                                     ByVal ThisButtonProps As MsgBoxControls)
        ThisButton.Text = ThisButtonProps.Text
        ThisButton.Font = ThisButtonProps.Font
        ThisButton.ForeColor = ThisButtonProps.ForeColor
        ThisButton.BackColor = ThisButtonProps.BackColor
        ThisButton.Visible = True
    End Sub

    ''' <summary>
    ''' Lays out the label and buttons from measured text and sets ClientSize. It must run after
    ''' texts and fonts are assigned, because both are measured here.
    ''' </summary>
    Private Sub CheckControlSize(ByRef frm As frmHKMsgBox, _
                                 ByVal NumberOfButtons As Byte, _
                                 ByVal IconY1 As Byte, _
                                 ByVal IconHeight As Byte)
        Const Margin As Integer = 12, ButtonGap As Integer = 6
        Dim TextLeft As Integer = Margin
        ' With an icon, the text starts Margin to the right of IconX1 + IconHeight; the icon's
        ' height is used as its width.
        If IconHeight > 0 Then TextLeft = frmHKMsgBox.IconX1 + IconHeight + Margin

        ' The prompt wraps at half the screen's width.
        Dim TextSize As Size = TextRenderer.MeasureText(frm.lblMessage.Text, frm.lblMessage.Font, _
                                                        New Size(Screen.PrimaryScreen.WorkingArea.Width \ 2, 0), TextFormatFlags.WordBreak)
        ' The label is centred vertically on the icon but never placed above Margin. Example:
        ' IconY1 12, an icon 32 high and text 13 high give Max(12, 12 + 19 \ 2) = 21.
        frm.lblMessage.SetBounds(TextLeft, Math.Max(Margin, IconY1 + (IconHeight - TextSize.Height) \ 2), TextSize.Width, TextSize.Height)

        ' All buttons get the width and height of the largest text.
        Dim Btns() As Button = {frm.Button1, frm.Button2, frm.Button3, frm.Button4}
        ' Buttons are at least 75 x 23. Padding of 20 px in width and 10 px in height is added to
        ' the measured text.
        Dim ButtonWidth As Integer = 75, ButtonHeight As Integer = 23
        For I As Integer = 0 To NumberOfButtons - 1
            Dim BtnSize As Size = TextRenderer.MeasureText(Btns(I).Text, Btns(I).Font)
            ButtonWidth = Math.Max(ButtonWidth, BtnSize.Width + 20)
            ButtonHeight = Math.Max(ButtonHeight, BtnSize.Height + 10)
        Next

        ' The button row starts Margin below whichever reaches lower, the label or the icon.
        Dim ButtonsTop As Integer = Math.Max(frm.lblMessage.Bottom, IconY1 + IconHeight) + Margin
        Dim RowWidth As Integer = NumberOfButtons * ButtonWidth + (NumberOfButtons - 1) * ButtonGap
        ' Example: three 75-wide buttons give RowWidth 3*75 + 2*6 = 237. With the label's Right at
        ' 200, the client width is Max(200, 249) + 12 = 261.
        frm.ClientSize = New Size(Math.Max(frm.lblMessage.Right, RowWidth + Margin) + Margin, ButtonsTop + ButtonHeight + Margin)

        ' Centres the row. In the example above, (261 - 237) \ 2 = 12, so the first button sits at
        ' the margin.
        Dim X As Integer = (frm.ClientSize.Width - RowWidth) \ 2
        For I As Integer = 0 To NumberOfButtons - 1
            Btns(I).SetBounds(X + I * (ButtonWidth + ButtonGap), ButtonsTop, ButtonWidth, ButtonHeight)
        Next
    End Sub

    ''' <summary>
    ''' Replaces Nothing with a new instance and fills an empty font or colours with system
    ''' defaults. An instance that is passed in is changed in place, so the caller's object keeps
    ''' these defaults.
    ''' </summary>
    Private Function CheckControlForNothing(ByVal ThisControl As MsgBoxControls) As MsgBoxControls
        If ThisControl Is Nothing Then ThisControl = New MsgBoxControls
        If ThisControl.Font Is Nothing Then ThisControl.Font = SystemFonts.MessageBoxFont
        If ThisControl.ForeColor.IsEmpty Then ThisControl.ForeColor = SystemColors.ControlText
        If ThisControl.BackColor.IsEmpty Then ThisControl.BackColor = SystemColors.Control
        Return ThisControl
    End Function

    ''' <summary>
    ''' Returns the help settings as the help that the message box form runs.
    ''' </summary>
    Private Function GetIntHelpFile(ByVal Hlp As HelpFile) As intHelpFile
        ' A help method not listed below leaves IntHlp as newly constructed.
        Dim IntHlp As New intHelpFile
        Select Case Hlp.GetHelpMethod
            Case HelpFile.ShowHelpMethod.ShowHelp
                IntHlp.UseShowHelp(Hlp.GetPathHelpFile, Hlp.GetContextID)
            Case HelpFile.ShowHelpMethod.ShowHelpNavigator
                IntHlp.UseShowHelp(Hlp.GetPathHelpFile, Hlp.GetContextID, Hlp.GetHelpNavigator)
            Case HelpFile.ShowHelpMethod.ShowHelpKeyword
                IntHlp.UseShowHelp(Hlp.GetPathHelpFile, Hlp.GetContextID, Hlp.GetKeyword)
            Case HelpFile.ShowHelpMethod.ShowHelpCmdParam
                IntHlp.UseShowHelp(Hlp.GetPathHelpFile, Hlp.GetContextID, Hlp.GetHelpCommand, Hlp.GetHelpParameters)
            Case HelpFile.ShowHelpMethod.ShowHelpIndex
                IntHlp.UseShowHelpIndex(Hlp.GetPathHelpFile)
            Case HelpFile.ShowHelpMethod.ShowHelpPopup
                IntHlp.UseShowHelpPopup(Hlp.GetHelpCommand, Hlp.GetPopupLocation)
        End Select
        Return IntHlp
    End Function

    ''' <summary>
    ''' The value is read at each Show, not when it is set. Setting Nothing stops help settings from
    ''' being passed to later boxes.
    ''' </summary>
    <Description("Sets or returns the file name of the Windows help file.")> _
    Public Property WinHelpFile() As HelpFile
        Get
            Return thlp
        End Get

        Set(ByVal Value As HelpFile)
            thlp = Value
        End Set
    End Property

#End Region

End Module

Public Class HKMultiMedia
    Inherits GfxResources

    ''' <summary>
    ''' Calls License.ReadLicenseInformation(False) once per application domain, before the first
    ''' instance or shared member of HKMultiMedia is used.
    ''' </summary>
    Shared Sub New()
        License.ReadLicenseInformation(False)
    End Sub

    Public Class PNG

        ''' <summary>
        ''' Member names must match the embedded file names, because GetVarious builds the resource
        ''' name from ToString.
        ''' </summary>
        Public Enum VariousConstants As Byte
            None
            Add
            Boy
            Cancel
            CD
            Checkmark
            Close
            [Exit]
            Girl
            Key
            Lock_Closed
            Lock_Open
            Magnifier_Minus
            Magnifier
            Magnifier_Plus
            Money
            Page_Pencil
            Pencil
            Remove
            Save
            Statistics
            Statistics_Pie
            Tabular_Input
            Users
        End Enum

        <Description("Gets an Image with Alpha channel.")> _
        Public Shared Function GetVarious(ByVal PNG As VariousConstants) As Bitmap
            ' None gives no image. Any other member is looked up by its name; for example,
            ' Lock_Closed reads JALTAZO.Resources.PNG.Lock_Closed.png and [Exit] reads
            ' JALTAZO.Resources.PNG.Exit.png.
            If PNG = VariousConstants.None Then Return Nothing

            ' the pictures are embedded in the library as JALTAZO.Resources.PNG.<name>.png
            Return New Bitmap(Reflection.Assembly.GetExecutingAssembly.GetManifestResourceStream("JALTAZO.Resources.PNG." & PNG.ToString & ".png"))
        End Function
    End Class

    Public Class Sound

        ''' <summary>
        ''' Values are passed to the user32 MessageBeep unchanged. NOSOUND is handled in MessageBeep
        ''' and never reaches user32.
        ''' </summary>
        Public Enum MsgBeepConstants As Integer
            NOSOUND = -2
            ICONERROR = 16
            ICONEXCLAMATION = 48
            ICONINFORMATION = 64
            ICONQUESTION = 32
            SIMPLEBEEP = -1
            OK = 0
        End Enum

        Public Shared Function MessageBeep(ByVal ThisBeep As MsgBeepConstants) As Integer
            ' NOSOUND plays nothing and returns 1, a nonzero value like a successful beep.
            If ThisBeep = MsgBeepConstants.NOSOUND Then Return 1

            ' Only the Win32NT platform calls user32; every other platform ID falls back to the
            ' console beep.
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                Return WindowsBeep.MessageBeep(ThisBeep)
            Else
                Return OtherOSBeep.MessageBeep(ThisBeep)
            End If
        End Function

        Private Class OtherOSBeep

            Public Shared Function MessageBeep(ByVal ThisBeep As MsgBeepConstants) As Integer
                ' there are no message sounds here: each of them is the console's beep
                Console.Beep()
                ' Console.Beep gives no result, so 1 is returned to report success.
                Return 1
            End Function

        End Class

        Private Class WindowsBeep

            ''' <summary>
            ''' Declare binds this name to the user32 export. The shared overload below has the same
            ''' name but takes MsgBeepConstants, so the CInt argument selects this Integer form.
            ''' </summary>
            Private Declare Function MessageBeep Lib "user32" ( _
                                                            ByVal wType As Integer) As Integer

            <Description("Executes the selected MessageBeep and returns if the command was successful or not. If the function succeeds, the return value is nonzero.")> _
            Public Shared Function MessageBeep(ByVal ThisBeep As MsgBeepConstants) As Integer
                Return MessageBeep(CInt(ThisBeep))
            End Function
        End Class
    End Class
End Class

''' <summary>
''' Wraps a frmPrintPreview created in the constructor. Every property reads or writes that form or
''' its controls directly, so values set before Show or ShowDialog carry over.
''' </summary>
Public Class HKPrintPreview

    Private frm As frmPrintPreview

    ''' <summary>
    ''' Right edge of the Close button, kept fixed while SetCloseButtonWidth changes the button's
    ''' width.
    ''' </summary>
    Private EndCloseButton As Single
    Private UserLang As LanguageConstants

    ''' <summary>
    ''' Makes the preview form with the 'Close' and 'Page' texts in the user's language.
    ''' </summary>
    Public Sub New()
        frm = New frmPrintPreview
        UserLang = GetUserLanguage()
        frm.cmdClose.Text = GetTranslation(TextConstants.CloseText, UserLang)
        frm.lblPage.Text = GetTranslation(TextConstants.PageText, UserLang)
        ' Runs after the translated text is set, because the width is measured from that text.
        SetCloseButtonWidth()
    End Sub

    <Description("Shows the Print Preview dialog.")> _
    Public Sub Show()
        frm.Show()
    End Sub

    <Description("Shows the Print Preview dialog modally.")> _
    Public Sub ShowDialog()
        frm.ShowDialog()
    End Sub

    <Description("Gets or sets the backcolor for the Print Preview dialog.")> _
    Public Property BackColor() As Color
        Get
            Return frm.BackColor
        End Get

        Set(ByVal Value As Color)
            frm.BackColor = Value
            ' Both the form and the preview control get the colour.
            frm.ppc.BackColor = Value
        End Set
    End Property

    ''' <summary>
    ''' As the default property, an index on the instance itself, such as preview(2) = False, sets
    ''' ButtonEnabled(2).
    ''' </summary>
    <Description("Gets or sets if a toolbar button is enabled.")> _
    Default Public Property ButtonEnabled(ByVal Index As Integer) As Boolean
        Get
            Return frm.ToolBar1.Buttons(Index).Enabled
        End Get

        Set(ByVal Value As Boolean)
            frm.ToolBar1.Buttons(Index).Enabled = Value
        End Set
    End Property

    <Description("Gets or sets if a toolbar button is visible.")> _
    Public Property ButtonVisible(ByVal Index As Integer) As Boolean
        Get
            Return frm.ToolBar1.Buttons(Index).Visible
        End Get

        Set(ByVal Value As Boolean)
            frm.ToolBar1.Buttons(Index).Visible = Value
        End Set
    End Property

    <Description("Gets or sets the text for the 'Close' button.")> _
    Public Property CloseButtonText() As String
        Get
            Return frm.cmdClose.Text
        End Get

        Set(ByVal Value As String)
            frm.cmdClose.Text = Value
            ' A new text, like a new font in the Font setter, changes the measured width, so the
            ' button and the page panel are laid out again.
            SetCloseButtonWidth()
        End Set
    End Property

    <Description("Gets or sets if the control box is visible.")> _
    Public Property ControlBox() As Boolean
        Get
            Return frm.ControlBox
        End Get

        Set(ByVal Value As Boolean)
            frm.ControlBox = Value
        End Set
    End Property

    <Description("Gets or sets the document to display.")> _
    Public Property Document() As Printing.PrintDocument
        Get
            Return frm.ppc.Document
        End Get

        Set(ByVal Value As Printing.PrintDocument)
            frm.ppc.Document = Value
        End Set
    End Property

    <Description("Gets or sets the font for the Print Preview dialog.")> _
    Public Property Font() As Font
        Get
            Return frm.Font
        End Get

        Set(ByVal Value As Font)
            frm.Font = Value
            SetCloseButtonWidth()
        End Set
    End Property

    <Description("Gets or sets the forecolor for the Print Preview dialog.")> _
    Public Property Forecolor() As Color
        Get
            Return frm.ForeColor
        End Get

        Set(ByVal Value As Color)
            frm.ForeColor = Value
        End Set
    End Property

    <Description("Gets or sets the icon for the Print Preview dialog.")> _
    Public Property Icon() As Icon
        Get
            Return frm.Icon
        End Get

        Set(ByVal Value As Icon)
            frm.Icon = Value
        End Set
    End Property

    <Description("Gets or sets the image list for the Print Preview dialog buttons.")> _
    Public Property ImageList() As ImageList
        Get
            Return frm.ToolBar1.ImageList
        End Get

        Set(ByVal Value As ImageList)
            frm.ToolBar1.ImageList = Value
        End Set
    End Property

    <Description("Gets or sets the text for the 'Page' label.")> _
    Public Property PageText() As String
        Get
            Return frm.lblPage.Text
        End Get

        Set(ByVal Value As String)
            frm.lblPage.Text = Value
        End Set
    End Property

    <Description("Gets or sets if the Dialog should be listed in Windows's taskbar.")> _
    Public Property ShowInTaskbar() As Boolean
        Get
            Return frm.ShowInTaskbar
        End Get

        Set(ByVal Value As Boolean)
            frm.ShowInTaskbar = Value
        End Set
    End Property

    <Description("Gets or sets the Print Preview dialog title.")> _
    Public Property Title() As String
        Get
            Return frm.Text
        End Get

        Set(ByVal Value As String)
            frm.Text = Value
        End Set
    End Property

    <Description("Gets or sets the total pages of the document.")> _
    Public Property TotalPages() As Integer
        Get
            Return CInt(frm.nudPage.Maximum)
        End Get

        Set(ByVal Value As Integer)
            ' Clamped to at least 1; for example, 0 sets Maximum to 1.
            frm.nudPage.Maximum = Math.Max(Value, 1)
        End Set
    End Property

    <Description("Gets or sets the backcolor for the UpDown control.")> _
    Public Property UpDownBackColor() As Color
        Get
            Return frm.nudPage.BackColor
        End Get

        Set(ByVal Value As Color)
            frm.nudPage.BackColor = Value
        End Set
    End Property

    <Description("Gets or sets if AntiAlias should be used.")> _
    Public Property UseAntiAlias() As Boolean
        Get
            Return frm.ppc.UseAntiAlias
        End Get

        Set(ByVal Value As Boolean)
            ' Written through the form's SetAntiAlias, while the getter reads the preview control
            ' directly.
            frm.SetAntiAlias(Value)
        End Set
    End Property

    <Description("Gets or sets the WindowState of the Print Preview dialog.")> _
    Public Property WindowState() As FormWindowState
        Get
            Return frm.WindowState
        End Get

        Set(ByVal Value As FormWindowState)
            frm.WindowState = Value
        End Set
    End Property

    <Description("Gets or sets the zoom factor (index of menu position) for a document.")> _
    Public Property Zoom() As Integer
        Get
            ' Returns the index of the first checked entry, or 0 when none is checked. No checked
            ' entry therefore reads the same as entry 0 being checked.
            For Each tMenu As MenuItem In frm.cntMenuZoom.MenuItems
                If tMenu.Checked Then Return tMenu.Index
            Next
            Return 0
        End Get

        Set(ByVal Value As Integer)
            ' PerformClick runs the entry's Click handlers as if the user had chosen it. Value
            ' must be a valid index into the menu's items.
            frm.cntMenuZoom.MenuItems(Value).PerformClick()
        End Set
    End Property

    <Description("Returns the number of 'Zoom' menu entries.")> _
    Public ReadOnly Property ZoomCount() As Integer
        Get
            Return frm.cntMenuZoom.MenuItems.Count
        End Get
    End Property

    <Description("Gets or sets the text for one menu entry.")> _
    Public Property ZoomText(ByVal Index As Integer) As String
        Get
            Return frm.cntMenuZoom.MenuItems(Index).Text
        End Get

        Set(ByVal Value As String)
            frm.cntMenuZoom.MenuItems(Index).Text = Value
        End Set
    End Property

    <Description("Gets or sets if one menu entry is accessible.")> _
    Public Property ZoomEnabled(ByVal Index As Integer) As Boolean
        Get
            Return frm.cntMenuZoom.MenuItems(Index).Enabled
        End Get

        Set(ByVal Value As Boolean)
            frm.cntMenuZoom.MenuItems(Index).Enabled = Value
        End Set
    End Property

    <Description("Gets or sets if one menu entry is visible.")> _
    Public Property ZoomVisible(ByVal Index As Integer) As Boolean
        Get
            Return frm.cntMenuZoom.MenuItems(Index).Visible
        End Get

        Set(ByVal Value As Boolean)
            frm.cntMenuZoom.MenuItems(Index).Visible = Value
        End Set
    End Property

    <Description("Sets the width for the 'Close' button according to string length.")> _
    Private Sub SetCloseButtonWidth()
        With frm.cmdClose
            ' Example: Left 400 and Width 75 give EndCloseButton 475. A text 90 wide then gives
            ' Width Max(75, 106) = 106 and Left 369, and the page panel moves to end 8 px left of
            ' the button.
            EndCloseButton = .Left + .Width
            .Width = Math.Max(75, TextRenderer.MeasureText(.Text, .Font).Width + 16)
            .Left = CInt(EndCloseButton) - .Width
            frm.pnlPage.Left = .Left - frm.pnlPage.Width - 8
        End With
    End Sub

End Class

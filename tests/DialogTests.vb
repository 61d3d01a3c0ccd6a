''' <summary>
''' Tests the message box, the note window, the status window, the progress bar control, the help
''' launcher and the translations by driving their forms from the test thread. A modal Show blocks
''' the caller, so WhenShown arms a timer on the calling thread before each Show. The modal loop
''' pumps that timer's ticks, and its handler finds the dialog among the open forms, runs the test's
''' clicks or key presses, and closes a dialog that stays open so that Show always returns.
''' SendMessage and PressKey push raw window messages through a control's own WndProc, which tests
''' keyboard and mouse handling without real input. The help tests point the help viewer variable at
''' touch and poll with WaitForFile for the file it makes.
''' </summary>
Public Class DialogTests

    ''' <summary>
    ''' Runs Act once on the first shown form of type T, from a timer of the calling thread. A form
    ''' still open 3 s later is closed without an answer, so that a broken dialog fails the test.
    ''' </summary>
    Private Shared Sub WhenShown(Of T As Form)(ByVal Act As Action(Of T))
        ' Shown is captured by the tick handler and stays Nothing until the dialog is found; after
        ' that, each tick only watches whether the dialog has closed.
        Dim Tmr As New Timer, Ticks As Integer = 0, Shown As Form = Nothing
        ' 60 ticks of 50 ms give the 3 s limit, both for finding the form and, after Act, for the
        ' form to close.
        Tmr.Interval = 50
        AddHandler Tmr.Tick, Sub()
                                 Ticks += 1
                                 If Shown IsNot Nothing Then
                                     ' A dialog closed by Act's click is seen as invisible on the
                                     ' next tick, and the timer then stops without touching it.
                                     If Shown.Visible AndAlso Ticks < 60 Then Exit Sub
                                     Tmr.Stop()
                                     If Not Shown.Visible Then Exit Sub
                                     ' Setting ButtonPressed to 0 before Close makes Show return
                                     ' no clicked button, so the test's assertion on the result
                                     ' fails instead of hanging.
                                     If TypeOf Shown Is frmHKMsgBox Then CType(Shown, frmHKMsgBox).ButtonPressed = 0
                                     Shown.Close()
                                     Exit Sub
                                 End If
                                 ' The timer stops after 60 ticks with no match, so a form that
                                 ' never shows does not leave a timer running into later tests.
                                 If Ticks > 60 Then Tmr.Stop()
                                 ' The handler runs on the calling thread while the modal Show
                                 ' pumps messages, so it can touch the dialog's controls directly.
                                 For Each Frm As Form In Application.OpenForms
                                     If TypeOf Frm Is T AndAlso Frm.Visible Then
                                         Shown = Frm
                                         ' Resetting Ticks makes the 3 s close limit count from
                                         ' Act rather than from the start of the search.
                                         Ticks = 0
                                         ' Act runs once, because the now non-Nothing Shown sends
                                         ' every later tick into the branch above.
                                         Act(CType(Frm, T))
                                         Exit For
                                     End If
                                 Next
                             End Sub
        ' A Windows Forms timer only ticks while its thread pumps messages, so it must be started
        ' before the blocking Show call.
        Tmr.Start()
    End Sub

    ''' <summary>
    ''' Sends a window message through the control's own handling, as the message loop would.
    ''' </summary>
    Private Shared Sub SendMessage(ByVal Target As Control, ByVal Msg As Integer, ByVal WParam As Integer, ByVal LParam As Integer)
        ' Reading Target.Handle creates the control's window if it does not exist yet, so the
        ' message has a real handle.
        Dim M As System.Windows.Forms.Message = System.Windows.Forms.Message.Create(Target.Handle, Msg, New IntPtr(WParam), New IntPtr(LParam))
        ' Only key-down gets a pre-processing pass, as in the message loop; when PreProcessMessage
        ' returns True the key was consumed there (dialog keys such as Enter or Escape can be),
        ' and WndProc is skipped.
        If Msg = &H100 AndAlso Target.PreProcessMessage(M) Then Exit Sub
        ' WndProc is protected, so reflection is used to reach it; invoking the base method's
        ' MethodInfo dispatches to the override of the target's actual type.
        GetType(Control).GetMethod("WndProc", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Target, New Object() {M})
    End Sub

    ''' <summary>
    ''' Sends key-down and then key-up, with the Keys value as the key code in WParam and no repeat
    ''' or scan data in LParam.
    ''' </summary>
    Private Shared Sub PressKey(ByVal Target As Control, ByVal Key As Keys)
        SendMessage(Target, &H100, Key, 0)
        SendMessage(Target, &H101, Key, 0)
    End Sub

    <Fact>
    Public Sub HKMsgBoxClassicAnswersTheClickedButtonInTheUsersLanguage()
        ' The captured texts are only collected while the form is up and are compared after Show
        ' has returned.
        Dim Texts As New List(Of String)
        WhenShown(Of frmHKMsgBox)(Sub(Frm)
                                      Texts.AddRange(New String() {Frm.Text, Frm.Button1.Text, Frm.Button2.Text, Frm.Button3.Text})
                                      ' With YesNoCancel the second button is No, which is why the
                                      ' result expected below is MsgBoxResult.No.
                                      Frm.Button2.PerformClick()
                                  End Sub)
        Assert.Equal(MsgBoxResult.No, HKMsgBox.Show("Save the changes?", HKMsgBoxStyle.YesNoCancel Or HKMsgBoxStyle.Question, "Title"))
        ' The caption is the title argument, and each button text must be the translation for the
        ' current language rather than fixed English.
        Assert.Equal(New String() {"Title", GetTranslation(TextConstants.YesText), GetTranslation(TextConstants.NoText), _
                                   GetTranslation(TextConstants.CancelText)}, Texts.ToArray)
    End Sub

    <Fact>
    Public Sub HKMsgBoxWithControlsAnswersTheClickedButtonAndFitsItsContents()
        Dim Prompt As New MsgBoxControls
        Prompt.Text = "A rather long prompt that needs some room on the form"
        ' Btns(3) declares indexes 0 to 3, so there are four buttons and the fourth ends up as
        ' Button4.
        Dim Btns(3) As MsgBoxControls
        For I As Integer = 0 To 3
            Btns(I) = New MsgBoxControls
            Btns(I).Text = "Choice number " & (I + 1)
            Btns(I).ForeColor = Color.DarkRed
        Next
        Dim Fits As Boolean
        WhenShown(Of frmHKMsgBox)(Sub(Frm)
                                      ' Fits checks the layout: the fourth button is shown with
                                      ' its own ForeColor, every button lies inside the client
                                      ' area and below the message label, and button 3 ends before
                                      ' button 4 begins.
                                      Fits = Frm.Button4.Visible AndAlso Frm.Button4.ForeColor = Color.DarkRed AndAlso _
                                             Frm.Button4.Right <= Frm.ClientSize.Width AndAlso Frm.Button1.Left >= 0 AndAlso _
                                             Frm.Button1.Top >= Frm.lblMessage.Bottom AndAlso Frm.lblMessage.Right <= Frm.ClientSize.Width AndAlso _
                                             Frm.Button4.Bottom <= Frm.ClientSize.Height AndAlso Frm.Button3.Right <= Frm.Button4.Left
                                      Frm.Button4.PerformClick()
                                  End Sub)
        ' The overload with controls answers with the HKMsgBoxResult of the clicked position
        ' rather than a MsgBoxResult.
        Assert.Equal(HKMsgBoxResult.Button4, HKMsgBox.Show(Prompt, Btns(0), Btns(1), Btns(2), Btns(3), HKMsgBoxStyle.Information))
        Assert.True(Fits)
    End Sub

    <Fact>
    Public Sub HKMsgBoxTakesTheKeyboardAndTheDefaultButton()
        ' Enter presses the default button; beyond the number of buttons it is the first one.
        WhenShown(Of frmHKMsgBox)(Sub(Frm) PressKey(Frm.ActiveControl, Keys.Enter))
        ' DefaultButton2 makes No the default among Yes, No and Cancel, and Enter on the focused
        ' control is routed through PreProcessMessage.
        Assert.Equal(MsgBoxResult.No, HKMsgBox.Show("?", HKMsgBoxStyle.YesNoCancel Or HKMsgBoxStyle.DefaultButton2))
        WhenShown(Of frmHKMsgBox)(Sub(Frm) PressKey(Frm.ActiveControl, Keys.Enter))
        ' RetryCancel has only two buttons, so DefaultButton4 falls back to the first one, Retry.
        Assert.Equal(MsgBoxResult.Retry, HKMsgBox.Show("?", HKMsgBoxStyle.RetryCancel Or HKMsgBoxStyle.DefaultButton4))
        ' Escape answers Cancel; without a Cancel button it does nothing.
        WhenShown(Of frmHKMsgBox)(Sub(Frm) PressKey(Frm.ActiveControl, Keys.Escape))
        Assert.Equal(MsgBoxResult.Cancel, HKMsgBox.Show("?", HKMsgBoxStyle.OKCancel))
        WhenShown(Of frmHKMsgBox)(Sub(Frm)
                                      ' Escape must leave the form open; if it answered, Show
                                      ' would already have returned, and the click on No would
                                      ' have no effect on the result.
                                      PressKey(Frm.ActiveControl, Keys.Escape)
                                      Frm.Button2.PerformClick()
                                  End Sub)
        Assert.Equal(MsgBoxResult.No, HKMsgBox.Show("?", HKMsgBoxStyle.YesNo))
    End Sub

    <Fact>
    Public Sub HKMsgBoxShowsTheHelpFileByF1AndHelpButton()
        ' Mono starts MONO_HELP_VIEWER with the help file: touch makes the file.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", "touch")
        ' A random file name that does not exist yet, so only the help viewer's touch can create
        ' it.
        Dim HelpPath As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        Dim Hlp As New HelpFile
        Hlp.UseShowHelp(HelpPath, 12)
        ' WinHelpFile is shared, so the Finally block below resets it to keep help out of later
        ' tests.
        HKMsgBox.WinHelpFile = Hlp
        Dim ByF1 As Boolean, ByButton As Boolean, ButtonText As String = ""
        WhenShown(Of frmHKMsgBox)(Sub(Frm)
                                      PressKey(Frm.ActiveControl, Keys.F1)
                                      ' The viewer is a separate process, so the file appears
                                      ' asynchronously and is waited for.
                                      ByF1 = WaitForFile(HelpPath)
                                      ' Deleting the file makes the second wait prove that the
                                      ' Help button started the viewer again.
                                      File.Delete(HelpPath)
                                      ' With MsgBoxHelp the second button is the Help button, and
                                      ' its text is checked against the translation.
                                      ButtonText = Frm.Button2.Text
                                      Frm.Button2.PerformClick()
                                      ByButton = WaitForFile(HelpPath)
                                      ' Button1 is OK; clicking it ends the dialog, so Show
                                      ' returns Ok.
                                      Frm.Button1.PerformClick()
                                  End Sub)
        Try
            Assert.Equal(MsgBoxResult.Ok, HKMsgBox.Show("?", HKMsgBoxStyle.OKOnly Or HKMsgBoxStyle.MsgBoxHelp))
        Finally
            HKMsgBox.WinHelpFile = Nothing
        End Try
        Assert.True(ByF1)
        Assert.True(ByButton)
        Assert.Equal(GetTranslation(TextConstants.HelpText), ButtonText)
    End Sub

    ''' <summary>
    ''' Polls every 20 ms, up to 50 times, so it gives up after about 1 s.
    ''' </summary>
    Private Shared Function WaitForFile(ByVal FileName As String) As Boolean
        For I As Integer = 1 To 50
            If File.Exists(FileName) Then Return True
            Threading.Thread.Sleep(20)
        Next
        Return False
    End Function

    <Fact>
    Public Sub MessageShowsModalAndRaisesWindowClosed()
        Dim Closed As Integer = 0
        ' The delegate is kept in a variable so that the same instance can be removed; the event
        ' is shared and would otherwise keep counting in later tests.
        Dim Handler As Message.WindowClosedEventHandler = Sub() Closed += 1
        AddHandler Message.WindowClosed, Handler
        Dim Seen As String = ""
        WhenShown(Of frmMessage)(Sub(Frm)
                                     ' Records caption, button text, message text and the name of
                                     ' the background colour in one string, so one assertion
                                     ' checks that all arguments arrived.
                                     Seen = Frm.Text & "|" & Frm.cmdExit.Text & "|" & Frm.txtMessage.Text & "|" & Frm.BackColor.Name
                                     Frm.cmdExit.PerformClick()
                                 End Sub)
        Message.Show("Note", "Done", "All files copied.", True, Color.LightYellow)
        RemoveHandler Message.WindowClosed, Handler
        Assert.Equal("Note|Done|All files copied.|LightYellow", Seen)
        ' Exactly one WindowClosed for one click on the exit button.
        Assert.Equal(1, Closed)
    End Sub

    <Fact>
    Public Sub MessageShowUsesTheSharedPropertiesAndKeepsButtonAndTextInPlace()
        Message.Title = "Default title"
        Message.MessageText = "Default text"
        ' With ShowModal False, Show returns at once, so the form can be looked up and resized
        ' directly.
        Message.ShowModal = False
        Message.AutoSize = False
        Message.Width = 400
        Message.Height = 250
        Message.Show()
        ' Single also fails when an earlier test left another frmMessage open.
        Dim Frm As frmMessage = Application.OpenForms.OfType(Of frmMessage)().Single()
        Assert.Equal("Default title|Default text|400x250", Frm.Text & "|" & Frm.txtMessage.Text & "|" & Frm.Width & "x" & Frm.Height)
        ' A larger window keeps the button centred at the bottom and the message above it.
        Frm.ClientSize = New Size(500, 300)
        ' The button stays centred: a button 75 wide would sit at (500 - 75) \ 2 = 212. Its bottom
        ' edge stays 8 pixels above the client edge.
        Assert.Equal((500 - Frm.cmdExit.Width) \ 2, Frm.cmdExit.Left)
        Assert.Equal(300 - 8, Frm.cmdExit.Bottom)
        ' The text box spans the width less 8 pixels on each side, 500 - 16 = 484, and ends above
        ' the button.
        Assert.True(Frm.txtMessage.Bottom < Frm.cmdExit.Top AndAlso Frm.txtMessage.Width = 500 - 16)
        Frm.Close()
        ' Closing the form leaves the shared Title as it was set.
        Assert.Equal("Default title", Message.Title)
    End Sub

    <Fact>
    Public Sub StatusWindowShowsOnItsOwnThreadAndCloses()
        StatusWindow.Show("Copying", "Copying files ...", GfxResources.Videos.GIFConstants.CopyFiles, True)
        Dim Frm As frmStatus = Application.OpenForms.OfType(Of frmStatus)().Single()
        ' The status form must be topmost, carry the caption and have an animation image loaded.
        Assert.True(Frm.TopMost AndAlso Frm.Text = "Copying" AndAlso Frm.picAnim.Image IsNot Nothing)
        Assert.True(Frm.lblCopyData.Top >= Frm.picAnim.Bottom)
        StatusWindow.Close()
        ' Close disposes the form instead of only hiding it.
        Assert.True(Frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub HKProgBarCalculatesThePercentageOfValueAndRange()
        Dim Bar As New HKProgBar
        Bar.UpperProgressBarMinValue = 100
        Bar.UpperProgressBarMaxValue = 300
        ' 150 lies 50 into the range 100 to 300, which is 200 wide, so 50 / 200 = 25 %.
        Bar.UpperProgressBarCalculatePercentage(150)
        Assert.Equal("25 %", Bar.lblPercentage1.Text)
        Assert.Equal(CByte(25), Bar.UpperProgressBarPercentage)
        Bar.LowerProgressBarMaxValue = 200
        ' Setting the percentage drives the bar value as a share of the maximum: 40 % of 200 gives
        ' 80.
        Bar.LowerProgressBarPercentage = 40
        Assert.Equal("40 %", Bar.lblPercentage2.Text)
        Assert.Equal(80, CType(Bar.Controls("prgbarStatus2"), ProgressBar).Value)
    End Sub

    <Fact>
    Public Sub HKProgBarClosesTheGapOfAHiddenUpperBar()
        Using Frm As New Form
            Dim Bar As New HKProgBar
            Frm.Controls.Add(Bar)
            ' Showing the host form lays the control out, so the Top values read below are real
            ' positions.
            Frm.Show()
            Dim Upper As Integer = Bar.Controls("prgbarStatus1").Top, Lower As Integer = Bar.Controls("prgbarStatus2").Top
            Dim CancelTop As Integer = Bar.cmdCancel.Top
            Bar.UpperProgressBarVisible = False
            Bar.RearrangeElements()
            Assert.Equal(Upper, Bar.Controls("prgbarStatus2").Top)
            Assert.Equal(Bar.lblPercentage1.Top, Bar.lblPercentage2.Top)
            ' The Cancel button moves up by the gap between the two bars, e.g. bars at 10 and 40
            ' move it up by 30.
            Assert.Equal(CancelTop - (Lower - Upper), Bar.cmdCancel.Top)
            Bar.UpperProgressBarVisible = True
            Bar.RearrangeElements()
            ' Showing the upper bar again puts every element back where it was.
            Assert.Equal(Lower, Bar.Controls("prgbarStatus2").Top)
            Assert.Equal(CancelTop, Bar.cmdCancel.Top)
        End Using
    End Sub

    <Fact>
    Public Sub HKProgBarRaisesCancelButtonClickByMouseAndKeyboard()
        Using Frm As New Form
            Dim Bar As New HKProgBar
            Frm.Controls.Add(Bar)
            Frm.Show()
            Dim Clicks As Integer = 0
            ' The Status argument is ignored; only the number of raised events counts.
            AddHandler Bar.CancelButtonClick, Sub(Status) Clicks += 1
            ' Left button down and up on the button, then up outside it (no click).
            SendMessage(Bar.cmdCancel, &H201, 1, 5 + (5 << 16))
            SendMessage(Bar.cmdCancel, &H202, 0, 5 + (5 << 16))
            Assert.Equal(1, Clicks)
            SendMessage(Bar.cmdCancel, &H201, 1, 5 + (5 << 16))
            ' x = 500 lies beyond the button's right edge, so releasing there ends the press
            ' without a click.
            SendMessage(Bar.cmdCancel, &H202, 0, 500 + (5 << 16))
            Assert.Equal(1, Clicks)
            ' Space needs both key-down and key-up to click a button, which is what PressKey
            ' sends.
            PressKey(Bar.cmdCancel, Keys.Space)
            Assert.Equal(2, Clicks)
        End Using
    End Sub

    <Fact>
    Public Sub IntHelpFileExecutesTheChosenMethod()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", "touch")
        ' Mono hands a keyword on as "file::/keyword"; touch makes that file.
        Dim HelpPath As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
        ' Mono passes "file::/keyword" to the viewer, and touch cannot create a file in a folder
        ' that does not exist, so the folder named with "::" is made first.
        Directory.CreateDirectory(HelpPath & "::")
        Dim Hlp As New intHelpFile
        Hlp.UseShowHelp(HelpPath, 3, "Copying")
        Using Frm As New Form
            ' The viewer runs on its own, so the form can be disposed at once while the file is
            ' still being made.
            Hlp.ExecuteHelp(Frm)
        End Using
        Assert.True(WaitForFile(HelpPath & "::/Copying"))
    End Sub

    <Fact>
    Public Sub TranslationGivesEachLanguageItsTextsAndFallsBackToEnglish()
        ' fr-CA resolves to French, and an unknown culture such as xx-YY resolves to English.
        Assert.Equal("Annuler", GetTranslation(TextConstants.CancelText, GetLanguage("fr-CA")))
        Assert.Equal("Отмена", GetTranslation(TextConstants.CancelText, LanguageConstants.Russian))
        Assert.Equal("Cancel", GetTranslation(TextConstants.CancelText, GetLanguage("xx-YY")))
        ' A text that a language lacks comes in English.
        Assert.Equal("Status files (S) are", Left(GetLanguageTextReplaced("StatusFilesTimeoutIn60Seconds", New String() {"STATUSFILENAME", "S"}, "ja"), 20))
    End Sub

End Class

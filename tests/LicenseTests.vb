''' <summary>
''' Tests the licence checks and the About form without a licence file. Private shared members of
''' License are read and written through reflection: the fields via SharedField, and the reminder
''' timer and its Tick handler directly. ShowAbout sets the UI culture, runs an action that opens
''' the About form modally, and clicks the chosen close button from a timer on the same thread.
''' Licence files that are missing, too short or wrongly summed are written next to the assembly,
''' and after each one the cached read flag is cleared.
''' </summary>
Public Class LicenseTests

    Private Shared Function SharedField(ByVal Name As String) As FieldInfo
        Return GetType(License).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Static)
    End Function

    ''' <summary>
    ''' Runs Action (which opens the About form modally) with the user's language set to Culture,
    ''' clicks CloseButton of the About form once it shows and returns the form as it was shown.
    ''' A form that the click leaves open is closed by code and Nothing is returned.
    ''' </summary>
    Private Shared Function ShowAbout(ByVal Culture As String, ByVal CloseButton As String, ByVal Action As Action) As frmAbout
        Dim OldCulture As CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        Dim Shown As frmAbout = Nothing
        Dim Clicked As Boolean
        ' The tick handler sees the form at most twice: first to click, and a second time only if
        ' that click left the form open.
        Dim Closer As New Windows.Forms.Timer With {.Interval = 200}
        AddHandler Closer.Tick, Sub()
                                    For Each ThisForm As Form In Application.OpenForms
                                        If TypeOf ThisForm Is frmAbout AndAlso ThisForm.Visible Then
                                            If Clicked Then
                                                ' A form still open after the click counts as a
                                                ' failure: Nothing is returned, and the form is
                                                ' closed so that the modal Action returns.
                                                Shown = Nothing
                                                ThisForm.Close()
                                            Else
                                                Clicked = True
                                                Shown = DirectCast(ThisForm, frmAbout)
                                                ' The button is looked up by name among the form's
                                                ' direct controls.
                                                DirectCast(ThisForm.Controls(CloseButton), Button).PerformClick()
                                            End If
                                            Exit For
                                        End If
                                    Next
                                End Sub
        ' Set before Action, so the form loads its texts in that language.
        Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo(Culture)
        Try
            Closer.Start()
            Action()
        Finally
            ' Disposed in Finally so that a late tick cannot click a form of a later test.
            Closer.Dispose()
            Threading.Thread.CurrentThread.CurrentUICulture = OldCulture
        End Try
        Return Shown
    End Function

    <Fact>
    Public Sub LibraryClassesWorkTwiceAndRunUnlicensed()
        Dim Data As New LanguageData.CountryLanguageData
        ' Running each call twice shows that repeated calls work; without a licence file both
        ' flags stay False.
        For I As Integer = 1 To 2
            LanguageData.GetCurrentUserLanguageData(Data)
            License.ReadLicenseInformation(False)
        Next
        Assert.False(License.ValidLicenseFile)
        Assert.False(License.LicenseMatchesProgram)
        Assert.Equal(Debugger.IsAttached, License.RunsInIDE)
    End Sub

    <Fact>
    Public Sub TimerShowsTheAboutFormEveryIntervalWithoutLicence()
        License.ReadLicenseInformation(False)
        ' vTimer is a private shared property, read by reflection.
        Dim Timer As Windows.Forms.Timer = DirectCast(GetType(License).GetProperty("vTimer", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), Windows.Forms.Timer)
        Assert.True(Timer.Enabled)
        ' 3 minutes in milliseconds is 180000.
        Assert.Equal(3 * 60 * 1000, Timer.Interval)

        Dim Count As Byte = CByte(SharedField("MessageCounter").GetValue(Nothing))
        Dim Tick As MethodInfo = GetType(License).GetMethod("vTimer_Tick", BindingFlags.NonPublic Or BindingFlags.Static)
        ' The Tick handler is invoked directly instead of waiting three minutes.
        Dim Shown As frmAbout = ShowAbout("en-US", "cmdClose", Sub() Tick.Invoke(Nothing, New Object() {Timer, EventArgs.Empty}))
        Assert.NotNull(Shown)
        Assert.True(Shown.IsDisposed)
        ' Each shown reminder raises MessageCounter by one; the Byte is widened to Integer for the
        ' comparison.
        Assert.Equal(Count + 1, CInt(SharedField("MessageCounter").GetValue(Nothing)))
        ' The timer stays enabled after a reminder, so reminders keep coming.
        Assert.True(Timer.Enabled)
    End Sub

    <Fact>
    Public Sub AboutShowsUnlicensedInTheUsersLanguage()
        Dim Shown As frmAbout = ShowAbout("de-DE", "cmdClose2", Sub() License.About())
        Assert.NotNull(Shown)
        Assert.True(Shown.IsDisposed)
        Assert.Equal("Diese Kopie ist nicht lizenziert.", Shown.lblLicensed.Text)
        Assert.Equal("Lizenziert für:", Shown.lblLicensedHead.Text)
        Assert.Equal("Schließen", Shown.cmdClose2.Text)
        Assert.Equal(JALTAZOVersionInfo.Product, Shown.lblProduct.Text)
        Assert.Equal(JALTAZOVersionInfo.Copyright, Shown.lblCopyright.Text)
        Assert.Equal(JALTAZOVersionInfo.Company, Shown.lblCompany.Text)
        ' The link target is taken from the LinkData of the label's first link.
        Assert.Equal(JALTAZOVersionInfo.Link, Shown.lblLink.Links(0).LinkData)
    End Sub

    <Fact>
    Public Sub TransPicksTheUsersLanguageOrEnglish()
        Dim OldCulture As CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        Dim Texts As New License.Trans
        Try
            For Each Expected As String() In New String()() {New String() {"fr-FR", "Fermer"}, New String() {"zh-TW", "關閉"},
                                                            New String() {"zh-CN", "关闭"}, New String() {"ja-JP", "閉じる"},
                                                            New String() {"el-GR", "Κλείσιμο"}, New String() {"sv-SE", "Close"}}
                Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo(Expected(0))
                ' LoadTranslation must run after each culture change; sv-SE has no texts of its
                ' own and gets English.
                Texts.LoadTranslation()
                Assert.Equal(Expected(1), Texts.GetTranslation("cmdClose2"))
            Next
            Assert.Equal("This copy is not licensed.", Texts.GetTranslation("notlicensed"))
            ' An unknown key gives an empty string rather than an error.
            Assert.Equal("", Texts.GetTranslation("NoSuchControl"))
        Finally
            Threading.Thread.CurrentThread.CurrentUICulture = OldCulture
        End Try
    End Sub

    <Fact>
    Public Sub MissingShortOrWronglySummedLicenceFilesAreRefused()
        ' The licence file sits next to the library's assembly with the ".lic" extension.
        Dim LicenceFile As String = Path.ChangeExtension(GetType(License).Assembly.Location, ".lic")
        Dim MadeUp As New List(Of String)
        For I As Integer = 1 To 10
            ' Each line is the fixed prefix plus the counter as four hex digits, e.g. I = 10 gives
            ' "4A41000A"; the final "0" stands in the last line's place.
            MadeUp.Add("4A41" & I.ToString("X4"))
        Next
        MadeUp.Add("0")
        Try
            ' Three cases: no file, only the first five lines, and all eleven lines with a final
            ' line that does not fit them.
            For Each Lines As String() In New String()() {Nothing, MadeUp.GetRange(0, 5).ToArray, MadeUp.ToArray}
                If Lines Is Nothing Then File.Delete(LicenceFile) Else File.WriteAllLines(LicenceFile, Lines)
                ' Clearing LicenseFileRead forces the file to be read again instead of using the
                ' stored result.
                SharedField("LicenseFileRead").SetValue(Nothing, False)
                License.ReadLicenseInformation(False)
                Assert.False(License.ValidLicenseFile)
                Assert.False(License.LicenseMatchesProgram)
                Assert.Null(License.LicenseInformation.KundenName)
            Next
        Finally
            ' The made-up file is removed even when an assertion fails, so it cannot affect later
            ' runs.
            File.Delete(LicenceFile)
        End Try
    End Sub

End Class

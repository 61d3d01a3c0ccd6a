''' <summary>
''' Exercises the shared picture, system resource, sound, status bar, menu, link label, text box and
''' debug log routines through xUnit facts, each building its own input and checking the result.
''' Pictures come from Square and RedOnWhite, a white 16x16 square with a red middle, so pixel (0,
''' 0) shows the background and pixel (8, 8) the foreground; SameColor compares them by ARGB value.
''' MessageTextBox feeds messages straight into the text box's WndProc and records which copy and
''' paste messages reach DefWndProc, so a blocked message is one that never appears in Passed.
''' </summary>
Public Class RoutinesTests

    ''' <summary>
    ''' A filled square picture.
    ''' </summary>
    Private Shared Function Square(ByVal Size As Integer, ByVal Fill As Color) As Bitmap
        Dim Bmp As New Bitmap(Size, Size)
        Using g As Graphics = Graphics.FromImage(Bmp)
            ' Clear paints every pixel with Fill, so the whole square has one colour.
            g.Clear(Fill)
        End Using
        Return Bmp
    End Function

    ''' <summary>
    ''' A white 16x16 picture with a red square in its middle.
    ''' </summary>
    Private Shared Function RedOnWhite() As Bitmap
        Dim Bmp As Bitmap = Square(16, Color.White)
        Using g As Graphics = Graphics.FromImage(Bmp)
            ' The rectangle starts at (4, 4) and is 8 wide and high, covering pixels 4 to 11, so
            ' (8, 8) is red while (0, 0) stays white.
            g.FillRectangle(Brushes.Red, 4, 4, 8, 8)
        End Using
        Return Bmp
    End Function

    Private Shared Function SameColor(ByVal Expected As Color, ByVal Actual As Color) As Boolean
        ' ToArgb compares the colour value alone; Color equality also compares names, so
        ' Color.Blue would not equal the unnamed colour GetPixel returns.
        Return Expected.ToArgb = Actual.ToArgb
    End Function

    <Fact>
    Public Sub ConvertBitmapToIconKeepsSizeAndPicture()
        Dim Ico As Icon = GfxRoutines.ConvertBitmapToIcon(Square(16, Color.Blue))
        Assert.Equal(New Size(16, 16), Ico.Size)
        ' The middle pixel is read back to show that the picture, not just the size, survived the
        ' conversion.
        Assert.True(SameColor(Color.Blue, Ico.ToBitmap.GetPixel(8, 8)))
    End Sub

    <Fact>
    Public Sub MergePicturesLetsTheBottomShowThroughTheTransparentColorOnly()
        Dim Bottom As Bitmap = Square(16, Color.Blue)
        ' the colour given as colour, or as the point of the top picture that has it
        For Each Merged As Bitmap In {GfxRoutines.MergePictures(Bottom, RedOnWhite, Color.White), GfxRoutines.MergePictures(Bottom, RedOnWhite, New Point(0, 0))}
            ' The top is white here, the transparent colour, so the blue bottom shows through.
            Assert.True(SameColor(Color.Blue, Merged.GetPixel(0, 0)))
            ' Red is not the transparent colour, so the top covers the bottom.
            Assert.True(SameColor(Color.Red, Merged.GetPixel(8, 8)))
        Next
        ' without a transparent colour the top covers the bottom
        Assert.True(SameColor(Color.White, GfxRoutines.MergePictures(Bottom, RedOnWhite).GetPixel(0, 0)))
    End Sub

    <Fact>
    Public Sub MergeIconsMakesTheTransparentColorsOfBothIconsTransparent()
        Dim Bottom As Icon = GfxRoutines.ConvertBitmapToIcon(Square(16, Color.Blue))
        Dim Top As Icon = GfxRoutines.ConvertBitmapToIcon(RedOnWhite)
        Dim Merged As Bitmap = GfxRoutines.MergeIcons(Bottom, Top, Color.White).ToBitmap
        Assert.True(SameColor(Color.Blue, Merged.GetPixel(0, 0)))
        Assert.True(SameColor(Color.Red, Merged.GetPixel(8, 8)))
        ' both colours given by location: the blue bottom becomes transparent too
        Merged = GfxRoutines.MergeIcons(Bottom, New Point(0, 0), Top, New Point(0, 0)).ToBitmap
        ' Only alpha is checked, as the colour channels of a transparent pixel are not asserted.
        Assert.Equal(0, Merged.GetPixel(0, 0).A)
        Assert.True(SameColor(Color.Red, Merged.GetPixel(8, 8)))
    End Sub

    <Fact>
    Public Sub ResizePictureKeepsTheAspectRatio()
        Dim Bmp As New Bitmap(40, 20)
        ' A factor of 0.5 scales both sides: 40x20 becomes 20x10.
        Assert.Equal(New Size(20, 10), GfxRoutines.ResizePicture(Bmp, 0.5F).Size)
        ' The Boolean picks which side gets the 10 pixels: True gives a width of 10 (10x5), False
        ' a height of 10 (20x10); the other side keeps the 2:1 ratio.
        Assert.Equal(New Size(10, 5), GfxRoutines.ResizePicture(Bmp, 10, True).Size)
        Assert.Equal(New Size(20, 10), GfxRoutines.ResizePicture(Bmp, 10, False).Size)
        ' The picture is fitted into the given size: 30x30 limits the width to 30, giving 30x15;
        ' 100x10 limits the height to 10, giving 20x10.
        Assert.Equal(New Size(30, 15), GfxRoutines.ResizePicture(Bmp, New Size(30, 30)).Size)
        Assert.Equal(New Size(20, 10), GfxRoutines.ResizePicture(Bmp, New Size(100, 10)).Size)
    End Sub

    <Fact>
    Public Sub GetSystemIconAnswersTheIconOrFalseWhenThereIsNone()
        Dim Ico As Icon = Nothing
        ' Application is expected to have an icon and Printer not.
        Assert.True(OSRessources.GetSystemIcon(OSRessources.SystemIconConstants.Application, Ico, True))
        Assert.NotNull(Ico)
        ' Reset so the next assertion shows that the failing call leaves the ByRef icon Nothing.
        Ico = Nothing
        Assert.False(OSRessources.GetSystemIcon(OSRessources.SystemIconConstants.Printer, Ico, True))
        Assert.Null(Ico)
    End Sub

    <Fact>
    Public Sub GetVariousReturnsAPictureForEachValue()
        ' Every value of the enumeration is checked: None must give Nothing, every other value a
        ' 32x32 picture.
        For Each Value As HKMultiMedia.PNG.VariousConstants In [Enum].GetValues(GetType(HKMultiMedia.PNG.VariousConstants))
            If Value = HKMultiMedia.PNG.VariousConstants.None Then
                Assert.Null(HKMultiMedia.PNG.GetVarious(Value))
            Else
                Assert.Equal(New Size(32, 32), HKMultiMedia.PNG.GetVarious(Value).Size)
            End If
        Next
    End Sub

    <Fact>
    Public Sub MessageBeepSucceeds()
        ' A nonzero result counts as success, for a sound value and for the no-sound value alike.
        Assert.NotEqual(0, HKMultiMedia.Sound.MessageBeep(HKMultiMedia.Sound.MsgBeepConstants.ICONINFORMATION))
        Assert.NotEqual(0, HKMultiMedia.Sound.MessageBeep(HKMultiMedia.Sound.MsgBeepConstants.NOSOUND))
    End Sub

    <Fact>
    Public Sub SetStringToPanelWritesTheTextAndFitsThePanel()
        Dim Bar As New StatusBar
        Dim Pnl As New StatusBarPanel
        ' The panel is put on a bar because its width is compared with text measured in the bar's
        ' font.
        Bar.Panels.Add(Pnl)
        PanelRoutines.SetStringToPanel("1234 files", Pnl)
        Assert.Equal("1234 files", Pnl.Text)
        ' Without an oversize the width equals the measured text width exactly.
        Assert.Equal(TextRenderer.MeasureText("1234 files", Bar.Font).Width, Pnl.Width)
    End Sub

    <Fact>
    Public Sub SetStringToPanelAddsTheOversizeExactlyOrOnlyIfTooSmall()
        Dim Bar As New StatusBar
        Dim Pnl As New StatusBarPanel
        Bar.Panels.Add(Pnl)
        Dim TextWidth As Integer = TextRenderer.MeasureText("12 files", Bar.Font).Width
        PanelRoutines.SetStringToPanel("12 files", Pnl, 20)
        ' Pixels is the measure when none is given: 20 is added to the text width.
        Assert.Equal(TextWidth + 20, Pnl.Width)
        PanelRoutines.SetStringToPanel("12 files", Pnl, 4, PanelRoutines.OversizeMeasureConstants.Characters)
        ' Four characters of oversize are measured as four "0" characters appended to the text.
        Assert.Equal(TextRenderer.MeasureText("12 files0000", Bar.Font).Width, Pnl.Width)
        Pnl.Width = 500
        ' OnlyIfTooSmall leaves a 500 wide panel alone, as it already holds text plus oversize.
        PanelRoutines.SetStringToPanel("12 files", Pnl, 20, PanelRoutines.OversizeMeasureConstants.Pixels, PanelRoutines.OversizeMethodConstants.OnlyIfTooSmall)
        Assert.Equal(500, Pnl.Width)
        Pnl.Width = 20
        ' A 20 wide panel is too small, so it grows to text width plus 20.
        PanelRoutines.SetStringToPanel("12 files", Pnl, 20, PanelRoutines.OversizeMeasureConstants.Pixels, PanelRoutines.OversizeMethodConstants.OnlyIfTooSmall)
        Assert.Equal(TextWidth + 20, Pnl.Width)
    End Sub

    <Fact>
    Public Sub EnableTopMenuEnablesTheMenuOnlyWithAnEnabledSubEntry()
        Dim Top As New MenuItem("File", {New MenuItem("Open"), New MenuItem("Save")})
        Top.MenuItems(0).Enabled = False
        ' One enabled entry out of two is enough to enable the top menu.
        MenuRoutines.EnableTopMenu(Top)
        Assert.True(Top.Enabled)
        Top.MenuItems(1).Enabled = False
        ' With both entries disabled the top menu is disabled.
        MenuRoutines.EnableTopMenu(Top)
        Assert.False(Top.Enabled)
    End Sub

    <Fact>
    Public Sub SetLinksMakesTheTextBetweenBackslashesLinks()
        Dim Targets As New Collection
        ' The targets are matched in order to the marked words, so the second one belongs to
        ' "write".
        Targets.Add("http://localhost/home")
        Targets.Add("mailto:me@localhost")
        Dim Lbl As New LinkLabel
        LinkLabelRoutines.SetLinks(Lbl, "Go \home\ or \write\.", Targets)
        ' The backslashes are dropped from the shown text, and link Start and Length refer to the
        ' text after that.
        Assert.Equal("Go home or write.", Lbl.Text)
        Assert.Equal(2, Lbl.Links.Count)
        Assert.Equal("home", Lbl.Text.Substring(Lbl.Links(0).Start, Lbl.Links(0).Length))
        Assert.Equal("write", Lbl.Text.Substring(Lbl.Links(1).Start, Lbl.Links(1).Length))
        Assert.Equal("mailto:me@localhost", Lbl.Links(1).LinkData)
        ' a backslash without its partner is removed and makes no link
        LinkLabelRoutines.SetLinks(Lbl, "C:\Temp")
        Assert.Equal("C:Temp", Lbl.Text)
        Assert.Equal(0, Lbl.Links.Count)
    End Sub

    ''' <summary>
    ''' Hands messages to the text box as the window system would, and notes those that reach the base.
    ''' </summary>
    Private Class MessageTextBox : Inherits HKTextBox
        ''' <summary>
        ''' Copy and paste message numbers that reached DefWndProc, in order.
        ''' </summary>
        Public Passed As New List(Of Integer)
        Public Sub Send(ByVal Msg As Integer)
            ' Using Handle makes sure the window exists; copy and paste carry no parameters, so
            ' both are zero.
            WndProc(System.Windows.Forms.Message.Create(Handle, Msg, IntPtr.Zero, IntPtr.Zero))
        End Sub
        Protected Overrides Sub DefWndProc(ByRef m As System.Windows.Forms.Message)
            ' Only copy and paste are noted, so other messages reaching the base do not disturb
            ' the asserts.
            If m.Msg = WM_COPY OrElse m.Msg = WM_PASTE Then Passed.Add(m.Msg)
            MyBase.DefWndProc(m)
        End Sub
    End Class

    Private Const WM_COPY As Integer = &H301
    Private Const WM_PASTE As Integer = &H302

    <Fact>
    Public Sub HKTextBoxBlocksCopyAndPasteUnlessAllowed()
        Using Box As New MessageTextBox
            Box.Send(WM_COPY)
            Box.Send(WM_PASTE)
            ' Both are blocked by default.
            Assert.Empty(Box.Passed)
            ' AllowPaste opens paste only, so Passed holds just the later paste.
            Box.AllowPaste = True
            Box.Send(WM_PASTE)
            Assert.Equal({WM_PASTE}, Box.Passed.ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub HKTextBoxShowsTheMessageOfAForbiddenAction()
        Dim Shown As Boolean = False
        ' The timer closes the message window shown during Send, so Send can return and the test
        ' goes on.
        Using Box As New MessageTextBox, Closer As New Timer
            Box.OnCopyMessage = "No copies."
            Box.OnForbiddenActionBeep = True
            Closer.Interval = 300
            ' the message window is the open form; it is closed by code
            AddHandler Closer.Tick, Sub()
                                        Closer.Stop()
                                        ' The last opened form is taken to be the message window.
                                        Dim Frm As Form = Application.OpenForms(Application.OpenForms.Count - 1)
                                        Shown = Frm.Visible
                                        Frm.Close()
                                    End Sub
            Closer.Start()
            Box.Send(WM_COPY)
            ' Passed stays empty: showing the message does not let the copy through.
            Assert.True(Shown)
            Assert.Empty(Box.Passed)
        End Using
    End Sub

    <Fact>
    Public Sub HKDebugAppendsToTheFileInTheGivenFolderOrName()
        ' A new random folder keeps each run's log files apart.
        Dim Folder As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
        HKDebug.WriteLine(Folder, "first")
        ' Without a folder the line goes to the same file as before, named after the executable
        ' with ".txt".
        HKDebug.WriteLine("second")
        Assert.Equal({"first", "second"}, File.ReadAllLines(Path.Combine(Folder, App.EXEName(False) & ".txt")))
        ' A full file name is used as given, and the new file holds only this line.
        HKDebug.WriteLine(Path.Combine(Folder, "other.log"), "third")
        Assert.Equal({"third"}, File.ReadAllLines(Path.Combine(Folder, "other.log")))
    End Sub

End Class

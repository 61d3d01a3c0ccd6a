''' <summary>
''' HKReport, HKPrintPreview and HKRichTextBox. Needs the PDF printer stand-in
''' (scripts/setup-pdf-printer.sh) as the default printer.
''' </summary>
Public Class PrintingTests

    ''' <summary>Draws each page on a white bitmap of the page's size (1/100 inch a pixel).</summary>
    Private Class BitmapPrintController
        Inherits PrintController
        ''' <summary>
        ''' Holds one bitmap per page in print order, for the caller to read after Print returns.
        ''' </summary>
        Public Pages As New List(Of Bitmap)
        ''' <summary>
        ''' The current page's Graphics lives here between OnStartPage and OnEndPage; disposing it
        ''' leaves the bitmap in Pages.
        ''' </summary>
        Private G As Graphics

        ''' <summary>
        ''' The Graphics returned here is the one the document's PrintPage handlers draw on.
        ''' </summary>
        Public Overrides Function OnStartPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs) As Graphics
            Pages.Add(New Bitmap(e.PageSettings.PaperSize.Width, e.PageSettings.PaperSize.Height))
            G = Graphics.FromImage(Pages(Pages.Count - 1))
            G.Clear(Color.White)
            Return G
        End Function

        Public Overrides Sub OnEndPage(ByVal document As PrintDocument, ByVal e As PrintPageEventArgs)
            G.Dispose()
        End Sub
    End Class

    Private Class ClickRichTextBox
        Inherits HKRichTextBox
        ''' <summary>
        ''' Raises a left-button down or up at (5,5), and the box's own Click event reports which of
        ''' the two happened.
        ''' </summary>
        Public Sub Press(ByVal Down As Boolean)
            Dim e As New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)
            If Down Then OnMouseDown(e) Else OnMouseUp(e)
        End Sub
    End Class

    ''' <summary>
    ''' One "Customers" table with numbered rows and Amount = row x 100; passing 0 rows gives the
    ''' columns with no records.
    ''' </summary>
    Friend Shared Function MakeData(ByVal Rows As Integer) As DataSet
        Dim Table As New DataTable("Customers")
        Table.Columns.Add("Name")
        Table.Columns.Add("City")
        Table.Columns.Add("Amount", GetType(Integer))
        For I As Integer = 1 To Rows
            Table.Rows.Add("Customer " & I, "City " & I, I * 100)
        Next
        Dim Data As New DataSet
        Data.Tables.Add(Table)
        Return Data
    End Function

    Private Shared Function MakeReport(ByVal Rows As Integer, ByVal Header As String, ByVal Footer As String) As HKReport
        Dim Report As New HKReport
        Report.Data = MakeData(Rows)
        Report.Header = Header
        Report.Footer = Footer
        Return Report
    End Function

    ''' <summary>
    ''' Preview with both flags False returns the document without opening a preview form. Swapping
    ''' in the bitmap controller before Print turns each page into a bitmap.
    ''' </summary>
    Private Shared Function Render(ByVal Report As HKReport) As List(Of Bitmap)
        Dim Controller As New BitmapPrintController
        Dim Doc As PrintDocument = Report.Preview(Report.Data, False, False)
        Doc.PrintController = Controller
        Doc.Print()
        Return Controller.Pages
    End Function

    ''' <summary>
    ''' Compares every second pixel in each direction, a quarter of the picture; B must be at least
    ''' as large as A.
    ''' </summary>
    Private Shared Function SamePicture(ByVal A As Bitmap, ByVal B As Bitmap) As Boolean
        For X As Integer = 0 To A.Width - 1 Step 2
            For Y As Integer = 0 To A.Height - 1 Step 2
                If A.GetPixel(X, Y) <> B.GetPixel(X, Y) Then Return False
            Next
        Next
        Return True
    End Function

    <Fact>
    Public Sub PrintSendsEveryRecordOverTwoPagesToTheStandardPrinter()
        Dim Report As HKReport = MakeReport(60, "Customers $DATE$", "$CURRENT_PAGE$ / $TOTAL_PAGES$")
        Dim Events As New List(Of String)
        AddHandler Report.BeginPrinting, Sub() Events.Add("begin")
        AddHandler Report.PrintingPage, Sub() Events.Add("page")
        AddHandler Report.PrintingRecord, Sub() Events.Add("record")
        AddHandler Report.FinishedPrinting, Sub() Events.Add("end")

        Report.Print(True)

        Assert.Equal(2, Report.TotalPages)
        Assert.Equal("begin", Events(0))
        Assert.Equal("end", Events(Events.Count - 1))
        ' One PrintingPage per page and one PrintingRecord per record: 2 pages and 60 records.
        Assert.Equal(2, Events.FindAll(Function(E) E = "page").Count)
        Assert.Equal(60, Events.FindAll(Function(E) E = "record").Count)
    End Sub

    <Fact>
    Public Sub PrintingAfterThePrintDialogScalesThePagesAsTheStandardPrinterDoes()
        Dim Doc As PrintDocument = MakeReport(30, "Customers", "").Preview(MakeData(30), False, False)
        Dim Scales As New List(Of String)
        ' Records the page unit and the X scale of the page transform for each print.
        AddHandler Doc.PrintPage, Sub(s, e) Scales.Add(e.Graphics.PageUnit & " " & e.Graphics.Transform.Elements(0))
        Doc.Print()
        ' The second print runs through a status-dialog controller, and its scale must equal that
        ' of the first.
        Doc.PrintController = New PrintControllerWithStatusDialog(New StandardPrintController) ' as the print dialog leaves it
        Doc.Print()
        Assert.Equal(Scales(0), Scales(1))
    End Sub

    <Fact>
    Public Sub PreviewShowsTheLandscapeDocumentInHKPrintPreviewUnlessShowPreviewIsFalse()
        Dim Report As HKReport = MakeReport(60, "Customers", "$CURRENT_PAGE$")
        Dim Shown As frmPrintPreview = Nothing
        ' Preview with the flag True does not return while its form is open. The timer finds that
        ' form from within its message loop, keeps a reference to it and closes it, so the call at
        ' 581 can return.
        Dim Closer As New Windows.Forms.Timer With {.Interval = 300}
        AddHandler Closer.Tick, Sub()
                                    For Each Frm As Form In New List(Of Form)(Application.OpenForms.Cast(Of Form))
                                        If TypeOf Frm Is frmPrintPreview Then Shown = CType(Frm, frmPrintPreview) : Frm.Close()
                                    Next
                                End Sub
        Closer.Start()
        Dim Doc As PrintDocument = Report.Preview(Report.Data, True)
        Closer.Stop()

        Assert.NotNull(Shown)
        Assert.Same(Doc, Shown.ppc.Document)
        Assert.True(Doc.DefaultPageSettings.Landscape)
        ' The page selector's maximum equals the page count worked out by the report.
        Assert.Equal(Report.TotalPages, CInt(Shown.nudPage.Maximum))

        Shown = Nothing
        Closer.Start()
        Doc = Report.Preview(Report.Data, False, False)
        Application.DoEvents()
        Closer.Stop()
        Assert.Null(Shown)
        ' Without the preview form, the document keeps portrait orientation.
        Assert.False(Doc.DefaultPageSettings.Landscape)
    End Sub

    <Fact>
    Public Sub PagesFollowTheDataAndTheHeaderRules()
        Dim Report As HKReport = MakeReport(60, "Customers", "")
        Dim Records As Integer
        AddHandler Report.PrintingRecord, Sub() Records += 1
        Assert.Equal(2, Render(Report).Count)
        Assert.Equal(2, Report.TotalPages)
        Assert.Equal(60, Records)

        ' No records: one page with the column names.
        Assert.Single(Render(MakeReport(0, "Customers", "")))

        ' A longer header on the first page only leaves more room on the second.
        Dim Tall As HKReport = MakeReport(78, String.Join(vbCrLf, "1", "2", "3", "4", "5", "6", "7", "8"), "")
        ' With eight header lines on every page, 78 records need three pages; with the header on
        ' the first page only, they fit on two.
        Assert.Equal(3, Render(Tall).Count)
        Tall.PrintHeaderOnEachPage = False
        Assert.Equal(2, Render(Tall).Count)
        Assert.Equal(2, Tall.TotalPages)

        ' Word-wrapped records take more lines; the pages counted beforehand are the pages printed.
        Dim Wrapped As HKReport = MakeReport(40, "Customers", "")
        Assert.Single(Render(Wrapped))
        For Each Row As DataRow In Wrapped.Data.Tables(0).Rows
            Row("City") = "A city with a name long enough to wrap"
        Next
        ' Rebuilds the columns with word wrap, and the narrow City width of 150 then forces each
        ' long city name onto several lines.
        Wrapped.GetColumns(WordWrapConstants.WordWrap)
        Wrapped.Columns.ColumnWidth(1) = 150
        Dim WrappedPages As List(Of Bitmap) = Render(Wrapped)
        Assert.Equal(Wrapped.TotalPages, WrappedPages.Count)
        Assert.True(WrappedPages.Count >= 2)
        ' wrapped lines stand in their rows, none above the header in the page's margin
        For Y As Integer = 0 To 40
            ' Column x = 200 must stay white from the top down to y = 40, the page margin above
            ' the header.
            Assert.Equal(Color.White.ToArgb(), WrappedPages(0).GetPixel(200, Y).ToArgb())
        Next
    End Sub

    <Fact>
    Public Sub HeaderAndFooterVariablesAreFilledInOnEachPage()
        Dim Pages As List(Of Bitmap) = Render(MakeReport(60, "Customers $DATE$", "$CURRENT_PAGE$ / $TOTAL_PAGES$"))
        Dim Literal As List(Of Bitmap) = Render(MakeReport(60, "Customers " & Now.ToShortDateString, "1 / 2"))
        ' Page 1 must look like the report with the date and "1 / 2" written in literally, and
        ' page 2 must differ from it, because its footer reads "2 / 2".
        Assert.True(SamePicture(Pages(0), Literal(0)))
        Assert.False(SamePicture(Pages(1), Literal(1)))
        Literal = Render(MakeReport(60, "Customers " & Now.ToShortDateString, "2 / 2"))
        Assert.True(SamePicture(Pages(1), Literal(1)))

        ' A footer printed on the last page only.
        Dim LastOnly As HKReport = MakeReport(60, "Customers", "Total")
        LastOnly.PrintFooterOnEachPage = False
        Pages = Render(LastOnly)
        ' With PrintFooterOnEachPage False, page 1 matches a report with no footer, and page 2
        ' matches one with the footer.
        Assert.True(SamePicture(Pages(0), Render(MakeReport(60, "Customers", ""))(0)))
        Assert.True(SamePicture(Pages(1), Render(MakeReport(60, "Customers", "Total"))(1)))

        ' each header line holds its own text: the spaces of the line before don't move it
        Dim OneSpace As HKReport = MakeReport(5, " " & vbCrLf & "B", ""), TwoSpaces As HKReport = MakeReport(5, "  " & vbCrLf & "B", "")
        OneSpace.HeaderAlignment = HorizontalAlignment.Left
        TwoSpaces.HeaderAlignment = HorizontalAlignment.Left
        Assert.True(SamePicture(Render(OneSpace)(0), Render(TwoSpaces)(0)))

        ' without a header font the header is printed in a default font
        Dim NoFont As New HKReport With {.Data = MakeData(5)}
        NoFont.HeaderFont = Nothing
        NoFont.Header = "Customers"
        Assert.Single(Render(NoFont))

        ' a font tag gives its font, size, style and colour
        Dim TagFont As Font = Nothing, TagColor As Color
        Assert.True(NoFont.GetFontFromFontString("<FONT NAME=Arial SIZE=14 STYLE=bold;italic COLOR=#FF0000>", TagFont, TagColor))
        ' SIZE=14 gives 14 points, and STYLE=bold;italic combines Bold Or Italic.
        Assert.Equal({14.0F, CSng(FontStyle.Bold Or FontStyle.Italic)}, {TagFont.Size, CSng(TagFont.Style)})
        ' COLOR=#FF0000 gives pure red.
        Assert.Equal(Color.Red.ToArgb(), TagColor.ToArgb())
    End Sub

    <Fact>
    Public Sub GetColumnsFillsThePageWidthFromTheFirstTableAndCallersColumnsStay()
        Dim Report As HKReport = MakeReport(5, "", "")
        ' The long city name on row 0 makes column 1 wider than the Name column.
        Report.Data.Tables(0).Rows(0)("City") = "A city with a rather long name"
        Report.GetColumns(WordWrapConstants.ThreeDots, HorizontalAlignment.Left, HorizontalAlignment.Right)
        Dim Cols As HKReport.ColumnDetails = Report.Columns
        Assert.Equal(3, Cols.Count)
        Assert.Equal("Name", Cols.ColumnName(0))
        Assert.Equal("Amount", Cols.FieldName(2))
        ' The three widths fill the page width of 827 less 50 on each side, compared after
        ' rounding to whole units.
        Assert.Equal(827 - 50 - 50, Cols.ColumnWidth(0) + Cols.ColumnWidth(1) + Cols.ColumnWidth(2), 0)
        Assert.True(Cols.ColumnWidth(1) > Cols.ColumnWidth(0))
        Assert.Equal(WordWrapConstants.ThreeDots, Cols.WordWrap(1))
        Assert.Equal(HorizontalAlignment.Left, Cols.ColumnNameAlignment(2))
        Assert.Equal(HorizontalAlignment.Right, Cols.ColumnDataAlignment(2))

        ' indices are 0-based; a column or field goes with its name, field, width and settings
        Assert.Equal({0, 2, -1}, {Cols.GetColumnIndex("Name", False), Cols.GetColumnIndex("Amount", True), Cols.GetColumnIndex("Nothing", False)})
        Dim CityWidth As Single = Cols.ColumnWidth(1)
        ' Removing a column moves the later ones down together with their field name, width, wrap
        ' mode and alignment, so City keeps its width at index 0.
        Cols.RemoveColumn("Name")
        Assert.Equal({"City", "City", "Amount"}, {Cols.ColumnName(0), Cols.FieldName(0), Cols.FieldName(1)})
        Assert.Equal(CityWidth, Cols.ColumnWidth(0))
        Cols.RemoveField("City")
        Assert.Equal({1, 0}, {Cols.Count, Cols.GetColumnIndex("Amount", True)})
        Assert.Equal(HorizontalAlignment.Right, Cols.ColumnDataAlignment(0))

        ' Columns set by the caller are kept through Render rather than rebuilt from the data.
        Dim Own As New HKReport.ColumnDetails
        Own.AddColumn("Customer", "Name", 300)
        Report.Columns = Own
        Render(Report)
        Assert.Same(Own, Report.Columns)
        Assert.Equal(1, Report.Columns.Count)
    End Sub

    <Fact>
    Public Sub HKPrintPreviewPassesItsPropertiesToTheFormAndItsControlsWork()
        Dim Culture As CultureInfo = Threading.Thread.CurrentThread.CurrentUICulture
        ' The default texts come from the UI culture at construction time, so the culture is
        ' switched only around New, and the German texts stay after it is restored.
        Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo("de-DE")
        Dim Preview As New HKPrintPreview
        Threading.Thread.CurrentThread.CurrentUICulture = Culture
        Assert.Equal("Schließen", Preview.CloseButtonText)
        Assert.Equal("Seite", Preview.PageText)

        Preview.Document = MakeReport(60, "", "").Preview(MakeData(60), False, False)
        Preview.Title = "Report"
        Preview.TotalPages = 2
        ' Button 0 is the print button, as the check on cmdPrint below shows; ZoomText(4) names
        ' the 100 % entry.
        Preview.ButtonEnabled(0) = False
        Preview.ZoomText(4) = "Full size"
        Preview.WindowState = FormWindowState.Normal
        Preview.Show()
        Dim Frm As frmPrintPreview = Nothing
        For Each F As Form In Application.OpenForms
            If TypeOf F Is frmPrintPreview Then Frm = CType(F, frmPrintPreview)
        Next
        Assert.Equal("Report", Frm.Text)
        Assert.False(Frm.cmdPrint.Enabled)
        Assert.Equal("Full size", Frm.cntZoom_100.Text)
        Assert.Equal(9, Preview.ZoomCount)

        Dim Width As Integer = Frm.cmdClose.Width
        ' Changing the text after Show widens the button on the form already shown.
        Preview.CloseButtonText = "Close this preview window now"
        Assert.True(Frm.cmdClose.Width > Width)

        ' A zoom of 2 sets the preview control to 2.0, checks the 200 % entry and unchecks Auto.
        Preview.Zoom = 2
        Assert.Equal(2.0, Frm.ppc.Zoom, 3)
        Assert.True(Frm.cntZoom_200.Checked)
        Assert.False(Frm.cntZoom_Auto.Checked)
        Assert.Equal(2, Preview.Zoom)

        ' ToolBar.OnButtonClick is not public, so reflection is used to raise a toolbar click as
        ' if the user had pressed the button.
        Dim Click As Reflection.MethodInfo = GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Click.Invoke(Frm.ToolBar1, New Object() {New ToolBarButtonClickEventArgs(Frm.cmdPg6)})
        ' The six-page button lays out 2 rows by 3 columns; the two-page button below lays out 1
        ' row by 2.
        Assert.Equal(2, Frm.ppc.Rows)
        Assert.Equal(3, Frm.ppc.Columns)
        Click.Invoke(Frm.ToolBar1, New Object() {New ToolBarButtonClickEventArgs(Frm.cmdPg2)})
        Assert.Equal(1, Frm.ppc.Rows)
        Assert.Equal(2, Frm.ppc.Columns)

        Frm.nudPage.Value = 2
        ' The page selector counts from 1 and StartPage from 0, so page 2 gives 1.
        Assert.Equal(1, Frm.ppc.StartPage)

        Frm.cmdClose.PerformClick()
        Assert.False(Frm.Visible)
    End Sub

    <Fact>
    Public Sub ThePreviewsPrintButtonPrintsThePagesToThePrinterNotBackIntoThePreview()
        Dim Doc As PrintDocument = MakeReport(30, "Customers", "").Preview(MakeData(30), False, False)
        Dim Previewed As New List(Of Boolean)
        ' Logs, for each rendered page, whether the controller was a preview. The preview form's
        ' own rendering comes first, then the print from the Print button.
        AddHandler Doc.PrintPage, Sub(s, e) Previewed.Add(Doc.PrintController.IsPreview)
        Dim Preview As New HKPrintPreview
        Preview.Document = Doc
        Preview.Show()
        Dim Frm As frmPrintPreview = Application.OpenForms.OfType(Of frmPrintPreview).Last
        Application.DoEvents()
        Dim Click As Reflection.MethodInfo = GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Click.Invoke(Frm.ToolBar1, New Object() {New ToolBarButtonClickEventArgs(Frm.cmdPrint)})
        Frm.Close()
        Assert.Equal(New Boolean() {True, False}, Previewed.ToArray)
    End Sub

    <Fact>
    Public Sub HKRichTextBoxRaisesClickWithTheMouseButtonState()
        Dim Box As New ClickRichTextBox
        Dim States As New List(Of Boolean)
        ' This Click event passes a Boolean that is True on mouse down and False on mouse up.
        AddHandler Box.Click, Sub(Down As Boolean) States.Add(Down)
        Box.Press(True)
        Box.Press(False)
        Assert.Equal(New Boolean() {True, False}, States.ToArray)
    End Sub

End Class

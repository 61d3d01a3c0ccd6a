#Region "Imports"
Imports System, System.Math, System.Drawing.Printing
Imports System.Windows.Forms, System.Data, System.Drawing
#End Region

''' <summary>
''' Prints the first table of a DataSet, or of an ADODB recordset converted into one, as a grid of
''' column names and records with a header and footer, either directly or through a preview dialog.
''' Print and Preview go through intPrint, which builds a new PrintDocument1. Its BeginPrint handler
''' resets the page and record counters and calls PrepareDocument, which sets up the page
''' rectangles, columns, header and footer text, and counts the pages with the same arithmetic
''' PrintPage later draws with. Each PrintPage call draws header, footer and column names where they
''' apply, then lets PrintData place whole records until one no longer fits, and carries
''' CurrentRecord over to the next page. Fonts, colours, line choice, page rectangles and data are
''' shared with the nested ReportGfxRoutines through Draw.Variables; PageSizeDetails holds the
''' rectangles SetPageMargins reshapes per page, and ColumnDetails holds per-column names, widths,
''' wrapping and alignment.
''' </summary>
Public Class HKReport

#Region "Constants"

    ''' <summary>
    ''' Shared font instances used as starting values by every report; the constructor assigns these
    ''' same objects, not copies, to Draw.Variables and to the header and footer font fields.
    ''' </summary>
    Private Class Defaults
        Public Shared FONT_NORMAL As Font = New Font("Microsoft Sans Serif", 12, FontStyle.Regular)
        Public Shared FONT_BOLD As Font = New Font("Microsoft Sans Serif", 12, FontStyle.Bold)
    End Class

    ''' <summary>
    ''' Placeholder tokens for header and footer text, matched without regard to case. The date and
    ''' time tokens are replaced by ReplaceHeaderFooterVariables, first with the present time
    ''' whenever Header or Footer is set and again with PrintDate in PrepareDocument.
    ''' CURRENT_PAGE_NUMBER and TOTAL_PAGES survive that step and are replaced on each page in
    ''' PrintHeaderFooter. TIME_012 and TIME_12 give the same short time, TIME_024 and TIME_24 the
    ''' same 24-hour HH:mm text.
    ''' </summary>
    Public Class Variables
        Public Const DATE$ = "$DATE$"
        Public Const LONG_DATE$ = "$LONG_DATE$"
        Public Const TIME_012$ = "$TIME_012$"
        Public Const TIME_12$ = "$TIME_12$"
        Public Const TIME_024$ = "$TIME_024$"
        Public Const TIME_24$ = "$TIME_24$"
        Public Const CURRENT_PAGE_NUMBER$ = "$CURRENT_PAGE$"
        Public Const TOTAL_PAGES$ = "$TOTAL_PAGES$"
    End Class

    Private Const FONT_BEGIN$ = "<FONT "
    ''' <summary>
    ''' Gap added below every line of text. One line of a font takes GetFontBaseLine(font) +
    ''' LINE_DISTANCE units, so a font whose Height is 18 gives a line pitch of 20. Header, footer,
    ''' data rows, ruled lines and the page count all use this same pitch.
    ''' </summary>
    Private Const LINE_DISTANCE% = 2

    ''' <summary>
    ''' Chooses the ruled lines. Vertical, Both and AfterColumnNamesAndVertical draw vertical lines;
    ''' only Horizontal and Both draw a rule under each record; the rule under the column names is
    ''' drawn for every value except None and Vertical. With None or Vertical each page gains 2
    ''' units of usable height, both in PrintRecord and in GetTotalPages.
    ''' </summary>
    Public Enum PrintLineConstants As Byte
        None = 0
        Vertical = 1
        Horizontal = 2
        Both = 3
        AfterColumnNamesOnly = 4
        AfterColumnNamesAndVertical = 5
    End Enum
#End Region

#Region "Events"
    ''' <summary>
    ''' BeginPrinting fires in BeginPrint before PrepareDocument, so a handler can still change
    ''' settings that affect the layout. PrintingPage fires once per page after CurrentPage has been
    ''' advanced, PrintingRecord for each record that fitted on the page, and FinishedPrinting from
    ''' EndPrint.
    ''' </summary>
    Public Event BeginPrinting()
    Public Event PrintingPage()
    Public Event PrintingRecord()
    Public Event FinishedPrinting()
#End Region

#Region "Variables"
    ''' <summary>
    ''' Declared WithEvents so the BeginPrint, PrintPage and EndPrint handlers below follow
    ''' whichever document intPrint assigns; each print or preview replaces it with a new
    ''' PrintDocument.
    ''' </summary>
    Private WithEvents PrintDocument1 As PrintDocument, _
            PrintGetTotalPagesDocument As PrintDocument

    Private vHeaderFont, vFooterFont As Font
    Private vHeaderForeColor, vFooterForeColor As Color
    Private vHeader, tHeader As String          'tHeader: Temporär mit ausgefüllten Variablen
    Private vFooter, tFooter As String          'tFooter: Temporär mit ausgefüllten Variablen
    Private vHeaderAlignment, _
            vFooterAlignment As HorizontalAlignment
    ''' <summary>
    ''' Heights reserved for header and footer: the line pitch of their font times their number of
    ''' text lines. PrepareHeaderFooterArrayY sets them; SetPageMargins and PrintHeaderFooter use
    ''' them.
    ''' </summary>
    Private vHeaderTop, vFooterTop As Integer
    ''' <summary>
    ''' One HeaderFooterData entry per text run, with its font, colour and offsets.
    ''' PrepareHeaderFooterArrayY rebuilds these whenever a header or footer property changes and
    ''' again in PrepareDocument.
    ''' </summary>
    Private vHeaderData(), vFooterData() As HeaderFooterData
    Private vPrintHeaderOnEachPage, vPrintFooterOnEachPage As Boolean
    Private vData As DataSet
    Private vColumns As ColumnDetails
    Private vPrintColumnNamesOnEachPage As Boolean
    ''' <summary>
    ''' Set by GetTotalPages during PrepareDocument. It is 0 until a document has been prepared, and
    ''' it is the number written in place of TOTAL_PAGES and used for the last-page footer test.
    ''' </summary>
    Private vTotalPages As Integer
    ''' <summary>
    ''' CurrentPage counts pages from 1 as PrintPage runs. CurrentRecord is the DefaultView index of
    ''' the first record not yet printed and is carried from one page to the next. BeginPrint resets
    ''' both to 0.
    ''' </summary>
    Private CurrentPage, CurrentRecord As Integer
    Private PrintNumberOfCopies, PrintCurrentCopy As Integer
    Private PrintCollate As Boolean
    ''' <summary>
    ''' Page rectangles of the current layout. The constructor builds one from the paper size so
    ''' properties can use it before printing. PrepareDocument replaces it with one built from the
    ''' printer's page settings, and SetPageMargins reshapes it for every page.
    ''' </summary>
    Private tPageDetails As PageSizeDetails
    Private vPaperSize As PaperSize
    Private vMinimumMargins As Margins
    ''' <summary>
    ''' Drawing helper whose Variables object holds the fonts, colours, line choice, page details
    ''' and data that PrintPage, PrintRecord and the column routines share.
    ''' </summary>
    Private Draw As ReportGfxRoutines
    ''' <summary>
    ''' Taken once in PrepareDocument, so every page of one print run shows the same date and time.
    ''' </summary>
    Private PrintDate As Date
    Private FirstRun As Boolean
    Private vDocumentName As String
#End Region

#Region "Constructor"

    ''' <summary>
    ''' Makes the drawing state with the default fonts, colours, lines, margins and paper (A4).
    ''' </summary>
    Public Sub New()
        Draw = New ReportGfxRoutines
        Draw.Variables = New ReportGfxRoutines.internalVariables
        With Draw.Variables
            .DataFont = Defaults.FONT_NORMAL
            .ColumnNameFont = Defaults.FONT_BOLD
            .DataForeColor = Color.Black
            .ColumnNameForeColor = Color.Black
            .ColumnNameBackColor = Color.LightGray
            .EvenColumnsBackColor = Color.LightGray
            .OddColumnsBackColor = Color.Gainsboro
            .EvenRowsBackColor = Color.White
            .OddRowsBackColor = Color.WhiteSmoke
            .HorizontalLineForeColor = Color.Black
            .VerticalLineForeColor = Color.Black
            .PrintLines = PrintLineConstants.Both
        End With

        vHeaderFont = Defaults.FONT_BOLD
        vFooterFont = Defaults.FONT_NORMAL
        vHeaderForeColor = Color.Black
        vFooterForeColor = Color.Black
        vHeaderAlignment = HorizontalAlignment.Center
        vFooterAlignment = HorizontalAlignment.Center
        vPrintHeaderOnEachPage = True
        vPrintFooterOnEachPage = True
        vPrintColumnNamesOnEachPage = True
        vDocumentName = "document"

        ' PaperSize dimensions are in hundredths of an inch, so 827 by 1169 is 8.27 by 11.69
        ' inches. intPrint writes this paper into every new PrintDocument unless PaperSize has
        ' been set to Nothing.
        vPaperSize = New PaperSize("A4", 827, 1169)
        vMinimumMargins = New Margins(50, 50, 50, 50)
        ' Page and margin rectangles start as the whole sheet. CheckMargins then pulls each edge
        ' in by 50, giving a margin from (50, 50) to (777, 1119), 727 wide.
        tPageDetails = New PageSizeDetails(New Rectangle(0, 0, vPaperSize.Width, vPaperSize.Height))
        tPageDetails.PaperDetails = vPaperSize
        tPageDetails.CheckMargins(vMinimumMargins)
        Draw.Variables.PageDetails = tPageDetails

        ' These assignments go through the properties after the fonts and colours above are set,
        ' so they fill tHeader and tFooter and build the header and footer arrays and heights. An
        ' empty text still splits into one line, so vHeaderTop and vFooterTop each reserve one
        ' line pitch.
        Header = ""
        Footer = ""
    End Sub
#End Region

#Region "Properties"

    ''' <summary>
    ''' When this is Nothing at print time, PrepareDocument builds the columns from the data through
    ''' GetColumns. Columns set here are used with the widths given. Once built, columns are reused
    ''' by later print runs even if Data changes.
    ''' </summary>
    <System.ComponentModel.Description("Gets or sets the column properties.")> _
    Public Property Columns() As ColumnDetails
        Get
            Return vColumns
        End Get
        Set(ByVal value As ColumnDetails)
            vColumns = value
        End Set
    End Property


    ''' <summary>
    ''' Any colour other than Transparent fills all column-name cells alike. With Transparent the
    ''' cells alternate, starting with EvenColumnsBackColor at the first column.
    ''' </summary>
    <System.ComponentModel.Description("Gets or sets the backcolor for column names. Set this property to Transparent if you want to use different colors for even/odd vColumns.")> _
    Public Property ColumnNameBackColor() As Color
        Get
            Return Draw.Variables.ColumnNameBackColor
        End Get
        Set(ByVal value As Color)
            Draw.Variables.ColumnNameBackColor = value
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets the column name font.")> _
    Public Property ColumnNameFont() As System.Drawing.Font
        Get
            Return Draw.Variables.ColumnNameFont
        End Get
        Set(ByVal value As Font)
            Draw.Variables.ColumnNameFont = value
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets the forecolor for the column names.")> _
    Public Property ColumnNameForeColor() As Color
        Get
            Return Draw.Variables.ColumnNameForeColor
        End Get
        Set(ByVal value As Color)
            Draw.Variables.ColumnNameForeColor = value
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets the backcolor for even vColumns.")> _
    Public Property EvenColumnsBackColor() As Color
        Get
            Return Draw.Variables.EvenColumnsBackColor
        End Get
        Set(ByVal value As Color)
            Draw.Variables.EvenColumnsBackColor = value
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets the backcolor for odd vColumns.")> _
    Public Property OddColumnsBackColor() As Color
        Get
            Return Draw.Variables.OddColumnsBackColor
        End Get
        Set(ByVal value As Color)
            Draw.Variables.OddColumnsBackColor = value
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets if column names should be printed on each page.")> _
    Public Property PrintColumnNamesOnEachPage() As Boolean
        Get
            Return vPrintColumnNamesOnEachPage
        End Get
        Set(ByVal value As Boolean)
            vPrintColumnNamesOnEachPage = value
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets the data used for the report.")> _
    Public Property Data() As DataSet
        Get
            Return vData
        End Get
        Set(ByVal value As DataSet)
            vData = value
        End Set
    End Property

    ''' <summary>
    ''' The recordset becomes the only table of a new DataSet that replaces Data; the report reads
    ''' only Tables(0).
    ''' </summary>
    <CLSCompliant(False), _
    System.ComponentModel.Description("Sets the data used for the report and converts them into a DataSet.")> _
    Public WriteOnly Property DataFromRecordset() As ADODB.Recordset
        Set(ByVal value As ADODB.Recordset)
            Dim tData As New System.Data.DataSet
            tData.Tables.Add(GetTableFromRecordset(value))
            Data = tData
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets the data font.")> _
    Public Property DataFont() As System.Drawing.Font
        Get
            Return Draw.Variables.DataFont
        End Get
        Set(ByVal value As Font)
            Draw.Variables.DataFont = value
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets the forecolor for the data font.")> _
    Public Property DataForeColor() As Color
        Get
            Return Draw.Variables.DataForeColor
        End Get
        Set(ByVal value As Color)
            Draw.Variables.DataForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' The setter replaces the date and time tokens with the present moment at once so the layout
    ''' can be measured. PrepareDocument repeats this with PrintDate, and the page tokens remain
    ''' until each page is drawn.
    ''' </summary>
    <System.ComponentModel.Description("Gets or sets the footer text.")> _
    Public Property Footer() As String
        Get
            Return vFooter
        End Get
        Set(ByVal value As String)
            vFooter = value
            tFooter = ReplaceHeaderFooterVariables(value, Now)
            PrepareHeaderFooterArrayY(vFooterData, False)
        End Set
    End Property

    ''' <summary>
    ''' Alignment is applied only when the footer is drawn, where each run is placed across the
    ''' margin width.
    ''' </summary>
    <System.ComponentModel.Description("Gets or sets the footer alignment.")> _
    Public Property FooterAlignment() As HorizontalAlignment
        Get
            Return vFooterAlignment
        End Get
        Set(ByVal value As HorizontalAlignment)
            vFooterAlignment = value
            PrepareHeaderFooterArrayY(vFooterData, False)
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets the footer forecolor.")> _
    Public Property FooterForeColor() As Color
        Get
            Return vFooterForeColor
        End Get
        Set(ByVal value As Color)
            vFooterForeColor = value
            PrepareHeaderFooterArrayY(vFooterData, False)
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets the footer font.")> _
    Public Property FooterFont() As Font
        Get
            Return vFooterFont
        End Get
        Set(ByVal value As Font)
            vFooterFont = value
            PrepareHeaderFooterArrayY(vFooterData, False)
        End Set
    End Property

    ''' <summary>
    ''' When False, the footer is drawn only on the page whose number reaches vTotalPages.
    ''' SetPageMargins still keeps the footer height free on every page.
    ''' </summary>
    <System.ComponentModel.Description("Gets or sets if the footer should be printed on each page or only on the last page.")> _
    Public Property PrintFooterOnEachPage() As Boolean
        Get
            Return vPrintFooterOnEachPage
        End Get
        Set(ByVal value As Boolean)
            vPrintFooterOnEachPage = value
            PrepareHeaderFooterArrayY(vFooterData, False)
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets the header text.")> _
    Public Property Header() As String
        Get
            Return vHeader
        End Get
        Set(ByVal value As String)
            vHeader = value
            tHeader = ReplaceHeaderFooterVariables(value, Now)
            PrepareHeaderFooterArrayY(vHeaderData, True)
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets the header alignment.")> _
    Public Property HeaderAlignment() As HorizontalAlignment
        Get
            Return vHeaderAlignment
        End Get
        Set(ByVal value As HorizontalAlignment)
            vHeaderAlignment = value
            PrepareHeaderFooterArrayY(vHeaderData, True)
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets the header font.")> _
    Public Property HeaderFont() As Font
        Get
            Return vHeaderFont
        End Get
        Set(ByVal value As Font)
            vHeaderFont = value
            PrepareHeaderFooterArrayY(vHeaderData, True)
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets the header forecolor.")> _
    Public Property HeaderForeColor() As Color
        Get
            Return vHeaderForeColor
        End Get
        Set(ByVal value As Color)
            vHeaderForeColor = value
            PrepareHeaderFooterArrayY(vHeaderData, True)
            If Not tPageDetails Is Nothing Then
                tPageDetails.ChangeHeaderAndFooterPosition(vHeaderTop, vFooterTop)
            End If
        End Set
    End Property

    ''' <summary>
    ''' When False, the header is drawn on page 1 only. SetPageMargins then gives the header height
    ''' back to the data area on later pages, and GetTotalPages counts pages the same way.
    ''' </summary>
    <System.ComponentModel.Description("Gets or sets if the header should be printed on each page or just on the first page.")> _
    Public Property PrintHeaderOnEachPage() As Boolean
        Get
            Return vPrintHeaderOnEachPage
        End Get
        Set(ByVal value As Boolean)
            vPrintHeaderOnEachPage = value
            PrepareHeaderFooterArrayY(vHeaderData, True)
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets the forecolor for horizontal lines.")> _
    Public Property HorizontalLineForeColor() As Color
        Get
            Return Draw.Variables.HorizontalLineForeColor
        End Get
        Set(ByVal value As Color)
            Draw.Variables.HorizontalLineForeColor = value
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets which lines should be printed on a page.")> _
    Public Property PrintLines() As PrintLineConstants
        Get
            Return Draw.Variables.PrintLines
        End Get
        Set(ByVal value As PrintLineConstants)
            Draw.Variables.PrintLines = value
        End Set
    End Property

    <System.ComponentModel.Description("Gets or sets the forecolor for vertical Lines.")> _
    Public Property VerticalLineForeColor() As Color
        Get
            Return Draw.Variables.VerticalLineForeColor
        End Get
        Set(ByVal value As Color)
            Draw.Variables.VerticalLineForeColor = value
        End Set
    End Property


    <System.ComponentModel.Description("Gets or sets the backcolor for even rows.")> _
    Public Property EvenRowsBackColor() As Color
        Get
            Return Draw.Variables.EvenRowsBackColor
        End Get
        Set(ByVal value As Color)
            Draw.Variables.EvenRowsBackColor = value
        End Set
    End Property


    <System.ComponentModel.Description("Gets or sets the backcolor for odd rows.")> _
    Public Property OddRowsBackColor() As Color
        Get
            Return Draw.Variables.OddRowsBackColor
        End Get
        Set(ByVal value As Color)
            Draw.Variables.OddRowsBackColor = value
        End Set
    End Property


    Public Property DocumentName() As String
        Get
            Return vDocumentName
        End Get
        Set(ByVal value As String)
            vDocumentName = value
        End Set
    End Property

    ''' <summary>
    ''' On the existing page details CheckMargins can only move edges inward. A smaller value takes
    ''' effect when PrepareDocument rebuilds the page details from the printer and applies the
    ''' minimum again.
    ''' </summary>
    Public Property MinimumMargins() As Margins
        Get
            Return vMinimumMargins
        End Get
        Set(ByVal value As Margins)
            vMinimumMargins = value
            If Not tPageDetails Is Nothing Then
                tPageDetails.CheckMargins(vMinimumMargins)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Written into DefaultPageSettings of each new PrintDocument in intPrint; Nothing leaves the
    ''' printer's own paper in place.
    ''' </summary>
    Public Property PaperSize() As PaperSize
        Get
            Return vPaperSize
        End Get
        Set(ByVal value As PaperSize)
            vPaperSize = value
            If Not tPageDetails Is Nothing Then
                tPageDetails.PaperDetails = value
            End If
        End Set
    End Property

    Public ReadOnly Property TotalPages() As Integer
        Get
            Return vTotalPages
        End Get
    End Property
#End Region

#Region "Methods"

#Region "Public Print/PrintPreview/GetColumns"
    ''' <summary>
    ''' Prints without preview and in portrait. With UseStandardPrinter True the default printer is
    ''' used at once; with False a PrintDialog is shown first, and Cancel ends the call without
    ''' printing. The data comes from the Data or DataFromRecordset property.
    ''' </summary>
    Public Sub Print(Optional ByVal UseStandardPrinter As Boolean = True)
        intPrint(False, False, True, FormWindowState.Maximized, UseStandardPrinter)
    End Sub

    ''' <summary>
    ''' Stores Data and builds a new document. With ShowPreview True the document is prepared and
    ''' shown in HKPrintPreview with the given window state. With False it is configured but not
    ''' prepared, and is returned so the caller can print it; printing it still raises BeginPrint,
    ''' and with it PrepareDocument, through this report's handlers.
    ''' </summary>
    Public Function Preview(ByVal Data As DataSet, Optional ByVal UseLandscape As Boolean = False, _
            Optional ByVal ShowPreview As Boolean = True, _
            Optional ByVal WindowState As FormWindowState = FormWindowState.Maximized) As PrintDocument
        vData = Data
        intPrint(UseLandscape, True, ShowPreview, WindowState, False)
        Return PrintDocument1
    End Function

#End Region

#Region "Private Print"

    ''' <summary>
    ''' Order matters here. The document must exist before the dialog is bound to it, and the page
    ''' settings must be final before PrepareDocument reads them into PageSizeDetails.
    ''' </summary>
    Private Sub intPrint(ByVal UseLandscape As Boolean, ByVal Preview As Boolean, _
            ByVal ShowPreview As Boolean, ByVal WindowState As FormWindowState, _
            ByVal UseDefaultPrinter As Boolean)


        PrintDocument1 = New PrintDocument

        If (Not Preview) AndAlso UseDefaultPrinter = False Then
            Dim PDialog As New PrintDialog
            AddHandler PDialog.HelpRequest, AddressOf NoHelp

            PDialog.Document = PrintDocument1
            ' Cancel returns without printing and leaves PrintDocument1 as the new document, with
            ' none of the settings below applied.
            If PDialog.ShowDialog = DialogResult.Cancel Then Exit Sub

        End If

        ' Writes the document's printer settings back as its own, so DefaultPageSettings become
        ' those of the chosen printer, including any changes made in the dialog. Name, orientation
        ' and paper are then applied on top.
        PrinterSettingsToDocument(PrintDocument1, PrintDocument1.PrinterSettings)
        With PrintDocument1
            .DocumentName = vDocumentName
            .DefaultPageSettings.Landscape = UseLandscape
            If Not vPaperSize Is Nothing Then .DefaultPageSettings.PaperSize = vPaperSize
        End With

        If Not Preview Then
            ' PrintDocument.Print raises BeginPrint, PrintPage once per page, and EndPrint, all
            ' handled below.
            PrintDocument1.Print()
        ElseIf ShowPreview Then
            Dim PPreview As New HKPrintPreview
            ' Prepared here so vTotalPages is known before it is handed to the preview window.
            PrepareDocument()
            PPreview.Document = PrintDocument1
            PPreview.TotalPages = vTotalPages
            PPreview.WindowState = WindowState
            PPreview.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Page details, columns, header and footer (with the print date) and the total pages of
    ''' the document about to be printed.
    ''' </summary>
    Private Sub PrepareDocument()
        ' Starts from the printer's default margins. CheckMargins keeps each edge at least the
        ' minimum margin away from the paper edge: with the default minimum of 50, printer margins
        ' of 100 stay 100 and margins of 20 become 50.
        tPageDetails = New PageSizeDetails(PrintDocument1)
        tPageDetails.CheckMargins(vMinimumMargins)
        Draw.Variables.PageDetails = tPageDetails
        Draw.Variables.Data = vData
        ' Columns are built from the data only when none exist. GetColumns measures widths against
        ' the margin rectangle set just above.
        If vColumns Is Nothing Then GetColumns()

        PrintDate = Now
        tHeader = ReplaceHeaderFooterVariables(vHeader, PrintDate)
        tFooter = ReplaceHeaderFooterVariables(vFooter, PrintDate)
        PrepareHeaderFooterArrayY(vHeaderData, True)
        PrepareHeaderFooterArrayY(vFooterData, False)
        ' Counted last because GetTotalPages needs the final columns and widths, the header and
        ' footer heights, and the page rectangles prepared before it.
        vTotalPages = GetTotalPages(PrintDocument1.PrinterSettings)
    End Sub

    ''' <summary>
    ''' Sets the data area of a page: below the header when the page has one, above the footer.
    ''' </summary>
    Private Sub SetPageMargins(ByVal Page As Integer)
        ' Worked example with margin top 50, margin bottom 1119, a header height of 40 and a
        ' footer height of 20. On page 1 HeaderEnd is 89, the data area starts at 90, the footer
        ' starts at 1099, and the data area is 1008 high. On a later page without a header
        ' HeaderEnd is 49, so the area starts at 50. The footer height is kept free on every page.
        Dim HeaderEnd As Integer = tPageDetails.Margin.Top - 1
        If Page = 1 OrElse vPrintHeaderOnEachPage Then HeaderEnd += vHeaderTop
        tPageDetails.ChangeHeaderAndFooterPosition(HeaderEnd, tPageDetails.Margin.Bottom - vFooterTop)
        ' Copies that bottom into MarginWithHeader, the rectangle that PrintRecord and the line
        ' routines measure rows against, so rows stop above the footer.
        Draw.Variables.NewBottomLine(tPageDetails.MarginWithHeaderAndFooter.Bottom)
    End Sub

    Private Sub BeginPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.BeginPrint

        ' Resetting here lets the same document be printed or previewed again from the first
        ' record. BeginPrinting is raised before PrepareDocument so handlers can still change the
        ' data or layout settings.
        CurrentPage = 0
        CurrentRecord = 0
        PrintCurrentCopy = 1
        FirstRun = True
        RaiseEvent BeginPrinting()
        PrepareDocument()

    End Sub

    ''' <summary>
    ''' Runs once per page. It counts the page, prepares the graphics, reshapes the data area for
    ''' this page, draws header and footer, then the column names and as many whole records as fit.
    ''' </summary>
    Private Sub PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument1.PrintPage
        CurrentPage += 1
        RaiseEvent PrintingPage()
        ' Must come before any drawing, because it can change the unit and scale of the graphics.
        CheckPrinterGraphics(CType(sender, PrintDocument), e.Graphics)
        Draw.Graphics = e.Graphics
        SetPageMargins(CurrentPage)
        With Draw.Variables
            .Data = vData

            PrintHeaderFooter(vHeaderData, True, e)
            PrintHeaderFooter(vFooterData, False, e)
            Dim RecordPosition, LastLine As Integer

            RecordPosition = CurrentRecord
            LastLine = 0

            'Ausrechnen: Höhe Kolonnenköpfe
            If CurrentPage = 1 OrElse vPrintColumnNamesOnEachPage Then
                Draw.DrawColumNameBackground(LastLine, .PrintLines, vColumns)
                Draw.HorizontalLine(LastLine, True, .PrintLines <> PrintLineConstants.None AndAlso .PrintLines <> PrintLineConstants.Vertical)
            End If
            ' PrintData moves RecordPosition past every record it placed; DrawStrings then draws
            ' whatever text is still queued in Draw.Variables.
            PrintData(RecordPosition, LastLine, e)
            Draw.DrawStrings(.DataFont)
            CurrentRecord = RecordPosition
            ' More pages follow while records remain in DefaultView, which applies the view's sort
            ' and filter; the next page resumes at CurrentRecord.
            e.HasMorePages = CurrentRecord < vData.Tables(0).DefaultView.Count

            FirstRun = False
        End With

    End Sub

    ''' <summary>
    ''' Outside Windows (Mono), the printer's graphics place and size text 100/72 times larger
    ''' than lines in their default unit; in points, scaled back to hundredths of an inch, both
    ''' agree. Preview graphics are left as they are.
    ''' </summary>
    Private Shared Sub CheckPrinterGraphics(ByVal PDoc As PrintDocument, ByVal Grph As Graphics)
        If Environment.OSVersion.Platform = PlatformID.Unix AndAlso Not PDoc.PrintController.IsPreview Then
            Grph.PageUnit = GraphicsUnit.Point
            Grph.ResetTransform()
            ' Points with a 0.72 scale make 100 drawing units equal 72 points, one inch, which
            ' matches the hundredths of an inch used by the page rectangles. ResetTransform first
            ' keeps the scale from stacking on a transform already present.
            Grph.ScaleTransform(0.72F, 0.72F)
        End If
    End Sub

    Private Sub PrintHeaderFooter(ByRef tData() As HeaderFooterData, ByVal IsHeader As Boolean, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim I As Integer
        Dim tText As String
        ' Header text starts at the top margin. The footer starts vFooterTop above the bottom
        ' margin, so its last line ends at the margin.
        Dim Y As Integer = tPageDetails.Margin.Top
        Dim Alignment As HorizontalAlignment = vHeaderAlignment
        PrepareHeaderFooterArrayX(tData, IsHeader, CurrentPage)

        ' The header test matches SetPageMargins: page 1 always has a header, later pages only
        ' with PrintHeaderOnEachPage. The footer is left out before the last counted page unless
        ' PrintFooterOnEachPage is set.
        If IsHeader AndAlso CurrentPage > 1 AndAlso Not vPrintHeaderOnEachPage Then Exit Sub
        If Not IsHeader Then
            If CurrentPage < vTotalPages AndAlso Not vPrintFooterOnEachPage Then Exit Sub
            Y = tPageDetails.Margin.Bottom - vFooterTop
            Alignment = vFooterAlignment
        End If

        For I = 0 To GetArrayIndex(tData)
            If tData(I).Text <> "" Then
                ' Page tokens are replaced per page, without regard to case. A footer
                ' "$CURRENT_PAGE$ / $TOTAL_PAGES$" on page 2 of 5 becomes "2 / 5".
                tText = Replace(tData(I).Text, Variables.CURRENT_PAGE_NUMBER, CStr(CurrentPage), , , CompareMethod.Text)
                tText = Replace(tText, Variables.TOTAL_PAGES, CStr(vTotalPages), , , CompareMethod.Text)
                ' X is the left margin plus the run's own offset plus the alignment offset across
                ' the margin width; centred text 100 wide in a margin 727 wide starts 313 right of
                ' the margin. Y adds the run's line offset to the top of the block.
                e.Graphics.DrawString(tText, tData(I).Font, New SolidBrush(tData(I).Color), _
                        tPageDetails.Margin.Left + tData(I).Left _
                        + GetLeftHeaderFooterPosition(tText, tData(I).Font, Alignment), Y + tData(I).Top)
            End If
        Next
    End Sub

    Private Sub PrintData(ByRef LastRecord As Integer, ByRef LastLine As Integer, _
                            ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim ComeBack As Boolean = True
        ' This local CurrentRecord shadows the field; the caller receives the result through
        ' LastRecord.
        Dim CurrentRecord As Integer = LastRecord
        With Draw.Variables

            ' Places records in order until PrintRecord reports that the next one does not fit.
            ' That record stays unprinted and becomes the first record of the next page.
            ' PrintingRecord is raised only for records that were placed.
            Do While CurrentRecord < vData.Tables(0).DefaultView.Count
                ComeBack = PrintRecord(CurrentRecord, LastLine, e)
                If Not ComeBack Then
                    Exit Do
                Else
                    RaiseEvent PrintingRecord()
                    CurrentRecord += 1
                End If
            Loop
            ' Frame lines at the left and right margins run from the top of the data area down to
            ' the top of the line after the last record. They use the same PrintLines values that
            ' DrawCells uses for its column lines.
            If .PrintLines = PrintLineConstants.Vertical OrElse .PrintLines = PrintLineConstants.AfterColumnNamesAndVertical OrElse _
                .PrintLines = PrintLineConstants.Both Then
                Draw.VerticalLine(.PageDetails.Margin.Left, .PageDetails.MarginWithHeader.Top, Draw.LineTop(LastLine))
                Draw.VerticalLine(.PageDetails.Margin.Right, .PageDetails.MarginWithHeader.Top, Draw.LineTop(LastLine))
            End If
            LastRecord = CurrentRecord
        End With
    End Sub

    Private Function PrintRecord(ByVal RecordPosition As Integer, ByRef LastLine As Integer, _
                    ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Boolean

        ' Decides whether one record fits below LastLine. If it fits, the record is drawn and
        ' LastLine is moved past it; if not, nothing is drawn and False is returned.
        Dim I, EndOfData, LastLineOfData, X As Integer

        ' PrepareString queues text and positions in Draw.Variables; EraseStringData clears that
        ' queue on both exits of this function.
        If Draw.Variables.StringsToPrint Is Nothing Then Draw.Variables.StringsToPrint = New Collection
        ReDim Preserve Draw.Variables.StringsToPrintPositions(0)

        LastLineOfData = LastLine
        With Draw.Variables
            'Hier wird Array erstellt.
            For I = 0 To vColumns.Count - 1

                ' Columns are laid out left to right from the margin. X is an Integer, so each
                ' Single width from GetColumnWidths is rounded to whole units as it is added.
                EndOfData = Draw.PrepareString(DataGet(vData, RecordPosition, vColumns.FieldName(I), False), _
                                                .PageDetails.Margin.Left + X, _
                                                vHeaderTop, _
                                                vColumns.ColumnWidth(I), _
                                                e.Graphics, _
                                                vColumns.ColumnDataAlignment(I), _
                                                vColumns.WordWrap(I), _
                                                False)
                If EndOfData > LastLineOfData Then LastLineOfData = EndOfData
                X += vColumns.ColumnWidth(I)
            Next
            ' The last line the record occupies: with LastLine 3 and a record that needs 2 lines
            ' through word wrap, LastLineOfData is 4. GetRecordLines is also what GetTotalPages
            ' uses, which keeps the page count and the printed pages under the same rule.
            LastLineOfData = Max(LastLineOfData, LastLine + GetRecordLines(RecordPosition) - 1)


            'Überprüfen, ob Ende vom Blatt erreicht --> abschliessen.
            Dim MaxY As Integer = .PageDetails.MarginWithHeader.Height _
                    - ((LastLineOfData + 1) * (GetFontBaseLine(.DataFont) + LINE_DISTANCE))

            ' Rules between records are drawn only for Horizontal and Both.
            Dim CheckPrintSeparatLines As Boolean = True
            If .PrintLines <> PrintLineConstants.Horizontal AndAlso .PrintLines <> PrintLineConstants.Both Then
                CheckPrintSeparatLines = False
            End If

            ' Without horizontal rules two more units may be used, the same allowance
            ' GetTotalPages makes.
            If .PrintLines = PrintLineConstants.Vertical OrElse .PrintLines = PrintLineConstants.None Then
                MaxY += 2
            End If


            If MaxY < 0 Then

                ' On overflow the closing rule is drawn at the top of LastLine without advancing
                ' it, the queued strings are dropped, and False tells PrintData to stop, so the
                ' record is printed on the next page.
                .NewBottomLine(.PageDetails.MarginWithHeader.Bottom)
                Draw.HorizontalLine(LastLine, False, CheckPrintSeparatLines)
                Draw.EraseStringData()
                Return False
            End If

            'Hier wird gedruckt --> Erst jetzt, da man nicht, falls kein PLatz vorhanden, die "überschüssigen" Texte löschen kann.
            Draw.DrawCells(vColumns, RecordPosition, LastLineOfData, LastLine)
            LastLine = LastLineOfData
            Draw.HorizontalLine(LastLine, True, CheckPrintSeparatLines)

        End With
        Draw.EraseStringData()
        Return True
    End Function

    Private Sub EndPrint(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles PrintDocument1.EndPrint
        RaiseEvent FinishedPrinting()
    End Sub
#End Region

#Region "HeaderFooterArray"

    Private Function ReplaceHeaderFooterVariables(ByVal ThisString As String, ByVal ThisDate As Date) As String
        ' Tokens are replaced without regard to case, using the current culture's short and long
        ' date formats. At 14:05 both 24-hour tokens give "14:05", while the 12-hour tokens give
        ' the culture's short time. Page tokens are left for PrintHeaderFooter.
        ThisString = Replace(ThisString, Variables.DATE, ThisDate.ToShortDateString, , , CompareMethod.Text)
        ThisString = Replace(ThisString, Variables.LONG_DATE, ThisDate.ToLongDateString, , , CompareMethod.Text)
        ThisString = Replace(ThisString, Variables.TIME_012, ThisDate.ToShortTimeString, , , CompareMethod.Text)
        ThisString = Replace(ThisString, Variables.TIME_12, ThisDate.ToShortTimeString, , , CompareMethod.Text)
        ThisString = Replace(ThisString, Variables.TIME_24, ThisDate.ToString("HH:mm"), , , CompareMethod.Text)
        ThisString = Replace(ThisString, Variables.TIME_024, ThisDate.ToString("HH:mm"), , , CompareMethod.Text)
        Return ThisString

    End Function

    ''' <summary>
    ''' Returns the array the field refers to at the moment of the call, so the caller sees the
    ''' latest result of PrepareHeaderFooterArrayY.
    ''' </summary>
    Private Function GetHeaderFooterData(ByVal UseHeader As Boolean) As HeaderFooterData()
        If UseHeader Then

            GetHeaderFooterData = vHeaderData
        Else

            GetHeaderFooterData = vFooterData
        End If
    End Function

    Private Sub PrepareHeaderFooterArrayX(ByRef tmpArr() As HeaderFooterData, ByVal UseHeader As Boolean)
        PrepareHeaderFooterArrayX(tmpArr, UseHeader, 1)
    End Sub


    ''' <summary>
    ''' Resizes tmpArr to the length of the stored header or footer array. It then walks the text of
    ''' entries whose Line equals ThisLine, adding the widths that GetTextPosition measures for each
    ''' run into LastStartPos.
    ''' </summary>
    Private Sub PrepareHeaderFooterArrayX(ByRef tmpArr() As HeaderFooterData, ByVal UseHeader As Boolean, ByVal ThisLine As Integer)
        Dim I As Integer
        Dim tText, tChar As String
        Dim ThisString As String
        Dim HFArr() As HeaderFooterData
        Dim LastStartPos As Integer
        Dim NextCharacterIsSpecial As Boolean = False
        Dim ReturnValueIsFont As Boolean = False

        '"tmpArr" ist die Reference zum kompletten Header resp. Footer-Array. 
        '"HFArr" wird später relativ zur aktuellen Seite geprintet.

        HFArr = GetHeaderFooterData(UseHeader)
        ReDim Preserve tmpArr(HFArr.Length - 1)
        For I = 0 To HFArr.Length - 1
            Dim A, B As Integer
            If HFArr(I).Line = ThisLine Then
                A = HFArr(I).Left
                B = HFArr(I).Top
                For Each tChar In HFArr(I).Text

                    If CheckChar(tChar) = 0 Then
                        LastStartPos += GetTextPosition(tText + tChar, ReturnValueIsFont, NextCharacterIsSpecial)
                        tText += tChar
                    Else
                        LastStartPos += GetTextPosition(tText, ReturnValueIsFont, NextCharacterIsSpecial)
                        ThisString += tText & tChar
                        tText = ""
                    End If
                Next
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds the header or footer layout from the token-replaced text. The text is split into
    ''' lines at CR LF; within each line, a character for which CheckChar is not 0 ends a run, and
    ''' the widths of earlier runs add up to the Left offset of the last run. Each line whose last
    ''' run has text adds one entry, with Top equal to the line index times the line pitch.
    ''' </summary>
    Private Sub PrepareHeaderFooterArrayY(ByRef tmpArr() As HeaderFooterData, ByVal IsHeader As Boolean)
        Dim I As Integer
        Dim tText As String
        Dim ThisString As String
        Dim LastStartPos As Integer
        Dim NextCharacterIsSpecial As Boolean = False
        Dim ReturnValueIsFont As Boolean = False

        Dim TextArr() As String
        Dim ThisChar As String
        Dim ThisFont As Font = Defaults.FONT_NORMAL
        Dim ThisFontColor As Color

        'Hier werden die Daten im dFData aufgezeichnet.

        If IsHeader Then
            ' All lines share the header font, so every line has the same pitch.
            TextArr = Split(tHeader, vbCrLf)
            ThisFont = vHeaderFont
            ThisFontColor = vHeaderForeColor
            ' Resetting the field first means the array always starts fresh. Slots created here
            ' carry no text and are skipped when drawn, because PrintHeaderFooter draws only
            ' entries with text.
            ReDim vHeaderData(0)
            ReDim Preserve vHeaderData(GetArrayIndex(vHeaderData) + TextArr.Length - 1)
        Else
            TextArr = Split(tFooter, vbCrLf)
            ThisFont = vFooterFont
            ThisFontColor = vFooterForeColor
            ReDim vFooterData(0)
            ReDim Preserve vFooterData(GetArrayIndex(vFooterData) + TextArr.Length - 1)
        End If


        Dim tArr() As HeaderFooterData
        tArr = GetHeaderFooterData(IsHeader)
        For I = 0 To TextArr.Length - 1
            LastStartPos = 0
            tText = ""
            For Each ThisChar In TextArr(I)
                ' A character that CheckChar reports as special closes the run so far: the run's
                ' width is added to LastStartPos, its text moves into ThisString, and a new run
                ' starts after the character.
                If CheckChar(ThisChar) = 0 Then
                    tText += ThisChar
                Else
                    LastStartPos += GetTextPosition(tText, ReturnValueIsFont, NextCharacterIsSpecial)
                    ThisString += tText & ThisChar
                    tText = ""
                End If
            Next

            If tText <> "" Then
                ReDim Preserve tArr(GetArrayIndex(tArr) + 1)
                With tArr(GetArrayIndex(tArr))
                    .Font = ThisFont
                    .Color = ThisFontColor
                    .Left = LastStartPos
                    ' With a pitch of 20, the second line (I = 1) starts 20 below the top of the
                    ' block.
                    .Top = I * (GetFontBaseLine(ThisFont) + LINE_DISTANCE)
                    .Text = tText
                    .Size = GetStringSize(.Text, ThisFont)
                End With
            End If

            ' Written back on every line so the field always holds the grown array. After the last
            ' line, vHeaderTop is the pitch times the line count; 2 lines at pitch 20 give 40.
            If IsHeader Then
                vHeaderData = tArr
                vHeaderTop = (GetFontBaseLine(vHeaderFont) + LINE_DISTANCE) * TextArr.Length
            Else
                vFooterData = tArr
                vFooterTop = (GetFontBaseLine(vFooterFont) + LINE_DISTANCE) * TextArr.Length

            End If
        Next

    End Sub
#End Region

#Region "Helper Methods: Fonts, Strings etc."

    Private Shared Function GetFontBaseLine(ByRef fnt As Font) As Integer
        ' Cache shared by all reports, since a Static inside a Shared function keeps one
        ' Collection for the whole process. The key is name, size and numeric style, so a bold 12
        ' point font gives "<name>_12_1".
        Static BaseArr As New Collection
        Dim Baseline As Integer
        ' Because fnt is ByRef, a Nothing font coming from a variable or field is replaced there
        ' by this fallback as well.
        If fnt Is Nothing Then fnt = New Font("Times New Roman", 12)
        Dim FontKey As String = fnt.Name & "_" & fnt.Size & "_" & CInt(fnt.Style).ToString

        ' A key missing from the cache makes Collection.Item raise an error. The handler below
        ' then takes the font's Height, stores it and returns it, so each font is measured only
        ' once.
        On Error GoTo ex_missing_baseline
        Baseline = BaseArr.Item(FontKey)
        Return Baseline

ex_missing_baseline:
        With fnt
            Baseline = .Height
        End With

        BaseArr.Add(Baseline, FontKey)
        Return Baseline
    End Function

    Private Function GetTextPosition(ByVal ThisText As String, _
                     ByRef ReturnValueIsFont As Boolean, _
                     ByRef NextCharacterIsSpecial As Boolean) As Integer

        ' Plain text is measured in this 7 point underlined font; markup pieces return a width of
        ' 0.
        Dim fnt As New Font("Microsoft Sans Serif", 7, FontStyle.Underline)
        Dim clr As Color
        ReturnValueIsFont = False
        ' Recognises, ignoring case, a lone "[" (which sets NextCharacterIsSpecial), the style
        ' tags [b], [i], [u], [s] and [-], and font strings accepted by GetFontFromFontString. The
        ' style tags and font strings set ReturnValueIsFont, and none of these take width.
        ' Anything else returns its measured width.
        Select Case ThisText.ToLower

            Case ""
                Return 0

            Case "["
                NextCharacterIsSpecial = True
                Return 0

            Case "[b]"
                fnt = New Font(fnt, FontStyle.Bold)
                ReturnValueIsFont = True
                Return 0

            Case "[i]"
                fnt = New Font(fnt, FontStyle.Italic)
                ReturnValueIsFont = True
                Return 0

            Case "[u]"
                fnt = New Font(fnt, FontStyle.Underline)
                ReturnValueIsFont = True
                Return 0

            Case "[s]"
                fnt = New Font(fnt, FontStyle.Strikeout)
                ReturnValueIsFont = True
                Return 0

            Case "[-]"
                fnt = New Font(fnt, FontStyle.Regular)
                ReturnValueIsFont = True
                Return 0

            Case Else
                Dim tFont As Font = Nothing
                If GetFontFromFontString(ThisText, tFont, clr) Then
                    fnt = tFont
                    ReturnValueIsFont = True
                    Return 0
                End If

        End Select

        Return GetStringSize(ThisText, fnt).Width

    End Function


    ''' <summary>
    ''' Reads a font description such as &lt;FONT NAME=Serif SIZE=10 STYLE=bold COLOR=...&gt;. Each
    ''' value runs up to the next keyword, so NAME must come before SIZE, SIZE before STYLE, and
    ''' STYLE before COLOR. Returns True and sets ThisFont and FontColor only when a size other than
    ''' 0 was read and the font could be created.
    ''' </summary>
    Public Function GetFontFromFontString(ByVal FontString As String, _
                     ByRef ThisFont As Font, ByRef FontColor As Color) As Boolean
        Dim FName As String
        Dim FSize As Single
        Dim tFontStyle As FontStyle
        Dim FColor As String
        Dim tmpClr As String
        Dim CLR As Color


        ' The name keeps any space before SIZE=, so "NAME=Serif SIZE=10" gives "Serif ". SIZE,
        ' STYLE and COLOR are searched in a lower-cased copy.
        FName = CutRight(CutLeft(FontString, "NAME="), "SIZE=")

        ' On Error Resume Next stays in force to the end, so a failing step is skipped. If neither
        ' conversion of the size succeeds, FSize stays 0 and False is returned; if New Font fails,
        ' ThisFont stays Nothing and False is returned.
        On Error Resume Next
        FSize = CSng(CutRight(CutLeft(LCase(FontString), "size="), "style="))
        If Err.Number <> 0 Then
            FSize = CSng(DoubleQuoteCheckWithCommaAllowed(CutRight(CutLeft(LCase(FontString), "size="), "style=")))
        End If

        ThisFont = Nothing
        If FSize = 0 Then Return False


        Dim tstr As String = LCase(FontString)
        With tstr
            tstr = .Replace("style", "").Replace(" ", "").Replace("=", "")
        End With

        ' STYLE counts as present when removing the word "style" shortens the text more than
        ' removing spaces and equal signs alone. Without it, tFontStyle stays Regular.
        If LCase(FontString).Replace(" ", "").Replace("=", "").Length > tstr.Length Then

            tFontStyle = StyleStringToFontStyle( _
            CutRight(StringAddDoubleQuotes(CutLeft(LCase(FontString), "style=")), "color="))

        End If


        FColor = CutLeft(LCase(FontString), "color=")
        FColor = CutRight(FColor, ">")
        tmpClr = DoubleQuoteCheckWithCommaAllowed(FColor)
        ' These three forms of an empty or zero colour are all turned into "0" before the colour
        ' is looked up.
        If tmpClr = "''" OrElse FColor = "0000000" OrElse tmpClr = "0" Then
            FColor = "0"
        End If

        CLR = GetColorFromHtmlString(FColor)

        ThisFont = New Font(FName, FSize, tFontStyle, GraphicsUnit.Point, 0)
        FontColor = CLR
        Return Not ThisFont Is Nothing

    End Function

    ''' <summary>
    ''' For ("a=b c=d", "a=") the text after the name is "b c=d", which is cut at the next "=" to "b
    ''' c" and then lowered.
    ''' </summary>
    Private Function GetVariableContent(ByVal ThisString As String, ByVal Variable As String) As String
        'Eigentlich einfach iregndwas=(unerwünschte stelle links) 
        Return LCase(CutRight(CutLeft(ThisString, Variable), "="))
    End Function

    ''' <summary>
    ''' Returns the text after the first occurrence of ThisSubString. When it is absent the function
    ''' returns Nothing, not the input. CutLeft("SIZE=10", "SIZE=") gives "10".
    ''' </summary>
    Private Function CutLeft(ByVal ThisString As String, ByVal ThisSubString As String) As String
        Dim I As Integer
        I = InStr(ThisString, ThisSubString)
        If I Then CutLeft = Mid(ThisString, I + Len(ThisSubString))

    End Function

    ''' <summary>
    ''' Returns the text before the first occurrence, or Nothing when it is absent. CutRight("10
    ''' style=bold", "style=") gives "10 ".
    ''' </summary>
    Private Function CutRight(ByVal ThisString As String, ByVal ThisSubString As String) As String
        Dim Ic As Integer
        Ic = InStr(ThisString, ThisSubString)
        If Ic Then CutRight = Left(ThisString, Ic - 1)

    End Function
#End Region

#Region "Collelct Data From dataTable"
    ''' <summary>
    ''' Replaces any existing columns with one per column of Tables(0), using the DataColumn name as
    ''' both heading and field name, then sizes them with GetColumnWidths. PrepareDocument calls it
    ''' only when Columns is Nothing; calling it directly chooses the wrapping and alignments for
    ''' all columns.
    ''' </summary>
    Public Sub GetColumns(Optional ByVal WordWrap As WordWrapConstants = WordWrapConstants.Cut, _
            Optional ByVal AlignmentColumnName As HorizontalAlignment = HorizontalAlignment.Center, _
            Optional ByVal AlignmentColumnData As HorizontalAlignment = HorizontalAlignment.Left)
        vColumns = New ColumnDetails
        For Each Col As DataColumn In vData.Tables(0).Columns
            vColumns.AddColumn(Col.ColumnName, Col.ColumnName, 0, WordWrap, AlignmentColumnName, AlignmentColumnData)
        Next
        GetColumnWidths()
    End Sub

    ''' <summary>
    ''' Gives each column the width of its widest text (name or data) and then stretches or
    ''' narrows all widths alike so that the columns fill the width of the page.
    ''' </summary>
    Private Sub GetColumnWidths()
        Dim I, Row As Integer
        Dim tWidth, Total As Single
        With Draw.Variables
            For I = 0 To vColumns.Count - 1
                ' The trailing space in each measured text leaves a small gap between columns.
                ' Every row of DefaultView is measured, so the cost grows with rows times columns.
                tWidth = GetStringSize(vColumns.ColumnName(I) & " ", .ColumnNameFont).Width
                For Row = 0 To vData.Tables(0).DefaultView.Count - 1
                    tWidth = Max(tWidth, GetStringSize(DataGet(vData, Row, vColumns.FieldName(I), True) & " ", .DataFont).Width)
                Next
                vColumns.ColumnWidth(I) = tWidth
                Total += tWidth
            Next

            For I = 0 To vColumns.Count - 1
                ' Scaling to the margin width: natural widths 100, 200 and 100 (total 400) in a
                ' margin 727 wide become 181.75, 363.5 and 181.75.
                vColumns.ColumnWidth(I) = vColumns.ColumnWidth(I) * tPageDetails.Margin.Width / Total
            Next
        End With
    End Sub
#End Region

#Region "Draw"

    Private Shared Function GetStringSize(ByVal Text As String, ByVal Fnt As Font) As SizeF
        Return MeasureString(Text, Fnt)
    End Function


    Private Function GetLeftHeaderFooterPosition(ByVal Text As String, ByVal Fnt As Font, _
                    ByVal Alignment As HorizontalAlignment) As Integer
        ' Offset within the margin width, measured from X = 0; the caller adds the left margin.
        Return GetLeftPosition(Text, Fnt, Alignment, 0, tPageDetails.Margin.Width, Nothing)
    End Function

    Private Shared Function GetLeftPosition(ByVal Text As String, ByVal Fnt As Font, _
                    ByVal Alignment As HorizontalAlignment, ByVal X As Integer, ByVal Width As Integer, _
                    ByRef Grph As Graphics) As Integer
        Dim tWidth As Integer
        ' Alignment offsets inside a span of Width starting at X: for X 10, Width 200 and text 50
        ' wide, Left gives 10, Center 85 and Right 160. Text wider than the span gives a centred
        ' position left of X.
        tWidth = CInt(MeasureString(Text, Fnt, Grph).Width)
        Select Case Alignment
            Case HorizontalAlignment.Left
                Return X
            Case HorizontalAlignment.Center
                Return ((Width - tWidth) \ 2) + X
            Case HorizontalAlignment.Right
                Return Width - tWidth + X
        End Select
    End Function


    Private Shared Sub PrepareStringAndLeftPos(ByRef Text As String, ByRef X As Integer, _
                    ByVal ThisFont As Font, ByVal Alignment As HorizontalAlignment, ByVal Width As Integer)

        ' Trailing spaces are removed for centred and right-aligned text so they do not shift it
        ' left. In a column starting at 300 and 100 wide, text 40 wide moves to 330 when centred
        ' and to 359 when right-aligned, keeping one unit clear of the right edge.
        Select Case Alignment
            Case HorizontalAlignment.Center, HorizontalAlignment.Right
                Text = StringRemoveTerminatingSpace(Text, True)
        End Select

        If Alignment <> HorizontalAlignment.Left Then
            If Alignment = HorizontalAlignment.Center Then
                'Text direkt auf Mitte, sonst Rest von Left.
                X += (Width - CInt(GetStringSize(Text, ThisFont).Width)) \ 2
            Else
                'Text so weit links, dass am schluss auf Rechts ist.
                X += Width - CInt(GetStringSize(Text, ThisFont).Width) - 1
            End If
        End If
    End Sub
#End Region

#Region "Getting Total Pages and Print Document -Object"

    ''' <summary>
    ''' Counts pages by running PrintRecord's placement test on every record without drawing.
    ''' vTotalPages, which the footer test and TOTAL_PAGES rely on, comes from here. Empty data
    ''' gives 1 page.
    ''' </summary>
    Private Function GetTotalPages(ByVal PrSettings As PrinterSettings) As Integer
        Dim VarRecordPosition, RecordLines, ExtraHeight As Integer
        Dim LastDataRow As Integer
        Dim PagesPrinted As Integer = 1

        PrSettings.MinimumPage = 1
        VarRecordPosition = 0
        With Draw.Variables
            'Same layout as PrintPage: line 0 holds the column names, then the lines of each record.
            SetPageMargins(PagesPrinted)
            ' LastDataRow plays the part of LastLine in PrintRecord, with the column-name line
            ' already counted.
            LastDataRow = 1
            ExtraHeight = IIf(.PrintLines = PrintLineConstants.Vertical OrElse .PrintLines = PrintLineConstants.None, 2, 0)

            Do Until VarRecordPosition > vData.Tables(0).DefaultView.Count - 1 OrElse _
            VarRecordPosition = vData.Tables(0).DefaultView.Count

                RecordLines = GetRecordLines(VarRecordPosition)
                ' A record fits when the area height plus the allowance is at least (LastDataRow +
                ' RecordLines) times the pitch, the same test as MaxY in PrintRecord. With a
                ' height of 1008, pitch 20 and one-line records, records 0 to 48 fit on page 1 (49
                ' records) and record 49 starts page 2.
                Select Case .PageDetails.MarginWithHeader.Height + ExtraHeight - ((LastDataRow + RecordLines) * (GetFontBaseLine(.DataFont) + LINE_DISTANCE))
                    Case Is >= 0
                        VarRecordPosition += 1
                        LastDataRow += RecordLines

                    Case Else
                        'Existing contents spills into footer.
                        PagesPrinted += 1
                        SetPageMargins(PagesPrinted)
                        LastDataRow = IIf(vPrintColumnNamesOnEachPage, 1, 0)
                End Select
            Loop

            Return PagesPrinted
        End With
    End Function

    ''' <summary>
    ''' The lines a record takes: one, or more where a word-wrapped column needs them (the same
    ''' wrapping as ReportGfxRoutines.DrawString).
    ''' </summary>
    Private Function GetRecordLines(ByVal RecordPosition As Integer) As Integer
        Dim I, Lines As Integer
        Dim tText As String
        GetRecordLines = 1
        For I = 0 To vColumns.Count - 1
            If vColumns.WordWrap(I) = WordWrapConstants.WordWrap Then
                Lines = 1
                tText = ""
                ' Greedy wrap: words are added to the current line until adding the next one would
                ' exceed the column width, which starts a new line. Three words where any two
                ' together are wider than the column give 3 lines. Columns without WordWrap count
                ' as one line, and the record takes the most lines of any column.
                For Each Word As String In Split(DataGet(vData, RecordPosition, vColumns.FieldName(I), True), " ")
                    If tText <> "" AndAlso GetStringSize(tText & " " & Word, Draw.Variables.DataFont).Width > vColumns.ColumnWidth(I) Then
                        Lines += 1
                        tText = ""
                    End If
                    tText &= " " & Word
                Next
                GetRecordLines = Max(GetRecordLines, Lines)
            End If
        Next
    End Function

    ''' <summary>
    ''' Sets both the document's printer settings and its default page settings from the same
    ''' PrinterSettings object.
    ''' </summary>
    Private Sub PrinterSettingsToDocument(ByRef PrDoc As PrintDocument, ByVal PrSettings As PrinterSettings)
        With PrDoc
            .PrinterSettings = PrSettings
            .DefaultPageSettings = PrSettings.DefaultPageSettings
        End With
    End Sub
#End Region

#End Region

#Region "Nested Types"

    ''' <summary>
    ''' One run of header or footer text with the font and colour it is drawn in; Left and Top are
    ''' offsets from the margin and from the top of the block.
    ''' </summary>
    Private Structure HeaderFooterData
        Dim Font As Font
        Dim Color As Color
        Dim Text As String
        Dim Left As Integer         'Left relative to this line
        Dim Top As Integer          'Not y of page! Top of line (0 is the top of the first line)
        Dim Size As SizeF
        Dim Line As Integer
    End Structure

#Region "PageSizeDetails"
    ''' <summary>
    ''' Rectangles of one page layout in the document's page units. Margin is the printable area,
    ''' and the other rectangles start equal to it. ChangeHeaderAndFooterPosition then narrows them:
    ''' MarginWithHeaderAndFooter to the space between header and footer, MarginWithHeader to the
    ''' space below the header, and MarginWithFooter to the space above the footer.
    ''' </summary>
    Private Class PageSizeDetails
        Private vPaperDetails As PaperSize
        'Regular Details on page
        Private vMargin As Rectangle
        Private vMarginWithHeaderAndFooter As Rectangle
        Private vMarginWithHeader As Rectangle
        Private vMarginWithFooter As Rectangle
        Private vMarginWithoutHeaderAndFooter As Rectangle
        Private vPageBounds As Rectangle            'The whole page

#Region "Constructors"

        ''' <summary>
        ''' Copies every rectangle. Rectangle is a structure, so the new object's rectangles change
        ''' independently of those in Source.
        ''' </summary>
        Sub New(ByVal Source As PageSizeDetails)
            With Source
                vPaperDetails = .PaperDetails
                vMargin = .Margin
                vMarginWithHeaderAndFooter = .MarginWithHeaderAndFooter
                vMarginWithHeader = .MarginWithHeader
                vMarginWithFooter = .MarginWithFooter
                vMarginWithoutHeaderAndFooter = .MarginWithoutHeaderAndFooter
                vPageBounds = .vPageBounds
            End With
        End Sub

        ''' <summary>
        ''' Starts from the margins of the printer's default page settings.
        ''' </summary>
        Sub New(ByVal PDoc As PrintDocument)
            CreateNew(PDoc, PDoc.PrinterSettings.DefaultPageSettings.Margins)
        End Sub

        Sub New(ByVal PDoc As PrintDocument, ByVal MinimumMargins As Margins)
            CreateNew(PDoc, MinimumMargins)
        End Sub

        ''' <summary>
        ''' Page and margin both cover Rect; PaperDetails stays Nothing until it is set.
        ''' </summary>
        Sub New(ByVal Rect As Rectangle)
            vMargin = Rect
            vPageBounds = Rect
        End Sub

#End Region

        Private Sub CreateNew(ByVal PDoc As PrintDocument, ByVal MinimumMargins As Margins)
            'Offset of minimumMargIns is set
            vPaperDetails = PDoc.DefaultPageSettings.PaperSize
            With vPaperDetails
                ' Landscape swaps the paper's width and height, so A4 becomes 1169 by 827. The
                ' margin rectangle is the page inset by each minimum margin; 100 on every side
                ' gives (100, 100) with a size of 969 by 627.
                vPageBounds = IIf(PDoc.DefaultPageSettings.Landscape, New Rectangle(0, 0, .Height, .Width), New Rectangle(0, 0, .Width, .Height))
                vMargin = New Rectangle(MinimumMargins.Left, MinimumMargins.Top, _
                                vPageBounds.Width - MinimumMargins.Left - MinimumMargins.Right, _
                                vPageBounds.Height - MinimumMargins.Top - MinimumMargins.Bottom)
            End With

            ' All derived rectangles start equal to the new margin.
            CopyFromMargin()

        End Sub

#Region "Change Page Details"

        ''' <summary>
        ''' Narrows the margin rectangle so that it keeps at least Thesemargins from the page's edges.
        ''' </summary>
        Public Sub CheckMargins(ByVal Thesemargins As Margins)
            ' Each edge only moves inward. From a margin covering an 827 by 1169 page, margins of
            ' 50 give left 50, top 50, right 777 and bottom 1119; an edge already further in stays
            ' where it is.
            vMargin = Rectangle.FromLTRB(Max(vMargin.Left, vPageBounds.Left + Thesemargins.Left), _
                                         Max(vMargin.Top, vPageBounds.Top + Thesemargins.Top), _
                                         Min(vMargin.Right, vPageBounds.Right - Thesemargins.Right), _
                                         Min(vMargin.Bottom, vPageBounds.Bottom - Thesemargins.Bottom))
            ' Resets the derived rectangles to the new margin, discarding header and footer
            ' positions until ChangeHeaderAndFooterPosition runs again.
            CopyFromMargin()
        End Sub

        Private Sub CopyFromMargin()
            With vMargin
                vMarginWithoutHeaderAndFooter _
                        = New Rectangle(.Left, .Top, .Width, .Height)

                vMarginWithHeaderAndFooter _
                        = New Rectangle(.Left, .Top, .Width, .Height)

                vMarginWithHeader _
                        = New Rectangle(.Left, .Top, .Width, .Height)

                vMarginWithFooter _
                        = New Rectangle(.Left, .Top, .Width, .Height)
            End With
        End Sub

        'Changes Rectangles of MargifWithxxx
        Public Sub ChangeHeaderAndFooterPosition(ByVal HeaderEnd As Integer, ByVal FooterStart As Integer)
            ' HeaderEnd is the last unit of the header and FooterStart the first unit of the
            ' footer. Only Y and Height change; Left and Width stay those of the margin. With
            ' HeaderEnd 89 and FooterStart 1099, the space between them runs from 90 and is 1008
            ' high.
            With vMarginWithHeaderAndFooter
                .Y = HeaderEnd + 1
                .Height = FooterStart - .Y - 1
            End With

            ' MarginWithFooter keeps the margin top and ends at FooterStart.
            With vMarginWithFooter
                .Y = vMargin.Y
                .Height = FooterStart - .Y
            End With

            ' MarginWithHeader starts below the header and keeps the margin bottom until
            ' NewBottomLine moves it.
            With vMarginWithHeader
                .Y = HeaderEnd + 1
                .Height = vMargin.Bottom - .Y
            End With
        End Sub

#End Region

#Region "Properties"
        Public Property Margin() As Rectangle
            Get
                Return vMargin
            End Get
            Set(ByVal value As Rectangle)
                vMargin = value
            End Set
        End Property

        Public Property MarginWithHeaderAndFooter() As Rectangle
            Get
                Return vMarginWithHeaderAndFooter
            End Get
            Set(ByVal value As Rectangle)
                vMarginWithHeaderAndFooter = value
            End Set
        End Property

        Public Property MarginWithHeader() As Rectangle
            Get
                Return vMarginWithHeader
            End Get
            Set(ByVal value As Rectangle)
                vMarginWithHeader = value
            End Set
        End Property

        Public Property MarginWithFooter() As Rectangle
            Get
                Return vMarginWithFooter
            End Get
            Set(ByVal value As Rectangle)
                vMarginWithFooter = value
            End Set
        End Property

        Public Property MarginWithoutHeaderAndFooter() As Rectangle
            Get
                Return vMarginWithoutHeaderAndFooter
            End Get
            Set(ByVal value As Rectangle)
                vMarginWithoutHeaderAndFooter = value
            End Set
        End Property

        Public Property PaperDetails() As PaperSize
            Get
                Return vPaperDetails
            End Get
            Set(ByVal value As PaperSize)
                vPaperDetails = value
            End Set
        End Property
#End Region
    End Class
#End Region

    ''' <summary>
    ''' Draws the parts of the grid for one page onto Graphics, which PrintPage assigns per page,
    ''' using the settings in Variables. It also keeps a queue of strings with positions for
    ''' DrawStrings.
    ''' </summary>
    Private Class ReportGfxRoutines
        ''' <summary>
        ''' Shared state of a report: the report's colour, font and line properties read and write
        ''' these fields directly, and PageDetails and Data are replaced in PrepareDocument.
        ''' </summary>
        Public Class internalVariables
            Public DataFont, ColumnNameFont As Font
            Public DataForeColor, ColumnNameBackColor, ColumnNameForeColor, _
                    EvenColumnsBackColor, OddColumnsBackColor, _
                    EvenRowsBackColor, OddRowsBackColor, _
                    HorizontalLineForeColor, VerticalLineForeColor As Color
            Public PrintLines As PrintLineConstants
            Public Const AddHorLine As Integer = 2
            Public Const AddVertLine As Integer = 2
            Public PageDetails As PageSizeDetails
            Public Data As DataSet


            ''' <summary>
            ''' Moves the top of MarginWithHeader while keeping its height, so the bottom moves by
            ''' the same amount.
            ''' </summary>
            Public Sub NewTopLine(ByVal Value As Single)
                PageDetails.MarginWithHeader = New Rectangle(PageDetails.MarginWithHeader.Left, _
                                                        Value, _
                                                        PageDetails.MarginWithHeader.Width, _
                                                        PageDetails.MarginWithHeader.Height)
            End Sub

            ''' <summary>
            ''' Sets the bottom of MarginWithHeader while keeping its top: a top of 90 and a Value
            ''' of 1098 give a height of 1008.
            ''' </summary>
            Public Sub NewBottomLine(ByVal Value As Single)
                PageDetails.MarginWithHeader = New Rectangle(PageDetails.MarginWithHeader.Left, _
                                                        PageDetails.MarginWithHeader.Top, _
                                                        PageDetails.MarginWithHeader.Width, _
                                                        Value - PageDetails.MarginWithHeader.Top)
            End Sub

            ''' <summary>
            ''' StringsToPrint is a 1-based Collection and StringsToPrintPositions a 0-based array;
            ''' DrawStrings pairs item I + 1 with position I.
            ''' </summary>
            Public StringsToPrint As Collection
            Public StringsToPrintPositions() As PointF

        End Class

        Public Variables As internalVariables
        Public Graphics As Graphics
        Private penLineColor As Pen

        Public Sub HorizontalLine(ByRef LastLine As Integer, _
                    Optional ByVal ChangeLastLine As Boolean = True, _
                    Optional ByVal AddHorLine As Boolean = True)
            Dim Y As Integer
            With Variables
                'LastLine goes on to the next line, the line is drawn on its top when AddHorLine.
                If ChangeLastLine Then LastLine += 1

                Y = .PageDetails.MarginWithHeader.Top + (LastLine * (GetFontBaseLine(.DataFont) + LINE_DISTANCE))

                If AddHorLine AndAlso Not IsNothing(Graphics) Then
                    Graphics.DrawLine(New Pen(.HorizontalLineForeColor), .PageDetails.Margin.Left, Y, _
                                        .PageDetails.Margin.Right, Y)
                End If

            End With
        End Sub

        Public Sub VerticalLine(ByVal X As Integer, ByVal Top As Integer, ByVal Bottom As Integer)
            Graphics.DrawLine(New Pen(Variables.VerticalLineForeColor), X, Top, X, Bottom)
        End Sub

        ''' <summary>
        ''' The Y of the top of a line of the data area.
        ''' </summary>
        Public Function LineTop(ByVal Line As Integer) As Integer
            With Variables
                Return .PageDetails.MarginWithHeader.Top + (Line * (GetFontBaseLine(.DataFont) + LINE_DISTANCE))
            End With
        End Function

        ''' <summary>
        ''' Empties the queue so DrawStrings has nothing left over from a record that was dropped or
        ''' already drawn.
        ''' </summary>
        Public Sub EraseStringData()
            With Variables
                .StringsToPrint = Nothing
                Erase .StringsToPrintPositions
            End With
        End Sub

        Public Function PrepareString(ByVal Text As String, ByVal X As Integer, ByVal Y As Integer, _
                    ByVal ColumnWidth As Integer, ByRef Grph As Graphics, _
                    ByVal Alignment As HorizontalAlignment, _
                    ByVal WordWrap As WordWrapConstants, _
                    ByVal IsColumnName As Boolean) As Integer
            'Function to prepare  Strings in Wordwrap or Shorten- Mode. Datas are then put into two Arrays
            With Variables
                Dim MaxHeight As Integer
                Dim X_Right As Integer
                Dim Arr() As String
                Dim I As Integer
                Dim tmpPos As PointF

                ReDim Arr(0)
                'Temporary Collection: String Text & Pos
                Dim tmpColl As New Collection
                WordWrap = StringRemoveTerminatingSpace(Text, WordWrap)
                Dim tstr() As String
                Dim ts As String

                ' Only data columns set to WordWrap take this branch. Column names and DoNotWrap
                ' data take the second branch, and other wrap modes queue nothing.
                If (Not IsColumnName) AndAlso WordWrap = WordWrapConstants.WordWrap Then


                    Select Case Alignment
                        Case HorizontalAlignment.Left
                            'Do nothing

                        Case HorizontalAlignment.Center
                            Text = StringRemoveTerminatingSpace(Text, True)
                        Case HorizontalAlignment.Right
                            Text = StringRemoveTerminatingSpace(Text, True)
                    End Select

                    Arr = Split(Text, " ")
                    For I = 0 To Arr.Length - 1
                        X_Right = GetLeftPosition(Arr(I), .DataFont, Alignment, X, _
                                        .PageDetails.Margin.Left + .PageDetails.Margin.Width, _
                                        Graphics)


                        ' A word wider than the column is cut in half: the first half stays in
                        ' place and the second half is added at the end of Arr, so "ABCDEFG"
                        ' becomes "ABC" with "DEFG" appended. Words of one character are left as
                        ' they are.
                        While CInt(MeasureString(Arr(I) & " ", .DataFont, Graphics).Width) > _
                              ColumnWidth

                            'If string isn't shorter/no =possibel to shorten
                            If Arr(I).Length < 2 Then
                                Exit While
                            End If
                            ReDim Preserve Arr(Arr.Length)
                            Arr(Arr.Length - 1) = Microsoft.VisualBasic.Right(Arr(I), _
                                                    Arr(I).Length - Arr(I).Length \ 2)
                            Arr(I) = Microsoft.VisualBasic.Left(Arr(I), Arr(I).Length \ 2)

                        End While

                        MaxHeight = -1
                        For Each ts In Arr
                            If ts <> "" Then MaxHeight += 1
                        Next


                        If .StringsToPrint Is Nothing Then .StringsToPrint = New Collection
                        ReDim Preserve .StringsToPrintPositions(0)

                        tstr = Strings.Split(Arr(I), " ")
                        For Each ts In tstr
                            PrepareString(ts, X_Right, Y, ColumnWidth, Graphics, _
                                Alignment, WordWrapConstants.DoNotWrap, False)
                        Next

                        Variables.StringsToPrint.Add(Arr(I))


                        .StringsToPrintPositions(GetArrayIndex(.StringsToPrintPositions)) _
                                 = New PointF(GetLeftPosition(Arr(I), .DataFont, Alignment, _
                                                            X, ColumnWidth, Grph), _
                                                        Y + (GetFontBaseLine(.DataFont) + LINE_DISTANCE) * I)
                    Next

                    Return Me.PrepareString(Arr(GetArrayIndex(Arr)), X, _
                                            Y + (GetFontBaseLine(.DataFont) _
                                            + LINE_DISTANCE) * GetArrayIndex(Arr), _
                                            ColumnWidth, Graphics, Alignment, _
                                            WordWrapConstants.DoNotWrap, False)


                ElseIf IsColumnName OrElse WordWrap = WordWrapConstants.DoNotWrap Then
                    If .StringsToPrint Is Nothing Then .StringsToPrint = New Collection
                    ReDim Preserve .StringsToPrintPositions(0)

                    Arr = Split(Text, " ")
                    For I = 0 To Arr.Length - 1
                        ' Too-wide words are shortened, not split. While a word is still too wide
                        ' it keeps its first half plus one character, so "ABCDEFGH" becomes
                        ' "ABCDE", then "ABC", then "AB"; words shorter than three characters are
                        ' kept as they are.
                        While CInt(MeasureString(Arr(I) & " ", .DataFont, Graphics).Width) > ColumnWidth
                            If Arr(I).Length < 3 Then
                                Exit While
                            End If

                            Arr(I) = Microsoft.VisualBasic.Left(Arr(I), Arr(I).Length \ 2 + 1)
                        End While

                        .StringsToPrint.Add(Arr(I))
                        tmpPos = New PointF( _
                                                GetLeftPosition(Arr(I), .DataFont, _
                                                    Alignment, X, ColumnWidth, Grph), _
                                                Y + (GetFontBaseLine(.DataFont) + LINE_DISTANCE) * I)

                        ReDim Preserve .StringsToPrintPositions(0 To GetArrayIndex(.StringsToPrintPositions) + 1)

                        .StringsToPrintPositions(GetArrayIndex(.StringsToPrintPositions)) = tmpPos

                    Next
                End If

            End With
        End Function

        Public Sub DrawStrings(ByVal Fnt As Font)
            Dim I As Integer
            With Variables
                ' Nothing is drawn when the queue is missing or empty.
                If IsNothing(.StringsToPrint) Then Exit Sub
                If .StringsToPrint.Count < 1 Then Exit Sub

                Dim X, Y As Single
                Dim tBrush As New SolidBrush(.DataForeColor)

                For I = 0 To .StringsToPrint.Count - 1
                    On Error Resume Next
                    X = .StringsToPrintPositions(I).X
                    Y = .StringsToPrintPositions(I).Y

                    Graphics.DrawString(CStr(.StringsToPrint.Item(I + 1)), Fnt, _
                                        tBrush, X, Y)
                Next
                tBrush.Dispose()
            End With
        End Sub

        Public Sub DrawString(ByVal Text As String, ByVal Fnt As Font, _
                ByVal X As Integer, ByVal Y As Integer, ByVal Width As Integer, _
                    ByVal Alignment As HorizontalAlignment, _
                    ByVal WordWrap As WordWrapConstants, _
                    ByRef Out_EndOfString As Integer)

            'Sub prints Every String: no saving in Array of Strings to Print.
            With Variables
                Dim tmpX As Integer
                Dim tmpStrings As String
                Dim tmpArray() As String
                Dim tmpXLeft, I As Integer
                Dim tmpBrush As SolidBrush

                WordWrap = StringRemoveTerminatingSpace(Text, WordWrap)
                Out_EndOfString = Y

                ' The colour follows the font object. It is the column-name colour only when Fnt
                ' is the very ColumnNameFont instance, compared with Is, and the data colour
                ' otherwise, so an equal but separate font object counts as a data font.
                tmpBrush = New SolidBrush(IIf(Fnt Is .ColumnNameFont, .ColumnNameForeColor, .DataForeColor))
                ' Without word wrap the text stays on one line, placed by alignment within the
                ' column. DoNotWrap draws it at that position without any clipping.
                If WordWrap <> WordWrapConstants.WordWrap Then

                    tmpXLeft = X
                    PrepareStringAndLeftPos(Text, X, Fnt, Alignment, Width)
                    If WordWrap = WordWrapConstants.DoNotWrap Then
                        Graphics.DrawString(Text, Fnt, tmpBrush, X, Y)
                    Else
                        'Cut or ThreeDots: the text ends at the right of its column.
                        Dim tFormat As New StringFormat(StringFormatFlags.NoWrap)
                        tFormat.Trimming = IIf(WordWrap = WordWrapConstants.Cut, StringTrimming.Character, StringTrimming.EllipsisCharacter)
                        ' Centred text wider than the column would start left of it, so clamping
                        ' to the column's left keeps the clip rectangle inside the column. In a
                        ' column at 100 that is 80 wide, text 120 wide would be centred at 80; it
                        ' is drawn from 100 with a width of 80.
                        X = Max(X, tmpXLeft)
                        Graphics.DrawString(Text, Fnt, tmpBrush, New RectangleF(X, Y, tmpXLeft + Width - X, Fnt.Height), tFormat)
                    End If

                Else
                    'Prepare String for WordWrap:
                    tmpArray = Split(Text, " ")


                    For I = 0 To tmpArray.Length - 1

                        ' Greedy wrapping: when adding the next word would exceed Width, the
                        ' collected line is drawn and the next line starts one DataFont height
                        ' lower. A single word wider than Width is not split. Out_EndOfString
                        ' returns the Y of the last line drawn.
                        While GetStringSize(tmpStrings & " " & tmpArray(I), Fnt).Width > Width
                            If tmpStrings = "" Then Exit While

                            tmpX = X
                            PrepareStringAndLeftPos(tmpStrings, tmpX, Fnt, Alignment, Width)

                            Graphics.DrawString(tmpStrings, Fnt, tmpBrush, tmpX, Out_EndOfString)

                            tmpStrings = ""

                            'weiter: limite gibt's ja net!
                            Out_EndOfString += .DataFont.Height
                        End While
                        tmpStrings &= " " & tmpArray(I)

                    Next I
                    'Last Time always Print.
                    PrepareStringAndLeftPos(tmpStrings, X, Fnt, Alignment, Width)
                    Graphics.DrawString(tmpStrings, Fnt, tmpBrush, X, Out_EndOfString)

                End If

            End With
        End Sub


        Public Sub DrawColumNameBackground(ByRef LastLineOfColumnName As Integer, _
                        ByVal PrintLines As PrintLineConstants, ByVal Columns As ColumnDetails)

            With Variables
                Dim DrawEvenColumnsBackground, DrawOddColumnsBackground As Boolean
                Dim EvenColumnsBackgroundColor, OddColumnsBackgroundColor As Color

                GetColumnHeaderBackgroundColors(DrawEvenColumnsBackground, _
                        DrawOddColumnsBackground, EvenColumnsBackgroundColor, _
                        OddColumnsBackgroundColor)

                ' GetColumnHeaderBackgroundColors always sets one of the two flags, so the band is
                ' always filled; Transparent only switches from a single colour to alternating
                ' column colours. The band is DataFont.Height + 1 high at the top of the data
                ' area, whatever the column-name font.
                If DrawEvenColumnsBackground OrElse DrawOddColumnsBackground Then
                    Dim tX As Single = .PageDetails.MarginWithHeader.Left
                    For i As Integer = 0 To Columns.Count - 1
                        Graphics.FillRectangle(New SolidBrush(IIf(i Mod 2 = 0, EvenColumnsBackgroundColor, OddColumnsBackgroundColor)), _
                                tX, .PageDetails.MarginWithHeader.Top, _
                                Columns.ColumnWidth(i), .DataFont.Height + 1)
                        tX += Columns.ColumnWidth(i)

                    Next i

                End If

                ' Row -1 makes DrawCells draw the column names. LastLineOfColumnName is passed
                ' there by value, and the caller's HorizontalLine call then moves past the names.
                DrawCells(Columns, -1, -1, LastLineOfColumnName)

            End With
        End Sub

        Private Sub GetColumnHeaderBackgroundColors(ByRef DrawEvenColumnsBackground As Boolean, _
            ByRef DrawOddColumnsBackground As Boolean, ByRef EvenColumnsBackgroundColor As Color, _
            ByRef OddColumnsBackgroundColor As Color)

            With Variables
                If .ColumnNameBackColor <> Color.Transparent Then

                    DrawEvenColumnsBackground = True
                    EvenColumnsBackgroundColor = .ColumnNameBackColor
                    OddColumnsBackgroundColor = .ColumnNameBackColor
                Else
                    DrawOddColumnsBackground = True

                    EvenColumnsBackgroundColor = .EvenColumnsBackColor
                    OddColumnsBackgroundColor = .OddColumnsBackColor

                End If
            End With
        End Sub

        Private Function GetCellColor(ByVal Row As Integer, _
                            ByVal Column As Integer) As Color
            With Variables
                ' DrawCells passes Row + 1, so record 0 gives 1, an odd value, and takes
                ' EvenRowsBackColor, while record 1 takes OddRowsBackColor. Rows are counted by
                ' their DefaultView index, not by their place on the page.
                If Column = -1 Then
                    Return .ColumnNameBackColor

                ElseIf Not (Row Mod 2 = 0) Then
                    Return .EvenRowsBackColor
                Else
                    Return .OddRowsBackColor
                End If
            End With
        End Function

        Public Sub DrawCells(ByVal Columns As ColumnDetails, ByVal Row As Integer, _
                ByVal ExpectedEndPos As Integer, ByVal LastLine As Integer)

            With Variables
                'Row = -1 --> column names

                Dim X, I, X_End As Integer
                Dim Y_Start, Y_End As Integer
                Dim ThisFont As Font
                With Variables
                    If Row > -1 AndAlso .PrintLines <> PrintLineConstants.Horizontal Then
                        Beep()
                    End If

                    ' Row -1 draws the column names in the column-name font at the top of the data
                    ' area; any other row draws the record's values in the data font.
                    If Row = -1 Then
                        ThisFont = .ColumnNameFont

                    Else
                        ThisFont = .DataFont
                    End If

                    X = .PageDetails.MarginWithHeader.Left
                    For I = 0 To Columns.Count - 1
                        ' Y_Start is the top of LastLine. Y_End is a height, not a Y: the pitch
                        ' times the lines from LastLine to ExpectedEndPos, plus 1. With LastLine
                        ' 3, ExpectedEndPos 4 and a pitch of 20, Y_Start is top + 60 and Y_End is
                        ' 41.
                        Y_Start = .PageDetails.MarginWithHeader.Top + _
                                            (GetFontBaseLine(.DataFont) _
                                            + LINE_DISTANCE) * (LastLine)

                        Y_End = (GetFontBaseLine(.DataFont) + LINE_DISTANCE) * (Max(ExpectedEndPos, LastLine) - LastLine + 1) + 1

                        Dim ThisBrush As SolidBrush = New SolidBrush(Me.GetCellColor(Row + 1, _
                                                I + 1))


                        If Row = -1 Then
                            With .PageDetails
                                DrawString(Columns.ColumnName(I), ThisFont, X, _
                                            .MarginWithHeader.Top, Columns.ColumnWidth(I), _
                                            Columns.ColumnNameAlignment(I), Columns.WordWrap(I), _
                                            0)

                            End With
                        Else
                            With .PageDetails
                                ' The fill is inset by one unit at top and bottom so the
                                ' horizontal rules stay visible: in the example above it starts
                                ' one below Y_Start and is 39 high.
                                Graphics.FillRectangle(ThisBrush, X, Y_Start + 1, Columns.ColumnWidth(I), Y_End - 2)
                                DrawString(DataGet(Variables.Data, Row, Columns.FieldName(I), True), ThisFont, X, Y_Start, Columns.ColumnWidth(I),
                                            Columns.ColumnDataAlignment(I), Columns.WordWrap(I), X_End)

                            End With


                        End If


                        X += Columns.ColumnWidth(I)
                    Next

                    ' A vertical rule is drawn at the right edge of every column, from Y_Start to
                    ' Y_Start + Y_End - 1; the left margin line comes from PrintData.
                    If .PrintLines = PrintLineConstants.Vertical OrElse .PrintLines = PrintLineConstants.Both OrElse .PrintLines = PrintLineConstants.AfterColumnNamesAndVertical Then
                        X = .PageDetails.MarginWithHeader.Left
                        For g As Integer = 0 To Columns.Count - 1
                            X += Columns.ColumnWidth(g)
                            VerticalLine(X, Y_Start, Y_Start + Y_End - 1)

                        Next g


                    End If

                End With

            End With
        End Sub

    End Class

#End Region

#Region "ColumnDetails"
    ''' <summary>
    ''' Per-column settings kept in parallel stores: heading and field names in 1-based Collections,
    ''' and widths, wrap modes and alignments in 0-based arrays. The public indexers take 0-based
    ''' indexes and add 1 for the collections. Count comes from the heading collection, so every
    ''' change has to keep all six stores in step.
    ''' </summary>
    Public Class ColumnDetails
        Private vColumnName, vFieldName As Collection
        Private vColumnWidth() As Single
        Private vWordWrap() As WordWrapConstants
        Private vTop As Single
        Private vAlignColumnName(), vAlignData() As HorizontalAlignment

#Region "Methods"

        ''' <summary>
        ''' Appends one column at the end of every store. Duplicate names are accepted, and the name
        ''' lookups below then find the first match. GetColumns adds its columns with width 0 and
        ''' sizes them afterwards.
        ''' </summary>
        Public Sub AddColumn(ByVal ColumnName As String, ByVal FieldName As String, _
                            ByVal ColumnWidth As Single, _
                            Optional ByVal WordWrap As WordWrapConstants = WordWrapConstants.ThreeDots, _
                            Optional ByVal AlignColumnName As HorizontalAlignment = HorizontalAlignment.Center, _
                            Optional ByVal AlignData As HorizontalAlignment = HorizontalAlignment.Left)

            If vColumnName Is Nothing Then vColumnName = New Collection
            If vFieldName Is Nothing Then vFieldName = New Collection

            'Increase Arr by 1 and save ALL watever values
            ReDim Preserve vColumnWidth(GetArrayIndex(vColumnWidth) + 1)
            ReDim Preserve vAlignColumnName(GetArrayIndex(vAlignColumnName) + 1)
            ReDim Preserve vAlignData(GetArrayIndex(vAlignData) + 1)
            ReDim Preserve vWordWrap(GetArrayIndex(vWordWrap) + 1)
            vColumnName.Add(ColumnName)
            vFieldName.Add(FieldName)
            vColumnWidth(GetArrayIndex(vColumnWidth)) = ColumnWidth
            vWordWrap(GetArrayIndex(vWordWrap)) = WordWrap
            vAlignColumnName(GetArrayIndex(vAlignColumnName)) = AlignColumnName
            vAlignData(GetArrayIndex(vAlignData)) = AlignData
        End Sub

        ''' <summary>
        ''' The name must exist. Its 1-based index is reduced by one for the arrays and used
        ''' unchanged for the two collections.
        ''' </summary>
        Public Sub RemoveColumn(ByVal ColumnName As String)
            Dim tInd As Integer
            tInd = intGetColumnIndex(ColumnName, False)

            RemoveColumn(tInd - 1)
            vColumnName.Remove(tInd)
            vFieldName.Remove(tInd)
        End Sub

        ''' <summary>
        ''' Removes the entry at a 0-based Index from the four arrays only; the name-based overloads
        ''' also remove the names.
        ''' </summary>
        Public Sub RemoveColumn(ByVal Index As Integer)
            MultiArrayRemove(Index, vColumnWidth, vAlignColumnName, _
                        vAlignData, vWordWrap)
        End Sub

        ''' <summary>
        ''' The arrays take the 0-based index and the collections the 1-based one. Column names are
        ''' removed first, which leaves the field name in place so the second lookup finds the same
        ''' position.
        ''' </summary>
        Public Sub RemoveField(ByVal FieldName As String)
            RemoveColumn(intGetFieldIndex(FieldName, True))
            vColumnName.Remove(intGetFieldIndex(FieldName, False))
            vFieldName.Remove(intGetFieldIndex(FieldName, False))
        End Sub

        Public Sub RemoveField(ByVal Index As Integer)
            MultiArrayRemove(Index, vColumnWidth, vAlignColumnName, vAlignData, vWordWrap)
        End Sub

        ''' <summary>
        ''' Compares each heading with =; NullBased chooses a 0-based or a 1-based result, and -1
        ''' means not found in both modes.
        ''' </summary>
        Private Function intGetColumnIndex(ByVal ColumnName As String, ByVal NullBased As Boolean) As Integer
            Dim tInd As Integer
            For Each tI As String In vColumnName
                If tI = ColumnName Then
                    If NullBased Then
                        Return tInd
                    Else
                        Return tInd + 1
                    End If
                End If
                tInd += 1
            Next

            'No Index found
            Return -1
        End Function

        Private Function intGetFieldIndex(ByVal FieldName As String, ByVal NullBased As Boolean) As Integer
            Dim tInd As Integer
            For Each tI As String In vFieldName
                If tI = FieldName Then
                    If NullBased Then
                        Return tInd
                    Else
                        Return tInd + 1
                    End If
                End If
                tInd += 1
            Next

            Return -1
        End Function

        ''' <summary>
        ''' Returns a 0-based index from the field names or the headings, or -1 when the name is not
        ''' found.
        ''' </summary>
        Public Function GetColumnIndex(ByVal Name As String, ByVal IsFieldName As Boolean) As Integer
            If IsFieldName = False Then Return intGetColumnIndex(Name, True)
            Return intGetFieldIndex(Name, True)
        End Function


#End Region

#Region "Properties"

        ''' <summary>
        ''' Replaces an item in a Collection: the new value is inserted before item Index + 1, which
        ''' shifts the old value to Index + 2, where it is removed. For Index 0 the value goes in at
        ''' 1 and the old one is removed from 2.
        ''' </summary>
        Default Public Property ColumnName(ByVal Index As Integer) As String
            Get
                Return vColumnName(Index + 1)
            End Get
            Set(ByVal value As String)
                vColumnName.Add(value, , Index + 1)
                vColumnName.Remove(Index + 2)
            End Set
        End Property

        Public Property ColumnDataAlignment(ByVal Index As Integer) As HorizontalAlignment
            Get
                Return vAlignData(Index)
            End Get
            Set(ByVal value As HorizontalAlignment)
                vAlignData(Index) = value
            End Set
        End Property

        Public Property ColumnNameAlignment(ByVal Index As Integer) As HorizontalAlignment
            Get
                Return vAlignColumnName(Index)
            End Get
            Set(ByVal value As HorizontalAlignment)
                vAlignColumnName(Index) = value
            End Set
        End Property

        ''' <summary>
        ''' Widths are Single; PrintRecord and DrawCells add them up into whole-number X positions.
        ''' </summary>
        Public Property ColumnWidth(ByVal Index As Integer) As Single
            Get
                Return vColumnWidth(Index)
            End Get
            Set(ByVal value As Single)
                vColumnWidth(Index) = value
            End Set
        End Property


        Public ReadOnly Property Count() As Integer
            Get
                Return vColumnName.Count
            End Get
        End Property

        ''' <summary>
        ''' Same insert-then-remove replacement as ColumnName, applied to the field names.
        ''' </summary>
        Public Property FieldName(ByVal Index As Integer) As String
            Get
                Return vFieldName(Index + 1)
            End Get
            Set(ByVal value As String)
                vFieldName.Add(value, , Index + 1)
                vFieldName.Remove(Index + 2)
            End Set
        End Property

        Public Property Top() As Single
            Get
                Return vTop
            End Get
            Set(ByVal value As Single)
                vTop = value
            End Set
        End Property

        Public Property WordWrap(ByVal Index As Integer) As WordWrapConstants
            Get
                Return vWordWrap(Index)
            End Get
            Set(ByVal value As WordWrapConstants)
                vWordWrap(Index) = value
            End Set
        End Property

#End Region

    End Class

#End Region

#Region "Variables"
    'Indices: 0-based, Collection-Indexes: 1-based
#End Region
End Class

' Lays out a test report of speed, power and torque results and draws it one page at a time for a
' PrintDocument. The constructor picks one of two forms: a single-test report with a speed table,
' or a two-test comparison with both tests side by side. PrintPage is called once per page and
' keeps its progress in fields: the page number, the table position and a working set of TriState
' section flags. A flag is cleared once its section is drawn and stays set when the section does
' not fit, so the next call tries it again. SizePage runs the same sections in measure-only mode
' to count pages, and ScalePage uses the total height it returns to pick a shrink factor for
' fit-to-page. Each section method builds LineOutput rows through AddTwinLine or AddCompareLine
' and hands them to PrintText, which returns 0 when the section does not fit; ResizeArea reads
' that 0 as "no room".
Imports Torrenix.CommonVBLib
Imports System.Drawing.Drawing2D
Imports System.IO

''' <summary>
''' One instance serves a whole print job across many PrintPage calls, because the page number, the
''' table position and the section flags are held in fields. After the final page, ResetPrintStart
''' sets everything back so the same object can print or preview again.
''' </summary>
Public Class TestReport
#Region "Constants"
    ''' <summary>
    ''' Windows API error return 
    ''' </summary>
    ''' <remarks>'1223&amp; is error value User pressed cancel button during print </remarks>
    Public Const NativeErrorUserCancel = 1223
    Public Const MaxMargin As Integer = 138
    ''' <summary>
    ''' PrintPage scales the page down when the margin area is smaller than MinWidth by MinHeight.
    ''' The smaller of the two ratios is used, so proportions are kept. For an area 500 wide and 700
    ''' high the factor is 500 / 550, about 0.909; the height needs no reduction.
    ''' </summary>
    Public Const MinHeight As Integer = 600
    Public Const MinWidth As Integer = 550
    ''' <summary>
    ''' ScalePage lays the report out on a trial page 1 / MinScale times taller, about 3.03 times. A
    ''' report that needs more than that is not shrunk; it prints over several pages instead.
    ''' </summary>
    Public Const MinScale As Single = 0.33
    ''' <summary>
    ''' Every scale factor below 1 is multiplied by this before use, and ScalePage applies it to its
    ''' trial height, so a layout that only just fits gets a little slack. For example, 0.909
    ''' becomes about 0.906.
    ''' </summary>
    Public Const ScaleAdjust As Single = 0.997
    ''' <summary>
    ''' Height of the band on page 1 that holds the header image and heading text. Both PrintPage
    ''' and SizePage reserve it before the first section.
    ''' </summary>
    Private Const mciLogoHeight As Integer = 80
    ''' <summary>
    ''' Fixed height of the graph image in layout units. The graph needs this much room, plus
    ''' mciDividingLineArea when it is not the first section on its page, and it moves to the next
    ''' page when less remains.
    ''' </summary>
    Private Const mciGraphHeight As Integer = 400
    ''' <summary>
    ''' Height passed to PrintTestedBy for the logo row; the image is scaled to fit a full-width
    ''' band this tall.
    ''' </summary>
    Private Const mciCustLogoHeight As Integer = 120
    ''' <summary>
    ''' Added to SizePage's running total after each block, so the height ScalePage compares with
    ''' the page includes one extra unit per section.
    ''' </summary>
    Private Const mciSectionGap As Integer = 1
    ''' <summary>
    ''' Empty vertical gap left before each section that is not the first on its page.
    ''' PrintTextLoop, PrintTable and the graph code all add it, and SizePage adds it in the same
    ''' places, so measured and printed heights agree.
    ''' </summary>
    Private Const mciDividingLineArea As Integer = 18
    Private Const mcfDividingOffset As Single = 9 'Offset from line position in section for centre of line
    ''' <summary>
    ''' Serves as several counts. PrintPage stops paginating once the page number passes it,
    ''' PrintTractor sizes its row array to it, and PrintConditions sizes its array to it plus 6
    ''' rows.
    ''' </summary>
    Private Const mciTextGap As Integer = 10
    ''' <summary>
    ''' Offsets in PrintText measured from the colon position. A number is right-aligned so that it
    ''' ends at separator + mciColumn1, or at separator + mciColumn2 for a second figure, and its
    ''' unit starts at that same point.
    ''' </summary>
    Private Const mciColumn1 As Integer = 100
    Private Const mciColumn2 As Integer = 200
    Private Const mciMinRows As Integer = 5
    ''' <summary>
    ''' Point sizes for body text and section headings. PrintText also reuses mcfFontSizeNormal as a
    ''' spacing in layout units around the colon and between value columns.
    ''' </summary>
    Private Const mcfFontSizeNormal As Single = 10
    Private Const mcfFontSizeHeading As Single = 14
    ''' <summary>
    ''' Point size of the blue fallback heading, drawn when the header image cannot be shown.
    ''' </summary>
    Private Const mcfFontSizeTitle As Single = 20
#End Region
#Region "Declarations"
    ''' <summary>
    ''' 1-based number of the page PrintPage is drawing. The page-1-only work (logo band, comparison
    ''' summary, page counting) depends on it.
    ''' </summary>
    Private miPageNo As Integer
    ''' <summary>
    ''' Total shown in the footer. SizePage fills it on page 1, or it is set to 1 when the report is
    ''' shrunk onto one page.
    ''' </summary>
    Private miTotalPages As Integer
    ''' <summary>
    ''' Counter that PrintTable increases for each table half it lays out. SizePage and
    ''' ResetPrintStart set it to 0 so each pass starts from the same state.
    ''' </summary>
    Private miTabRowNo As Integer
    ''' <summary>
    ''' Index into the view model's display rows of the next table row to print. It is kept across
    ''' PrintPage calls so a table split over pages resumes where it stopped, and it goes back to 0
    ''' when the table is done.
    ''' </summary>
    Private _dataTableCurrentIndex As Integer ''' For data table index.
    Private miTableRows As Integer
    ''' <summary>
    ''' Supplies the graph bitmap. PrintPage sets its GraphSize to the layout rectangle before
    ''' reading GraphImage.
    ''' </summary>
    Private m_graph As DynaTest.Controls.DynaGraphRenderer
    ''' <summary>
    ''' Source of the rounded display values, unit descriptions, results heading and table rows
    ''' printed in the report.
    ''' </summary>
    Private _printViewModel As CalleVik.ViewModels.IPrintViewModel
    ''' <summary>
    ''' Every exception caught while printing or sizing is logged here; none is rethrown to the
    ''' print system.
    ''' </summary>
    Private mclsLog As LogFile
    Private m_programDetails As clsSpeedProgram
    ''' <summary>
    ''' Speed program rebuilt from the test's saved program XML each time the table is laid out. Its
    ''' active speeds decide which table rows the view model returns.
    ''' </summary>
    Private m_programDetailsFromTest As clsSpeedProgram
    ''' <summary>
    ''' True for the single-test constructor and False for the comparison one. Almost every layout
    ''' method branches on it.
    ''' </summary>
    Private mbNormalReport As Boolean = True

    ''' <summary>
    ''' The test being reported. In the comparison form it is the first of the two tests and fills
    ''' the left value column.
    ''' </summary>
    Private muTestDetail As clsInfoTest.TestDetails
    ''' <summary>
    ''' Second test of a comparison. Its values go into sValue2, or into sValue2 and sValue3, of
    ''' each row, which form the right-hand column. Only the comparison constructor sets it.
    ''' </summary>
    Private muTestDetailCompare As clsInfoTest.TestDetails
    ''' <summary>
    ''' Widest label measured by SizeLargestLabel. In the comparison form PrintText uses it for
    ''' every section, so colons and value columns line up across sections. It only grows, because
    ''' SizeLargestLabel replaces it only with a wider size.
    ''' </summary>
    Private mszfLabel As SizeF
    Private muTestData() As clsInfoTest.TestData
    Private muTester As clsInfoTester.TesterDetails
    ''' <summary>
    ''' Sections as the caller requested them through ReportSections. ResetPrintStart reloads the
    ''' working flags from here.
    ''' </summary>
    Private muReportSecOrig As DynaTestMain.ReportStyle
    ''' <summary>
    ''' Working flags. A section still marked TriState.True has yet to print. PrintPage sets it to
    ''' False once the section is drawn, or to UseDefault after an error, so neither case is tried
    ''' again in this job.
    ''' </summary>
    Private muReportSections As DynaTestMain.ReportStyle 'To allow loop of section printing until printed
#End Region
#Region "Constructors"
    ''' <summary>
    ''' Single-test report. Stores the caller's test details, data, tester and program, then sets
    ''' the section flags and page state so the first PrintPage call starts at page 1 with the table
    ''' at row 0.
    ''' </summary>
    Public Sub New(ByRef graph As DynaTest.Controls.DynaGraphRenderer, clsLog As LogFile, printViewModel As CalleVik.ViewModels.IPrintViewModel, ByRef uTestDetails As clsInfoTest.TestDetails, ByRef uTestData() As clsInfoTest.TestData, ByRef uTester As clsInfoTester.TesterDetails, uReportSections As DynaTestMain.ReportStyle, ByRef uProgramDetails As clsSpeedProgram)
        m_graph = graph
        _printViewModel = printViewModel
        mclsLog = clsLog
        muTestDetail = uTestDetails
        m_programDetails = uProgramDetails
        muTestData = uTestData
        muTester = uTester
        ' Guards against a Nothing data array so that Length is not read on it. In that case -1
        ' stands for no rows; 12 rows would give 11, the highest index.
        If IsNothing(muTestData) Then
            miTableRows = -1
        Else
            miTableRows = muTestData.Length - 1
        End If

        Me.ReportSections = uReportSections
        ResetPrintStart()
    End Sub
    ''' <summary>
    ''' Comparison report of two tests. It takes no data array or speed program and clears
    ''' mbNormalReport, so every section lays out both tests side by side and the table is left out.
    ''' </summary>
    Public Sub New(ByRef graph As DynaTest.Controls.DynaGraphRenderer, clsLog As LogFile, printViewModel As CalleVik.ViewModels.IPrintViewModel, ByRef uTestDetails As clsInfoTest.TestDetails, ByRef uTestDetailsCompare As clsInfoTest.TestDetails, ByRef uTester As clsInfoTester.TesterDetails, uReportSections As DynaTestMain.ReportStyle)
        m_graph = graph
        _printViewModel = printViewModel
        mclsLog = clsLog
        mbNormalReport = False
        muTestDetail = uTestDetails
        muTestDetailCompare = uTestDetailsCompare
        muTester = uTester
        ' muTestData is not assigned by this constructor, so this branch sets miTableRows to -1.
        If IsNothing(muTestData) Then
            miTableRows = -1
        Else
            miTableRows = muTestData.Length - 1
        End If

        Me.ReportSections = uReportSections
        ResetPrintStart()
    End Sub
#End Region
    ''' <summary>
    ''' Get returns the sections as requested, not the working flags. Set stores the value in both
    ''' fields, so the new sections apply from the next PrintPage call. The page number and table
    ''' index are reset only by ResetPrintStart. PrintConditions reads clsUnit through this getter.
    ''' </summary>
    Public Property ReportSections() As DynaTestMain.ReportStyle
        Get
            Return muReportSecOrig
        End Get
        Set(ByVal Value As DynaTestMain.ReportStyle)
            muReportSecOrig = Value
            muReportSections = Value
        End Set
    End Property
#Region "Public Functions"
    ''' <summary>
    ''' Draws one page per call. It works out the printable rectangle and scale, draws footer and
    ''' header, and on page 1 the logo band and comparison summary. It then tries each pending
    ''' section in a fixed order: customer, tractor, conditions, results, graph, table, tested-by.
    ''' When a section does not fit, HasMorePages is set and every later section waits for the next
    ''' call. After the last page, or after any error outside the section handlers, ResetPrintStart
    ''' prepares for the next job.
    ''' </summary>
    Public Sub PrintPage(ByVal ppea As System.Drawing.Printing.PrintPageEventArgs, resStrings As System.Resources.ResourceManager)
        Dim grfxPrint As System.Drawing.Graphics
        Dim rectlPrintArea As RectangleF
        Dim rectlSection As RectangleF
        Dim pntlStart As PointF
        Dim fScaleX As Single
        Dim fSectionHeight As Single
        Dim rectGraphImage As RectangleF
        Dim fntHeadingFont As Font = Nothing
        Dim fntNormalFont As Font = Nothing
        Dim fPageMetrics As GraphicsState
        Dim pntSetPointLocF As PointF
        Dim bmpPage As Bitmap = Nothing
        Try
            ' Drawing goes to the printer Graphics unless the bitmap path below replaces it with
            ' the bitmap's Graphics.
            grfxPrint = ppea.Graphics
            ' Mono's printer Graphics (the one with no clip, starting at the paper edge) draws text
            ' 100/72 times larger and further out than lines. There the page is drawn on a 100 dpi
            ' bitmap of the paper, as the preview and SizePage draw it, and printed (Finally).
            If grfxPrint.VisibleClipBounds.IsEmpty Then
                ' PageBounds is in hundredths of an inch, so a 100 dpi bitmap of that many pixels
                ' maps one pixel to one page unit. A page 850 by 1100 gives a bitmap of 850 by
                ' 1100 pixels, 8.5 by 11 inches.
                bmpPage = New Bitmap(ppea.PageBounds.Width, ppea.PageBounds.Height)
                bmpPage.SetResolution(100, 100)
                grfxPrint = Graphics.FromImage(bmpPage)
            End If
            ' Fonts are created on each call and disposed in Finally, whichever path the page
            ' takes.
            fntHeadingFont = New Font(FontFamily.GenericSansSerif, mcfFontSizeHeading, FontStyle.Bold)
            fntNormalFont = New Font(FontFamily.GenericSansSerif, mcfFontSizeNormal)

            ' When the clip starts at or after 0, MarginBounds is moved up and left by half the
            ' difference between page size and visible size. For example, a page 850 wide with 800
            ' visible moves a left margin of 100 to 75. On the bitmap path the clip covers the
            ' whole page, so the shift is 0.
            If grfxPrint.VisibleClipBounds.X < 0 Then
                rectlPrintArea = ppea.MarginBounds
            Else
                rectlPrintArea = New RectangleF(ppea.MarginBounds.Left - (ppea.PageBounds.Width - grfxPrint.VisibleClipBounds.Width) / 2,
                                            ppea.MarginBounds.Top - (ppea.PageBounds.Height - grfxPrint.VisibleClipBounds.Height) / 2,
                                            ppea.MarginBounds.Width,
                                            ppea.MarginBounds.Height)
            End If
            ' A page smaller than the minimum layout size gets one uniform factor, the smaller of
            ' the width and height ratios. A side already at or above its minimum contributes 1.
            If rectlPrintArea.Width < MinWidth OrElse rectlPrintArea.Height < MinHeight Then
                Dim fScaleSizeX, fScaleSizeY As Single
                If rectlPrintArea.Width < MinWidth Then
                    fScaleSizeX = rectlPrintArea.Width / MinWidth
                Else
                    fScaleSizeX = 1
                End If
                If rectlPrintArea.Height < MinHeight Then
                    fScaleSizeY = rectlPrintArea.Height / MinHeight
                Else
                    fScaleSizeY = 1
                End If
                fScaleX = Math.Min(fScaleSizeY, fScaleSizeX)
            Else
                fScaleX = 1
            End If

            ' For fit-to-page, ScalePage supplies the factor. Its -1 (too tall even at MinScale)
            ' becomes 1 through Math.Abs. A result of exactly 1, whether the report fits unscaled
            ' or came from that -1, turns fit-to-page off in the working flags, so normal
            ' pagination and page counting follow.
            If muReportSections.bFitToPage Then
                fSectionHeight = Math.Abs(ScalePage(rectlPrintArea.Height, rectlPrintArea.Width, resStrings))
                If fSectionHeight = 1 Then
                    muReportSections.bFitToPage = False
                End If
            Else
                fSectionHeight = 1
            End If
            ' The page uses the stronger of the two reductions: the small-paper factor or the
            ' fit-to-page factor.
            fScaleX = Math.Min(fScaleX, fSectionHeight)
            If fScaleX < 1 Then
                fScaleX = fScaleX * ScaleAdjust
                ' ScaleTransform shrinks all later drawing in layout units by fScaleX, including
                ' text, lines and section bands.
                grfxPrint.ScaleTransform(fScaleX, fScaleX)
            End If
            ' The print area is divided by the scale so that, once the transform multiplies it
            ' back, it lands on the same device rectangle. A left edge of 75 at scale 0.906
            ' becomes about 82.8 in layout units. Width and height grow the same way, giving the
            ' layout more units to fill.
            pntSetPointLocF.X = rectlPrintArea.Location.X / fScaleX
            pntSetPointLocF.Y = rectlPrintArea.Location.Y / fScaleX

            rectlPrintArea.Location = pntSetPointLocF
            rectlPrintArea.Width = rectlPrintArea.Width / fScaleX
            rectlPrintArea.Height = rectlPrintArea.Height / fScaleX

            ' The page count is worked out once, on the first page, by running the whole layout in
            ' measure mode. SizePage writes the count through its ByRef argument; its height
            ' result is not used here.
            If miPageNo = 1 Then
                If Not muReportSections.bFitToPage Then
                    SizePage(rectlPrintArea.Height, rectlPrintArea.Width, miTotalPages, resStrings)
                Else
                    ' A report shrunk onto one page has a count of 1. SizePage already ran inside
                    ' ScalePage, so mszfLabel is set for the comparison form.
                    miTotalPages = 1
                End If
            End If

            'FirstSectionFlag to reset gap between sections
            Dim bFirstSection As Boolean = True
            ' Each page starts out as the last one; any section that runs out of room sets this
            ' back to True.
            ppea.HasMorePages = False

            'Calculate footer area - always print and remove from area
            fSectionHeight = PrintReportFooter(True, grfxPrint, rectlPrintArea, resStrings, fntNormalFont, miPageNo, miTotalPages)
            'Adjust height for gap before and after
            rectlPrintArea.Height = rectlPrintArea.Height - (fSectionHeight * 2)

            ' The remaining area now leaves out twice the footer height at the bottom, which holds
            ' the footer text and the gap above it. rectlSection is the shrinking region that
            ' ResizeArea moves down after each block.
            pntlStart.X = rectlPrintArea.Location.X
            pntlStart.Y = rectlPrintArea.Location.Y
            rectlSection = rectlPrintArea

            'Header always on each page
            fSectionHeight = PrintReportHeader(True, grfxPrint, rectlPrintArea, resStrings, fntNormalFont)
            'Multiply header by two for gap and then resize area in preperation for next area.
            fSectionHeight = fSectionHeight * 2
            ' Header space is doubled like the footer's, and ResizeArea adds one more unit, so
            ' sections start 2 × header + 1 below the top margin.
            ResizeArea(pntlStart, rectlSection, fSectionHeight)
            ' The logo band and the comparison summary have no flags and appear only on page 1.
            If miPageNo = 1 Then
                'Report Image
                rectGraphImage = rectlSection
                ' The logo band uses the full section width but only mciLogoHeight of height.
                rectGraphImage.Height = mciLogoHeight
                PrintReportImage(grfxPrint, rectGraphImage, resStrings)
                ResizeArea(pntlStart, rectlSection, mciLogoHeight)
                If Not mbNormalReport Then
                    Try
                        ' Returns the block's height when it fit and was drawn, or 0 when it did
                        ' not; a 0 sets HasMorePages and holds back the later sections. Because
                        ' this block belongs to page 1, one that does not fit is not drawn on a
                        ' later page.
                        fSectionHeight = PrintCompareTest(True, bFirstSection, grfxPrint, rectlSection, resStrings, fntHeadingFont, fntNormalFont)
                        If Not ResizeArea(pntlStart, rectlSection, fSectionHeight) Then
                            ppea.HasMorePages = True
                        End If
                    Catch ex As Exception
                        ' An error here is logged and the page goes on with the remaining
                        ' sections.
                        mclsLog.LogException(ex, "PrintCompareTest", True, False)
                    End Try
                End If
            End If

            ' Every section below follows the same pattern. TriState.True means the section is
            ' still to print. Success sets it to False. An exception is logged and sets
            ' UseDefault, which drops the section for this job. Lack of room leaves it True and
            ' asks for another page, where the same call is tried again from the top.
            If muReportSections.bCustomer = TriState.True Then
                Try
                    fSectionHeight = PrintCustomer(True, bFirstSection, grfxPrint, rectlSection, resStrings, fntHeadingFont, fntNormalFont)
                    If ResizeArea(pntlStart, rectlSection, fSectionHeight) Then
                        muReportSections.bCustomer = TriState.False
                    Else
                        ppea.HasMorePages = True
                    End If
                Catch ex As Exception
                    mclsLog.LogException(ex, "PrintCustomer", True, False)
                    muReportSections.bCustomer = TriState.UseDefault
                End Try
            End If

            'Print Tractor info
            If muReportSections.bTractor = TriState.True And ppea.HasMorePages = False Then
                ' From here on each section also needs HasMorePages still False. Once one section
                ' overflows, nothing after it is drawn on this page, so the report order is kept.
                Try
                    fSectionHeight = PrintTractor(True, bFirstSection, grfxPrint, rectlSection, resStrings, fntHeadingFont, fntNormalFont)
                    If ResizeArea(pntlStart, rectlSection, fSectionHeight) Then
                        muReportSections.bTractor = TriState.False
                    Else
                        ppea.HasMorePages = True
                    End If
                Catch ex As Exception
                    mclsLog.LogException(ex, "PrintTractor", True, False)
                    muReportSections.bTractor = TriState.UseDefault
                End Try
            End If

            'Print Conditions
            If muReportSections.bConditions = TriState.True And ppea.HasMorePages = False Then
                Try
                    ' Test conditions block: speeds, fuel, ambient readings, duration, test mode
                    ' and software version.
                    fSectionHeight = PrintConditions(True, bFirstSection, grfxPrint, rectlSection, resStrings, fntHeadingFont, fntNormalFont)
                    If ResizeArea(pntlStart, rectlSection, fSectionHeight) Then
                        muReportSections.bConditions = TriState.False
                    Else
                        ppea.HasMorePages = True
                    End If
                Catch ex As Exception
                    mclsLog.LogException(ex, "PrintConditions", True, False)
                    muReportSections.bConditions = TriState.UseDefault
                End Try
            End If

            'Print Test Results
            If muReportSections.bResults = TriState.True And ppea.HasMorePages = False Then

                Try
                    ' Headline results block; its heading text comes from the view model rather
                    ' than from a resource.
                    fSectionHeight = PrintResults(True, bFirstSection, grfxPrint, rectlSection, resStrings, fntHeadingFont, fntNormalFont)
                    If ResizeArea(pntlStart, rectlSection, fSectionHeight) Then
                        muReportSections.bResults = TriState.False
                    Else
                        ppea.HasMorePages = True
                    End If
                Catch ex As Exception
                    mclsLog.LogException(ex, "PrintResults", True, False)
                    muReportSections.bResults = TriState.UseDefault
                End Try
            End If

            'Print Graph image
            If muReportSections.bGraph = TriState.True And ppea.HasMorePages = False Then
                Dim fGraphSectionHeight As Single
                Dim pntlGraphLoc As PointF

                fGraphSectionHeight = mciGraphHeight 'If tall enough do graph, otherwise roll to next page
                ' Example: after another section the graph needs 400 + 18 = 418 units of remaining
                ' height.
                If Not bFirstSection Then fGraphSectionHeight = fGraphSectionHeight + mciDividingLineArea
                If rectlSection.Height >= fGraphSectionHeight Then
                    Try
                        ' The graph rectangle starts below the divider gap when one is needed, and
                        ' has the section width and the fixed graph height.
                        rectGraphImage = rectlSection
                        pntlGraphLoc = rectGraphImage.Location
                        If Not bFirstSection Then pntlGraphLoc.Y = pntlGraphLoc.Y + mciDividingLineArea
                        rectGraphImage.Location = pntlGraphLoc
                        rectGraphImage.Height = mciGraphHeight
                        ' The transform is saved and cleared so the image is drawn in device
                        ' units. Its position and size are multiplied by fScaleX by hand, which
                        ' puts it where the scaled layout placed it. Restore brings the scale back
                        ' for the sections that follow.
                        fPageMetrics = grfxPrint.Save
                        grfxPrint.ResetTransform()
                        ' GraphSize is set from the layout rectangle before GraphImage is read.
                        ' DrawImage then stretches whatever image comes back to the scaled
                        ' rectangle.
                        m_graph.GraphSize = New Size(CInt(rectGraphImage.Width), CInt(rectGraphImage.Height))
                        grfxPrint.DrawImage(m_graph.GraphImage, rectGraphImage.Location.X * fScaleX, rectGraphImage.Top * fScaleX, rectGraphImage.Width * fScaleX, rectGraphImage.Height * fScaleX)
                        grfxPrint.Restore(fPageMetrics)
                        ' Moves on by the full reserved height, including any divider gap.
                        ResizeArea(pntlStart, rectlSection, fGraphSectionHeight)
                        muReportSections.bGraph = TriState.False
                    Catch ex As Exception
                        mclsLog.LogException(ex, "PrintGraph", True, False)
                        muReportSections.bGraph = TriState.UseDefault
                    End Try
                    ' Set whether drawing succeeded or failed, so a following section gets the
                    ' divider gap.
                    bFirstSection = False
                Else
                    ' The graph is never split. Without enough height it waits for a fresh page,
                    ' and HasMorePages also keeps the later sections off this one.
                    ppea.HasMorePages = True
                End If
            End If

            'Print Table
            If mbNormalReport = True Then
                ' The speed table appears only in the single-test form. Its rows come from the
                ' view model, filtered by the report's speed step and, when program steps are
                ' requested, by the active speeds of the program saved with the test.
                Dim displayData As List(Of CalleVik.ViewModels.PrintDisplayData)
                Dim alSpeeds As New List(Of Double?)
                Dim iStartTableRow As Integer

                ' The speed list comes from the program XML saved with the test, and only when the
                ' report asks for program steps and the XML names clsSpeedProgram. An empty list
                ' is passed otherwise. XmlSerializer throws on malformed XML. Here that reaches
                ' the outer Catch, which logs it, leaves the rest of this page unprinted and ends
                ' the job.
                If muReportSections.iProgramStep <> DynaTestMain.ReportStyle.ProgramStepsUsed.None _
                AndAlso muTestDetail.sProgramXml IsNot Nothing AndAlso muTestDetail.sProgramXml.Contains("clsSpeedProgram") Then
                    'create SpeedProgram-object from sProgramXml
                    Dim drProgramXML As New StringReader(muTestDetail.sProgramXml)
                    ' The serializer reads the saved XML back into a clsSpeedProgram. This parse
                    ' runs again on every page that reaches this point.
                    Dim xsProgramXML As New Xml.Serialization.XmlSerializer(GetType(clsSpeedProgram))
                    m_programDetailsFromTest = DirectCast(xsProgramXML.Deserialize(drProgramXML), clsSpeedProgram)
                    alSpeeds.AddRange(ParseSpeedProgram(m_programDetailsFromTest))
                Else
                    ' The list is new here, so it stays empty and the view model receives no
                    ' program speeds.
                    alSpeeds.Clear()
                End If
                displayData = _printViewModel.GetDisplayData(muReportSections.iSpeedStep, alSpeeds)

                ' PrintTable takes the start row ByRef and moves it past every row it draws. After
                ' the call, iStartTableRow is the first row not yet printed.
                iStartTableRow = _dataTableCurrentIndex

                ' A table with no rows counts as nothing to print, and its flag is left as it is.
                If displayData.Count > 0 AndAlso muReportSections.bTable = TriState.True AndAlso ppea.HasMorePages = False Then
                    Try
                        fSectionHeight = PrintTable(True, bFirstSection, displayData, iStartTableRow, grfxPrint, rectlSection, resStrings, fntHeadingFont, fntNormalFont)

                        ' ResizeArea returns True when PrintTable drew at least the left half,
                        ' which is any non-zero height.
                        If ResizeArea(pntlStart, rectlSection, fSectionHeight) Then
                            ' All rows are placed, so the table is done. The index goes back to 0
                            ' for the next print job.
                            If iStartTableRow >= displayData.Count Then
                                muReportSections.bTable = TriState.False
                                _dataTableCurrentIndex = 0
                            Else
                                ' Rows remain, so the next page resumes from the saved index.
                                ' HasMorePages also keeps the tested-by block off this page.
                                ppea.HasMorePages = True
                                _dataTableCurrentIndex = iStartTableRow
                            End If
                            bFirstSection = False
                        Else
                            ' Not even the minimum block of rows fits. The index is unchanged, so
                            ' the next page starts at the same row.
                            ppea.HasMorePages = True
                        End If
                    Catch ex As Exception
                        mclsLog.LogException(ex, "PrintTable", True, False)
                        muReportSections.bTable = TriState.UseDefault
                    End Try
                End If
            End If

            'Print Tested by
            If muReportSections.bTestedBy = TriState.True And ppea.HasMorePages = False Then
                Try
                    ' Tested-by block, with the logo row reserved at mciCustLogoHeight.
                    fSectionHeight = PrintTestedBy(True, bFirstSection, grfxPrint, rectlSection, mciCustLogoHeight, resStrings, fntHeadingFont, fntNormalFont)
                    If ResizeArea(pntlStart, rectlSection, fSectionHeight) Then
                        muReportSections.bTestedBy = TriState.False
                    Else
                        ppea.HasMorePages = True
                    End If
                Catch ex As Exception
                    mclsLog.LogException(ex, "PrintTestedBy", True, False)
                    muReportSections.bTestedBy = TriState.UseDefault
                End Try
            End If
            ' Hard stop: once the page number passes 10 the job ends, even with sections still
            ' pending, so at most 11 pages come out.
            If miPageNo > mciTextGap Then ppea.HasMorePages = False

            ' After the last page the state is reset so the same object can print or preview
            ' again. Otherwise the page number moves on for the next call.
            If Not ppea.HasMorePages Then
                ResetPrintStart()
            Else
                miPageNo += 1
            End If
        Catch ex As Exception
            ' Any error outside the per-section handlers is logged and ends the job, with the
            ' state reset.
            mclsLog.LogException(ex, "PrintError", True, False)
            ppea.HasMorePages = False
            ResetPrintStart()
        Finally
            If Not IsNothing(fntNormalFont) Then fntNormalFont.Dispose()
            If Not IsNothing(fntHeadingFont) Then fntHeadingFont.Dispose()
            ' On the bitmap path grfxPrint is the bitmap's Graphics. It is disposed to finish the
            ' drawing, and the bitmap is then stretched over PageBounds, which at 100 dpi is one
            ' pixel per page unit.
            If Not IsNothing(bmpPage) Then
                grfxPrint.Dispose()
                ppea.Graphics.DrawImage(bmpPage, ppea.PageBounds)
                bmpPage.Dispose()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Finds a fit-to-page factor by laying the report out on one very tall page. The trial height
    ''' is fVisHeight / MinScale × ScaleAdjust, and the width is left unchanged. With fVisHeight
    ''' 1000 the trial is about 3021. A needed height of 3500 returns -1, 1500 returns 1000 / 1500 ≈
    ''' 0.667, and 900 returns 1. The page count SizePage works out is not used.
    ''' </summary>
    Public Function ScalePage(ByVal fVisHeight As Single, ByVal fVisWidth As Single, resStrings As System.Resources.ResourceManager) As Single
        Dim fHeightNeeded As Single
        Dim fTemp As Single
        Dim iPages As Integer
        fTemp = fVisHeight / MinScale * ScaleAdjust
        fHeightNeeded = SizePage(fTemp, fVisWidth, iPages, resStrings)
        If fHeightNeeded > fTemp Then
            Return -1
        ElseIf fHeightNeeded > fVisHeight Then
            Return fVisHeight / fHeightNeeded
        Else
        End If
        Return 1
    End Function
    ''' <summary>
    ''' Returns the speeds of the active entries in program order, or a single 0 when none is
    ''' active. If reading the program throws, for example on a Nothing SpeedProgram array, the list
    ''' built so far is returned, which may be empty and then lacks even the 0.
    ''' </summary>
    Public Function ParseSpeedProgram(ByVal SpeedProgramDetails As DynaTest.clsSpeedProgram) As List(Of Double?)
        Dim Valid As Boolean = False
        Dim ListEntryNo As Integer

        Dim alSpeeds As New List(Of Double?)

        Try
            'parse SpeedProgramXML 
            For ListEntryNo = 0 To SpeedProgramDetails.SpeedProgram.Length - 1
                If SpeedProgramDetails.SpeedProgram(ListEntryNo).Active Then
                    Dim lSpeed As Double = SpeedProgramDetails.SpeedProgram(ListEntryNo).Speed
                    alSpeeds.Add(lSpeed)
                    Valid = True 'user would have defined at least one speed
                End If
            Next
            If Not Valid Then
                'no active speeds => stationary mode
                alSpeeds.Add(0)
            End If

            Return alSpeeds
        Catch exTA As System.Threading.ThreadAbortException
            Return alSpeeds
        Catch ex As Exception
            Return alSpeeds
        End Try
    End Function
    ''' <summary>
    ''' Measure-only counterpart of PrintPage. The same sections, in the same order, are measured
    ''' with bPrint False, and a new page is started whenever one does not fit, so piTotalPages ends
    ''' as the page count. The return value is the summed height of all blocks plus gaps, which
    ''' ScalePage compares with the page height. An error is logged and the total reached so far is
    ''' returned.
    ''' </summary>
    Public Function SizePage(ByVal fVisHeight As Single, ByVal fVisWidth As Single, ByRef piTotalPages As Integer, resStrings As System.Resources.ResourceManager) As Single
        Dim recfPageArea As RectangleF
        Dim recfArea As RectangleF
        Dim fCustTestHeight As Single
        Dim fHeightNeeded As Single

        Dim pntStart As PointF
        Dim bmp As Bitmap = Nothing
        Dim grfx As System.Drawing.Graphics = Nothing
        Dim fSectionHeight As Single 'Height of any bit of the report
        Dim fStandardHeight As Single 'Height for start and end of report
        Dim fStandardHeightTotal As Single
        Dim bFirstSection As Boolean
        Dim fAddToPageHeight As Single
        Dim fntHeadingFont As Font = Nothing
        Dim fntNormalFont As Font = Nothing
        Try
            fntHeadingFont = New Font(FontFamily.GenericSansSerif, mcfFontSizeHeading, FontStyle.Bold)
            fntNormalFont = New Font(FontFamily.GenericSansSerif, mcfFontSizeNormal)
            ' A 100 dpi bitmap gives the Graphics the same units as the print page, so
            ' MeasureString returns sizes that match those used when printing. The bitmap path in
            ' PrintPage draws on the same kind of bitmap.
            bmp = New Bitmap(CInt(fVisWidth), CInt(fVisHeight), Imaging.PixelFormat.Format24bppRgb)
            bmp.SetResolution(100, 100)
            grfx = Graphics.FromImage(bmp)

            ' Only height and width are set; the page starts at 0,0, since only relative positions
            ' matter when measuring.
            recfPageArea.Height = fVisHeight
            recfPageArea.Width = fVisWidth

            bFirstSection = True
            ' NewPage increases this count, so the first call below makes it 1.
            piTotalPages = 0

            fSectionHeight = PrintReportHeader(False, grfx, recfPageArea, resStrings, fntNormalFont)
            ' The footer is only measured here, so the page values passed are not used. The header
            ' and footer heights are doubled and reserved at the top of each page by NewPage, the
            ' same total PrintPage takes from the top and bottom.
            fStandardHeight = PrintReportFooter(False, grfx, recfPageArea, resStrings, fntNormalFont, miPageNo, miTotalPages)
            fStandardHeightTotal = (fSectionHeight + fStandardHeight) * 2

            ' The running total starts with the header and footer space plus one gap.
            fHeightNeeded = fStandardHeightTotal + mciSectionGap

            'Reset to start of first page for next section
            NewPage(recfPageArea, pntStart, recfArea, fStandardHeightTotal, bFirstSection, piTotalPages)
            ' Page 1 also loses the logo band, as in PrintPage.
            ResizeArea(pntStart, recfArea, mciLogoHeight)
            fHeightNeeded = fHeightNeeded + mciLogoHeight + mciSectionGap

            If Not mbNormalReport Then
                ' Measures every label a comparison can show before any comparison section is
                ' measured, because PrintText uses mszfLabel for label width in that form.
                ' SizePage runs directly or through ScalePage on page 1 before PrintPage draws any
                ' section.
                SizeLargestLabel(grfx, resStrings, fntNormalFont)
                fCustTestHeight = PrintCompareTest(False, bFirstSection, grfx, recfArea, resStrings, fntHeadingFont, fntNormalFont)
                ' The block is measured where it would fall. If it returns 0, the page is closed
                ' and the block is measured again at the top of a new page, and that second height
                ' is used as it is. Each later section uses the same retry.
                If Not ResizeArea(pntStart, recfArea, fCustTestHeight) Then
                    'Start new page
                    NewPage(recfPageArea, pntStart, recfArea, fStandardHeightTotal, bFirstSection, piTotalPages)
                    fCustTestHeight = PrintCompareTest(False, bFirstSection, grfx, recfArea, resStrings, fntHeadingFont, fntNormalFont)
                    ResizeArea(pntStart, recfArea, fCustTestHeight)
                Else
                    ' Only a block placed without a page break clears the first-section flag;
                    ' after a break the flag stays True from NewPage.
                    bFirstSection = False
                End If
                ' Each block's height and one gap are added to the total, whether or not the block
                ' moved to a new page.
                fHeightNeeded = fHeightNeeded + fCustTestHeight + mciSectionGap
            End If

            'Test whether header, footer and customer belong on current page. 
            If muReportSections.bCustomer = TriState.True Then
                fCustTestHeight = PrintCustomer(False, bFirstSection, grfx, recfArea, resStrings, fntHeadingFont, fntNormalFont)
                If Not ResizeArea(pntStart, recfArea, fCustTestHeight) Then
                    'Start new page
                    NewPage(recfPageArea, pntStart, recfArea, fStandardHeightTotal, bFirstSection, piTotalPages)
                    fCustTestHeight = PrintCustomer(False, bFirstSection, grfx, recfArea, resStrings, fntHeadingFont, fntNormalFont)
                    ResizeArea(pntStart, recfArea, fCustTestHeight)
                Else
                    bFirstSection = False
                End If
                fHeightNeeded = fHeightNeeded + fCustTestHeight + mciSectionGap
            End If

            'Print Tractor info
            If muReportSections.bTractor = TriState.True Then
                fCustTestHeight = PrintTractor(False, bFirstSection, grfx, recfArea, resStrings, fntHeadingFont, fntNormalFont)
                If Not ResizeArea(pntStart, recfArea, fCustTestHeight) Then
                    'Start new page
                    NewPage(recfPageArea, pntStart, recfArea, fStandardHeightTotal, bFirstSection, piTotalPages)
                    ' The retry passes a literal False as the first-section argument, so the block
                    ' is measured with the divider gap even though it now heads a page. The
                    ' conditions, results and tested-by retries do the same; the customer retry
                    ' passes the variable.
                    fCustTestHeight = PrintTractor(False, False, grfx, recfArea, resStrings, fntHeadingFont, fntNormalFont)
                    ResizeArea(pntStart, recfArea, fCustTestHeight)
                Else
                    bFirstSection = False
                End If
                fHeightNeeded = fHeightNeeded + fCustTestHeight + mciSectionGap
            End If

            'Print Conditions
            If muReportSections.bConditions = TriState.True Then
                fCustTestHeight = PrintConditions(False, bFirstSection, grfx, recfArea, resStrings, fntHeadingFont, fntNormalFont)
                If Not ResizeArea(pntStart, recfArea, fCustTestHeight) Then
                    'Start new page
                    NewPage(recfPageArea, pntStart, recfArea, fStandardHeightTotal, bFirstSection, piTotalPages)
                    fCustTestHeight = PrintConditions(False, False, grfx, recfArea, resStrings, fntHeadingFont, fntNormalFont)
                    ResizeArea(pntStart, recfArea, fCustTestHeight)
                Else
                    bFirstSection = False
                End If
                fHeightNeeded = fHeightNeeded + fCustTestHeight + mciSectionGap
            End If

            'Print Results
            If muReportSections.bResults = TriState.True Then
                fCustTestHeight = PrintResults(False, bFirstSection, grfx, recfArea, resStrings, fntHeadingFont, fntNormalFont)
                If Not ResizeArea(pntStart, recfArea, fCustTestHeight) Then
                    'Start new page
                    NewPage(recfPageArea, pntStart, recfArea, fStandardHeightTotal, bFirstSection, piTotalPages)
                    fCustTestHeight = PrintResults(False, False, grfx, recfArea, resStrings, fntHeadingFont, fntNormalFont)
                    ResizeArea(pntStart, recfArea, fCustTestHeight)
                Else
                    bFirstSection = False
                End If
                fHeightNeeded = fHeightNeeded + fCustTestHeight + mciSectionGap
            End If

            'Resize area for graph
            If muReportSections.bGraph = TriState.True Then
                Dim fReqdHeight As Single

                fReqdHeight = mciGraphHeight
                If Not bFirstSection Then fReqdHeight = fReqdHeight + mciDividingLineArea
                ' Mirrors PrintPage: the graph goes on this page only if 400 units (418 after
                ' another section) are free. A 0 height makes ResizeArea report no room.
                If recfArea.Height >= fReqdHeight Then
                    fAddToPageHeight = fReqdHeight
                Else
                    fAddToPageHeight = 0
                End If
                If Not ResizeArea(pntStart, recfArea, fAddToPageHeight) Then
                    'Start new page
                    NewPage(recfPageArea, pntStart, recfArea, fStandardHeightTotal, bFirstSection, piTotalPages)
                    ' On a fresh page both the divider and the graph heights are reserved.
                    ResizeArea(pntStart, recfArea, mciDividingLineArea + mciGraphHeight)
                Else
                    bFirstSection = False
                End If
                ' The total grows by the graph's required height and one gap.
                fHeightNeeded = fHeightNeeded + fReqdHeight + mciSectionGap
            End If

            'Print Table
            If mbNormalReport = True Then
                ' Table data loop here is to handle tables greater then 1 page... If this is implemented when user flags speed to be tabled
                ' we should allow for them to selected wether they want to group like speeds inside a table, or split up the table 
                ' such that speed is the lead article on the table. This is moot at the moment as the Historic and Compare report are 
                ' and extract of the current test reports. As we were trying to retain visual appearance the Compare test and Historic test 
                ' reports are live views and therefor not permitting to speed grouping tables with split tables.
                Dim displayData As List(Of CalleVik.ViewModels.PrintDisplayData)
                Dim alSpeeds As New List(Of Double?)
                Dim iDataTableIndex As Integer

                ' Same choice of program speeds as in PrintPage, so the measured rows match the
                ' printed ones.
                If muReportSections.iProgramStep <> DynaTestMain.ReportStyle.ProgramStepsUsed.None _
                AndAlso muTestDetail.sProgramXml IsNot Nothing AndAlso muTestDetail.sProgramXml.Contains("clsSpeedProgram") Then
                    'create SpeedProgram-object from sProgramXml
                    Dim drProgramXML As New StringReader(muTestDetail.sProgramXml)
                    If drProgramXML IsNot Nothing Then
                        Dim xsProgramXML As New Xml.Serialization.XmlSerializer(GetType(clsSpeedProgram))
                        m_programDetailsFromTest = DirectCast(xsProgramXML.Deserialize(drProgramXML), clsSpeedProgram)
                    End If
                    ' A Nothing program leaves the speed list empty.
                    If m_programDetailsFromTest IsNot Nothing Then
                        alSpeeds.AddRange(ParseSpeedProgram(m_programDetailsFromTest))
                    Else
                        alSpeeds.Clear()
                    End If
                Else
                    alSpeeds.Clear()
                End If
                displayData = _printViewModel.GetDisplayData(muReportSections.iSpeedStep, alSpeeds)

                ' Measuring always starts at row 0; the field PrintPage uses for its table
                ' position is left untouched.
                iDataTableIndex = 0

                If displayData.Count > 0 AndAlso muReportSections.bTable = TriState.True Then
                    ' PrintTable changes miTabRowNo, so it is set to 0 before and after measuring,
                    ' which leaves PrintPage's table state as it was.
                    miTabRowNo = 0 'Set table to every row
                    ' Each pass measures as many rows as fit from iDataTableIndex, which
                    ' PrintTable advances. A page break follows any pass that leaves rows over,
                    ' and also a pass that placed nothing. The loop ends once every row has been
                    ' counted.
                    Do While iDataTableIndex < displayData.Count
                        fCustTestHeight = PrintTable(False, bFirstSection, displayData, iDataTableIndex, grfx, recfArea, resStrings, fntHeadingFont, fntNormalFont)

                        If ResizeArea(pntStart, recfArea, fCustTestHeight) Then
                            ' Rows left after a placed chunk mean the page is full, so a new page
                            ' starts before the next chunk.
                            If iDataTableIndex < displayData.Count Then
                                NewPage(recfPageArea, pntStart, recfArea, fStandardHeightTotal, bFirstSection, piTotalPages)
                            Else
                                bFirstSection = False
                            End If
                        Else
                            'Start new page
                            NewPage(recfPageArea, pntStart, recfArea, fStandardHeightTotal, bFirstSection, piTotalPages)
                        End If
                        ' Every chunk's height is added with a gap, including the 0 of an attempt
                        ' that did not fit.
                        fHeightNeeded = fHeightNeeded + fCustTestHeight + mciSectionGap
                    Loop
                    miTabRowNo = 0
                End If
            End If
            'Print Tested by
            If muReportSections.bTestedBy = TriState.True Then
                fCustTestHeight = PrintTestedBy(False, bFirstSection, grfx, recfArea, mciCustLogoHeight, resStrings, fntHeadingFont, fntNormalFont)
                If Not ResizeArea(pntStart, recfArea, fCustTestHeight) Then
                    'Start new page
                    NewPage(recfPageArea, pntStart, recfArea, fStandardHeightTotal, bFirstSection, piTotalPages)
                    fCustTestHeight = PrintTestedBy(False, False, grfx, recfArea, mciCustLogoHeight, resStrings, fntHeadingFont, fntNormalFont)
                    ResizeArea(pntStart, recfArea, fCustTestHeight)
                Else
                    bFirstSection = False
                End If
                fHeightNeeded = fHeightNeeded + fCustTestHeight + mciSectionGap
            End If

        Catch ex As Exception
            ' The error is only logged. Pages counted so far stay in piTotalPages, and the height
            ' reached so far is returned.
            mclsLog.LogException(ex, "Size Page Error", True, False)
        Finally
            If Not IsNothing(grfx) Then grfx.Dispose()
            If Not IsNothing(bmp) Then bmp.Dispose()
            If Not IsNothing(fntNormalFont) Then fntNormalFont.Dispose()
            If Not IsNothing(fntHeadingFont) Then fntHeadingFont.Dispose()
        End Try
        ' PrintPage uses only piTotalPages from this call, and ScalePage uses only this height.
        Return fHeightNeeded
    End Function
#End Region
#Region "Private Functions"
    ''' <summary>
    ''' Tells PrintTextLoop how to lay out one row. NullIgnore is the first member and so the
    ''' default value. Section arrays are sized for the most rows they can hold, and slots left
    ''' unfilled stay NullIgnore, adding no height and drawing nothing.
    ''' </summary>
    Private Enum Format
        NullIgnore 'Line not used - not measured or printed
        NullAllow
        ''' <summary>
        ''' Adds one row as tall as the widest label, with nothing drawn; used for spacing.
        ''' </summary>
        BlankLine
        ''' <summary>
        ''' The value wraps across the full section width, with no label.
        ''' </summary>
        FullWidthText
        ''' <summary>
        ''' Draws imgReport scaled into a full-width band fImageHeight high, aligned left.
        ''' </summary>
        Image
        ''' <summary>
        ''' Label, colon, then the value wrapped inside the text area.
        ''' </summary>
        LabelText
        ''' <summary>
        ''' Value right-aligned so it ends at column 1, with no unit.
        ''' </summary>
        LabelAligned1
        ''' <summary>
        ''' Value right-aligned at column 1, with its unit starting at the same point.
        ''' </summary>
        LabelAligned2
        ''' <summary>
        ''' Single-test rows put the value at column 1. Comparison rows put each test's value at
        ''' column 2 of its half.
        ''' </summary>
        LabelAligned3
        ''' <summary>
        ''' Two value and unit pairs, for example power at column 1 and the speed where it occurs at
        ''' column 2. In the comparison form each test gets a pair.
        ''' </summary>
        LabelAligned4
        ''' <summary>
        ''' Label and colon followed by a ruled line in place of a value; the row is as tall as the
        ''' widest label.
        ''' </summary>
        LabelUnderLine
    End Enum
    ''' <summary>
    ''' One report row before layout. In twin rows sValue2 holds the right-hand value. In comparison
    ''' rows sValue0 and sValue2 hold the first and second test. In comparison LabelAligned4 rows,
    ''' sValue0 and sValue1 are the first test's pair and sValue2 and sValue3 the second's.
    ''' </summary>
    Private Structure LineOutput
        'Label to be printed e.g. 'Month No' - always left aligned
        Public sLabel As String
        Public sLabelTwin As String
        Public sValue0 As String
        ''' <summary>
        ''' Second figure of the first test, used only by comparison LabelAligned4 rows.
        ''' </summary>
        Public sValue1 As String
        Public sValue2 As String
        ''' <summary>
        ''' Second figure of the second test in comparison LabelAligned4 rows.
        ''' </summary>
        Public sValue3 As String
        'Units value to be printed at end of numeric.  This assumes units are printed to the right of the value.
        Public sUnit0 As String
        ''' <summary>
        ''' Unit of the second figure or of the twin value.
        ''' </summary>
        Public sUnit1 As String
        Public eFormat As Format
        ''' <summary>
        ''' Format of the right-hand half of a twin row. Comparison rows leave it at NullIgnore, so
        ''' the twin step draws nothing for them.
        ''' </summary>
        Public eFormatTwin As Format
        'flag if Twin value is to be printed in the same line
        Public bTwin As Boolean
        ''' <summary>
        ''' Image for a Format.Image row; PrintTestedBy disposes it after PrintText returns.
        ''' </summary>
        Public imgReport As Image
        ''' <summary>
        ''' Row height reserved for the image; the image is scaled to fit it.
        ''' </summary>
        Public fImageHeight As Single
    End Structure
    ''' <summary>
    ''' Positions shared by all rows of a section, worked out once in PrintText. PrintTextLoop
    ''' receives the structure ByVal, so moving its Y coordinates down row by row while printing
    ''' does not change the caller's copy.
    ''' </summary>
    Private Structure LinePosition
        'Current print location
        Public pntfCurrentLoc As PointF
        'Full line to be printed in - label and value
        Public recfTextFull As RectangleF
        'Where the label will start
        Public pntfLabel As PointF
        'Where the twin label will start
        Public pntfLabelTwin As PointF
        'Where the separator (":") or underline for twin will start
        Public pntfSeparator As PointF
        ''' <summary>
        ''' Where the twin colon starts.
        ''' </summary>
        Public pntfSepTwin As PointF
        'Line area available for Text following a label and separator can be bigger than next value as Text will just wrap and use the two useful lines 
        Public recfText As RectangleF
        ''' <summary>
        ''' Top-left of the first value area, one spacing after the colon.
        ''' </summary>
        Public pntfText As PointF
        'Line area available for twin Text following a label and separator can be bigger than next value as Text will just wrap and use the two useful lines 
        Public recfTextTwin1 As RectangleF
        ''' <summary>
        ''' Value area of the right half: the twin value in single-test rows, or the second test's
        ''' value in comparison rows.
        ''' </summary>
        Public recfTextTwin2 As RectangleF
        ''' <summary>
        ''' Top-left of that right-hand value area.
        ''' </summary>
        Public pntfTextTwin As PointF
        'If numerical value and possible unit information
        Public pntfColumn1 As PointF
        ''' <summary>
        ''' Column 1 of the right half, where aligned values end.
        ''' </summary>
        Public pntfColumn1Twin As PointF
        Public pntfColumn2 As PointF
        Public pntfColumn2Twin As PointF
        ''' <summary>
        ''' Band for an image row: full width, image height.
        ''' </summary>
        Public recfImageFull As RectangleF
    End Structure
    ''' <summary>
    ''' Measurements shared by every row of a section, so labels, colons and blank rows line up.
    ''' </summary>
    Private Structure TextSize
        'size of text string printed in the first line of the section (title of the section) 
        Public szfTitle As SizeF
        ' label size of the longest label to be printed in line of the Section
        Public szfLabel As SizeF
        ' twin label size of the longest label to be printed in line of the Section
        Public szfLabelTwin As SizeF
    End Structure
    ''' <summary>
    ''' Used at construction and after the last page: all section flags are restored from
    ''' muReportSecOrig and the job restarts at page 1, with the table from its first row.
    ''' </summary>
    Private Sub ResetPrintStart()
        ' muReportSections goes back to the sections as requested.
        muReportSections = muReportSecOrig
        miPageNo = 1
        miTabRowNo = 0
        _dataTableCurrentIndex = 0
    End Sub
    ''' <summary>
    ''' Moves the start point down by fHeight + 1 and shrinks the area by the same amount: start Y
    ''' 100 and height 50 give Y 151 and 51 less height. A height of 0 or less, from a section that
    ''' did not fit, leaves both unchanged and returns False, which callers read as "no room".
    ''' </summary>
    Private Function ResizeArea(ByRef ppntStart As PointF, ByRef prectArea As RectangleF, ByVal fHeight As Single) As Boolean
        'Returns True if area remaining
        Dim fReturn As Boolean = False

        If fHeight > 0 Then
            'Area left so resize
            ppntStart.Y = ppntStart.Y + (fHeight + 1)
            prectArea.Location = ppntStart
            prectArea.Height = prectArea.Height - (fHeight + 1)
            fReturn = True
        End If
        Return fReturn
    End Function
    ''' <summary>
    ''' Starts a new page in the measure pass. It counts the page, resets the area to the full page
    ''' at its top, reserves fHeight (the header and footer space) through ResizeArea, and marks the
    ''' next block as first on the page so it is measured without a divider gap.
    ''' </summary>
    Private Sub NewPage(ByVal rectPageArea As RectangleF, ByRef ppntStart As PointF, ByRef prectArea As RectangleF, ByVal fHeight As Single, ByRef pbFirstSection As Boolean, ByRef piTotalPages As Integer)
        piTotalPages = piTotalPages + 1
        ppntStart.X = rectPageArea.Location.X
        ppntStart.Y = rectPageArea.Location.Y
        prectArea = rectPageArea
        ResizeArea(ppntStart, prectArea, fHeight)
        pbFirstSection = True
    End Sub

    ''' <summary>
    ''' Measures every label resource a comparison section can show, in the body font, and keeps the
    ''' widest in mszfLabel. A label added to the comparison sections must also be added to this
    ''' list, or its value column may overlap the longer label.
    ''' </summary>
    Private Sub SizeLargestLabel(ByVal grfx As Graphics, resStrings As System.Resources.ResourceManager, fntText As Font)
        Dim iLoc As Integer
        Dim szfLabel As SizeF
        Dim strArray As String() = {resStrings.GetString("iTestID"), resStrings.GetString("iStartDate"), resStrings.GetString("iCustomerName"), resStrings.GetString("iContactName"), resStrings.GetString("iAddress"), resStrings.GetString("iPostCode"), _
                                    resStrings.GetString("iContactTelNo"), resStrings.GetString("iContactMobNo"), resStrings.GetString("iContactFaxNo"), resStrings.GetString("iContactEmail"), resStrings.GetString("iRegistration"), resStrings.GetString("iSerialNo"), _
                                    resStrings.GetString("iTractorYear"), resStrings.GetString("iMake"), _
                                    resStrings.GetString("iModel"), resStrings.GetString("iEngineType"), resStrings.GetString("iTractorHoursRun"), resStrings.GetString("iCubicCapacity"), resStrings.GetString("iEngineCylinders"), resStrings.GetString("iPTOShaft"), resStrings.GetString("iRatedSpeed"), _
                                   resStrings.GetString("iAltitude"), resStrings.GetString("iBarometricPressure"), resStrings.GetString("iTemperature"), resStrings.GetString("iRelativeHumidity"), resStrings.GetString("iTestDuration"), resStrings.GetString("iTestMode"), _
                                    resStrings.GetString("iSoftVer"), resStrings.GetString("iHighIdle"), resStrings.GetString("iPTOSpeed"), resStrings.GetString("iRatedPower"), resStrings.GetString("iRatedTorque"), _
                                    resStrings.GetString("iMaxPower"), resStrings.GetString("iMaxTorque"), resStrings.GetString("iTorqueBackup"), resStrings.GetString("iTorqueReserve")}
        ' Only width decides. The stored size keeps the height of the widest string, which
        ' BlankLine rows later use as their height.
        For iLoc = 0 To strArray.GetLength(0) - 1
            szfLabel = grfx.MeasureString(strArray(iLoc), fntText)
            If szfLabel.Width > mszfLabel.Width Then mszfLabel = szfLabel
        Next
    End Sub

#Region "Print Report Sections"
    ''' <summary>
    ''' Returns the height of one text line, measured from the test ID label; PrintPage and SizePage
    ''' double it. When drawing, it puts a gray rule one line plus mcfDividingOffset below the top.
    ''' In the single-test form it also draws the start date and time right-aligned and the test ID
    ''' left-aligned above the rule; the comparison form draws only the rule. Errors return 0.
    ''' </summary>
    Private Function PrintReportHeader(ByVal bPrint As Boolean, grfx As System.Drawing.Graphics, rectf As System.Drawing.RectangleF, resStrings As System.Resources.ResourceManager, fntText As Font) As Single
        Dim grfstf As StringFormat = Nothing
        Dim szfTestID As New SizeF
        Try
            szfTestID = grfx.MeasureString(resStrings.GetString("iTestID"), fntText)
            If bPrint Then
                grfx.DrawLine(Pens.Gray, rectf.Location.X, rectf.Location.Y + mcfDividingOffset + szfTestID.Height, rectf.Width + rectf.Location.X, rectf.Location.Y + mcfDividingOffset + szfTestID.Height)
                If mbNormalReport Then
                    grfstf = New StringFormat
                    grfstf.LineAlignment = StringAlignment.Near
                    grfstf.Alignment = StringAlignment.Far
                    grfx.DrawString(muTestDetail.dStartDate.ToShortDateString & " " & muTestDetail.dStartDate.ToShortTimeString, fntText, Brushes.Black, rectf, grfstf)
                    grfstf.Alignment = StringAlignment.Near
                    grfx.DrawString(resStrings.GetString("iTestID") & " " & muTestDetail.iTestID, fntText, Brushes.Black, rectf, grfstf)
                End If
            End If
            Return szfTestID.Height
        Catch ex As Exception
            Return 0
        Finally
            If Not IsNothing(grfstf) Then grfstf.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Mirror of the header at the bottom of rectf: a gray rule one line plus mcfDividingOffset
    ''' above the bottom edge, with the page text right-aligned and the report description
    ''' left-aligned against that edge. The iPage resource is used as a composite format string,
    ''' given the page number and the total. The height is measured from the raw resource text, and
    ''' errors return 0.
    ''' </summary>
    Private Function PrintReportFooter(ByVal bPrint As Boolean, grfx As System.Drawing.Graphics, rectf As System.Drawing.RectangleF, resStrings As System.Resources.ResourceManager, fntText As Font, iPageNo As Integer, iTotalPages As Integer) As Single
        Dim sPageNo As String
        Dim grfstf As StringFormat = Nothing
        Dim szfPage As New SizeF
        Try
            szfPage = grfx.MeasureString(resStrings.GetString("iPage"), fntText)
            If bPrint Then
                grfx.DrawLine(Pens.Gray, rectf.Location.X, rectf.Location.Y + rectf.Height - (mcfDividingOffset + szfPage.Height), rectf.Width + rectf.Location.X, rectf.Location.Y + rectf.Height - (mcfDividingOffset + szfPage.Height))
                sPageNo = String.Format(resStrings.GetString("iPage"), iPageNo, iTotalPages)

                grfstf = New StringFormat
                grfstf.LineAlignment = StringAlignment.Far
                grfstf.Alignment = StringAlignment.Far
                grfx.DrawString(sPageNo, fntText, Brushes.Black, rectf, grfstf)
                grfstf.Alignment = StringAlignment.Near
                grfx.DrawString(resStrings.GetString("iReportDesc"), fntText, Brushes.Black, rectf, grfstf)
            End If
            Return szfPage.Height
        Catch ex As Exception
            Return 0
        Finally
            If Not IsNothing(grfstf) Then grfstf.Dispose()
        End Try
    End Function
    ''' <summary>
    ''' Draws the embedded header image scaled to fit the logo band, aligned right, with the heading
    ''' text over the band at the left, centred vertically. If the resource is Nothing or anything
    ''' throws, the default blue centred title is drawn instead.
    ''' </summary>
    Private Sub PrintReportImage(grfx As System.Drawing.Graphics, rectf As System.Drawing.RectangleF, resStrings As System.Resources.ResourceManager)
        Dim grfstf As New StringFormat
        Try
            Dim imgReportHeader As Image = My.Resources.DynamometerReportHeader
            If Not IsNothing(imgReportHeader) Then
                ScaleImageIsotropically(grfx, imgReportHeader, rectf)
                imgReportHeader.Dispose()
                grfstf.Alignment = StringAlignment.Near
                grfstf.LineAlignment = StringAlignment.Center
                Using fntHeader As New Font(FontFamily.GenericSansSerif, mcfFontSizeHeading, FontStyle.Bold)
                    grfx.DrawString(resStrings.GetString("iReportHeader"), fntHeader, Brushes.Black, rectf, grfstf)
                End Using
            Else
                PrintReportImageDefault(grfx, rectf, resStrings, grfstf)
            End If
        Catch ex As Exception
            PrintReportImageDefault(grfx, rectf, resStrings, grfstf)
        Finally
            grfstf.Dispose()
        End Try
    End Sub
    Private Sub PrintReportImageDefault(grfx As System.Drawing.Graphics, rectf As System.Drawing.RectangleF, resStrings As System.Resources.ResourceManager, strfmt As StringFormat)
        strfmt.Alignment = StringAlignment.Center
        Using fntTitle As New Font(FontFamily.GenericSansSerif, mcfFontSizeTitle)
            grfx.DrawString(resStrings.GetString("iDefaultReportHeader"), fntTitle, Brushes.Blue, rectf, strfmt)
        End Using
    End Sub
    ''' <summary>
    ''' Scales an image to fit rectf without distortion and places it by eAlign, middle right unless
    ''' another is given. The size is pixels over dpi, that is inches, times the smaller fit ratio.
    ''' A 300 × 100 px image at 100 dpi is 3 × 1; in a 500 × 80 band the ratio is min(166.7, 80) =
    ''' 80, giving 240 × 80, drawn 260 in from the left for MiddleRight. Alignments other than the
    ''' three listed draw nothing.
    ''' </summary>
    Private Sub ScaleImageIsotropically(grfx As System.Drawing.Graphics, img As Image, rectf As System.Drawing.RectangleF, Optional eAlign As System.Drawing.ContentAlignment = ContentAlignment.MiddleRight)
        ' Mono reads no resolution (0) from an image that stores none, where Windows reads 96 dpi.
        If img.HorizontalResolution = 0 Then DirectCast(img, Bitmap).SetResolution(96, 96)
        Dim szfActual As SizeF = New SizeF(img.Width / img.HorizontalResolution, img.Height / img.VerticalResolution)
        'size the image
        Dim ratio As Single = Math.Min(rectf.Width / szfActual.Width, rectf.Height / szfActual.Height)
        szfActual.Width = szfActual.Width * ratio
        szfActual.Height = szfActual.Height * ratio

        'place the image
        Select Case eAlign
            Case ContentAlignment.MiddleCenter
                grfx.DrawImage(img, rectf.X + (rectf.Width - szfActual.Width) / 2, rectf.Y + (rectf.Height - szfActual.Height) / 2, szfActual.Width, szfActual.Height)
            Case ContentAlignment.MiddleRight
                grfx.DrawImage(img, rectf.X + (rectf.Width - szfActual.Width), rectf.Y + (rectf.Height - szfActual.Height) / 2, szfActual.Width, szfActual.Height)
            Case ContentAlignment.MiddleLeft
                grfx.DrawImage(img, rectf.X, rectf.Y + (rectf.Height - szfActual.Height) / 2, szfActual.Width, szfActual.Height)
        End Select
    End Sub
    ''' <summary>
    ''' Comparison summary: the test ID and the start date and time of both tests. The array has
    ''' three slots; the third stays NullIgnore.
    ''' </summary>
    Private Function PrintCompareTest(ByVal bPrint As Boolean, ByRef bFirstSection As Boolean, grfx As System.Drawing.Graphics, rectf As System.Drawing.RectangleF, resStrings As System.Resources.ResourceManager, fntTitle As Font, fntText As Font) As Single
        Dim itemName As String = resStrings.GetString("iCompareTest")
        Dim uLine(2) As LineOutput
        Dim iRow As Integer = 0
        AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iTestID"), CStr(muTestDetail.iTestID), CStr(muTestDetailCompare.iTestID))
        AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iStartDate"), muTestDetail.dStartDate.ToShortDateString & " " & muTestDetail.dStartDate.ToShortTimeString, muTestDetailCompare.dStartDate.ToShortDateString & " " & muTestDetailCompare.dStartDate.ToShortTimeString)
        'Case True - print, false - calculate depth first.
        Return PrintText(bPrint, bFirstSection, grfx, rectf, itemName, uLine, fntTitle, fntText)
    End Function
    ''' <summary>
    ''' Customer block. Single-test rows come in pairs and are skipped when both halves are empty;
    ''' address and postcode get their own rows only when non-empty. Comparison rows show each field
    ''' for both tests and are skipped only when both values are Nothing, so an empty string still
    ''' gives a row. Up to 8 rows are filled, matching the array.
    ''' </summary>
    Private Function PrintCustomer(ByVal bPrint As Boolean, ByRef bFirstSection As Boolean, grfx As System.Drawing.Graphics, rectf As System.Drawing.RectangleF, resStrings As System.Resources.ResourceManager, fntTitle As Font, fntText As Font) As Single
        Dim itemName As String = resStrings.GetString("iCustomer")
        Dim uLine(7) As LineOutput
        Dim iRow As Integer = 0

        If mbNormalReport Then
            AddTwinLine(iRow, uLine, Format.LabelText, Format.LabelText, resStrings.GetString("iCustomerName"), resStrings.GetString("iContactName"), muTestDetail.uCustomer.sCustomerName, muTestDetail.uCustomer.sContactName)
            If Len(muTestDetail.uCustomer.sAddress) > 0 Then
                uLine(iRow).eFormat = Format.LabelText
                uLine(iRow).sLabel = resStrings.GetString("iAddress")
                uLine(iRow).sValue0 = muTestDetail.uCustomer.sAddress
                iRow = iRow + 1
            End If
            If Len(muTestDetail.uCustomer.sPostCode) > 0 Then
                uLine(iRow).eFormat = Format.LabelText
                uLine(iRow).sLabel = resStrings.GetString("iPostCode")
                uLine(iRow).sValue0 = muTestDetail.uCustomer.sPostCode
                iRow = iRow + 1
            End If
            AddTwinLine(iRow, uLine, Format.LabelText, Format.LabelText, resStrings.GetString("iContactTelNo"), resStrings.GetString("iContactMobNo"), muTestDetail.uCustomer.sContactTelNo, muTestDetail.uCustomer.sContactMobNo)
            AddTwinLine(iRow, uLine, Format.LabelText, Format.LabelText, resStrings.GetString("iContactFaxNo"), resStrings.GetString("iContactEmail"), muTestDetail.uCustomer.sContactFaxNo, muTestDetail.uCustomer.sContactEmail)
        Else
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iCustomerName"), muTestDetail.uCustomer.sCustomerName, muTestDetailCompare.uCustomer.sCustomerName)
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iContactName"), muTestDetail.uCustomer.sContactName, muTestDetailCompare.uCustomer.sContactName)
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iAddress"), muTestDetail.uCustomer.sAddress, muTestDetailCompare.uCustomer.sAddress)
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iPostCode"), muTestDetail.uCustomer.sPostCode, muTestDetailCompare.uCustomer.sPostCode)
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iContactTelNo"), muTestDetail.uCustomer.sContactTelNo, muTestDetailCompare.uCustomer.sContactTelNo)
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iContactMobNo"), muTestDetail.uCustomer.sContactMobNo, muTestDetailCompare.uCustomer.sContactMobNo)
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iContactFaxNo"), muTestDetail.uCustomer.sContactFaxNo, muTestDetailCompare.uCustomer.sContactFaxNo)
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iContactEmail"), muTestDetail.uCustomer.sContactEmail, muTestDetailCompare.uCustomer.sContactEmail)
        End If
        'Case True - print, false - calculate depth first.
        Return PrintText(bPrint, bFirstSection, grfx, rectf, itemName, uLine, fntTitle, fntText)
    End Function
    ''' <summary>
    ''' Tractor block; single-test rows come in pairs and are skipped when both halves are empty.
    ''' The AddTwinLine overload that runs depends on the argument types: text or nullable database
    ''' integers, with or without units. The comparison form can fill all 10 slots, nine fields plus
    ''' notes.
    ''' </summary>
    Private Function PrintTractor(ByVal bPrint As Boolean, ByRef bFirstSection As Boolean, grfx As System.Drawing.Graphics, rectf As System.Drawing.RectangleF, resStrings As System.Resources.ResourceManager, fntTitle As Font, fntText As Font) As Single
        Dim itemName As String = resStrings.GetString("iTractor")
        Dim uLine(mciTextGap - 1) As LineOutput
        Dim iRow As Integer = 0

        If mbNormalReport Then
            AddTwinLine(iRow, uLine, Format.LabelText, Format.LabelText, resStrings.GetString("iRegistration"), resStrings.GetString("iSerialNo"), muTestDetail.uCustTractor.sRegistration, muTestDetail.uCustTractor.sSerialNo)
            If Not muTestDetail.uCustTractor.uTractorYear.IsNull Then
                uLine(iRow).eFormat = Format.LabelText
                uLine(iRow).sLabel = resStrings.GetString("iTractorYear")
                uLine(iRow).sValue0 = muTestDetail.uCustTractor.uTractorYear.iValue.ToString
                iRow = iRow + 1
            End If
            AddTwinLine(iRow, uLine, Format.LabelText, Format.LabelText, resStrings.GetString("iMake"), resStrings.GetString("iModel"), muTestDetail.uTractor.sMake, muTestDetail.uTractor.sModel)
            AddTwinLine(iRow, uLine, Format.LabelText, Format.LabelAligned2, resStrings.GetString("iEngineType"), resStrings.GetString("iTractorHoursRun"), muTestDetail.uTractor.sEngineType, muTestDetail.uTractorHoursRun, resStrings.GetString("iTimeHours"))
            AddTwinLine(iRow, uLine, Format.LabelText, Format.LabelAligned2, resStrings.GetString("iEngineCylinders"), resStrings.GetString("iCubicCapacity"), muTestDetail.uTractor.uEngineCylinders, muTestDetail.uTractor.uCubicCapacity, resStrings.GetString("iCapacityUnit"))
            ' Notes appear only when the report asks for them and the text is non-empty.
            If muReportSections.bNotes AndAlso Len(muTestDetail.uTractor.sNotes) > 0 Then
                uLine(iRow).eFormat = Format.LabelText
                uLine(iRow).sLabel = resStrings.GetString("iNotes")
                uLine(iRow).sValue0 = muTestDetail.uTractor.sNotes
                iRow = iRow + 1
            End If
        Else
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iRegistration"), muTestDetail.uCustTractor.sRegistration, muTestDetailCompare.uCustTractor.sRegistration)
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iSerialNo"), muTestDetail.uCustTractor.sSerialNo, muTestDetailCompare.uCustTractor.sSerialNo)
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iTractorYear"), muTestDetail.uCustTractor.uTractorYear, muTestDetailCompare.uCustTractor.uTractorYear)
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iMake"), muTestDetail.uTractor.sMake, muTestDetailCompare.uTractor.sMake)
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iModel"), muTestDetail.uTractor.sModel, muTestDetailCompare.uTractor.sModel)
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iEngineType"), muTestDetail.uTractor.sEngineType, muTestDetailCompare.uTractor.sEngineType)
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iEngineCylinders"), muTestDetail.uTractor.uEngineCylinders, muTestDetailCompare.uTractor.uEngineCylinders)
            AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString("iTractorHoursRun"), muTestDetail.uTractorHoursRun, muTestDetailCompare.uTractorHoursRun, resStrings.GetString("iTimeHours"))
            AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString("iCubicCapacity"), muTestDetail.uTractor.uCubicCapacity, muTestDetailCompare.uTractor.uCubicCapacity, resStrings.GetString("iCapacityUnit"))
            ' In the comparison form notes also show whenever the second test has notes, even if
            ' the report's notes flag is off.
            If (muReportSections.bNotes AndAlso Len(muTestDetail.uTractor.sNotes) > 0) OrElse Len(muTestDetailCompare.uTractor.sNotes) > 0 Then
                AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iNotes"), muTestDetail.uTractor.sNotes, muTestDetailCompare.uTractor.sNotes)
            End If
        End If
        'Case True - print, false - calculate depth first.
        Return PrintText(bPrint, bFirstSection, grfx, rectf, itemName, uLine, fntTitle, fntText)
    End Function
    ''' <summary>
    ''' Test conditions block, up to 16 rows. The rated speed depends on the gearbox mode recorded
    ''' with the test. For GearBoxMode(1) it comes from the view model's PTO rated speed, with the
    ''' engine rated speed beside it when both exist; otherwise it comes from the tractor's engine
    ''' rated speed. Units for fuel values come from ReportSections.clsUnit.
    ''' </summary>
    Private Function PrintConditions(ByVal bPrint As Boolean, ByRef bFirstSection As Boolean, grfx As System.Drawing.Graphics, rectf As System.Drawing.RectangleF, resStrings As System.Resources.ResourceManager, fntTitle As Font, fntText As Font) As Single
        Dim itemName As String = resStrings.GetString("iTestConditions")
        Dim uLine(mciTextGap + 5) As LineOutput
        Dim iRow As Integer = 0
        Dim uTestRatedSpeed As OleDatabase.DBinteger
        Dim uEngineRatedSpeed As OleDatabase.DBinteger

        If mbNormalReport Then
            If Not muTestDetail.uPTOSpeed.IsNull Then
                uLine(iRow).eFormat = Format.LabelAligned2
                uLine(iRow).sLabel = resStrings.GetString("iPTOShaft")
                uLine(iRow).sValue0 = muTestDetail.uPTOSpeed.iValue.ToString
                uLine(iRow).sUnit0 = resStrings.GetString("iSpeedUnit")
                iRow = iRow + 1
            End If
            ' With GearBoxMode(1) and no PTO rated speed from the view model, no rated-speed row
            ' is added.
            If muTestDetail.sGearBoxMode = clsInfoTest.GearBoxMode(1) Then
                If Me._printViewModel.CurrentTestPTORatedSpeedInDisplayUnitsRounded IsNot Nothing AndAlso Me._printViewModel.CurrentTestEngineRatedSpeedInDisplayUnitsRounded Is Nothing Then
                    uLine(iRow).eFormat = Format.LabelAligned2
                    uLine(iRow).sLabel = resStrings.GetString("iRatedSpeed")
                    uLine(iRow).sValue0 = IIf(Me._printViewModel.CurrentTestPTORatedSpeedInDisplayUnitsRounded Is Nothing, String.Empty, Me._printViewModel.CurrentTestPTORatedSpeedInDisplayUnitsRounded.ToString)
                    uLine(iRow).sUnit0 = resStrings.GetString("iSpeedUnit")
                    iRow = iRow + 1
                ElseIf Me._printViewModel.CurrentTestPTORatedSpeedInDisplayUnitsRounded IsNot Nothing AndAlso Me._printViewModel.CurrentTestEngineRatedSpeedInDisplayUnitsRounded IsNot Nothing Then
                    uLine(iRow).eFormat = Format.LabelAligned2
                    uLine(iRow).sLabel = resStrings.GetString("iRatedSpeed")
                    uLine(iRow).sValue0 = IIf(Me._printViewModel.CurrentTestPTORatedSpeedInDisplayUnitsRounded Is Nothing, String.Empty, Me._printViewModel.CurrentTestPTORatedSpeedInDisplayUnitsRounded.ToString)
                    uLine(iRow).sUnit0 = resStrings.GetString("iSpeedUnit")
                    uLine(iRow).eFormatTwin = Format.LabelAligned2
                    uLine(iRow).sLabelTwin = resStrings.GetString("iEngineRatedSpeed")
                    uLine(iRow).sValue2 = IIf(Me._printViewModel.CurrentTestEngineRatedSpeedInDisplayUnitsRounded Is Nothing, String.Empty, Me._printViewModel.CurrentTestEngineRatedSpeedInDisplayUnitsRounded.ToString)
                    uLine(iRow).sUnit1 = resStrings.GetString("iSpeedUnit")
                    uLine(iRow).bTwin = True
                    iRow = iRow + 1
                End If
            Else
                If Not muTestDetail.uTractor.uEngineRatedSpeed.IsNull Then
                    uLine(iRow).eFormat = Format.LabelAligned2
                    uLine(iRow).sLabel = resStrings.GetString("iRatedSpeed")
                    uLine(iRow).sValue0 = muTestDetail.uTractor.uEngineRatedSpeed.iValue.ToString
                    uLine(iRow).sUnit0 = resStrings.GetString("iSpeedUnit")
                    iRow = iRow + 1
                End If
            End If


            ' The engine-to-PTO loss row is added only when the view model has a value.
            If Me._printViewModel.CurrentTestEnginePTOLossPercent IsNot Nothing Then
                uLine(iRow).eFormat = Format.LabelAligned2
                uLine(iRow).sLabel = resStrings.GetString("iEnginePTOLoss")
                uLine(iRow).sValue0 = IIf(Me._printViewModel.CurrentTestEnginePTOLossPercent Is Nothing, String.Empty, Me._printViewModel.CurrentTestEnginePTOLossPercent.ToString)
                uLine(iRow).sUnit0 = "%"
                iRow = iRow + 1
            End If

            AddTwinLine(iRow, uLine, Format.LabelAligned2, Format.LabelText, resStrings.GetString("iFuelDensity"), resStrings.GetString("iFuelType"), muTestDetail(ReportSections.clsUnit), resStrings.GetString(ReportSections.clsUnit.FuelDensityUnitResource), muTestDetail.sFuelType)
            AddTwinLine(iRow, uLine, Format.LabelAligned2, Format.LabelAligned2, resStrings.GetString("iFuelFlow"), resStrings.GetString("iFuelTemperature"), muTestDetail.FuelFlow(ReportSections.clsUnit), resStrings.GetString(ReportSections.clsUnit.FuelFlowUnitResource), muTestDetail.uFuelTemperature, resStrings.GetString("iTemperatureUnit"))
            If Not IsNothing(muTestDetail.FuelConsumption(ReportSections.clsUnit)) Then
                uLine(iRow).eFormat = Format.LabelAligned2
                uLine(iRow).sLabel = resStrings.GetString("iFuelConsumption")
                uLine(iRow).sValue0 = muTestDetail.FuelConsumption(ReportSections.clsUnit)
                uLine(iRow).sUnit0 = resStrings.GetString(ReportSections.clsUnit.ComsumptionUnitResource)
                iRow = iRow + 1
            End If
            AddTwinLine(iRow, uLine, Format.LabelAligned2, Format.LabelAligned2, resStrings.GetString("iAltitude"), resStrings.GetString("iBarometricPressure"), muTestDetail.uAltitude, resStrings.GetString("iAltitudeUnit"), muTestDetail.uBarometricPressure, resStrings.GetString("iPressureUnit"))
            AddTwinLine(iRow, uLine, Format.LabelAligned2, Format.LabelAligned2, resStrings.GetString("iTemperature"), resStrings.GetString("iRelativeHumidity"), muTestDetail.uTemperature, resStrings.GetString("iTemperatureUnit"), muTestDetail.uRelativeHumidity, "%")
            ' Test duration is always shown, formatted by clsInfoTest.FormatDuration.
            uLine(iRow).eFormat = Format.LabelAligned1
            uLine(iRow).sLabel = resStrings.GetString("iTestDuration")
            uLine(iRow).sValue0 = clsInfoTest.FormatDuration(muTestDetail.iDuration)
            iRow = iRow + 1
            AddTwinLine(iRow, uLine, Format.LabelText, Format.LabelText, resStrings.GetString("iTestMode"), resStrings.GetString("iSoftVer"), resStrings.GetString(muTestDetail.TestTypeDescription), DynoMain.gclsLog.VersionString(muTestDetail.sWinSoftwareVer, "iVersionBrief"))
        Else
            ' Comparison form: one row per field, with both tests side by side.
            AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString("iPTOShaft"), muTestDetail.uPTOSpeed, muTestDetailCompare.uPTOSpeed, resStrings.GetString("iSpeedUnit"))
            ' Each test's rated speed is chosen by its own gearbox mode: PTO rated for
            ' GearBoxMode(1), engine rated otherwise. One row can therefore compare a PTO figure
            ' with an engine figure.
            If muTestDetail.sGearBoxMode = clsInfoTest.GearBoxMode(1) Then
                uTestRatedSpeed = muTestDetail.uTractor.uPTORatedSpeed
            Else
                uTestRatedSpeed = muTestDetail.uTractor.uEngineRatedSpeed
            End If
            If muTestDetailCompare.sGearBoxMode = clsInfoTest.GearBoxMode(1) Then
                uEngineRatedSpeed = muTestDetailCompare.uTractor.uPTORatedSpeed
            Else
                uEngineRatedSpeed = muTestDetailCompare.uTractor.uEngineRatedSpeed
            End If
            AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString("iRatedSpeed"), uTestRatedSpeed, uEngineRatedSpeed, resStrings.GetString("iSpeedUnit"))
            ' An extra engine rated speed row is added when the first test is in GearBoxMode(1)
            ' and either test has a view-model value; a missing side shows an empty string.
            If muTestDetail.sGearBoxMode = clsInfoTest.GearBoxMode(1) Then
                If Me._printViewModel.CurrentTestEngineRatedSpeedInDisplayUnitsRounded IsNot Nothing OrElse Me._printViewModel.AlternateTestEngineRatedSpeedInDisplayUnitsRounded IsNot Nothing Then
                    AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString("iEngineRatedSpeed"), CStr(IIf(Me._printViewModel.CurrentTestEngineRatedSpeedInDisplayUnitsRounded Is Nothing, String.Empty, Me._printViewModel.CurrentTestEngineRatedSpeedInDisplayUnitsRounded.ToString)), CStr(IIf(Me._printViewModel.AlternateTestEngineRatedSpeedInDisplayUnitsRounded Is Nothing, String.Empty, Me._printViewModel.AlternateTestEngineRatedSpeedInDisplayUnitsRounded.ToString)), Me._printViewModel.SpeedUnitDescription)
                End If
            End If
            If Me._printViewModel.CurrentTestEnginePTOLossPercent IsNot Nothing OrElse Me._printViewModel.AlternateTestEnginePTOLossPercent IsNot Nothing Then
                AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString("iEnginePTOLoss"), CStr(IIf(Me._printViewModel.CurrentTestEnginePTOLossPercent Is Nothing, String.Empty, Me._printViewModel.CurrentTestEnginePTOLossPercent.ToString)), CStr(IIf(Me._printViewModel.AlternateTestEnginePTOLossPercent Is Nothing, String.Empty, Me._printViewModel.AlternateTestEnginePTOLossPercent.ToString)), "%")
            End If
            AddCompareLine(iRow, uLine, Format.LabelText, resStrings.GetString("iFuelType"), muTestDetail.sFuelType, muTestDetailCompare.sFuelType)
            AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString("iFuelTemperature"), muTestDetail.uFuelTemperature, muTestDetailCompare.uFuelTemperature, resStrings.GetString("iTemperatureUnit"))
            AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString("iFuelDensity"), muTestDetail(ReportSections.clsUnit), muTestDetailCompare(ReportSections.clsUnit), resStrings.GetString(ReportSections.clsUnit.FuelDensityUnitResource))
            AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString("iFuelFlow"), muTestDetail.FuelFlow(ReportSections.clsUnit), muTestDetailCompare.FuelFlow(ReportSections.clsUnit), resStrings.GetString(ReportSections.clsUnit.FuelFlowUnitResource))
            AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString("iFuelConsumption"), muTestDetail.FuelConsumption(ReportSections.clsUnit), muTestDetailCompare.FuelConsumption(ReportSections.clsUnit), resStrings.GetString(ReportSections.clsUnit.ComsumptionUnitResource))
            AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString("iAltitude"), muTestDetail.uAltitude, muTestDetailCompare.uAltitude, resStrings.GetString("iAltitudeUnit"))
            AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString("iBarometricPressure"), muTestDetail.uBarometricPressure, muTestDetailCompare.uBarometricPressure, resStrings.GetString("iPressureUnit"))
            AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString("iTemperature"), muTestDetail.uTemperature, muTestDetailCompare.uTemperature, resStrings.GetString("iTemperatureUnit"))
            AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString("iRelativeHumidity"), muTestDetail.uRelativeHumidity, muTestDetailCompare.uRelativeHumidity, "%")
            AddCompareLine(iRow, uLine, Format.LabelAligned1, resStrings.GetString("iTestDuration"), clsInfoTest.FormatDuration(muTestDetail.iDuration), clsInfoTest.FormatDuration(muTestDetailCompare.iDuration))
            AddCompareLine(iRow, uLine, Format.LabelAligned3, resStrings.GetString("iTestMode"), resStrings.GetString(muTestDetail.TestTypeDescription), resStrings.GetString(muTestDetailCompare.TestTypeDescription))
            AddCompareLine(iRow, uLine, Format.LabelAligned1, resStrings.GetString("iSoftVer"), DynoMain.gclsLog.VersionString(muTestDetail.sWinSoftwareVer, "iVersionBrief"), DynoMain.gclsLog.VersionString(muTestDetailCompare.sWinSoftwareVer, "iVersionBrief"))
        End If
        'Case True - print, false - calculate depth first.
        Return PrintText(bPrint, bFirstSection, grfx, rectf, itemName, uLine, fntTitle, fntText)
    End Function
    ''' <summary>
    ''' Headline results: high idle, PTO speed, rated and maximum power and torque, each with the
    ''' speed where it occurs. Power is formatted to one decimal, torque and speed to none. Up to 12
    ''' rows.
    ''' </summary>
    Private Function PrintResults(ByVal bPrint As Boolean, ByRef bFirstSection As Boolean, grfx As System.Drawing.Graphics, rectf As System.Drawing.RectangleF, resStrings As System.Resources.ResourceManager, fntTitle As Font, fntText As Font) As Single
        Dim itemName As String = _printViewModel.ResultsDescription
        Dim uLine(11) As LineOutput
        Dim iRow As Integer = 0
        Dim TempSpeed As String

        If mbNormalReport Then
            uLine(iRow).eFormat = Format.LabelAligned4
            uLine(iRow).sLabel = resStrings.GetString("iHighIdle")
            uLine(iRow).sValue0 = String.Format("{0:0.0}", Me._printViewModel.CurrentTestHighIdlePowerInDisplayUnitsRounded)
            uLine(iRow).sValue2 = String.Format("{0:0}", Me._printViewModel.CurrentTestHighIdleSpeedInDisplayUnitsRounded)
            uLine(iRow).sUnit0 = Me._printViewModel.PowerUnitDescription
            uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
            iRow += 1
            ' The PTO speed row is added only when the test recorded a PTO speed.
            If Not muTestDetail.uPTOSpeed.IsNull Then
                uLine(iRow).eFormat = Format.LabelAligned4
                uLine(iRow).sLabel = resStrings.GetString("iPTOSpeed")
                uLine(iRow).sValue0 = String.Format("{0:0.0}", Me._printViewModel.CurrentTestPTOSpeedPowerInDisplayUnitsRounded)
                uLine(iRow).sValue2 = String.Format("{0:0}", Me._printViewModel.CurrentTestPTOSpeedPowerSpeedInDisplayUnitsRounded)
                uLine(iRow).sUnit0 = Me._printViewModel.PowerUnitDescription
                uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
                iRow += 1
            End If
            ' Rated power and torque rows need a rated speed that matches how the test ran: a PTO
            ' rated speed with a PTO speed, or an engine rated speed without one. For example, a
            ' test with a PTO speed but only an engine rated speed gets no rated rows.
            If (Not muTestDetail.uTractor.uPTORatedSpeed.IsNull And Not muTestDetail.uPTOSpeed.IsNull) OrElse
            (Not muTestDetail.uTractor.uEngineRatedSpeed.IsNull And muTestDetail.uPTOSpeed.IsNull) Then
                uLine(iRow).eFormat = Format.LabelAligned4
                uLine(iRow).sLabel = resStrings.GetString("iRatedPower")
                uLine(iRow).sValue0 = String.Format("{0:0.0}", Me._printViewModel.CurrentTestRatedPowerInDisplayUnitsRounded)
                uLine(iRow).sValue2 = String.Format("{0:0}", Me._printViewModel.CurrentTestRatedPowerSpeedInDisplayUnitsRounded)
                uLine(iRow).sUnit0 = Me._printViewModel.PowerUnitDescription
                uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
                iRow += 1
                uLine(iRow).eFormat = Format.LabelAligned4
                uLine(iRow).sLabel = resStrings.GetString("iRatedTorque")
                uLine(iRow).sValue0 = String.Format("{0:0}", Me._printViewModel.CurrentTestRatedTorqueInDisplayUnitsRounded)
                uLine(iRow).sValue2 = String.Format("{0:0}", Me._printViewModel.CurrentTestRatedTorqueSpeedInDisplayUnitsRounded)
                uLine(iRow).sUnit0 = Me._printViewModel.TorqueUnitDescription
                uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
                iRow += 1
                TempSpeed = "iTorqueReserve"
            Else
                TempSpeed = "iTorqueBackup"
            End If

            TempSpeed = "iTorqueReserve"

            uLine(iRow).eFormat = Format.LabelAligned4
            uLine(iRow).sLabel = resStrings.GetString("iMaxPower")
            uLine(iRow).sValue0 = String.Format("{0:0.0}", Me._printViewModel.CurrentTestMaxPowerInDisplayUnitsRounded)
            uLine(iRow).sValue2 = String.Format("{0:0}", Me._printViewModel.CurrentTestMaxPowerSpeedInDisplayUnitsRounded)
            uLine(iRow).sUnit0 = Me._printViewModel.PowerUnitDescription
            uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
            iRow += 1
            uLine(iRow).eFormat = Format.LabelAligned4
            uLine(iRow).sLabel = resStrings.GetString("iMaxTorque")
            uLine(iRow).sValue0 = String.Format("{0:0}", Me._printViewModel.CurrentTestMaxTorqueInDisplayUnitsRounded)
            uLine(iRow).sValue2 = String.Format("{0:0}", Me._printViewModel.CurrentTestMaxTorqueSpeedInDisplayUnitsRounded)
            uLine(iRow).sUnit0 = Me._printViewModel.TorqueUnitDescription
            uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
            iRow += 1
            ' The torque reserve row is always added. Without a stored value it has only its
            ' label, one label line tall.
            uLine(iRow).eFormat = Format.LabelAligned2
            uLine(iRow).sLabel = resStrings.GetString(TempSpeed)
            If Len(muTestDetail.sTorqueReserve) > 0 Then
                uLine(iRow).sValue0 = muTestDetail.sTorqueReserve
                uLine(iRow).sUnit0 = "%"
            Else
                uLine(iRow).sValue0 = Nothing
                uLine(iRow).sUnit0 = Nothing
            End If
        Else
            ' Switched decides which view-model figures pair with which test. When set, the
            ' Alternate figures fill the left pair with muTestDetail and the Current ones fill the
            ' right pair with muTestDetailCompare; when not set, it is the other way round. Each
            ' side is filled only if its own test qualifies.
            If Me._printViewModel.Switched Then
                AddCompareLine(iRow, uLine, Format.LabelAligned4, resStrings.GetString("iHighIdle"),
                               String.Format("{0:0.0}", Me._printViewModel.AlternateTestHighIdlePowerInDisplayUnitsRounded), String.Format("{0:0}", Me._printViewModel.AlternateTestHighIdleSpeedInDisplayUnitsRounded),
                               String.Format("{0:0.0}", Me._printViewModel.CurrentTestHighIdlePowerInDisplayUnitsRounded), String.Format("{0:0}", Me._printViewModel.CurrentTestHighIdleSpeedInDisplayUnitsRounded),
                               Me._printViewModel.PowerUnitDescription, Me._printViewModel.SpeedUnitDescription)
                ' The PTO speed row appears if either test has a PTO speed. A side without one
                ' keeps Nothing values, and PrintTextLoop draws no unit for it.
                If muTestDetail.uPTOSpeed.IsNull = False OrElse muTestDetailCompare.uPTOSpeed.IsNull = False Then
                    uLine(iRow).eFormat = Format.LabelAligned4
                    uLine(iRow).sLabel = resStrings.GetString("iPTOSpeed")
                    If muTestDetail.uPTOSpeed.IsNull = False Then
                        uLine(iRow).sValue0 = String.Format("{0:0.0}", Me._printViewModel.AlternateTestPTOSpeedPowerInDisplayUnitsRounded)
                        uLine(iRow).sValue1 = String.Format("{0:0}", Me._printViewModel.AlternateTestPTOSpeedPowerSpeedInDisplayUnitsRounded)
                    End If
                    If muTestDetailCompare.uPTOSpeed.IsNull = False Then
                        uLine(iRow).sValue2 = String.Format("{0:0.0}", Me._printViewModel.CurrentTestPTOSpeedPowerInDisplayUnitsRounded)
                        uLine(iRow).sValue3 = String.Format("{0:0}", Me._printViewModel.CurrentTestPTOSpeedPowerSpeedInDisplayUnitsRounded)
                    End If
                    uLine(iRow).sUnit0 = Me._printViewModel.PowerUnitDescription
                    uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
                    iRow += 1
                End If
                ' Rated rows appear when either test meets the single-test rule: a PTO rated speed
                ' with a PTO speed, or an engine rated speed without one. Each side is filled only
                ' if its own test meets the rule.
                If (muTestDetail.uTractor.uPTORatedSpeed.IsNull = False AndAlso muTestDetail.uPTOSpeed.IsNull = False) _
                OrElse (muTestDetail.uTractor.uEngineRatedSpeed.IsNull = False AndAlso muTestDetail.uPTOSpeed.IsNull = True) _
                OrElse (muTestDetailCompare.uTractor.uPTORatedSpeed.IsNull = False AndAlso muTestDetailCompare.uPTOSpeed.IsNull = False) _
                OrElse (muTestDetailCompare.uTractor.uEngineRatedSpeed.IsNull = False AndAlso muTestDetailCompare.uPTOSpeed.IsNull = True) Then
                    uLine(iRow).eFormat = Format.LabelAligned4
                    uLine(iRow).sLabel = resStrings.GetString("iRatedPower")
                    If (muTestDetail.uTractor.uPTORatedSpeed.IsNull = False AndAlso muTestDetail.uPTOSpeed.IsNull = False) _
                    OrElse (muTestDetail.uTractor.uEngineRatedSpeed.IsNull = False AndAlso muTestDetail.uPTOSpeed.IsNull = True) Then
                        uLine(iRow).sValue0 = String.Format("{0:0.0}", Me._printViewModel.AlternateTestRatedPowerInDisplayUnitsRounded)
                        uLine(iRow).sValue1 = String.Format("{0:0}", Me._printViewModel.AlternateTestRatedPowerSpeedInDisplayUnitsRounded)
                    End If
                    If (muTestDetailCompare.uTractor.uPTORatedSpeed.IsNull = False AndAlso muTestDetailCompare.uPTOSpeed.IsNull = False) _
                    OrElse (muTestDetailCompare.uTractor.uEngineRatedSpeed.IsNull = False AndAlso muTestDetailCompare.uPTOSpeed.IsNull = True) Then
                        uLine(iRow).sValue2 = String.Format("{0:0.0}", Me._printViewModel.CurrentTestRatedPowerInDisplayUnitsRounded)
                        uLine(iRow).sValue3 = String.Format("{0:0}", Me._printViewModel.CurrentTestRatedPowerSpeedInDisplayUnitsRounded)
                    End If
                    uLine(iRow).sUnit0 = Me._printViewModel.PowerUnitDescription
                    uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
                    iRow += 1
                    uLine(iRow).eFormat = Format.LabelAligned4
                    uLine(iRow).sLabel = resStrings.GetString("iRatedTorque")
                    If (muTestDetail.uTractor.uPTORatedSpeed.IsNull = False AndAlso muTestDetail.uPTOSpeed.IsNull = False) _
                    OrElse (muTestDetail.uTractor.uEngineRatedSpeed.IsNull = False AndAlso muTestDetail.uPTOSpeed.IsNull = True) Then
                        uLine(iRow).sValue0 = String.Format("{0:0}", Me._printViewModel.AlternateTestRatedTorqueInDisplayUnitsRounded)
                        uLine(iRow).sValue1 = String.Format("{0:0}", Me._printViewModel.AlternateTestRatedTorqueSpeedInDisplayUnitsRounded)
                    End If
                    If (muTestDetailCompare.uTractor.uPTORatedSpeed.IsNull = False AndAlso muTestDetailCompare.uPTOSpeed.IsNull = False) _
                    OrElse (muTestDetailCompare.uTractor.uEngineRatedSpeed.IsNull = False AndAlso muTestDetailCompare.uPTOSpeed.IsNull = True) Then
                        uLine(iRow).sValue2 = String.Format("{0:0}", Me._printViewModel.CurrentTestRatedTorqueInDisplayUnitsRounded)
                        uLine(iRow).sValue3 = String.Format("{0:0}", Me._printViewModel.CurrentTestRatedTorqueSpeedInDisplayUnitsRounded)
                    End If
                    uLine(iRow).sUnit0 = Me._printViewModel.TorqueUnitDescription
                    uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
                    iRow += 1
                End If
                uLine(iRow).eFormat = Format.LabelAligned4
                uLine(iRow).sLabel = resStrings.GetString("iMaxPower")
                uLine(iRow).sValue0 = String.Format("{0:0.0}", Me._printViewModel.AlternateTestMaxPowerInDisplayUnitsRounded)
                uLine(iRow).sValue1 = String.Format("{0:0}", Me._printViewModel.AlternateTestMaxPowerSpeedInDisplayUnitsRounded)
                uLine(iRow).sValue2 = String.Format("{0:0.0}", Me._printViewModel.CurrentTestMaxPowerInDisplayUnitsRounded)
                uLine(iRow).sValue3 = String.Format("{0:0}", Me._printViewModel.CurrentTestMaxPowerSpeedInDisplayUnitsRounded)
                uLine(iRow).sUnit0 = Me._printViewModel.PowerUnitDescription
                uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
                iRow += 1
                uLine(iRow).eFormat = Format.LabelAligned4
                uLine(iRow).sLabel = resStrings.GetString("iMaxTorque")
                uLine(iRow).sValue0 = String.Format("{0:0}", Me._printViewModel.AlternateTestMaxTorqueInDisplayUnitsRounded)
                uLine(iRow).sValue1 = String.Format("{0:0}", Me._printViewModel.AlternateTestMaxTorqueSpeedInDisplayUnitsRounded)
                uLine(iRow).sValue2 = String.Format("{0:0}", Me._printViewModel.CurrentTestMaxTorqueInDisplayUnitsRounded)
                uLine(iRow).sValue3 = String.Format("{0:0}", Me._printViewModel.CurrentTestMaxTorqueSpeedInDisplayUnitsRounded)
                uLine(iRow).sUnit0 = Me._printViewModel.TorqueUnitDescription
                uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
                iRow += 1
            Else
                AddCompareLine(iRow, uLine, Format.LabelAligned4, resStrings.GetString("iHighIdle"),
                               String.Format("{0:0.0}", Me._printViewModel.CurrentTestHighIdlePowerInDisplayUnitsRounded), String.Format("{0:0}", Me._printViewModel.CurrentTestHighIdleSpeedInDisplayUnitsRounded),
                               String.Format("{0:0.0}", Me._printViewModel.AlternateTestHighIdlePowerInDisplayUnitsRounded), String.Format("{0:0}", Me._printViewModel.AlternateTestHighIdleSpeedInDisplayUnitsRounded),
                               Me._printViewModel.PowerUnitDescription, Me._printViewModel.SpeedUnitDescription)
                If muTestDetail.uPTOSpeed.IsNull = False OrElse muTestDetailCompare.uPTOSpeed.IsNull = False Then
                    uLine(iRow).eFormat = Format.LabelAligned4
                    uLine(iRow).sLabel = resStrings.GetString("iPTOSpeed")
                    If muTestDetail.uPTOSpeed.IsNull = False Then
                        uLine(iRow).sValue0 = String.Format("{0:0.0}", Me._printViewModel.CurrentTestPTOSpeedPowerInDisplayUnitsRounded)
                        uLine(iRow).sValue1 = String.Format("{0:0}", Me._printViewModel.CurrentTestPTOSpeedPowerSpeedInDisplayUnitsRounded)
                    End If
                    If muTestDetailCompare.uPTOSpeed.IsNull = False Then
                        uLine(iRow).sValue2 = String.Format("{0:0.0}", Me._printViewModel.AlternateTestPTOSpeedPowerInDisplayUnitsRounded)
                        uLine(iRow).sValue3 = String.Format("{0:0}", Me._printViewModel.AlternateTestPTOSpeedPowerSpeedInDisplayUnitsRounded)
                    End If
                    uLine(iRow).sUnit0 = Me._printViewModel.PowerUnitDescription
                    uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
                    iRow += 1
                End If
                If (muTestDetail.uTractor.uPTORatedSpeed.IsNull = False AndAlso muTestDetail.uPTOSpeed.IsNull = False) _
                OrElse (muTestDetail.uTractor.uEngineRatedSpeed.IsNull = False AndAlso muTestDetail.uPTOSpeed.IsNull = True) _
                OrElse (muTestDetailCompare.uTractor.uPTORatedSpeed.IsNull = False AndAlso muTestDetailCompare.uPTOSpeed.IsNull = False) _
                OrElse (muTestDetailCompare.uTractor.uEngineRatedSpeed.IsNull = False AndAlso muTestDetailCompare.uPTOSpeed.IsNull = True) Then
                    uLine(iRow).eFormat = Format.LabelAligned4
                    uLine(iRow).sLabel = resStrings.GetString("iRatedPower")
                    If (muTestDetail.uTractor.uPTORatedSpeed.IsNull = False AndAlso muTestDetail.uPTOSpeed.IsNull = False) _
                    OrElse (muTestDetail.uTractor.uEngineRatedSpeed.IsNull = False AndAlso muTestDetail.uPTOSpeed.IsNull = True) Then
                        uLine(iRow).sValue0 = String.Format("{0:0.0}", Me._printViewModel.CurrentTestRatedPowerInDisplayUnitsRounded)
                        uLine(iRow).sValue1 = String.Format("{0:0}", Me._printViewModel.CurrentTestRatedPowerSpeedInDisplayUnitsRounded)
                    End If
                    If (muTestDetailCompare.uTractor.uPTORatedSpeed.IsNull = False AndAlso muTestDetailCompare.uPTOSpeed.IsNull = False) _
                    OrElse (muTestDetailCompare.uTractor.uEngineRatedSpeed.IsNull = False AndAlso muTestDetailCompare.uPTOSpeed.IsNull = True) Then
                        uLine(iRow).sValue2 = String.Format("{0:0.0}", Me._printViewModel.AlternateTestRatedPowerInDisplayUnitsRounded)
                        uLine(iRow).sValue3 = String.Format("{0:0}", Me._printViewModel.AlternateTestRatedPowerSpeedInDisplayUnitsRounded)
                    End If
                    uLine(iRow).sUnit0 = Me._printViewModel.PowerUnitDescription
                    uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
                    iRow += 1
                    uLine(iRow).eFormat = Format.LabelAligned4
                    uLine(iRow).sLabel = resStrings.GetString("iRatedTorque")
                    If (muTestDetail.uTractor.uPTORatedSpeed.IsNull = False AndAlso muTestDetail.uPTOSpeed.IsNull = False) _
                    OrElse (muTestDetail.uTractor.uEngineRatedSpeed.IsNull = False AndAlso muTestDetail.uPTOSpeed.IsNull = True) Then
                        uLine(iRow).sValue0 = String.Format("{0:0}", Me._printViewModel.CurrentTestRatedTorqueInDisplayUnitsRounded)
                        uLine(iRow).sValue1 = String.Format("{0:0}", Me._printViewModel.CurrentTestRatedTorqueSpeedInDisplayUnitsRounded)
                    End If
                    If (muTestDetailCompare.uTractor.uPTORatedSpeed.IsNull = False AndAlso muTestDetailCompare.uPTOSpeed.IsNull = False) _
                    OrElse (muTestDetailCompare.uTractor.uEngineRatedSpeed.IsNull = False AndAlso muTestDetailCompare.uPTOSpeed.IsNull = True) Then
                        uLine(iRow).sValue2 = String.Format("{0:0}", Me._printViewModel.AlternateTestRatedTorqueInDisplayUnitsRounded)
                        uLine(iRow).sValue3 = String.Format("{0:0}", Me._printViewModel.AlternateTestRatedTorqueSpeedInDisplayUnitsRounded)
                    End If
                    uLine(iRow).sUnit0 = Me._printViewModel.TorqueUnitDescription
                    uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
                    iRow += 1
                End If
                uLine(iRow).eFormat = Format.LabelAligned4
                uLine(iRow).sLabel = resStrings.GetString("iMaxPower")
                uLine(iRow).sValue0 = String.Format("{0:0.0}", Me._printViewModel.CurrentTestMaxPowerInDisplayUnitsRounded)
                uLine(iRow).sValue1 = String.Format("{0:0}", Me._printViewModel.CurrentTestMaxPowerSpeedInDisplayUnitsRounded)
                uLine(iRow).sValue2 = String.Format("{0:0.0}", Me._printViewModel.AlternateTestMaxPowerInDisplayUnitsRounded)
                uLine(iRow).sValue3 = String.Format("{0:0}", Me._printViewModel.AlternateTestMaxPowerSpeedInDisplayUnitsRounded)
                uLine(iRow).sUnit0 = Me._printViewModel.PowerUnitDescription
                uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
                iRow += 1
                uLine(iRow).eFormat = Format.LabelAligned4
                uLine(iRow).sLabel = resStrings.GetString("iMaxTorque")
                uLine(iRow).sValue0 = String.Format("{0:0}", Me._printViewModel.CurrentTestMaxTorqueInDisplayUnitsRounded)
                uLine(iRow).sValue1 = String.Format("{0:0}", Me._printViewModel.CurrentTestMaxTorqueSpeedInDisplayUnitsRounded)
                uLine(iRow).sValue2 = String.Format("{0:0}", Me._printViewModel.AlternateTestMaxTorqueInDisplayUnitsRounded)
                uLine(iRow).sValue3 = String.Format("{0:0}", Me._printViewModel.AlternateTestMaxTorqueSpeedInDisplayUnitsRounded)
                uLine(iRow).sUnit0 = Me._printViewModel.TorqueUnitDescription
                uLine(iRow).sUnit1 = Me._printViewModel.SpeedUnitDescription
                iRow += 1
            End If
            ' Torque reserve: one shared row when both tests agree on whether a PTO rated speed
            ' exists. Otherwise there are two rows, each carrying one test's value and Nothing for
            ' the other.
            If muTestDetail.uTractor.uPTORatedSpeed.IsNull = muTestDetailCompare.uTractor.uPTORatedSpeed.IsNull Then
                If muTestDetail.uTractor.uPTORatedSpeed.IsNull = False Then
                    TempSpeed = "iTorqueReserve"
                Else
                    TempSpeed = "iTorqueBackup"
                End If
                TempSpeed = "iTorqueReserve"
                AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString(TempSpeed), muTestDetail.sTorqueReserve, muTestDetailCompare.sTorqueReserve, "%")
            Else
                If muTestDetail.uTractor.uPTORatedSpeed.IsNull = False Then
                    TempSpeed = "iTorqueReserve"
                Else
                    TempSpeed = "iTorqueBackup"
                End If
                TempSpeed = "iTorqueReserve"
                AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString(TempSpeed), muTestDetail.sTorqueReserve, CStr(Nothing), "%")
                If muTestDetailCompare.uTractor.uPTORatedSpeed.IsNull = False Then
                    TempSpeed = "iTorqueReserve"
                Else
                    TempSpeed = "iTorqueBackup"
                End If
                TempSpeed = "iTorqueReserve"
                AddCompareLine(iRow, uLine, Format.LabelAligned2, resStrings.GetString(TempSpeed), CStr(Nothing), muTestDetailCompare.sTorqueReserve, "%")
            End If
        End If
        'Case True - print, false - calculate depth first.
        Return PrintText(bPrint, bFirstSection, grfx, rectf, itemName, uLine, fntTitle, fntText)
    End Function
    ''' <summary>
    ''' Closing block. It starts with the logo image from the configured file or, without one, the
    ''' tester's details. Comments and tester name follow when present, each after a blank row. Last
    ''' comes the iSigned and iDate twin row, with no values. 1 + 2 + 2 + 2 = 7 rows fill the array
    ''' exactly.
    ''' </summary>
    Private Function PrintTestedBy(ByVal bPrint As Boolean, ByRef bFirstSection As Boolean, grfx As System.Drawing.Graphics, rectf As System.Drawing.RectangleF, fImageHeight As Single, resStrings As System.Resources.ResourceManager, fntTitle As Font, fntText As Font) As Single
        Dim imgReport As Image = Nothing
        Dim itemName As String = resStrings.GetString("tTestedBy")
        Dim uLine(6) As LineOutput
        Dim iRow As Integer = 0
        Dim fHeight As Single

        Try
            ' The file is opened on every call, so the measure pass and the print pass each load
            ' and dispose their own copy. A missing file or a failed load falls back to the tester
            ' details text.
            If Len(My.Settings.RepLogoImage) > 0 AndAlso IO.File.Exists(My.Settings.RepLogoImage) Then imgReport = Image.FromFile(My.Settings.RepLogoImage)
        Catch ex As Exception
            imgReport = Nothing
        End Try
        If IsNothing(imgReport) Then
            If Len(muTester.sDetails) > 0 Then
                uLine(iRow).eFormat = Format.FullWidthText
                uLine(iRow).sValue0 = muTester.sDetails
                iRow = iRow + 1
            End If
        Else
            uLine(iRow).eFormat = Format.Image
            uLine(iRow).imgReport = imgReport
            uLine(iRow).fImageHeight = fImageHeight
            iRow = iRow + 1
        End If
        If Len(muTestDetail.sComments) > 0 Then
            uLine(iRow).eFormat = Format.BlankLine
            iRow = iRow + 1
            uLine(iRow).eFormat = Format.LabelText
            uLine(iRow).sLabel = resStrings.GetString("iComments")
            uLine(iRow).sValue0 = muTestDetail.sComments
            iRow = iRow + 1
        End If

        If Len(muTestDetail.sTestedBy) > 0 Then
            uLine(iRow).eFormat = Format.BlankLine
            iRow = iRow + 1
            uLine(iRow).eFormat = Format.LabelText
            uLine(iRow).sLabel = resStrings.GetString("iTestedBy")
            uLine(iRow).sValue0 = muTestDetail.sTestedBy
            iRow = iRow + 1
        End If
        uLine(iRow).eFormat = Format.BlankLine
        iRow = iRow + 1
        uLine(iRow).eFormat = Format.LabelText
        uLine(iRow).sLabel = resStrings.GetString("iSigned")
        uLine(iRow).eFormatTwin = Format.LabelText
        uLine(iRow).sLabelTwin = resStrings.GetString("iDate")
        uLine(iRow).bTwin = True
        fHeight = PrintText(bPrint, bFirstSection, grfx, rectf, itemName, uLine, fntTitle, fntText)
        ' The image is released once PrintText has finished with it in both passes.
        If Not IsNothing(imgReport) Then imgReport.Dispose()
        Return fHeight
    End Function
    ''' <summary>
    ''' Twin-row builders. Each overload writes a row only when at least one half has something. It
    ''' puts the left value in sValue0 and the right value in sValue2, then advances piRow. Nullable
    ''' database integers become text, or Nothing when null, and a unit is set only for a half that
    ''' has a value. This string and string overload treats an empty string as absent.
    ''' </summary>
    Private Sub AddTwinLine(ByRef piRow As Integer, ByRef puLineList() As LineOutput, ByVal eFormat As Format, ByVal eFormatTwin As Format, ByVal sLabel0 As String, ByVal sLabel1 As String, ByVal sValue0 As String, ByVal sValue1 As String)
        If Len(sValue0) > 0 OrElse Len(sValue1) > 0 Then
            puLineList(piRow).eFormat = eFormat
            puLineList(piRow).sLabel = sLabel0
            puLineList(piRow).sValue0 = sValue0
            puLineList(piRow).eFormatTwin = eFormatTwin
            puLineList(piRow).sLabelTwin = sLabel1
            puLineList(piRow).sValue2 = sValue1
            puLineList(piRow).bTwin = True
            piRow = piRow + 1
        End If
    End Sub
    ''' <summary>
    ''' The left value is a nullable integer and the right is text.
    ''' </summary>
    Private Sub AddTwinLine(ByRef piRow As Integer, ByRef puLineList() As LineOutput, ByVal eFormat As Format, ByVal eFormatTwin As Format, ByVal sLabel0 As String, ByVal sLabel1 As String, ByVal uValue0 As OleDatabase.DBinteger, ByVal sValue1 As String)
        If uValue0.IsNull = False OrElse Len(sValue1) > 0 Then
            puLineList(piRow).eFormat = eFormat
            puLineList(piRow).sLabel = sLabel0
            puLineList(piRow).sValue0 = IIf(Not uValue0.IsNull, uValue0.iValue.ToString, Nothing)
            puLineList(piRow).eFormatTwin = eFormatTwin
            puLineList(piRow).sLabelTwin = sLabel1
            puLineList(piRow).sValue2 = sValue1
            puLineList(piRow).bTwin = True
            piRow = piRow + 1
        End If
    End Sub
    ''' <summary>
    ''' The left value is text and the right is a nullable integer.
    ''' </summary>
    Private Sub AddTwinLine(ByRef piRow As Integer, ByRef puLineList() As LineOutput, ByVal eFormat As Format, ByVal eFormatTwin As Format, ByVal sLabel0 As String, ByVal sLabel1 As String, ByVal sValue0 As String, ByVal uValue1 As OleDatabase.DBinteger)
        If Len(sValue0) > 0 OrElse Not uValue1.IsNull Then
            puLineList(piRow).eFormat = eFormat
            puLineList(piRow).sLabel = sLabel0
            puLineList(piRow).sValue0 = sValue0
            puLineList(piRow).eFormatTwin = eFormatTwin
            puLineList(piRow).sLabelTwin = sLabel1
            puLineList(piRow).sValue2 = IIf(Not uValue1.IsNull, uValue1.iValue.ToString, Nothing)
            puLineList(piRow).bTwin = True
            piRow = piRow + 1
        End If
    End Sub
    ''' <summary>
    ''' Both halves are nullable integers, with no units.
    ''' </summary>
    Private Sub AddTwinLine(ByRef piRow As Integer, ByRef puLineList() As LineOutput, ByVal eFormat As Format, ByVal eFormatTwin As Format, ByVal sLabel0 As String, ByVal sLabel1 As String, ByVal uValue0 As OleDatabase.DBinteger, ByVal uValue1 As OleDatabase.DBinteger)
        If uValue0.IsNull = False OrElse uValue1.IsNull = False Then
            puLineList(piRow).eFormat = eFormat
            puLineList(piRow).sLabel = sLabel0
            puLineList(piRow).sValue0 = IIf(uValue0.IsNull = False, uValue0.iValue.ToString, Nothing)
            puLineList(piRow).eFormatTwin = eFormatTwin
            puLineList(piRow).sLabelTwin = sLabel1
            puLineList(piRow).sValue2 = IIf(uValue1.IsNull = False, uValue1.iValue.ToString, Nothing)
            puLineList(piRow).bTwin = True
            piRow = piRow + 1
        End If
    End Sub
    ''' <summary>
    ''' Both halves are nullable integers, each with its unit.
    ''' </summary>
    Private Sub AddTwinLine(ByRef piRow As Integer, ByRef puLineList() As LineOutput, ByVal eFormat As Format, ByVal eFormatTwin As Format, ByVal sLabel0 As String, ByVal sLabel1 As String, ByVal uValue0 As OleDatabase.DBinteger, ByVal sUnit0 As String, ByVal uValue2 As OleDatabase.DBinteger, ByVal sUnit1 As String)
        If uValue0.IsNull = False OrElse uValue2.IsNull = False Then
            puLineList(piRow).eFormat = eFormat
            puLineList(piRow).sLabel = sLabel0
            puLineList(piRow).sValue0 = IIf(uValue0.IsNull = False, uValue0.iValue.ToString, Nothing)
            puLineList(piRow).sUnit0 = IIf(uValue0.IsNull = False, sUnit0, Nothing)
            puLineList(piRow).eFormatTwin = eFormatTwin
            puLineList(piRow).sLabelTwin = sLabel1
            puLineList(piRow).sValue2 = IIf(uValue2.IsNull = False, uValue2.iValue.ToString, Nothing)
            puLineList(piRow).sUnit1 = IIf(uValue2.IsNull = False, sUnit1, Nothing)
            puLineList(piRow).bTwin = True
            piRow = piRow + 1
        End If
    End Sub
    ''' <summary>
    ''' Unlike the Len-based overloads, this one tests for Nothing, so an empty left string still
    ''' produces a row and gets its unit.
    ''' </summary>
    Private Sub AddTwinLine(ByRef piRow As Integer, ByRef puLineList() As LineOutput, ByVal eFormat As Format, ByVal eFormatTwin As Format, ByVal sLabel0 As String, ByVal sLabel1 As String, ByVal sValue0 As String, ByVal sUnit0 As String, ByVal uValue2 As OleDatabase.DBinteger, ByVal sUnit1 As String)
        If IsNothing(sValue0) = False OrElse uValue2.IsNull = False Then
            puLineList(piRow).eFormat = eFormat
            puLineList(piRow).sLabel = sLabel0
            puLineList(piRow).sValue0 = IIf(IsNothing(sValue0) = False, sValue0, Nothing)
            puLineList(piRow).sUnit0 = IIf(IsNothing(sValue0) = False, sUnit0, Nothing)
            puLineList(piRow).eFormatTwin = eFormatTwin
            puLineList(piRow).sLabelTwin = sLabel1
            puLineList(piRow).sValue2 = IIf(uValue2.IsNull = False, uValue2.iValue.ToString, Nothing)
            puLineList(piRow).sUnit1 = IIf(uValue2.IsNull = False, sUnit1, Nothing)
            puLineList(piRow).bTwin = True
            piRow = piRow + 1
        End If
    End Sub
    ''' <summary>
    ''' Also tests for Nothing: a row is added when either string is not Nothing, even if it is
    ''' empty. Only the left side carries a unit.
    ''' </summary>
    Private Sub AddTwinLine(ByRef piRow As Integer, ByRef puLineList() As LineOutput, ByVal eFormat As Format, ByVal eFormatTwin As Format, ByVal sLabel0 As String, ByVal sLabel1 As String, ByVal sValue0 As String, ByVal sUnit0 As String, ByVal sValue2 As String)
        If IsNothing(sValue0) = False OrElse IsNothing(sValue2) = False Then
            puLineList(piRow).eFormat = eFormat
            puLineList(piRow).sLabel = sLabel0
            puLineList(piRow).sValue0 = IIf(IsNothing(sValue0) = False, sValue0, Nothing)
            puLineList(piRow).sUnit0 = IIf(IsNothing(sValue0) = False, sUnit0, Nothing)
            puLineList(piRow).eFormatTwin = eFormatTwin
            puLineList(piRow).sLabelTwin = sLabel1
            puLineList(piRow).sValue2 = IIf(IsNothing(sValue2) = False, sValue2, Nothing)
            puLineList(piRow).bTwin = True
            piRow = piRow + 1
        End If
    End Sub
    ''' <summary>
    ''' The left value is text, where empty counts as absent; the right is a nullable integer with a
    ''' unit.
    ''' </summary>
    Private Sub AddTwinLine(ByRef piRow As Integer, ByRef puLineList() As LineOutput, ByVal eFormat As Format, ByVal eFormatTwin As Format, ByVal sLabel0 As String, ByVal sLabel1 As String, ByVal sValue0 As String, ByVal uValue1 As OleDatabase.DBinteger, ByVal sUnit1 As String)
        If Len(sValue0) > 0 OrElse uValue1.IsNull = False Then
            puLineList(piRow).eFormat = eFormat
            puLineList(piRow).sLabel = sLabel0
            puLineList(piRow).sValue0 = sValue0
            puLineList(piRow).eFormatTwin = eFormatTwin
            puLineList(piRow).sLabelTwin = sLabel1
            puLineList(piRow).sValue2 = IIf(uValue1.IsNull = False, uValue1.iValue.ToString, Nothing)
            puLineList(piRow).sUnit1 = IIf(uValue1.IsNull = False, sUnit1, Nothing)
            puLineList(piRow).bTwin = True
            piRow = piRow + 1
        End If
    End Sub
    ''' <summary>
    ''' Both halves are nullable integers, with a unit only on the right.
    ''' </summary>
    Private Sub AddTwinLine(ByRef piRow As Integer, ByRef puLineList() As LineOutput, ByVal eFormat As Format, ByVal eFormatTwin As Format, ByVal sLabel0 As String, ByVal sLabel1 As String, ByVal uValue0 As OleDatabase.DBinteger, ByVal uValue1 As OleDatabase.DBinteger, ByVal sUnit1 As String)
        If uValue0.IsNull = False OrElse uValue1.IsNull = False Then
            puLineList(piRow).eFormat = eFormat
            puLineList(piRow).sLabel = sLabel0
            puLineList(piRow).sValue0 = IIf(uValue0.IsNull = False, uValue0.iValue.ToString, Nothing)
            puLineList(piRow).eFormatTwin = eFormatTwin
            puLineList(piRow).sLabelTwin = sLabel1
            puLineList(piRow).sValue2 = IIf(uValue1.IsNull = False, uValue1.iValue.ToString, Nothing)
            puLineList(piRow).sUnit1 = IIf(uValue1.IsNull = False, sUnit1, Nothing)
            puLineList(piRow).bTwin = True
            piRow = piRow + 1
        End If
    End Sub
    ''' <summary>
    ''' Comparison-row builders. Each writes the label once, the first test's value in sValue0 and
    ''' the second test's in sValue2. These rows are not twins, so PrintTextLoop draws both values
    ''' in the comparison layout. A row is dropped only when both values are missing; an empty
    ''' string counts as present.
    ''' </summary>
    Private Sub AddCompareLine(ByRef piRow As Integer, ByRef puLineList() As LineOutput, ByVal eFormat As Format, ByVal sLabel0 As String, ByVal uValue0 As String, ByVal uValue1 As String)
        If Not IsNothing(uValue0) OrElse Not IsNothing(uValue1) Then
            puLineList(piRow).eFormat = eFormat
            puLineList(piRow).sLabel = sLabel0
            puLineList(piRow).sValue0 = uValue0
            puLineList(piRow).sValue2 = uValue1
            piRow = piRow + 1
        End If
    End Sub
    ''' <summary>
    ''' With nullable integers the row is kept if either test has a value, and a null side becomes
    ''' Nothing.
    ''' </summary>
    Private Sub AddCompareLine(ByRef piRow As Integer, ByRef puLineList() As LineOutput, ByVal eFormat As Format, ByVal sLabel0 As String, ByVal uValue0 As OleDatabase.DBinteger, ByVal uValue1 As OleDatabase.DBinteger)
        If uValue0.IsNull = False OrElse uValue1.IsNull = False Then
            puLineList(piRow).eFormat = eFormat
            puLineList(piRow).sLabel = sLabel0
            puLineList(piRow).sValue0 = IIf(uValue0.IsNull = False, uValue0.iValue.ToString, Nothing)
            puLineList(piRow).sValue2 = IIf(uValue1.IsNull = False, uValue1.iValue.ToString, Nothing)
            piRow = piRow + 1
        End If
    End Sub
    ''' <summary>
    ''' Same, with a unit; PrintTextLoop uses sUnit0 for both tests' values.
    ''' </summary>
    Private Sub AddCompareLine(ByRef piRow As Integer, ByRef puLineList() As LineOutput, ByVal eFormat As Format, ByVal sLabel0 As String, ByVal uValue0 As OleDatabase.DBinteger, ByVal uValue1 As OleDatabase.DBinteger, ByVal sUnit0 As String)
        If uValue0.IsNull = False OrElse uValue1.IsNull = False Then
            puLineList(piRow).eFormat = eFormat
            puLineList(piRow).sLabel = sLabel0
            puLineList(piRow).sValue0 = IIf(uValue0.IsNull = False, uValue0.iValue.ToString, Nothing)
            puLineList(piRow).sUnit0 = sUnit0
            puLineList(piRow).sValue2 = IIf(uValue1.IsNull = False, uValue1.iValue.ToString, Nothing)
            piRow = piRow + 1
        End If
    End Sub
    ''' <summary>
    ''' String values with a shared unit.
    ''' </summary>
    Private Sub AddCompareLine(ByRef piRow As Integer, ByRef puLineList() As LineOutput, ByVal eFormat As Format, ByVal sLabel0 As String, ByVal uValue0 As String, ByVal uValue1 As String, ByVal sUnit0 As String)
        If Not IsNothing(uValue0) OrElse Not IsNothing(uValue1) Then
            puLineList(piRow).eFormat = eFormat
            puLineList(piRow).sLabel = sLabel0
            puLineList(piRow).sValue0 = uValue0
            puLineList(piRow).sValue2 = uValue1
            puLineList(piRow).sUnit0 = sUnit0
            piRow = piRow + 1
        End If
    End Sub
    ''' <summary>
    ''' Four-figure comparison row, two values per test. It is always added, whatever the values
    ''' are, and it sets bTwin.
    ''' </summary>
    Private Sub AddCompareLine(ByRef piRow As Integer, ByRef puLineList() As LineOutput, ByVal eFormat As Format, ByVal sLabel0 As String, ByVal uValue0 As String, ByVal uValue1 As String, ByVal uValue2 As String, ByVal uValue3 As String, ByVal sUnit0 As String, ByVal sUnit1 As String)
        puLineList(piRow).eFormat = eFormat
        puLineList(piRow).sLabel = sLabel0
        puLineList(piRow).sValue0 = uValue0
        puLineList(piRow).sValue1 = uValue1
        puLineList(piRow).sValue2 = uValue2
        puLineList(piRow).sValue3 = uValue3
        puLineList(piRow).sUnit0 = sUnit0
        puLineList(piRow).sUnit1 = sUnit1
        puLineList(piRow).bTwin = True
        piRow = piRow + 1
    End Sub
#Region "PrivatePrintMethods"
    ''' <summary>
    ''' Lays out one titled section. It takes label widths, per section in the single-test form or
    ''' from mszfLabel in the comparison form, and computes the shared row positions. It then runs
    ''' PrintTextLoop once to measure and, only if the whole section fits in rectf, again to draw.
    ''' It returns the height, or 0 (Nothing) when the section does not fit, so a section is never
    ''' split across pages.
    ''' </summary>
    Private Function PrintText(ByVal bPrint As Boolean, ByRef pbFirstSection As Boolean, grfx As System.Drawing.Graphics, rectf As System.Drawing.RectangleF, ByVal sTitle As String, ByVal uLine() As LineOutput, fntTitle As Font, fntText As Font) As Single
        Dim uLinePos As LinePosition
        Dim uTextSize As TextSize
        Dim iItem As Integer
        Dim szfString As New SizeF
        Dim fTextHeight As Single

        If mbNormalReport Then
            ' Only rows in use are measured, so the colon sits just past this section's longest
            ' label; different sections can have different colon positions.
            For iItem = 0 To uLine.GetLength(0) - 1
                If uLine(iItem).eFormat <> Format.NullIgnore Then
                    szfString = grfx.MeasureString(uLine(iItem).sLabel, fntText)
                    If szfString.Width > uTextSize.szfLabel.Width Then uTextSize.szfLabel = szfString
                    If uLine(iItem).bTwin Then
                        szfString = grfx.MeasureString(uLine(iItem).sLabelTwin, fntText)
                        If szfString.Width > uTextSize.szfLabelTwin.Width Then uTextSize.szfLabelTwin = szfString
                    End If
                End If
            Next
        Else
            uTextSize.szfLabel = mszfLabel
        End If

        ' The title is measured once, and its size is reused for the gray band and for the step
        ' down to the first row.
        uTextSize.szfTitle = grfx.MeasureString(sTitle, fntTitle, uLinePos.recfText.Size)
        Try
            uLinePos.recfTextFull = rectf
            ' All anchors start at the section's top-left corner; PrintTextLoop moves them down
            ' row by row when drawing.
            uLinePos.pntfCurrentLoc = uLinePos.recfTextFull.Location
            uLinePos.pntfLabel = uLinePos.pntfCurrentLoc
            ' Twin labels always start at the horizontal middle of the section.
            uLinePos.pntfLabelTwin.X = rectf.Location.X + rectf.Width / 2
            uLinePos.pntfLabelTwin.Y = rectf.Location.Y
            ' Worked example with rect X 50, width 700 and a widest label 120 wide: colon at 50 +
            ' 120 + 10 = 180, value text at 190, twin label at 400, column 1 at 280 and column 2
            ' at 380.
            uLinePos.pntfSeparator.X = uLinePos.pntfLabel.X + uTextSize.szfLabel.Width + mcfFontSizeNormal
            uLinePos.pntfSeparator.Y = uLinePos.pntfLabel.Y
            uLinePos.pntfSepTwin.X = uLinePos.pntfLabelTwin.X + uTextSize.szfLabelTwin.Width + mcfFontSizeNormal
            uLinePos.pntfSepTwin.Y = uLinePos.pntfLabelTwin.Y
            If mbNormalReport Then
                uLinePos.recfText = rectf
                uLinePos.pntfText.X = uLinePos.pntfSeparator.X + mcfFontSizeNormal
                uLinePos.pntfText.Y = uLinePos.pntfLabel.Y
                uLinePos.recfText.Location = uLinePos.pntfText
                ' The single value area runs to the right edge: 700 − (190 − 50) = 560 wide in the
                ' example.
                uLinePos.recfText.Width -= (uLinePos.pntfText.X - uLinePos.pntfLabel.X)
                uLinePos.recfTextTwin1 = rectf
                uLinePos.recfTextTwin1.Location = uLinePos.pntfText
                ' The first twin value area is half the width, less the label and colon space and
                ' one more spacing: 350 − 140 − 10 = 200 in the example.
                uLinePos.recfTextTwin1.Width /= 2
                uLinePos.recfTextTwin1.Width -= (uLinePos.pntfText.X - uLinePos.pntfLabel.X)
                uLinePos.recfTextTwin1.Width -= mcfFontSizeNormal
                uLinePos.recfTextTwin2 = rectf
                uLinePos.pntfTextTwin.X = uLinePos.pntfSepTwin.X + mcfFontSizeNormal
                uLinePos.pntfTextTwin.Y = uLinePos.pntfLabelTwin.Y
                uLinePos.recfText.Location = uLinePos.pntfTextTwin
                uLinePos.recfTextTwin2.Width /= 2
                uLinePos.recfTextTwin2.Width -= (uLinePos.pntfTextTwin.X - uLinePos.pntfLabelTwin.X)
                uLinePos.pntfColumn1.Y = uLinePos.pntfLabel.Y
                uLinePos.pntfColumn1.X = uLinePos.pntfSeparator.X + mciColumn1
                uLinePos.pntfColumn1Twin.Y = uLinePos.pntfLabelTwin.Y
                uLinePos.pntfColumn1Twin.X = uLinePos.pntfSepTwin.X + mciColumn1
                uLinePos.pntfColumn2.Y = uLinePos.pntfLabel.Y
                uLinePos.pntfColumn2.X = uLinePos.pntfSeparator.X + mciColumn2
            Else
                ' Comparison layout: the space after the colon is split into two equal value
                ' columns, one for each test.
                uLinePos.recfTextTwin1 = rectf
                uLinePos.pntfText.X = uLinePos.pntfSeparator.X + mcfFontSizeNormal
                uLinePos.pntfText.Y = uLinePos.pntfLabel.Y
                uLinePos.recfTextTwin1.Location = uLinePos.pntfText
                ' Example: (700 − 140) / 2 = 280. The first test's area starts at 190 and the
                ' second's at 190 + 280 + 10 = 480, and both are then cut to 270 wide.
                uLinePos.recfTextTwin1.Width = (rectf.Width - (uLinePos.pntfText.X - rectf.X)) / 2
                uLinePos.recfTextTwin2 = rectf
                uLinePos.pntfTextTwin.X = uLinePos.recfTextTwin1.X + uLinePos.recfTextTwin1.Width + mcfFontSizeNormal
                uLinePos.pntfTextTwin.Y = uLinePos.pntfLabel.Y
                uLinePos.recfTextTwin2.Location = uLinePos.pntfTextTwin
                uLinePos.recfTextTwin2.Width = uLinePos.recfTextTwin1.Width
                uLinePos.recfTextTwin1.Width = uLinePos.recfTextTwin1.Width - mcfFontSizeNormal
                uLinePos.recfTextTwin2.Width = uLinePos.recfTextTwin2.Width - mcfFontSizeNormal
                uLinePos.pntfColumn1.Y = uLinePos.pntfLabel.Y
                uLinePos.pntfColumn1.X = uLinePos.pntfSeparator.X + mciColumn1
                uLinePos.pntfColumn2.Y = uLinePos.pntfLabel.Y
                uLinePos.pntfColumn2.X = uLinePos.pntfSeparator.X + mciColumn2
                uLinePos.pntfColumn1Twin.Y = uLinePos.pntfLabel.Y
                ' The twin columns sit relative to the second test's area: column 1 at 580 and
                ' column 2 at 680 in the example. pntfColumn1Twin.X starts at 0 in the fresh
                ' structure, so the addition gives the same result as a plain assignment.
                uLinePos.pntfColumn1Twin.X += uLinePos.pntfTextTwin.X + mciColumn1
                uLinePos.pntfColumn2Twin.Y = uLinePos.pntfLabel.Y
                uLinePos.pntfColumn2Twin.X = uLinePos.pntfTextTwin.X + mciColumn2
            End If
        Catch ex As Exception
            ' Nothing returned as a Single is 0, which callers read as "did not fit".
            Return Nothing
        End Try

        'pbPrint True if printing and False for just calculating space needed
        Try
            ' Measure first, without drawing, to learn the full section height.
            fTextHeight = PrintTextLoop(False, pbFirstSection, uTextSize, uLinePos, grfx, rectf, sTitle, uLine, fntTitle, fntText)
            ' The whole section must fit in the remaining height, or nothing is drawn.
            If fTextHeight <= rectf.Height Then
                If bPrint Then
                    ' The drawn height is returned. After drawing, the caller's first-section flag
                    ' is cleared so the next section on the page gets the divider gap.
                    PrintText = PrintTextLoop(bPrint, pbFirstSection, uTextSize, uLinePos, grfx, rectf, sTitle, uLine, fntTitle, fntText)
                    'firstSectionFlag false as per first section printed
                    If pbFirstSection Then pbFirstSection = False
                Else
                    PrintText = fTextHeight
                End If
            Else
                PrintText = Nothing
            End If
        Catch ex As Exception
            PrintText = Nothing
            ' Reached only when measuring or drawing throws; Debug.Assert shows only in debug
            ' builds.
            Debug.Assert(False, "PrintTest - Text too big for page")
        End Try

    End Function
    ''' <summary>
    ''' Measures one section row by row and, when bPrint is True, also draws it. The height is the
    ''' divider gap (unless the section is first on the page), plus the title height, plus each
    ''' non-NullIgnore row's height. A row's height is the taller of its wrapped value and twin
    ''' value, or one label line for rows without text. Positions move only when drawing.
    ''' </summary>
    Private Function PrintTextLoop(ByVal bPrint As Boolean, ByRef pbFirstSection As Boolean, uTextSize As TextSize, uLinePos As LinePosition, grfx As System.Drawing.Graphics, rectf As System.Drawing.RectangleF, ByVal sTitle As String, ByVal uLine() As LineOutput, fntTitle As Font, fntText As Font) As Single
        Dim iItem As Integer
        Dim grfstf As New StringFormat
        Dim grfstfRight As New StringFormat
        Dim szfString As New SizeF
        Dim iStringSize As Integer
        Dim iStringLines As Integer
        Dim iTwinLines As Integer
        Dim recfLine As RectangleF
        Dim fSectionTextHeight As Single
        Dim szfTextSizeTwin2 As New SizeF

        grfstf.Alignment = StringAlignment.Near
        ' Word trimming only matters when text overflows a layout rectangle.
        grfstf.Trimming = StringTrimming.Word
        grfstfRight.Alignment = StringAlignment.Far
        grfstfRight.Trimming = StringTrimming.Word
        'gap from previous section
        If Not pbFirstSection Then
            If bPrint Then
                uLinePos.pntfCurrentLoc.Y += mciDividingLineArea
            End If
            ' The gap counts toward the height in both passes but moves the drawing position only
            ' when printing. It is left empty; no line is drawn in it here.
            fSectionTextHeight = mciDividingLineArea
        End If

        fSectionTextHeight += uTextSize.szfTitle.Height
        If bPrint Then
            ' The title sits on a light gray band across the full section width, one title line
            ' high.
            grfx.FillRectangle(Brushes.LightGray, uLinePos.pntfCurrentLoc.X, uLinePos.pntfCurrentLoc.Y, uLinePos.recfTextFull.Width, uTextSize.szfTitle.Height)
        End If
        If bPrint Then
            grfx.DrawString(sTitle, fntTitle, Brushes.Black, uLinePos.pntfCurrentLoc, grfstf)
        End If

        'Move on one line
        If bPrint Then
            uLinePos.pntfCurrentLoc.Y += uTextSize.szfTitle.Height
            uLinePos.pntfLabel.Y = uLinePos.pntfCurrentLoc.Y
            uLinePos.pntfLabelTwin.Y = uLinePos.pntfCurrentLoc.Y
            uLinePos.pntfText.Y = uLinePos.pntfCurrentLoc.Y
            uLinePos.pntfTextTwin.Y = uLinePos.pntfCurrentLoc.Y
            uLinePos.pntfColumn1.Y = uLinePos.pntfCurrentLoc.Y
            uLinePos.pntfColumn2.Y = uLinePos.pntfCurrentLoc.Y
            uLinePos.pntfColumn1Twin.Y = uLinePos.pntfCurrentLoc.Y
            uLinePos.pntfColumn2Twin.Y = uLinePos.pntfCurrentLoc.Y
            uLinePos.pntfSeparator.Y = uLinePos.pntfCurrentLoc.Y
            uLinePos.pntfSepTwin.Y = uLinePos.pntfCurrentLoc.Y
            uLinePos.recfTextFull.Location = uLinePos.pntfCurrentLoc
            uLinePos.recfText.Location = uLinePos.pntfText
            uLinePos.recfTextTwin1.Location = uLinePos.pntfText
            uLinePos.recfTextTwin2.Location = uLinePos.pntfTextTwin
        End If
        For iItem = 0 To uLine.GetLength(0) - 1
            iStringSize = 0
            iStringLines = 0

            ' Twin rows, including four-figure comparison rows, get the narrower first-half value
            ' area, so single-test text wraps within half the width.
            If uLine(iItem).bTwin = True Then
                recfLine = uLinePos.recfTextTwin1
            Else
                recfLine = uLinePos.recfText
            End If

            Select Case uLine(iItem).eFormat
                Case Format.FullWidthText
                    If bPrint Then
                        grfx.DrawString(uLine(iItem).sValue0, fntText, Brushes.Black, uLinePos.recfTextFull, grfstf)
                    End If
                    ' Measured within the full width so that wrapped lines count toward the
                    ' height; iStringLines receives the line count.
                    szfString = grfx.MeasureString(uLine(iItem).sValue0, fntText, uLinePos.recfTextFull.Size, grfstf, iStringSize, iStringLines)
                ' Blank rows take the widest label's height.
                Case Format.BlankLine
                    'Do nothing except increment line count
                    szfString = uTextSize.szfLabel
                Case Format.Image
                    If IsNothing(uLine(iItem).imgReport) = False Then
                        ' Image rows are as tall as fImageHeight, whatever the image's own size.
                        szfString.Height = uLine(iItem).fImageHeight
                        If bPrint Then
                            uLinePos.recfImageFull = uLinePos.recfTextFull
                            uLinePos.recfImageFull.Height = szfString.Height
                            ScaleImageIsotropically(grfx, uLine(iItem).imgReport, uLinePos.recfImageFull, ContentAlignment.MiddleLeft)
                        End If
                    End If
                Case Format.NullIgnore
                    ' Line not used
                Case Else
                    If bPrint Then
                        ' The label is drawn at the left and the colon at the shared separator
                        ' position.
                        grfx.DrawString(uLine(iItem).sLabel, fntText, Brushes.Black, uLinePos.pntfLabel, grfstf)
                        grfx.DrawString(":", fntText, Brushes.Black, uLinePos.pntfSeparator, grfstf)
                    End If

                    If uLine(iItem).eFormat = Format.LabelUnderLine Then
                        'Doesn't currently have full width handler but could be amended.
                        szfString = uTextSize.szfLabel
                        If bPrint Then
                            grfx.DrawLine(Pens.Black, uLinePos.recfTextTwin1.Location.X, uLinePos.recfTextTwin1.Location.Y + szfString.Height, uLinePos.recfTextTwin1.Width + uLinePos.recfText.Location.X, uLinePos.recfText.Location.Y + szfString.Height)
                        End If
                    Else
                        If mbNormalReport Then
                            ' Empty value: the row is one label line tall, and only the label and
                            ' colon are drawn.
                            If String.IsNullOrEmpty(uLine(iItem).sValue0) Then
                                szfString = uTextSize.szfLabel
                            Else
                                ' The height comes from wrapping the value in recfLine, so a long
                                ' value makes a taller row.
                                szfString = grfx.MeasureString(uLine(iItem).sValue0, fntText, recfLine.Size, grfstf, iStringSize, iStringLines)
                                If bPrint Then
                                    Select Case uLine(iItem).eFormat

                                        Case Format.LabelText
                                            grfx.DrawString(uLine(iItem).sValue0, fntText, Brushes.Black, recfLine, grfstf)
                                        Case Format.LabelAligned1
                                            ' Right-aligned at column 1, so the value ends there.
                                            grfx.DrawString(uLine(iItem).sValue0, fntText, Brushes.Black, uLinePos.pntfColumn1, grfstfRight)
                                        ' Example with column 1 at 280: the value "45" ends at 280
                                        ' and its unit starts at 280, so numbers of different
                                        ' lengths line up on the right.
                                        Case Format.LabelAligned2
                                            'Add unit to end - allowing for possible ceil'ing down 
                                            grfx.DrawString(uLine(iItem).sValue0, fntText, Brushes.Black, uLinePos.pntfColumn1, grfstfRight)
                                            grfx.DrawString(uLine(iItem).sUnit0, fntText, Brushes.Black, uLinePos.pntfColumn1, grfstf)
                                        Case Format.LabelAligned3
                                            grfx.DrawString(uLine(iItem).sValue0, fntText, Brushes.Black, uLinePos.pntfColumn1, grfstfRight)
                                        ' Power ends at column 1 with its unit after it; the speed
                                        ' in sValue2 ends at column 2 with sUnit1.
                                        Case Format.LabelAligned4
                                            'Units are in same columns so no adjustments on change - first unit needs to end at end of column so just need to print last unit flush with line start 
                                            grfx.DrawString(uLine(iItem).sValue0, fntText, Brushes.Black, uLinePos.pntfColumn1, grfstfRight)
                                            grfx.DrawString(uLine(iItem).sUnit0, fntText, Brushes.Black, uLinePos.pntfColumn1, grfstf)
                                            grfx.DrawString(uLine(iItem).sValue2, fntText, Brushes.Black, uLinePos.pntfColumn2, grfstfRight)
                                            grfx.DrawString(uLine(iItem).sUnit1, fntText, Brushes.Black, uLinePos.pntfColumn2, grfstf)
                                        Case Else
                                    End Select
                                End If
                            End If
                        Else
                            ' Comparison row with both values missing: one label line tall.
                            If IsNothing(uLine(iItem).sValue0) AndAlso IsNothing(uLine(iItem).sValue2) Then
                                szfString = uTextSize.szfLabel
                            Else
                                szfString = grfx.MeasureString(uLine(iItem).sValue0, fntText, uLinePos.recfTextTwin1.Size, grfstf, iStringSize, iStringLines)
                                szfTextSizeTwin2 = grfx.MeasureString(uLine(iItem).sValue2, fntText, uLinePos.recfTextTwin2.Size, grfstf, iStringSize, iStringLines)
                                ' The row height is the taller of the two tests' wrapped values.
                                If szfString.Height < szfTextSizeTwin2.Height Then
                                    szfString = szfTextSizeTwin2
                                End If

                                If bPrint Then
                                    Select Case uLine(iItem).eFormat

                                        Case Format.LabelText
                                            grfx.DrawString(uLine(iItem).sValue0, fntText, Brushes.Black, uLinePos.recfTextTwin1, grfstf)
                                            grfx.DrawString(uLine(iItem).sValue2, fntText, Brushes.Black, uLinePos.recfTextTwin2, grfstf)
                                        Case Format.LabelAligned1
                                            grfx.DrawString(uLine(iItem).sValue0, fntText, Brushes.Black, uLinePos.pntfColumn1, grfstfRight)
                                            grfx.DrawString(uLine(iItem).sValue2, fntText, Brushes.Black, uLinePos.pntfColumn1Twin, grfstfRight)
                                        Case Format.LabelAligned2
                                            'Add unit to end - allowing for possible ceil'ing down 
                                            grfx.DrawString(uLine(iItem).sValue0, fntText, Brushes.Black, uLinePos.pntfColumn1, grfstfRight)
                                            ' Comparison LabelAligned2 draws sUnit0 after both
                                            ' tests' values and skips the unit where a value is
                                            ' missing.
                                            If Not IsNothing(uLine(iItem).sValue0) Then grfx.DrawString(uLine(iItem).sUnit0, fntText, Brushes.Black, uLinePos.pntfColumn1, grfstf)
                                            grfx.DrawString(uLine(iItem).sValue2, fntText, Brushes.Black, uLinePos.pntfColumn1Twin, grfstfRight)
                                            If Not IsNothing(uLine(iItem).sValue2) Then grfx.DrawString(uLine(iItem).sUnit0, fntText, Brushes.Black, uLinePos.pntfColumn1Twin, grfstf)
                                        Case Format.LabelAligned3
                                            ' LabelAligned3 comparison values end at column 2 of
                                            ' each half.
                                            grfx.DrawString(uLine(iItem).sValue0, fntText, Brushes.Black, uLinePos.pntfColumn2, grfstfRight)
                                            grfx.DrawString(uLine(iItem).sValue2, fntText, Brushes.Black, uLinePos.pntfColumn2Twin, grfstfRight)
                                        ' Four-figure comparison: the first test's pair goes at
                                        ' columns 1 and 2 and the second test's at the twin
                                        ' columns, each unit drawn only if its value exists.
                                        Case Format.LabelAligned4
                                            'Units are in same columns so no adjustments on change - first unit needs to end at end of column so just need to print last unit flush with line start 
                                            grfx.DrawString(uLine(iItem).sValue0, fntText, Brushes.Black, uLinePos.pntfColumn1, grfstfRight)
                                            If Not IsNothing(uLine(iItem).sValue0) Then grfx.DrawString(uLine(iItem).sUnit0, fntText, Brushes.Black, uLinePos.pntfColumn1, grfstf)
                                            grfx.DrawString(uLine(iItem).sValue1, fntText, Brushes.Black, uLinePos.pntfColumn2, grfstfRight)
                                            If Not IsNothing(uLine(iItem).sValue1) Then grfx.DrawString(uLine(iItem).sUnit1, fntText, Brushes.Black, uLinePos.pntfColumn2, grfstf)
                                            grfx.DrawString(uLine(iItem).sValue2, fntText, Brushes.Black, uLinePos.pntfColumn1Twin, grfstfRight)
                                            If Not IsNothing(uLine(iItem).sValue2) Then grfx.DrawString(uLine(iItem).sUnit0, fntText, Brushes.Black, uLinePos.pntfColumn1Twin, grfstf)
                                            grfx.DrawString(uLine(iItem).sValue3, fntText, Brushes.Black, uLinePos.pntfColumn2Twin, grfstfRight)
                                            If Not IsNothing(uLine(iItem).sValue3) Then grfx.DrawString(uLine(iItem).sUnit1, fntText, Brushes.Black, uLinePos.pntfColumn2Twin, grfstf)
                                        Case Else
                                    End Select
                                End If
                            End If
                        End If
                    End If
            End Select

            'Twin Printing finishing
            If uLine(iItem).bTwin Then
                ' Right half of a twin row. NullIgnore draws nothing there. The other listed
                ' formats draw the twin label and colon, then the twin value.
                Select Case uLine(iItem).eFormatTwin
                    'Twin items not applicable
                    Case Format.NullIgnore
                        'NB Twin printing is like a silent partner and does not affect the length of the line
                        'If any twin line has more text than panel for first line then length is set to twin when printing first line
                    Case Format.LabelText, Format.LabelAligned1, Format.LabelAligned2, Format.LabelUnderLine
                        If bPrint Then
                            grfx.DrawString(uLine(iItem).sLabelTwin, fntText, Brushes.Black, uLinePos.pntfLabelTwin, grfstf)
                            grfx.DrawString(":", fntText, Brushes.Black, uLinePos.pntfSepTwin, grfstf)
                        End If

                        If uLine(iItem).eFormatTwin = Format.LabelUnderLine Then
                            'Doesn't currently have full width handler but could be amended.
                            szfTextSizeTwin2 = uTextSize.szfLabelTwin
                            If bPrint Then
                                ' For an underline twin the line is drawn at the row's current
                                ' height and ends one spacing short of the value area's right
                                ' edge.
                                grfx.DrawLine(Pens.Black, uLinePos.recfTextTwin2.Location.X, uLinePos.recfTextTwin2.Location.Y + szfString.Height, uLinePos.recfTextTwin2.Width - mcfFontSizeNormal + uLinePos.recfTextTwin2.Location.X, uLinePos.recfTextTwin2.Location.Y + szfString.Height)
                            End If
                        Else
                            'NB check if printing twin is longest section of line and sets the line length otherwise will have no effect on line length
                            szfTextSizeTwin2 = grfx.MeasureString(uLine(iItem).sValue2, fntText, uLinePos.recfTextTwin2.Size, grfstf, iStringSize, iTwinLines)
                            If bPrint Then
                                Select Case uLine(iItem).eFormatTwin

                                    Case Format.LabelText
                                        grfx.DrawString(uLine(iItem).sValue2, fntText, Brushes.Black, uLinePos.recfTextTwin2, grfstf)
                                    Case Format.LabelAligned1
                                        ' A twin LabelAligned1 value ends at the right half's
                                        ' column 1.
                                        grfx.DrawString(uLine(iItem).sValue2, fntText, Brushes.Black, uLinePos.pntfColumn1Twin, grfstfRight)
                                    Case Format.LabelAligned2
                                        'Add unit to end - allowing for possible ceil'ing down 
                                        grfx.DrawString(uLine(iItem).sValue2, fntText, Brushes.Black, uLinePos.pntfColumn1Twin, grfstfRight)
                                        ' The twin unit is sUnit1.
                                        grfx.DrawString(uLine(iItem).sUnit1, fntText, Brushes.Black, uLinePos.pntfColumn1Twin, grfstf)
                                    Case Else
                                End Select
                            End If
                        End If
                End Select
                ' If the twin value wraps to more lines than the main value, the twin's measured
                ' size becomes the row's size.
                If Len(uLine(iItem).sValue2) > 0 Then
                    If iStringLines < iTwinLines Then szfString = szfTextSizeTwin2
                End If
            End If

            'Now adjust line pointers to the next line beginning with the main pointers
            If uLine(iItem).eFormat <> Format.NullIgnore Then
                ' NullIgnore rows (unused array slots) add nothing. Every other row adds its
                ' height even when only measuring, which is how the measured total matches the
                ' drawn section.
                fSectionTextHeight += szfString.Height
                If bPrint Then
                    ' All row anchors move to the new Y together, so the next row's label, colon,
                    ' columns and value areas line up.
                    uLinePos.pntfCurrentLoc.Y += szfString.Height

                    uLinePos.pntfLabel.Y = uLinePos.pntfCurrentLoc.Y
                    uLinePos.pntfLabelTwin.Y = uLinePos.pntfCurrentLoc.Y
                    uLinePos.pntfText.Y = uLinePos.pntfCurrentLoc.Y
                    uLinePos.pntfTextTwin.Y = uLinePos.pntfCurrentLoc.Y
                    uLinePos.pntfColumn1.Y = uLinePos.pntfCurrentLoc.Y
                    uLinePos.pntfColumn2.Y = uLinePos.pntfCurrentLoc.Y
                    uLinePos.pntfColumn1Twin.Y = uLinePos.pntfCurrentLoc.Y
                    uLinePos.pntfColumn2Twin.Y = uLinePos.pntfCurrentLoc.Y
                    uLinePos.pntfSeparator.Y = uLinePos.pntfCurrentLoc.Y
                    uLinePos.pntfSepTwin.Y = uLinePos.pntfCurrentLoc.Y
                    uLinePos.recfTextFull.Location = uLinePos.pntfCurrentLoc
                    uLinePos.recfText.Location = uLinePos.pntfText
                    uLinePos.recfTextTwin1.Location = uLinePos.pntfText
                    uLinePos.recfTextTwin2.Location = uLinePos.pntfTextTwin
                End If
            End If
        Next
        If Not IsNothing(grfstf) Then grfstf.Dispose()
        If Not IsNothing(grfstfRight) Then grfstfRight.Dispose()
        Return fSectionTextHeight
    End Function
#End Region
    ''' <summary>
    ''' Prints speed, power and torque rows from tableData as two half-width tables side by side,
    ''' filling the left half first. It starts at currentIndex and moves it past each row laid out.
    ''' It returns the left half's height (divider, heading row and rows), or 0 when not even a
    ''' minimum block of rows fits, in which case currentIndex is unchanged.
    ''' </summary>
    Private Function PrintTable(ByVal bPrint As Boolean, ByRef bFirstSection As Boolean, tableData As List(Of CalleVik.ViewModels.PrintDisplayData), ByRef currentIndex As Integer, grfx As System.Drawing.Graphics, rectf As System.Drawing.RectangleF, resStrings As System.Resources.ResourceManager, fntTitle As Font, fntText As Font) As Single
        Dim iTabRowNo As Integer
        Dim fTableHeight As Single
        Dim bSecondSection As Boolean
        Dim bTableDone As Boolean
        Dim grfstfRight As New StringFormat
        Dim pnfl1 As New PointF
        Dim pnflPower1 As New PointF
        Dim pnflTorque1 As New PointF
        Dim pnflLineStart As New PointF
        Dim pnflLineEnd As New PointF
        Dim fColumnWidth As Single
        Dim fColumnOffset As Single
        Dim szfLineTitle As New SizeF
        Dim szfLine As New SizeF
        Dim fTempHeight As Single
        Dim iItemRow As Integer
        Dim iRowCount As Integer
        Dim iTableRows As Integer
        Dim bAlternate As Boolean
        Dim iRowsOnPage As Integer
        Dim fSectionHeight As Single
        Dim szSpeedUnit As String = _printViewModel.SpeedUnitDescription
        Dim szPowerUnit As String = _printViewModel.PowerUnitDescription
        Dim szTorqueUnit As String = _printViewModel.TorqueUnitDescription

        grfstfRight.Alignment = StringAlignment.Far
        Try
            'Three columns in each half of the area
            fColumnWidth = rectf.Width / 2 / 3
            ' Each half has three columns, each one sixth of the width, and values are
            ' right-aligned a third of a column short of each column's right edge. A width of 600
            ' gives columns 100 wide and an offset of 33.3. The left half's speed, power and
            ' torque then end at X + 66.7, 166.7 and 266.7, and the right half's 300 further on.
            fColumnOffset = fColumnWidth / 3

            'get size of the captions and rows
            szfLineTitle = grfx.MeasureString(szSpeedUnit, fntTitle, rectf.Size)
            ' Row height comes from the speed unit text in the body font; heading height comes
            ' from the same text in the heading font.
            szfLine = grfx.MeasureString(szSpeedUnit, fntText, rectf.Size)

            ' bAlternate is True only when miTabRowNo is 0 at the start of the call.
            bAlternate = IIf(Me.miTabRowNo = 0, True, False)

            'Determine data table size available on page
            iTableRows = tableData.Count - currentIndex

            'Determine page size of table as no more than 5 - either rest of rows or as many rows as can fit on page
            iRowCount = Math.Min(5, Math.Ceiling(iTableRows / 2))

            'If have started table include gap, otherwise just table title row height
            If Not bFirstSection Then
                ' Heading height, plus the divider gap when the table follows another section on
                ' this page.
                fTempHeight = szfLineTitle.Height + mciDividingLineArea
            Else
                fTempHeight = szfLineTitle.Height
            End If
            ' The table starts only if the heading and a minimum block fit. That block is 5 rows,
            ' or fewer when under 10 rows remain: half the remaining rows, rounded up. Example: 23
            ' rows left, heading 20 and row 16 need 20 + 5 × 16 = 100.
            If fTempHeight + (szfLine.Height * iRowCount) <= rectf.Height Then
                'Calculate max number of rows on page
                iRowsOnPage = Math.Min(CInt(Math.Floor((rectf.Height - fTempHeight) / szfLine.Height)), Math.Ceiling(iTableRows / 2))

                ' Rows per half are floor((free height − heading) / row height), capped at half
                ' the remaining rows rounded up. With 200 free in the example that is min(11, 12)
                ' = 11, so 22 rows go on this page and 1 waits for the next.
                iItemRow = 0
                bSecondSection = False
                bTableDone = False
                ' The first pass lays out the left half and the second the right half. The loop
                ' also ends as soon as all rows are used, so a short remainder can leave the right
                ' half empty.
                Do While Not bTableDone AndAlso currentIndex < tableData.Count
                    'calculate start-points
                    pnfl1.X = rectf.Location.X + fColumnWidth - fColumnOffset
                    pnfl1.Y = rectf.Location.Y
                    pnflPower1.X = rectf.Location.X + fColumnWidth * 2 - fColumnOffset
                    pnflPower1.Y = rectf.Location.Y
                    pnflTorque1.X = rectf.Location.X + fColumnWidth * 3 - fColumnOffset
                    pnflTorque1.Y = rectf.Location.Y
                    pnflLineStart.X = rectf.Location.X + fColumnOffset
                    pnflLineStart.Y = rectf.Location.Y
                    pnflLineEnd.X = rectf.Width / 2 + rectf.Location.X - fColumnOffset
                    pnflLineEnd.Y = rectf.Location.Y
                    ' For the right half, every anchor shifts by half the width.
                    If bSecondSection Then
                        pnfl1.X = pnfl1.X + rectf.Width / 2
                        pnflPower1.X = pnflPower1.X + rectf.Width / 2
                        pnflTorque1.X = pnflTorque1.X + rectf.Width / 2
                        pnflLineStart.X = pnflLineStart.X + rectf.Width / 2
                        pnflLineEnd.X = pnflLineEnd.X + rectf.Width / 2
                    End If
                    'print table title row
                    If Not bFirstSection Then
                        pnfl1.Y = pnfl1.Y + mciDividingLineArea
                        pnflPower1.Y = pnflPower1.Y + mciDividingLineArea
                        pnflTorque1.Y = pnflTorque1.Y + mciDividingLineArea
                        pnflLineStart.Y = pnflLineStart.Y + mciDividingLineArea
                        pnflLineEnd.Y = pnflLineEnd.Y + mciDividingLineArea
                        fSectionHeight = mciDividingLineArea
                    Else
                        fSectionHeight = 0
                    End If
                    ' The column headings are the unit descriptions themselves.
                    If bPrint Then
                        grfx.DrawString(szSpeedUnit, fntTitle, Brushes.Black, pnfl1, grfstfRight)
                        grfx.DrawString(szPowerUnit, fntTitle, Brushes.Black, pnflPower1, grfstfRight)
                        grfx.DrawString(szTorqueUnit, fntTitle, Brushes.Black, pnflTorque1, grfstfRight)
                    End If

                    'underline the title row
                    pnfl1.Y = pnfl1.Y + szfLineTitle.Height
                    pnflPower1.Y = pnflPower1.Y + szfLineTitle.Height
                    pnflTorque1.Y = pnflTorque1.Y + szfLineTitle.Height
                    pnflLineStart.Y = pnflLineStart.Y + szfLineTitle.Height
                    pnflLineEnd.Y = pnflLineEnd.Y + szfLineTitle.Height
                    ' The underline runs from one offset in to one offset short of the middle of
                    ' its half.
                    If bPrint Then grfx.DrawLine(Pens.Black, pnflLineStart, pnflLineEnd)
                    fSectionHeight = fSectionHeight + szfLineTitle.Height
                    If bAlternate Then
                        bAlternate = False
                    Else
                        iTabRowNo = 0
                    End If
                    If iRowsOnPage = 1 AndAlso iTabRowNo = iRowsOnPage Then
                        Me.miTabRowNo = 0
                    Else
                        'print table body
                        Do While currentIndex < tableData.Count AndAlso iTabRowNo < iRowsOnPage
                            'Print speed and power and torque values
                            If bPrint Then
                                ' Speed and torque are shown without decimals, power with one.
                                grfx.DrawString(String.Format("{0:0}", tableData.Item(currentIndex).SpeedInDisplayUnitsRounded), fntText, Brushes.Black, pnfl1, grfstfRight)
                                grfx.DrawString(String.Format("{0:0.0}", tableData.Item(currentIndex).PowerInDisplayUnitsRounded), fntText, Brushes.Black, pnflPower1, grfstfRight)
                                grfx.DrawString(String.Format("{0:0}", tableData.Item(currentIndex).TorqueInDisplayUnitsRounded), fntText, Brushes.Black, pnflTorque1, grfstfRight)
                            End If
                            iTabRowNo += 1
                            pnfl1.Y = pnfl1.Y + szfLine.Height
                            pnflPower1.Y = pnflPower1.Y + szfLine.Height
                            pnflTorque1.Y = pnflTorque1.Y + szfLine.Height
                            fSectionHeight = fSectionHeight + szfLine.Height
                            iItemRow += 1
                            ' currentIndex is the caller's variable (ByRef), so the progress
                            ' survives the call.
                            currentIndex += 1
                        Loop
                        ' miTabRowNo counts the halves laid out; SizePage and ResetPrintStart set
                        ' it back to 0.
                        Me.miTabRowNo += 1
                    End If
                    If bSecondSection Then
                        bTableDone = True
                    End If
                    ' The returned height is fixed after the left half. The right half never has
                    ' more rows than the left, so it needs no more height.
                    If Not bSecondSection Then
                        fTableHeight = fSectionHeight
                        bSecondSection = True
                    End If
                Loop
            Else
                'Current page not enough space
                fTableHeight = 0
            End If

        Catch ex As Exception
            ' Any error reports no room, so the caller tries the table again on the next page.
            fTableHeight = 0
        Finally
            If Not IsNothing(grfstfRight) Then grfstfRight.Dispose()
        End Try
        Return fTableHeight
    End Function
#End Region
#End Region
End Class

Option Strict Off

Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports DynaTest
Imports Xunit

''' <summary>
''' Saved tests in the main form (navigation, search, compare) and the test report, on a database
''' holding two saved tests of three points each. The form is built but not shown; the dialogs it
''' opens are answered by a timer on the test's thread (FormSteps.Answering). The report test needs a printer (.ci/run adds the PDF
''' printer), as the form keeps printing off without one.
''' </summary>
<Collection("WinForms")>
Public Class SavedTestsTests

    Private miFirst As Integer
    Private miSecond As Integer

    Private Function NewMainForm() As DynaTestMain
        Return DataEntryFormTests.NewMainForm("update aTest set HighIdleRPM = 2100, HighIdlekW = 5, TestMode = 'iManualTest'",
                                              Sub(sDb)
                                                  miFirst = CInt(DataLayerTests.Execute(sDb, "select TestID from aTest"))
                                                  miSecond = DataLayerTests.SaveTest(sDb, "Zetor", New Date(2024, 6, 7, 8, 9, 0), "PTO")
                                              End Sub)
    End Function

    ''' <summary>
    ''' Picks the first saved test in a test list (frmList2) and presses Select.
    ''' </summary>
    Private Sub PickFirstTest(ByVal frm As Form)
        Dim dgrdList As DataGridView = Find(frm, "dgrdList2")
        For Each rowTest As DataGridViewRow In dgrdList.Rows
            rowTest.Selected = (CInt(rowTest.Cells("TestID").Value) = miFirst)
        Next
        Find(frm, "btnSelect").PerformClick()
    End Sub

    ''' <summary>
    ''' The first page of the report that File, Print Preview shows: the dialog's document is the
    ''' form's report, and its pages are drawn once more into a controller of the test's own.
    ''' </summary>
    Private Shared Function PreviewPage(ByVal frmMain As DynaTestMain) As Bitmap
        Dim bmpPage As Bitmap = Nothing
        Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuPrintPreview").PerformClick(),
                  Sub(frm)
                      Dim docReport As PrintDocument = DirectCast(frm, PrintPreviewDialog).Document
                      Dim ctlPages As New PreviewPrintController
                      docReport.PrintController = ctlPages
                      docReport.Print()
                      bmpPage = New Bitmap(ctlPages.GetPreviewPageInfo()(0).Image)
                      frm.Close()
                  End Sub)
        Return bmpPage
    End Function

    ''' <summary>
    ''' The runs of the page's pixel rows that hold at least iMinPixels pixels isInk takes, top to
    ''' bottom, as {first, last}.
    ''' </summary>
    Private Shared Function RowRuns(ByVal bmpPage As Bitmap, ByVal isInk As Func(Of Color, Boolean), Optional ByVal iMinPixels As Integer = 1) As List(Of Integer())
        Dim lstRuns As New List(Of Integer())
        For iY As Integer = 0 To bmpPage.Height - 1
            Dim iRow As Integer = iY
            If Enumerable.Range(0, bmpPage.Width).Where(Function(iX) isInk(bmpPage.GetPixel(iX, iRow))).Take(iMinPixels).Count() = iMinPixels Then
                If lstRuns.Count > 0 AndAlso lstRuns.Last()(1) = iY - 1 Then lstRuns.Last()(1) = iY Else lstRuns.Add({iY, iY})
            End If
        Next
        Return lstRuns
    End Function

    <Fact>
    Public Sub NavigationLoadsTheOtherSavedTestWithItsCurve()
        Using frmMain As DynaTestMain = NewMainForm()
            Assert.Equal(CStr(miSecond), DataEntryFormTests.Member(frmMain, "lblTestIDTestData").Text)
            DataEntryFormTests.Member(frmMain, "btnNavFirst").PerformClick()
            Assert.Equal(CStr(miFirst), DataEntryFormTests.Member(frmMain, "lblTestIDTestData").Text)
            Assert.Equal("Fendt", DataEntryFormTests.Member(frmMain, "lblMake").Text)
            Assert.Equal(3, Field(frmMain, "_viewModel").GraphViewModel.PowerInDisplayUnits.Length)
            DataEntryFormTests.Member(frmMain, "btnNavNext").PerformClick()
            Assert.Equal(CStr(miSecond), DataEntryFormTests.Member(frmMain, "lblTestIDTestData").Text)
        End Using
    End Sub

    <Fact>
    Public Sub SearchTestLoadsTheTestPickedFromTheList()
        Using frmMain As DynaTestMain = NewMainForm()
            Answering(Sub() DataEntryFormTests.Member(frmMain, "btnFindTest").PerformClick(),
                      Sub(frmSearch) Find(frmSearch, "btnSearch").PerformClick(),
                      AddressOf PickFirstTest)
            Assert.Equal(CStr(miFirst), DataEntryFormTests.Member(frmMain, "lblTestIDTestData").Text)
            Assert.Equal(3, Field(frmMain, "_viewModel").GraphViewModel.PowerInDisplayUnits.Length)
        End Using
    End Sub

    <Fact>
    Public Sub CompareShowsBothCurvesAndTheCompareList()
        Using frmMain As DynaTestMain = NewMainForm()
            DataLayerTests.Execute(DataEntryFormTests.Settings()("DatabaseLocation"), "update aTest set ContactTelNo = '01234 567890' where TestID = " & miFirst)
            Answering(Sub() DataEntryFormTests.Member(frmMain, "btnCompareTest").PerformClick(), AddressOf PickFirstTest)
            Dim graph As Object = Field(frmMain, "_viewModel").GraphViewModel
            Assert.Equal(3, graph.PowerInDisplayUnits.Length)
            Assert.Equal(3, graph.PowerCompareInDisplayUnits.Length)
            Dim lvwCompare As ListView = DataEntryFormTests.Member(frmMain, "lvwCompare")
            Assert.Equal(CStr(miSecond), lvwCompare.Columns(1).Text)
            Assert.Contains(lvwCompare.Items.Cast(Of ListViewItem), Function(itm) itm.SubItems(2).Text.StartsWith("06/05/2024"))
            ' The compared test's customer telephone number sits under the telephone label.
            Dim resDyno As New Resources.ResourceManager("DynaTest.Dyno", GetType(DynaTestMain).Assembly)
            Assert.Equal(resDyno.GetString("iContactTelNo"), lvwCompare.Items.Cast(Of ListViewItem).Single(Function(itm) itm.SubItems(2).Text = "01234 567890").Text)
        End Using
    End Sub

    <Fact>
    Public Sub PrintPreviewDrawsTheReportWithTheCurveAndPrintingThenGoesToThePrinter()
        Using frmMain As DynaTestMain = NewMainForm()
            Dim clrPower As Color = Field(frmMain, "_viewModel").GraphViewModel.PowerColour
            Dim iCurvePixels As Integer = 0
            Using bmpPage As Bitmap = PreviewPage(frmMain)
                For iX As Integer = 0 To bmpPage.Width - 1 Step 3
                    For iY As Integer = 0 To bmpPage.Height - 1 Step 3
                        Dim clrPixel As Color = bmpPage.GetPixel(iX, iY)
                        If Math.Abs(CInt(clrPixel.R) - clrPower.R) + Math.Abs(CInt(clrPixel.G) - clrPower.G) + Math.Abs(CInt(clrPixel.B) - clrPower.B) < 60 Then iCurvePixels += 1
                    Next
                Next
            End Using
            Assert.True(iCurvePixels > 20, "power curve pixels on the report page: " & iCurvePixels)
            Dim docPrint As PrintDocument = Field(frmMain, "mprnTestReport")
            Assert.IsNotType(Of PreviewPrintController)(docPrint.PrintController)
            ' Printed (to a PostScript file), the page is the one the preview draws: Mono's printer
            ' Graphics sets no text, which it draws 100/72 times larger and further out than lines.
            docPrint.PrinterSettings.PrintToFile = True
            docPrint.PrinterSettings.PrintFileName = IO.Path.GetTempFileName()
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuPrint").PerformClick(), Sub(frm) Find(frm, "btnOK").PerformClick())
            Dim sPage() As String = IO.File.ReadAllLines(docPrint.PrinterSettings.PrintFileName)
            Assert.Contains("%%Pages: 1", sPage)
            Assert.DoesNotContain(sPage, Function(sLine) sLine.EndsWith(" Tm"))
        End Using
    End Sub

    <Fact>
    Public Sub ReportOfATestWithoutHighIdleKeepsTheTable()
        Using frmMain As DynaTestMain = DataEntryFormTests.NewMainForm("update aTest set TestMode = 'iManualTest'")
            Using bmpPage As Bitmap = PreviewPage(frmMain)
                ' The table stands between the graph (the first tall run of ink) and the last grey
                ' title bar, Tested By: its heading and its rows 2000 (and 1000 beside it) and 1500.
                Dim lstBars As List(Of Integer()) = RowRuns(bmpPage, Function(clr) clr.ToArgb() = Color.LightGray.ToArgb(), bmpPage.Width \ 2)
                Dim lstInk As List(Of Integer()) = RowRuns(bmpPage, Function(clr) CInt(clr.R) + clr.G + clr.B < 300)
                Dim runGraph As Integer() = lstInk.First(Function(run) run(1) - run(0) > 100)
                Assert.Equal(5, lstBars.Count)
                Assert.Equal(3, lstInk.Where(Function(run) run(0) > runGraph(1) AndAlso run(1) < lstBars(4)(0)).Count())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub ReportResultsWithBlankPTOValuesPrintEachRowOnItsOwnLine()
        Using frmMain As DynaTestMain = DataEntryFormTests.NewMainForm("update aTest set HighIdleRPM = 2100, HighIdlekW = 5, TestMode = 'iManualTest', PTOSpeed = 1000, PTORatedSpeed = 1000")
            Using bmpPage As Bitmap = PreviewPage(frmMain)
                ' Results, the fourth grey title bar, has seven rows (High Idle, PTO Speed, Rated
                ' Power and Torque, Max Power and Torque, Torque Reserve) above the graph.
                Dim lstBars As List(Of Integer()) = RowRuns(bmpPage, Function(clr) clr.ToArgb() = Color.LightGray.ToArgb(), bmpPage.Width \ 2)
                Dim lstInk As List(Of Integer()) = RowRuns(bmpPage, Function(clr) CInt(clr.R) + clr.G + clr.B < 300)
                Dim runGraph As Integer() = lstInk.First(Function(run) run(1) - run(0) > 100)
                Assert.Equal(7, lstInk.Where(Function(run) run(0) > lstBars(3)(1) AndAlso run(1) < runGraph(0)).Count())
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub PageSetupClosedWithOKKeepsTheMargins()
        Using frmMain As DynaTestMain = NewMainForm()
            Dim dlgPageSetup As PageSetupDialog = Field(frmMain, "mdlgPageSetup")
            Dim sMargins As String = dlgPageSetup.PageSettings.Margins.ToString()
            Answering(Sub() DataEntryFormTests.Member(frmMain, "mnuPageSet").PerformClick(), Sub(frm) CType(frm.AcceptButton, Button).PerformClick())
            Assert.Equal(sMargins, dlgPageSetup.PageSettings.Margins.ToString())
        End Using
    End Sub

    ''' <summary>
    ''' Find for the tests of a make, and Select with no row clicked.
    ''' </summary>
    Friend Shared Sub FindMake(ByVal frmMain As DynaTestMain, ByVal sMake As String)
        Answering(Sub() DataEntryFormTests.Member(frmMain, "btnFindTest").PerformClick(),
                  Sub(frmSearch)
                      Find(frmSearch, "txtMake").Text = sMake
                      Find(frmSearch, "btnSearch").PerformClick()
                  End Sub,
                  Sub(frmList) Find(frmList, "btnSelect").PerformClick())
    End Sub

    <Fact>
    Public Sub SelectWithNoRowClickedLoadsTheTestTheSearchFound()
        Using frmMain As DynaTestMain = NewMainForm()
            FindMake(frmMain, "Fendt")
            Assert.Equal(CStr(miFirst), DataEntryFormTests.Member(frmMain, "lblTestIDTestData").Text)
        End Using
    End Sub

    <Fact>
    Public Sub AReportLogoWithoutAResolutionPrintsWithTheRestOfTestedBy()
        ' Mono's new bitmap, and the JPEG it writes (JFIF density 1:1, no unit), hold no resolution.
        Dim sLogo As String = IO.Path.Combine(IO.Path.GetTempPath(), "SavedTestsTests.jpg")
        Using bmpLogo As New Bitmap(300, 100)
            Graphics.FromImage(bmpLogo).Clear(Color.Navy)
            bmpLogo.Save(sLogo, Imaging.ImageFormat.Jpeg)
        End Using
        Dim sLogoBefore As String = DataEntryFormTests.Settings()("RepLogoImage")
        DataEntryFormTests.Settings()("RepLogoImage") = sLogo
        Using frmMain As DynaTestMain = NewMainForm(), bmpPage As Bitmap = PreviewPage(frmMain)
            ' Tested By, below the last grey title bar: the logo, then Comments, Signed and Date, and
            ' the footer.
            Dim lstBars As List(Of Integer()) = RowRuns(bmpPage, Function(clr) clr.ToArgb() = Color.LightGray.ToArgb(), bmpPage.Width \ 2)
            Dim lstLogo As List(Of Integer()) = RowRuns(bmpPage, Function(clr) clr.B > 100 AndAlso CInt(clr.R) + clr.G < 60)
            Dim lstInk As List(Of Integer()) = RowRuns(bmpPage, Function(clr) CInt(clr.R) + clr.G + clr.B < 300)
            Assert.True(lstLogo.Last()(0) > lstBars.Last()(1))
            Assert.Equal(3, lstInk.Where(Function(run) run(0) > lstLogo.Last()(1)).Count())
        End Using
        DataEntryFormTests.Settings()("RepLogoImage") = sLogoBefore
    End Sub

    <Fact>
    Public Sub PrintPreviewShowsTheTractorNotesLine()
        Using frmMain As DynaTestMain = DataEntryFormTests.NewMainForm("update aTest set Notes = 'Clutch slips'"), bmpPage As Bitmap = PreviewPage(frmMain)
            ' Tractor, between the second and third grey title bars: Make, Engine Type, Cylinders
            ' and Notes.
            Dim lstBars As List(Of Integer()) = RowRuns(bmpPage, Function(clr) clr.ToArgb() = Color.LightGray.ToArgb(), bmpPage.Width \ 2)
            Dim lstInk As List(Of Integer()) = RowRuns(bmpPage, Function(clr) CInt(clr.R) + clr.G + clr.B < 300)
            Assert.Equal(4, lstInk.Where(Function(run) run(0) > lstBars(1)(1) AndAlso run(1) < lstBars(2)(0)).Count())
        End Using
    End Sub

End Class

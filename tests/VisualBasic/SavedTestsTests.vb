Option Strict Off

Imports System.Configuration
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Reflection
Imports System.Windows.Forms
Imports DynaTest
Imports DynaTest.BusinessLogic
Imports DynaTest.DataAccess
Imports Xunit

''' <summary>
''' Saved tests in the main form (navigation, search, compare) and the test report, on a database
''' holding two saved tests of three points each. The form is built but not shown; the dialogs it
''' opens are answered by a WinForms Timer. The report test needs a printer (.ci/run adds the PDF
''' printer), as the form keeps printing off without one.
''' </summary>
<Collection("WinForms")>
Public Class SavedTestsTests

    Private miFirst As Integer
    Private miSecond As Integer

    Private Function NewMainForm() As DynaTestMain
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Dim sDb As String = DataLayerTests.NewDatabase()
        miFirst = DataLayerTests.SaveTest(sDb, "Fendt", New Date(2024, 5, 6, 7, 8, 0), "PTO")
        miSecond = DataLayerTests.SaveTest(sDb, "Zetor", New Date(2024, 6, 7, 8, 9, 0), "PTO")
        DataLayerTests.Execute(sDb, "update aTest set HighIdleRPM = 2100, HighIdlekW = 5, TestMode = 'iManualTest'")
        Dim setDefault As ApplicationSettingsBase = GetType(DynaTestMain).Assembly.GetType("DynaTest.My.MySettings").GetProperty("Default").GetValue(Nothing)
        setDefault("DatabaseLocation") = sDb
        DynoMain.gclsLog = New LogDisplayDyno(IO.Path.GetTempPath(), "SavedTestsTests.log")
        Return New DynaTestMain(New DatabaseLocation With {.DBLocation = sDb}, Nothing, Nothing)
    End Function

    Private Shared Function Field(ByVal frmMain As DynaTestMain, ByVal sName As String) As Object
        Return GetType(DynaTestMain).GetField(sName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frmMain)
    End Function

    Private Shared Function Control(ByVal frm As Form, ByVal sName As String) As Object
        Return frm.GetType().GetProperty(sName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frm)
    End Function

    ''' <summary>
    ''' Runs act while a timer hands each dialog that comes up to answer once it is shown; answer
    ''' returns False to be asked again on the next tick. An error message box is closed.
    ''' </summary>
    Private Shared Sub Answering(ByVal answer As Func(Of Form, Boolean), ByVal act As Action)
        Dim lstAnswered As New List(Of Form)
        Using tmrAnswer As New Timer With {.Interval = 200}
            AddHandler tmrAnswer.Tick, Sub()
                                           For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                               If Not frm.Visible OrElse lstAnswered.Contains(frm) Then Continue For
                                               ' An error message ends the wait rather than the test run.
                                               If frm.GetType().Name = "MessageBoxForm" Then frm.Close()
                                               If frm.IsDisposed OrElse answer(frm) Then lstAnswered.Add(frm)
                                           Next
                                       End Sub
            tmrAnswer.Start()
            act()
        End Using
    End Sub

    ''' <summary>
    ''' Picks the first saved test in a test list (frmList2) and presses Select; other forms are
    ''' left alone.
    ''' </summary>
    Private Function PickFirstTest(ByVal frm As Form) As Boolean
        If Not TypeOf frm Is frmList2 Then Return True
        Dim dgrdList As DataGridView = Control(frm, "dgrdList2")
        For Each rowTest As DataGridViewRow In dgrdList.Rows
            rowTest.Selected = (CInt(rowTest.Cells("TestID").Value) = miFirst)
        Next
        Control(frm, "btnSelect").PerformClick()
        Return True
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
            Answering(Function(frm)
                          If TypeOf frm Is frmList2 Then Return PickFirstTest(frm)
                          If TypeOf frm Is frmSearch Then Control(frm, "btnSearch").PerformClick()
                          Return True
                      End Function,
                      Sub() DataEntryFormTests.Member(frmMain, "btnFindTest").PerformClick())
            Assert.Equal(CStr(miFirst), DataEntryFormTests.Member(frmMain, "lblTestIDTestData").Text)
            Assert.Equal(3, Field(frmMain, "_viewModel").GraphViewModel.PowerInDisplayUnits.Length)
        End Using
    End Sub

    <Fact>
    Public Sub CompareShowsBothCurvesAndTheCompareList()
        Using frmMain As DynaTestMain = NewMainForm()
            Answering(AddressOf PickFirstTest, Sub() DataEntryFormTests.Member(frmMain, "btnCompareTest").PerformClick())
            Dim graph As Object = Field(frmMain, "_viewModel").GraphViewModel
            Assert.Equal(3, graph.PowerInDisplayUnits.Length)
            Assert.Equal(3, graph.PowerCompareInDisplayUnits.Length)
            Dim lvwCompare As ListView = DataEntryFormTests.Member(frmMain, "lvwCompare")
            Assert.Equal(CStr(miSecond), lvwCompare.Columns(1).Text)
            Assert.Contains(lvwCompare.Items.Cast(Of ListViewItem), Function(itm) itm.SubItems(2).Text.StartsWith("06/05/2024"))
        End Using
    End Sub

    <Fact>
    Public Sub PrintPreviewDrawsTheReportWithTheCurveAndPrintingThenGoesToThePrinter()
        Using frmMain As DynaTestMain = NewMainForm()
            Dim clrPower As Color = Field(frmMain, "_viewModel").GraphViewModel.PowerColour
            Dim iCurvePixels As Integer = 0
            Answering(Function(frm)
                          ' The dialog's document is the form's report; its pages are drawn once more
                          ' into a controller of the test's own.
                          Dim docReport As PrintDocument = TryCast(frm, PrintPreviewDialog)?.Document
                          If docReport IsNot Nothing Then
                              Dim ctlPages As New PreviewPrintController
                              docReport.PrintController = ctlPages
                              docReport.Print()
                              Using bmpPage As New Bitmap(ctlPages.GetPreviewPageInfo()(0).Image)
                                  For iX As Integer = 0 To bmpPage.Width - 1 Step 3
                                      For iY As Integer = 0 To bmpPage.Height - 1 Step 3
                                          Dim clrPixel As Color = bmpPage.GetPixel(iX, iY)
                                          If Math.Abs(CInt(clrPixel.R) - clrPower.R) + Math.Abs(CInt(clrPixel.G) - clrPower.G) + Math.Abs(CInt(clrPixel.B) - clrPower.B) < 60 Then iCurvePixels += 1
                                      Next
                                  Next
                              End Using
                          End If
                          frm.Close()
                          Return True
                      End Function,
                      Sub() DataEntryFormTests.Member(frmMain, "mnuPrintPreview").PerformClick())
            Assert.True(iCurvePixels > 20, "power curve pixels on the report page: " & iCurvePixels)
            Assert.IsNotType(Of PreviewPrintController)(CType(Field(frmMain, "mprnTestReport"), PrintDocument).PrintController)
        End Using
    End Sub

End Class

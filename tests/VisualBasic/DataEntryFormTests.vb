Option Strict Off

Imports System.Configuration
Imports System.Reflection
Imports System.Windows.Forms
Imports CalleVik.DomainObjects
Imports DynaTest
Imports DynaTest.BusinessLogic
Imports DynaTest.DataAccess
Imports Xunit

''' <summary>
''' The main form's data entry and display (DynaTestMain.DataEntry.vb). The form is built on a new database
''' holding one saved test, shown on start, but not shown; its controls are Friend, so they are
''' reached by name. The saved test is a PTO one, as only a PTO test has an engine to PTO ratio.
''' </summary>
<Collection("WinForms")>
Public Class DataEntryFormTests

    ''' <summary>
    ''' The main form on a new database holding the saved test, any tests saveMore saves after it,
    ''' and the change sUpdateTest makes to them.
    ''' </summary>
    Friend Shared Function NewMainForm(Optional ByVal sUpdateTest As String = Nothing, Optional ByVal saveMore As Action(Of String) = Nothing) As DynaTestMain
        ' The form reads the region of the culture (LANG=C gives Mono the invariant one).
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Dim sDb As String = DataLayerTests.NewDatabase()
        DataLayerTests.SaveTest(sDb, "Fendt", New Date(2024, 5, 6, 7, 8, 0), "PTO")
        If saveMore IsNot Nothing Then saveMore(sDb)
        ' SaveTest leaves the cubic capacity zero, out of range; saved from the form (GetScreenData)
        ' a blank box is null.
        DataLayerTests.Execute(sDb, "update aTest set CubicCapacity = null")
        If sUpdateTest IsNot Nothing Then DataLayerTests.Execute(sDb, sUpdateTest)
        Settings()("DatabaseLocation") = sDb
        DynoMain.gclsLog = New LogDisplayDyno(IO.Path.GetTempPath(), "DataEntryTests.log")
        Return New DynaTestMain(New DatabaseLocation With {.DBLocation = sDb}, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' My.Settings is Friend to DynaTest; its settings are reached through ApplicationSettingsBase.
    ''' </summary>
    Friend Shared Function Settings() As ApplicationSettingsBase
        Return GetType(DynaTestMain).Assembly.GetType("DynaTest.My.MySettings").GetProperty("Default").GetValue(Nothing)
    End Function

    Friend Shared Function Member(ByVal frmMain As DynaTestMain, ByVal sName As String) As Object
        Return GetType(DynaTestMain).GetProperty(sName, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(frmMain)
    End Function

    ''' <summary>
    ''' Raises a control's event as the form would get it (OnValidated, OnLostFocus, OnKeyPress).
    ''' </summary>
    Friend Shared Sub Raise(ByVal ctlField As Control, ByVal sOnEvent As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(sOnEvent, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(ctlField, {e})
    End Sub

    <Fact>
    Public Sub RatedSpeedsTypedGiveTheRatioAndAFieldOutOfRangeStopsTheSave()
        Using frmMain As DynaTestMain = NewMainForm()
            Dim txtCylinders As TextBox = Member(frmMain, "txtEngineCylinders")
            Dim kpaLetter As New KeyPressEventArgs("x"c)
            Raise(txtCylinders, "OnKeyPress", kpaLetter)
            Assert.True(kpaLetter.Handled)

            Member(frmMain, "txtEngineRatedSpeed").Text = "2100"
            Member(frmMain, "txtPTORatedSpeed").Text = "1000"
            Assert.Equal(2.1D, Math.Round(CDec(Member(frmMain, "lblEnginePTORatedSpeedRatio").Text), 3))
            Assert.True(Member(frmMain, "mclsTestInfoMain").Changed)
            Raise(Member(frmMain, "txtPTORatedSpeed"), "OnLostFocus", EventArgs.Empty)
            Assert.Equal("20", Member(frmMain, "txtRatedPowerkW").Text)

            txtCylinders.Text = "12"
            Raise(txtCylinders, "OnValidated", EventArgs.Empty)
            Assert.False(frmMain.DataValid)
            txtCylinders.Text = "6"
            Raise(txtCylinders, "OnValidated", EventArgs.Empty)
            Assert.True(frmMain.DataValid)
        End Using
    End Sub

    ''' <summary>
    ''' A new test before any run is on the PTO, the default connection: the rated speeds typed give
    ''' the ratio and the engine mode.
    ''' </summary>
    <Fact>
    Public Sub RatedSpeedsTypedOnANewTestBeforeARunGiveTheRatioAndTheEngineMode()
        Using frmMain As DynaTestMain = NewMainForm("delete from aTest")
            Member(frmMain, "btnNewTest").PerformClick()
            Member(frmMain, "txtEngineRatedSpeed").Text = "2100"
            Member(frmMain, "txtPTORatedSpeed").Text = "1000"
            Raise(Member(frmMain, "txtPTORatedSpeed"), "OnValidated", EventArgs.Empty)
            Assert.Equal("2.100", Member(frmMain, "lblEnginePTORatedSpeedRatio").Text)
            Assert.True(Field(frmMain, "_viewModel").TractorTestEngineModeSetCommand.CanExecute)
        End Using
    End Sub

    <Fact>
    Public Sub CubicCapacityLeftOutOfRangeIsMarked()
        Using frmMain As DynaTestMain = NewMainForm()
            Dim txtCapacity As TextBox = Member(frmMain, "txtCubicCapacity")
            txtCapacity.Text = "9500"
            Raise(txtCapacity, "OnValidated", EventArgs.Empty)
            Assert.False(frmMain.DataValid)
            Assert.NotEmpty(Field(frmMain, "meprDyno").GetError(txtCapacity))
        End Using
    End Sub

    <Fact>
    Public Sub UnitsChosenInTheToolBarConvertTheSummaryAndATimeScaleIsKept()
        Using frmMain As DynaTestMain = NewMainForm()
            Member(frmMain, "txtMaxPowerkW").Text = "100"
            Member(frmMain, "cboUnits").SelectedIndex = CInt(clsUnit.Units.Imperial)
            Assert.Equal(clsUnit.Units.Imperial, frmMain.Units)
            Assert.Equal(String.Format(DynaTestMain.csFormatPower, 134.1F), Member(frmMain, "txtMaxPowerkWTrans").Text)
            Assert.True(Member(frmMain, "mnuImperial").Checked)
            Assert.False(Member(frmMain, "mclsTestInfoMain").Changed)

            Member(frmMain, "mnuTimeScaleCtx10").PerformClick()
            Assert.True(Member(frmMain, "mnuTimeScale10").Checked)
            Assert.False(Member(frmMain, "mnuTimeScale2").Checked)
            Assert.Equal(CInt(DynaGraph.TimeScale.TenMins), Settings()("TimeScaleMode"))
        End Using
    End Sub

    ''' <summary>
    ''' Saving a detail typed into a saved test keeps what the screen does not show.
    ''' </summary>
    <Fact>
    Public Sub ADetailSavedIntoASavedTestKeepsItsRun()
        Using frmMain As DynaTestMain = NewMainForm("update aTest set EngineCylinders = null, Duration = 5000, TestMode = 'iAutoTest'")
            Member(frmMain, "txtComments").Text = "bench 3"
            Member(frmMain, "btnSaveTest").PerformClick()
            Assert.Equal("bench 3 5000 iAutoTest", DataLayerTests.Execute(Settings()("DatabaseLocation"),
                         "select Comments || ' ' || ifnull(Duration, '') || ' ' || ifnull(TestMode, '') from aTest"))
        End Using
    End Sub

    ''' <summary>
    ''' The engine to PTO loss is kept by the view model: a saved one is shown, and one typed alone
    ''' is saved.
    ''' </summary>
    <Fact>
    Public Sub AnEnginePTOLossIsShownAndSavedAlone()
        Using frmMain As DynaTestMain = NewMainForm("update aTest set EngineCylinders = null, EnginePTOLossPP10k = 150")
            Dim txtLoss As TextBox = Member(frmMain, "txtEnginePTOLoss")
            Assert.Equal("1.5", txtLoss.Text)
            txtLoss.Text = "2.5"
            Raise(txtLoss, "OnValidated", EventArgs.Empty)
            Member(frmMain, "btnSaveTest").PerformClick()
            Assert.Equal(250L, CLng(DataLayerTests.Execute(Settings()("DatabaseLocation"), "select EnginePTOLossPP10k from aTest")))
        End Using
    End Sub

    ''' <summary>
    ''' The engine mode needs the engine to PTO ratio: chosen without it, the tool bar goes back to
    ''' the PTO mode; with it, the choice stays.
    ''' </summary>
    <Fact>
    Public Sub EngineModeChosenWithoutTheRatioGoesBackToPTO()
        Using frmMain As DynaTestMain = NewMainForm()
            Dim cboMode As ToolStripComboBox = Member(frmMain, "cboTractorTestMode")
            cboMode.SelectedIndex = 1
            Assert.Equal(0, cboMode.SelectedIndex)

            Member(frmMain, "txtEngineRatedSpeed").Text = "2100"
            Member(frmMain, "txtPTORatedSpeed").Text = "1000"
            cboMode.SelectedIndex = 1
            Assert.Equal(1, cboMode.SelectedIndex)
        End Using
    End Sub

    ''' <summary>
    ''' File, New clears the loss of the test shown before, as it clears the tractor's other fields.
    ''' </summary>
    <Fact>
    Public Sub NewClearsTheEnginePTOLossOfTheTestShown()
        Using frmMain As DynaTestMain = NewMainForm("update aTest set EngineCylinders = null, EnginePTOLossPP10k = 850")
            Assert.Equal("8.5", Member(frmMain, "txtEnginePTOLoss").Text)
            Member(frmMain, "mnuNew").PerformClick()
            Assert.Equal("", Member(frmMain, "txtEnginePTOLoss").Text)
            Assert.Null(Field(frmMain, "_viewModel").CurrentTestEnginePTOLossPercent)
        End Using
    End Sub

    ''' <summary>
    ''' Save follows the fuel density and flow boxes as they are left, as it follows the other
    ''' checked fields.
    ''' </summary>
    <Fact>
    Public Sub FuelBoxesLeftOutOfRangeAndBackTurnSaveOffAndOn()
        Using frmMain As DynaTestMain = NewMainForm("update aTest set EngineCylinders = null")
            Dim btnSave As ToolStripButton = Member(frmMain, "btnSaveTest")
            For Each txtFuel As TextBox In {Member(frmMain, "txtFuelDensity"), Member(frmMain, "txtFuelFlow")}
                Dim sBefore As String = txtFuel.Text
                txtFuel.Text = "9999"
                Raise(txtFuel, "OnValidated", EventArgs.Empty)
                Assert.False(btnSave.Enabled)
                txtFuel.Text = sBefore
                Raise(txtFuel, "OnValidated", EventArgs.Empty)
                Assert.True(btnSave.Enabled)
            Next
        End Using
    End Sub

End Class

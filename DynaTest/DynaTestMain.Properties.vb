Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports CalleVik.Commands
Imports CalleVik.DomainObjects
Imports CalleVik.ViewModels
Imports DynaTest.Controls

''' <summary>
''' The main form's own types, its properties over the class-level fields, and the methods the
''' other parts call by name.
''' </summary>
Partial Public Class DynaTestMain
    Inherits System.Windows.Forms.Form

#Region " Types "

    ''' <summary>
    ''' What the screen shows: nothing yet, a running test, a finished run, a saved test, or an
    ''' error. Cleared is first, so a new form starts Cleared.
    ''' </summary>
    Public Enum ScreenStatus
        Cleared
        InProgress
        Completed
        FromDatabase
        ConnectionError
        SystemError
    End Enum

    ''' <summary>
    ''' All clears the test data, graph and fields; Controls only the entry fields.
    ''' </summary>
    Public Enum ClearMode
        All
        Controls
    End Enum

    ''' <summary>
    ''' The status bar panels to refresh: the test state, the dyno status, or both.
    ''' </summary>
    Public Enum PanelMode
        Both
        State
        Status
    End Enum

    Public Enum PopupType
        AppInformation
        AppWarning
        CommsError
        CommsWarning
        PTOMode
    End Enum

    ''' <summary>
    ''' The sections of the printed test report and how they are laid out.
    ''' </summary>
    Public Structure ReportStyle
        ''' <summary>
        ''' iProgramStep holds TriState.True when the speed program steps are printed.
        ''' </summary>
        Public Enum ProgramStepsUsed
            None = TriState.False
        End Enum

        Public bCustomer As TriState
        Public bConditions As TriState
        Public bGraph As TriState
        Public bNotes As TriState
        Public bResults As TriState
        Public bTable As TriState
        Public bTestedBy As TriState
        Public bTractor As TriState
        Public iProgramStep As Integer
        Public iSpeedStep As Integer
        Public bFitToPage As Boolean
        Public clsUnit As clsUnit
    End Structure

    Public Delegate Sub OnScreenStatusChangedEventHandler(ByVal sender As Object, ByVal e As EventArgs)
    Private Delegate Sub CommsErrorsDelegate(ByVal Sender As Object, ByVal e As EventArgs)
    Private Delegate Sub RxExceptionDelegate(ByVal Sender As Object, ByVal e As DynoEventArgs)
    Private Delegate Sub SetCommsOpenAsync()
    Private Delegate Sub SetStatusBarDelegate(ByVal ePanel As PanelMode)
    Private Delegate Sub WarmUpCompleteDelegate(ByVal Sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)

#End Region

#Region " Properties "

    Private mbDataValid As Boolean = True

    ''' <summary>
    ''' Raises OnScreenStatusChanged when the state changes.
    ''' </summary>
    Public Property ScreenState As ScreenStatus
        Get
            Return meScreenStatus
        End Get
        Set(ByVal value As ScreenStatus)
            If value <> meScreenStatus Then
                meScreenStatus = value
                RaiseEvent OnScreenStatusChanged(Me, EventArgs.Empty)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The serial port of the dyno, e.g. "COM10"; the CommPort setting until one is set. Setting
    ''' it stores the setting and reopens the link on that port.
    ''' </summary>
    Public Property CommPort As String
        Get
            If String.IsNullOrEmpty(msCommPort) Then
                msCommPort = If(String.IsNullOrEmpty(My.Settings.CommPort), mcsDefaultCommPort, My.Settings.CommPort)
            End If
            Return msCommPort
        End Get
        Set(ByVal value As String)
            msCommPort = value
            My.Settings.CommPort = value
            msCommPortTorrenixDescription = CommPortList.getTorrenixDescription(value)
            ' SetCommsOpen sets the port found by its scan through here, so the link is reopened
            ' only when no change is under way.
            If Not CommsChanging AndAlso mclsComms IsNot Nothing AndAlso mclsDynoState IsNot Nothing Then
                CommsChanging = True
                Try
                    mclsComms.Port = value
                    SetComms()
                Finally
                    CommsChanging = False
                End Try
            End If
        End Set
    End Property

    Public ReadOnly Property CommPortTorrenixDescription As String
        Get
            Return msCommPortTorrenixDescription
        End Get
    End Property

    Public Property CommsOnline As Boolean
        Get
            Return mbCommsOnline
        End Get
        Set(ByVal value As Boolean)
            mbCommsOnline = value
        End Set
    End Property

    Public Property CommsChanging As Boolean
        Get
            Return mbCommsChanging
        End Get
        Set(ByVal value As Boolean)
            mbCommsChanging = value
        End Set
    End Property

    Public Property StableData As Boolean
        Get
            Return mbStableData
        End Get
        Set(ByVal value As Boolean)
            mbStableData = value
        End Set
    End Property

    Public Property DynoWarning As Boolean
        Get
            Return mbDynoWarning
        End Get
        Set(ByVal value As Boolean)
            mbDynoWarning = value
        End Set
    End Property

    Public Property DynoError As Boolean
        Get
            Return mbDynoError
        End Get
        Set(ByVal value As Boolean)
            mbDynoError = value
        End Set
    End Property

    ''' <summary>
    ''' The test at the binding position, -1 for none.
    ''' </summary>
    Public ReadOnly Property TestID As Integer
        Get
            Return miTestID
        End Get
    End Property

    ''' <summary>
    ''' True for engine (manufacturer) tests; stored in the ManufacturerMode setting.
    ''' </summary>
    Public Property ManufacturerMode As Boolean
        Get
            Return m_ManufacturerMode
        End Get
        Set(ByVal value As Boolean)
            m_ManufacturerMode = value
            My.Settings.ManufacturerMode = value
            SetEngineModeDisplay()
            If _manufacturersComboDataSetView IsNot Nothing Then cboMake_UpdateFilter()
        End Set
    End Property

    ''' <summary>
    ''' The culture name of the screen language; the Language setting until one is set.
    ''' </summary>
    Public Property Language As String
        Get
            If String.IsNullOrEmpty(msLanguage) Then
                msLanguage = If(String.IsNullOrEmpty(My.Settings.Language), mcsDefaultLanguage, My.Settings.Language)
            End If
            Return msLanguage
        End Get
        Set(ByVal value As String)
            msLanguage = value
            My.Settings.Language = value
        End Set
    End Property

    Public Property PTOUsed As Boolean
        Get
            Return mbPTOUsed
        End Get
        Set(ByVal value As Boolean)
            mbPTOUsed = value
            SetPTOUsed()
        End Set
    End Property

    Public Property EngineRatio As Single
        Get
            Return mfEngineRatio
        End Get
        Set(ByVal value As Single)
            mfEngineRatio = value
        End Set
    End Property

    ''' <summary>
    ''' True when a rated speed is given, so the rated results are shown.
    ''' </summary>
    Public Property RatedSpeedMode As Boolean
        Get
            Return mbRatedSpeed
        End Get
        Set(ByVal value As Boolean)
            mbRatedSpeed = value
            SetRatedSpeed()
        End Set
    End Property

    Public Property RatedSpeedEngine As OleDatabase.DBinteger
        Get
            Return muRatedSpeedEngine
        End Get
        Set(ByVal value As OleDatabase.DBinteger)
            muRatedSpeedEngine = value
        End Set
    End Property

    Public Property RatedSpeedPTO As OleDatabase.DBinteger
        Get
            Return muRatedSpeedPTO
        End Get
        Set(ByVal value As OleDatabase.DBinteger)
            muRatedSpeedPTO = value
        End Set
    End Property

    Public Property PrintingDyno As Boolean
        Get
            Return mbPrintingDyno
        End Get
        Set(ByVal value As Boolean)
            mbPrintingDyno = value
        End Set
    End Property

    Public Property PrintIsMetric As Boolean
        Get
            Return mbIsMetric
        End Get
        Set(ByVal value As Boolean)
            mbIsMetric = value
        End Set
    End Property

    ''' <summary>
    ''' True when the default printer can be used (SetupPrinting).
    ''' </summary>
    Public ReadOnly Property PrintAllowed As Boolean
        Get
            Return mbPrinterSetup
        End Get
    End Property

    ''' <summary>
    ''' How the tractor is connected; a change is passed on to the graph and view model.
    ''' </summary>
    Private Property ScreenSpeedMode As DynoState.ConnectionType
        Get
            Return m_speedMode
        End Get
        Set(ByVal value As DynoState.ConnectionType)
            If value <> m_speedMode Then
                m_speedMode = value
                SetSpeedMode(value)
            End If
        End Set
    End Property

    Private Property ScalePowerTorque As DynaControl.PowerTorqueScale
        Get
            Return m_powerTorqueScale
        End Get
        Set(ByVal value As DynaControl.PowerTorqueScale)
            m_powerTorqueScale = value
            SetScalePowerTorque()
        End Set
    End Property

    Private Property DynoMode As DynoState.DynoMode
        Get
            Return muDynoMode
        End Get
        Set(ByVal value As DynoState.DynoMode)
            muDynoMode = value
        End Set
    End Property

    Public Property ColourPower As Color
        Get
            Return mclrPower
        End Get
        Set(ByVal value As Color)
            mclrPower = value
            SetColourPower()
        End Set
    End Property

    Public Property ColourTorque As Color
        Get
            Return mclrTorque
        End Get
        Set(ByVal value As Color)
            mclrTorque = value
            SetColourTorque()
        End Set
    End Property

    ''' <summary>
    ''' The units of the screen; they follow the view model's Units (OnViewModelPropertyChanged).
    ''' </summary>
    Public ReadOnly Property Unit As clsUnit
        Get
            Return mclsUnit
        End Get
    End Property

    Public Property Units As clsUnit.Units
        Get
            Return mclsUnit.Unit
        End Get
        Set(ByVal value As clsUnit.Units)
            _viewModel.Units = value
        End Set
    End Property

    ''' <summary>
    ''' The result of the last DataValidCheck.
    ''' </summary>
    Public ReadOnly Property DataValid As Boolean
        Get
            Return mbDataValid
        End Get
    End Property

#End Region

#Region " Tests "

    ''' <summary>
    ''' Shows saved test iTestID. With bSelectInViewModel the view model is moved to it too (a load
    ''' that did not come from the view model's navigation). bRefreshedASavedTest tells whether
    ''' its summary had to be rebuilt from its data points.
    ''' </summary>
    Private Sub LoadTest(ByVal iTestID As Integer, ByVal bSelectInViewModel As Boolean, ByRef bRefreshedASavedTest As Boolean)
        mbLoadingData = True
        Try
            Me.Cursor = Cursors.WaitCursor
            mclsTestInfoMain.Retrieve(iTestID, bRefreshedASavedTest)
            miTestID = iTestID
            miTotalTests = mclsTestInfoMain.Count

            Dim uTest As clsInfoTest.TestDetails = mclsTestInfoMain.TestDetail
            ' A save takes the fields that are not on screen (duration, test mode, ...) from here.
            muTestDetails = uTest

            txtCustomerName.Text = uTest.uCustomer.sCustomerName
            txtContactName.Text = uTest.uCustomer.sContactName
            txtAddress.Text = uTest.uCustomer.sAddress
            txtPostCode.Text = uTest.uCustomer.sPostCode
            txtContactTelNo.Text = uTest.uCustomer.sContactTelNo
            txtContactMobNo.Text = uTest.uCustomer.sContactMobNo
            txtContactFaxNo.Text = uTest.uCustomer.sContactFaxNo
            txtContactEmail.Text = uTest.uCustomer.sContactEmail

            cboMake_SetValue(uTest.uTractor.sMake)
            lblMake.Text = uTest.uTractor.sMake
            txtModel.Text = uTest.uTractor.sModel
            lblModel.Text = uTest.uTractor.sModel
            txtEngineType.Text = uTest.uTractor.sEngineType
            txtNotes.Text = uTest.uTractor.sNotes
            txtEngineRatedSpeed.Text = OleDatabase.PutFormValue(uTest.uTractor.uEngineRatedSpeed)
            txtPTORatedSpeed.Text = OleDatabase.PutFormValue(uTest.uTractor.uPTORatedSpeed)
            txtCubicCapacity.Text = OleDatabase.PutFormValue(uTest.uTractor.uCubicCapacity)
            txtEngineCylinders.Text = OleDatabase.PutFormValue(uTest.uTractor.uEngineCylinders)
            txtRegistration.Text = uTest.uCustTractor.sRegistration
            lblRegistration.Text = uTest.uCustTractor.sRegistration
            txtSerialNo.Text = uTest.uCustTractor.sSerialNo
            txtTractorYear.Text = OleDatabase.PutFormValue(uTest.uCustTractor.uTractorYear)

            txtComments.Text = uTest.sComments
            txtTestedBy.Text = uTest.sTestedBy
            txtFuelType.Text = uTest.sFuelType
            txtAltitude.Text = OleDatabase.PutFormValue(uTest.uAltitude)
            txtBarometricPressure.Text = OleDatabase.PutFormValue(uTest.uBarometricPressure)
            txtRelativeHumidity.Text = OleDatabase.PutFormValue(uTest.uRelativeHumidity)
            txtTemperature.Text = OleDatabase.PutFormValue(uTest.uTemperature)
            txtTractorHoursRun.Text = OleDatabase.PutFormValue(uTest.uTractorHoursRun)
            txtFuelTemperature.Text = OleDatabase.PutFormValue(uTest.uFuelTemperature)
            txtFuelDensity.Text = mclsTestInfoMain(Unit)
            txtFuelFlow.Text = mclsTestInfoMain.FuelFlow(Unit)
            txtFuelConsumption.Text = mclsTestInfoMain.FuelConsumption(Unit)

            txtHighIdlekW.Text = OleDatabase.PutFormValue(uTest.uHighIdlekW)
            txtHighIdleRPM.Text = OleDatabase.PutFormValue(uTest.uHighIdleRPM)
            txtPTOSpeedkW.Text = OleDatabase.PutFormValue(uTest.uPTOSpeedkW)
            txtPTOSpeedRPM.Text = OleDatabase.PutFormValue(uTest.uPTOSpeedRPM)
            txtMaxPowerkW.Text = OleDatabase.PutFormValue(uTest.uMaxPowerkW)
            txtMaxPowerRPM.Text = OleDatabase.PutFormValue(uTest.uMaxPowerRPM)
            txtMaxTorqueNm.Text = OleDatabase.PutFormValue(uTest.uMaxTorqueNm)
            txtMaxTorqueRPM.Text = OleDatabase.PutFormValue(uTest.uMaxTorqueRPM)
            txtRatedPowerkW.Text = OleDatabase.PutFormValue(uTest.uRatedPowerkW)
            txtRatedPowerRPM.Text = OleDatabase.PutFormValue(uTest.uRatedPowerRPM)
            txtRatedTorqueNm.Text = OleDatabase.PutFormValue(uTest.uRatedTorqueNm)
            txtRatedTorqueRPM.Text = OleDatabase.PutFormValue(uTest.uRatedTorqueRPM)
            txtTorqueReserve.Text = OleDatabase.PutFormValue(uTest.uTorqueReserve)
            txtTorqueReserveTrans.Text = uTest.sTorqueReserve
            For Each txtResult As TextBox In {txtHighIdlekW, txtHighIdleRPM, txtPTOSpeedkW, txtPTOSpeedRPM, txtMaxPowerkW, txtMaxPowerRPM,
                                               txtMaxTorqueNm, txtMaxTorqueRPM, txtRatedPowerkW, txtRatedPowerRPM, txtRatedTorqueNm, txtRatedTorqueRPM}
                txtUnitAware_TextChanged(txtResult, EventArgs.Empty)
            Next

            For Each lblTestID As Label In {lblTestIDTestData, lblTestIDCustomerData, lblTestIDTractorData, lblTestIDCondData}
                lblTestID.Text = iTestID.ToString()
            Next
            For Each lblStart As Label In {lblStartTimeTest, lblStartTimeCustomer, lblStartTimeTractor, lblStartTimeCond}
                lblStart.Text = uTest.dStartDate.ToShortDateString & " " & uTest.dStartDate.ToShortTimeString
            Next
            If String.IsNullOrEmpty(uTest.TestTypeDescription) Then
                lbltestTypeCond.Text = String.Empty
            Else
                lbltestTypeCond.Text = mresStrings.GetString(uTest.TestTypeDescription)
            End If

            RatedSpeedEngine = uTest.uTractor.uEngineRatedSpeed
            RatedSpeedPTO = uTest.uTractor.uPTORatedSpeed
            RatedSpeedMode = mclsTestInfoMain.RatedSpeedMode
            ScreenSpeedMode = uTest.TestSpeedMode

            ' The view model's series are replaced by this test's points, and its summary is read
            ' again for the test (ClearData empties both).
            _viewModel.ClearData()
            LoadTestData(False, iTestID, mclsTestInfoMain)
            If bSelectInViewModel Then _viewModel.CurrentTestTestId = iTestID
            _viewModel.Refresh()
            ' The loss is read with the view model's test (clsInfoTest's single-test select has none).
            Dim dLoss As Decimal? = _viewModel.CurrentTestEnginePTOLossPercent
            txtEnginePTOLoss.Text = If(dLoss.HasValue, dLoss.Value.ToString(), Nothing)

            doValidTorqueReserveTrans()
            AccessControls(ScreenStatus.FromDatabase)
        Catch ex As Exception
            ex.Source = "DynaTestMain:LoadTest:"
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, ex.Message, mresStrings.GetString("tError"), True)
        Finally
            mbLoadingData = False
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Hands the data points of a retrieved test to the view model's graph as one batch.
    ''' </summary>
    Private Sub LoadTestData(ByVal bCompare As Boolean, ByVal iTestID As Integer, ByVal clsTest As clsInfoTest)
        _viewModel.BeginBatchLoad(bCompare)
        Try
            If clsTest.TestDataFull IsNot Nothing Then
                For Each drData As TestEntityDataSet.aTestDataRow In clsTest.TestDataFull.aTestData.Rows
                    _viewModel.AddRawValue(bCompare, iTestID, DBInt(drData("TickCount")), DBInt(drData("Speed")),
                                           DBInt(drData("Power")), DBInt(drData("FieldExcitation")), True, False)
                Next
            End If
        Finally
            _viewModel.EndBatchLoad(bCompare)
        End Try
    End Sub

    Private Shared Function DBInt(ByVal oValue As Object) As Integer?
        If IsDBNull(oValue) Then Return Nothing
        Return CInt(oValue)
    End Function

    ''' <summary>
    ''' Asks for the test to compare the shown one with, loads it beside it and fills the compare
    ''' list; a cancelled choice leaves compare mode.
    ''' </summary>
    Private Sub LoadCompareTest()
        Dim dlgTestList As frmList2 = Nothing
        Dim bLoaded As Boolean = False
        Try
            Dim dsTests As New TestEntityDataSet
            Dim iCount As Integer = mclsTestInfoMain.Search(dsTests, Nothing)
            dlgTestList = New frmList2(OleDatabase.Mode.Search, mclsTestInfoMain.DBLocation, Nothing, iCount, dsTests, ManufacturerMode, False, TestID)
            If dlgTestList.ShowDialog = DialogResult.OK AndAlso dlgTestList.KeyID > 0 Then
                Dim bRecomputed As Boolean
                ' The view model keeps the series it is given, so both start again from the shown
                ' test's points.
                _viewModel.ClearData()
                LoadTestData(False, TestID, mclsTestInfoMain)
                _viewModel.Refresh()
                mclsTestInfoCompare.Retrieve(dlgTestList.KeyID, bRecomputed)
                _viewModel.AlternateTestTestId = dlgTestList.KeyID
                LoadTestData(True, dlgTestList.KeyID, mclsTestInfoCompare)
                LoadCompareGrid(mclsTestInfoMain, mclsTestInfoCompare)
                bLoaded = True
            End If
        Catch ex As Exception
            ex.Source = "DynaTestMain:LoadCompareTest:"
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, ex.Message, mresStrings.GetString("tError"), True)
        Finally
            If dlgTestList IsNot Nothing Then dlgTestList.Dispose()
        End Try

        If Not bLoaded Then
            CompareSetup(False)
            _viewModel.CompareTests = False
            mclsTestInfoCompare.Clear()
            AccessControls()
        End If
    End Sub

    ''' <summary>
    ''' Writes the screen's test (muTestDetails, read by GetScreenData) to the database. A saved
    ''' test whose details did not change needs no write, and that is no failure (the view model
    ''' saves its own changes after, e.g. the engine to PTO loss).
    ''' </summary>
    Private Function SaveData() As Boolean
        Try
            DataValidCheck()
            If Not DataValid Then
                MsgBox(mresStrings.GetString("eNotValid"), MsgBoxStyle.Exclamation, mresStrings.GetString("tError"))
                Return False
            End If
            If mclsTestInfoMain.Save(muTestDetails) OrElse Not mclsTestInfoMain.Changed Then
                miTestID = mclsTestInfoMain.TestNo
                Return True
            End If
        Catch ex As Exception
            ex.Source = "DynaTestMain:SaveData:"
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eFailSaveTest"), mresStrings.GetString("tError"), True)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Drops the unsaved run: its staged data points and the dyno's counters; with bClearScreen
    ''' the screen is cleared too.
    ''' </summary>
    Private Sub DiscardTestData(ByVal bClearScreen As Boolean)
        mclsTestInfoMain.ClearDataPoints()
        mclsDynoState.ClearTest()
        If bClearScreen Then
            ClearScreen(ClearMode.All)
            AccessControls(ScreenStatus.Cleared)
        End If
    End Sub

    ''' <summary>
    ''' Checks every entry field against its range (clsValidation, the fuel limits of
    ''' clsInfoTest) and the view model's own errors, marks the failures and sets DataValid.
    ''' </summary>
    Private Sub DataValidCheck()
        Dim bValid As Boolean = True
        Dim iMin As Integer, iMax As Integer

        For Each txtField As TextBox In {txtEngineRatedSpeed, txtPTORatedSpeed, txtAltitude, txtBarometricPressure, txtRelativeHumidity,
                                         txtTemperature, txtTractorYear, txtEngineCylinders, txtCubicCapacity, txtFuelTemperature}
            If clsValidation.IsInRange(txtField, iMin, iMax) Then
                meprDyno.SetError(txtField, Nothing)
            Else
                meprDyno.SetError(txtField, String.Format(mresStrings.GetString("eOutOfRange"), iMin, iMax))
                bValid = False
            End If
        Next
        txtFuelDensity_Validated(txtFuelDensity, EventArgs.Empty)
        txtFuelFlow_Validated(txtFuelFlow, EventArgs.Empty)
        If Not String.IsNullOrEmpty(meprDyno.GetError(txtFuelDensity)) OrElse Not String.IsNullOrEmpty(meprDyno.GetError(txtFuelFlow)) Then
            bValid = False
        End If
        If Not String.IsNullOrEmpty(_viewModel.Error) Then bValid = False

        mbDataValid = bValid
    End Sub

    Private Sub txtFuelDensity_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtFuelDensity.Validated
        If IsNumeric(txtFuelDensity.Text) OrElse txtFuelDensity.Text.Length = 0 Then
            If clsInfoTest.ValidateFuelDensity(Unit, txtFuelDensity.Text) Then
                meprDyno.SetError(txtFuelDensity, Nothing)
                mclsTestInfoMain(Unit) = txtFuelDensity.Text
                txtFuelConsumption.Text = mclsTestInfoMain.FuelConsumption(Unit)
                Return
            End If
        End If
        meprDyno.SetError(txtFuelDensity, clsInfoTest.FuelDensityError(Unit, mresStrings.GetString("eOutOfRange")))
    End Sub

    Private Sub txtFuelFlow_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtFuelFlow.Validated
        If IsNumeric(txtFuelFlow.Text) OrElse txtFuelFlow.Text.Length = 0 Then
            If clsInfoTest.ValidateFuelFlow(Unit, txtFuelFlow.Text) Then
                meprDyno.SetError(txtFuelFlow, Nothing)
                mclsTestInfoMain.FuelFlow(Unit) = txtFuelFlow.Text
                txtFuelConsumption.Text = mclsTestInfoMain.FuelConsumption(Unit)
                Return
            End If
        End If
        meprDyno.SetError(txtFuelFlow, clsInfoTest.FuelFlowError(Unit, mresStrings.GetString("eOutOfRange")))
    End Sub

    ''' <summary>
    ''' Marks the torque reserve when rated results exist but no reserve could be given, because
    ''' the measured rated speed is not within 1% of the set one (clsInfoTest.DisplayTorqueRatio).
    ''' </summary>
    Private Sub doValidTorqueReserveTrans(Optional ByVal txtReserve As TextBox = Nothing)
        If txtReserve Is Nothing Then txtReserve = txtTorqueReserveTrans
        If epTorqueReserve Is Nothing Then Return

        If RatedSpeedMode AndAlso txtRatedPowerRPM.Text.Length > 0 AndAlso txtReserve.Text.Length = 0 Then
            epTorqueReserve.SetError(txtReserve, mresStrings.GetString(If(PTOUsed, "ePTORatedSpeedDoesntMatch", "eEngineRatedSpeedDoesntMatch")))
        Else
            epTorqueReserve.SetError(txtReserve, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Sends the summary of the shown test (rebuilt by Retrieve) to the view model.
    ''' </summary>
    Private Sub PushNewSummaryToViewModel()
        Dim uTest As clsInfoTest.TestDetails = mclsTestInfoMain.TestDetail
        _viewModel.CurrentTestHighIdlePowerkW = DBValue(uTest.uHighIdlekW)
        _viewModel.CurrentTestHighIdleRpm = DBValue(uTest.uHighIdleRPM)
        _viewModel.CurrentTestPTOSpeedPowerkW = DBValue(uTest.uPTOSpeedkW)
        _viewModel.CurrentTestPTOSpeedPowerRpm = DBValue(uTest.uPTOSpeedRPM)
        _viewModel.CurrentTestRatedPowerkW = DBValue(uTest.uRatedPowerkW)
        _viewModel.CurrentTestRatedPowerRpm = DBValue(uTest.uRatedPowerRPM)
        _viewModel.CurrentTestRatedTorqueNm = DBValue(uTest.uRatedTorqueNm)
        _viewModel.CurrentTestRatedTorqueRpm = DBValue(uTest.uRatedTorqueRPM)
        _viewModel.CurrentTestMaxPowerkW = DBValue(uTest.uMaxPowerkW)
        _viewModel.CurrentTestMaxPowerRpm = DBValue(uTest.uMaxPowerRPM)
        _viewModel.CurrentTestMaxTorqueNm = DBValue(uTest.uMaxTorqueNm)
        _viewModel.CurrentTestMaxTorqueRpm = DBValue(uTest.uMaxTorqueRPM)
    End Sub

    Private Shared Function DBValue(ByVal uValue As OleDatabase.DBsingle) As Double?
        If uValue.IsNull Then Return Nothing
        Return uValue.fValue
    End Function

#End Region

#Region " Screen "

    ''' <summary>
    ''' Shows a result box (kept in kW, Nm and rpm) in the display units, in its "Trans" box.
    ''' </summary>
    Private Sub txtUnitAware_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtHighIdlekW.TextChanged, txtHighIdleRPM.TextChanged,
            txtPTOSpeedkW.TextChanged, txtPTOSpeedRPM.TextChanged, txtMaxPowerkW.TextChanged, txtMaxPowerRPM.TextChanged, txtMaxTorqueNm.TextChanged,
            txtMaxTorqueRPM.TextChanged, txtRatedPowerkW.TextChanged, txtRatedPowerRPM.TextChanged, txtRatedTorqueNm.TextChanged, txtRatedTorqueRPM.TextChanged
        Dim txtSource As TextBox = DirectCast(sender, TextBox)
        Dim txtTrans As TextBox
        Dim sFormat As String
        Dim fConvert As Single
        Dim fValue As Single

        Select Case txtSource.Name
            Case mcsHighIdlekW : txtTrans = txtHighIdlekWTrans : sFormat = csFormatPower : fConvert = Unit.ConvertPower
            Case mcsPTOSpeedkW : txtTrans = txtPTOSpeedkWTrans : sFormat = csFormatPower : fConvert = Unit.ConvertPower
            Case mcsMaxPowerkW : txtTrans = txtMaxPowerkWTrans : sFormat = csFormatPower : fConvert = Unit.ConvertPower
            Case mcsRatedPowerkW : txtTrans = txtRatedPowerkWTrans : sFormat = csFormatPower : fConvert = Unit.ConvertPower
            Case mcsRatedTorqueNm : txtTrans = txtRatedTorqueNmTrans : sFormat = csFormatTorque : fConvert = Unit.ConvertTorque
            Case mcsMaxTorqueNm : txtTrans = txtMaxTorqueNmTrans : sFormat = csFormatTorque : fConvert = Unit.ConvertTorque
            Case mcsHighIdleRPM : txtTrans = txtHighIdleRPMTrans : sFormat = csFormatSpeed : fConvert = Unit.ConvertSpeed
            Case mcsPTOSpeedRPM : txtTrans = txtPTOSpeedRPMTrans : sFormat = csFormatSpeed : fConvert = Unit.ConvertSpeed
            Case mcsMaxPowerRPM : txtTrans = txtMaxPowerRPMTrans : sFormat = csFormatSpeed : fConvert = Unit.ConvertSpeed
            Case mcsRatedPowerRPM : txtTrans = txtRatedPowerRPMTrans : sFormat = csFormatSpeed : fConvert = Unit.ConvertSpeed
            Case mcsRatedTorqueRPM : txtTrans = txtRatedTorqueRPMTrans : sFormat = csFormatSpeed : fConvert = Unit.ConvertSpeed
            Case mcsMaxTorqueRPM : txtTrans = txtMaxTorqueRPMTrans : sFormat = csFormatSpeed : fConvert = Unit.ConvertSpeed
            Case Else
                Return
        End Select

        If Single.TryParse(txtSource.Text, fValue) Then
            txtTrans.Text = String.Format(sFormat, fValue * fConvert)
        Else
            txtTrans.Text = Nothing
        End If
    End Sub

    Private Sub cboMake_SetValue(ByVal sMake As String)
        If String.IsNullOrEmpty(sMake) Then
            ' Under Mono the bound list selects its first row again on the first -1; the second stays.
            cboMake.SelectedIndex = -1
            cboMake.SelectedIndex = -1
            Return
        End If
        cboMake.SelectedValue = sMake
        ' A make that is not among the manufacturers of this mode is shown as an extra item.
        If Not sMake.Equals(cboMake.SelectedValue) Then
            _manufacturersAdditionalItems.Add(New ManufacturerDO(Nothing, sMake, Nothing))
            cboMake_UpdateFilter()
            cboMake.SelectedValue = sMake
        End If
    End Sub

    ''' <summary>
    ''' Lists the engine manufacturers in manufacturer mode and the tractor makes otherwise, and
    ''' always the extra items.
    ''' </summary>
    Private Sub cboMake_UpdateFilter()
        _manufacturersComboDataSetView.ApplyFilter(
            Function(make As ManufacturerDO) _manufacturersAdditionalItems.Contains(make) OrElse
                                             make.IsEngineManufacturer.GetValueOrDefault() = m_ManufacturerMode)
    End Sub

    Private Sub TractorTestModeSetMenuCheckMarks()
        Dim bEngine As Boolean = _viewModel.TractorTestModeActive.IsTractorEngineMode()
        Dim bPTO As Boolean = _viewModel.TractorTestModeActive.IsTractorPTOMode()
        mnuTractorTestModeEngine.Checked = bEngine
        mnuTractorTestModeEngineCtx.Checked = bEngine
        mnuTractorTestModePTO.Checked = bPTO
        mnuTractorTestModePTOCtx.Checked = bPTO
        If cboTractorTestMode.Items.Count > _viewModel.DisplayModesSelectedIndex Then cboTractorTestMode.SelectedIndex = _viewModel.DisplayModesSelectedIndex
    End Sub

    ''' <summary>
    ''' Gives the power curve its colour (the ColourPower setting until one is chosen) and
    ''' stores it.
    ''' </summary>
    Private Sub SetColourPower()
        If mclrPower.IsEmpty Then mclrPower = Color.FromArgb(My.Settings.ColourPower)
        _viewModel.PowerColour = mclrPower
        My.Settings.ColourPower = mclrPower.ToArgb()
    End Sub

    Private Sub SetColourTorque()
        If mclrTorque.IsEmpty Then mclrTorque = Color.FromArgb(My.Settings.ColourTorque)
        _viewModel.TorqueColour = mclrTorque
        My.Settings.ColourTorque = mclrTorque.ToArgb()
    End Sub

    Private Sub OnHasEnginePTORatedSpeedRatioChanged()
        lblEnginePTORatedSpeedRatio.Visible = _viewModel.CurrentTestHasEnginePTORatedSpeedRatio
    End Sub

    Private Sub OnEnginePTORatedSpeedRatioChanged()
        Dim dRatio As Decimal? = _viewModel.CurrentTestEnginePTORatedSpeedRatio
        lblEnginePTORatedSpeedRatio.Text = If(dRatio.HasValue, dRatio.Value.ToString("0.000"), String.Empty)
    End Sub

#End Region

#Region " Events "

    ''' <summary>
    ''' Follows the view model: a test it navigated to is loaded, and a change of units or of the
    ''' engine/PTO ratio reaches the screen.
    ''' </summary>
    Private Sub OnViewModelPropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs)
        Select Case e.PropertyName
            Case "CurrentTestTestId"
                Dim iNewTestId As Integer? = _viewModel.CurrentTestTestId
                If Not mbLoadingData AndAlso iNewTestId.HasValue AndAlso
                        (mclsTestInfoMain Is Nothing OrElse iNewTestId.Value <> mclsTestInfoMain.TestNo) Then
                    LoadTestFromNavigation(iNewTestId)
                End If
            Case "Units"
                mclsUnit.Unit = _viewModel.Units
                My.Settings.Unit = mclsUnit.Unit.ToString()
                If mclsDynoState IsNot Nothing Then mclsDynoState.Units = mclsUnit.Unit
                If cboUnits.SelectedIndex <> CInt(mclsUnit.Unit) AndAlso cboUnits.Items.Count > CInt(mclsUnit.Unit) Then
                    cboUnits.SelectedIndex = CInt(mclsUnit.Unit)
                End If
                SetUnit(False)
            Case "CurrentTestHasEnginePTORatedSpeedRatio"
                OnHasEnginePTORatedSpeedRatioChanged()
            Case "CurrentTestEnginePTORatedSpeedRatio"
                OnEnginePTORatedSpeedRatioChanged()
        End Select
    End Sub

    ''' <summary>
    ''' The commands' CanExecute follow the screen state.
    ''' </summary>
    Private Sub When_ScreenStatusChanged(ByVal sender As Object, ByVal e As EventArgs)
        _viewModel.QueryCanExecuteAll()
    End Sub

    Private Sub NavigateToFirstTestCommand_WhenCanExecuteCommandChanged(ByVal e As CanExecuteCommandChangedEventArgs)
        NavFirstEnableOrDisable()
    End Sub

    Private Sub NavigateToLastTestCommand_WhenCanExecuteCommandChanged(ByVal e As CanExecuteCommandChangedEventArgs)
        NavLastEnableOrDisable()
    End Sub

    ''' <summary>
    ''' A new warm-up or bed-in run has started: the summary of the last one is cleared with the
    ''' next packet (SetSummaryTest).
    ''' </summary>
    Private Sub DynoState_OnTestDataReset(ByVal sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)
        SyncLock _killDataLock
            _killSummaryData = True
        End SyncLock
    End Sub

    ''' <summary>
    ''' The bed-in's pre-test has ended and its steps start: the test is in progress from here.
    ''' </summary>
    Private Sub When_BedInPreTestComplete(ByVal sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)
        If Me.InvokeRequired Then
            Me.BeginInvoke(New WarmUpCompleteDelegate(AddressOf When_BedInPreTestComplete), sender, e)
        Else
            AccessControls(ScreenStatus.InProgress)
        End If
    End Sub

    Private Sub WarmUpComplete(ByVal sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)
        AccessControls()
        SetStatusBar(PanelMode.State)
    End Sub

    Private Sub DynaDialNewPowerDialUpdated(ByVal sender As Object, ByVal e As DynaDialRendererDialUpdatedEventArgs)
        SyncLock _dialUpdateRequiredLock
            _powerDialUpdateRequired = True
        End SyncLock
    End Sub

    Private Sub DynaDialNewSpeedDialUpdated(ByVal sender As Object, ByVal e As DynaDialRendererDialUpdatedEventArgs)
        SyncLock _dialUpdateRequiredLock
            _speedDialUpdateRequired = True
        End SyncLock
    End Sub

    Private Sub DynaDialNewTorqueDialUpdated(ByVal sender As Object, ByVal e As DynaDialRendererDialUpdatedEventArgs)
        SyncLock _dialUpdateRequiredLock
            _torqueDialUpdateRequired = True
        End SyncLock
    End Sub

    Private Sub DynaGraphNewGraphUpdated(ByVal sender As Object, ByVal e As DynaGraphRendererGraphUpdatedEventArgs)
        SyncLock _graphUpdateRequiredLock
            _graphUpdateRequired = True
        End SyncLock
    End Sub

#End Region

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class

' Moves test data between the form's entry boxes and the current test record, and decides what
' happens to unsaved work. GetScreenData copies the boxes into muTestDetails. CheckSave calls it
' before asking mclsTestInfoMain.HasChanges, so the comparison sees the latest edits, and then
' either saves silently or asks the user to save or discard. ExitTestOk stops a running test or
' falls back to CheckSave, and ClearScreen empties the record, view model and boxes for a new
' entry. RatedPowerProcess turns an edited rated speed into recalculated rated figures shown on
' screen and in the view model, with ScreenState, muTestDetails, mclsTestInfoMain, mclsDynoState
' and _viewModel shared by all of these.
#Region " Imports "

Imports System.Math

Imports System.IO
Imports System.Xml.Serialization
Imports System.Data.OleDb
Imports System.Drawing.Printing

Imports ChartDir

Imports CalleVik.Commands

Imports DynaTest.Controls
Imports DynaTest.Views
Imports DynaTest.Models
Imports DynaTest.DataAccess
Imports DynaTest.ViewModels
Imports DynaTest.Models.Commands

Imports Equin.ApplicationFramework

#End Region ' Imports

Partial Public Class DynaTestMain
    Inherits System.Windows.Forms.Form


#Region " Properties "
#End Region ' Properties

#Region " Methods "

#Region " Control / Enable / Display "

    ''' <summary>
    ''' Retrieves the data from the entry screens 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetScreenData()

        ' --------------------
        ' public screen areas

        ' ------------------
        ' get all text from the entry fields and place it in the default conversions
        muTestDetails.uCustomer.sAddress = txtAddress.Text
        ' Customer and tractor text fields are copied exactly as typed, empty strings included;
        ' nothing here trims or validates them.
        muTestDetails.uCustomer.sAddress = txtAddress.Text
        muTestDetails.uCustomer.sContactEmail = txtContactEmail.Text
        muTestDetails.uCustomer.sContactName = txtContactName.Text
        muTestDetails.uCustomer.sContactTelNo = txtContactTelNo.Text
        muTestDetails.uCustomer.sContactMobNo = txtContactMobNo.Text
        muTestDetails.uCustomer.sContactFaxNo = txtContactFaxNo.Text
        muTestDetails.uCustomer.sCustomerName = txtCustomerName.Text
        muTestDetails.uCustomer.sPostCode = txtPostCode.Text

        muTestDetails.uTractor.sMake = cboMake.Text
        muTestDetails.uTractor.sModel = txtModel.Text
        muTestDetails.uTractor.sEngineType = txtEngineType.Text
        muTestDetails.uTractor.sNotes = txtNotes.Text

        ' Numeric fields are handed with their box text to OleDatabase.GetFormValue instead of
        ' being assigned directly, unlike the plain text fields, so each one is filled through
        ' that call.
        OleDatabase.GetFormValue(muTestDetails.uTractor.uEngineRatedSpeed, txtEngineRatedSpeed.Text)
        OleDatabase.GetFormValue(muTestDetails.uTractor.uPTORatedSpeed, txtPTORatedSpeed.Text)
        OleDatabase.GetFormValue(muTestDetails.uTractor.uCubicCapacity, txtCubicCapacity.Text)
        OleDatabase.GetFormValue(muTestDetails.uTractor.uEngineCylinders, txtEngineCylinders.Text)

        muTestDetails.uCustTractor.sRegistration = txtRegistration.Text
        muTestDetails.uCustTractor.sSerialNo = txtSerialNo.Text

        ' don't need to worry about year etc, done in linked event
        OleDatabase.GetFormValue(muTestDetails.uCustTractor.uTractorYear, txtTractorYear.Text)

        muTestDetails.sComments = txtComments.Text
        muTestDetails.sTestedBy = txtTestedBy.Text
        muTestDetails.sFuelType = txtFuelType.Text
        Call OleDatabase.GetFormValue(muTestDetails.uAltitude, txtAltitude.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uBarometricPressure, txtBarometricPressure.Text)
        ' Fuel density and flow are set through properties indexed by the form's current Unit,
        ' taking the box text directly rather than going through GetFormValue.
        muTestDetails.FuelDensity(Unit) = txtFuelDensity.Text
        muTestDetails.FuelFlow(Unit) = txtFuelFlow.Text
        Call OleDatabase.GetFormValue(muTestDetails.uFuelTemperature, txtFuelTemperature.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uHighIdlekW, txtHighIdlekW.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uHighIdleRPM, txtHighIdleRPM.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uPTOSpeedkW, txtPTOSpeedkW.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uPTOSpeedRPM, txtPTOSpeedRPM.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uMaxPowerkW, txtMaxPowerkW.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uMaxPowerRPM, txtMaxPowerRPM.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uMaxTorqueNm, txtMaxTorqueNm.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uMaxTorqueRPM, txtMaxTorqueRPM.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uRatedPowerkW, txtRatedPowerkW.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uRatedPowerRPM, txtRatedPowerRPM.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uRatedTorqueNm, txtRatedTorqueNm.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uRatedTorqueRPM, txtRatedTorqueRPM.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uRelativeHumidity, txtRelativeHumidity.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uTemperature, txtTemperature.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uTractorHoursRun, txtTractorHoursRun.Text)
        Call OleDatabase.GetFormValue(muTestDetails.uTorqueReserve, txtTorqueReserve.Text)

        ' ----------------------
        ' Test Details Conversions
        If ScreenState = ScreenStatus.Completed OrElse ScreenState = ScreenStatus.ConnectionError Then
            ' get duration of test
            If IsDate(lblStartTimeTest.Text) Then
                ' Test-run details are taken only for a Completed or ConnectionError screen; in
                ' any other state the start date, duration, gearbox and mode keep whatever
                ' muTestDetails already held. IsDate keeps a blank or non-date start label from
                ' being converted into dStartDate.
                muTestDetails.dStartDate = lblStartTimeTest.Text
            End If

            ' Duration comes from the dyno state object, not from anything on the screen.
            muTestDetails.iDuration = mclsDynoState.Duration

            ' gearbox mode
            Select Case ScreenSpeedMode
                ' Each speed mode sets the gearbox text and the PTO speed in both the record and
                ' the view model together. Direct uses GearBoxMode(0) and Engine uses
                ' GearBoxMode(2), both with a null PTO speed. The two PTO modes share
                ' GearBoxMode(1) and differ only in speed; for example, Pto540 stores 540 in
                ' uPTOSpeed and CurrentTestPTOSpeedRpm. An unknown mode leaves all three as they
                ' were.
                Case DynoState.ConnectionType.Direct
                    muTestDetails.uPTOSpeed.IsNull = True
                    _viewModel.CurrentTestPTOSpeedRpm = Nothing
                    muTestDetails.sGearBoxMode = clsInfoTest.GearBoxMode(0)

                Case DynoState.ConnectionType.Engine
                    muTestDetails.uPTOSpeed.IsNull = True
                    _viewModel.CurrentTestPTOSpeedRpm = Nothing
                    muTestDetails.sGearBoxMode = clsInfoTest.GearBoxMode(2)

                Case DynoState.ConnectionType.Pto1000
                    muTestDetails.sGearBoxMode = clsInfoTest.GearBoxMode(1)
                    muTestDetails.uPTOSpeed.IsNull = False
                    _viewModel.CurrentTestPTOSpeedRpm = 1000
                    muTestDetails.uPTOSpeed.iValue = 1000

                Case DynoState.ConnectionType.Pto540
                    muTestDetails.sGearBoxMode = clsInfoTest.GearBoxMode(1)
                    muTestDetails.uPTOSpeed.IsNull = False
                    _viewModel.CurrentTestPTOSpeedRpm = 540
                    muTestDetails.uPTOSpeed.iValue = 540

                Case Else
                    ' do nothing, not known value

            End Select

            ' get test mode
            If mclsDynoState.UserMode = DynoState.CtrlMode.AUTOMode Then
                ' Test mode and test info are stored as resource-style key strings; an auto test
                ' type not listed below falls back to the no-bed-in info key.
                muTestDetails.sTestMode = "iAutoTest"

                Select Case mclsDynoState.AutoTestTypeSelected
                    Case DynoState.AutoTestType.Auto
                        muTestDetails.sTestInfo = "iAutoInfoStandard"

                    Case DynoState.AutoTestType.BedInByPower
                        muTestDetails.sTestInfo = "iAutoInfoBedInPwr"

                    Case DynoState.AutoTestType.BedInBySpeed
                        muTestDetails.sTestInfo = "iAutoInfoBedInSpd"

                    Case DynoState.AutoTestType.WarmUp
                        muTestDetails.sTestInfo = "iAutoInfoWarmUp"

                    Case Else
                        muTestDetails.sTestInfo = "iAutoInfoBedInNone"
                        ' no other type just now

                End Select

                ' Auto tests store the number 1 in sProgramXml instead of a serialized program.
                muTestDetails.sProgramXml = CInt(1)

            ElseIf mclsDynoState.UserMode = DynoState.CtrlMode.SPEEDPROGRAM Then
                ' speed program
                muTestDetails.sTestMode = "iProgram"
                muTestDetails.sTestInfo = "iSpeedProgram"

                ' get speed program
                Dim serializer As XmlSerializer = New XmlSerializer(mclsSpeedProgram.GetType)

                ' The serializer is built from the runtime type of mclsSpeedProgram, and the
                ' resulting XML text is kept with the test details.
                Dim sw As New StringWriter
                serializer.Serialize(sw, mclsSpeedProgram)

                muTestDetails.sProgramXml = sw.ToString

            Else
                ' manual batch
                muTestDetails.sTestMode = "iManualTest"
                ' Manual tests carry no test info, and their sProgramXml is left as it was.
                muTestDetails.sTestInfo = Nothing

            End If

            ' The application version is recorded with every completed or connection-error test.
            muTestDetails.sWinSoftwareVer = Application.ProductVersion.ToString

        End If

    End Sub

    ''' <summary>
    ''' Returns True when the caller may go on and False when it should stop. bAutoSave saves
    ''' without prompting, and bNoAutoRefresh skips reloading the test after a save or discard.
    ''' </summary>
    Private Function CheckSave(ByVal bAutoSave As Boolean, Optional ByVal bNoAutoRefresh As Boolean = False, Optional ByVal bRestartingTest As Boolean = False) As Boolean

        Dim bResult As Boolean, bOK As Boolean

        ' no need for save if no data
        If mclsTestInfoMain.RecordState = OleDatabase.RecordStatus.None Then
            ' With no record loaded there is nothing to save; bResult is False on both branches,
            ' so the function returns True.
            If bRestartingTest Then
                bResult = False
            Else
                bResult = False
            End If
            Return Not bResult
        End If

        ' no need for save if screens cleared
        If ScreenState = ScreenStatus.Completed OrElse ScreenState = ScreenStatus.ConnectionError Then
            ' A finished test that collected no data is not saved: its data points are dropped and
            ' True is returned, even when clearing fails and the error is only shown.
            If Not mclsDynoState.Data Then
                Try
                    mclsTestInfoMain.ClearDataPoints()
                Catch Excep As Exception
                    Excep.Source = "DynaTestMain:CheckSave:NoData:"
                    ApplicationErrorDisplay(Excep, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Excep.Message, mresStrings.GetString("tError"), False)
                End Try

                Return True
            End If
        End If

        ' Grid edits in the view model are read once here and count as a change on their own,
        ' alongside the record's own flags.
        Dim bGridChanged As Boolean = _viewModel.HasChanges

        ' Two checks guard the save. The cheap Changed flag comes first. Then, after GetScreenData
        ' has copied the boxes into muTestDetails, HasChanges compares those details against the
        ' record. Without GetScreenData running first, edits still sitting in the boxes would be
        ' missed.
        If mclsTestInfoMain.Changed OrElse bGridChanged Then

            ' get values from screen
            GetScreenData()

            ' if something has changed 
            If mclsTestInfoMain.HasChanges(muTestDetails) OrElse bGridChanged Then
                Try
                    ' Auto-save path with no prompts; the wait cursor is set here and put back
                    ' after the save attempt, whatever its outcome.
                    If bAutoSave Then
                        Me.Cursor = Cursors.WaitCursor

                        ' A False from SaveData skips the follow-up steps and leaves bResult at
                        ' its initial False, so the function still returns True.
                        If SaveData() Then
                            ' The view model takes the record's test number so that
                            ' SaveTestCommand saves the grid changes against the same test that
                            ' SaveData wrote.
                            _viewModel.CurrentTestTestId = mclsTestInfoMain.TestNo

                            ' save changes made to the current test
                            Try
                                ' A database error from the command is logged and the cursor
                                ' reset, but it does not change the result; other exception types
                                ' reach the outer handler.
                                _viewModel.SaveTestCommand.Execute(Me, New ExecuteCommandEventArgs)
                            Catch oleDbEx As OleDbException
                                oleDbEx.Source = "DynaTestMain:CheckSave.Execute:"
                                gclsLog.LogException(oleDbEx, "Saving Results", True, True)
                                Me.Cursor = Cursors.Default
                            End Try

                            ' InvalidateCache runs after every successful SaveData on this path,
                            ' even when the command above failed.
                            _viewModel.InvalidateCache()

                            bResult = False
                            ' A test loaded from the database stays on screen: the dataset accepts
                            ' its changes, the test count is refreshed and control access is
                            ' re-applied. A new test is instead reloaded by its number, unless
                            ' bNoAutoRefresh is set.
                            If ScreenState = ScreenStatus.FromDatabase Then
                                dsTest.AcceptChanges()
                                miTotalTests = mclsTestInfoMain.Count
                                AccessControls(ScreenState)
                            Else
                                If Not bNoAutoRefresh Then
                                    RefreshTest(mclsTestInfoMain.TestNo.ToString)
                                End If
                            End If
                        End If

                        Me.Cursor = Cursors.Default
                    Else
                        Dim msgResult As MsgBoxResult
                        ' With valid data the user gets Yes/No/Cancel, worded for either an
                        ' existing test or a new one. Invalid data only offers OK to discard or
                        ' Cancel, and OK is handled like No below.
                        If DataValid Then
                            If ScreenState = ScreenStatus.FromDatabase Then
                                ' either save apart or save on top
                                msgResult = MsgBox(
                                    String.Format(mresStrings.GetString("iTestChanged"), _viewModel.CurrentTestTestId) & vbCrLf & _
                                    vbCrLf & mresStrings.GetString("iSaveChanges"), _
                                MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, mresStrings.GetString("iSave"))
                            Else
                                msgResult = MsgBox(mresStrings.GetString("iTestNotSaved") & vbCrLf & vbCrLf & mresStrings.GetString("iSaveNew"), _
                                MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, mresStrings.GetString("iSave"))
                            End If
                        Else
                            msgResult = MsgBox(mresStrings.GetString("eNotValid") & vbCrLf & _
                                mresStrings.GetString("iDiscardChanges"), _
                            MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, mresStrings.GetString("tDiscard"))

                        End If

                        Select Case msgResult
                            Case MsgBoxResult.Yes
                                ' Yes saves like the auto path, but the save command here has no
                                ' inner Try, so any error from it goes to the outer handler and
                                ' makes the function return False. If SaveData fails, bResult
                                ' becomes True and the user stays where they are.
                                If SaveData() Then
                                    _viewModel.CurrentTestTestId = mclsTestInfoMain.TestNo

                                    ' save changes made to the current test
                                    _viewModel.SaveTestCommand.Execute(Me, New ExecuteCommandEventArgs)

                                    bResult = False
                                    If ScreenState = ScreenStatus.FromDatabase Then dsTest.AcceptChanges()
                                    ' With bNoAutoRefresh set, the test is not reloaded and only
                                    ' miTestID is set to the saved test number; ExitTestOk calls
                                    ' with this flag set.
                                    If Not bNoAutoRefresh Then RefreshTest(mclsTestInfoMain.TestNo.ToString) Else miTestID = mclsTestInfoMain.TestNo
                                Else
                                    bResult = True
                                End If

                            ' Discard path. For a database test, the dataset rolls back and the
                            ' test is reloaded from TestID unless bNoAutoRefresh is set, with the
                            ' bOK result not checked. For a new test, the data is thrown away
                            ' through DiscardTestData.
                            Case MsgBoxResult.Ok, MsgBoxResult.No
                                bResult = False
                                If ScreenState = ScreenStatus.FromDatabase Then
                                    dsTest.RejectChanges()

                                    If Not bNoAutoRefresh Then
                                        LoadTest(TestID, False, bOK)
                                    End If
                                Else
                                    ' no test selected from the database  - ie do we confirm the cancel?
                                    Try
                                        ' A failure here is shown to the user, but the function
                                        ' still returns True because bResult was already set to
                                        ' False.
                                        DiscardTestData(True)
                                    Catch Excep As Exception
                                        Excep.Source = "DynaTestMain:CheckSave:Data:"
                                        ApplicationErrorDisplay(Excep, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Excep.Message, mresStrings.GetString("tError"), False)
                                    End Try
                                End If

                            ' This is the only user choice that makes CheckSave return False.
                            Case MsgBoxResult.Cancel
                                ' Cancel leaves everything as it is, and the function returns
                                ' False.
                                bResult = True
                        End Select
                    End If
                Catch Excep As Exception
                    ' Any error in saving or prompting makes the function return False, so the
                    ' caller stops; both the message and the full exception are logged.
                    bResult = True
                    Excep.Source = "DynaTestMain:CheckSave:"
                    gclsLog.LogMessage(Excep.Message, False, True)
                    gclsLog.LogException(Excep, Excep.Source, True, True)
                    Me.Cursor = Cursors.Default
                End Try
            Else
                ' Changed was set but HasChanges found no real difference, so nothing is saved and
                ' True is returned.
                bResult = False
            End If
        End If

        ' Callers get True when it is fine to go on (saved, discarded, or nothing to save), and
        ' False when the user picked Cancel or the save or discard failed.
        Return Not bResult

    End Function

    ''' <summary>
    ''' asks user permission to leave test
    ''' </summary>
    ''' <returns>true if test has been stopped, false if we should wait</returns>
    ''' <remarks></remarks>
    Private Function ExitTestOk() As Boolean

        ' Without a dyno state no test can be running, so leaving is allowed.
        If IsNothing(mclsDynoState) Then Return True

        ' A running test needs the user's consent. No returns False and the test carries on. Yes
        ' stops the test and drops its data points without saving, then returns True even if
        ' clearing fails.
        If mclsDynoState.TestState = DynoState.TestStatus.InProgress Then
            ' test in progress - can't do this
            Dim msgResult As MsgBoxResult = MsgBox(mresStrings.GetString("iTestInProgress"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, mresStrings.GetString("tWarn"))
            If msgResult = MsgBoxResult.No Then
                Return False
            End If

            ' do we stop the test
            mclsDynoState.StopTest()

            Try
                mclsTestInfoMain.ClearDataPoints()
            Catch Excep As Exception
                Excep.Source = "DynaTestMain:ClearTestData:"
                ApplicationErrorDisplay(Excep, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Excep.Message, mresStrings.GetString("tError"), False)
            End Try

            Return True

        Else
            ' With no test running, leaving depends on CheckSave, which prompts the user and does
            ' not reload the test afterwards.
            Return CheckSave(False, True)
        End If

    End Function

    ''' <summary>
    ''' Clears all the screen details out ready for a new entry
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ClearScreen(Optional ByVal eMode As ClearMode = ClearMode.All)
        ' eMode All resets everything. Controls keeps the dataset, graphs, test id and view model,
        ' and only resets the record and its screen details. Any mode other than All carries the
        ' typed fuel density and flow over into the cleared record.
        Try
            ' --------------------
            ' public screen
            ' clear information from grids and graphs
            If eMode <> ClearMode.Controls Then

                ' Graph and grid data are cleared first, then the fuel flow on both record and
                ' box, so no value from the previous test remains.
                ClearDataSet()
                ResetTestOutput()

                mclsTestInfoMain.FuelFlow(Unit) = Nothing
                txtFuelFlow.Text = Nothing

                ' The previous test id is kept in miLastTestID before miTestID is set to -1, the
                ' value used here for no test.
                miLastTestID = miTestID

                miTestID = -1
                ' The view model drops its data, resets its scales and stops treating its data as
                ' virtual; the scale menus are then set to match.
                _viewModel.ClearData()
                _viewModel.ResetScales()
                _viewModel.IsVirtualData = False

                SetScaleUpDownMenus()
            End If

            ' --------------------
            ' controls

            ' reset the customer data
            mclsCustomer.Clear()
            ' Customer, tractor and test record are cleared in every mode, Controls included.
            mclsCustTractor.Clear()
            mclsTractor.Clear()
            ' A new test starts from empty details, whose keys and values Clear nulls.
            If eMode = ClearMode.All Then mclsTestInfoMain.TestDetail = Nothing
            mclsTestInfoMain.Clear()

            If eMode = ClearMode.All Then
                ' The screen's test holds no key or hidden field of the test loaded before.
                muTestDetails = mclsTestInfoMain.TestDetail
                txtComments.Text = Nothing

                txtAltitude.Text = Nothing
                txtBarometricPressure.Text = Nothing
                ' Fuel density is not blanked like the other boxes; it takes whatever the freshly
                ' cleared record reports for the current Unit.
                txtFuelDensity.Text = mclsTestInfoMain.FuelDensity(Unit)
                txtFuelFlow.Text = Nothing
                txtFuelTemperature.Text = Nothing
                txtFuelType.Text = Nothing
                txtFuelConsumption.Text = Nothing
                txtRelativeHumidity.Text = Nothing
                txtTemperature.Text = Nothing
                txtTractorHoursRun.Text = Nothing
                ' The loss goes from the box and, through its Validated, from the view model's test.
                txtEnginePTOLoss.Text = Nothing
                txtEnginePTOLoss_Validated(txtEnginePTOLoss, EventArgs.Empty)

                ' get tester by name from current tester id
                txtTestedBy.Text = mclsTester.TesterDetail.sTestedBy

                ' Error markers from the last validation are removed from each checked box, so the
                ' new entry starts without warnings.
                meprDyno.SetError(Me.txtAltitude, Nothing)
                meprDyno.SetError(Me.txtBarometricPressure, Nothing)
                meprDyno.SetError(Me.txtFuelDensity, Nothing)
                meprDyno.SetError(Me.txtFuelFlow, Nothing)
                meprDyno.SetError(Me.txtFuelTemperature, Nothing)
                meprDyno.SetError(Me.txtRelativeHumidity, Nothing)
                meprDyno.SetError(Me.txtTemperature, Nothing)
                meprDyno.SetError(Me.txtTractorYear, Nothing)

                ' The tractor, customer tractor and customer sections are reset after their
                ' classes have been cleared above.
                Call ResetTractor()
                Call ResetCustTractor()
                Call ResetCustomer()

            Else
                ' Without a full clear, the fuel density and flow still in the boxes are written
                ' into the cleared record and fuel consumption is recomputed from them, so a
                ' density and flow typed before clearing survive it.
                mclsTestInfoMain.FuelDensity(Unit) = txtFuelDensity.Text
                mclsTestInfoMain.FuelFlow(Unit) = txtFuelFlow.Text
                txtFuelConsumption.Text = mclsTestInfoMain.FuelConsumption(Unit)
            End If

            ' Scales are reset in every mode; for modes other than Controls this repeats the reset
            ' done above.
            _viewModel.ResetScales()
        Catch Excep As Exception
            ' Errors are shown, not rethrown, so a failure part way through leaves the screen
            ' partly cleared.
            Excep.Source = "DynaTestMain:ClearScreen:"
            ApplicationErrorDisplay(Excep, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Excep.Message, mresStrings.GetString("tError"), False)
        End Try

    End Sub

    Private Sub ClearDataSet()
        ' --------------------
        ' method: ClearDataSet
        ' purpose: clears alldata from the dataset
        ' --------------------
        Try
            ' DataSet.Clear removes the rows from every table in dsTest while keeping the tables
            ' and their schema.
            dsTest.Clear()
        Catch Excep As Exception
            Excep.Source = "DynaTestMain:ClearDataSet:"
            ApplicationErrorDisplay(Excep, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, Excep.Message, mresStrings.GetString("tError"), False)
        End Try
    End Sub

#End Region ' Control / Enable / Display

#Region " Run Mode  "

    Private Sub DisplayTestNo()
        ' --------------------
        ' method: DisplayTestNo
        ' purpose: displays the test no
        ' --------------------
        Try
            ' The test id captions and the start time, duration and test type labels are shown on
            ' the four tabs only for a test loaded from the database; otherwise the captions are
            ' blanked and the labels hidden.
            If ScreenState = ScreenStatus.FromDatabase Then

                lblTestIDTest.Text = mresStrings.GetString("iTestID") & ":"
                lblTestIDCustomer.Text = mresStrings.GetString("iTestID") & ":"
                lblTestIDTractor.Text = mresStrings.GetString("iTestID") & ":"
                lblTestIDCond.Text = mresStrings.GetString("iTestID") & ":"

                lblTestIDTestData.Visible = True
                lblTestIDCustomerData.Visible = True
                lblTestIDTractorData.Visible = True
                lblTestIDCondData.Visible = True

                lblDurationCond.Visible = True
                lbltestTypeCond.Visible = True

                lblStartTimeCustomer.Visible = True
                lblStartTimeTest.Visible = True
                lblStartTimeTractor.Visible = True
                lblStartTimeCond.Visible = True

            Else

                lblTestIDTest.Text = Nothing
                lblTestIDCustomer.Text = Nothing
                lblTestIDTractor.Text = Nothing
                lblTestIDCond.Text = Nothing

                lblTestIDTestData.Visible = False
                lblTestIDCustomerData.Visible = False
                lblTestIDTractorData.Visible = False
                lblTestIDCondData.Visible = False

                lblDurationCond.Visible = False
                lbltestTypeCond.Visible = False

                lblStartTimeCustomer.Visible = False
                lblStartTimeTest.Visible = False
                lblStartTimeTractor.Visible = False
                lblStartTimeCond.Visible = False

            End If
        Catch Excep As System.Exception
            ApplicationErrorDisplay(Excep, MsgBoxStyle.Information, Excep.Message, mresStrings.GetString("tError"), False)
        End Try

    End Sub

    Private Sub CompareSetup(ByVal compareMode As Boolean)

        m_compareMode = compareMode

        ' Layout is suspended while panels are shown or hidden and the graphs resized, then
        ' resumed at the end, so the container lays out once.
        rightContainer.SuspendLayout()

        ' Compare mode swaps the power, speed and torque panels for the comparison list view and
        ' tells the view model to compare tests.
        If compareMode Then
            mnuCompare.Checked = True

            lvwCompare.Visible = True
            panPower.Visible = False
            panSpeed.Visible = False
            panTorque.Visible = False

            _viewModel.CompareTests = True
        Else
            ' move all the graphs and dials back into the box
            mnuCompare.Checked = False
            _viewModel.CompareTests = False

            ' When a test is loaded, leaving compare mode resets scales only if both its maximum
            ' power and maximum torque are present, and restores ScreenSpeedMode from the test's
            ' own speed mode. With TestNo at -1, neither step happens.
            If Not IsNothing(mclsTestInfoMain) AndAlso mclsTestInfoMain.TestNo <> -1 Then
                If Not mclsTestInfoMain.TestDetail.uMaxPowerkW.IsNull AndAlso Not mclsTestInfoMain.TestDetail.uMaxTorqueNm.IsNull Then
                    _viewModel.ResetScales()
                End If

                ' The restored speed mode is logged before it is applied.
                gclsLog.LogMessage(String.Format("CompareSetup Setting ScreenSpeedMode {0}", mclsTestInfoMain.TestDetail.TestSpeedMode), False, True)
                ScreenSpeedMode = mclsTestInfoMain.TestDetail.TestSpeedMode
            End If

            lvwCompare.Visible = False
            panPower.Visible = True
            panSpeed.Visible = True
            panTorque.Visible = True
        End If

        ' Graphs and dials are sized for the new panel set while layout is still suspended.
        SizeGraphAndDial()

        rightContainer.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Reads a rated speed typed into ptxtRated and compares it with uOriginalValue, the last
    ''' accepted value. It returns the value the caller should treat as accepted: the new speed when
    ''' recalculation succeeded, otherwise the original. For example, with original 2100 and text
    ''' 2200 on a loaded test, a successful RecalculatePower refreshes the rated boxes and view
    ''' model and returns 2200; if it fails, the box shows 2100 again and 2100 is returned.
    ''' </summary>
    Private Function RatedPowerProcess(ByRef ptxtRated As TextBox, ByVal uOriginalValue As OleDatabase.DBinteger) As OleDatabase.DBinteger

        Dim bUpdate As Boolean, bTrans As Boolean
        Dim uRatedSpeed As OleDatabase.DBinteger
        Dim bIsRatedSpeed As Boolean

        ' A null result from the box text means the rated values are to be cleared.
        OleDatabase.GetFormValue(uRatedSpeed, ptxtRated.Text)

        bIsRatedSpeed = Not uRatedSpeed.IsNull
        ' The result starts as the original value, so an early error still returns it.
        RatedPowerProcess = uOriginalValue

        Try
            ' check for a change in the rated speed, if not there, then just exit
            If uRatedSpeed.Equals(uOriginalValue) Then
                ' Unchanged input returns at once, with nothing recalculated.
                Return uRatedSpeed
            End If

            ' recalculate associated fields if amended data
            If bIsRatedSpeed Then

                ' set all the data for the current rated speed value
                If ScreenState = ScreenStatus.Cleared Then
                    ' A cleared screen has no results yet, so the speed is only handed to the dyno
                    ' state for the test to come.
                    mclsDynoState.RatedSpeed = uRatedSpeed.iValue
                    bUpdate = True

                ElseIf Not mclsTestInfoMain.RecalculatePower(bIsRatedSpeed, uRatedSpeed.iValue, False) Then

                    ' reset the screen value to the original value
                    ptxtRated.Text = OleDatabase.PutFormValue(uOriginalValue)

                Else

                    ' After a successful recalculation, doValidTorqueReserveTrans runs before the
                    ' boxes are refreshed.
                    bUpdate = True

                    ' set torque reserve
                    doValidTorqueReserveTrans()
                End If

            Else    ' clear rated values
                ' Clearing on a cleared screen sets the dyno rated speed to zero but leaves
                ' bUpdate False, so the original value is returned. Otherwise RecalculatePower is
                ' called with -1 for no rated speed.
                If ScreenState = ScreenStatus.Cleared Then
                    mclsDynoState.RatedSpeed = 0.0

                Else
                    mclsTestInfoMain.RecalculatePower(bIsRatedSpeed, -1, False)
                    bUpdate = True

                    ' set torque reserve
                    doValidTorqueReserveTrans()
                End If


            End If

            ' write values to screens eg read in results
            If bUpdate Then
                ' The accepted value is returned, and RatedSpeedMode follows whether a speed was
                ' entered.
                RatedPowerProcess = uRatedSpeed

                ' update the rated speed mode with the current selection
                RatedSpeedMode = bIsRatedSpeed

                ' The rated boxes are refilled from the recalculated record, not from the typed
                ' text.
                txtRatedPowerkW.Text = OleDatabase.PutFormValue(mclsTestInfoMain.TestDetail.uRatedPowerkW)
                txtRatedPowerRPM.Text = OleDatabase.PutFormValue(mclsTestInfoMain.TestDetail.uRatedPowerRPM)
                txtRatedTorqueNm.Text = OleDatabase.PutFormValue(mclsTestInfoMain.TestDetail.uRatedTorqueNm)
                txtRatedTorqueRPM.Text = OleDatabase.PutFormValue(mclsTestInfoMain.TestDetail.uRatedTorqueRPM)
                ' IIf evaluates both arguments; the transmission torque reserve text is shown only
                ' when the dyno state has data.
                txtTorqueReserveTrans.Text = IIf(mclsDynoState.Data, mclsTestInfoMain.TestDetail.sTorqueReserve, Nothing)
                txtTorqueReserve.Text = OleDatabase.PutFormValue(mclsTestInfoMain.TestDetail.uTorqueReserve)
                txtFuelConsumption.Text = mclsTestInfoMain.FuelConsumption(Unit)

                ' Each null rated value becomes Nothing in the view model, and any other value is
                ' passed as its fValue.
                If mclsTestInfoMain.TestDetail.uRatedPowerkW.IsNull Then
                    _viewModel.CurrentTestRatedPowerkW = Nothing
                Else
                    _viewModel.CurrentTestRatedPowerkW = mclsTestInfoMain.TestDetail.uRatedPowerkW.fValue
                End If

                If mclsTestInfoMain.TestDetail.uRatedPowerRPM.IsNull Then
                    _viewModel.CurrentTestRatedPowerRpm = Nothing
                Else
                    _viewModel.CurrentTestRatedPowerRpm = mclsTestInfoMain.TestDetail.uRatedPowerRPM.fValue
                End If

                If mclsTestInfoMain.TestDetail.uRatedTorqueNm.IsNull Then
                    _viewModel.CurrentTestRatedTorqueNm = Nothing
                Else
                    _viewModel.CurrentTestRatedTorqueNm = mclsTestInfoMain.TestDetail.uRatedTorqueNm.fValue
                End If

                If mclsTestInfoMain.TestDetail.uRatedTorqueRPM.IsNull Then
                    _viewModel.CurrentTestRatedTorqueRpm = Nothing
                Else
                    _viewModel.CurrentTestRatedTorqueRpm = mclsTestInfoMain.TestDetail.uRatedTorqueRPM.fValue
                End If
            Else
                ' Without an update the original value stands, whether recalculation failed or the
                ' screen was cleared.
                RatedPowerProcess = uOriginalValue
            End If


        Catch Excep As Exception
            ' Errors are shown, and the result keeps whatever it held, normally the original
            ' value.
            ApplicationErrorDisplay(Excep, MsgBoxStyle.Information, Excep.Message, mresStrings.GetString("tError"), False)
        End Try

    End Function

    Private Sub AccessControls(ByVal eScreenState As ScreenStatus)
        ' ScreenState is set before the parameterless AccessControls runs, so both it and the
        ' status bar work from the new state.
        ScreenState = eScreenState
        AccessControls()
        SetStatusBarState()
    End Sub

#End Region ' Run Mode

#End Region ' Methods

End Class

' Loads tractor and customer records into the test form, refreshes the test list from the
' database, and drives the live dyno display from a timer callback. Instrumentation runs on each
' tick of m_instrumentationTimer. It reads the latest dyno packet from mclsDynoState and decides
' whether the data is current or stale. It then updates the control fields, live readings and
' status bar, and when a test finishes it writes the summary and may start the auto-repeat timer.
' The comms event handlers marshal onto the form's thread before they stop the test and switch the
' screen to its connection-error state.
Imports Torrenix.CommonVBLib
Imports Torrenix.CommonVBLib.Utilities
Imports Torrenix.CalleVik
Imports Torrenix.CalleVik.SerialComms
Imports Dyno__40
Imports DynaTest.Controls
Imports DynaTest.DataAccess
Imports Torrenix.NET.DynaTest
Imports Equin.ApplicationFramework
Imports DynaTest.Views

Partial Public Class DynaTestMain
    Inherits System.Windows.Forms.Form

#Region " Own Functions "
    ''' <summary>
    ''' ResetTractor runs first, so if Retrieve fails every tractor control stays cleared and the
    ''' rated speeds are left as a non-null zero.
    ''' </summary>
    Private Sub LoadTractor(ByVal iTractorID As Integer)
        ResetTractor()
        If mclsTractor.Retrieve(iTractorID) Then
            ' GetScreenData takes only the typed fields; the saved test refers to this model by its key.
            muTestDetails.uTractor.uTractorID = mclsTractor.TractorNo
            cboMake_SetValue(mclsTractor.TractorDetail.sMake)
            lblMake.Text = mclsTractor.TractorDetail.sMake
            txtModel.Text = mclsTractor.TractorDetail.sModel
            lblModel.Text = mclsTractor.TractorDetail.sModel
            txtEngineRatedSpeed.Text = OleDatabase.PutFormValue(mclsTractor.TractorDetail.uEngineRatedSpeed)
            txtPTORatedSpeed.Text = OleDatabase.PutFormValue(mclsTractor.TractorDetail.uPTORatedSpeed)
            ' Fix for self-calibrate not updating PTO speed
            If txtPTORatedSpeed.Text = "" Then
                txtPTORatedSpeed.Text = "1000"
            End If
            If txtEngineRatedSpeed.Text = "" Then
                txtEngineRatedSpeed.Text = "500"
            End If
            If Not _viewModel Is Nothing Then
                ' Both speeds are parsed from the text boxes rather than the record, so a null
                ' database value reaches the view model as the default put in above.
                _viewModel.CurrentTestPTORatedSpeedRpm = New Nullable(Of Integer)(CInt(txtPTORatedSpeed.Text))
                _viewModel.CurrentTestEngineRatedSpeedRpm = New Nullable(Of Integer)(CInt(txtEngineRatedSpeed.Text))

                ' Raised only after both speeds are set, so handlers see a consistent pair.
                OnHasEnginePTORatedSpeedRatioChanged()
            End If
            txtEngineType.Text = mclsTractor.TractorDetail.sEngineType
            txtNotes.Text = mclsTractor.TractorDetail.sNotes
            txtEngineCylinders.Text = OleDatabase.PutFormValue(mclsTractor.TractorDetail.uEngineCylinders)
            txtCubicCapacity.Text = OleDatabase.PutFormValue(mclsTractor.TractorDetail.uCubicCapacity)
            ' Which rated speed drives the test depends on PTOUsed; RatedSpeedMode is then true
            ' only when that speed was actually stored, not when a default filled the box.
            If PTOUsed() Then
                RatedSpeedMode = Not mclsTractor.TractorDetail.uPTORatedSpeed.IsNull
                If Not (mclsTractor.TractorDetail.uEngineRatedSpeed.IsNull OrElse mclsTractor.TractorDetail.uPTORatedSpeed.IsNull) Then
                    ' Ratio of engine to PTO rated speed, e.g. engine 2100 and PTO 1000 give 2.1;
                    ' if either value is null it is 0.
                    EngineRatio = CSng(mclsTractor.TractorDetail.uEngineRatedSpeed.iValue) / CSng(mclsTractor.TractorDetail.uPTORatedSpeed.iValue)
                Else
                    EngineRatio = 0.0
                End If

                If Not mclsTractor.TractorDetail.uPTORatedSpeed.IsNull Then
                    RatedSpeedPTO = RatedPowerProcess(txtPTORatedSpeed, RatedSpeedPTO)
                Else
                    ' Here the PTO speed is null, so the null value itself is kept.
                    RatedSpeedPTO = mclsTractor.TractorDetail.uPTORatedSpeed
                End If
                RatedSpeedEngine = mclsTractor.TractorDetail.uEngineRatedSpeed
            Else
                RatedSpeedMode = Not mclsTractor.TractorDetail.uEngineRatedSpeed.IsNull
                ' Without PTO there is no engine-to-PTO ratio, and the PTO rated speed is copied
                ' as stored.
                EngineRatio = 0.0
                If Not mclsTractor.TractorDetail.uEngineRatedSpeed.IsNull Then
                    ' Store value to see if tractor rated speed is out of range of dyno.
                    RatedSpeedEngine = RatedPowerProcess(txtEngineRatedSpeed, RatedSpeedEngine)
                Else
                    ' Store value to see if calibrated rated speed is out of range of dyno
                    RatedSpeedEngine = mclsTractor.TractorDetail.uEngineRatedSpeed
                End If
                RatedSpeedPTO = mclsTractor.TractorDetail.uPTORatedSpeed
            End If
        End If

        ' Clear the speed ratio txtSpeedRatio indicator as it is highlighting when we do not want it 
        doValidTorqueReserveTrans()

    End Sub

    ''' <summary>
    ''' Only fields are filled if Retrieve succeeds; the linked customer is loaded first, then the
    ''' owned tractor's model through LoadTractor, which resets the tractor controls itself.
    ''' </summary>
    Private Sub LoadCustTractor(ByVal iCustTractorID As Integer)
        If mclsCustTractor.Retrieve(iCustTractorID) Then
            muTestDetails.uCustTractor.uCustTractorID = mclsCustTractor.CustomerTractorDetail.uCustTractorID
            If Not mclsCustTractor.CustomerTractorDetail.uCustomerID.IsNull Then
                LoadCustomer(CType(mclsCustTractor.CustomerTractorDetail.uCustomerID.iValue, Integer))
            End If
            txtRegistration.Text = mclsCustTractor.CustomerTractorDetail.sRegistration
            lblRegistration.Text = mclsCustTractor.CustomerTractorDetail.sRegistration
            txtSerialNo.Text = mclsCustTractor.CustomerTractorDetail.sSerialNo
            txtTractorYear.Text = OleDatabase.PutFormValue(CType(mclsCustTractor.CustomerTractorDetail.uTractorYear, OleDatabase.DBinteger))
            If Not mclsCustTractor.CustomerTractorDetail.uTractorID.IsNull Then
                LoadTractor(CType(mclsCustTractor.CustomerTractorDetail.uTractorID.iValue, Integer))
            End If
        End If
    End Sub

    ''' <summary>
    ''' The static flag survives between calls: once a make not in the list has been added to the
    ''' combo, the next call reloads the list, which drops that extra entry before the new make is
    ''' set.
    ''' </summary>
    Private Sub LoadMake(ByVal sMake As String, Optional ByVal bReload As Boolean = False)
        'get the make of the tractor that was read from the database
        'don't include model number in list box

        Static bMakeAdded As Boolean = False


        If Not IsNothing(mclsMakeList) Then
            If bMakeAdded Or bReload Then
                ' The list is loaded with argument 1 in manufacturer mode and 0 otherwise.
                mclsMakeList.LoadMakeList(cboMake, CType(IIf(m_ManufacturerMode, 1, 0), Integer))
                bMakeAdded = False
            End If
        End If
        cboMake.Text = sMake
        If Len(sMake) > 0 Then
            ' If setting Text did not match an existing entry, the make is appended so the combo
            ' can still show it, and the flag forces a reload next time.
            If cboMake.Text <> sMake Or cboMake.SelectedIndex = -1 Then
                cboMake.Items.Add(sMake)
                cboMake.Text = sMake
                bMakeAdded = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Clears only the result boxes; the live control fields and the tractor and customer details
    ''' are left alone.
    ''' </summary>
    Private Sub ResetTestOutput()
        txtHighIdlekW.Text = Nothing
        txtHighIdleRPM.Text = Nothing
        txtMaxPowerkW.Text = Nothing
        txtMaxPowerRPM.Text = Nothing
        txtMaxTorqueNm.Text = Nothing
        txtMaxTorqueRPM.Text = Nothing
        txtPTOSpeedkW.Text = Nothing
        txtPTOSpeedRPM.Text = Nothing
        txtRatedPowerkW.Text = Nothing
        txtRatedPowerRPM.Text = Nothing
        txtRatedTorqueNm.Text = Nothing
        txtRatedTorqueRPM.Text = Nothing
        txtTorqueReserve.Text = Nothing
        txtTorqueReserveTrans.Text = Nothing
    End Sub

    Private Sub ResetCustomer()
        txtAddress.Text = Nothing
        txtContactEmail.Text = Nothing
        txtContactName.Text = Nothing
        txtContactTelNo.Text = Nothing
        txtContactMobNo.Text = Nothing
        txtContactFaxNo.Text = Nothing
        txtPostCode.Text = Nothing
        txtCustomerName.Text = Nothing
    End Sub

    ''' <summary>
    ''' Rated speeds are reset to a non-null zero rather than to null, and the error-provider marks
    ''' on the editable tractor fields are cleared along with their text.
    ''' </summary>
    Private Sub ResetTractor()
        'Reset the tractor controls

        Dim uEnt As OleDatabase.DBinteger
        uEnt.iValue = 0
        uEnt.IsNull = False

        lblMake.Text = Nothing
        lblModel.Text = Nothing
        cboMake_SetValue(Nothing)
        txtModel.Text = Nothing
        txtEngineRatedSpeed.Text = Nothing
        txtPTORatedSpeed.Text = Nothing
        txtEngineType.Text = Nothing
        txtNotes.Text = Nothing
        txtEngineCylinders.Text = Nothing
        txtCubicCapacity.Text = Nothing
        RatedSpeedMode = False
        EngineRatio = 0
        RatedSpeedEngine = uEnt
        RatedSpeedPTO = uEnt
        meprDyno.SetError(txtCubicCapacity, Nothing)
        meprDyno.SetError(txtEngineCylinders, Nothing)
        meprDyno.SetError(txtEngineRatedSpeed, Nothing)
        meprDyno.SetError(txtPTORatedSpeed, Nothing)

    End Sub

    Private Sub ResetCustTractor()
        lblRegistration.Text = Nothing
        txtRegistration.Text = Nothing
        txtSerialNo.Text = Nothing
        txtTractorYear.Text = Nothing
    End Sub

    ''' <summary>
    ''' Returns True after a reload, including when the search finds no tests. An OLE DB error shows
    ''' a message and returns Nothing, which reads as False for a Boolean. Any other error is
    ''' wrapped and rethrown.
    ''' </summary>
    Private Function RefreshTest(Optional ByVal sTestID As String = Nothing) As Boolean
        'Refresh the test shown on the screen from the database
        Using dsTP As New TestEntityDataSet
            Try
                ' The search fills a temporary dataset, so dsTest is replaced only when at least
                ' one test came back.
                If mclsTestInfoMain.Search(dsTP, Nothing) > 0 Then
                    dsTest.Clear()
                    dsTest.Merge(dsTP)
                    ' Every test is listed again, so the arrows no longer keep to a Find's tests.
                    _viewModel.FilterToTestIds = Nothing
                    ' Nothing or an empty ID selects the last test, "first" selects position 0,
                    ' and any other value is converted to an integer and looked up; a non-numeric
                    ' ID throws and ends in the wrapping catch.
                    Select Case Len(sTestID)
                        Case 0
                            'just select the last test in the dataset and load it
                            Me.BindingContext(dsTest, "aTest").Position = _
                                Me.BindingContext(dsTest, "aTest").Count - 1
                        Case Else
                            Select Case sTestID
                                Case "first"
                                    Me.BindingContext(dsTest, "aTest").Position = 0
                                Case Else
                                    'find the requested test if possible
                                    FindTestInDataSet(CType(sTestID, Integer))
                            End Select
                    End Select
                    Dim t As Boolean
                    ' Whatever position the binding context now holds is loaded through TestID.
                    LoadTest(TestID, True, t)
                Else
                    ' With no tests at all, the whole screen is cleared and the controls are put
                    ' in their cleared state.
                    ClearScreen(ClearMode.All)
                    AccessControls(ScreenStatus.Cleared)
                End If
                Return True
            Catch ex As Exception
                If Not IsNothing(ex.InnerException) Then
                    ' Only a database error inside the wrapper is shown to the user here; other
                    ' failures get their source set before being wrapped.
                    If ex.InnerException.GetType Is GetType(System.Data.OleDb.OleDbException) Then
                        ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, ex.Message, mresStrings.GetString("tError"), True)
                        Return Nothing
                    End If
                End If
                ex.Source = "TestLoad:"
                Throw New ApplicationException(mresStrings.GetString("eOccurred"), ex)
            End Try
        End Using
    End Function

    ''' <summary>
    ''' The static locals keep state between ticks: an event counter, the tick count of the last
    ''' packet and the event at which it arrived, the previous test state, and whether the previous
    ''' tick had usable data.
    ''' </summary>
    Private Sub Instrumentation(ByVal obj As Object, _
                                ByVal e As System.Timers.ElapsedEventArgs)

        Static iCountEvent As Integer = 0
        Static iLastPacketTick As Integer = 0
        Static iLastPacketEvent As Integer = 0
        Static ptTestLastState As DynoState.TestStatus
        Static bLastComms As Boolean = False

        Try
            Dim bNewData As Boolean = False
            Dim bAllowTimeUpdate As Boolean = False ' This variable is used to determine if the time indications on the screen are 

            Dim bTestRunning As Boolean
            Dim bSpeedRampRunning As Boolean
            Dim bDisplayData As Boolean

            Dim bOverspeedMessage As Boolean = False

            Dim ptTestState As DynoState.TestStatus = mclsDynoState.TestState
            ' Running covers manual, auto and speed-program tests; the ramp covers both bed-in
            ' phases; display also adds warm-up and a completed warm-up.
            bTestRunning = ptTestState = DynoState.TestStatus.InProgress OrElse _
                           ptTestState = DynoState.TestStatus.TestStartManual OrElse _
                           ptTestState = DynoState.TestStatus.TestStartAuto OrElse _
                           ptTestState = DynoState.TestStatus.SpeedProgramInProgress

            bSpeedRampRunning = ptTestState = DynoState.TestStatus.BedInPreTest OrElse _
                                ptTestState = DynoState.TestStatus.BedInSettleTime

            bDisplayData = bTestRunning OrElse _
                            ptTestState = DynoState.TestStatus.WarmUpInProgress OrElse _
                            ptTestState = DynoState.TestStatus.BedInPreTest OrElse _
                            ptTestState = DynoState.TestStatus.BedInSettleTime OrElse _
                            ptTestState = DynoState.TestStatus.CompletedWarmUp OrElse _
                            ptTestState = DynoState.TestStatus.SpeedProgramInProgress

            iCountEvent += 1

            Dim cdData As DynoState.DynoData


            If mclsDynoState.CommsActive Then
                ' The packet is only read while comms are active; otherwise cdData keeps its
                ' default value and the data is treated as not new.
                cdData = mclsDynoState.LastDynoData

                ' Sometimes comms corruption or laptop glitch causes dyno data not to changed in a timely fashion.

                If cdData.iTickCount = iLastPacketTick Then
                    ' A repeated tick count is tolerated until the events since the last change,
                    ' times FormUpdateSpeed, pass 1000. For example, with FormUpdateSpeed 250, the
                    ' fifth unchanged event gives 5*250=1250, which resets comms and stops any
                    ' running test. The check is skipped while the dyno is printing.
                    If (iCountEvent - iLastPacketEvent) * My.Settings.FormUpdateSpeed > 1000 AndAlso Not PrintingDyno Then
                        gclsLog.LogMessage(String.Format("Instrumentation tick count error iCountEvent [{0}] iLastPacketEvent [{1}] iTickCount [{2}] iLastPacketTick [{3}]",
                                                         iCountEvent, iLastPacketEvent, cdData.iTickCount, iLastPacketTick))
                        mclsDynoState.ResetComms()
                        If mclsDynoState.TestEnabled Then
                            mclsDynoState.StopTest()
                        End If
                        If ScreenState = ScreenStatus.InProgress Then
                            AccessControls(ScreenStatus.ConnectionError)
                        End If
                    Else
                        ' A repeated packet still counts as current until the timeout above is
                        ' reached.
                        bNewData = True
                    End If
                Else
                    bNewData = True
                    iLastPacketEvent = iCountEvent
                    ' A new packet shows printing has ended, so the stale-data check is enabled
                    ' again.
                    If PrintingDyno = True Then
                        PrintingDyno = False
                    End If
                End If
                iLastPacketTick = cdData.iTickCount

                ' Elapsed-time readings are updated only for live tests, not for a test loaded
                ' from the database or one already completed.
                If ScreenState <> ScreenStatus.FromDatabase AndAlso ScreenState <> ScreenStatus.Completed Then
                    bAllowTimeUpdate = True
                End If

            End If


            If bNewData Then
                StableData = cdData.uExtraStatus.bStableData ' Data now stable.

                ' The screen is rebuilt only when a status field changes, or when data returns
                ' after a tick without it, which avoids redrawing controls on every packet.
                If DynoWarning <> cdData.uExtraStatus.bOverspeedWarning OrElse
                       DynoMode.bError <> cdData.uMode.bError OrElse
                       DynoMode.bResetRequired <> cdData.uMode.bResetRequired OrElse
                       DynoMode.bRunningOK <> cdData.uMode.bRunningOK OrElse
                       DynoError <> cdData.bStatus OrElse
                       Not bLastComms Then
                    ' Data structure of dyno status has changed so screen needs to be updated.
                    DynoWarning = cdData.uExtraStatus.bOverspeedWarning
                    DynoMode = cdData.uMode
                    DynoError = cdData.bStatus
                    bOverspeedMessage = True
                End If
            Else
                ' With no current data, the status is forced to a not-running PTO mode with no
                ' warning or error; the refresh flag is set only if that differs from the last
                ' state or comms were up on the previous tick.
                StableData = False
                Dim uMode As New DynoState.DynoMode
                uMode.bRunningOK = False
                uMode.enGearBoxMode = DynoState.GearBoxMode.PTO
                If DynoWarning OrElse
                    Not DynoMode.Equals(uMode) OrElse
                    DynoError OrElse
                    bLastComms Then
                    DynoWarning = False
                    DynoMode = uMode
                    DynoError = False
                    bOverspeedMessage = True
                End If
            End If

            'Check the dyno status and enable or disable controls and displays
            CheckDynoStatus(cdData)
            ' During a test, the field that holds the user's set point for the current control
            ' mode is left unwritten so it is not overwritten by live readings.
            Select Case ptTestState
                Case DynoState.TestStatus.InProgress, DynoState.TestStatus.SpeedProgramInProgress ' Display control fields??
                    Select Case mclsDynoState.UserMode
                        Case DynoState.CtrlMode.SPEED
                            txtControlField.Text = cdData.fFieldExcitation.ToString("N", mnfiOneDp)
                            txtControlPower.Text = (cdData.fPower * Unit.ConvertPower).ToString("N", mnfiZeroDp)
                        Case DynoState.CtrlMode.FIELD
                            txtControlSpeed.Text = cdData.fSpeed.ToString("N", mnfiZeroDp)
                            txtControlPower.Text = (cdData.fPower * Unit.ConvertPower).ToString("N", mnfiZeroDp)
                        Case DynoState.CtrlMode.POWER
                            txtControlSpeed.Text = cdData.fSpeed.ToString("N", mnfiZeroDp)
                            txtControlField.Text = cdData.fFieldExcitation.ToString("N", mnfiOneDp)
                        Case DynoState.CtrlMode.AUTOMode
                            txtControlField.Text = cdData.fFieldExcitation.ToString("N", mnfiOneDp)
                            txtControlSpeed.Text = cdData.fSpeed.ToString("N", mnfiZeroDp)
                            ' In auto mode the power box is not overwritten while it has focus, so
                            ' a value being typed is kept.
                            If Not Me.ActiveControl.Name = txtControlPower.Name Then txtControlPower.Text = (cdData.fPower * Unit.ConvertPower).ToString("N", mnfiZeroDp)

                        Case DynoState.CtrlMode.SPEEDPROGRAM
                            txtControlField.Text = cdData.fFieldExcitation.ToString("N", mnfiOneDp)
                            txtControlSpeed.Text = cdData.fSpeed.ToString("N", mnfiZeroDp)
                            txtControlPower.Text = (cdData.fPower * Unit.ConvertPower).ToString("N", mnfiZeroDp)
                    End Select
                Case Else

                    txtControlField.Text = cdData.fFieldExcitation.ToString("N", mnfiOneDp)
                    txtControlSpeed.Text = cdData.fSpeed.ToString("N", mnfiZeroDp)
                    ' Outside a test all readings are shown, except power during warm-up.
                    If ptTestState <> DynoState.TestStatus.WarmUpInProgress Then _
                        txtControlPower.Text = (cdData.fPower * Unit.ConvertPower).ToString("N", mnfiZeroDp)
            End Select

            ShowLiveTestData(cdData, _
                                mclsDynoState.StartTickCount, _
                                StableData, _
                                bTestRunning, _
                                bSpeedRampRunning, _
                                bAllowTimeUpdate, _
                                bDisplayData)



            ' The speed scale follows the dyno while a test or ramp runs; otherwise the code
            ' reacts only when the test state has changed since the last tick.
            If bTestRunning OrElse bSpeedRampRunning Then
                ScreenSpeedMode = cdData.SpeedScale

            ElseIf ptTestLastState <> ptTestState Then
                ' The summary is written once, on the tick where an error stop appears, or where
                ' an auto test or a speed program moves from running to one of its completed
                ' states.
                If ptTestState = DynoState.TestStatus.ErrorStop OrElse _
                    (ptTestLastState = DynoState.TestStatus.InProgress AndAlso
                    (ptTestState = DynoState.TestStatus.CompletedAuto OrElse
                    ptTestState = DynoState.TestStatus.CompletedBedInHalt)) OrElse
                    (ptTestLastState = DynoState.TestStatus.SpeedProgramInProgress AndAlso
                    (ptTestState = DynoState.TestStatus.CompletedSpeedProgram OrElse
                    ptTestState = DynoState.TestStatus.CompletedSpeedProgramHalt)) Then

                    gclsLog.LogMessage("Instrumentation calling SetSummaryTest")

                    SetSummaryTest(cdData)

                    AccessControls(ScreenStatus.Completed)

                    ' Automatic repeat needs all of these: a completed auto test that came from
                    ' InProgress, the RepeatAutoTest setting, and the Auto test type. The
                    ' wait timer then drives AutoRepeat_Tick.
                    If ptTestState = DynoState.TestStatus.CompletedAuto AndAlso
                            ptTestLastState = DynoState.TestStatus.InProgress AndAlso
                            My.Settings.RepeatAutoTest AndAlso
                            mclsDynoState.AutoTestTypeSelected = DynoState.AutoTestType.Auto Then
                        gclsLog.LogMessage("AutoRepeat:Start")
                        m_autoRepeatWait.Start()
                    End If

                End If


            End If
            ' Only the event count is checked, not time, so the real spacing depends on
            ' FormUpdateSpeed.
            If bDisplayData AndAlso iCountEvent Mod 2 = 0 Then ' Check every second
                SetStatusBar(PanelMode.State)
            End If

            ' Set by either status-change branch above, so controls and the status panel are
            ' refreshed only when the dyno status changed or comms came or went.
            If bOverspeedMessage Then
                AccessControls()
                SetStatusBar(PanelMode.Status)
            End If
            ' Saved for the next tick: a tick without data followed by one with data forces a full
            ' status refresh.
            bLastComms = bNewData
            ptTestLastState = ptTestState
        Catch ex As Exception
            gclsLog.LogException(ex, "DynaTestMain: Instrumentation")
        Finally
            ' The timer is started again whether the body finished or threw, so display updates
            ' continue after a logged exception.
            m_instrumentationTimer.Start()
        End Try

    End Sub

    ''' <summary>
    ''' Sets the flag that stops Instrumentation treating unchanged packets as a comms failure; the
    ''' next new packet clears it.
    ''' </summary>
    Private Sub PrintingOnDyno(ByVal obj As Object, ByVal e As DynoState.DynoTestStateEventArgs)
        PrintingDyno = True
    End Sub

    ''' <summary>
    ''' Runs when the auto-repeat wait timer fires. It calls CheckSave with fixed flags before
    ''' starting the next test through the Start button, so the finished test is dealt with first.
    ''' </summary>
    Private Sub AutoRepeat_Tick(ByVal obj As Object, ByVal ea As System.Timers.ElapsedEventArgs)
        Try
            CheckSave(True, True, False)
            btnStart.PerformClick()
        Catch ex As Exception
            gclsLog.LogException(ex, "AutoRepeat:AutoRepeat_Tick")
        Finally
            gclsLog.LogMessage("AutoRepeat:AutoRepeat_Tick")
        End Try
    End Sub

    ''' <summary>
    ''' Comms errors can be raised off the form's thread, so the handler is marshalled with Invoke
    ''' before any control is touched.
    ''' </summary>
    Private Sub _Dyno_CommsErrors(ByVal Sender As Object, ByVal e As System.EventArgs)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New CommsErrorsDelegate(AddressOf Dyno_CommsErrors), New Object() {Sender, e})
            Else
                Dyno_CommsErrors(Sender, e)
            End If
        Catch ex As Exception
            ex.Source = "frmConfigMain:_Comms_RxException:"
            gclsLog.LogException(ex, "Comms_RxException")
        End Try

    End Sub

    ''' <summary>
    ''' The test is stopped before comms close. The screen state and the critical message run
    ''' outside the try, so the user is told even if stopping or closing failed.
    ''' </summary>
    Private Sub Dyno_CommsErrors(ByVal Sender As Object, ByVal e As System.EventArgs)
        Try
            gclsLog.LogMessage($"Dyno_CommsErrors event occured")
            If mclsDynoState.TestEnabled Then
                mclsDynoState.StopTest()
            End If

            mclsComms.Close()
        Catch ex As Exception
            gclsLog.LogException(ex, "Dyno_CommsErrors")
        End Try
        If ScreenState = ScreenStatus.InProgress Then
            gclsLog.LogMessage($"Dyno_CommsErrors setting TestError as comms errors while test running")
            AccessControls(ScreenStatus.ConnectionError)
        End If
        ApplicationErrorDisplay(Nothing, MsgBoxStyle.Critical, mresStrings.GetString("eCommTooMany"), mresStrings.GetString("tError"), False)
    End Sub

    ''' <summary>
    ''' Marshals receive exceptions onto the form's thread in the same way as the comms-error
    ''' handler.
    ''' </summary>
    Private Sub _Comms_RxException(ByVal Sender As Object, ByVal e As DynoEventArgs)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New RxExceptionDelegate(AddressOf Comms_RxException), New Object() {Sender, e})
            Else
                Comms_RxException(Sender, e)
            End If
        Catch ex As Exception
            ex.Source = "DynaTestMain:_Comms_RxException:"
            gclsLog.LogException(ex, "Comms_RxException")
        End Try

    End Sub

    ''' <summary>
    ''' Warm-up completion is marshalled onto the form's thread before WarmUpComplete runs.
    ''' </summary>
    Private Sub _WarmUpComplete(ByVal Sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)
        Try
            If Me.InvokeRequired Then
                Me.Invoke(New WarmUpCompleteDelegate(AddressOf WarmUpComplete), New Object() {Sender, e})
            Else
                WarmUpComplete(Sender, e)
            End If

        Catch ex As Exception
            ex.Source = "DynaTestMain:_Comms_RxException:"
            gclsLog.LogException(ex, "Comms_RxException")
        End Try

    End Sub

    ''' <summary>
    ''' Logs the comms exception carried in the event args, then stops any enabled test.
    ''' </summary>
    Private Sub Comms_RxException(ByVal Sender As Object, ByVal e As DynoEventArgs)
        Try
            gclsLog.LogException(e.DynoCommsException,
                                "Comms_RxException")
            If mclsDynoState.TestEnabled Then
                mclsDynoState.StopTest()
            End If

            ' While a comms change is already under way, no reopen is started; otherwise
            ' SetCommsOpen runs asynchronously through the delegate so this handler does not wait
            ' for it.
            If Not CommsChanging Then
                Dim t As New SetCommsOpenAsync(AddressOf SetCommsOpen)
                t.BeginInvoke(Nothing, Nothing)
                gclsLog.LogMessage($"Comms_rxException calling StopTestForError()")
                mclsDynoState.StopTestForError()
            End If
            ' The connection-error state is shown only if comms are offline and a test was on
            ' screen as in progress.
            If Not (CommsOnline) And (ScreenState = ScreenStatus.InProgress) Then
                gclsLog.LogMessage($"Comms_rxException setting ConnectionError")
                AccessControls(ScreenStatus.ConnectionError)
            End If

        Catch ex As Exception
            gclsLog.LogException(ex, "Comms_RxException")
        End Try
    End Sub

    ''' <summary>
    ''' While a speed program runs, the text is rebuilt only when the step count changes, using the
    ''' live set point. Otherwise it previews the program's first step from its stored speed, or
    ''' shows the no-program message when SpeedProgramFirstStep returns a negative index.
    ''' </summary>
    Private Sub SetSpeedProgramText()
        Static iLastCnt As Integer

        Dim iCnt As Integer
        Dim sText As String = ""

        If mclsDynoState.TestState = DynoState.TestStatus.SpeedProgramInProgress Then
            If mclsDynoState.StepCount <> iLastCnt Then
                iCnt = mclsDynoState.StepCount
                ' Step numbers are shown 1-based, so StepCount 0 appears as step 1; the duration
                ' is formatted as hours, minutes and seconds.
                sText = String.Format(mresStrings.GetString("iSpeedProgramText"), mclsDynoState.StepCount + 1,
                                              mclsDynoState.CurrentStepSetPoint.ToString("N", mnfiZeroDp),
                                              mresStrings.GetString("iSpeedUnit"),
                                              mclsSpeedProgram.SpeedProgram(iCnt).Duration.ToString("H:mm:ss"))
                txtSpeedProgram.Text = sText
                iLastCnt = mclsDynoState.StepCount
            End If
        Else
            iCnt = mclsSpeedProgram.SpeedProgramFirstStep()
            If iCnt < 0 Then
                txtSpeedProgram.Text = mresStrings.GetString("iNoSpeedProgram")
                Exit Sub
            End If
            sText = String.Format(mresStrings.GetString("iSpeedProgramText"), iCnt + 1,
                                  mclsSpeedProgram.SpeedProgram(iCnt).Speed.ToString(),
                                  mresStrings.GetString("iSpeedUnit"),
                                  mclsSpeedProgram.SpeedProgram(iCnt).Duration.ToString("H:mm:ss"))
            txtSpeedProgram.Text = sText
            ' The preview records its step index, so when a program starts at that same step the
            ' preview text stays until the step count moves on.
            iLastCnt = iCnt
        End If
    End Sub

#End Region

End Class

#Region " IMPORTS "

Imports Authorise.clsSecurity
Imports CalleVik.DomainObjects
Imports CalleVik.Enums
Imports CalleVik.Mocks
Imports CalleVik.Repositories.TestSummaries
Imports DynaTest.Controls.DynaDial
Imports DynaTest.Enums
Imports DynaTest.Interfaces
Imports DynaTest.Ports
Imports DynaTest.TestModes
Imports DynaTestCore
Imports Torrenix.CommonVBLib
Imports System.ComponentModel
Imports System.Drawing.Printing

#End Region

Partial Public Class DynaTestMain
	Inherits System.Windows.Forms.Form

#Region " INTERNAL STATUS "

#Region " POPUP DISPLAYS "

	''' <summary>
	''' Rebuilds both state panels on every call. psExText stays empty unless a bed-in or
	''' speed-program step is running, so any stale step text is cleared.
	''' </summary>
	Private Sub SetStatusBarState()
		Dim psText As String = ""
		Dim psExText As String = ""

		Try
			Select Case ScreenState
				Case ScreenStatus.FromDatabase
					Dim iCount As Integer = Me.BindingContext(dsTest, "aTest").Count
					' If the bound row count equals miTotalTests, no filter is active and the
					' plain total is shown. Otherwise the filtered row count is shown.
					If miTotalTests = iCount Then
						psText = String.Format(mresStrings.GetString("iDataResults"), miTotalTests)
					Else
						psText = String.Format(mresStrings.GetString("iDataResultsFiltered"), Me.BindingContext(dsTest, "aTest").Count)
					End If
				Case ScreenStatus.Cleared : psText = mresStrings.GetString("iTestNone")
				Case ScreenStatus.InProgress, ScreenStatus.Completed, ScreenStatus.ConnectionError
					' ConnectionError is tested before TestState, so a lost connection overrides
					' whatever test state was last reported.
					If ScreenState = ScreenStatus.ConnectionError Then
						psText = String.Format(mresStrings.GetString("eTestError"), clsInfoTest.FormatDuration(mclsDynoState.Duration))
					Else
						Select Case mclsDynoState.TestState
							Case DynoState.TestStatus.TestStartAuto, DynoState.TestStatus.TestStartManual, DynoState.TestStatus.InProgress
								If mclsDynoState.UserMode = DynoState.CtrlMode.AUTOMode Then
									If mclsDynoState.AutoTestTypeSelected = DynoState.AutoTestType.BedInByPower OrElse mclsDynoState.AutoTestTypeSelected = DynoState.AutoTestType.BedInBySpeed Then
										Dim psSetPoint As String = String.Format(mresStrings.GetString("iDurationFormat"), _
																								mclsDynoState.CurrentStepDuration.Minute + mclsDynoState.CurrentStepDuration.Hour * 60, _
																								mresStrings.GetString("iMinutes"))
										If mclsDynoState.AutoTestTypeSelected = DynoState.AutoTestType.BedInByPower Then
											' StepCount is shown one-based: a StepCount of 0
											' displays as step 1 of NumSteps.
											psExText = String.Format(mresStrings.GetString("iTestInProgressBedPowerEx"), _
																					 mclsDynoState.StepCount + 1, _
																					 mclsDynoState.NumSteps, _
																					 mclsDynoState.CurrentStepSetPoint.ToString("N", mnfiZeroDp), _
																					 mresStrings.GetString(mclsDynoState.PowerUnitResource), _
																					 psSetPoint)
										Else
											psExText = String.Format(mresStrings.GetString("iTestInProgressBedSpeedEx"), _
																					 mclsDynoState.StepCount + 1, _
																					 mclsDynoState.NumSteps, _
																					 mclsDynoState.CurrentStepSetPoint.ToString("N", mnfiZeroDp), _
																					 mresStrings.GetString("iSpeedUnit"), _
																					 psSetPoint)
										End If
									End If
								End If
								psText = String.Format(mresStrings.GetString("iTestInProg"), clsInfoTest.FormatDuration(mclsDynoState.Duration))
							Case DynoState.TestStatus.CompletedAuto : psText = String.Format(mresStrings.GetString("iTestCompAuto"), clsInfoTest.FormatDuration(mclsDynoState.Duration))
							Case DynoState.TestStatus.CompletedSpeedProgram : psText = String.Format(mresStrings.GetString("iTestCompSpeedProgram"), clsInfoTest.FormatDuration(mclsDynoState.Duration))
								SetSpeedProgramText()
							Case DynoState.TestStatus.CompletedManual : psText = String.Format(mresStrings.GetString("iTestCompManual"), clsInfoTest.FormatDuration(mclsDynoState.Duration))
							Case DynoState.TestStatus.WarmUpInProgress : psText = String.Format(mresStrings.GetString("iTestAutoWarmUp"), clsInfoTest.FormatDurationShort(mclsDynoState.WarmUpCountDown))
							Case DynoState.TestStatus.CompletedWarmUpHalt : psText = String.Format(mresStrings.GetString("iTestAutoWarmUpStop"), clsInfoTest.FormatDurationShort(mclsDynoState.WarmUpCountDown))
							Case DynoState.TestStatus.CompletedWarmUp : psText = mresStrings.GetString("iTestAutoWarmUpEnd")
							Case DynoState.TestStatus.BedInPreTest : psText = String.Format(mresStrings.GetString("iTestAutoBedInPre"), clsInfoTest.FormatDurationShort(mclsDynoState.Duration))
							Case DynoState.TestStatus.BedInSettleTime : psText = String.Format(mresStrings.GetString("iTestAutoBedInSettle"), clsInfoTest.FormatDurationShort(mclsDynoState.Duration))
							Case DynoState.TestStatus.SpeedProgramInProgress
								psExText = String.Format(mresStrings.GetString("iTestInProgressSpeedProgramEx"), _
																mclsDynoState.StepCount + 1, _
																mclsDynoState.CurrentStepSetPoint.ToString("N", mnfiZeroDp), _
																mresStrings.GetString("iSpeedUnit"), _
																clsInfoTest.FormatDuration(mclsDynoState.StepSecsfromStart))
								SetSpeedProgramText()
							Case DynoState.TestStatus.ErrorStop : psText = String.Format(mresStrings.GetString("eTestError"), clsInfoTest.FormatDuration(mclsDynoState.Duration))
								SetSpeedProgramText()
							' A state not listed here sets psText to Nothing, which blanks the
							' state panel.
							Case Else
								psText = Nothing
						End Select
					End If
			End Select

			panState.Text = psText
			panStateEx.Text = psExText

		Catch excpError As Exception
			excpError.Source = "SetStatusBar"
			DisplayMessage(PopupType.AppWarning, False, mresStrings.GetString("eSetStatus"), excpError)
		End Try
	End Sub

	''' -----------------------------------------------------------------------------<summary>
	''' Set up the status bar in the application
	''' </summary>
	''' <param name="ePanel"></param>
	''' <remarks>
	''' </remarks>
	''' -----------------------------------------------------------------------------------------
	Private Sub SetStatusBar(ByVal ePanel As PanelMode)

		If ePanel = PanelMode.Both OrElse ePanel = PanelMode.State Then
			SetStatusBarState()
		End If
		If ePanel = PanelMode.Both OrElse ePanel = PanelMode.Status Then

			'----- Set up the Dyno status in the status bar
			Try '' Status Line for Comport
				' Branch order matters. bRunningOK is tested before bError, so a running dyno
				' shows as connected even if an error flag is also set.
				If CommsOnline Then
					If Not mclsDynoState.CommsActive Then
						panStatus.Text = mresStrings.GetString("iDynoNone")
					ElseIf DynoMode.bRunningOK Then
						panStatus.Text = mresStrings.GetString("iDynoConnect")
						' This runs on every status refresh while the dyno is running, not just on
						' the change to running.
						AccessControls(ScreenStatus.FromDatabase)
					ElseIf DynoMode.bError Then
						' An error flag with no DynoError, or with a reset pending, asks for a
						' reset rather than reporting an error.
						If Not DynoError OrElse DynoMode.bResetRequired Then
							panStatus.Text = mresStrings.GetString("iDynoReset")
						Else
							panStatus.Text = mresStrings.GetString("eDynoError")
						End If
					ElseIf DynoMode.bResetRequired Then
						panStatus.Text = mresStrings.GetString("iDynoReset")
					Else
						panStatus.Text = mresStrings.GetString("iDynoStart")
					End If
				Else
					panStatus.Text = String.Format(mresStrings.GetString("eOpenComm"), CommPort)
				End If
			Catch excpError As Exception
				excpError.Source = "SetStatusBar"
				DisplayMessage(PopupType.AppWarning, False, mresStrings.GetString("eSetStatus"), excpError)
			End Try
		End If
	End Sub

#End Region

#Region " LIVE TEST DISPLAY "

	''' -----------------------------------------------------------------------------<summary>
	''' Display data in meters if live data and a cooked value every other time
	''' </summary>
	''' <param name="uDynoData"></param>
	''' <param name="stableData"></param>
	''' <param name="testRecording"></param>
	''' <param name="testDisplayOnly"></param>
	''' <param name="testInProgress"></param>
	''' <remarks>
	''' </remarks>
	''' -----------------------------------------------------------------------------------------
	Private Sub ShowLiveTestData(ByVal uDynoData As DynoState.DynoData, _
															ByVal startTickCount As Integer, _
															ByVal stableData As Boolean, _
															ByVal testRecording As Boolean, _
															ByVal testDisplayOnly As Boolean, _
															ByVal validForDials As Boolean, _
															ByVal testInProgress As Boolean)

		'----- Set values to the display values
		Dim bCooked As Boolean = False


		'----- If you are recording and not just displaying then look for a cooked set of data
		If testRecording AndAlso Not testDisplayOnly Then

			'---- Add cooked data if allowed in
			If stableData Then

				'----- Set power turbine summary data
				SetSummaryTest(uDynoData)
				bCooked = True
			End If

		End If

		Try

			' New viewmodel. This has extra properties which are 
			' bound to the graph and should be saved where required
			_viewModel.AddCookedValue(False, _
																Nothing, _
																uDynoData.iTickCount, _
																uDynoData.fSpeed, _
																uDynoData.fPower, _
																uDynoData.fFieldExcitation, _
																stableData, _
																testRecording, _
																testDisplayOnly, _
																validForDials)

			If testInProgress Then
				If testRecording Then
				End If
				_viewModel.CurrentTestGearBoxMode = uDynoData.uMode.enGearBoxMode
			End If

			SizeGraphAndDial()

		Catch ex As Exception
			DisplayMessage(PopupType.AppWarning, True, ex.Message, ex)
		End Try

	End Sub

	''' -----------------------------------------------------------------------------<summary>
	''' Process the data and display on the appropriate meters
	''' </summary>
	''' <param name="uDynoData"></param>
	''' <remarks>
	''' </remarks>
	''' -----------------------------------------------------------------------------------------
	Private Sub SetDials(ByVal uDynoData As DynoState.DynoData, ByVal isDerived As Boolean)
		' In compare mode live values are not added to the display.
		If Not m_compareMode Then
			_viewModel.AddDisplayValue(False, _
																Nothing, _
																uDynoData.iTickCount, _
																uDynoData.fSpeed, _
																uDynoData.fPower, _
																uDynoData.fFieldExcitation, _
																False, _
																False, _
																False, _
																True)
		End If
	End Sub
	Private Sub SetDial(ByVal meterValue As Single, ByRef meter As DynaDial, ByRef chartViewer As ChartDirector.WinChartViewer)
		Dim d As Image = meter.SetDialValue(meterValue)

		' If SetDialValue returns Nothing, the viewer keeps its previous image.
		If Not IsNothing(d) Then
			chartViewer.Image = d
		End If

	End Sub

#End Region

	Private Sub SetSummaryTest(ByVal uDynoData As DynoState.DynoData)

		' A gearbox mode change is logged with the full stack trace to show which caller changed
		' it.
		If _enGearBoxMode <> uDynoData.uMode.enGearBoxMode Then
			gclsLog.LogMessage(String.Format("SetSummaryTest {0}->{1} {2}", _enGearBoxMode, uDynoData.uMode.enGearBoxMode, Environment.StackTrace), False, True)
			_enGearBoxMode = uDynoData.uMode.enGearBoxMode
		End If

		'----- Set the summary values
		Dim bKill As Boolean
		' The kill flag is read and reset inside one lock, so a kill request is consumed exactly
		' once. The summary is cleared outside the lock.
		SyncLock _killDataLock
			bKill = _killSummaryData
			_killSummaryData = False
		End SyncLock

		If bKill Then
			_viewModel.ClearTestSummary()
		Else
			' Summary fields are updated only while the dyno reports running OK. Otherwise the
			' last values stay on screen.
			If uDynoData.uMode.bRunningOK Then

				' Extended dyno data contains calculated values (from LV)
				txtHighIdlekW.Text = uDynoData.fHighIdlePower.ToString()
				txtMaxTorqueNm.Text = uDynoData.fMaxTorque.ToString()
				txtHighIdleRPM.Text = uDynoData.fHighIdleSpeed.ToString()
				txtMaxTorqueRPM.Text = uDynoData.fMaxTorqueSpeed.ToString()

				' New viewmodel. This is at slightly higher level so that it can be sent to services and repositories
				_viewModel.CurrentTestHighIdlePowerkW = uDynoData.fHighIdlePower
				_viewModel.CurrentTestHighIdleRpm = uDynoData.fHighIdleSpeed
				_viewModel.CurrentTestMaxTorqueNm = uDynoData.fMaxTorque
				_viewModel.CurrentTestMaxTorqueRpm = uDynoData.fMaxTorqueSpeed

				' Old VB6 stuff, keep the viewmodel in sync whilst it remains
				Select Case uDynoData.uMode.enGearBoxMode
					Case DynoState.GearBoxMode.DIRECT
						_viewModel.CurrentTestGearBoxMode = GearBoxMode.Direct

					Case DynoState.GearBoxMode.ENGINE
						_viewModel.CurrentTestGearBoxMode = GearBoxMode.Engine

					Case DynoState.GearBoxMode.PTO
						_viewModel.CurrentTestGearBoxMode = GearBoxMode.PTO

					Case DynoState.GearBoxMode.RPMERROR
						_viewModel.CurrentTestGearBoxMode = GearBoxMode.RPMError
				End Select

				If uDynoData.uMode.enGearBoxMode = DynoState.GearBoxMode.PTO Then
					'----- Set the values
					txtPTOSpeedkW.Text = uDynoData.fPTOPower.ToString()
					txtPTOSpeedRPM.Text = uDynoData.fPTOSpeed.ToString()
					' Zero PTO speed leaves the view model PTO values untouched. Above 700 rpm the
					' PTO is classed as 1000, otherwise 540. For example, 720 rpm gives 1000 and
					' 600 rpm gives 540.
					If uDynoData.fPTOSpeed > 0 Then
						_viewModel.CurrentTestPTOSpeedPowerkW = uDynoData.fPTOPower
						_viewModel.CurrentTestPTOSpeedPowerRpm = uDynoData.fPTOSpeed
						_viewModel.CurrentTestPTOSpeedRpm = IIf(uDynoData.fPTOSpeed > 700, 1000, 540)
					End If
				End If

				'----- Set the values
				txtMaxPowerkW.Text = uDynoData.fMaxPower.ToString()
				txtMaxPowerRPM.Text = uDynoData.fMaxPowerSpeed.ToString()
				_viewModel.CurrentTestMaxPowerkW = uDynoData.fMaxPower
				_viewModel.CurrentTestMaxPowerRpm = uDynoData.fMaxPowerSpeed

				If RatedSpeedMode Then
					txtRatedPowerkW.Text = uDynoData.fRatedPower.ToString()
					txtRatedPowerRPM.Text = uDynoData.fRatedPowerSpeed.ToString()
					txtRatedTorqueNm.Text = uDynoData.fRatedTorque.ToString()
					txtRatedTorqueRPM.Text = uDynoData.fRatedTorqueSpeed.ToString()

					_viewModel.CurrentTestRatedPowerkW = uDynoData.fRatedPower
					_viewModel.CurrentTestRatedPowerRpm = uDynoData.fRatedPowerSpeed
					_viewModel.CurrentTestRatedTorqueNm = uDynoData.fRatedTorque
					_viewModel.CurrentTestRatedTorqueRpm = uDynoData.fRatedTorqueSpeed

				End If

				'----- Check on powerband
				If txtTorqueReserve.Text <> uDynoData.fBackupRatio.ToString() Then
					txtTorqueReserveTrans.Text = clsInfoTest.DisplayTorqueRatio("{0:0.0}", _
																						RatedSpeedMode, _
																						uDynoData.fBackupRatio, _
																						mclsDynoState.RatedSpeed, _
																						uDynoData.fRatedPowerSpeed, True)
					txtTorqueReserve.Text = uDynoData.fBackupRatio.ToString()
				End If

				'Check that the torque is within limits and change the warning colour accordingly
				doValidTorqueReserveTrans()


			End If '' Running OK
		End If '' _killSummaryData
	End Sub

#Region " DYNO STATUSES "

	''' -----------------------------------------------------------------------------<summary>
	''' Check the incoming dyno status and deal with any messages that need displaying. 
	''' </summary>
	''' <param name="uDynoData"></param>
	''' <remarks>
	''' </remarks>
	''' -----------------------------------------------------------------------------------------
	Private Sub CheckDynoStatus(ByVal uDynoData As DynoState.DynoData)
		' This is a Static local, so it keeps its value between calls. The overspeed popup is
		' shown once per continuous overspeed spell and can show again after the warning clears.
		Static bDisplayed As Boolean = False
		Static bPTODisplayed As Boolean = False

		'----- Update all messages
		Dim psError As String = String.Empty

		'----- Check the alarm states and set up messages
		If uDynoData.uExtraStatus.bOverspeedWarning Then

			If Not bDisplayed Then
				bDisplayed = True
				DisplayMessage(PopupType.CommsWarning, True)
			End If
		Else
			' While no overspeed is reported, this runs on every call. It only marks a visible
			' warning as dismissable.
			DisplayMessage(PopupType.CommsWarning, False)
			bDisplayed = False
		End If

		If ManufacturerMode Then
			' In manufacturer mode, any nonzero gearbox mode other than ENGINE raises the PTO
			' popup, once per spell as the overspeed popup.
			If CByte(uDynoData.uMode.enGearBoxMode) > 0 AndAlso uDynoData.uMode.enGearBoxMode <> DynoState.GearBoxMode.ENGINE Then '' GO THRU PTO CASES)
				If Not bPTODisplayed Then
					bPTODisplayed = True
					DisplayMessage(PopupType.PTOMode, True)
				End If
			Else
				bPTODisplayed = False
			End If
		End If


		' With no status, the comms error popup becomes dismissable and psError stays empty, so no
		' new error is raised.
		If Not uDynoData.bStatus Then '' NO STATUS FROM BD32 
			DisplayMessage(PopupType.CommsError, False)
		Else

			' Each active fault adds its text plus one space, so several faults share one message
			' with a trailing space.
			If uDynoData.uStatus.bAlternatorOverspeed Then psError &= mresStrings.GetString("eAlternatorOverspeed") & " "
			If uDynoData.uStatus.bBlowerOverload Then psError &= mresStrings.GetString("eBlowerOverload") & " "
			If uDynoData.uStatus.bElementsTooHot Then psError &= mresStrings.GetString("eElementsTooHot") & " "
			If uDynoData.uStatus.bFanOverload Then psError &= mresStrings.GetString("eFanOverload") & " "
			If uDynoData.uStatus.bFieldCurrentTooHigh Then psError &= mresStrings.GetString("eFieldCurrentTooHigh") & " "
			If uDynoData.uStatus.bFieldMOSFEThot Then psError &= mresStrings.GetString("eFieldMOSFEThot") & " "
			If uDynoData.uStatus.bGearBoxSwitchFault Then psError &= mresStrings.GetString("eGearBoxSwitchFault") & " "
			If uDynoData.uStatus.bInstrumentationFault Then psError &= mresStrings.GetString("eInstrumentationFault") & " "
			If uDynoData.uStatus.bOilPressureLow Then psError &= mresStrings.GetString("eOilPressureLow") & " "
			If uDynoData.uStatus.bOverVoltModuleFault Then psError &= mresStrings.GetString("eOverVoltModuleFault") & " "
			If uDynoData.uStatus.bPhaseInbalance Then psError &= mresStrings.GetString("ePhaseInbalance") & " "
			If uDynoData.uStatus.bPTOGuardOpen Then psError &= mresStrings.GetString("ePTOGuardOpen") & " "
			If uDynoData.uStatus.bTopDoorOpen Then psError &= mresStrings.GetString("eTopDoorOpen") & " "
			If uDynoData.uStatus.bVoltageTooHigh Then psError &= mresStrings.GetString("eVoltageTooHigh") & " "
			If uDynoData.uStatus.bWindingsTooHot Then psError &= mresStrings.GetString("eWindingsTooHot") & " "
		End If

		'----- Update the error message
		If Len(psError) > 0 Then
			' If the comms error popup is already visible, this does not replace its text. The
			' first message stays until the popup is hidden.
			DisplayMessage(PopupType.CommsError, True, psError)
		End If

	End Sub

#End Region

	''' -----------------------------------------------------------------------------<summary>
	''' Warnings and errors in their own boxes. These are very simple to add new messages
	''' which are automatically localisable. The popup class and .vb files are simple
	''' wrappers around these forms. The boxes are centred on the DynaTestMain screen
	''' </summary>
	''' <param name="enMode"></param>
	''' <param name="bInProgress"></param>
	''' <param name="sMessage"></param>
	''' <remarks>
	''' </remarks>
	''' -----------------------------------------------------------------------------------------
	Private Sub DisplayMessage(ByVal enMode As PopupType, _
								  ByVal bInProgress As Boolean, _
								  Optional ByVal sMessage As String = Nothing, _
								  Optional ByVal exMessage As Exception = Nothing)


		' This must run on the UI thread. Calls from any other thread throw, so callers must
		' marshal first.
		If Me.InvokeRequired Then
			'' Ensure that this method will only be called directly via a receiving thread and not by an external thread
			Throw New ApplicationException

		End If

		'----- Decide what error to display
		Select Case enMode

			Case PopupType.CommsError

				' The comms error popup is skipped when its form does not exist. The other popup
				' forms are used without that check, so they must exist before any call.
				If Not IsNothing(mfrmCommsError) Then
					If bInProgress Then
						If Not mfrmCommsError.Visible Then
							DisplayCheckNLog(PopupType.CommsError, sMessage, exMessage)

							' The popup is centred horizontally on this form and set half its own
							' height below the form's top.
							mfrmCommsError.Location = New Point(CInt(Me.Location.X + Me.Width / 2 - mfrmCommsError.Width / 2), _
																								CInt(Me.Location.Y + mfrmCommsError.Height / 2))
							mfrmCommsError.Show()
							mfrmCommsError.lblMessage.Text = sMessage
							' While the error persists the user cannot dismiss it. A later call
							' with bInProgress False makes it dismissable.
							mfrmCommsError.Dismissable = False
						End If
					Else
						If mfrmCommsError.Visible Then mfrmCommsError.Dismissable = True
					End If
				End If

			Case PopupType.CommsWarning

				If bInProgress Then
					If Not mfrmCommsWarning.Visible Then
						DisplayCheckNLog(PopupType.CommsWarning, sMessage, exMessage)

						mfrmCommsWarning.Location = New Point(CInt(Me.Location.X + Me.Width / 2 - mfrmCommsWarning.Width / 2), _
																								 CInt(Me.Location.Y + mfrmCommsWarning.Height / 2))
						mfrmCommsWarning.Show()
						mfrmCommsWarning.Dismissable = True
					End If
				Else
					If mfrmCommsWarning.Visible Then mfrmCommsWarning.Dismissable = True
				End If

			Case PopupType.AppWarning
				If Not mfrmAppWarning.Visible Then
					DisplayCheckNLog(PopupType.AppWarning, sMessage, exMessage)

					mfrmAppWarning.Location = New Point(CInt(Me.Location.X + Me.Width / 2 - mfrmCommsError.Width / 2), _
																								CInt(Me.Location.Y + mfrmCommsError.Height / 2))
					mfrmAppWarning.Show()
					mfrmAppWarning.lblMessage.Text = sMessage
					mfrmAppWarning.Dismissable = True
				End If

			Case PopupType.PTOMode
				If Not mfrmPTOModeWarning.Visible Then
					DisplayCheckNLog(PopupType.PTOMode, sMessage, exMessage)

					mfrmPTOModeWarning.Location = New Point(CInt(Me.Location.X + Me.Width / 2 - mfrmCommsError.Width / 2), _
																									 CInt(Me.Location.Y + mfrmCommsError.Height / 2))
					mfrmPTOModeWarning.Show()
					mfrmPTOModeWarning.Dismissable = True
				End If

		End Select
	End Sub
	''' -----------------------------------------------------------------------------<summary>
	''' Deal with logging and screen state
	''' </summary>
	''' <param name="enMode"></param>
	''' <param name="sMessage"></param>
	''' <remarks>
	''' </remarks>
	''' -----------------------------------------------------------------------------------------
	Private Sub DisplayCheckNLog(ByVal enMode As PopupType, Optional ByVal sMessage As String = Nothing, Optional ByVal exMessage As Exception = Nothing)
		Try
			' Every popup type except AppInformation is logged, with the exception when one is
			' given.
			If enMode <> PopupType.AppInformation Then
				gclsLog.LogException(exMessage, String.Format("Popup Type {0} Message: {1}", enMode, sMessage), True, True)
			End If


			' A minimised main form is restored to its last window state so the popup can be seen.
			If Me.WindowState = FormWindowState.Minimized Then
				Me.WindowState = menLastWindowState
			End If

		Catch ex As Exception
			' A failure here is only logged, so the popup is still shown.
			gclsLog.LogException(ex, Nothing, True, False)
		End Try

	End Sub

#End Region

#Region " REPORT PRINTING "

	''' -----------------------------------------------------------------------------<summary>
	''' Ensure that a duration in the summary is displayed in the time format
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="cevent"></param>
	''' <remarks>
	''' </remarks>
	''' -----------------------------------------------------------------------------------------
	Private Sub FormatTime(ByVal sender As Object, ByVal cevent As ConvertEventArgs)

		If cevent.DesiredType Is GetType(String) Then
			' An empty value is passed through unchanged. A value that CInt cannot convert is left
			' as it was.
			If cevent.Value.ToString().Length <> 0 Then
				Try
					cevent.Value = clsInfoTest.FormatDuration(CInt(cevent.Value))
				Catch excpError As Exception
					'Swallow errors as sometimes value is not a valid duration
				End Try
			End If
		End If
	End Sub

	''' -----------------------------------------------------------------------------<summary>
	''' Ensure that when the datetime for the summary is displayed, it is formatted to slashes and not dashes
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="cevent"></param>
	''' <remarks>
	''' </remarks>
	''' -----------------------------------------------------------------------------------------
	Private Sub FormatDateTime(ByVal sender As Object, ByVal cevent As ConvertEventArgs)

		If cevent.DesiredType Is GetType(String) Then
			If cevent.Value.ToString().Length <> 0 Then
				Try
					' The value is parsed and re-emitted in the current culture's short date and
					' time formats.
					Dim datDate As Date = Date.Parse(cevent.Value.ToString(), System.Globalization.CultureInfo.CurrentCulture)
					cevent.Value = datDate.ToShortDateString & " " & datDate.ToShortTimeString
				Catch excpError As Exception
					'Swallow errors as sometimes value is not a valid date
				End Try
			End If
		End If
	End Sub

	''' -----------------------------------------------------------------------------<summary>
	''' Print the report to the print preview
	''' </summary>
	''' <remarks>
	''' Get the printer pages and margins from the form
	''' </remarks>
	''' -----------------------------------------------------------------------------------------
	Private Sub mdlgPrint_PrintPreviewEvent(ByVal Sender As frmPrintDialog, ByVal e As EventArgs) Handles mdlgPrint.PrintPreviewEvent
		Try

			' The dialog's choices are copied before previewing, because the preview renders pages
			' from these settings.
			muTestReport = mdlgPrint.ReportStyle

			mprnTestReport.PrinterSettings.PrinterName = mdlgPrint.PrinterName
			_printViewModel.Unit.Unit = mdlgPrint.Unit.Unit

			PrintPreview()

		Catch ex As Exception
			DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("ePrintPreview"), mresStrings.GetString("tError"), False)
		End Try
	End Sub

	''' -----------------------------------------------------------------------------<summary>
	''' Print to the Print Preview
	''' </summary>
	''' <remarks>
	''' </remarks>
	''' -----------------------------------------------------------------------------------------
	Private Sub PrintPreview()
		' The preview puts its own controller on the document; printing goes back to this one.
		Dim pcPrint As PrintController = mprnTestReport.PrintController
		Try
			' A new preview dialog is created on every call and disposed in Finally, so none is
			' reused.
			mdlgPrintPreview = New PrintPreviewDialog

			'Associate the form with the printing object
			mdlgPrintPreview.Document = mprnTestReport

			'Ensure the report order is pass to the printing object
			mclsTestRep.ReportSections = muTestReport

			If Me.WindowState = FormWindowState.Maximized Then
				'Maximise the State for the screen
				mdlgPrintPreview.WindowState = FormWindowState.Maximized
			Else
				mdlgPrintPreview.Height = Me.Height
				mdlgPrintPreview.Width = Me.Width
				'Set in the form centred stance
				mdlgPrintPreview.StartPosition = FormStartPosition.CenterParent
			End If

			mdlgPrintPreview.Icon = Me.Icon

			If Not IsNothing(mdlgPrintPreview.Document) Then
				mdlgPrintPreview.ShowDialog()
			End If

		Catch exWin32 As Win32Exception
			' 1223 is the Win32 ERROR_CANCELLED code, raised when the user cancels. It is ignored;
			' any other Win32 error is reported.
			If exWin32.NativeErrorCode = 1223 Then
				'Swallow the error
			Else
				DynoMain.ApplicationErrorDisplay(exWin32, MsgBoxStyle.Exclamation, mresStrings.GetString("ePrintPreview"), mresStrings.GetString("tError"), False)
			End If

		Catch excpError As Exception
			DynoMain.ApplicationErrorDisplay(excpError, MsgBoxStyle.Exclamation, mresStrings.GetString("ePrintPreview"), mresStrings.GetString("tError"), False)

		Finally
			If Not IsNothing(mdlgPrintPreview) Then mdlgPrintPreview.Dispose()
			mprnTestReport.PrintController = pcPrint
		End Try

	End Sub

	''' -----------------------------------------------------------------------------<summary>
	''' Print the report after prompting to the user.
	''' This is called on a prints own thread to overcome a bug in the object with XP forms style
	''' It still fails on XP when more than one test is chosen to print but XP is not part of the 
	''' release spec.
	''' This function is called after the form is closed so there is no need to check the state
	''' of the form or the click events on the form
	''' </summary>
	''' <remarks>
	''' </remarks>
	''' -----------------------------------------------------------------------------------------
	Private Sub PrintOked()
		Try

			'Print out the report
			mprnTestReport.DocumentName = mresStrings.GetString("iApplicationAbout")
			muTestReport = mdlgPrint.ReportStyle


			mprnTestReport.PrinterSettings.PrinterName = mdlgPrint.PrinterName
			' CShort throws OverflowException if Copies is above 32767.
			mprnTestReport.PrinterSettings.Copies = CShort(mdlgPrint.Copies)
			mprnTestReport.PrinterSettings.Collate = mdlgPrint.Collate


			'Ensure the report order is pass to the printing object
			mclsTestRep.ReportSections = muTestReport


			' Print renders every page before returning, so all settings above must be in place
			' first.
			mprnTestReport.Print()


		Catch excpError As Win32Exception
			gclsLog.LogException(excpError, "Dyno Form: Print Report Exception", False, False)
			If excpError.NativeErrorCode <> 1223 Then
				Throw excpError
			End If
		End Try

	End Sub

	''' -----------------------------------------------------------------------------<summary>
	''' Print the Report by Piecing together
	''' parts of the report together
	''' </summary>
	''' <param name="obj"></param>
	''' <param name="ppea"></param>
	''' <remarks>
	''' </remarks>
	''' -----------------------------------------------------------------------------------------
	Private Sub PrintReport(ByVal obj As Object, ByVal ppea As PrintPageEventArgs)
		Try
			' A failure on one page is reported in a message box instead of stopping the print
			' call.
			mclsTestRep.PrintPage(ppea, mresStrings)

		Catch excpError As Exception
			DynoMain.ApplicationErrorDisplay(excpError, MsgBoxStyle.Exclamation, mresStrings.GetString("ePrint"), mresStrings.GetString("tError"), False)
		End Try
	End Sub

	''' -----------------------------------------------------------------------------<summary>
	''' Set the page size to the individual test
	''' </summary>
	''' <param name="fSize"></param>
	''' <returns>Either as a metric or non metric float value</returns>
	''' <remarks>
	''' </remarks>
	''' -----------------------------------------------------------------------------------------
	Private Function PageMargins(ByVal fSize As Single) As Single
		' Converts thousandths of an inch to hundredths of a millimetre, rounded to the nearest
		' 10. For example, 394 becomes 1000.76, then 100.076 after dividing by 10, then 100, then
		' 1000. Math.Round rounds halves to even, so 102.5 becomes 102 and the result is 1020.
		' This is for the Windows page setup dialog in a metric region; Mono's dialog takes and
		' gives hundredths of an inch, so there the margins stay as they are.
		If PrintIsMetric AndAlso Type.GetType("Mono.Runtime") Is Nothing Then
			PageMargins = CSng(System.Math.Round(System.Drawing.Printing.PrinterUnitConvert.Convert(CDbl(fSize), PrinterUnit.ThousandthsOfAnInch, PrinterUnit.HundredthsOfAMillimeter) / 10) * 10)
		Else
			PageMargins = fSize
		End If
	End Function

#End Region

	Private Sub cboAutoMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboAutoMode.SelectedIndexChanged
	End Sub

End Class

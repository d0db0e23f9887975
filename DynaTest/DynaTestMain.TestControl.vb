Option Explicit On
Option Strict On

Imports CalleVik.Commands

''' <summary>
''' The handlers a test is recorded through: the control mode and set point, start and stop, new
''' and save, and the dials and graph that follow the dyno.
''' </summary>
Partial Public Class DynaTestMain
    Inherits System.Windows.Forms.Form

#Region " Control mode and set point "

    Private Sub mnuAuto_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAuto.Click
        radModeAuto.Checked = True
    End Sub

    Private Sub mnuConst_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuConst.Click
        radModeConst.Checked = True
    End Sub

    Private Sub mnuSpeedProgram_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuSpeedProgram.Click
        radModeSpeedProgram.Checked = True
    End Sub

    Private Sub mnuDirect_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuDirect.Click
        radModeDirect.Checked = True
    End Sub

    Private Sub mnuPower_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPower.Click
        radModePower.Checked = True
    End Sub

    ''' <summary>
    ''' The checked mode button sets the dyno's control mode: constant speed, direct field, power,
    ''' the automatic test or the speed program. The Control menu shows the same mode.
    ''' </summary>
    Private Sub radMode_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles radModeAuto.CheckedChanged, radModeConst.CheckedChanged,
                                                                                         radModeDirect.CheckedChanged, radModePower.CheckedChanged, radModeSpeedProgram.CheckedChanged
        If Not DirectCast(sender, RadioButton).Checked OrElse mclsDynoState Is Nothing Then Return

        If sender Is radModeConst Then
            mclsDynoState.UserMode = DynoState.CtrlMode.SPEED
        ElseIf sender Is radModeDirect Then
            mclsDynoState.UserMode = DynoState.CtrlMode.FIELD
        ElseIf sender Is radModePower Then
            mclsDynoState.UserMode = DynoState.CtrlMode.POWER
        ElseIf sender Is radModeSpeedProgram Then
            mclsDynoState.UserMode = DynoState.CtrlMode.SPEEDPROGRAM
        Else
            mclsDynoState.UserMode = DynoState.CtrlMode.AUTOMode
        End If

        mnuAuto.Checked = radModeAuto.Checked
        mnuConst.Checked = radModeConst.Checked
        mnuSpeedProgram.Checked = radModeSpeedProgram.Checked
        mnuDirect.Checked = radModeDirect.Checked
        mnuPower.Checked = radModePower.Checked
        AccessControls()
    End Sub

    ''' <summary>
    ''' Only the box of the mode in force is enabled (AccessControls); its value is the set point.
    ''' The other two show the readings (Instrumentation), so their changes are not sent.
    ''' </summary>
    Private Sub txtControl_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtControlField.ValueChanged, txtControlSpeed.ValueChanged,
                                                                                          txtControlPower.ValueChanged
        Dim nudControl As NumericUpDown = DirectCast(sender, NumericUpDown)
        If nudControl.Enabled AndAlso mclsDynoState IsNot Nothing Then
            mclsDynoState.SetPoint = CSng(nudControl.Value)
        End If
    End Sub

    ''' <summary>
    ''' Enter sends the typed set point at once; reading Value takes the typed text in.
    ''' </summary>
    Private Sub txtControl_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtControlField.KeyPress, txtControlSpeed.KeyPress,
                                                                                              txtControlPower.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            txtControl_ValueChanged(sender, EventArgs.Empty)
            e.Handled = True
        End If
    End Sub

#End Region

#Region " Start and stop "

    ''' <summary>
    ''' Starts a test in the chosen mode: the automatic test with its warm-up or bed-in, the speed
    ''' program, or a manual test. Pressed during the warm-up it ends the warm-up and starts the
    ''' test. The run's points go to tTestData, and it is a new test to save when it ends.
    ''' </summary>
    Private Sub btnStart_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStart.Click, btnStartTool.Click, mnuStart.Click
        Dim bStarted As Boolean
        Try
            If mclsDynoState.TestState = DynoState.TestStatus.WarmUpInProgress Then
                mclsDynoState.SignalOverideWarmUp()
                Return
            End If
            ' Start is offered in every state: with a test running it does nothing, and without
            ' the dyno it says so.
            If mclsDynoState.TestEnabled Then Return
            If Not mclsDynoState.CommsActive Then
                MsgBox(mresStrings.GetString("eNoMessagesAtDyn"), MsgBoxStyle.Exclamation, mresStrings.GetString("tWarn"))
                Return
            End If

            ' The test on screen is offered for saving first; Cancel keeps it.
            DataValidCheck()
            If Not CheckSave(False, True, True) Then Return

            ' The run starts from an empty graph, results and staged points; the entry fields stay,
            ' for another run of the same tractor.
            ClearScreen(ClearMode.Controls)
            ResetTestOutput()
            _viewModel.ClearData()
            mclsTestInfoMain.ClearDataPoints()
            _viewModel.NewTestCommand.Execute(Me, New ExecuteCommandEventArgs())
            ' The dyno gives the rated figures from the rated speed on screen (the PTO's when the
            ' PTO is used), however it came there; none gives 0.
            Dim uRatedSpeed As OleDatabase.DBinteger
            OleDatabase.GetFormValue(uRatedSpeed, If(PTOUsed, txtPTORatedSpeed, txtEngineRatedSpeed).Text)
            mclsDynoState.RatedSpeed = uRatedSpeed.iValue

            Select Case mclsDynoState.UserMode
                Case DynoState.CtrlMode.AUTOMode
                    ' AutoWarmUp 0 to 4 are the periods Off to twenty minutes; any other value is
                    ' thirty, as SetAutoLabel lists it.
                    If My.Settings.AutoWarmUp >= 0 AndAlso My.Settings.AutoWarmUp < DynoState.WarmUpPeriod.thirty Then
                        meWarmUpPeriod = CType(My.Settings.AutoWarmUp, DynoState.WarmUpPeriod)
                    Else
                        meWarmUpPeriod = DynoState.WarmUpPeriod.thirty
                    End If
                    bStarted = mclsDynoState.SignalStartTest(CType(cboAutoMode.SelectedItem, DynoState.AutoTestInfo), meWarmUpPeriod, My.Settings.AutoBedIn)
                Case DynoState.CtrlMode.SPEEDPROGRAM
                    bStarted = mclsDynoState.SignalStartSpeedProgram(mclsSpeedProgram)
                    If Not bStarted Then MsgBox(mresStrings.GetString("eNotValidSpeedProgram"), MsgBoxStyle.Exclamation, mresStrings.GetString("tWarn"))
                Case Else
                    bStarted = mclsDynoState.SignalStartTest()
            End Select

            If bStarted Then
                Dim dStart As Date = Now
                mclsTestInfoMain.RecordState = OleDatabase.RecordStatus.NewItem
                mclsTestInfoMain.Changed = True
                ' The start is saved from the label (GetScreenData) and by the view model's save.
                For Each lblStart As Label In {lblStartTimeTest, lblStartTimeCustomer, lblStartTimeTractor, lblStartTimeCond}
                    lblStart.Text = dStart.ToShortDateString & " " & dStart.ToShortTimeString
                Next
                _viewModel.CurrentTestTestStartedAt = dStart
                AccessControls(ScreenStatus.InProgress)
            Else
                AccessControls(ScreenStatus.Cleared)
            End If
        Catch ex As Exception
            ex.Source = "DynaTestMain:Start:"
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eOccurred"), mresStrings.GetString("tError"), True)
        End Try
    End Sub

    ''' <summary>
    ''' Stops the running test, and calls off an automatic repeat waiting to start. A test stopped
    ''' here ends on screen at once; Instrumentation ends the ones the dyno completes itself.
    ''' </summary>
    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnStop.Click, btnStopTool.Click, mnuStop.Click
        Try
            m_autoRepeatWait.Stop()
            If Not mclsDynoState.TestEnabled Then Return

            mclsDynoState.StopTest()
            SetSummaryTest(mclsDynoState.LastDynoData)
            AccessControls(ScreenStatus.Completed)
        Catch ex As Exception
            ex.Source = "DynaTestMain:Stop:"
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eOccurred"), mresStrings.GetString("tError"), True)
        End Try
    End Sub

#End Region

#Region " New and save "

    ''' <summary>
    ''' Offers the test on screen for saving, then drops the unsaved run and clears the screen for
    ''' a new test.
    ''' </summary>
    Private Sub btnNewTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnNewTest.Click, mnuNew.Click
        Try
            DataValidCheck()
            If Not CheckSave(False, True, False) Then Return

            DiscardTestData(True)
            _viewModel.NewTestCommand.Execute(Me, New ExecuteCommandEventArgs())
        Catch ex As Exception
            ex.Source = "DynaTestMain:NewTest:"
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eOccurred"), mresStrings.GetString("tError"), True)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the test on screen with its points and shows it as saved. Data that DataValidCheck
    ''' refuses is not saved (SaveData shows why).
    ''' </summary>
    Private Sub btnSaveTest_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSaveTest.Click, mnuSave.Click
        Try
            DataValidCheck()
            CheckSave(True)
            AccessControls()
        Catch ex As Exception
            ex.Source = "DynaTestMain:SaveTest:"
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eFailSaveTest"), mresStrings.GetString("tError"), True)
        End Try
    End Sub

#End Region

#Region " Dials and graph "

    ''' <summary>
    ''' The renderers mark a dial or the graph changed from the data side (the DialUpdated and
    ''' GraphUpdated handlers); this timer of the form shows the new images.
    ''' </summary>
    Private Sub tmrAnimation_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles tmrAnimation.Tick
        Dim bPower, bSpeed, bTorque, bGraph As Boolean

        If m_graph Is Nothing OrElse m_powerDial Is Nothing OrElse m_speedDial Is Nothing OrElse m_torqueDial Is Nothing Then Return

        SyncLock _dialUpdateRequiredLock
            bPower = _powerDialUpdateRequired
            bSpeed = _speedDialUpdateRequired
            bTorque = _torqueDialUpdateRequired
            _powerDialUpdateRequired = False
            _speedDialUpdateRequired = False
            _torqueDialUpdateRequired = False
        End SyncLock
        SyncLock _graphUpdateRequiredLock
            bGraph = _graphUpdateRequired
            _graphUpdateRequired = False
        End SyncLock

        ' The timer runs from the form's creation, also under its start-up messages.
        Try
            If bPower Then m_powerChartViewer.Image = m_powerDial.DialImage
            If bSpeed Then m_speedChartViewer.Image = m_speedDial.DialImage
            If bTorque Then m_torqueChartViewer.Image = m_torqueDial.DialImage
            If bGraph Then
                ' The graph is drawn at the size SizeGraphAndDial gives it; its viewer fits it.
                m_graphChartViewer.Image = m_graph.GraphImage
                m_graphChartViewer.Size = m_graph.GraphSize
            End If
        Catch ex As Exception
            gclsLog.LogException(ex, "DynaTestMain: tmrAnimation")
        End Try
    End Sub

    ''' <summary>
    ''' Each dial and its viewer take the size of their panel.
    ''' </summary>
    Private Sub panDial_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles panPower.Resize, panSpeed.Resize, panTorque.Resize
        Dim panDial As Panel = DirectCast(sender, Panel)
        Dim clsDial As DynaTest.Controls.DynaDialRenderer
        Dim cvwDial As ChartDirector.WinChartViewer

        If sender Is panPower Then
            clsDial = m_powerDial : cvwDial = m_powerChartViewer
        ElseIf sender Is panSpeed Then
            clsDial = m_speedDial : cvwDial = m_speedChartViewer
        Else
            clsDial = m_torqueDial : cvwDial = m_torqueChartViewer
        End If
        ' A panel laid out to nothing has no dial to draw.
        If clsDial Is Nothing OrElse cvwDial Is Nothing OrElse panDial.Width = 0 OrElse panDial.Height = 0 Then Return

        Try
            ' The panel's size, as SizeGraphAndDial gives it.
            clsDial.DialSize = panDial.Size
            cvwDial.Size = panDial.Size
            cvwDial.Image = clsDial.DialImage
        Catch ex As Exception
            gclsLog.LogException(ex, "DynaTestMain: Dial Resize")
        End Try
    End Sub

    ''' <summary>
    ''' The graph takes the upper panel and the dials share the lower one (SizeGraphAndDial).
    ''' </summary>
    Private Sub rightContainer_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles rightContainer.Resize
        SizeGraphAndDial()
    End Sub

#End Region

End Class

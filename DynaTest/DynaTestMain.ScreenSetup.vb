' Holds the main form's menu handlers, its startup screen build and the live readout shown while
' the mouse hovers over the graph. SetupScreen runs its steps in a fixed order: language,
' registration, splash screen, static controls, language-sensitive controls, comm ports, default
' values, database, and then data binding and timers only if no system error has been recorded.
' Most steps catch their own exceptions, set ScreenState and carry on, so later steps must cope
' with a partly built screen. GraphMouseEnter starts m_hoverValueTimer, whose Tick runs
' SetHoverValue to map the mouse to a graph reading and show it on the dials. GraphMouseLeave, or
' any change to live or compare mode, stops the timer and zeroes the dials through
' ResetHoverValues, and the shared flag m_hoverValueReset keeps repeated resets from happening on
' every tick.
Option Strict On
Option Explicit On
Imports System.ComponentModel
Imports System.Timers
Imports System.IO
Imports Torrenix.CommonVBLib
Imports Torrenix.CommonCsLib
Imports Torrenix.CommonCsLib.Extensions
Imports DynaTest.Controls.EventArgs
Imports CalleVik
Imports CalleVik.DomainObjects
Imports CalleVik.ViewModels
Imports CalleVik.Commands
Imports Equin.ApplicationFramework

Partial Public Class DynaTestMain

    Inherits System.Windows.Forms.Form

    ' Interval between updates of dials when hover over a graph point (milliseconds)

    'Drawing Controls

#Region "****************************************  Menu events  ****************************************"
    ''' <summary>
    ''' Serves both the main menu item and the context menu item.
    ''' </summary>
    Private Sub mnuScaleDown_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuScaleDownCtx.Click, mnuScaleDown.Click
        Try
            ' Any exception from the scale-down command is reported as the wYScales warning rather
            ' than as a generic error, whatever the cause.
            _viewModel.DisplayScaleCommands.ScaleDownCommand.Execute(sender, New ExecuteCommandEventArgs())
        Catch ex As Exception
            MsgBox(mresStrings.GetString("wYScales"), MsgBoxStyle.Exclamation, mresStrings.GetString("tWarn"))
        End Try
    End Sub
    Private Sub mnuHelpRef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuHelpRef.Click, btnHelp.Click
        Dim myself As String = System.Windows.Forms.Application.StartupPath & mcsHelpFile
        Dim sHelpFileLoc As String

        Try
            ' Tries the help file for the current Language first, by filling mcsHelpFileLocalised
            ' with the language. If that file is missing it falls back to the default mcsHelpFile,
            ' and if that is missing too the path becomes Nothing.
            sHelpFileLoc = System.Windows.Forms.Application.StartupPath & String.Format(mcsHelpFileLocalised, Language)
            If Not File.Exists(sHelpFileLoc) Then
                sHelpFileLoc = myself
                If Not File.Exists(sHelpFileLoc) Then sHelpFileLoc = Nothing
            End If
            ' A VB string compared with Nothing treats Nothing as an empty string, so this test
            ' only passes when a path that exists was found.
            If sHelpFileLoc <> Nothing Then
                Help.ShowHelp(Me, sHelpFileLoc)
            Else
                ' The message names the default help path, not the localised one that was tried
                ' first.
                ApplicationErrorDisplay(Nothing, MsgBoxStyle.Exclamation, String.Format(mresStrings.GetString("eHelpFileMissing"), System.Windows.Forms.Application.StartupPath & mcsHelpFile), mresStrings.GetString("tError"), False)
            End If
        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eHelpFile"), mresStrings.GetString("tError"), False)
        End Try
    End Sub
    Private Sub mnuHelpAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpAbout.Click
        Dim sysVersion As frmAbout
        Try
            ' False opens the form as an About box, while SetupScreen passes True to open the same
            ' form as the splash screen. Its registration details come from mfrmRegistration,
            ' which SetupScreen creates.
            sysVersion = New frmAbout(False, mfrmRegistration.Registration, mfrmRegistration.Support)
            sysVersion.ShowDialog()
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            sysVersion.Dispose()

        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eDialog"), mresStrings.GetString("tError"), False)
        End Try
    End Sub
    Private Sub mnuHelpRegistration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelpRegistration.Click
        Try
            ' Reuses the one activation form built in SetupScreen rather than creating a new one
            ' on each click.
            mfrmRegistration.ShowDialog()
        Catch ex As Exception
            gclsLog.Message(ex, MsgBoxStyle.Exclamation, "eDialog", "iError", True)
        End Try
    End Sub


    ''' <summary>
    ''' Loads the current power and torque colours into both the menu grids and the context-menu
    ''' grids before they appear, so each grid highlights the colour actually in use.
    ''' </summary>
    Private Sub SetColourOnDropDownOpening(ByVal objSrc As Object, ByVal args As EventArgs)
        Me.m_powerColourGrid.SelectedColor = Me.ColourPower
        Me.m_powerCtxColourGrid.SelectedColor = Me.ColourPower
        Me.m_torqueColourGrid.SelectedColor = Me.ColourTorque
        Me.m_torqueCtxColourGrid.SelectedColor = Me.ColourTorque
    End Sub

    ''' <summary>
    ''' Works out which of the four grids was clicked by comparing references. A sender that matches
    ''' none of them changes nothing.
    ''' </summary>
    Private Sub ColourGridOnClick(ByVal objSrc As Object, ByVal args As EventArgs)
        If objSrc Is Me.m_powerColourGrid Then
            Me.ColourPower = Me.m_powerColourGrid.SelectedColor
        ElseIf objSrc Is Me.m_powerCtxColourGrid Then
            Me.ColourPower = Me.m_powerCtxColourGrid.SelectedColor
        ElseIf objSrc Is Me.m_torqueColourGrid Then
            Me.ColourTorque = Me.m_torqueColourGrid.SelectedColor
        ElseIf objSrc Is Me.m_torqueCtxColourGrid Then
            Me.ColourTorque = Me.m_torqueCtxColourGrid.SelectedColor
        End If
    End Sub

    Private Sub MorePowerColoursOnClick(ByVal objSrc As Object, ByVal args As EventArgs)
        Dim powerRes As DialogResult
        ' Only the two power menus are checked here. Every other sender is handled as a torque
        ' request.
        If objSrc Is Me.m_powerColourMenu OrElse objSrc Is Me.m_powerCtxColourMenu Then
            ' The dialog opens on the current colour, and the colour changes only on OK, so Cancel
            ' leaves it as it was.
            Me.m_powerColourDlg.Color = Me.ColourPower
            powerRes = Me.m_powerColourDlg.ShowDialog()
            If powerRes = DialogResult.OK Then Me.ColourPower = Me.m_powerColourDlg.Color
        Else
            ' The variable named powerRes also holds the result of the torque dialog.
            Me.m_torqueColourDlg.Color = Me.ColourTorque
            powerRes = Me.m_torqueColourDlg.ShowDialog()
            If powerRes = DialogResult.OK Then Me.ColourTorque = Me.m_torqueColourDlg.Color
        End If
    End Sub
#End Region


#Region "****************************************  Screen Setup  ****************************************"

    ''' <summary>
    ''' Sets up then entire screen
    ''' </summary>
    ''' <returns>True if successful, otherwise an unrecoverable iError has occured</returns>
    Private Function SetupScreen() As Boolean
        ' Returns False only for a DataException or any other SystemException. Other exceptions,
        ' including the ApplicationExceptions thrown by later steps, are shown to the user and
        ' return True. DataException comes from SystemException, so its handler must stay ahead of
        ' the SystemException handler.
        Try
            Me.Cursor = Cursors.AppStarting

            ' Layout stays suspended for the whole build and is resumed in Finally, even if setup
            ' fails.
            Me.SuspendLayout()

            'Set the language used for entire screen
            Try

                SetLanguageThread()

            Catch ex As Exception
                ex.Source = "SetLanguageThread:"
                ScreenState = ScreenStatus.SystemError
                ApplicationErrorDisplay(ex, MsgBoxStyle.Critical, mresStrings.GetString("eOccurred"), mresStrings.GetString("tError"), False)
            End Try


            Try

                ' FirstRun is set only once, to today's tick count in hexadecimal, and later runs
                ' keep that value.
                If String.IsNullOrEmpty(My.Settings.FirstRun) Then
                    My.Settings.FirstRun = Today.Ticks.ToString("x")
                End If

                ' mfrmRegistration must exist before the splash screen reads its Registration and
                ' Support. If creating it fails here, the splash step fails next and marks
                ' SystemError.
                mclsAuthorise = New Torrenix.Authorise.Authorise
                mfrmRegistration = New frmActivation(mclsAuthorise, gclsLog)

            Catch ex As Exception
                ex.Source = "Registration1:"
                gclsLog.Message(ex, MsgBoxStyle.Exclamation, "eScreenLoad", "iError", True)
            End Try

            'Display the splash screen
            Try
                mfrmSplash = New frmAbout(True, mfrmRegistration.Registration, mfrmRegistration.Support)
                mfrmSplash.Show()
                mfrmSplash.StatusInfo = mresStrings.GetString("iStartUp")
            Catch ex As Exception
                ex.Source = "SplashScreen:Display:"
                ScreenState = ScreenStatus.SystemError
                ApplicationErrorDisplay(ex, MsgBoxStyle.Critical, mresStrings.GetString("eOccurred"), mresStrings.GetString("tError"), False)
            End Try

            Try
                gclsLog.LogMessage("SetupScreen Calling SetupStaticFormControls()", False, True)
                SetupStaticFormControls()

            Catch ex As Exception
                ex.Source &= ":SetupStaticFormControls"
                ScreenState = ScreenStatus.SystemError
                ApplicationErrorDisplay(ex, MsgBoxStyle.Critical, mresStrings.GetString("eOccurred"), mresStrings.GetString("tError"), False)
            End Try


            ' Setup the language sensitive controls
            Try
                SetScreenLanguage()
                ' The view model is told the language after the form has applied it, so both use
                ' the same Language.
                _viewModel.LanguageSetCommand.Execute(Me, New ExecuteCommandEventArgs(Language))
            Catch ex As Exception
                ex.Source = "SetScreenLanguage:"
                ScreenState = ScreenStatus.SystemError
                ApplicationErrorDisplay(ex, MsgBoxStyle.Critical, mresStrings.GetString("eOccurred"), mresStrings.GetString("tError"), False)
            End Try

            Try
                ' The serial ports are listed from this registry key. The port is assigned to
                ' mclsComms before CommPortMenus builds the menus.
                mclsRegAvailableCommPorts = New torrenixRegistry("HARDWARE\DEVICEMAP\SERIALCOMM")
                mclsComms = New SerialComms
                mclsComms.Port = CommPort

                CommPortMenus()

            Catch ex As Exception
                gclsLog.LogMessage(String.Format("SetupScreen Can't create comm port menus"), False, True)
                ex.Source = "CreateCommMenuItems:"
                ' A failure here marks ConnectionError rather than SystemError, so the binding and
                ' timer block below still runs.
                ScreenState = ScreenStatus.ConnectionError
                ApplicationErrorDisplay(ex, MsgBoxStyle.Critical, mresStrings.GetString("eOccurred"), mresStrings.GetString("tError"), False)
            End Try

            ' Assign default display mode
            Try
                PTOUsed = True
            Catch ex As Exception
                ex.Source = "DefaultValues:"
                ScreenState = ScreenStatus.SystemError
                ApplicationErrorDisplay(ex, MsgBoxStyle.Critical, mresStrings.GetString("eOccurred"), mresStrings.GetString("tError"), False)
            End Try

            ' Assign default unit
            Try
                If Not String.IsNullOrEmpty(My.Settings.Unit) Then
                    ' The stored unit must be the exact name of a clsUnit.Units member. Any other
                    ' text makes Enum.Parse throw, which is caught here as a SystemError.
                    _viewModel.Units = CType([Enum].Parse(GetType(clsUnit.Units), My.Settings.Unit), clsUnit.Units)
                End If
            Catch ex As Exception
                ex.Source = "DefaultValues:Units:"
                ScreenState = ScreenStatus.SystemError
                ApplicationErrorDisplay(ex, MsgBoxStyle.Critical, mresStrings.GetString("eOccurred"), mresStrings.GetString("tError"), False)
            End Try

            Try
                mnuPrintDyno.Visible = My.Settings.PrintOnDyno
                mnuPrintDynoSperator.Visible = My.Settings.PrintOnDyno
            Catch ex As Exception
                ex.Source = "CommandLine:"
                ' Unlike the steps above, this failure stops setup. The ApplicationException
                ' reaches the generic handler, which reports it and still returns True.
                Throw New ApplicationException(mresStrings.GetString("eOccurred"), ex)
            End Try

            ' Without a database setup stops here: the DataException is logged and SetupScreen
            ' returns False.
            If Not SetDatabase(True) Then
                ' If no database loaded might as well exit
                Throw New DataException
            End If

            Try
                mclsSpeedProgram = New clsSpeedProgram
            Catch ex As Exception
                Throw New ApplicationException(mresStrings.GetString("eOccurred"), ex)

            End Try

            ' Binding, timers and test defaults are skipped once any earlier step has set
            ' SystemError. A ConnectionError still lets them run.
            If Not ScreenState = ScreenStatus.SystemError Then
                ClearDataSet()

                ' Setup data binding for scrolling through test
                mbmbTextControls = Me.BindingContext(dsTest, "aTest")

                ' Get notified when test navigation occurs
                AddHandler mbmbTextControls.PositionChanged, AddressOf TestPositionChanged

                ' The make combo shows the view model's manufacturers merged with
                ' _manufacturersAdditionalItems and sorted by Make. Make is both what is shown and
                ' the selected value.
                _manufacturersComboDataSetView = New AggregateBindingListView(Of ManufacturerDO)()

                _manufacturersComboDataSetView.SourceLists.Add(_viewModel.Manufacturers)
                _manufacturersComboDataSetView.SourceLists.Add(_manufacturersAdditionalItems)

                _manufacturersComboDataSetView.ApplySort("Make")

                cboMake.DataSource = _manufacturersComboDataSetView
                cboMake.DisplayMember = "Make"
                cboMake.ValueMember = "Make"

                cboMake_UpdateFilter()

                'Initialise timers
                Try
                    ' A one-shot timer: with AutoReset off it fires once, 1000 ms after each
                    ' Start. SynchronizingObject raises Elapsed on the form's UI thread.
                    AddHandler m_autoRepeatWait.Elapsed, AddressOf AutoRepeat_Tick
                    m_autoRepeatWait.Interval = 1000
                    m_autoRepeatWait.AutoReset = False
                    m_autoRepeatWait.SynchronizingObject = Me

                    AddHandler m_instrumentationTimer.Elapsed, AddressOf Instrumentation
                    ' Also one-shot, with its period read from the FormUpdateSpeed setting.
                    m_instrumentationTimer.Interval = My.Settings.FormUpdateSpeed
                    m_instrumentationTimer.AutoReset = False
                    m_instrumentationTimer.SynchronizingObject = Me

                    ' This timer raises Tick on the UI thread. At 50 ms the hover lookup runs
                    ' about 20 times a second while hovering.
                    AddHandler m_hoverValueTimer.Tick, AddressOf SetHoverValue
                    m_hoverValueTimer.Interval = 50
                Catch ex As Exception
                    ex.Source = "ControlTimer:"
                    Throw New ApplicationException(mresStrings.GetString("eOccurred"), ex)
                End Try

                ' Set defaults for test mode
                Try
                    radModeAuto.Checked = True
                    txtTestedBy.Text = mclsTester.TesterDetail.sTestedBy

                Catch ex As Exception
                    ex.Source = "DefaultTestMode:"
                    ' Rethrows the original exception unchanged, so it goes to the outer handlers
                    ' with its new Source.
                    Throw
                End Try

                ' A failed refresh only marks SystemError. The later steps still run.
                If Not RefreshTest(Nothing) Then
                    ScreenState = ScreenStatus.SystemError
                End If


                'Reset unsaved status
                _viewModel.AcceptChanges()

                ' Changes are accepted before moving to the last test, so the view model does not
                ' treat the startup data as unsaved.
                _viewModel.NavigateToLastTestCommand.Execute(Me, New ExecuteCommandEventArgs())
            End If

            ' These steps run whether or not the binding block above was skipped.
            CompareSetup(False)
            AccessControls()

            SetScaleUpDownMenus()

            _viewModel.Refresh()

            Return True
        Catch dex As DataException
            gclsLog.LogException(dex, "Data Exception", True, True)
            Return False
        Catch esx As SystemException
            ' Exit if SystemException
            ApplicationErrorDisplay(Nothing, MsgBoxStyle.Critical, esx.Message, mresStrings.GetString("tError"), True)
            Return False
        Catch ex As Exception
            ex.Source = "DynaTestMain:SetupScreen:"
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eScreenLoad") & ":" & Me.Text, mresStrings.GetString("tError"), True)
            ' The form stays open after an unexpected error, because True is returned.
            Return True
        Finally
            Me.ResumeLayout()
            Me.Cursor = Cursors.Default
        End Try
    End Function

    Private Sub SetupFieldBindings()
        Try
            ' The Format handler FormatTime converts Duration before the label shows it.
            Dim bindDuration As New Binding("Text", Me.dsTest, "aTest.Duration")
            AddHandler bindDuration.Format, AddressOf FormatTime
            lblDurationCond.DataBindings.Add(bindDuration)

            cboTractorTestMode.ComboBox.DataSource = _viewModel.DisplayModes
        Catch ex As Exception
            ex.Source = "Data Binding:"
            Me.ScreenState = ScreenStatus.SystemError

            ApplicationErrorDisplay(ex, MsgBoxStyle.Critical, mresStrings.GetString("eOccurred"), mresStrings.GetString("tError"), False)
        End Try
    End Sub

    Private Sub SetupMenus()

        Try

            'Used to identify which language to display for these menu items
            mnuLangEnglish.Tag = mcsDefaultLanguage
            ' The tags hold culture codes that say which language each menu item selects.
            mnuLangFrench.Tag = "fr"
            mnuLangGerman.Tag = "de"
            mnuLangItalian.Tag = "it"
            mnuLangSpanish.Tag = "es"

        Catch SessionEx As System.Exception
            SessionEx.Source &= ":SetupMenus"
            ScreenState = ScreenStatus.SystemError
            ' This overload takes a MessageBoxIcon and buttons, and passes resource keys rather
            ' than resolved strings.
            ApplicationErrorDisplay(SessionEx, MessageBoxIcon.Exclamation, MessageBoxButtons.OK, "eOccurred", "tError", True)
        End Try
    End Sub

    Private Sub SetupMessagePopups()
        Dim ico As System.Drawing.Icon = Nothing

        Try
            Try

                ico = My.Resources._error
            Catch ex As Exception
                ex.Source = "SetupMessagePopups:gcsMsgCritial:"
                gclsLog.LogException(ex, mresStrings.GetString("eOccurred"), True, True)
            End Try
            ' Showing and hiding the form while it is invisible creates its window without a
            ' visible flash. Opacity is restored before the form is really used.
            mfrmCommsError.Opacity = 0
            mfrmCommsError.Show()
            mfrmCommsError.Hide()
            ' The icon is set only if the resource loaded.
            If Not IsNothing(ico) Then mfrmCommsError.SetIcon(ico)
            mfrmCommsError.Opacity = 100

            Try

                ' If this load fails, ico keeps the error icon loaded above. The warning icon is
                ' then shared by the three warning popups.
                ico = My.Resources.warning
            Catch ex As Exception
                ex.Source = "SetupMessagePopups:gcsMsgExclamation:"
                gclsLog.LogException(ex, mresStrings.GetString("eOccurred"), True, True)

            End Try
            mfrmCommsWarning.Opacity = 0
            mfrmCommsWarning.Show()
            mfrmCommsWarning.Hide()
            If Not IsNothing(ico) Then mfrmCommsWarning.SetIcon(ico)
            mfrmCommsWarning.Opacity = 100

            mfrmAppWarning.Opacity = 0
            mfrmAppWarning.Show()
            mfrmAppWarning.Hide()
            If Not IsNothing(ico) Then mfrmAppWarning.SetIcon(ico)
            mfrmAppWarning.Opacity = 100

            mfrmPTOModeWarning.Opacity = 0
            mfrmPTOModeWarning.Show()
            mfrmPTOModeWarning.Hide()
            If Not IsNothing(ico) Then mfrmPTOModeWarning.SetIcon(ico)
            mfrmPTOModeWarning.Opacity = 100
        Catch ex As Exception
            ex.Source = "SetupNonModalMessagePopups:"

            ScreenState = ScreenStatus.SystemError

            ApplicationErrorDisplay(ex, MsgBoxStyle.Critical, mresStrings.GetString("eOccurred"), mresStrings.GetString("tError"), False)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Reset dial and show info table when user hovers over a point on the the graph
    ''' </summary>
    Friend Sub GraphMouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Hovering is active only when no live data is arriving: comms offline or inactive, or
            ' a stored or completed test on screen.
            If CommsOnline = False OrElse mclsDynoState.CommsActive = False OrElse ScreenState = ScreenStatus.FromDatabase OrElse ScreenState = ScreenStatus.Completed Then
                m_graph.LocationReset()
                ' Clearing the flag makes sure the first tick spent off the graph zeroes the
                ' dials.
                m_hoverValueReset = False

                m_hoverValueTimer.Start()
            End If
        Catch ex As Exception
            'eat the exceptions - the user may have moved outside the chart before we got here
        End Try
    End Sub

    ''' <summary>
    ''' Every time the timer ticks, if the user is hovering else where find out what (if any) reading is 
    ''' where the use is hovering. If they are hovering over a point, show dial values 
    ''' </summary>
    Friend Sub SetHoverValue(ByVal sender As Object, ByVal e As System.EventArgs)
        Static i As Integer = 0

        Try
            If CommsOnline = False OrElse mclsDynoState.CommsActive = False OrElse ScreenState = ScreenStatus.FromDatabase OrElse ScreenState = ScreenStatus.Completed Then
                If m_compareMode = False Then
                    i += 1

                    ' Converts the screen position of the mouse into the chart's own coordinates
                    ' before looking up a reading.
                    Dim pt As Point = Me.m_graphChartViewer.PointToClient(Control.MousePosition)

                    ' Find out what part of the graph the user is pointing to right now, then update the dial display
                    Dim r As Controls.GraphFindResults = Me.m_graph.FindReadingByPixel(pt)
                    If r.OverGraph Then
                        ' Throttles dial updates. If the last refresh was at tick T, the dials
                        ' change only once TickCount passes T plus HoverDialRereshInterval, so
                        ' several 50 ms ticks may pass without an update.
                        If Me.m_lastDialRefresh + HoverDialRereshInterval < Environment.TickCount Then
                            ' DynoData takes power, speed and torque in that order. IsDerived
                            ' tells SetDials whether the reading was derived.
                            SetDials(New DynoState.DynoData(CSng(r.Power.Value), CSng(r.Speed.Value), CSng(r.Torque.Value)), r.IsDerived)
                            m_lastDialRefresh = Environment.TickCount
                        End If
                        m_hoverValueReset = False
                    Else
                        ' Zeroes the dials once each time the mouse leaves the plotted area, not
                        ' on every tick.
                        If m_hoverValueReset = False Then
                            ResetHoverValues()
                            m_hoverValueReset = True
                        End If
                    End If
                Else
                    ' In compare mode hovering stops completely until the mouse enters the graph
                    ' again.
                    m_hoverValueTimer.Stop()
                    ResetHoverValues()
                End If
            Else
                ' Once live data resumes, the hover timer stops so it does not overwrite the live
                ' dials.
                m_hoverValueTimer.Stop()
                ResetHoverValues()
            End If

        Catch ex As Exception
            gclsLog.LogMessage(ex.Message, False, True)
            'eat the exceptions - the user may have moved outside the chart before we got here

        End Try
    End Sub

    ''' <summary>
    ''' Clears the graph's hover marker and sets every dial to zero.
    ''' </summary>
    Private Sub ResetHoverValues()
        m_graph.LocationReset()

        Me.SetDials(New DynoState.DynoData(0.0F, 0.0F, 0.0F), False)
    End Sub

    ''' <summary>
    ''' Disable the mouse over area when the mouse is moved off the graph or the database finishes. 
    ''' Make it permanent by setting checks in SetHoverValue()
    ''' </summary>
    Friend Sub GraphMouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Resets only when hovering was active, so leaving the graph does not zero dials that
            ' are showing live data.
            If m_hoverValueTimer.Enabled Then
                m_hoverValueTimer.Stop()

                'reset the graph to its non-hover state
                'Else if you don't then some iError in the the timer or SetHoverValue
                ResetHoverValues()
            End If
        Catch ex As Exception
            'eat the exception - the user may have moved right out of the chart before we get here
        End Try
    End Sub

End Class

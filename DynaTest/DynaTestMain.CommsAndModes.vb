' Manages the main form's dyno connection and display modes. It fills the auto-test list, opens
' the serial link with retries, and builds and ticks the Comms port menu. It creates or repoints
' the database-backed info objects and the DynoState, then relabels controls for the current
' units, speed connection, rated-speed, PTO and engine/tractor modes, and builds the colour menus.
' SetDatabase(True) must run before SetCommsOpen, because SetCommsOpen starts with
' mclsDynoState.ResetComms; without a DynoState that call fails into the comms warning.
' CommPortMenus sets the menu Tags that SetComms later compares with CommPort to tick the active
' port.
Imports CalleVik
Imports CalleVik.DomainObjects
Imports DynaTest.DataAccess
Imports System.Threading
Imports Torrenix.CommonVBLib
Imports Torrenix.CommBase

Imports DynaTest.Utilities
Imports DynoMain = DynaTest.BusinessLogic.DynoMain
Imports DynaTest.BusinessLogic

Partial Public Class DynaTestMain
    Inherits System.Windows.Forms.Form

#Region "************* Member Functions - Mainly Support Routines ***********************"
    ''' <summary>
    ''' Rebuilds the auto-mode combo with exactly three entries in a fixed order: index 0 is the
    ''' warm-up option from settings, index 1 is bed-in by power and index 2 is bed-in by speed.
    ''' Code that reads SelectedIndex depends on this order.
    ''' </summary>
    Private Sub SetAutoLabel()
        Dim sDescription As String
        Dim info As DynoState.AutoTestInfo
        ' The old index is taken before Items.Clear, which resets the selection to -1.
        Dim oldSelected As Integer = cboAutoMode.SelectedIndex

        cboAutoMode.Items.Clear()

        Dim autoType As DynoState.AutoTestType
        'Add all warm-up options
        Select Case My.Settings.AutoWarmUp
            ' AutoWarmUp picks one entry. Only 0 gives a plain Auto test. Values 1 to 4 give
            ' WarmUp with 5, 10, 15 or 20 second text; for example 3 gives WarmUp labelled with
            ' iAutoWarmUp15. Any other value, negatives included, falls to the 30-second text.
            Case 0
                autoType = DynoState.AutoTestType.Auto
                sDescription = String.Format(mresStrings.GetString("iAutoWith"), mresStrings.GetString("iAutoNoWarmUp"))
            Case 1
                autoType = DynoState.AutoTestType.WarmUp
                sDescription = String.Format(mresStrings.GetString("iAutoWith"), mresStrings.GetString("iAutoWarmUp5"))
            Case 2
                autoType = DynoState.AutoTestType.WarmUp
                sDescription = String.Format(mresStrings.GetString("iAutoWith"), mresStrings.GetString("iAutoWarmUp10"))
            Case 3
                autoType = DynoState.AutoTestType.WarmUp
                sDescription = String.Format(mresStrings.GetString("iAutoWith"), mresStrings.GetString("iAutoWarmUp15"))
            Case 4
                autoType = DynoState.AutoTestType.WarmUp
                sDescription = String.Format(mresStrings.GetString("iAutoWith"), mresStrings.GetString("iAutoWarmUp20"))
            Case Else
                'Warm-up 30+ secs
                autoType = DynoState.AutoTestType.WarmUp
                sDescription = String.Format(mresStrings.GetString("iAutoWith"), mresStrings.GetString("iAutoWarmUp30"))
        End Select
        info = New DynoState.AutoTestInfo(autoType, sDescription)
        cboAutoMode.Items.Add(info)


        '***** Now add Bed-In Test ******'
        autoType = DynoState.AutoTestType.BedInByPower
        sDescription = String.Format(mresStrings.GetString("iAutoWith"), mresStrings.GetString("iAutoBedInPower"))
        info = New DynoState.AutoTestInfo(autoType, sDescription)
        cboAutoMode.Items.Add(info)
        autoType = DynoState.AutoTestType.BedInBySpeed
        sDescription = String.Format(mresStrings.GetString("iAutoWith"), mresStrings.GetString("iAutoBedInSpeed"))
        info = New DynoState.AutoTestInfo(autoType, sDescription)
        cboAutoMode.Items.Add(info)
        ' DropDownList stops the user typing free text, so the selection is always one of the
        ' AutoTestInfo items.
        cboAutoMode.DropDownStyle = ComboBoxStyle.DropDownList
        'Try and return to previous selected index (if set)
        If oldSelected > 0 Then
            cboAutoMode.SelectedIndex = oldSelected
        Else
            cboAutoMode.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Opens the serial link to the dyno. It tries the configured port first, then every port
    ''' reported by getTorrenixDevices. A failure is shown as a warning and never thrown to the
    ''' caller.
    ''' </summary>
    Private Sub SetCommsOpen()
        'Set up the initial parameters for the serial comms port
        Dim i As Integer
        Dim regForm As New clsComPortList
        Try
            ' Clears the comms state held by DynoState before the port is reopened.
            mclsDynoState.ResetComms()

            Try
                ' Closing first lets Open work on a port change. An error while closing is
                ' ignored, so a dead old port cannot block the new one.
                If mclsComms.Online Then mclsComms.Close()
            Catch ex As Exception
                'On a change of port ignore any exception
            End Try

            'Try and open the existing configuration
            CommsOnline = False
            ' Each port gets up to ten Open attempts 100 ms apart, so a port that never answers
            ' costs about one second.
            For i = 0 To 9
                If mclsComms.Open Then
                    CommsOnline = True
                    Exit For
                Else
                    Thread.Sleep(100)
                End If
            Next
            If Not CommsOnline Then
                'Try all other available ports for the Torrenix Dyno - just in case 
                'the USB device/port has changed
                Dim dictPorts As Specialized.StringDictionary = regForm.getTorrenixDevices
                For Each comm In dictPorts.Keys
                    mclsComms.Port = CStr(comm)
                    For i = 0 To 9
                        If mclsComms.Open Then
                            ' CommPort changes only when a fallback port opens. On the
                            ' configured-port path it keeps its existing value.
                            CommPort = mclsComms.Port.ToUpper
                            CommsOnline = True
                            Exit For
                        Else
                            Thread.Sleep(100)
                        End If
                    Next
                    If CommsOnline Then Exit For
                Next comm
                ' A bare exception sends the "no port opened" case into the same warning path as
                ' real errors. The message shows CommPort, which at this point is still the
                ' configured port name.
                If Not CommsOnline Then Throw New Exception()
            End If
        Catch exp As Exception
            DynoMain.ApplicationErrorDisplay(exp, MsgBoxStyle.Exclamation, String.Format(mresStrings.GetString("eOpenComm"), CommPort), mresStrings.GetString("tWarn"), False)
        End Try
        ' On a worker thread the status bar is updated through Invoke with PanelMode.Status only;
        ' on the UI thread both panels are refreshed.
        If Me.InvokeRequired Then
            Dim setPanel1 As New SetStatusBarDelegate(AddressOf SetStatusBar)
            Me.Invoke(setPanel1, PanelMode.Status)
        Else
            Call SetStatusBar(PanelMode.Both)
        End If
    End Sub
    ''' <summary>
    ''' Opens the link, then ticks the one Comms menu item whose Tag matches CommPort, ignoring
    ''' case. When the link is offline every item is unticked.
    ''' </summary>
    Private Sub SetComms()
        'Set up the initial parameters for the serial comms port
        SetCommsOpen()
        Try
            For Each crtl In mnuComms.DropDownItems
                ' Separators and other non-menu items are skipped. The manual-entry item has no
                ' Tag, so it is always left unticked.
                If TypeOf (crtl) Is ToolStripMenuItem Then
                    Dim menu As ToolStripMenuItem = CType(crtl, ToolStripMenuItem)
                    Dim sTag As String = DirectCast(menu.Tag, String)
                    ' The Tag text is the mcsCommName-plus-number form built in CommPortMenus, so
                    ' CommPort must be in the same form to match.
                    If Not sTag Is Nothing AndAlso sTag.ToUpper = CommPort.ToUpper AndAlso CommsOnline Then
                        menu.Checked = True
                    Else
                        menu.Checked = False
                    End If
                End If
            Next

        Catch exp As Exception
            DynoMain.ApplicationErrorDisplay(exp, MsgBoxStyle.Exclamation, mresStrings.GetString("eScreenLoad"), mresStrings.GetString("iError"), False)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the Comms drop-down from scratch. Ports known from getTorrenixDevices show their
    ''' device name; other ports show GetFriendlyName.
    ''' </summary>
    Private Sub CommPortMenus()
        ' sConfigPorts collects every port number that parses, as a comma list such as "1,3,12",
        ' and is saved to My.Settings.CommPorts.
        Dim sPorts() As String
        Dim sConfigPorts As String = String.Empty
        Dim sCurrentPort As String
        Dim iPort As Integer
        Dim regForm As New clsComPortList
        Dim comparer As New CommPortComparer

        'First Remove current menu items
        mnuComms.DropDownItems.Clear()
        Try
            ' The values are port names such as "COM12"; Substring(3) below relies on a
            ' three-character prefix before the number.
            sPorts = mclsRegAvailableCommPorts.Values 'These are the name of the serial ports recommended by .net

            Dim dictTorrenixDevices As Specialized.StringDictionary = regForm.getTorrenixDevices()
            If Not IsNothing(sPorts) AndAlso sPorts.Length > 0 Then
                'sort the collection
                Array.Sort(sPorts, comparer)
                'Add all of the available Serial Ports
                For Each sCurrentPort In sPorts
                    Try
                        ' For example "COM12" parses to 12. A name whose tail is not a number
                        ' throws, and the inner Catch skips that port entirely, both from the menu
                        ' and from sConfigPorts.
                        iPort = Int32.Parse(sCurrentPort.Substring(3))
                        If iPort >= 1 AndAlso iPort <= 1024 Then
                            ' StringDictionary keys are case-insensitive, so "com3" and "COM3"
                            ' match the same device entry.
                            If dictTorrenixDevices.ContainsKey(sCurrentPort) Then
                                mnuComms.DropDownItems.Add(sCurrentPort & ": " & dictTorrenixDevices(sCurrentPort), Nothing, AddressOf mnuChangeComm)
                                ' The Tag is rebuilt from mcsCommName and the parsed number, not
                                ' copied from the reported name. This keeps Tags in one form for
                                ' the comparison in SetComms.
                                mnuComms.DropDownItems(mnuComms.DropDownItems.Count - 1).Tag = mcsCommName & iPort.ToString
                            Else
                                mnuComms.DropDownItems.Add(regForm.GetFriendlyName(iPort.ToString), Nothing, AddressOf mnuChangeComm)
                                mnuComms.DropDownItems(mnuComms.DropDownItems.Count - 1).Tag = mcsCommName & iPort.ToString
                            End If
                        End If
                        ' A comma is added only after the first number, so the list has no leading
                        ' separator.
                        If Not IsNothing(sConfigPorts) AndAlso sConfigPorts.Length > 0 Then sConfigPorts = sConfigPorts & ","
                        sConfigPorts = sConfigPorts & iPort.ToString
                    Catch ex As Exception
                        'Ignore any exceptions in immediate subroutines
                    End Try

                Next
                My.Settings.CommPorts = sConfigPorts
            Else
                'Try and get current comm port name
                If Not IsNothing(My.Settings.CommPort) AndAlso My.Settings.CommPort.Length > 3 Then
                    sCurrentPort = mcsCommName & My.Settings.CommPort.Substring(3)
                Else
                    sCurrentPort = "Com1"
                End If
                mnuComms.DropDownItems.Add(regForm.GetFriendlyName(sCurrentPort.Substring(3)), Nothing, AddressOf mnuChangeComm)
                mnuComms.DropDownItems(mnuComms.DropDownItems.Count - 1).Tag = sCurrentPort
                ' Saves the number part only, e.g. "Com1" saves "1".
                My.Settings.CommPorts = sCurrentPort.Substring(3)
            End If

        Catch exp As Exception
            DynoMain.ApplicationErrorDisplay(exp, MsgBoxStyle.Exclamation, mresStrings.GetString("eOccurred"), mresStrings.GetString("iError"), False)
        End Try

        ' The separator and the manual-entry item are added after the Try, so they appear even
        ' when listing the ports failed.
        mnuComms.DropDownItems.Add("-")
        mnuComms.DropDownItems.Add(mresStrings.GetString("tManualSerial") & "...", Nothing, AddressOf CommPortManual)

    End Sub

    ''' <summary>
    ''' Returns True when the data objects point at a usable database. bNew=True builds every info
    ''' object and the DynoState. bNew=False only moves the existing objects to the new location, so
    ''' it needs a prior successful True call; otherwise the null objects raise an exception that
    ''' ends in the catch and sets SystemError.
    ''' </summary>
    Private Function SetDatabase(ByVal bNew As Boolean) As Boolean
        Dim sDBLocation As String
        Dim bRet As Boolean = False
        'Create the initial classes used io/DB
        Try
            'Find the correct Database | Mobile DB
            sDBLocation = DynoMain.GetDBName()

            ' An empty database name returns False with no message shown.
            If Len(sDBLocation) = 0 Then
                bRet = False
            Else
                If bNew Then
                    'Connect to Database
                    mclsTestInfoMain = New clsInfoTest(sDBLocation, -1)
                    ' DynoState is handed the shared mclsComms, so mclsComms must exist before
                    ' this runs. SetCommsOpen later reopens that same comms object through it.
                    mclsDynoState = New DynoState(mclsTestInfoMain.DBLocation, DynoMain.gclsLog, _
                                                  My.Settings.FormUpdateSpeed, My.Settings.RepeatAutoTest, _
                                                  mclsComms, Units)
                    'Set up the Events
                    AddHandler mclsDynoState.CommsErrors, AddressOf _Dyno_CommsErrors
                    AddHandler mclsDynoState.CommsRxException, AddressOf _Comms_RxException
                    AddHandler mclsDynoState.WarmUpComplete, AddressOf _WarmUpComplete
                    ' WarmUpCompleting and WarmUpComplete both go to the same handler, so that
                    ' handler runs for either event.
                    AddHandler mclsDynoState.WarmUpCompleting, AddressOf _WarmUpComplete
                    AddHandler mclsDynoState.PrintingOnDyno, AddressOf PrintingOnDyno
                    AddHandler mclsDynoState.TestDataReset, AddressOf DynoState_OnTestDataReset
                    AddHandler mclsDynoState.BedInPreTestComplete, AddressOf When_BedInPreTestComplete

                    ' Each remaining info object is given the location already held by
                    ' mclsTestInfoMain, so all of them share one database.
                    mclsTestInfoCompare = New clsInfoTest(mclsTestInfoMain.DBLocation, -1)
                    mclsCustomer = New clsInfoCustomer(mclsTestInfoMain.DBLocation, -1)
                    mclsCustTractor = New clsInfoTractor(mclsTestInfoMain.DBLocation, -1)
                    mclsTractor = New clsInfoTractorModel(mclsTestInfoMain.DBLocation, -1)
                    mclsTester = New clsInfoTester(mclsTestInfoMain.DBLocation)
                    mclsMakeList = New clsInfoMake(mclsTestInfoMain.DBLocation, -1)


                    bRet = True
                Else
                    'Simply change db name
                    mclsTestInfoMain.DBLocation = sDBLocation
                    ' Every object built in the bNew branch is repointed here; an object left out
                    ' would keep reading the old database.
                    mclsDynoState.DBLocation = sDBLocation
                    mclsTestInfoCompare.DBLocation = sDBLocation
                    mclsCustomer.DBLocation = sDBLocation
                    mclsCustTractor.DBLocation = sDBLocation
                    mclsTractor.DBLocation = sDBLocation
                    mclsTester.DBLocation = sDBLocation
                    mclsMakeList.DBLocation = sDBLocation
                    bRet = True
                End If

            End If
        Catch exp As Exception
            'Something is wrong with System - Major error
            exp.Source = "CreateCommsClasses:"
            ' Any failure counts as a system error: the screen goes into SystemError and a
            ' critical message is shown, whether or not some objects were already built.
            ScreenState = ScreenStatus.SystemError
            DynoMain.ApplicationErrorDisplay(exp, MsgBoxStyle.Critical, mresStrings.GetString("eDBError"), mresStrings.GetString("tError"), False)
            bRet = False

        End Try
        Return bRet
    End Function
    ''' <summary>
    ''' Only the value-refresh part is skipped when languageChanged is True. The unit labels after
    ''' it are always rewritten, since the language reload also needs them.
    ''' </summary>
    Private Sub SetUnit(ByRef languageChanged As Boolean)
        'Update the menus that can display the power in differing units
        Try
            'Only update the grid requirements based on the Units if we are
            'not in the process of changing the entire language
            If Not languageChanged Then
                'Add the revalut units to the compare grid
                If m_compareMode AndAlso Not IsNothing(mclsTestInfoMain) AndAlso Not IsNothing(mclsTestInfoCompare) Then
                    ' The compare grid is rebuilt only when compare mode is on and both tests are
                    ' loaded.
                    LoadCompareGrid(mclsTestInfoMain, mclsTestInfoCompare)
                End If

                'Make sure that the latest changes are reflected in the KW values
                txtUnitAware_TextChanged(txtHighIdlekW, New EventArgs)
                txtUnitAware_TextChanged(txtPTOSpeedkW, New EventArgs)
                txtUnitAware_TextChanged(txtMaxPowerkW, New EventArgs)
                txtUnitAware_TextChanged(txtRatedPowerkW, New EventArgs)
                txtUnitAware_TextChanged(txtRatedTorqueNm, New EventArgs)
                txtUnitAware_TextChanged(txtMaxTorqueNm, New EventArgs)

                'Update the displayed values on test screen - fuel density is scaled by configuration of unit calculation
                If Not IsNothing(mclsTestInfoMain) Then
                    ' A field with focus is not overwritten. Its own Validated handler runs
                    ' instead, so the user's value is checked and kept.
                    If Not txtFuelDensity.Focused() Then
                        ' The default indexed property of the test object, given Unit, supplies
                        ' the fuel density text.
                        txtFuelDensity.Text = CStr(mclsTestInfoMain(Unit))
                    Else
                        'The user has changed the entry value, validate it and then set this new value in the UI
                        txtFuelDensity_Validated(txtFuelDensity, New EventArgs)
                    End If
                    If Not txtFuelFlow.Focused() Then
                        txtFuelFlow.Text = mclsTestInfoMain.FuelFlow(Unit)
                    Else
                        'The user has changed the entry value, validate it and then set this new value in the UI
                        txtFuelFlow_Validated(txtFuelFlow, New EventArgs)
                    End If
                    txtFuelConsumption.Text = mclsTestInfoMain.FuelConsumption(Unit)
                    ' GetError compared with Nothing is True for a non-empty error text. An
                    ' existing out-of-range error is reworded for the new unit, and fields without
                    ' an error get none.
                    If meprDyno.GetError(txtFuelDensity) <> Nothing Then
                        meprDyno.SetError(txtFuelDensity, clsInfoTest.FuelDensityError(Unit, mresStrings.GetString("eOutOfRange")))
                    End If
                    If meprDyno.GetError(txtFuelFlow) <> Nothing Then
                        meprDyno.SetError(txtFuelFlow, clsInfoTest.FuelFlowError(Unit, mresStrings.GetString("eOutOfRange")))
                    End If
                End If

                If Not IsNothing(mclsDynoState) Then
                    ' The set point box is rewritten only during warm-up, or during a running test
                    ' in POWER mode, where the set point is a power value.
                    If mclsDynoState.TestState = DynoState.TestStatus.WarmUpInProgress OrElse _
                        (mclsDynoState.TestState = DynoState.TestStatus.InProgress AndAlso mclsDynoState.UserMode = DynoState.CtrlMode.POWER) Then
                        txtControlPower.Text = mclsDynoState.SetPoint.ToString("N", mnfiZeroDp)
                    End If
                End If
            End If
            'Change the title labels to match units
            lblControlPowerkW.Text = mresStrings.GetString(Unit.PowerUnitResource)
            lblHighIdlekW.Text = mresStrings.GetString(Unit.PowerUnitResource)
            lblPTOSpeedkW.Text = mresStrings.GetString(Unit.PowerUnitResource)
            lblRatedPowerkW.Text = mresStrings.GetString(Unit.PowerUnitResource)
            lblRatedTorqueNm.Text = mresStrings.GetString(Unit.TorqueUnitResource)
            'Results Test end
            lblPowerMaxkW.Text = mresStrings.GetString(Unit.PowerUnitResource)
            lblMaxTorqueNm.Text = mresStrings.GetString(Unit.TorqueUnitResource)
            lblFuelConsumptionUnit.Text = mresStrings.GetString(Unit.ComsumptionUnitResource)
            lblFuelDensityUnit.Text = mresStrings.GetString(Unit.FuelDensityUnitResource)
            ' The fuel-flow caption follows the rated or maximum speed mode, with no unit added.
            If RatedSpeedMode() Then
                lblFuelFlowDesc.Text = mresStrings.GetString("iFuelCalRated") 'as lblFuelFlowDesc is no longer visible only show base units
            Else
                lblFuelFlowDesc.Text = mresStrings.GetString("iFuelCalMax") 'as lblFuelFlowDesc is no longer visible only show base units
            End If

        Catch ex As Exception
            ex.Source = "DynaTestMain:SetUnit:"
            DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eMenuFail"), mresStrings.GetString("tError"), False)
        End Try
    End Sub
    ''' <summary>
    ''' Maps the dyno connection type onto the view model's gearbox mode and refreshes the speed
    ''' dial image. It does nothing but log when the graph has not been created.
    ''' </summary>
    Private Sub SetSpeedMode(ByVal newMode As DynoState.ConnectionType)
        CType(DynoMain.gclsLog, LogFile).LogMessage($"SetSpeedMode to {newMode} (CurrentTestGearBoxMode {_viewModel.CurrentTestGearBoxMode})", False, True)
        Try
            If Not IsNothing(m_graph) Then
                Try
                    Select Case newMode
                        Case DynoState.ConnectionType.Direct
                            _viewModel.CurrentTestGearBoxMode = GearBoxMode.Direct
                        Case DynoState.ConnectionType.Engine
                            _viewModel.CurrentTestGearBoxMode = GearBoxMode.Engine
                        ' Both PTO connections give GearBoxMode.PTO. The rpm comes from the loaded
                        ' test's PTO speed; with no test loaded it comes from the mode, e.g.
                        ' Pto540 gives 540 and Pto1000 gives 1000.
                        Case DynoState.ConnectionType.Pto1000, DynoState.ConnectionType.Pto540
                            _viewModel.CurrentTestGearBoxMode = GearBoxMode.PTO
                            If mclsTestInfoMain Is Nothing Then
                                _viewModel.CurrentTestPTOSpeedRpm = IIf(newMode = DynoState.ConnectionType.Pto540, 540, 1000)
                            Else
                                _viewModel.CurrentTestPTOSpeedRpm = mclsTestInfoMain.TestDetail.uPTOSpeed.iValue
                            End If
                    End Select
                    ' Connection types outside the four listed leave the gearbox mode unchanged,
                    ' but the dial image is still refreshed.
                    m_speedChartViewer.Image = m_speedDial.DialImage
                Catch exp As Exception
                    ' Errors in the mapping or the dial give the dial-specific warning; the outer
                    ' catch covers only the graph check.
                    DisplayMessage(PopupType.AppWarning, False, mresStrings.GetString("wDialSpeedScale"), exp)
                End Try
            Else
                CType(DynoMain.gclsLog, LogFile).LogMessage("Graph not created yet", False, True)
            End If
        Catch exp As Exception
            DisplayMessage(PopupType.AppWarning, False, mresStrings.GetString("wGraphSpeedScale"), exp)
        End Try
    End Sub
    Private Sub SetScalePowerTorque()
        ' Set the torque/power chart y axis
        Try
            ' With no graph the method only logs, and the menu refresh below still runs.
            If IsNothing(m_graph) Then
                CType(DynoMain.gclsLog, LogFile).LogMessage("Graph not created yet", False, True)
            End If
        Catch exp As Exception
            ' On a failure the scale steps up one level until Eight. Only then is the warning
            ' shown.
            If ScalePowerTorque < DynaControl.PowerTorqueScale.Eight Then
                ScalePowerTorque += 1
            Else
                DisplayMessage(PopupType.AppWarning, False, mresStrings.GetString("wGraphYScales"), exp)
            End If
        End Try
        SetScaleUpDownMenus()

    End Sub
    Private Sub SetScaleUpDownMenus()
    End Sub
    ''' <summary>
    ''' Switches the rated-field colours and the fuel-flow caption between rated and maximum speed,
    ''' then refreshes the fuel consumption text for the new mode.
    ''' </summary>
    Private Sub SetRatedSpeed()
        'Check the "rated speed" menu is ticked and change the menu commands
        lblTorqueType.Text = mresStrings.GetString("iTorqueReserve") & ":"
        If RatedSpeedMode Then
            mresStrings.GetString("iFuelCalRated")
            String.Format(mresStrings.GetString("iFuelCalRated"), mresStrings.GetString(Unit.FuelFlowUnitResource))
            lblFuelFlowDesc.Text = mresStrings.GetString("iFuelCalRated")
            ' Window background marks the rated fields as in use; Control grey marks them as not
            ' used.
            txtRatedPowerkWTrans.BackColor = SystemColors.Window
            txtRatedTorqueNmTrans.BackColor = SystemColors.Window
            txtRatedPowerRPMTrans.BackColor = SystemColors.Window
            txtRatedTorqueRPMTrans.BackColor = SystemColors.Window
        Else
            mresStrings.GetString("iFuelCalMax")
            String.Format(mresStrings.GetString("iFuelCalMax"), mresStrings.GetString(Unit.FuelFlowUnitResource))
            lblFuelFlowDesc.Text = mresStrings.GetString("iFuelCalMax")
            txtRatedPowerkWTrans.BackColor = SystemColors.Control
            txtRatedTorqueNmTrans.BackColor = SystemColors.Control
            txtRatedPowerRPMTrans.BackColor = SystemColors.Control
            txtRatedTorqueRPMTrans.BackColor = SystemColors.Control
        End If
        ' Skipped when no test is loaded, so the consumption box then keeps its old text.
        If Not IsNothing(mclsTestInfoMain) Then
            txtFuelConsumption.Text = mclsTestInfoMain.FuelConsumption(Unit)
        End If
    End Sub
    ''' <summary>
    ''' With PTO unused the PTO result fields turn grey and the rated-speed box becomes read-only;
    ''' with PTO in use they are restored.
    ''' </summary>
    Private Sub SetPTOUsed()
        'ReadOnly stops the tab control putting focus on them
        'Already switch colour of battern. If we reset, the coliurs screw up.
        If Not PTOUsed Then
            txtPTOSpeedkWTrans.BackColor = SystemColors.Control
            txtPTOSpeedRPMTrans.BackColor = SystemColors.Control
            txtPTORatedSpeed.ReadOnly = True
        Else
            txtPTOSpeedkWTrans.BackColor = SystemColors.Window
            txtPTOSpeedRPMTrans.BackColor = SystemColors.Window
            txtPTORatedSpeed.ReadOnly = False
        End If

    End Sub
    ''' <summary>
    ''' Every setting here follows IsEngineTestType. An engine test hides the PTO panel, the PTO
    ''' fields and the registration input, and uses serial-number captions and engine search
    ''' tooltips. A tractor test shows those parts and uses registration captions.
    ''' </summary>
    Private Sub SetEngineModeDisplay()
        'Setting display to Engine or Tractor
        panTestDetailStaticPTO.Visible = Not _viewModel.TestType.IsEngineTestType()
        lblRegistrationTest.Text = mresStrings.GetString(IIf(_viewModel.TestType.IsEngineTestType(), "iSerialNo", "iRegistration")) + ":"
        ' The summary label copies the current text of the serial or registration box; it is not
        ' updated later when that box changes.
        lblRegistration.Text = IIf(_viewModel.TestType.IsEngineTestType(), txtSerialNo.Text, txtRegistration.Text)
        ttFormButtons.SetToolTip(btnTractorRegistrationSelect, mresStrings.GetString(IIf(_viewModel.TestType.IsEngineTestType(), "tFindCustEngine", "tFindCustTractor")))
        ttFormButtons.SetToolTip(btnTractorSerialNoSelect, mresStrings.GetString(IIf(_viewModel.TestType.IsEngineTestType(), "tFindCustEngine", "tFindCustTractor")))
        ttFormButtons.SetToolTip(btnSearchFormTractorModel, mresStrings.GetString(IIf(_viewModel.TestType.IsEngineTestType(), "tFindEngine", "tFindTractor")))
        tbpTractor.Text = IIf(_viewModel.TestType.IsEngineTestType(), mresStrings.GetString("iEngine"), mresStrings.GetString("iTractor"))
        lblRegistrationTractor.Visible = (Not (_viewModel.TestType.IsEngineTestType()))
        txtRegistration.Visible = Not (_viewModel.TestType.IsEngineTestType())
        lblPTORatedSpeed.Visible = Not (_viewModel.TestType.IsEngineTestType())
        txtPTORatedSpeed.Visible = Not (_viewModel.TestType.IsEngineTestType())
        lblPTORatedRPM.Visible = Not (_viewModel.TestType.IsEngineTestType())
        btnTractorRegistrationSelect.Visible = Not (_viewModel.TestType.IsEngineTestType())
        ' The two select buttons are shown in opposite cases, so exactly one is visible.
        btnTractorSerialNoSelect.Visible = _viewModel.TestType.IsEngineTestType()
        'Tooltip
        ttFormButtons.SetToolTip(btnCustomer, mresStrings.GetString("tFindCustomer"))
        btnSearchCustomerTractor.ToolTipText = mresStrings.GetString(IIf(_viewModel.TestType.IsEngineTestType(), "tFindCustEngine", "tFindCustTractor"))
        btnSearchTractorModel.ToolTipText = mresStrings.GetString(IIf(_viewModel.TestType.IsEngineTestType(), "ttEditEngineModel", "ttEditTractorModel"))
        mnuSearchCustomerTractor.Text = mresStrings.GetString(IIf(_viewModel.TestType.IsEngineTestType(), "tFindCustEngine", "tFindCustTractor")) + "..."
        mnuSearchTractorModel.Text = mresStrings.GetString(IIf(_viewModel.TestType.IsEngineTestType(), "tFindEngine", "tFindTractor")) + "..."
    End Sub

    ''' <summary>
    ''' Builds four colour drop-downs, for power and torque, each in a main-menu and a context-menu
    ''' copy. Each has its own grid and "more colours" item, so selections in one copy do not share
    ''' an instance with another.
    ''' </summary>
    Private Sub SetupColourMenus()
        Dim powerMenu, torqueMenu As ToolStripMenuItem
        Try
            m_powerCtxColourMenu = New ToolStripMenuItem("-test")
            m_powerColourMenu = New ToolStripMenuItem("-test")
            m_torqueColourMenu = New ToolStripMenuItem("-test")
            m_torqueCtxColourMenu = New ToolStripMenuItem("-test")
            m_powerColourGrid = New ToolStripColourGrid
            m_powerCtxColourGrid = New ToolStripColourGrid
            m_torqueColourGrid = New ToolStripColourGrid
            m_torqueCtxColourGrid = New ToolStripColourGrid
            ' Each designer menu goes through a local variable because SetupColourMenu takes it
            ' ByRef; the result is then written back to the field.
            powerMenu = mnuClrPowerView
            SetupColourMenu(powerMenu, m_powerColourGrid, m_powerColourMenu)
            mnuClrPowerView = powerMenu
            powerMenu = mnuClrPowerCtx
            SetupColourMenu(powerMenu, m_powerCtxColourGrid, m_powerCtxColourMenu)
            mnuClrPowerCtx = powerMenu
            torqueMenu = mnuClrTorqueView
            SetupColourMenu(torqueMenu, m_torqueColourGrid, m_torqueColourMenu)
            mnuClrTorqueView = torqueMenu
            torqueMenu = mnuClrTorqueCtx
            SetupColourMenu(torqueMenu, m_torqueCtxColourGrid, m_torqueCtxColourMenu)
            mnuClrTorqueCtx = torqueMenu

        Catch e As Exception
            ' The method name is appended to Source, not assigned, so the original source text is
            ' kept.
            e.Source &= "DynaTestMain:SetColour"
            DynoMain.ApplicationErrorDisplay(e, MsgBoxStyle.Exclamation, mresStrings.GetString("eOccurred"), mresStrings.GetString("tError"), False)
        End Try
    End Sub

    ''' <summary>
    ''' Appends the grid, a separator and the dialog item in that order, and attaches the open and
    ''' click handlers. Each call adds another set of items and handlers, so it should run once per
    ''' menu.
    ''' </summary>
    Private Sub SetupColourMenu(ByRef parentMenu As ToolStripMenuItem, ByRef colourGrid As ToolStripColourGrid, _
                                ByRef dialogMenu As ToolStripMenuItem)
        ' The DropDownOpening handler runs each time the menu opens, before the grid is shown.
        AddHandler parentMenu.DropDownOpening, AddressOf SetColourOnDropDownOpening
        AddHandler colourGrid.Click, AddressOf ColourGridOnClick
        parentMenu.DropDownItems.Add(colourGrid)
        parentMenu.DropDownItems.Add(New ToolStripSeparator)
        AddHandler dialogMenu.Click, AddressOf MorePowerColoursOnClick
        parentMenu.DropDownItems.Add(dialogMenu)
    End Sub

#End Region

End Class

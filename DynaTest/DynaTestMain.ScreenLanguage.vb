' Builds the main form's fixed controls and applies the selected language to every visible
' caption. SetupStaticFormControls creates the power, speed and torque dial renderers and the
' graph renderer, each drawn by its own ChartDirector WinChartViewer. It wires their limit and
' update events, tags the time-scale menus, configures the error icons and printing, and links the
' navigation buttons to view-model commands. SetLanguageThread sets the thread's UI culture from
' Language and derives the metric flag and two number formats. SetScreenLanguage reads resource
' strings through mresStrings to relabel menus, labels, tooltips and popups, then refreshes units,
' status bar and torque-reserve validation.
Imports DynoMain.Language
Imports DynoMain.MyConstants
Imports DynoMain.UserInterface
Imports DynoMain.clsmenu
Imports DynoMain.Comms
Imports CommonCs.Graph
Imports CommonCs.DateAndTime
Imports CommonCs.Debug
Imports MethodTextDataAccess
Imports DynoMain.modDynaTestMExceptions
Imports CommonCs
Imports DynaTest.Controls
Imports DynaTest.Views
Imports DynaTest.ViewModels
Imports System.ComponentModel
Imports CommonCsLib


Partial Public Class DynaTestMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Tooltip created by SetScreenLanguage; each call disposes the previous instance and stores a
    ''' new one, so switching language repeatedly does not leave old tooltips attached to the
    ''' controls.
    ''' </summary>
    Private mtiiScreenToolTip As System.Windows.Forms.ToolTip

    ''' <summary>
    ''' Creates the renderers and viewers before anything reads them: the event wiring, the panel
    ''' placement and the DialImage assignments further down all dereference these fields.
    ''' </summary>
    Private Sub SetupStaticFormControls()
#Region "Setup Handlers"
        'need to do this before anything else as other routines rely on these bindings
        SetupFieldBindings()

        ' Each renderer takes its state from the matching child view model of _viewModel, while
        ' the WinChartViewer created next to it is only the control that displays the renderer's
        ' image.
        m_powerDial = New DynaDialRenderer("YOUR-CHARTDIRECTOR-LICENSE-KEY", _viewModel.PowerDialViewModel)
        m_powerChartViewer = New ChartDirector.WinChartViewer
        m_speedDial = New DynaDialRenderer("YOUR-CHARTDIRECTOR-LICENSE-KEY", _viewModel.SpeedDialViewModel)
        m_speedChartViewer = New ChartDirector.WinChartViewer
        m_torqueDial = New DynaDialRenderer("YOUR-CHARTDIRECTOR-LICENSE-KEY", _viewModel.TorqueDialViewModel)
        m_torqueChartViewer = New ChartDirector.WinChartViewer

        m_graph = New DynaGraphRenderer("YOUR-CHARTDIRECTOR-LICENSE-KEY", _viewModel.GraphViewModel)
        m_graphChartViewer = New ChartDirector.WinChartViewer
        ' Only the graph viewer reports mouse enter and leave; the dial viewers get no mouse
        ' handlers here.
        AddHandler m_graphChartViewer.MouseLeave, AddressOf GraphMouseLeave
        AddHandler m_graphChartViewer.MouseEnter, AddressOf GraphMouseEnter


        ' The speed dial has its own limit handler, while power and torque share
        ' DynaDialNewLimitExceeded, so that handler serves both dials.
        AddHandler m_speedDial.DialLimitExceeded, AddressOf DynaDialSpeedLimitExceeded
        AddHandler m_powerDial.DialLimitExceeded, AddressOf DynaDialNewLimitExceeded
        AddHandler m_torqueDial.DialLimitExceeded, AddressOf DynaDialNewLimitExceeded

        AddHandler m_graph.LimitExceeded, AddressOf DynaGraphNewLimitExceeded

        ' Unlike the limit events, every dial raises DialUpdated into a separate handler, and the
        ' graph has its own GraphUpdated handler.
        AddHandler m_powerDial.DialUpdated, AddressOf DynaDialNewPowerDialUpdated
        AddHandler m_speedDial.DialUpdated, AddressOf DynaDialNewSpeedDialUpdated
        AddHandler m_torqueDial.DialUpdated, AddressOf DynaDialNewTorqueDialUpdated
        AddHandler m_graph.GraphUpdated, AddressOf DynaGraphNewGraphUpdated

        'just to cover the menu item
        Dim unit As New CalleVik.DomainObjects.clsUnit
        unit.Unit = Units

        'if there is only one unit type then allow change of display mode
        cboTractorTestMode.Enabled = _viewModel.IsDisplayModesSelectable

#End Region
        ' Scale, speed mode, colours and menus are applied in this order; SetupColourMenus runs
        ' before SetColourPower and SetColourTorque.
        SetScalePowerTorque()
        gclsLog.LogMessage(String.Format("SetupStaticFormControls Calling SetSpeedMode {0}", ScreenSpeedMode), False, True)
        ' The current ScreenSpeedMode is logged just before it is applied, so the log shows which
        ' mode setup used.
        SetSpeedMode(ScreenSpeedMode)
        SetupColourMenus()
        SetColourPower()
        SetColourTorque()
        SetupMenus()

        SetupMessagePopups()

        'Displays power dial
        'Add the chart viewer into the panel placeholder
        panPower.Controls.Add(m_powerChartViewer)
        'Displays speed dial
        panSpeed.Controls.Add(m_speedChartViewer)
        'Displays torque dial
        panTorque.Controls.Add(m_torqueChartViewer)


        ' Each viewer is given the renderer's DialImage as it stands at this moment.
        m_powerChartViewer.Image = m_powerDial.DialImage
        m_speedChartViewer.Image = m_speedDial.DialImage
        m_torqueChartViewer.Image = m_torqueDial.DialImage

        'The curves in the graph
        'Initialise the mainGraph dialogue
        rightContainer.Panel1.Controls.Add(m_graphChartViewer)
        ' The graph is sized to Panel1's dimensions at setup time, after the viewer has been added
        ' to that panel.
        m_graph.GraphSize = New System.Drawing.Size(rightContainer.Panel1.Width, rightContainer.Panel1.Height)
        rightContainer.Panel1MinSize = HoverDialRereshInterval
        ' Panel2 of the right splitter can never be dragged smaller than 250 pixels.
        rightContainer.Panel2MinSize = 250

        'Radio 'controls to select view time period
        mnuTimeScale2.Tag = DynaGraph.TimeScale.TwoMins
        mnuTimeScaleCtx2.Tag = DynaGraph.TimeScale.TwoMins

        mnuTimeScale5.Tag = DynaGraph.TimeScale.FiveMins
        mnuTimeScaleCtx5.Tag = DynaGraph.TimeScale.FiveMins


        mnuTimeScale10.Tag = DynaGraph.TimeScale.TenMins
        mnuTimeScaleCtx10.Tag = DynaGraph.TimeScale.TenMins

        mnuTimeScale20.Tag = DynaGraph.TimeScale.TwentyMins
        mnuTimeScaleCtx20.Tag = DynaGraph.TimeScale.TwentyMins

        mnuTimeScale40.Tag = DynaGraph.TimeScale.FortyMins
        mnuTimeScaleCtx40.Tag = DynaGraph.TimeScale.FortyMins

        mnuTimeScaleDuration.Tag = DynaGraph.TimeScale.TestDuration
        mnuTimeScaleCtxDuration.Tag = DynaGraph.TimeScale.TestDuration

        ' Fixed width of 100 and height of 22 pixels for the units combo.
        cboUnits.Size = New System.Drawing.Size(100, 22)

        ' One ErrorProvider serves all condition and engine fields. Icons sit to the right of each
        ' box. Padding is the gap in pixels between the control and its icon: 42 for most fields,
        ' 22 for the speed and loss fields, 2 for cylinders and 114 for fuel flow.
        meprDyno = New ErrorProvider()
        meprDyno.SetIconAlignment(txtAltitude, ErrorIconAlignment.MiddleRight)
        meprDyno.SetIconPadding(txtAltitude, 42)
        meprDyno.SetIconAlignment(txtBarometricPressure, ErrorIconAlignment.MiddleRight)
        meprDyno.SetIconPadding(txtBarometricPressure, 42)
        meprDyno.SetIconAlignment(txtEngineCylinders, ErrorIconAlignment.MiddleRight)
        meprDyno.SetIconPadding(txtEngineCylinders, 2)
        meprDyno.SetIconAlignment(txtEngineRatedSpeed, ErrorIconAlignment.MiddleRight)
        meprDyno.SetIconPadding(txtEngineRatedSpeed, 22)
        meprDyno.SetIconAlignment(txtPTORatedSpeed, ErrorIconAlignment.MiddleRight)
        meprDyno.SetIconPadding(txtPTORatedSpeed, 22)
        meprDyno.SetIconAlignment(txtEnginePTOLoss, ErrorIconAlignment.MiddleRight)
        meprDyno.SetIconPadding(txtEnginePTOLoss, 22)
        meprDyno.SetIconAlignment(txtCubicCapacity, ErrorIconAlignment.MiddleRight)
        meprDyno.SetIconPadding(txtCubicCapacity, 42)
        meprDyno.SetIconAlignment(txtRelativeHumidity, ErrorIconAlignment.MiddleRight)
        meprDyno.SetIconPadding(txtRelativeHumidity, 42)
        meprDyno.SetIconAlignment(txtTemperature, ErrorIconAlignment.MiddleRight)
        meprDyno.SetIconPadding(txtTemperature, 42)
        meprDyno.SetIconAlignment(txtFuelDensity, ErrorIconAlignment.MiddleRight)
        meprDyno.SetIconPadding(txtFuelDensity, 42)
        meprDyno.SetIconAlignment(txtFuelFlow, ErrorIconAlignment.MiddleRight)
        meprDyno.SetIconPadding(txtFuelFlow, 114)
        meprDyno.SetIconAlignment(txtFuelTemperature, ErrorIconAlignment.MiddleRight)
        meprDyno.SetIconPadding(txtFuelTemperature, 42)
        ' NeverBlink keeps a validation icon steady instead of flashing when an error is set.
        meprDyno.BlinkStyle = ErrorBlinkStyle.NeverBlink

        ' The torque reserve field uses its own provider, epTorqueReserve, which SetScreenLanguage
        ' clears and revalidates.
        epTorqueReserve.SetIconPadding(txtTorqueReserveTrans, 21)
        epTorqueReserve.SetIconAlignment(txtTorqueReserveTrans, ErrorIconAlignment.MiddleRight)
        epTorqueReserve.BlinkStyle = ErrorBlinkStyle.NeverBlink

        SetupPrinting()

        ' Previous and next buttons are enabled through the commands' own registration, while
        ' first and last are updated by handlers on CanExecuteCommandChanged.
        _viewModel.NavigateToPreviousTestCommand.RegisterCanExecuteControl(btnNavPrev)
        _viewModel.NavigateToNextTestCommand.RegisterCanExecuteControl(btnNavNext)

        AddHandler _viewModel.NavigateToFirstTestCommand.CanExecuteCommandChanged, AddressOf NavigateToFirstTestCommand_WhenCanExecuteCommandChanged
        AddHandler _viewModel.NavigateToLastTestCommand.CanExecuteCommandChanged, AddressOf NavigateToLastTestCommand_WhenCanExecuteCommandChanged

    End Sub
    ''' <summary>
    ''' Prepares the report document and page setup dialog; margins are configured only when a valid
    ''' printer exists.
    ''' </summary>
    Private Sub SetupPrinting()
        ' A new PrinterSettings refers to the default printer, and IsValid is False when no usable
        ' printer is installed; mbPrinterSetup keeps that result for later checks.
        mpsPrnSetting = New System.Drawing.Printing.PrinterSettings()
        mbPrinterSetup = mpsPrnSetting.IsValid
        ' PrintPage is routed to PrintReport, and the page setup dialog is bound to the same
        ' document, so margins chosen in the dialog apply to the printed report.
        AddHandler mprnTestReport.PrintPage, AddressOf PrintReport
        mdlgPageSetup.Document = mprnTestReport
        ' The report's unit object is created before the early return, so it exists even when no
        ' printer is available.
        muTestReport.clsUnit = New CalleVik.DomainObjects.clsUnit()
        ' Without a printer the page settings can't be read (InvalidPrinterException), and printing
        ' stays off (PrintAllowed).
        If Not mbPrinterSetup Then Return
        ' PageSettings margins are in hundredths of an inch, so the default constants are in that
        ' unit.
        mdlgPageSetup.PageSettings.Margins.Top = mciDefaultMarginEnds
        mdlgPageSetup.PageSettings.Margins.Left = mciDefaultMarginSides
        mdlgPageSetup.PageSettings.Margins.Right = mciDefaultMarginSides
        mdlgPageSetup.PageSettings.Margins.Bottom = mciDefaultMarginEnds
        ' The same minimum margin is applied to all four sides; CInt rounds the PageMargins result
        ' to the nearest whole number, and exact halves round to the even neighbour.
        mdlgPageSetup.MinMargins.Top = CInt(PageMargins(mcfMinMargin))
        mdlgPageSetup.MinMargins.Left = CInt(PageMargins(mcfMinMargin))
        mdlgPageSetup.MinMargins.Right = CInt(PageMargins(mcfMinMargin))
        mdlgPageSetup.MinMargins.Bottom = CInt(PageMargins(mcfMinMargin))
        ' Orientation cannot be changed in the page setup dialog.
        mdlgPageSetup.AllowOrientation = False
    End Sub
    ''' <summary>
    ''' Sets the thread's UI culture from Language. The metric flag and number formats come from the
    ''' thread's CurrentCulture, which this method does not change, so they follow the formatting
    ''' culture rather than the chosen language.
    ''' </summary>
    Private Sub SetLanguageThread()
        Dim currentCulture As System.Globalization.CultureInfo
        Dim lcid As Integer

        'If dynamometerManager.language refers to a language for which it is not 
        'possible to create a culture info then backoff to the invariant culture
        Try
            ' The CultureInfo constructor throws for a name it cannot resolve; the catch then
            ' falls back to the invariant culture.
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo(Language)
        Catch ' just in case!
            ' An empty name gives the invariant culture, and False turns off user overrides from
            ' the system settings.
            System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("", False)
        End Try
        currentCulture = System.Globalization.CultureInfo.CurrentCulture
        lcid = currentCulture.LCID

        ' RegionInfo is built from the formatting culture's LCID; its IsMetric decides
        ' PrintIsMetric.
        Dim printRegionInfo As New System.Globalization.RegionInfo(lcid)
        PrintIsMetric = printRegionInfo.IsMetric

        ' A new CultureInfo is made for each format, so each NumberFormat is writable and
        ' independent of the other and of the thread culture.
        mnfiOneDp = New System.Globalization.CultureInfo(lcid).NumberFormat
        ' A group-size array of {0} turns digit grouping off. For example, with an en-US culture,
        ' 12345.67 formatted with "N" and mnfiOneDp gives "12345.7" instead of "12,345.7"; the
        ' decimal separator still comes from the culture.
        mnfiOneDp.NumberGroupSizes = New Integer(0) {}
        mnfiOneDp.NumberDecimalDigits = 1

        ' Same as mnfiOneDp but with no decimals, so 12345.67 formatted with "N" shows as "12346".
        mnfiZeroDp = New System.Globalization.CultureInfo(lcid).NumberFormat
        mnfiZeroDp.NumberGroupSizes = New Integer(0) {}
        mnfiZeroDp.NumberDecimalDigits = 0
    End Sub
    ''' <summary>
    ''' Reapplies every language-dependent caption from mresStrings and then refreshes the displays
    ''' that depend on units and test state; safe to call again after a language change because the
    ''' tooltip is replaced.
    ''' </summary>
    Private Sub SetScreenLanguage()
        Dim tiiTI As System.Windows.Forms.ToolTip
        Dim mnbuItem As System.Windows.Forms.ToolStripMenuItem

        ' The old tooltip is disposed before the new one is created, so only one tooltip instance
        ' is live.
        If mtiiScreenToolTip IsNot Nothing Then
            mtiiScreenToolTip.Dispose()
        End If
        tiiTI = New System.Windows.Forms.ToolTip()
        mtiiScreenToolTip = tiiTI

        ' Ticks only the language item whose Tag equals Language. Because the loop variable is a
        ' ToolStripMenuItem, every entry under mnuLanguages must be a menu item.
        For Each mnbuItem In mnuLanguages.DropDownItems
            If CStr(mnbuItem.Tag) = Language Then
                mnbuItem.Checked = True
            Else
                mnbuItem.Checked = False
            End If
        Next

        mnuFile.Text = mresStrings.GetString("tFile")
        mnuNew.Text = mresStrings.GetString("iNew")
        ' Shortcut keys come from the resources as numeric text and are converted with CInt into a
        ' Keys value. For example, Control+N is Keys.Control 131072 plus Keys.N 78, which is
        ' 131150. Non-numeric text makes CInt throw.
        mnuNew.ShortcutKeys = CInt(mresStrings.GetString("iShortNew"))
        ' The "..." suffix marks items that open a dialog; items that act at once get plain text.
        mnuSearchTest.Text = mresStrings.GetString("iFind") & "..."
        mnuSearchTest.ShortcutKeys = CInt(mresStrings.GetString("iShortFind"))
        mnuCompare.Text = mresStrings.GetString("iCompare")
        mnuCompare.ShortcutKeys = CInt(mresStrings.GetString("iShortCompare"))
        mnuSave.Text = mresStrings.GetString("tSave")
        mnuSave.ShortcutKeys = CInt(mresStrings.GetString("iShortSave"))
        mnuPageSet.Text = mresStrings.GetString("iPageSet") & "..."
        mnuPrintPreview.Text = mresStrings.GetString("iPrintPreview") & "..."
        mnuPrint.Text = mresStrings.GetString("iPrint") & "..."
        mnuPrint.ShortcutKeys = CInt(mresStrings.GetString("iShortPrint"))
        mnuExportMultiple.Text = mresStrings.GetString("iExportMultiple") + "..."
        mnuImport.Text = mresStrings.GetString("iImport") + "..."

        mnuExit.Text = mresStrings.GetString("iExit")
        mnuControl.Text = mresStrings.GetString("tControl")
        mnuStart.Text = mresStrings.GetString("iStart")
        mnuStop.Text = mresStrings.GetString("iStop")
        mnuAuto.Text = mresStrings.GetString("tAuto")
        mnuDirect.Text = mresStrings.GetString("iDirect")
        mnuConst.Text = mresStrings.GetString("tSpeed")
        mnuPower.Text = mresStrings.GetString("tPower")
        mnuLanguages.Text = mresStrings.GetString("iLanguages")
        mnuLangSpanish.Text = mresStrings.GetString("iSpanish")
        mnuLangEnglish.Text = mresStrings.GetString("iEnglish")
        mnuLangFrench.Text = mresStrings.GetString("iFrench")
        mnuLangGerman.Text = mresStrings.GetString("iGerman")
        mnuLangItalian.Text = mresStrings.GetString("iItalian")
        mnuComms.Text = mresStrings.GetString("iSerialPort")

        mnuTested.Text = mresStrings.GetString("tReport") & "..."

        mnuAutoSetup.Text = mresStrings.GetString("tAutoSetup") & "..."
        mnuSpeedProgram.Text = mresStrings.GetString("tSpeedProgram") & "..."


        mnuData.Text = mresStrings.GetString("tData")
        mnuSearchCustomer.Text = mresStrings.GetString("iCustomersSelect") & "..."
        btnSearchCustomerTractor.ToolTipText = mresStrings.GetString("tFindCustTractor")
        btnSearchTractorModel.ToolTipText = mresStrings.GetString("iTractorModels")
        mnuSearchCustomerTractor.Text = mresStrings.GetString("tFindCustTractor") & "..."

        mnuSearchTractorModel.Text = mresStrings.GetString("tFindTractor") & "..."
        mnuTractorMake.Text = mresStrings.GetString("tTractorMakes") & "..."
        mnuDBAdmin.Text = mresStrings.GetString("iAdmin") & "..."
        mnuExit.Text = mresStrings.GetString("iExit")

        mnuEdit.Text = mresStrings.GetString("tEdit")

        mnuView.Text = mresStrings.GetString("tView")
        mnuTools.Text = mresStrings.GetString("tTools")


        mnuTractorTestModePTO.Text = mresStrings.GetString("iTractorTestModePTO")
        mnuTractorTestModeEngine.Text = mresStrings.GetString("iTractorTestModeEngine")
        mnuTractorTestModePTOCtx.Text = mresStrings.GetString("iTractorTestModePTO")
        mnuTractorTestModeEngineCtx.Text = mresStrings.GetString("iTractorTestModeEngine")

        mnuSI.Text = mresStrings.GetString("iSI")
        mnuMetric.Text = mresStrings.GetString("iMetric")
        mnuImperial.Text = mresStrings.GetString("iImperial")
        mnuMixed.Text = mresStrings.GetString("iMixed")
        ' The combo is cleared and refilled in a fixed order (SI, Metric, Imperial, Mixed), and
        ' SelectedIndex is set from CInt(Units). The Units values must therefore run 0 to 3 in
        ' that same order. Because Clear resets the index to -1, this assignment raises
        ' SelectedIndexChanged.
        cboUnits.Items.Clear()
        cboUnits.Items.Add(mresStrings.GetString("iSI"))
        cboUnits.Items.Add(mresStrings.GetString("iMetric"))
        cboUnits.Items.Add(mresStrings.GetString("iImperial"))
        cboUnits.Items.Add(mresStrings.GetString("iMixed"))
        cboUnits.SelectedIndex = CInt(Units)

        mnuScaleUp.Text = mresStrings.GetString("iScaleUp")
        mnuScaleDown.Text = mresStrings.GetString("iScaleDown")
        mnuScaleUpCtx.Text = mresStrings.GetString("iScaleUp")
        mnuScaleDownCtx.Text = mresStrings.GetString("iScaleDown")
        mnuClrPowerView.Text = mresStrings.GetString("iClrPower")
        mnuClrPowerCtx.Text = mresStrings.GetString("iClrPower")
        mnuClrTorqueView.Text = mresStrings.GetString("iClrTorque")
        mnuClrTorqueCtx.Text = mresStrings.GetString("iClrTorque")

        ' These colour menu fields are dereferenced here, so they must already exist when
        ' SetScreenLanguage runs.
        m_powerColourMenu.Text = mresStrings.GetString("iColoursMore")
        m_powerCtxColourMenu.Text = mresStrings.GetString("iColoursMore")
        m_torqueColourMenu.Text = mresStrings.GetString("iColoursMore")
        m_torqueCtxColourMenu.Text = mresStrings.GetString("iColoursMore")

        mnuTimeMode.Text = mresStrings.GetString("iTimeMode")
        mnuTimeModeCtx.Text = mresStrings.GetString("iTimeMode")
        mnuTimeScales.Text = mresStrings.GetString("iTimeScale")
        mnuTimeScalesCtx.Text = mresStrings.GetString("iTimeScale")
        mnuTimeScale2.Text = mresStrings.GetString("iTimeScaleMinutes2")
        mnuTimeScaleCtx2.Text = mresStrings.GetString("iTimeScaleMinutes2")
        mnuTimeScale5.Text = mresStrings.GetString("iTimeScaleMinutes5")
        mnuTimeScaleCtx5.Text = mresStrings.GetString("iTimeScaleMinutes5")

        mnuTimeScale10.Text = mresStrings.GetString("iTimeScaleMinutes10")
        mnuTimeScaleCtx10.Text = mresStrings.GetString("iTimeScaleMinutes10")
        mnuTimeScale20.Text = mresStrings.GetString("iTimeScaleMinutes20")
        mnuTimeScaleCtx20.Text = mresStrings.GetString("iTimeScaleMinutes20")
        mnuTimeScale40.Text = mresStrings.GetString("iTimeScaleMinutes40")
        mnuTimeScaleCtx40.Text = mresStrings.GetString("iTimeScaleMinutes40")

        mnuTimeScaleDuration.Text = mresStrings.GetString("iTimeScaleTestDuration")
        mnuTimeScaleCtxDuration.Text = mresStrings.GetString("iTimeScaleTestDuration")

        mnuHelp.Text = mresStrings.GetString("tHelp")
        mnuHelpAbout.Text = mresStrings.GetString("iHelpAbout") & "..."
        mnuHelpRef.Text = mresStrings.GetString("iHelpRef") & "..."
        mnuHelpRegistration.Text = mresStrings.GetString("iHelpReg") & "..."

        grpControl.Text = mresStrings.GetString("iControl")

        tbpTractor.Text = mresStrings.GetString("iTractor")
        tbpTest.Text = mresStrings.GetString("iTest")
        tbpCustomer.Text = mresStrings.GetString("iCustomer")
        tbpConditions.Text = mresStrings.GetString("iConditions")

        lblRegistrationTest.Text = mresStrings.GetString("iRegistration") & ":"
        lblMakeTest.Text = mresStrings.GetString("iMake") & ":"
        lblModelTest.Text = mresStrings.GetString("iModel") & ":"
        lblComments.Text = mresStrings.GetString("iComments") & ":"
        lblHighIdle.Text = mresStrings.GetString("iHighIdle") & ":"
        lblPTOSpeed.Text = mresStrings.GetString("iPTOSpeed") & ":"
        lblRatedPower.Text = mresStrings.GetString("iRatedPower") & ":"
        lblRatedTorque.Text = mresStrings.GetString("iRatedTorque") & ":"
        lblMaxPower.Text = mresStrings.GetString("iMaxPower") & ":"
        lblMaxTorque.Text = mresStrings.GetString("iMaxTorque") & ":"

        'Labels which have RPM as Units
        lblHighIdleRPM.Text = mresStrings.GetString("iSpeedUnit")
        lblPTOSpeedRPM.Text = mresStrings.GetString("iSpeedUnit")
        lblRatedPowerRPM.Text = mresStrings.GetString("iSpeedUnit")
        lblRatedTorqueRPM.Text = mresStrings.GetString("iSpeedUnit")
        lblMaxPowerRPM.Text = mresStrings.GetString("iSpeedUnit")
        lblMaxTorqueRPM.Text = mresStrings.GetString("iSpeedUnit")
        lblEngineRatedRPM.Text = mresStrings.GetString("iSpeedUnit")
        lblPTORatedRPM.Text = mresStrings.GetString("iSpeedUnit")

        lblRelativeHumidity.Text = mresStrings.GetString("iRelativeHumidity") & ":"
        lblTemperature.Text = mresStrings.GetString("iTemperature") & ":"
        lblDuration.Text = mresStrings.GetString("iTestDuration") & ":"
        lblTestType.Text = mresStrings.GetString("iTestType") & ":"
        ' The test type description is itself used as a resource key; with no test loaded, or an
        ' empty description, the label is blanked instead of looked up.
        If mclsTestInfoMain Is Nothing OrElse String.IsNullOrEmpty(mclsTestInfoMain.TestDetail.TestTypeDescription) Then
            lbltestTypeCond.Text = String.Empty
        Else
            lbltestTypeCond.Text = mresStrings.GetString(mclsTestInfoMain.TestDetail.TestTypeDescription)
        End If
        lblAltitude.Text = mresStrings.GetString("iAltitude") & ":"
        lblBarometricPressure.Text = mresStrings.GetString("iBarometricPressure") & ":"
        lblTestedBy.Text = mresStrings.GetString("iTestedBy") & ":"
        lblTractorHoursRun.Text = mresStrings.GetString("iTractorHoursRun") & ":"

        'Labels which have hours as Units
        lblTractorHoursRunUnit.Text = mresStrings.GetString("iTimeHours")

        'Labels which have Altitude as Units
        lblAltitudeUnit.Text = mresStrings.GetString("iAltitudeUnit")

        'Labels which have Pressure as Units
        lblBarometricPressureUnit.Text = mresStrings.GetString("iPressureUnit")

        'Labels which have Temperature as Units
        lblTemperatureUnit.Text = mresStrings.GetString("iTemperatureUnit")

        lblFuelType.Text = mresStrings.GetString("iFuelType") & ":"
        lblFuelTemperature.Text = mresStrings.GetString("iFuelTemperature") & ":"
        'Labels which have Temperature as Units
        lblFuelTemperatureUnit.Text = mresStrings.GetString("iTemperatureUnit")
        lblFuelFlow.Text = mresStrings.GetString("iFuelFlow") & ":"
        lblFuelDensity.Text = mresStrings.GetString("iFuelDensity") & ":"
        lblFuelConsumption.Text = mresStrings.GetString("iFuelConsumption") & ":"
        lblEngineRatedSpeed.Text = mresStrings.GetString("iEngineRatedSpeed") & ":"
        lblPTORatedSpeed.Text = mresStrings.GetString("iPTORatedSpeed") & ":"
        lblEnginePTOLoss.Text = mresStrings.GetString("iEnginePTOLoss") & ":"
        lblModelTractor.Text = mresStrings.GetString("iModel") & ":"
        lblTractorYearTractor.Text = mresStrings.GetString("iTractorYear") & ":"
        lblSerialNoTractor.Text = mresStrings.GetString("iSerialNo") & ":"
        lblRegistrationTractor.Text = mresStrings.GetString("iRegistration") & ":"
        lblMakeTractor.Text = mresStrings.GetString("iMake") & ":"
        lblCubicCapacity.Text = mresStrings.GetString("iCubicCapacity") & ":"
        lblEngineType.Text = mresStrings.GetString("iEngineType") & ":"
        lblEngineCylinders.Text = mresStrings.GetString("iEngineCylinders") & ":"

        'Labels which have volume as Units
        lblCubicUnit.Text = mresStrings.GetString("iCapacityUnit")

        lblNotes.Text = mresStrings.GetString("iNotes") & ":"
        lblContactFaxNo.Text = mresStrings.GetString("iContactFaxNo") & ":"
        lblContactEmail.Text = mresStrings.GetString("iContactEmail") & ":"
        lblContactTelNo.Text = mresStrings.GetString("iContactTelNo") & ":"
        lblContactMobNo.Text = mresStrings.GetString("iContactMobNo") & ":"
        lblPostCode.Text = mresStrings.GetString("iPostCode") & ":"
        lblAddress.Text = mresStrings.GetString("iAddress") & ":"
        lblContactName.Text = mresStrings.GetString("iContactName") & ":"
        lblCustomerName.Text = mresStrings.GetString("iCustomerName") & ":"

        'Labels for radio buttons SpeedMode
        SetAutoLabel()
        radModeAuto.Text = mresStrings.GetString("iAuto")
        radModeSpeedProgram.Text = mresStrings.GetString("iProgram")
        radModeConst.Text = mresStrings.GetString("iConstSpeed")
        radModeDirect.Text = mresStrings.GetString("iDirect")
        radModePower.Text = mresStrings.GetString("iPower")

        'Unit label for the control speed (by default RPM)
        lblControlSpeedRPM.Text = mresStrings.GetString("iSpeedUnit")

        'Displays the message that there is no speed program
        txtSpeedProgram.Text = mresStrings.GetString("iNoSpeedProgram")

        'Error reported thru pop-up window
        Text = mresStrings.GetString("iApplicationAbout")
        ' The popup forms are retitled in place, so they must already exist; the overspeed and PTO
        ' warnings also get their message text here.
        mfrmCommsError.Text = mresStrings.GetString("tError")
        mfrmCommsWarning.Text = mresStrings.GetString("tWarn")
        mfrmAppWarning.Text = mresStrings.GetString("tWarn")
        mfrmCommsWarning.lblMessage.Text = mresStrings.GetString("wOverSpeed")
        mfrmPTOModeWarning.Text = mresStrings.GetString("tWarn")
        mfrmPTOModeWarning.lblMessage.Text = mresStrings.GetString("wPTOTestInEngineMode")

        'Tooltip settings
        tiiTI.AutoPopDelay = 5000
        tiiTI.InitialDelay = 1000
        tiiTI.ReshowDelay = 500
        tiiTI.ShowAlways = True
        tiiTI.SetToolTip(txtControlSpeed, mresStrings.GetString("tControlSpeed"))
        tiiTI.SetToolTip(txtControlField, mresStrings.GetString("tControlLoad"))


        'Toolbar buttons
        btnSearchCustomer.ToolTipText = mresStrings.GetString("ttCustomerEdit")
        btnSearchCustomerTractor.ToolTipText = mresStrings.GetString("tFindCustTractor")
        btnFindTest.ToolTipText = mresStrings.GetString("tFindTest")

        btnSearchTractorModel.ToolTipText = mresStrings.GetString("tFindTractor")
        btnNewTest.ToolTipText = mresStrings.GetString("iTestNone")
        btnPrint.ToolTipText = mresStrings.GetString("tPrint")
        btnNavFirst.ToolTipText = mresStrings.GetString("tFirstTest")
        btnNavNext.ToolTipText = mresStrings.GetString("tNextTest")
        btnNavPrev.ToolTipText = mresStrings.GetString("tPreviousTest")
        btnNavLast.ToolTipText = mresStrings.GetString("tLastTest")
        btnSaveTest.ToolTipText = mresStrings.GetString("ttSave")
        btnStart.ToolTipText = mresStrings.GetString("tStartTest")
        btnStop.ToolTipText = mresStrings.GetString("tStopTest")
        btnStartTool.ToolTipText = mresStrings.GetString("tStartTest")
        btnStopTool.ToolTipText = mresStrings.GetString("tStopTest")
        btnHelp.ToolTipText = mresStrings.GetString("ttHelp")

        Dim x As Boolean = True

        ' Once all captions are set, units, rated speed, both status bar panels and the test
        ' number are refreshed so their text uses the new strings.
        SetUnit(x)
        SetRatedSpeed()
        SetStatusBar(PanelMode.Both)
        DisplayTestNo()
        ' The view context menu is attached to the whole right container, so it opens over the
        ' graph and the panel beneath it.
        rightContainer.ContextMenuStrip = mnuContextView

        'automatic configuration button
        ttFormButtons.SetToolTip(btnAutomaticTestConfig, mresStrings.GetString("tAutoTestConfig"))
        ttFormButtons.SetToolTip(btnSpeedProgram, mresStrings.GetString("tSpeedProgramConfig"))

        SetEngineModeDisplay()
        ' Any existing torque reserve error is cleared and the field is validated again, so an
        ' error shown afterwards comes from this fresh validation rather than the one set earlier.
        If epTorqueReserve IsNot Nothing Then
            epTorqueReserve.SetError(txtTorqueReserveTrans, Nothing)
        End If
        doValidTorqueReserveTrans(txtTorqueReserveTrans)
        ' The engine-to-PTO rated speed ratio handlers are called directly, so the display
        ' reflects the current values without waiting for a change.
        OnHasEnginePTORatedSpeedRatioChanged()
        OnEnginePTORatedSpeedRatioChanged()

    End Sub

End Class

Partial Class DynaTestMain
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DynaTestMain))
        Me.StatusStripMain = New System.Windows.Forms.StatusStrip
        Me.StatusProgressBar = New System.Windows.Forms.ToolStripProgressBar
        Me.StatusProgressBarPadding = New System.Windows.Forms.ToolStripStatusLabel
        Me.panState = New System.Windows.Forms.ToolStripStatusLabel
        Me.panStateEx = New System.Windows.Forms.ToolStripStatusLabel
        Me.panStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.MenuStripMain = New System.Windows.Forms.MenuStrip
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuNew = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPageSet = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintPreview = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPrintDynoSperator = New System.Windows.Forms.ToolStripSeparator
        Me.mnuPrintDyno = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator24 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExportMultiple = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImport = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuEdit = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSearchTest = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuCompare = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSearchCustomer = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSearchTractorModel = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSearchCustomerTractor = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuScaleUp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuScaleDown = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuClrPowerView = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuClrTorqueView = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTimeMode = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeScales = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeScale2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeScale5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeScale10 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeScale20 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeScale40 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeScaleDuration = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTractorTestModePTO = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTractorTestModeEngine = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuSI = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMetric = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuImperial = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuMixed = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuControl = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStart = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuStop = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAutoSetup = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuAuto = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuConst = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuSpeedProgram = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDirect = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuPower = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTools = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTested = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLanguages = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLangEnglish = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLangFrench = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLangGerman = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLangSpanish = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuLangItalian = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuComms = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuConnectOnStartup = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuData = New System.Windows.Forms.ToolStripMenuItem
        Me.TractorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator22 = New System.Windows.Forms.ToolStripSeparator
        Me.TractorModelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CustomersToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator23 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTractorMake = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuDBAdmin = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuHelpRegistration = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpRef = New System.Windows.Forms.ToolStripMenuItem
        Me.toolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuHelpAbout = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMain = New System.Windows.Forms.ToolStrip
        Me.btnNewTest = New System.Windows.Forms.ToolStripButton
        Me.btnSaveTest = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator
        Me.btnPrint = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator = New System.Windows.Forms.ToolStripSeparator
        Me.btnNavFirst = New System.Windows.Forms.ToolStripButton
        Me.btnNavPrev = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.txtTestCount = New System.Windows.Forms.ToolStripTextBox
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator
        Me.btnNavNext = New System.Windows.Forms.ToolStripButton
        Me.btnNavLast = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.btnFindTest = New System.Windows.Forms.ToolStripButton
        Me.btnCompareTest = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.btnSearchCustomerTractor = New System.Windows.Forms.ToolStripButton
        Me.btnSearchTractorModel = New System.Windows.Forms.ToolStripButton
        Me.btnSearchCustomer = New System.Windows.Forms.ToolStripButton
        Me.toolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.cboUnits = New System.Windows.Forms.ToolStripComboBox
        Me.cboTractorTestMode = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripButton5 = New System.Windows.Forms.ToolStripSeparator
        Me.btnStartTool = New System.Windows.Forms.ToolStripButton
        Me.btnStopTool = New System.Windows.Forms.ToolStripButton
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.btnHelp = New System.Windows.Forms.ToolStripButton
        Me.panLeft = New System.Windows.Forms.Panel
        Me.tabDetails = New System.Windows.Forms.TabControl
        Me.tbpTest = New System.Windows.Forms.TabPage
        Me.txtComments = New System.Windows.Forms.TextBox
        Me.panTestDetailStatic = New System.Windows.Forms.Panel
        Me.lblComments = New System.Windows.Forms.Label
        Me.panTestDetailsStaticBottom = New System.Windows.Forms.Panel
        Me.txtTorqueReserveTrans = New System.Windows.Forms.TextBox
        Me.Label17 = New System.Windows.Forms.Label
        Me.lblTorqueType = New System.Windows.Forms.Label
        Me.txtMaxTorqueRPMTrans = New System.Windows.Forms.TextBox
        Me.txtMaxPowerRPMTrans = New System.Windows.Forms.TextBox
        Me.txtMaxPowerkWTrans = New System.Windows.Forms.TextBox
        Me.txtMaxTorqueNmTrans = New System.Windows.Forms.TextBox
        Me.lblMaxTorqueRPM = New System.Windows.Forms.Label
        Me.lblMaxTorqueNm = New System.Windows.Forms.Label
        Me.lblMaxTorque = New System.Windows.Forms.Label
        Me.lblMaxPowerRPM = New System.Windows.Forms.Label
        Me.lblPowerMaxkW = New System.Windows.Forms.Label
        Me.lblMaxPower = New System.Windows.Forms.Label
        Me.txtRatedTorqueRPMTrans = New System.Windows.Forms.TextBox
        Me.txtRatedTorqueNmTrans = New System.Windows.Forms.TextBox
        Me.lblRatedTorqueRPM = New System.Windows.Forms.Label
        Me.lblRatedTorqueNm = New System.Windows.Forms.Label
        Me.lblRatedTorque = New System.Windows.Forms.Label
        Me.txtRatedPowerRPMTrans = New System.Windows.Forms.TextBox
        Me.txtRatedPowerkWTrans = New System.Windows.Forms.TextBox
        Me.lblRatedPowerRPM = New System.Windows.Forms.Label
        Me.lblRatedPowerkW = New System.Windows.Forms.Label
        Me.lblRatedPower = New System.Windows.Forms.Label
        Me.panTestDetailStaticPTO = New System.Windows.Forms.Panel
        Me.txtPTOSpeedRPMTrans = New System.Windows.Forms.TextBox
        Me.lblPTOSpeed = New System.Windows.Forms.Label
        Me.lblPTOSpeedkW = New System.Windows.Forms.Label
        Me.lblPTOSpeedRPM = New System.Windows.Forms.Label
        Me.txtPTOSpeedkWTrans = New System.Windows.Forms.TextBox
        Me.panTestDetailStaticTop = New System.Windows.Forms.Panel
        Me.lblStartTimeTest = New System.Windows.Forms.Label
        Me.lblModelTest = New System.Windows.Forms.Label
        Me.lblMakeTest = New System.Windows.Forms.Label
        Me.lblModel = New System.Windows.Forms.Label
        Me.lblTestIDTest = New System.Windows.Forms.Label
        Me.lblRegistration = New System.Windows.Forms.Label
        Me.lblRegistrationTest = New System.Windows.Forms.Label
        Me.txtHighIdleRPMTrans = New System.Windows.Forms.TextBox
        Me.lblMake = New System.Windows.Forms.Label
        Me.lblTestIDTestData = New System.Windows.Forms.Label
        Me.lblHighIdle = New System.Windows.Forms.Label
        Me.lblHighIdlekW = New System.Windows.Forms.Label
        Me.lblHighIdleRPM = New System.Windows.Forms.Label
        Me.txtHighIdlekWTrans = New System.Windows.Forms.TextBox
        Me.tbpTractor = New System.Windows.Forms.TabPage
        Me.txtNotes = New System.Windows.Forms.TextBox
        Me.panTractorTop = New System.Windows.Forms.Panel
        Me.lblEnginePTORatedSpeedRatio = New System.Windows.Forms.Label
        Me.lblEnginePTOLossPercent = New System.Windows.Forms.Label
        Me.txtEnginePTOLoss = New Torrenix.CommonVBLib.NumericTextBox
        Me.lblEnginePTOLoss = New System.Windows.Forms.Label
        Me.btnSearchFormTractorModel = New System.Windows.Forms.Button
        Me.btnTractorSerialNoSelect = New System.Windows.Forms.Button
        Me.btnTractorRegistrationSelect = New System.Windows.Forms.Button
        Me.cboMake = New System.Windows.Forms.ComboBox
        Me.lblCubicUnit = New System.Windows.Forms.Label
        Me.lblNotes = New System.Windows.Forms.Label
        Me.txtCubicCapacity = New System.Windows.Forms.TextBox
        Me.lblCubicCapacity = New System.Windows.Forms.Label
        Me.txtEngineCylinders = New System.Windows.Forms.TextBox
        Me.lblEngineCylinders = New System.Windows.Forms.Label
        Me.txtEngineType = New System.Windows.Forms.TextBox
        Me.lblEngineType = New System.Windows.Forms.Label
        Me.lblStartTimeTractor = New System.Windows.Forms.Label
        Me.txtModel = New System.Windows.Forms.TextBox
        Me.lblTractorYearTractor = New System.Windows.Forms.Label
        Me.txtTractorYear = New System.Windows.Forms.TextBox
        Me.lblSerialNoTractor = New System.Windows.Forms.Label
        Me.txtSerialNo = New System.Windows.Forms.TextBox
        Me.lblRegistrationTractor = New System.Windows.Forms.Label
        Me.txtRegistration = New System.Windows.Forms.TextBox
        Me.lblMakeTractor = New System.Windows.Forms.Label
        Me.lblTestIDTractorData = New System.Windows.Forms.Label
        Me.lblTestIDTractor = New System.Windows.Forms.Label
        Me.lblEngineRatedSpeed = New System.Windows.Forms.Label
        Me.txtEngineRatedSpeed = New System.Windows.Forms.TextBox
        Me.lblPTORatedSpeed = New System.Windows.Forms.Label
        Me.txtPTORatedSpeed = New System.Windows.Forms.TextBox
        Me.lblEngineRatedRPM = New System.Windows.Forms.Label
        Me.lblPTORatedRPM = New System.Windows.Forms.Label
        Me.lblModelTractor = New System.Windows.Forms.Label
        Me.tbpCustomer = New System.Windows.Forms.TabPage
        Me.btnCustomer = New System.Windows.Forms.Button
        Me.lblContactFaxNo = New System.Windows.Forms.Label
        Me.txtContactFaxNo = New System.Windows.Forms.TextBox
        Me.lblContactMobNo = New System.Windows.Forms.Label
        Me.txtContactMobNo = New System.Windows.Forms.TextBox
        Me.lblStartTimeCustomer = New System.Windows.Forms.Label
        Me.lblContactEmail = New System.Windows.Forms.Label
        Me.lblContactTelNo = New System.Windows.Forms.Label
        Me.txtContactEmail = New System.Windows.Forms.TextBox
        Me.txtContactTelNo = New System.Windows.Forms.TextBox
        Me.lblPostCode = New System.Windows.Forms.Label
        Me.txtPostCode = New System.Windows.Forms.TextBox
        Me.lblAddress = New System.Windows.Forms.Label
        Me.txtAddress = New System.Windows.Forms.TextBox
        Me.lblContactName = New System.Windows.Forms.Label
        Me.txtContactName = New System.Windows.Forms.TextBox
        Me.lblCustomerName = New System.Windows.Forms.Label
        Me.txtCustomerName = New System.Windows.Forms.TextBox
        Me.lblTestIDCustomerData = New System.Windows.Forms.Label
        Me.lblTestIDCustomer = New System.Windows.Forms.Label
        Me.tbpConditions = New System.Windows.Forms.TabPage
        Me.lbltestTypeCond = New System.Windows.Forms.Label
        Me.lblTestType = New System.Windows.Forms.Label
        Me.lblTractorHoursRunUnit = New System.Windows.Forms.Label
        Me.txtFuelType = New System.Windows.Forms.TextBox
        Me.lblFuelType = New System.Windows.Forms.Label
        Me.lblFuelTemperatureUnit = New System.Windows.Forms.Label
        Me.lblFuelTemperature = New System.Windows.Forms.Label
        Me.txtFuelTemperature = New System.Windows.Forms.TextBox
        Me.lblFuelFlowDesc = New System.Windows.Forms.Label
        Me.lblFuelConsumptionUnit = New System.Windows.Forms.Label
        Me.lblFuelDensityUnit = New System.Windows.Forms.Label
        Me.lblFuelConsumption = New System.Windows.Forms.Label
        Me.txtFuelConsumption = New System.Windows.Forms.TextBox
        Me.lblFuelDensity = New System.Windows.Forms.Label
        Me.lblFuelFlow = New System.Windows.Forms.Label
        Me.txtFuelDensity = New System.Windows.Forms.TextBox
        Me.txtFuelFlow = New System.Windows.Forms.TextBox
        Me.lblDurationCond = New System.Windows.Forms.Label
        Me.lblDuration = New System.Windows.Forms.Label
        Me.lblStartTimeCond = New System.Windows.Forms.Label
        Me.lblTractorHoursRun = New System.Windows.Forms.Label
        Me.txtTractorHoursRun = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lblRelativeHumidity = New System.Windows.Forms.Label
        Me.txtRelativeHumidity = New System.Windows.Forms.TextBox
        Me.lblTestIDCondData = New System.Windows.Forms.Label
        Me.lblTestIDCond = New System.Windows.Forms.Label
        Me.lblTemperatureUnit = New System.Windows.Forms.Label
        Me.lblBarometricPressureUnit = New System.Windows.Forms.Label
        Me.lblAltitudeUnit = New System.Windows.Forms.Label
        Me.lblTemperature = New System.Windows.Forms.Label
        Me.txtTemperature = New System.Windows.Forms.TextBox
        Me.lblAltitude = New System.Windows.Forms.Label
        Me.lblBarometricPressure = New System.Windows.Forms.Label
        Me.txtAltitude = New System.Windows.Forms.TextBox
        Me.txtBarometricPressure = New System.Windows.Forms.TextBox
        Me.lblTestedBy = New System.Windows.Forms.Label
        Me.txtTestedBy = New System.Windows.Forms.TextBox
        Me.txtTorqueReserve = New System.Windows.Forms.TextBox
        Me.txtRatedTorqueRPM = New System.Windows.Forms.TextBox
        Me.txtMaxTorqueRPM = New System.Windows.Forms.TextBox
        Me.txtMaxPowerRPM = New System.Windows.Forms.TextBox
        Me.txtRatedPowerRPM = New System.Windows.Forms.TextBox
        Me.txtPTOSpeedRPM = New System.Windows.Forms.TextBox
        Me.txtHighIdleRPM = New System.Windows.Forms.TextBox
        Me.txtHighIdlekW = New System.Windows.Forms.TextBox
        Me.txtMaxTorqueNm = New System.Windows.Forms.TextBox
        Me.txtRatedPowerkW = New System.Windows.Forms.TextBox
        Me.txtMaxPowerkW = New System.Windows.Forms.TextBox
        Me.txtRatedTorqueNm = New System.Windows.Forms.TextBox
        Me.txtPTOSpeedkW = New System.Windows.Forms.TextBox
        Me.grpControl = New System.Windows.Forms.GroupBox
        Me.txtSpeedProgram = New System.Windows.Forms.TextBox
        Me.radModeSpeedProgram = New System.Windows.Forms.RadioButton
        Me.btnSpeedProgram = New System.Windows.Forms.Button
        Me.btnAutomaticTestConfig = New System.Windows.Forms.Button
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnStart = New System.Windows.Forms.ToolStripButton
        Me.btnStop = New System.Windows.Forms.ToolStripButton
        Me.cboAutoMode = New System.Windows.Forms.ComboBox
        Me.panTestControlInner = New System.Windows.Forms.Panel
        Me.lblControlPowerkW = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblControlSpeedRPM = New System.Windows.Forms.Label
        Me.txtControlPower = New System.Windows.Forms.NumericUpDown
        Me.txtControlField = New System.Windows.Forms.NumericUpDown
        Me.txtControlSpeed = New System.Windows.Forms.NumericUpDown
        Me.radModePower = New System.Windows.Forms.RadioButton
        Me.radModeDirect = New System.Windows.Forms.RadioButton
        Me.radModeConst = New System.Windows.Forms.RadioButton
        Me.radModeAuto = New System.Windows.Forms.RadioButton
        Me.rightContainer = New System.Windows.Forms.SplitContainer
        Me.panTorque = New System.Windows.Forms.Panel
        Me.panSpeed = New System.Windows.Forms.Panel
        Me.panPower = New System.Windows.Forms.Panel
        Me.lvwCompare = New System.Windows.Forms.ListView
        Me.lvwColDesc = New System.Windows.Forms.ColumnHeader
        Me.lvwColMainTest = New System.Windows.Forms.ColumnHeader
        Me.lvwColCompareTest = New System.Windows.Forms.ColumnHeader
        Me.mnuContextView = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuScaleUpCtx = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuScaleDownCtx = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuClrPowerCtx = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuClrTorqueCtx = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTimeModeCtx = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeScalesCtx = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeScaleCtx2 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeScaleCtx5 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeScaleCtx10 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeScaleCtx20 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeScaleCtx40 = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTimeScaleCtxDuration = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator
        Me.mnuTractorTestModePTOCtx = New System.Windows.Forms.ToolStripMenuItem
        Me.mnuTractorTestModeEngineCtx = New System.Windows.Forms.ToolStripMenuItem
        Me.ttFormButtons = New System.Windows.Forms.ToolTip(Me.components)
        Me.epTorqueReserve = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tmrAnimation = New System.Windows.Forms.Timer(Me.components)
        Me.dsTest = New DynaTest.TestEntityDataSet
        Me.StatusStripMain.SuspendLayout()
        Me.MenuStripMain.SuspendLayout()
        Me.ToolStripMain.SuspendLayout()
        Me.panLeft.SuspendLayout()
        Me.tabDetails.SuspendLayout()
        Me.tbpTest.SuspendLayout()
        Me.panTestDetailStatic.SuspendLayout()
        Me.panTestDetailsStaticBottom.SuspendLayout()
        Me.panTestDetailStaticPTO.SuspendLayout()
        Me.panTestDetailStaticTop.SuspendLayout()
        Me.tbpTractor.SuspendLayout()
        Me.panTractorTop.SuspendLayout()
        Me.tbpCustomer.SuspendLayout()
        Me.tbpConditions.SuspendLayout()
        Me.grpControl.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.panTestControlInner.SuspendLayout()
        CType(Me.txtControlPower, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtControlField, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.txtControlSpeed, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.rightContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.rightContainer.Panel2.SuspendLayout()
        Me.rightContainer.SuspendLayout()
        Me.mnuContextView.SuspendLayout()
        CType(Me.epTorqueReserve, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsTest, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'StatusStripMain
        '
        Me.StatusStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusProgressBar, Me.StatusProgressBarPadding, Me.panState, Me.panStateEx, Me.panStatus})
        Me.StatusStripMain.Location = New System.Drawing.Point(0, 644)
        Me.StatusStripMain.Name = "StatusStripMain"
        Me.StatusStripMain.Size = New System.Drawing.Size(1012, 22)
        Me.StatusStripMain.TabIndex = 0
        Me.StatusStripMain.Text = "-Connected"
        '
        'StatusProgressBar
        '
        Me.StatusProgressBar.Name = "StatusProgressBar"
        Me.StatusProgressBar.Size = New System.Drawing.Size(100, 16)
        Me.StatusProgressBar.Visible = False
        '
        'StatusProgressBarPadding
        '
        Me.StatusProgressBarPadding.AutoSize = False
        Me.StatusProgressBarPadding.Name = "StatusProgressBarPadding"
        Me.StatusProgressBarPadding.Size = New System.Drawing.Size(255, 17)
        Me.StatusProgressBarPadding.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.StatusProgressBarPadding.Visible = False
        '
        'panState
        '
        Me.panState.Name = "panState"
        Me.panState.Size = New System.Drawing.Size(0, 17)
        Me.panState.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panStateEx
        '
        Me.panStateEx.AutoSize = False
        Me.panStateEx.Name = "panStateEx"
        Me.panStateEx.Size = New System.Drawing.Size(187, 17)
        Me.panStateEx.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panStatus
        '
        Me.panStatus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.panStatus.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.panStatus.Name = "panStatus"
        Me.panStatus.Size = New System.Drawing.Size(810, 17)
        Me.panStatus.Spring = True
        Me.panStatus.Text = "-Connected"
        Me.panStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.panStatus.TextDirection = System.Windows.Forms.ToolStripTextDirection.Horizontal
        '
        'MenuStripMain
        '
        Me.MenuStripMain.Font = New System.Drawing.Font("Tahoma", 9.0!)
        Me.MenuStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFile, Me.mnuEdit, Me.mnuView, Me.mnuControl, Me.mnuTools, Me.mnuHelp})
        Me.MenuStripMain.Location = New System.Drawing.Point(0, 0)
        Me.MenuStripMain.Name = "MenuStripMain"
        Me.MenuStripMain.Size = New System.Drawing.Size(1012, 24)
        Me.MenuStripMain.TabIndex = 0
        Me.MenuStripMain.Text = "MenuStrip1"
        '
        'mnuFile
        '
        Me.mnuFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNew, Me.toolStripSeparator2, Me.mnuSave, Me.toolStripSeparator3, Me.mnuPageSet, Me.mnuPrintPreview, Me.mnuPrint, Me.mnuPrintDynoSperator, Me.mnuPrintDyno, Me.ToolStripSeparator24, Me.mnuExportMultiple, Me.mnuImport, Me.ToolStripSeparator9, Me.mnuExit})
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Size = New System.Drawing.Size(40, 20)
        Me.mnuFile.Text = "-File"
        '
        'mnuNew
        '
        Me.mnuNew.Image = CType(resources.GetObject("mnuNew.Image"), System.Drawing.Image)
        Me.mnuNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuNew.Name = "mnuNew"
        Me.mnuNew.Size = New System.Drawing.Size(155, 22)
        Me.mnuNew.Text = "-&New"
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(152, 6)
        '
        'mnuSave
        '
        Me.mnuSave.Image = My.Resources.Resources.Save_16x16
        Me.mnuSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.Size = New System.Drawing.Size(155, 22)
        Me.mnuSave.Text = "-&Save"
        '
        'toolStripSeparator3
        '
        Me.toolStripSeparator3.Name = "toolStripSeparator3"
        Me.toolStripSeparator3.Size = New System.Drawing.Size(152, 6)
        '
        'mnuPageSet
        '
        Me.mnuPageSet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuPageSet.Name = "mnuPageSet"
        Me.mnuPageSet.Size = New System.Drawing.Size(155, 22)
        Me.mnuPageSet.Text = "-Page Set&up"
        '
        'mnuPrintPreview
        '
        Me.mnuPrintPreview.Image = CType(resources.GetObject("mnuPrintPreview.Image"), System.Drawing.Image)
        Me.mnuPrintPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuPrintPreview.Name = "mnuPrintPreview"
        Me.mnuPrintPreview.Size = New System.Drawing.Size(155, 22)
        Me.mnuPrintPreview.Text = "-Print Pre&view"
        '
        'mnuPrint
        '
        Me.mnuPrint.Image = My.Resources.Resources.Print_16x16
        Me.mnuPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.Size = New System.Drawing.Size(155, 22)
        Me.mnuPrint.Text = "-&Print"
        '
        'mnuPrintDynoSperator
        '
        Me.mnuPrintDynoSperator.Name = "mnuPrintDynoSperator"
        Me.mnuPrintDynoSperator.Size = New System.Drawing.Size(152, 6)
        '
        'mnuPrintDyno
        '
        Me.mnuPrintDyno.Name = "mnuPrintDyno"
        Me.mnuPrintDyno.Size = New System.Drawing.Size(155, 22)
        Me.mnuPrintDyno.Text = "-Print On Dyno"
        '
        'ToolStripSeparator24
        '
        Me.ToolStripSeparator24.Name = "ToolStripSeparator24"
        Me.ToolStripSeparator24.Size = New System.Drawing.Size(152, 6)
        '
        'mnuExportMultiple
        '
        Me.mnuExportMultiple.Image = My.Resources.Resources.Export_16x16
        Me.mnuExportMultiple.Name = "mnuExportMultiple"
        Me.mnuExportMultiple.Size = New System.Drawing.Size(155, 22)
        Me.mnuExportMultiple.Text = "-Export All"
        '
        'mnuImport
        '
        Me.mnuImport.Image = My.Resources.Resources.import_32x32
        Me.mnuImport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuImport.Name = "mnuImport"
        Me.mnuImport.Size = New System.Drawing.Size(155, 22)
        Me.mnuImport.Text = "-Import"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(152, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(155, 22)
        Me.mnuExit.Text = "-E&xit"
        '
        'mnuEdit
        '
        Me.mnuEdit.Checked = True
        Me.mnuEdit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuEdit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSearchTest, Me.mnuCompare, Me.ToolStripSeparator12, Me.mnuSearchCustomer, Me.mnuSearchTractorModel, Me.mnuSearchCustomerTractor})
        Me.mnuEdit.Name = "mnuEdit"
        Me.mnuEdit.Size = New System.Drawing.Size(44, 20)
        Me.mnuEdit.Text = "-&Edit"
        '
        'mnuSearchTest
        '
        Me.mnuSearchTest.Image = My.Resources.Resources.Find_16x16
        Me.mnuSearchTest.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSearchTest.Name = "mnuSearchTest"
        Me.mnuSearchTest.Size = New System.Drawing.Size(176, 22)
        Me.mnuSearchTest.Text = "-&Search"
        '
        'mnuCompare
        '
        Me.mnuCompare.Image = CType(resources.GetObject("mnuCompare.Image"), System.Drawing.Image)
        Me.mnuCompare.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuCompare.Name = "mnuCompare"
        Me.mnuCompare.Size = New System.Drawing.Size(176, 22)
        Me.mnuCompare.Text = "-&Compare"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(173, 6)
        '
        'mnuSearchCustomer
        '
        Me.mnuSearchCustomer.Image = My.Resources.Resources.Customer_16x16
        Me.mnuSearchCustomer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSearchCustomer.Name = "mnuSearchCustomer"
        Me.mnuSearchCustomer.Size = New System.Drawing.Size(176, 22)
        Me.mnuSearchCustomer.Text = "-Search Customers"
        '
        'mnuSearchTractorModel
        '
        Me.mnuSearchTractorModel.Image = My.Resources.Resources.Equipment_Model_16x16
        Me.mnuSearchTractorModel.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.mnuSearchTractorModel.Name = "mnuSearchTractorModel"
        Me.mnuSearchTractorModel.Size = New System.Drawing.Size(176, 22)
        Me.mnuSearchTractorModel.Text = "-Search Models"
        '
        'mnuSearchCustomerTractor
        '
        Me.mnuSearchCustomerTractor.Image = My.Resources.Resources.Customer_Equipment_16x16
        Me.mnuSearchCustomerTractor.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.mnuSearchCustomerTractor.Name = "mnuSearchCustomerTractor"
        Me.mnuSearchCustomerTractor.Size = New System.Drawing.Size(176, 22)
        Me.mnuSearchCustomerTractor.Text = "-Search Tractors"
        '
        'mnuView
        '
        Me.mnuView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuScaleUp, Me.mnuScaleDown, Me.ToolStripSeparator20, Me.mnuClrPowerView, Me.mnuClrTorqueView, Me.ToolStripMenuItem1, Me.mnuTimeMode, Me.mnuTimeScales, Me.ToolStripSeparator11, Me.mnuTractorTestModePTO, Me.mnuTractorTestModeEngine, Me.ToolStripSeparator16, Me.mnuSI, Me.mnuMetric, Me.mnuImperial, Me.mnuMixed})
        Me.mnuView.Name = "mnuView"
        Me.mnuView.Size = New System.Drawing.Size(50, 20)
        Me.mnuView.Text = "-View"
        '
        'mnuScaleUp
        '
        Me.mnuScaleUp.Name = "mnuScaleUp"
        Me.mnuScaleUp.ShortcutKeys = System.Windows.Forms.Keys.F11
        Me.mnuScaleUp.Size = New System.Drawing.Size(169, 22)
        Me.mnuScaleUp.Text = "-Scale Up"
        '
        'mnuScaleDown
        '
        Me.mnuScaleDown.Name = "mnuScaleDown"
        Me.mnuScaleDown.ShortcutKeys = System.Windows.Forms.Keys.F12
        Me.mnuScaleDown.Size = New System.Drawing.Size(169, 22)
        Me.mnuScaleDown.Text = "-Scale Down"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(166, 6)
        '
        'mnuClrPowerView
        '
        Me.mnuClrPowerView.Name = "mnuClrPowerView"
        Me.mnuClrPowerView.Size = New System.Drawing.Size(169, 22)
        Me.mnuClrPowerView.Text = "-Colour Power"
        '
        'mnuClrTorqueView
        '
        Me.mnuClrTorqueView.Name = "mnuClrTorqueView"
        Me.mnuClrTorqueView.Size = New System.Drawing.Size(169, 22)
        Me.mnuClrTorqueView.Text = "-Colour Torque"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(166, 6)
        '
        'mnuTimeMode
        '
        Me.mnuTimeMode.Name = "mnuTimeMode"
        Me.mnuTimeMode.Size = New System.Drawing.Size(169, 22)
        Me.mnuTimeMode.Text = "-Time Mode"
        '
        'mnuTimeScales
        '
        Me.mnuTimeScales.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTimeScale2, Me.mnuTimeScale5, Me.mnuTimeScale10, Me.mnuTimeScale20, Me.mnuTimeScale40, Me.mnuTimeScaleDuration})
        Me.mnuTimeScales.Name = "mnuTimeScales"
        Me.mnuTimeScales.Size = New System.Drawing.Size(169, 22)
        Me.mnuTimeScales.Text = "-Time Scale"
        '
        'mnuTimeScale2
        '
        Me.mnuTimeScale2.Name = "mnuTimeScale2"
        Me.mnuTimeScale2.Size = New System.Drawing.Size(153, 22)
        Me.mnuTimeScale2.Text = "-2 minutes"
        '
        'mnuTimeScale5
        '
        Me.mnuTimeScale5.Name = "mnuTimeScale5"
        Me.mnuTimeScale5.Size = New System.Drawing.Size(153, 22)
        Me.mnuTimeScale5.Text = "-5 minutes"
        '
        'mnuTimeScale10
        '
        Me.mnuTimeScale10.Name = "mnuTimeScale10"
        Me.mnuTimeScale10.Size = New System.Drawing.Size(153, 22)
        Me.mnuTimeScale10.Text = "-10 minutes"
        '
        'mnuTimeScale20
        '
        Me.mnuTimeScale20.Name = "mnuTimeScale20"
        Me.mnuTimeScale20.Size = New System.Drawing.Size(153, 22)
        Me.mnuTimeScale20.Text = "-20 minutes"
        '
        'mnuTimeScale40
        '
        Me.mnuTimeScale40.Name = "mnuTimeScale40"
        Me.mnuTimeScale40.Size = New System.Drawing.Size(153, 22)
        Me.mnuTimeScale40.Text = "-40 minutes"
        '
        'mnuTimeScaleDuration
        '
        Me.mnuTimeScaleDuration.Name = "mnuTimeScaleDuration"
        Me.mnuTimeScaleDuration.Size = New System.Drawing.Size(153, 22)
        Me.mnuTimeScaleDuration.Text = "-Test Duration"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(166, 6)
        '
        'mnuTractorTestModePTO
        '
        Me.mnuTractorTestModePTO.Name = "mnuTractorTestModePTO"
        Me.mnuTractorTestModePTO.Size = New System.Drawing.Size(169, 22)
        Me.mnuTractorTestModePTO.Text = "-Tractor PTO"
        '
        'mnuTractorTestModeEngine
        '
        Me.mnuTractorTestModeEngine.Name = "mnuTractorTestModeEngine"
        Me.mnuTractorTestModeEngine.Size = New System.Drawing.Size(169, 22)
        Me.mnuTractorTestModeEngine.Text = "-Tractor Engine"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(166, 6)
        '
        'mnuSI
        '
        Me.mnuSI.CheckOnClick = True
        Me.mnuSI.Name = "mnuSI"
        Me.mnuSI.Size = New System.Drawing.Size(169, 22)
        Me.mnuSI.Text = "-SI"
        '
        'mnuMetric
        '
        Me.mnuMetric.CheckOnClick = True
        Me.mnuMetric.Name = "mnuMetric"
        Me.mnuMetric.Size = New System.Drawing.Size(169, 22)
        Me.mnuMetric.Text = "-Metric"
        '
        'mnuImperial
        '
        Me.mnuImperial.CheckOnClick = True
        Me.mnuImperial.Name = "mnuImperial"
        Me.mnuImperial.Size = New System.Drawing.Size(169, 22)
        Me.mnuImperial.Text = "-Imperial"
        '
        'mnuMixed
        '
        Me.mnuMixed.CheckOnClick = True
        Me.mnuMixed.Name = "mnuMixed"
        Me.mnuMixed.Size = New System.Drawing.Size(169, 22)
        Me.mnuMixed.Text = "-Mixed"
        '
        'mnuControl
        '
        Me.mnuControl.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuStart, Me.mnuStop, Me.ToolStripSeparator10, Me.mnuAutoSetup, Me.ToolStripSeparator5, Me.mnuAuto, Me.mnuConst, Me.mnuSpeedProgram, Me.mnuDirect, Me.mnuPower})
        Me.mnuControl.Name = "mnuControl"
        Me.mnuControl.Size = New System.Drawing.Size(62, 20)
        Me.mnuControl.Text = "-Control"
        '
        'mnuStart
        '
        Me.mnuStart.Image = My.Resources.Resources.Start_16x16
        Me.mnuStart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuStart.Name = "mnuStart"
        Me.mnuStart.ShortcutKeys = System.Windows.Forms.Keys.F4
        Me.mnuStart.Size = New System.Drawing.Size(212, 22)
        Me.mnuStart.Text = "-Start"
        '
        'mnuStop
        '
        Me.mnuStop.Image = My.Resources.Resources.Stop_16x16
        Me.mnuStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuStop.Name = "mnuStop"
        Me.mnuStop.ShortcutKeys = System.Windows.Forms.Keys.F5
        Me.mnuStop.Size = New System.Drawing.Size(212, 22)
        Me.mnuStop.Text = "-Stop"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(209, 6)
        '
        'mnuAutoSetup
        '
        Me.mnuAutoSetup.Name = "mnuAutoSetup"
        Me.mnuAutoSetup.Size = New System.Drawing.Size(212, 22)
        Me.mnuAutoSetup.Text = "-Automatic Test Setup..."
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(209, 6)
        '
        'mnuAuto
        '
        Me.mnuAuto.Name = "mnuAuto"
        Me.mnuAuto.ShortcutKeys = System.Windows.Forms.Keys.F6
        Me.mnuAuto.Size = New System.Drawing.Size(212, 22)
        Me.mnuAuto.Text = "-Auto"
        '
        'mnuConst
        '
        Me.mnuConst.Name = "mnuConst"
        Me.mnuConst.ShortcutKeys = System.Windows.Forms.Keys.F7
        Me.mnuConst.Size = New System.Drawing.Size(212, 22)
        Me.mnuConst.Text = "-Speed"
        '
        'mnuSpeedProgram
        '
        Me.mnuSpeedProgram.Name = "mnuSpeedProgram"
        Me.mnuSpeedProgram.ShortcutKeys = System.Windows.Forms.Keys.F10
        Me.mnuSpeedProgram.Size = New System.Drawing.Size(212, 22)
        Me.mnuSpeedProgram.Text = "-SpeedProgram"
        '
        'mnuDirect
        '
        Me.mnuDirect.Name = "mnuDirect"
        Me.mnuDirect.ShortcutKeys = System.Windows.Forms.Keys.F8
        Me.mnuDirect.Size = New System.Drawing.Size(212, 22)
        Me.mnuDirect.Text = "-Direct"
        '
        'mnuPower
        '
        Me.mnuPower.Name = "mnuPower"
        Me.mnuPower.ShortcutKeys = System.Windows.Forms.Keys.F9
        Me.mnuPower.Size = New System.Drawing.Size(212, 22)
        Me.mnuPower.Text = "-Power"
        '
        'mnuTools
        '
        Me.mnuTools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTested, Me.mnuLanguages, Me.mnuComms, Me.mnuConnectOnStartup, Me.mnuData})
        Me.mnuTools.Name = "mnuTools"
        Me.mnuTools.Size = New System.Drawing.Size(52, 20)
        Me.mnuTools.Text = "-&Tools"
        '
        'mnuTested
        '
        Me.mnuTested.Name = "mnuTested"
        Me.mnuTested.Size = New System.Drawing.Size(189, 22)
        Me.mnuTested.Text = "-Tested By..."
        '
        'mnuLanguages
        '
        Me.mnuLanguages.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuLangEnglish, Me.mnuLangFrench, Me.mnuLangGerman, Me.mnuLangSpanish, Me.mnuLangItalian})
        Me.mnuLanguages.Name = "mnuLanguages"
        Me.mnuLanguages.Size = New System.Drawing.Size(189, 22)
        Me.mnuLanguages.Text = "-Language"
        '
        'mnuLangEnglish
        '
        Me.mnuLangEnglish.Name = "mnuLangEnglish"
        Me.mnuLangEnglish.Size = New System.Drawing.Size(120, 22)
        Me.mnuLangEnglish.Text = "-English"
        '
        'mnuLangFrench
        '
        Me.mnuLangFrench.Name = "mnuLangFrench"
        Me.mnuLangFrench.Size = New System.Drawing.Size(120, 22)
        Me.mnuLangFrench.Text = "-French"
        '
        'mnuLangGerman
        '
        Me.mnuLangGerman.Name = "mnuLangGerman"
        Me.mnuLangGerman.Size = New System.Drawing.Size(120, 22)
        Me.mnuLangGerman.Text = "-German"
        '
        'mnuLangSpanish
        '
        Me.mnuLangSpanish.Name = "mnuLangSpanish"
        Me.mnuLangSpanish.Size = New System.Drawing.Size(120, 22)
        Me.mnuLangSpanish.Text = "-Spanish"
        '
        'mnuLangItalian
        '
        Me.mnuLangItalian.Name = "mnuLangItalian"
        Me.mnuLangItalian.Size = New System.Drawing.Size(120, 22)
        Me.mnuLangItalian.Text = "-Italian"
        '
        'mnuComms
        '
        Me.mnuComms.Name = "mnuComms"
        Me.mnuComms.Size = New System.Drawing.Size(189, 22)
        Me.mnuComms.Text = "-Comms Setup"
        '
        'mnuConnectOnStartup
        '
        Me.mnuConnectOnStartup.Checked = True
        Me.mnuConnectOnStartup.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mnuConnectOnStartup.Name = "mnuConnectOnStartup"
        Me.mnuConnectOnStartup.Size = New System.Drawing.Size(189, 22)
        Me.mnuConnectOnStartup.Text = "-Connect On Startup"
        Me.mnuConnectOnStartup.Visible = False
        '
        'mnuData
        '
        Me.mnuData.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TractorsToolStripMenuItem, Me.ToolStripSeparator22, Me.TractorModelsToolStripMenuItem, Me.CustomersToolStripMenuItem, Me.ToolStripSeparator23, Me.mnuTractorMake, Me.mnuDBAdmin})
        Me.mnuData.Name = "mnuData"
        Me.mnuData.Size = New System.Drawing.Size(189, 22)
        Me.mnuData.Text = "-Data"
        '
        'TractorsToolStripMenuItem
        '
        Me.TractorsToolStripMenuItem.Name = "TractorsToolStripMenuItem"
        Me.TractorsToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.TractorsToolStripMenuItem.Text = "-Tractors"
        Me.TractorsToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator22
        '
        Me.ToolStripSeparator22.Name = "ToolStripSeparator22"
        Me.ToolStripSeparator22.Size = New System.Drawing.Size(196, 6)
        Me.ToolStripSeparator22.Visible = False
        '
        'TractorModelsToolStripMenuItem
        '
        Me.TractorModelsToolStripMenuItem.Name = "TractorModelsToolStripMenuItem"
        Me.TractorModelsToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.TractorModelsToolStripMenuItem.Text = "-Tractor Models"
        Me.TractorModelsToolStripMenuItem.Visible = False
        '
        'CustomersToolStripMenuItem
        '
        Me.CustomersToolStripMenuItem.Name = "CustomersToolStripMenuItem"
        Me.CustomersToolStripMenuItem.Size = New System.Drawing.Size(199, 22)
        Me.CustomersToolStripMenuItem.Text = "-Customers"
        Me.CustomersToolStripMenuItem.Visible = False
        '
        'ToolStripSeparator23
        '
        Me.ToolStripSeparator23.Name = "ToolStripSeparator23"
        Me.ToolStripSeparator23.Size = New System.Drawing.Size(196, 6)
        Me.ToolStripSeparator23.Visible = False
        '
        'mnuTractorMake
        '
        Me.mnuTractorMake.Name = "mnuTractorMake"
        Me.mnuTractorMake.Size = New System.Drawing.Size(199, 22)
        Me.mnuTractorMake.Text = "-Tractor Manufacturers"
        '
        'mnuDBAdmin
        '
        Me.mnuDBAdmin.Name = "mnuDBAdmin"
        Me.mnuDBAdmin.Size = New System.Drawing.Size(199, 22)
        Me.mnuDBAdmin.Text = "-Administration"
        '
        'mnuHelp
        '
        Me.mnuHelp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelpRegistration, Me.ToolStripSeparator8, Me.mnuHelpRef, Me.toolStripSeparator7, Me.mnuHelpAbout})
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.Size = New System.Drawing.Size(47, 20)
        Me.mnuHelp.Text = "-&Help"
        '
        'mnuHelpRegistration
        '
        Me.mnuHelpRegistration.Name = "mnuHelpRegistration"
        Me.mnuHelpRegistration.Size = New System.Drawing.Size(189, 22)
        Me.mnuHelpRegistration.Text = "-Registration"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(186, 6)
        '
        'mnuHelpRef
        '
        Me.mnuHelpRef.Image = My.Resources.Resources.Help_16x16
        Me.mnuHelpRef.Name = "mnuHelpRef"
        Me.mnuHelpRef.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuHelpRef.Size = New System.Drawing.Size(189, 22)
        Me.mnuHelpRef.Text = "-Reference Guide"
        '
        'toolStripSeparator7
        '
        Me.toolStripSeparator7.Name = "toolStripSeparator7"
        Me.toolStripSeparator7.Size = New System.Drawing.Size(186, 6)
        '
        'mnuHelpAbout
        '
        Me.mnuHelpAbout.Name = "mnuHelpAbout"
        Me.mnuHelpAbout.Size = New System.Drawing.Size(189, 22)
        Me.mnuHelpAbout.Text = "-&About..."
        '
        'ToolStripMain
        '
        Me.ToolStripMain.AutoSize = False
        Me.ToolStripMain.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStripMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnNewTest, Me.btnSaveTest, Me.ToolStripSeparator19, Me.btnPrint, Me.toolStripSeparator, Me.btnNavFirst, Me.btnNavPrev, Me.ToolStripSeparator14, Me.txtTestCount, Me.ToolStripSeparator15, Me.btnNavNext, Me.btnNavLast, Me.ToolStripSeparator13, Me.btnFindTest, Me.btnCompareTest, Me.ToolStripSeparator6, Me.btnSearchCustomerTractor, Me.btnSearchTractorModel, Me.btnSearchCustomer, Me.toolStripSeparator1, Me.cboUnits, Me.cboTractorTestMode, Me.ToolStripButton5, Me.btnStartTool, Me.btnStopTool, Me.ToolStripSeparator4, Me.btnHelp})
        Me.ToolStripMain.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.ToolStripMain.Location = New System.Drawing.Point(0, 24)
        Me.ToolStripMain.Name = "ToolStripMain"
        Me.ToolStripMain.Size = New System.Drawing.Size(1012, 44)
        Me.ToolStripMain.TabIndex = 1
        Me.ToolStripMain.Text = "ToolStrip1"
        '
        'btnNewTest
        '
        Me.btnNewTest.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNewTest.Image = My.Resources.Resources.New_32x32
        Me.btnNewTest.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewTest.Name = "btnNewTest"
        Me.btnNewTest.Size = New System.Drawing.Size(36, 41)
        Me.btnNewTest.Text = "-&New"
        '
        'btnSaveTest
        '
        Me.btnSaveTest.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSaveTest.Image = My.Resources.Resources.Save_32v32
        Me.btnSaveTest.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSaveTest.Name = "btnSaveTest"
        Me.btnSaveTest.Size = New System.Drawing.Size(36, 41)
        Me.btnSaveTest.Text = "-&Save"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(6, 44)
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPrint.Image = My.Resources.Resources.Print_32x32
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(36, 41)
        Me.btnPrint.Text = "-&Print"
        '
        'toolStripSeparator
        '
        Me.toolStripSeparator.Name = "toolStripSeparator"
        Me.toolStripSeparator.Size = New System.Drawing.Size(6, 44)
        '
        'btnNavFirst
        '
        Me.btnNavFirst.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNavFirst.Image = My.Resources.Resources.First_32x32
        Me.btnNavFirst.Name = "btnNavFirst"
        Me.btnNavFirst.RightToLeftAutoMirrorImage = True
        Me.btnNavFirst.Size = New System.Drawing.Size(36, 41)
        Me.btnNavFirst.Text = "-Move first"
        '
        'btnNavPrev
        '
        Me.btnNavPrev.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNavPrev.Image = My.Resources.Resources.Previous_32x32
        Me.btnNavPrev.Name = "btnNavPrev"
        Me.btnNavPrev.RightToLeftAutoMirrorImage = True
        Me.btnNavPrev.Size = New System.Drawing.Size(36, 41)
        Me.btnNavPrev.Text = "-Move previous"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 44)
        '
        'txtTestCount
        '
        Me.txtTestCount.AccessibleName = "Position"
        Me.txtTestCount.AutoSize = False
        Me.txtTestCount.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.txtTestCount.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtTestCount.CausesValidation = False
        Me.txtTestCount.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTestCount.Name = "txtTestCount"
        Me.txtTestCount.Padding = New System.Windows.Forms.Padding(2)
        Me.txtTestCount.ReadOnly = True
        Me.txtTestCount.Size = New System.Drawing.Size(90, 15)
        Me.txtTestCount.Text = "0"
        Me.txtTestCount.TextBoxTextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtTestCount.ToolTipText = "Current position"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 44)
        '
        'btnNavNext
        '
        Me.btnNavNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNavNext.Image = My.Resources.Resources.Next_32x32
        Me.btnNavNext.Name = "btnNavNext"
        Me.btnNavNext.RightToLeftAutoMirrorImage = True
        Me.btnNavNext.Size = New System.Drawing.Size(36, 41)
        Me.btnNavNext.Text = "-Move next"
        '
        'btnNavLast
        '
        Me.btnNavLast.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNavLast.Image = My.Resources.Resources.Last_32x32
        Me.btnNavLast.Name = "btnNavLast"
        Me.btnNavLast.RightToLeftAutoMirrorImage = True
        Me.btnNavLast.Size = New System.Drawing.Size(36, 41)
        Me.btnNavLast.Text = "-Move last"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 44)
        '
        'btnFindTest
        '
        Me.btnFindTest.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFindTest.Image = My.Resources.Resources.Find_32x32
        Me.btnFindTest.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFindTest.Name = "btnFindTest"
        Me.btnFindTest.Size = New System.Drawing.Size(36, 41)
        Me.btnFindTest.Text = "-Find Test"
        '
        'btnCompareTest
        '
        Me.btnCompareTest.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCompareTest.Image = CType(resources.GetObject("btnCompareTest.Image"), System.Drawing.Image)
        Me.btnCompareTest.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCompareTest.Name = "btnCompareTest"
        Me.btnCompareTest.Size = New System.Drawing.Size(36, 41)
        Me.btnCompareTest.Text = "-Compare Test"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 44)
        '
        'btnSearchCustomerTractor
        '
        Me.btnSearchCustomerTractor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSearchCustomerTractor.Image = My.Resources.Resources.Customer_Equipment_32x32
        Me.btnSearchCustomerTractor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSearchCustomerTractor.Name = "btnSearchCustomerTractor"
        Me.btnSearchCustomerTractor.Size = New System.Drawing.Size(36, 41)
        Me.btnSearchCustomerTractor.Text = "-Customer Tractors"
        '
        'btnSearchTractorModel
        '
        Me.btnSearchTractorModel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSearchTractorModel.Image = My.Resources.Resources.Equipment_Model_32x32
        Me.btnSearchTractorModel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSearchTractorModel.Name = "btnSearchTractorModel"
        Me.btnSearchTractorModel.Size = New System.Drawing.Size(36, 41)
        Me.btnSearchTractorModel.Text = "-Tractor Models"
        '
        'btnSearchCustomer
        '
        Me.btnSearchCustomer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSearchCustomer.Image = My.Resources.Resources.Customer_32x32
        Me.btnSearchCustomer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSearchCustomer.Name = "btnSearchCustomer"
        Me.btnSearchCustomer.Size = New System.Drawing.Size(36, 41)
        Me.btnSearchCustomer.Text = "-Customers"
        '
        'toolStripSeparator1
        '
        Me.toolStripSeparator1.Name = "toolStripSeparator1"
        Me.toolStripSeparator1.Size = New System.Drawing.Size(6, 44)
        '
        'cboUnits
        '
        Me.cboUnits.AutoSize = False
        Me.cboUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnits.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboUnits.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboUnits.Margin = New System.Windows.Forms.Padding(0)
        Me.cboUnits.Name = "cboUnits"
        Me.cboUnits.Padding = New System.Windows.Forms.Padding(8)
        Me.cboUnits.Size = New System.Drawing.Size(0, 24)
        '
        'cboTractorTestMode
        '
        Me.cboTractorTestMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTractorTestMode.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cboTractorTestMode.Name = "cboTractorTestMode"
        Me.cboTractorTestMode.Size = New System.Drawing.Size(121, 44)
        '
        'ToolStripButton5
        '
        Me.ToolStripButton5.Name = "ToolStripButton5"
        Me.ToolStripButton5.Size = New System.Drawing.Size(6, 44)
        '
        'btnStartTool
        '
        Me.btnStartTool.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStartTool.Image = My.Resources.Resources.Start_32x32
        Me.btnStartTool.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStartTool.Name = "btnStartTool"
        Me.btnStartTool.Size = New System.Drawing.Size(36, 41)
        Me.btnStartTool.Text = "ToolStripButton1"
        '
        'btnStopTool
        '
        Me.btnStopTool.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStopTool.Image = My.Resources.Resources.Stop_32x32
        Me.btnStopTool.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStopTool.Name = "btnStopTool"
        Me.btnStopTool.Size = New System.Drawing.Size(36, 41)
        Me.btnStopTool.Text = "ToolStripButton2"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 44)
        '
        'btnHelp
        '
        Me.btnHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnHelp.Image = My.Resources.Resources.Help_32x32
        Me.btnHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(36, 41)
        Me.btnHelp.Text = "-He&lp"
        '
        'panLeft
        '
        Me.panLeft.Controls.Add(Me.tabDetails)
        Me.panLeft.Controls.Add(Me.grpControl)
        Me.panLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.panLeft.Location = New System.Drawing.Point(0, 68)
        Me.panLeft.Name = "panLeft"
        Me.panLeft.Size = New System.Drawing.Size(380, 576)
        Me.panLeft.TabIndex = 106
        '
        'tabDetails
        '
        Me.tabDetails.Controls.Add(Me.tbpTest)
        Me.tabDetails.Controls.Add(Me.tbpTractor)
        Me.tabDetails.Controls.Add(Me.tbpCustomer)
        Me.tabDetails.Controls.Add(Me.tbpConditions)
        Me.tabDetails.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabDetails.ItemSize = New System.Drawing.Size(46, 18)
        Me.tabDetails.Location = New System.Drawing.Point(0, 0)
        Me.tabDetails.Name = "tabDetails"
        Me.tabDetails.SelectedIndex = 0
        Me.tabDetails.Size = New System.Drawing.Size(380, 400)
        Me.tabDetails.TabIndex = 1
        '
        'tbpTest
        '
        Me.tbpTest.Controls.Add(Me.txtComments)
        Me.tbpTest.Controls.Add(Me.panTestDetailStatic)
        Me.tbpTest.Location = New System.Drawing.Point(4, 22)
        Me.tbpTest.Name = "tbpTest"
        Me.tbpTest.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.tbpTest.Size = New System.Drawing.Size(372, 374)
        Me.tbpTest.TabIndex = 1
        Me.tbpTest.Text = "Test"
        '
        'txtComments
        '
        Me.txtComments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtComments.Location = New System.Drawing.Point(8, 277)
        Me.txtComments.MaxLength = 255
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtComments.Size = New System.Drawing.Size(364, 97)
        Me.txtComments.TabIndex = 1
        '
        'panTestDetailStatic
        '
        Me.panTestDetailStatic.Controls.Add(Me.lblComments)
        Me.panTestDetailStatic.Controls.Add(Me.panTestDetailsStaticBottom)
        Me.panTestDetailStatic.Controls.Add(Me.panTestDetailStaticPTO)
        Me.panTestDetailStatic.Controls.Add(Me.panTestDetailStaticTop)
        Me.panTestDetailStatic.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTestDetailStatic.Location = New System.Drawing.Point(8, 0)
        Me.panTestDetailStatic.Name = "panTestDetailStatic"
        Me.panTestDetailStatic.Size = New System.Drawing.Size(364, 277)
        Me.panTestDetailStatic.TabIndex = 0
        '
        'lblComments
        '
        Me.lblComments.AutoSize = True
        Me.lblComments.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblComments.Location = New System.Drawing.Point(0, 257)
        Me.lblComments.Name = "lblComments"
        Me.lblComments.Size = New System.Drawing.Size(56, 13)
        Me.lblComments.TabIndex = 189
        Me.lblComments.Text = "Comments"
        '
        'panTestDetailsStaticBottom
        '
        Me.panTestDetailsStaticBottom.Controls.Add(Me.txtTorqueReserveTrans)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.Label17)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.lblTorqueType)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.txtMaxTorqueRPMTrans)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.txtMaxPowerRPMTrans)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.txtMaxPowerkWTrans)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.txtMaxTorqueNmTrans)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.lblMaxTorqueRPM)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.lblMaxTorqueNm)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.lblMaxTorque)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.lblMaxPowerRPM)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.lblPowerMaxkW)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.lblMaxPower)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.txtRatedTorqueRPMTrans)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.txtRatedTorqueNmTrans)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.lblRatedTorqueRPM)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.lblRatedTorqueNm)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.lblRatedTorque)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.txtRatedPowerRPMTrans)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.txtRatedPowerkWTrans)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.lblRatedPowerRPM)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.lblRatedPowerkW)
        Me.panTestDetailsStaticBottom.Controls.Add(Me.lblRatedPower)
        Me.panTestDetailsStaticBottom.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTestDetailsStaticBottom.Location = New System.Drawing.Point(0, 141)
        Me.panTestDetailsStaticBottom.Name = "panTestDetailsStaticBottom"
        Me.panTestDetailsStaticBottom.Size = New System.Drawing.Size(364, 114)
        Me.panTestDetailsStaticBottom.TabIndex = 188
        '
        'txtTorqueReserveTrans
        '
        Me.txtTorqueReserveTrans.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTorqueReserveTrans.BackColor = System.Drawing.SystemColors.Window
        Me.txtTorqueReserveTrans.Location = New System.Drawing.Point(160, 92)
        Me.txtTorqueReserveTrans.Name = "txtTorqueReserveTrans"
        Me.txtTorqueReserveTrans.ReadOnly = True
        Me.txtTorqueReserveTrans.Size = New System.Drawing.Size(56, 20)
        Me.txtTorqueReserveTrans.TabIndex = 145
        Me.txtTorqueReserveTrans.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.AutoSize = True
        Me.Label17.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label17.Location = New System.Drawing.Point(216, 92)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(15, 13)
        Me.Label17.TabIndex = 147
        Me.Label17.Text = "%"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTorqueType
        '
        Me.lblTorqueType.AutoSize = True
        Me.lblTorqueType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTorqueType.Location = New System.Drawing.Point(0, 92)
        Me.lblTorqueType.Name = "lblTorqueType"
        Me.lblTorqueType.Size = New System.Drawing.Size(84, 13)
        Me.lblTorqueType.TabIndex = 146
        Me.lblTorqueType.Text = "Torque Reserve"
        Me.lblTorqueType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtMaxTorqueRPMTrans
        '
        Me.txtMaxTorqueRPMTrans.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaxTorqueRPMTrans.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxTorqueRPMTrans.Location = New System.Drawing.Point(256, 69)
        Me.txtMaxTorqueRPMTrans.Name = "txtMaxTorqueRPMTrans"
        Me.txtMaxTorqueRPMTrans.ReadOnly = True
        Me.txtMaxTorqueRPMTrans.Size = New System.Drawing.Size(56, 20)
        Me.txtMaxTorqueRPMTrans.TabIndex = 138
        Me.txtMaxTorqueRPMTrans.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMaxPowerRPMTrans
        '
        Me.txtMaxPowerRPMTrans.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaxPowerRPMTrans.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxPowerRPMTrans.Location = New System.Drawing.Point(256, 47)
        Me.txtMaxPowerRPMTrans.Name = "txtMaxPowerRPMTrans"
        Me.txtMaxPowerRPMTrans.ReadOnly = True
        Me.txtMaxPowerRPMTrans.Size = New System.Drawing.Size(56, 20)
        Me.txtMaxPowerRPMTrans.TabIndex = 136
        Me.txtMaxPowerRPMTrans.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMaxPowerkWTrans
        '
        Me.txtMaxPowerkWTrans.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaxPowerkWTrans.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxPowerkWTrans.Location = New System.Drawing.Point(160, 47)
        Me.txtMaxPowerkWTrans.Name = "txtMaxPowerkWTrans"
        Me.txtMaxPowerkWTrans.ReadOnly = True
        Me.txtMaxPowerkWTrans.Size = New System.Drawing.Size(56, 20)
        Me.txtMaxPowerkWTrans.TabIndex = 135
        Me.txtMaxPowerkWTrans.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMaxTorqueNmTrans
        '
        Me.txtMaxTorqueNmTrans.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaxTorqueNmTrans.BackColor = System.Drawing.SystemColors.Window
        Me.txtMaxTorqueNmTrans.Location = New System.Drawing.Point(160, 69)
        Me.txtMaxTorqueNmTrans.Name = "txtMaxTorqueNmTrans"
        Me.txtMaxTorqueNmTrans.ReadOnly = True
        Me.txtMaxTorqueNmTrans.Size = New System.Drawing.Size(56, 20)
        Me.txtMaxTorqueNmTrans.TabIndex = 137
        Me.txtMaxTorqueNmTrans.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMaxTorqueRPM
        '
        Me.lblMaxTorqueRPM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMaxTorqueRPM.AutoSize = True
        Me.lblMaxTorqueRPM.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMaxTorqueRPM.Location = New System.Drawing.Point(312, 69)
        Me.lblMaxTorqueRPM.Name = "lblMaxTorqueRPM"
        Me.lblMaxTorqueRPM.Size = New System.Drawing.Size(31, 13)
        Me.lblMaxTorqueRPM.TabIndex = 144
        Me.lblMaxTorqueRPM.Text = "RPM"
        Me.lblMaxTorqueRPM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMaxTorqueNm
        '
        Me.lblMaxTorqueNm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMaxTorqueNm.AutoSize = True
        Me.lblMaxTorqueNm.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMaxTorqueNm.Location = New System.Drawing.Point(216, 70)
        Me.lblMaxTorqueNm.Name = "lblMaxTorqueNm"
        Me.lblMaxTorqueNm.Size = New System.Drawing.Size(0, 13)
        Me.lblMaxTorqueNm.TabIndex = 143
        Me.lblMaxTorqueNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMaxTorque
        '
        Me.lblMaxTorque.AutoSize = True
        Me.lblMaxTorque.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMaxTorque.Location = New System.Drawing.Point(0, 69)
        Me.lblMaxTorque.Name = "lblMaxTorque"
        Me.lblMaxTorque.Size = New System.Drawing.Size(88, 13)
        Me.lblMaxTorque.TabIndex = 142
        Me.lblMaxTorque.Text = "Maximum Torque"
        Me.lblMaxTorque.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMaxPowerRPM
        '
        Me.lblMaxPowerRPM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMaxPowerRPM.AutoSize = True
        Me.lblMaxPowerRPM.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMaxPowerRPM.Location = New System.Drawing.Point(312, 47)
        Me.lblMaxPowerRPM.Name = "lblMaxPowerRPM"
        Me.lblMaxPowerRPM.Size = New System.Drawing.Size(31, 13)
        Me.lblMaxPowerRPM.TabIndex = 141
        Me.lblMaxPowerRPM.Text = "RPM"
        Me.lblMaxPowerRPM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPowerMaxkW
        '
        Me.lblPowerMaxkW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPowerMaxkW.AutoSize = True
        Me.lblPowerMaxkW.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPowerMaxkW.Location = New System.Drawing.Point(216, 47)
        Me.lblPowerMaxkW.Name = "lblPowerMaxkW"
        Me.lblPowerMaxkW.Size = New System.Drawing.Size(0, 13)
        Me.lblPowerMaxkW.TabIndex = 140
        Me.lblPowerMaxkW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMaxPower
        '
        Me.lblMaxPower.AutoSize = True
        Me.lblMaxPower.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMaxPower.Location = New System.Drawing.Point(0, 47)
        Me.lblMaxPower.Name = "lblMaxPower"
        Me.lblMaxPower.Size = New System.Drawing.Size(84, 13)
        Me.lblMaxPower.TabIndex = 139
        Me.lblMaxPower.Text = "Maximum Power"
        Me.lblMaxPower.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRatedTorqueRPMTrans
        '
        Me.txtRatedTorqueRPMTrans.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRatedTorqueRPMTrans.BackColor = System.Drawing.SystemColors.Window
        Me.txtRatedTorqueRPMTrans.Location = New System.Drawing.Point(256, 25)
        Me.txtRatedTorqueRPMTrans.Name = "txtRatedTorqueRPMTrans"
        Me.txtRatedTorqueRPMTrans.ReadOnly = True
        Me.txtRatedTorqueRPMTrans.Size = New System.Drawing.Size(56, 20)
        Me.txtRatedTorqueRPMTrans.TabIndex = 126
        Me.txtRatedTorqueRPMTrans.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRatedTorqueNmTrans
        '
        Me.txtRatedTorqueNmTrans.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRatedTorqueNmTrans.BackColor = System.Drawing.SystemColors.Window
        Me.txtRatedTorqueNmTrans.Location = New System.Drawing.Point(160, 25)
        Me.txtRatedTorqueNmTrans.Name = "txtRatedTorqueNmTrans"
        Me.txtRatedTorqueNmTrans.ReadOnly = True
        Me.txtRatedTorqueNmTrans.Size = New System.Drawing.Size(56, 20)
        Me.txtRatedTorqueNmTrans.TabIndex = 125
        Me.txtRatedTorqueNmTrans.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRatedTorqueRPM
        '
        Me.lblRatedTorqueRPM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRatedTorqueRPM.AutoSize = True
        Me.lblRatedTorqueRPM.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRatedTorqueRPM.Location = New System.Drawing.Point(312, 25)
        Me.lblRatedTorqueRPM.Name = "lblRatedTorqueRPM"
        Me.lblRatedTorqueRPM.Size = New System.Drawing.Size(31, 13)
        Me.lblRatedTorqueRPM.TabIndex = 129
        Me.lblRatedTorqueRPM.Text = "RPM"
        Me.lblRatedTorqueRPM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRatedTorqueNm
        '
        Me.lblRatedTorqueNm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRatedTorqueNm.AutoSize = True
        Me.lblRatedTorqueNm.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRatedTorqueNm.Location = New System.Drawing.Point(216, 25)
        Me.lblRatedTorqueNm.Name = "lblRatedTorqueNm"
        Me.lblRatedTorqueNm.Size = New System.Drawing.Size(0, 13)
        Me.lblRatedTorqueNm.TabIndex = 128
        Me.lblRatedTorqueNm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRatedTorque
        '
        Me.lblRatedTorque.AutoSize = True
        Me.lblRatedTorque.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRatedTorque.Location = New System.Drawing.Point(0, 25)
        Me.lblRatedTorque.Name = "lblRatedTorque"
        Me.lblRatedTorque.Size = New System.Drawing.Size(73, 13)
        Me.lblRatedTorque.TabIndex = 127
        Me.lblRatedTorque.Text = "Rated Torque"
        Me.lblRatedTorque.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRatedPowerRPMTrans
        '
        Me.txtRatedPowerRPMTrans.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRatedPowerRPMTrans.BackColor = System.Drawing.SystemColors.Window
        Me.txtRatedPowerRPMTrans.Location = New System.Drawing.Point(256, 3)
        Me.txtRatedPowerRPMTrans.Name = "txtRatedPowerRPMTrans"
        Me.txtRatedPowerRPMTrans.ReadOnly = True
        Me.txtRatedPowerRPMTrans.Size = New System.Drawing.Size(56, 20)
        Me.txtRatedPowerRPMTrans.TabIndex = 121
        Me.txtRatedPowerRPMTrans.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtRatedPowerkWTrans
        '
        Me.txtRatedPowerkWTrans.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRatedPowerkWTrans.BackColor = System.Drawing.SystemColors.Window
        Me.txtRatedPowerkWTrans.Location = New System.Drawing.Point(160, 3)
        Me.txtRatedPowerkWTrans.Name = "txtRatedPowerkWTrans"
        Me.txtRatedPowerkWTrans.ReadOnly = True
        Me.txtRatedPowerkWTrans.Size = New System.Drawing.Size(56, 20)
        Me.txtRatedPowerkWTrans.TabIndex = 120
        Me.txtRatedPowerkWTrans.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblRatedPowerRPM
        '
        Me.lblRatedPowerRPM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRatedPowerRPM.AutoSize = True
        Me.lblRatedPowerRPM.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRatedPowerRPM.Location = New System.Drawing.Point(312, 3)
        Me.lblRatedPowerRPM.Name = "lblRatedPowerRPM"
        Me.lblRatedPowerRPM.Size = New System.Drawing.Size(31, 13)
        Me.lblRatedPowerRPM.TabIndex = 124
        Me.lblRatedPowerRPM.Text = "RPM"
        Me.lblRatedPowerRPM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRatedPowerkW
        '
        Me.lblRatedPowerkW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRatedPowerkW.AutoSize = True
        Me.lblRatedPowerkW.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRatedPowerkW.Location = New System.Drawing.Point(216, 3)
        Me.lblRatedPowerkW.Name = "lblRatedPowerkW"
        Me.lblRatedPowerkW.Size = New System.Drawing.Size(0, 13)
        Me.lblRatedPowerkW.TabIndex = 123
        Me.lblRatedPowerkW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRatedPower
        '
        Me.lblRatedPower.AutoSize = True
        Me.lblRatedPower.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRatedPower.Location = New System.Drawing.Point(0, 3)
        Me.lblRatedPower.Name = "lblRatedPower"
        Me.lblRatedPower.Size = New System.Drawing.Size(69, 13)
        Me.lblRatedPower.TabIndex = 122
        Me.lblRatedPower.Text = "Rated Power"
        Me.lblRatedPower.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'panTestDetailStaticPTO
        '
        Me.panTestDetailStaticPTO.Controls.Add(Me.txtPTOSpeedRPMTrans)
        Me.panTestDetailStaticPTO.Controls.Add(Me.lblPTOSpeed)
        Me.panTestDetailStaticPTO.Controls.Add(Me.lblPTOSpeedkW)
        Me.panTestDetailStaticPTO.Controls.Add(Me.lblPTOSpeedRPM)
        Me.panTestDetailStaticPTO.Controls.Add(Me.txtPTOSpeedkWTrans)
        Me.panTestDetailStaticPTO.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTestDetailStaticPTO.Location = New System.Drawing.Point(0, 117)
        Me.panTestDetailStaticPTO.Name = "panTestDetailStaticPTO"
        Me.panTestDetailStaticPTO.Size = New System.Drawing.Size(364, 24)
        Me.panTestDetailStaticPTO.TabIndex = 187
        '
        'txtPTOSpeedRPMTrans
        '
        Me.txtPTOSpeedRPMTrans.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPTOSpeedRPMTrans.BackColor = System.Drawing.SystemColors.Window
        Me.txtPTOSpeedRPMTrans.Location = New System.Drawing.Point(256, 3)
        Me.txtPTOSpeedRPMTrans.Name = "txtPTOSpeedRPMTrans"
        Me.txtPTOSpeedRPMTrans.ReadOnly = True
        Me.txtPTOSpeedRPMTrans.Size = New System.Drawing.Size(56, 20)
        Me.txtPTOSpeedRPMTrans.TabIndex = 7
        Me.txtPTOSpeedRPMTrans.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPTOSpeed
        '
        Me.lblPTOSpeed.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPTOSpeed.Location = New System.Drawing.Point(0, 3)
        Me.lblPTOSpeed.Name = "lblPTOSpeed"
        Me.lblPTOSpeed.Size = New System.Drawing.Size(136, 20)
        Me.lblPTOSpeed.TabIndex = 110
        Me.lblPTOSpeed.Text = "PTO Speed"
        Me.lblPTOSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPTOSpeedkW
        '
        Me.lblPTOSpeedkW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPTOSpeedkW.AutoSize = True
        Me.lblPTOSpeedkW.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPTOSpeedkW.Location = New System.Drawing.Point(216, 3)
        Me.lblPTOSpeedkW.Name = "lblPTOSpeedkW"
        Me.lblPTOSpeedkW.Size = New System.Drawing.Size(0, 13)
        Me.lblPTOSpeedkW.TabIndex = 112
        Me.lblPTOSpeedkW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPTOSpeedRPM
        '
        Me.lblPTOSpeedRPM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPTOSpeedRPM.AutoSize = True
        Me.lblPTOSpeedRPM.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPTOSpeedRPM.Location = New System.Drawing.Point(312, 3)
        Me.lblPTOSpeedRPM.Name = "lblPTOSpeedRPM"
        Me.lblPTOSpeedRPM.Size = New System.Drawing.Size(31, 13)
        Me.lblPTOSpeedRPM.TabIndex = 114
        Me.lblPTOSpeedRPM.Text = "RPM"
        Me.lblPTOSpeedRPM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPTOSpeedkWTrans
        '
        Me.txtPTOSpeedkWTrans.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPTOSpeedkWTrans.BackColor = System.Drawing.SystemColors.Window
        Me.txtPTOSpeedkWTrans.Location = New System.Drawing.Point(160, 3)
        Me.txtPTOSpeedkWTrans.Name = "txtPTOSpeedkWTrans"
        Me.txtPTOSpeedkWTrans.ReadOnly = True
        Me.txtPTOSpeedkWTrans.Size = New System.Drawing.Size(56, 20)
        Me.txtPTOSpeedkWTrans.TabIndex = 6
        Me.txtPTOSpeedkWTrans.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'panTestDetailStaticTop
        '
        Me.panTestDetailStaticTop.Controls.Add(Me.lblStartTimeTest)
        Me.panTestDetailStaticTop.Controls.Add(Me.lblModelTest)
        Me.panTestDetailStaticTop.Controls.Add(Me.lblMakeTest)
        Me.panTestDetailStaticTop.Controls.Add(Me.lblModel)
        Me.panTestDetailStaticTop.Controls.Add(Me.lblTestIDTest)
        Me.panTestDetailStaticTop.Controls.Add(Me.lblRegistration)
        Me.panTestDetailStaticTop.Controls.Add(Me.lblRegistrationTest)
        Me.panTestDetailStaticTop.Controls.Add(Me.txtHighIdleRPMTrans)
        Me.panTestDetailStaticTop.Controls.Add(Me.lblMake)
        Me.panTestDetailStaticTop.Controls.Add(Me.lblTestIDTestData)
        Me.panTestDetailStaticTop.Controls.Add(Me.lblHighIdle)
        Me.panTestDetailStaticTop.Controls.Add(Me.lblHighIdlekW)
        Me.panTestDetailStaticTop.Controls.Add(Me.lblHighIdleRPM)
        Me.panTestDetailStaticTop.Controls.Add(Me.txtHighIdlekWTrans)
        Me.panTestDetailStaticTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTestDetailStaticTop.Location = New System.Drawing.Point(0, 0)
        Me.panTestDetailStaticTop.Name = "panTestDetailStaticTop"
        Me.panTestDetailStaticTop.Size = New System.Drawing.Size(364, 117)
        Me.panTestDetailStaticTop.TabIndex = 186
        '
        'lblStartTimeTest
        '
        Me.lblStartTimeTest.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStartTimeTest.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblStartTimeTest.Location = New System.Drawing.Point(206, 5)
        Me.lblStartTimeTest.Name = "lblStartTimeTest"
        Me.lblStartTimeTest.Size = New System.Drawing.Size(111, 23)
        Me.lblStartTimeTest.TabIndex = 150
        Me.lblStartTimeTest.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblModelTest
        '
        Me.lblModelTest.AutoSize = True
        Me.lblModelTest.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblModelTest.Location = New System.Drawing.Point(0, 63)
        Me.lblModelTest.Name = "lblModelTest"
        Me.lblModelTest.Size = New System.Drawing.Size(36, 13)
        Me.lblModelTest.TabIndex = 185
        Me.lblModelTest.Text = "Model"
        '
        'lblMakeTest
        '
        Me.lblMakeTest.AutoSize = True
        Me.lblMakeTest.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMakeTest.Location = New System.Drawing.Point(0, 46)
        Me.lblMakeTest.Name = "lblMakeTest"
        Me.lblMakeTest.Size = New System.Drawing.Size(70, 13)
        Me.lblMakeTest.TabIndex = 184
        Me.lblMakeTest.Text = "Manufacturer"
        '
        'lblModel
        '
        Me.lblModel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblModel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblModel.Location = New System.Drawing.Point(160, mciMenuWidth)
        Me.lblModel.Name = "lblModel"
        Me.lblModel.Size = New System.Drawing.Size(136, 16)
        Me.lblModel.TabIndex = 182
        '
        'lblTestIDTest
        '
        Me.lblTestIDTest.AutoSize = True
        Me.lblTestIDTest.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTestIDTest.Location = New System.Drawing.Point(0, 5)
        Me.lblTestIDTest.Name = "lblTestIDTest"
        Me.lblTestIDTest.Size = New System.Drawing.Size(45, 13)
        Me.lblTestIDTest.TabIndex = 0
        Me.lblTestIDTest.Text = "Test No"
        Me.lblTestIDTest.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRegistration
        '
        Me.lblRegistration.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRegistration.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRegistration.Location = New System.Drawing.Point(160, 28)
        Me.lblRegistration.Name = "lblRegistration"
        Me.lblRegistration.Size = New System.Drawing.Size(136, 16)
        Me.lblRegistration.TabIndex = 181
        '
        'lblRegistrationTest
        '
        Me.lblRegistrationTest.AutoSize = True
        Me.lblRegistrationTest.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRegistrationTest.Location = New System.Drawing.Point(0, 28)
        Me.lblRegistrationTest.Name = "lblRegistrationTest"
        Me.lblRegistrationTest.Size = New System.Drawing.Size(63, 13)
        Me.lblRegistrationTest.TabIndex = 183
        Me.lblRegistrationTest.Text = "Registration"
        '
        'txtHighIdleRPMTrans
        '
        Me.txtHighIdleRPMTrans.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHighIdleRPMTrans.BackColor = System.Drawing.SystemColors.Window
        Me.txtHighIdleRPMTrans.Location = New System.Drawing.Point(256, 97)
        Me.txtHighIdleRPMTrans.Name = "txtHighIdleRPMTrans"
        Me.txtHighIdleRPMTrans.ReadOnly = True
        Me.txtHighIdleRPMTrans.Size = New System.Drawing.Size(56, 20)
        Me.txtHighIdleRPMTrans.TabIndex = 5
        Me.txtHighIdleRPMTrans.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMake
        '
        Me.lblMake.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblMake.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMake.Location = New System.Drawing.Point(160, 44)
        Me.lblMake.Name = "lblMake"
        Me.lblMake.Size = New System.Drawing.Size(136, 16)
        Me.lblMake.TabIndex = 180
        '
        'lblTestIDTestData
        '
        Me.lblTestIDTestData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTestIDTestData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTestIDTestData.Location = New System.Drawing.Point(160, 5)
        Me.lblTestIDTestData.Name = "lblTestIDTestData"
        Me.lblTestIDTestData.Size = New System.Drawing.Size(40, 20)
        Me.lblTestIDTestData.TabIndex = 104
        Me.lblTestIDTestData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHighIdle
        '
        Me.lblHighIdle.AutoSize = True
        Me.lblHighIdle.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.lblHighIdle.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblHighIdle.Location = New System.Drawing.Point(0, 97)
        Me.lblHighIdle.Name = "lblHighIdle"
        Me.lblHighIdle.Size = New System.Drawing.Size(49, 13)
        Me.lblHighIdle.TabIndex = 105
        Me.lblHighIdle.Text = "High Idle"
        Me.lblHighIdle.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHighIdlekW
        '
        Me.lblHighIdlekW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHighIdlekW.AutoSize = True
        Me.lblHighIdlekW.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblHighIdlekW.Location = New System.Drawing.Point(216, 97)
        Me.lblHighIdlekW.Name = "lblHighIdlekW"
        Me.lblHighIdlekW.Size = New System.Drawing.Size(0, 13)
        Me.lblHighIdlekW.TabIndex = 107
        Me.lblHighIdlekW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblHighIdleRPM
        '
        Me.lblHighIdleRPM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblHighIdleRPM.AutoSize = True
        Me.lblHighIdleRPM.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblHighIdleRPM.Location = New System.Drawing.Point(312, 97)
        Me.lblHighIdleRPM.Name = "lblHighIdleRPM"
        Me.lblHighIdleRPM.Size = New System.Drawing.Size(31, 13)
        Me.lblHighIdleRPM.TabIndex = 109
        Me.lblHighIdleRPM.Text = "RPM"
        Me.lblHighIdleRPM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtHighIdlekWTrans
        '
        Me.txtHighIdlekWTrans.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHighIdlekWTrans.BackColor = System.Drawing.SystemColors.Window
        Me.txtHighIdlekWTrans.Location = New System.Drawing.Point(160, 97)
        Me.txtHighIdlekWTrans.Name = "txtHighIdlekWTrans"
        Me.txtHighIdlekWTrans.ReadOnly = True
        Me.txtHighIdlekWTrans.Size = New System.Drawing.Size(56, 20)
        Me.txtHighIdlekWTrans.TabIndex = 4
        Me.txtHighIdlekWTrans.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'tbpTractor
        '
        Me.tbpTractor.Controls.Add(Me.txtNotes)
        Me.tbpTractor.Controls.Add(Me.panTractorTop)
        Me.tbpTractor.Location = New System.Drawing.Point(4, 22)
        Me.tbpTractor.Name = "tbpTractor"
        Me.tbpTractor.Padding = New System.Windows.Forms.Padding(8, 0, 0, 0)
        Me.tbpTractor.Size = New System.Drawing.Size(372, 374)
        Me.tbpTractor.TabIndex = 0
        Me.tbpTractor.Text = "Tractor"
        Me.tbpTractor.Visible = False
        '
        'txtNotes
        '
        Me.txtNotes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.txtNotes.Location = New System.Drawing.Point(8, 324)
        Me.txtNotes.MaxLength = 255
        Me.txtNotes.Multiline = True
        Me.txtNotes.Name = "txtNotes"
        Me.txtNotes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtNotes.Size = New System.Drawing.Size(364, 50)
        Me.txtNotes.TabIndex = 1
        '
        'panTractorTop
        '
        Me.panTractorTop.Controls.Add(Me.lblEnginePTORatedSpeedRatio)
        Me.panTractorTop.Controls.Add(Me.lblEnginePTOLossPercent)
        Me.panTractorTop.Controls.Add(Me.txtEnginePTOLoss)
        Me.panTractorTop.Controls.Add(Me.lblEnginePTOLoss)
        Me.panTractorTop.Controls.Add(Me.btnSearchFormTractorModel)
        Me.panTractorTop.Controls.Add(Me.btnTractorSerialNoSelect)
        Me.panTractorTop.Controls.Add(Me.btnTractorRegistrationSelect)
        Me.panTractorTop.Controls.Add(Me.cboMake)
        Me.panTractorTop.Controls.Add(Me.lblCubicUnit)
        Me.panTractorTop.Controls.Add(Me.lblNotes)
        Me.panTractorTop.Controls.Add(Me.txtCubicCapacity)
        Me.panTractorTop.Controls.Add(Me.lblCubicCapacity)
        Me.panTractorTop.Controls.Add(Me.txtEngineCylinders)
        Me.panTractorTop.Controls.Add(Me.lblEngineCylinders)
        Me.panTractorTop.Controls.Add(Me.txtEngineType)
        Me.panTractorTop.Controls.Add(Me.lblEngineType)
        Me.panTractorTop.Controls.Add(Me.lblStartTimeTractor)
        Me.panTractorTop.Controls.Add(Me.txtModel)
        Me.panTractorTop.Controls.Add(Me.lblTractorYearTractor)
        Me.panTractorTop.Controls.Add(Me.txtTractorYear)
        Me.panTractorTop.Controls.Add(Me.lblSerialNoTractor)
        Me.panTractorTop.Controls.Add(Me.txtSerialNo)
        Me.panTractorTop.Controls.Add(Me.lblRegistrationTractor)
        Me.panTractorTop.Controls.Add(Me.txtRegistration)
        Me.panTractorTop.Controls.Add(Me.lblMakeTractor)
        Me.panTractorTop.Controls.Add(Me.lblTestIDTractorData)
        Me.panTractorTop.Controls.Add(Me.lblTestIDTractor)
        Me.panTractorTop.Controls.Add(Me.lblEngineRatedSpeed)
        Me.panTractorTop.Controls.Add(Me.txtEngineRatedSpeed)
        Me.panTractorTop.Controls.Add(Me.lblPTORatedSpeed)
        Me.panTractorTop.Controls.Add(Me.txtPTORatedSpeed)
        Me.panTractorTop.Controls.Add(Me.lblEngineRatedRPM)
        Me.panTractorTop.Controls.Add(Me.lblPTORatedRPM)
        Me.panTractorTop.Controls.Add(Me.lblModelTractor)
        Me.panTractorTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.panTractorTop.Location = New System.Drawing.Point(8, 0)
        Me.panTractorTop.Name = "panTractorTop"
        Me.panTractorTop.Size = New System.Drawing.Size(364, 324)
        Me.panTractorTop.TabIndex = 0
        '
        'lblEnginePTORatedSpeedRatio
        '
        Me.lblEnginePTORatedSpeedRatio.AutoSize = True
        Me.lblEnginePTORatedSpeedRatio.Location = New System.Drawing.Point(246, 186)
        Me.lblEnginePTORatedSpeedRatio.Name = "lblEnginePTORatedSpeedRatio"
        Me.lblEnginePTORatedSpeedRatio.Size = New System.Drawing.Size(35, 13)
        Me.lblEnginePTORatedSpeedRatio.TabIndex = 187
        Me.lblEnginePTORatedSpeedRatio.Text = "-Ratio"
        '
        'lblEnginePTOLossPercent
        '
        Me.lblEnginePTOLossPercent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEnginePTOLossPercent.AutoSize = True
        Me.lblEnginePTOLossPercent.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblEnginePTOLossPercent.Location = New System.Drawing.Point(208, 211)
        Me.lblEnginePTOLossPercent.Name = "lblEnginePTOLossPercent"
        Me.lblEnginePTOLossPercent.Size = New System.Drawing.Size(15, 13)
        Me.lblEnginePTOLossPercent.TabIndex = 186
        Me.lblEnginePTOLossPercent.Text = "%"
        Me.lblEnginePTOLossPercent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEnginePTOLoss
        '
        Me.txtEnginePTOLoss.DecimalPlaces = 1
        Me.txtEnginePTOLoss.Location = New System.Drawing.Point(160, 211)
        Me.txtEnginePTOLoss.Name = "txtEnginePTOLoss"
        Me.txtEnginePTOLoss.Size = New System.Drawing.Size(48, 20)
        Me.txtEnginePTOLoss.TabIndex = 12
        Me.txtEnginePTOLoss.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblEnginePTOLoss
        '
        Me.lblEnginePTOLoss.AutoSize = True
        Me.lblEnginePTOLoss.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblEnginePTOLoss.Location = New System.Drawing.Point(0, 211)
        Me.lblEnginePTOLoss.Name = "lblEnginePTOLoss"
        Me.lblEnginePTOLoss.Size = New System.Drawing.Size(93, 13)
        Me.lblEnginePTOLoss.TabIndex = 184
        Me.lblEnginePTOLoss.Text = "-Engine PTO Loss"
        Me.lblEnginePTOLoss.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnSearchFormTractorModel
        '
        Me.btnSearchFormTractorModel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSearchFormTractorModel.Location = New System.Drawing.Point(334, 111)
        Me.btnSearchFormTractorModel.Name = "btnSearchFormTractorModel"
        Me.btnSearchFormTractorModel.Size = New System.Drawing.Size(24, 23)
        Me.btnSearchFormTractorModel.TabIndex = 8
        Me.btnSearchFormTractorModel.Text = "..."
        Me.btnSearchFormTractorModel.UseVisualStyleBackColor = True
        '
        'btnTractorSerialNoSelect
        '
        Me.btnTractorSerialNoSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTractorSerialNoSelect.Location = New System.Drawing.Point(334, 55)
        Me.btnTractorSerialNoSelect.Name = "btnTractorSerialNoSelect"
        Me.btnTractorSerialNoSelect.Size = New System.Drawing.Size(24, 23)
        Me.btnTractorSerialNoSelect.TabIndex = 5
        Me.btnTractorSerialNoSelect.Text = "..."
        Me.btnTractorSerialNoSelect.UseVisualStyleBackColor = True
        Me.btnTractorSerialNoSelect.Visible = False
        '
        'btnTractorRegistrationSelect
        '
        Me.btnTractorRegistrationSelect.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTractorRegistrationSelect.Location = New System.Drawing.Point(334, 31)
        Me.btnTractorRegistrationSelect.Name = "btnTractorRegistrationSelect"
        Me.btnTractorRegistrationSelect.Size = New System.Drawing.Size(24, 23)
        Me.btnTractorRegistrationSelect.TabIndex = 3
        Me.btnTractorRegistrationSelect.Text = "..."
        Me.btnTractorRegistrationSelect.UseVisualStyleBackColor = True
        '
        'cboMake
        '
        Me.cboMake.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboMake.BackColor = System.Drawing.SystemColors.Window
        Me.cboMake.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMake.Location = New System.Drawing.Point(160, 112)
        Me.cboMake.MaxLength = 40
        Me.cboMake.Name = mcsMake
        Me.cboMake.Size = New System.Drawing.Size(168, 21)
        Me.cboMake.TabIndex = 7
        '
        'lblCubicUnit
        '
        Me.lblCubicUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblCubicUnit.AutoSize = True
        Me.lblCubicUnit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCubicUnit.Location = New System.Drawing.Point(208, 284)
        Me.lblCubicUnit.Name = "lblCubicUnit"
        Me.lblCubicUnit.Size = New System.Drawing.Size(54, 13)
        Me.lblCubicUnit.TabIndex = 183
        Me.lblCubicUnit.Text = "cm 33333"
        Me.lblCubicUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblNotes
        '
        Me.lblNotes.AutoSize = True
        Me.lblNotes.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblNotes.Location = New System.Drawing.Point(0, 308)
        Me.lblNotes.Name = "lblNotes"
        Me.lblNotes.Size = New System.Drawing.Size(35, 13)
        Me.lblNotes.TabIndex = 182
        Me.lblNotes.Text = "Notes"
        Me.lblNotes.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtCubicCapacity
        '
        Me.txtCubicCapacity.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCubicCapacity.BackColor = System.Drawing.SystemColors.Window
        Me.txtCubicCapacity.Location = New System.Drawing.Point(160, 284)
        Me.txtCubicCapacity.MaxLength = 5
        Me.txtCubicCapacity.Name = "txtCubicCapacity"
        Me.txtCubicCapacity.Size = New System.Drawing.Size(48, 20)
        Me.txtCubicCapacity.TabIndex = 15
        Me.txtCubicCapacity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCubicCapacity
        '
        Me.lblCubicCapacity.AutoSize = True
        Me.lblCubicCapacity.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCubicCapacity.Location = New System.Drawing.Point(0, 284)
        Me.lblCubicCapacity.Name = "lblCubicCapacity"
        Me.lblCubicCapacity.Size = New System.Drawing.Size(mciDefaultMarginSides, 13)
        Me.lblCubicCapacity.TabIndex = 180
        Me.lblCubicCapacity.Text = "Cubic Capacity"
        Me.lblCubicCapacity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEngineCylinders
        '
        Me.txtEngineCylinders.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEngineCylinders.BackColor = System.Drawing.SystemColors.Window
        Me.txtEngineCylinders.Location = New System.Drawing.Point(160, 260)
        Me.txtEngineCylinders.MaxLength = 2
        Me.txtEngineCylinders.Name = "txtEngineCylinders"
        Me.txtEngineCylinders.Size = New System.Drawing.Size(48, 20)
        Me.txtEngineCylinders.TabIndex = mciMenuHeight
        '
        'lblEngineCylinders
        '
        Me.lblEngineCylinders.AutoSize = True
        Me.lblEngineCylinders.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblEngineCylinders.Location = New System.Drawing.Point(0, 260)
        Me.lblEngineCylinders.Name = "lblEngineCylinders"
        Me.lblEngineCylinders.Size = New System.Drawing.Size(85, 13)
        Me.lblEngineCylinders.TabIndex = 178
        Me.lblEngineCylinders.Text = "Engine Cylinders"
        Me.lblEngineCylinders.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEngineType
        '
        Me.txtEngineType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEngineType.BackColor = System.Drawing.SystemColors.Window
        Me.txtEngineType.Location = New System.Drawing.Point(160, 236)
        Me.txtEngineType.MaxLength = 20
        Me.txtEngineType.Name = "txtEngineType"
        Me.txtEngineType.Size = New System.Drawing.Size(168, 20)
        Me.txtEngineType.TabIndex = 13
        '
        'lblEngineType
        '
        Me.lblEngineType.AutoSize = True
        Me.lblEngineType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblEngineType.Location = New System.Drawing.Point(0, 236)
        Me.lblEngineType.Name = "lblEngineType"
        Me.lblEngineType.Size = New System.Drawing.Size(67, 13)
        Me.lblEngineType.TabIndex = 176
        Me.lblEngineType.Text = "Engine Type"
        Me.lblEngineType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStartTimeTractor
        '
        Me.lblStartTimeTractor.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStartTimeTractor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblStartTimeTractor.Location = New System.Drawing.Point(mciSpinClickTime, 8)
        Me.lblStartTimeTractor.Name = "lblStartTimeTractor"
        Me.lblStartTimeTractor.Size = New System.Drawing.Size(112, 20)
        Me.lblStartTimeTractor.TabIndex = 151
        Me.lblStartTimeTractor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtModel
        '
        Me.txtModel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtModel.BackColor = System.Drawing.SystemColors.Window
        Me.txtModel.Location = New System.Drawing.Point(160, 136)
        Me.txtModel.MaxLength = 40
        Me.txtModel.Name = mcsModel
        Me.txtModel.Size = New System.Drawing.Size(168, 20)
        Me.txtModel.TabIndex = 9
        '
        'lblTractorYearTractor
        '
        Me.lblTractorYearTractor.AutoSize = True
        Me.lblTractorYearTractor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTractorYearTractor.Location = New System.Drawing.Point(0, 80)
        Me.lblTractorYearTractor.Name = "lblTractorYearTractor"
        Me.lblTractorYearTractor.Size = New System.Drawing.Size(66, 13)
        Me.lblTractorYearTractor.TabIndex = 113
        Me.lblTractorYearTractor.Text = "Tractor Year"
        Me.lblTractorYearTractor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTractorYear
        '
        Me.txtTractorYear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTractorYear.BackColor = System.Drawing.SystemColors.Window
        Me.txtTractorYear.Location = New System.Drawing.Point(160, 80)
        Me.txtTractorYear.MaxLength = 4
        Me.txtTractorYear.Name = "txtTractorYear"
        Me.txtTractorYear.Size = New System.Drawing.Size(48, 20)
        Me.txtTractorYear.TabIndex = 6
        '
        'lblSerialNoTractor
        '
        Me.lblSerialNoTractor.AutoSize = True
        Me.lblSerialNoTractor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblSerialNoTractor.Location = New System.Drawing.Point(0, 56)
        Me.lblSerialNoTractor.Name = "lblSerialNoTractor"
        Me.lblSerialNoTractor.Size = New System.Drawing.Size(50, 13)
        Me.lblSerialNoTractor.TabIndex = 111
        Me.lblSerialNoTractor.Text = "Serial No"
        Me.lblSerialNoTractor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSerialNo
        '
        Me.txtSerialNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSerialNo.BackColor = System.Drawing.SystemColors.Window
        Me.txtSerialNo.Location = New System.Drawing.Point(160, 56)
        Me.txtSerialNo.MaxLength = 80
        Me.txtSerialNo.Name = mcsSerialNo
        Me.txtSerialNo.Size = New System.Drawing.Size(168, 20)
        Me.txtSerialNo.TabIndex = 4
        '
        'lblRegistrationTractor
        '
        Me.lblRegistrationTractor.AutoSize = True
        Me.lblRegistrationTractor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRegistrationTractor.Location = New System.Drawing.Point(0, 32)
        Me.lblRegistrationTractor.Name = "lblRegistrationTractor"
        Me.lblRegistrationTractor.Size = New System.Drawing.Size(63, 13)
        Me.lblRegistrationTractor.TabIndex = 109
        Me.lblRegistrationTractor.Text = "Registration"
        '
        'txtRegistration
        '
        Me.txtRegistration.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRegistration.BackColor = System.Drawing.SystemColors.Window
        Me.txtRegistration.Location = New System.Drawing.Point(160, 32)
        Me.txtRegistration.MaxLength = 20
        Me.txtRegistration.Name = mcsRegistration
        Me.txtRegistration.Size = New System.Drawing.Size(168, 20)
        Me.txtRegistration.TabIndex = 2
        '
        'lblMakeTractor
        '
        Me.lblMakeTractor.AutoSize = True
        Me.lblMakeTractor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMakeTractor.Location = New System.Drawing.Point(0, 112)
        Me.lblMakeTractor.Name = "lblMakeTractor"
        Me.lblMakeTractor.Size = New System.Drawing.Size(70, 13)
        Me.lblMakeTractor.TabIndex = 107
        Me.lblMakeTractor.Text = "Manufacturer"
        Me.lblMakeTractor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTestIDTractorData
        '
        Me.lblTestIDTractorData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTestIDTractorData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTestIDTractorData.Location = New System.Drawing.Point(160, 8)
        Me.lblTestIDTractorData.Name = "lblTestIDTractorData"
        Me.lblTestIDTractorData.Size = New System.Drawing.Size(40, 20)
        Me.lblTestIDTractorData.TabIndex = 106
        Me.lblTestIDTractorData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTestIDTractor
        '
        Me.lblTestIDTractor.AutoSize = True
        Me.lblTestIDTractor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTestIDTractor.Location = New System.Drawing.Point(0, 8)
        Me.lblTestIDTractor.Name = "lblTestIDTractor"
        Me.lblTestIDTractor.Size = New System.Drawing.Size(45, 13)
        Me.lblTestIDTractor.TabIndex = 105
        Me.lblTestIDTractor.Text = "Test No"
        Me.lblTestIDTractor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEngineRatedSpeed
        '
        Me.lblEngineRatedSpeed.AutoSize = True
        Me.lblEngineRatedSpeed.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblEngineRatedSpeed.Location = New System.Drawing.Point(0, 160)
        Me.lblEngineRatedSpeed.Name = "lblEngineRatedSpeed"
        Me.lblEngineRatedSpeed.Size = New System.Drawing.Size(106, 13)
        Me.lblEngineRatedSpeed.TabIndex = 3
        Me.lblEngineRatedSpeed.Text = "Engine Rated Speed"
        Me.lblEngineRatedSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtEngineRatedSpeed
        '
        Me.txtEngineRatedSpeed.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEngineRatedSpeed.BackColor = System.Drawing.SystemColors.Window
        Me.txtEngineRatedSpeed.Location = New System.Drawing.Point(160, 160)
        Me.txtEngineRatedSpeed.MaxLength = 4
        Me.txtEngineRatedSpeed.Name = "txtEngineRatedSpeed"
        Me.txtEngineRatedSpeed.Size = New System.Drawing.Size(48, 20)
        Me.txtEngineRatedSpeed.TabIndex = 10
        Me.txtEngineRatedSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblPTORatedSpeed
        '
        Me.lblPTORatedSpeed.AutoSize = True
        Me.lblPTORatedSpeed.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPTORatedSpeed.Location = New System.Drawing.Point(0, 184)
        Me.lblPTORatedSpeed.Name = "lblPTORatedSpeed"
        Me.lblPTORatedSpeed.Size = New System.Drawing.Size(95, 13)
        Me.lblPTORatedSpeed.TabIndex = 1
        Me.lblPTORatedSpeed.Text = "PTO Rated Speed"
        Me.lblPTORatedSpeed.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtPTORatedSpeed
        '
        Me.txtPTORatedSpeed.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPTORatedSpeed.BackColor = System.Drawing.SystemColors.Window
        Me.txtPTORatedSpeed.Location = New System.Drawing.Point(160, 184)
        Me.txtPTORatedSpeed.MaxLength = 4
        Me.txtPTORatedSpeed.Name = "txtPTORatedSpeed"
        Me.txtPTORatedSpeed.Size = New System.Drawing.Size(48, 20)
        Me.txtPTORatedSpeed.TabIndex = mciTotalColours
        Me.txtPTORatedSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblEngineRatedRPM
        '
        Me.lblEngineRatedRPM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblEngineRatedRPM.AutoSize = True
        Me.lblEngineRatedRPM.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblEngineRatedRPM.Location = New System.Drawing.Point(208, 160)
        Me.lblEngineRatedRPM.Name = "lblEngineRatedRPM"
        Me.lblEngineRatedRPM.Size = New System.Drawing.Size(31, 13)
        Me.lblEngineRatedRPM.TabIndex = 174
        Me.lblEngineRatedRPM.Text = "RPM"
        Me.lblEngineRatedRPM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPTORatedRPM
        '
        Me.lblPTORatedRPM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblPTORatedRPM.AutoSize = True
        Me.lblPTORatedRPM.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPTORatedRPM.Location = New System.Drawing.Point(208, 184)
        Me.lblPTORatedRPM.Name = "lblPTORatedRPM"
        Me.lblPTORatedRPM.Size = New System.Drawing.Size(31, 13)
        Me.lblPTORatedRPM.TabIndex = 175
        Me.lblPTORatedRPM.Text = "RPM"
        Me.lblPTORatedRPM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblModelTractor
        '
        Me.lblModelTractor.AutoSize = True
        Me.lblModelTractor.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblModelTractor.Location = New System.Drawing.Point(0, 136)
        Me.lblModelTractor.Name = "lblModelTractor"
        Me.lblModelTractor.Size = New System.Drawing.Size(36, 13)
        Me.lblModelTractor.TabIndex = 116
        Me.lblModelTractor.Text = "Model"
        Me.lblModelTractor.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbpCustomer
        '
        Me.tbpCustomer.Controls.Add(Me.btnCustomer)
        Me.tbpCustomer.Controls.Add(Me.lblContactFaxNo)
        Me.tbpCustomer.Controls.Add(Me.txtContactFaxNo)
        Me.tbpCustomer.Controls.Add(Me.lblContactMobNo)
        Me.tbpCustomer.Controls.Add(Me.txtContactMobNo)
        Me.tbpCustomer.Controls.Add(Me.lblStartTimeCustomer)
        Me.tbpCustomer.Controls.Add(Me.lblContactEmail)
        Me.tbpCustomer.Controls.Add(Me.lblContactTelNo)
        Me.tbpCustomer.Controls.Add(Me.txtContactEmail)
        Me.tbpCustomer.Controls.Add(Me.txtContactTelNo)
        Me.tbpCustomer.Controls.Add(Me.lblPostCode)
        Me.tbpCustomer.Controls.Add(Me.txtPostCode)
        Me.tbpCustomer.Controls.Add(Me.lblAddress)
        Me.tbpCustomer.Controls.Add(Me.txtAddress)
        Me.tbpCustomer.Controls.Add(Me.lblContactName)
        Me.tbpCustomer.Controls.Add(Me.txtContactName)
        Me.tbpCustomer.Controls.Add(Me.lblCustomerName)
        Me.tbpCustomer.Controls.Add(Me.txtCustomerName)
        Me.tbpCustomer.Controls.Add(Me.lblTestIDCustomerData)
        Me.tbpCustomer.Controls.Add(Me.lblTestIDCustomer)
        Me.tbpCustomer.Location = New System.Drawing.Point(4, 22)
        Me.tbpCustomer.Name = "tbpCustomer"
        Me.tbpCustomer.Size = New System.Drawing.Size(372, 374)
        Me.tbpCustomer.TabIndex = 2
        Me.tbpCustomer.Text = "Customer"
        Me.tbpCustomer.Visible = False
        '
        'btnCustomer
        '
        Me.btnCustomer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCustomer.Location = New System.Drawing.Point(343, 31)
        Me.btnCustomer.Name = "btnCustomer"
        Me.btnCustomer.Size = New System.Drawing.Size(25, 23)
        Me.btnCustomer.TabIndex = 3
        Me.btnCustomer.Text = "..."
        Me.btnCustomer.UseVisualStyleBackColor = True
        '
        'lblContactFaxNo
        '
        Me.lblContactFaxNo.AutoSize = True
        Me.lblContactFaxNo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblContactFaxNo.Location = New System.Drawing.Point(8, 232)
        Me.lblContactFaxNo.Name = "lblContactFaxNo"
        Me.lblContactFaxNo.Size = New System.Drawing.Size(49, 13)
        Me.lblContactFaxNo.TabIndex = 179
        Me.lblContactFaxNo.Text = "Cont Fax"
        '
        'txtContactFaxNo
        '
        Me.txtContactFaxNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtContactFaxNo.BackColor = System.Drawing.SystemColors.Window
        Me.txtContactFaxNo.Location = New System.Drawing.Point(168, 232)
        Me.txtContactFaxNo.MaxLength = 20
        Me.txtContactFaxNo.Name = "txtContactFaxNo"
        Me.txtContactFaxNo.Size = New System.Drawing.Size(168, 20)
        Me.txtContactFaxNo.TabIndex = 9
        '
        'lblContactMobNo
        '
        Me.lblContactMobNo.AutoSize = True
        Me.lblContactMobNo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblContactMobNo.Location = New System.Drawing.Point(8, 208)
        Me.lblContactMobNo.Name = "lblContactMobNo"
        Me.lblContactMobNo.Size = New System.Drawing.Size(38, 13)
        Me.lblContactMobNo.TabIndex = 177
        Me.lblContactMobNo.Text = "Mobile"
        '
        'txtContactMobNo
        '
        Me.txtContactMobNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtContactMobNo.BackColor = System.Drawing.SystemColors.Window
        Me.txtContactMobNo.Location = New System.Drawing.Point(168, 208)
        Me.txtContactMobNo.MaxLength = 20
        Me.txtContactMobNo.Name = "txtContactMobNo"
        Me.txtContactMobNo.Size = New System.Drawing.Size(168, 20)
        Me.txtContactMobNo.TabIndex = 8
        '
        'lblStartTimeCustomer
        '
        Me.lblStartTimeCustomer.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStartTimeCustomer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblStartTimeCustomer.Location = New System.Drawing.Point(208, 8)
        Me.lblStartTimeCustomer.Name = "lblStartTimeCustomer"
        Me.lblStartTimeCustomer.Size = New System.Drawing.Size(112, 20)
        Me.lblStartTimeCustomer.TabIndex = 151
        Me.lblStartTimeCustomer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblContactEmail
        '
        Me.lblContactEmail.AutoSize = True
        Me.lblContactEmail.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblContactEmail.Location = New System.Drawing.Point(8, 256)
        Me.lblContactEmail.Name = "lblContactEmail"
        Me.lblContactEmail.Size = New System.Drawing.Size(72, 13)
        Me.lblContactEmail.TabIndex = 132
        Me.lblContactEmail.Text = "Contact Email"
        '
        'lblContactTelNo
        '
        Me.lblContactTelNo.AutoSize = True
        Me.lblContactTelNo.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblContactTelNo.Location = New System.Drawing.Point(8, 184)
        Me.lblContactTelNo.Name = "lblContactTelNo"
        Me.lblContactTelNo.Size = New System.Drawing.Size(58, 13)
        Me.lblContactTelNo.TabIndex = 133
        Me.lblContactTelNo.Text = "Telephone"
        '
        'txtContactEmail
        '
        Me.txtContactEmail.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtContactEmail.BackColor = System.Drawing.SystemColors.Window
        Me.txtContactEmail.Location = New System.Drawing.Point(168, 256)
        Me.txtContactEmail.MaxLength = 80
        Me.txtContactEmail.Name = "txtContactEmail"
        Me.txtContactEmail.Size = New System.Drawing.Size(168, 20)
        Me.txtContactEmail.TabIndex = 10
        '
        'txtContactTelNo
        '
        Me.txtContactTelNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtContactTelNo.BackColor = System.Drawing.SystemColors.Window
        Me.txtContactTelNo.Location = New System.Drawing.Point(168, 184)
        Me.txtContactTelNo.MaxLength = 20
        Me.txtContactTelNo.Name = "txtContactTelNo"
        Me.txtContactTelNo.Size = New System.Drawing.Size(168, 20)
        Me.txtContactTelNo.TabIndex = 7
        '
        'lblPostCode
        '
        Me.lblPostCode.AutoSize = True
        Me.lblPostCode.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPostCode.Location = New System.Drawing.Point(8, 160)
        Me.lblPostCode.Name = "lblPostCode"
        Me.lblPostCode.Size = New System.Drawing.Size(56, 13)
        Me.lblPostCode.TabIndex = 130
        Me.lblPostCode.Text = "Post Code"
        '
        'txtPostCode
        '
        Me.txtPostCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPostCode.BackColor = System.Drawing.SystemColors.Window
        Me.txtPostCode.Location = New System.Drawing.Point(168, 160)
        Me.txtPostCode.MaxLength = 8
        Me.txtPostCode.Name = "txtPostCode"
        Me.txtPostCode.Size = New System.Drawing.Size(72, 20)
        Me.txtPostCode.TabIndex = 6
        '
        'lblAddress
        '
        Me.lblAddress.AutoSize = True
        Me.lblAddress.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAddress.Location = New System.Drawing.Point(8, 80)
        Me.lblAddress.Name = "lblAddress"
        Me.lblAddress.Size = New System.Drawing.Size(45, 13)
        Me.lblAddress.TabIndex = 128
        Me.lblAddress.Text = "Address"
        '
        'txtAddress
        '
        Me.txtAddress.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddress.BackColor = System.Drawing.SystemColors.Window
        Me.txtAddress.Location = New System.Drawing.Point(168, 80)
        Me.txtAddress.MaxLength = 255
        Me.txtAddress.Multiline = True
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtAddress.Size = New System.Drawing.Size(168, 76)
        Me.txtAddress.TabIndex = 5
        '
        'lblContactName
        '
        Me.lblContactName.AutoSize = True
        Me.lblContactName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblContactName.Location = New System.Drawing.Point(8, 56)
        Me.lblContactName.Name = "lblContactName"
        Me.lblContactName.Size = New System.Drawing.Size(75, 13)
        Me.lblContactName.TabIndex = 126
        Me.lblContactName.Text = "Contact Name"
        '
        'txtContactName
        '
        Me.txtContactName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtContactName.BackColor = System.Drawing.SystemColors.Window
        Me.txtContactName.Location = New System.Drawing.Point(168, 56)
        Me.txtContactName.MaxLength = 50
        Me.txtContactName.Name = "txtContactName"
        Me.txtContactName.Size = New System.Drawing.Size(168, 20)
        Me.txtContactName.TabIndex = 4
        '
        'lblCustomerName
        '
        Me.lblCustomerName.AutoSize = True
        Me.lblCustomerName.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblCustomerName.Location = New System.Drawing.Point(8, 32)
        Me.lblCustomerName.Name = "lblCustomerName"
        Me.lblCustomerName.Size = New System.Drawing.Size(82, 13)
        Me.lblCustomerName.TabIndex = 110
        Me.lblCustomerName.Text = "Customer Name"
        '
        'txtCustomerName
        '
        Me.txtCustomerName.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCustomerName.BackColor = System.Drawing.SystemColors.Window
        Me.txtCustomerName.Location = New System.Drawing.Point(168, 32)
        Me.txtCustomerName.MaxLength = 50
        Me.txtCustomerName.Name = mcsCustomerName
        Me.txtCustomerName.Size = New System.Drawing.Size(168, 20)
        Me.txtCustomerName.TabIndex = 2
        '
        'lblTestIDCustomerData
        '
        Me.lblTestIDCustomerData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTestIDCustomerData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTestIDCustomerData.Location = New System.Drawing.Point(168, 8)
        Me.lblTestIDCustomerData.Name = "lblTestIDCustomerData"
        Me.lblTestIDCustomerData.Size = New System.Drawing.Size(40, 20)
        Me.lblTestIDCustomerData.TabIndex = 108
        Me.lblTestIDCustomerData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTestIDCustomer
        '
        Me.lblTestIDCustomer.AutoSize = True
        Me.lblTestIDCustomer.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTestIDCustomer.Location = New System.Drawing.Point(8, 8)
        Me.lblTestIDCustomer.Name = "lblTestIDCustomer"
        Me.lblTestIDCustomer.Size = New System.Drawing.Size(45, 13)
        Me.lblTestIDCustomer.TabIndex = 107
        Me.lblTestIDCustomer.Text = "Test No"
        Me.lblTestIDCustomer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'tbpConditions
        '
        Me.tbpConditions.Controls.Add(Me.lbltestTypeCond)
        Me.tbpConditions.Controls.Add(Me.lblTestType)
        Me.tbpConditions.Controls.Add(Me.lblTractorHoursRunUnit)
        Me.tbpConditions.Controls.Add(Me.txtFuelType)
        Me.tbpConditions.Controls.Add(Me.lblFuelType)
        Me.tbpConditions.Controls.Add(Me.lblFuelTemperatureUnit)
        Me.tbpConditions.Controls.Add(Me.lblFuelTemperature)
        Me.tbpConditions.Controls.Add(Me.txtFuelTemperature)
        Me.tbpConditions.Controls.Add(Me.lblFuelFlowDesc)
        Me.tbpConditions.Controls.Add(Me.lblFuelConsumptionUnit)
        Me.tbpConditions.Controls.Add(Me.lblFuelDensityUnit)
        Me.tbpConditions.Controls.Add(Me.lblFuelConsumption)
        Me.tbpConditions.Controls.Add(Me.txtFuelConsumption)
        Me.tbpConditions.Controls.Add(Me.lblFuelDensity)
        Me.tbpConditions.Controls.Add(Me.lblFuelFlow)
        Me.tbpConditions.Controls.Add(Me.txtFuelDensity)
        Me.tbpConditions.Controls.Add(Me.txtFuelFlow)
        Me.tbpConditions.Controls.Add(Me.lblDurationCond)
        Me.tbpConditions.Controls.Add(Me.lblDuration)
        Me.tbpConditions.Controls.Add(Me.lblStartTimeCond)
        Me.tbpConditions.Controls.Add(Me.lblTractorHoursRun)
        Me.tbpConditions.Controls.Add(Me.txtTractorHoursRun)
        Me.tbpConditions.Controls.Add(Me.Label2)
        Me.tbpConditions.Controls.Add(Me.lblRelativeHumidity)
        Me.tbpConditions.Controls.Add(Me.txtRelativeHumidity)
        Me.tbpConditions.Controls.Add(Me.lblTestIDCondData)
        Me.tbpConditions.Controls.Add(Me.lblTestIDCond)
        Me.tbpConditions.Controls.Add(Me.lblTemperatureUnit)
        Me.tbpConditions.Controls.Add(Me.lblBarometricPressureUnit)
        Me.tbpConditions.Controls.Add(Me.lblAltitudeUnit)
        Me.tbpConditions.Controls.Add(Me.lblTemperature)
        Me.tbpConditions.Controls.Add(Me.txtTemperature)
        Me.tbpConditions.Controls.Add(Me.lblAltitude)
        Me.tbpConditions.Controls.Add(Me.lblBarometricPressure)
        Me.tbpConditions.Controls.Add(Me.txtAltitude)
        Me.tbpConditions.Controls.Add(Me.txtBarometricPressure)
        Me.tbpConditions.Controls.Add(Me.lblTestedBy)
        Me.tbpConditions.Controls.Add(Me.txtTestedBy)
        Me.tbpConditions.Controls.Add(Me.txtTorqueReserve)
        Me.tbpConditions.Controls.Add(Me.txtRatedTorqueRPM)
        Me.tbpConditions.Controls.Add(Me.txtMaxTorqueRPM)
        Me.tbpConditions.Controls.Add(Me.txtMaxPowerRPM)
        Me.tbpConditions.Controls.Add(Me.txtRatedPowerRPM)
        Me.tbpConditions.Controls.Add(Me.txtPTOSpeedRPM)
        Me.tbpConditions.Controls.Add(Me.txtHighIdleRPM)
        Me.tbpConditions.Controls.Add(Me.txtHighIdlekW)
        Me.tbpConditions.Controls.Add(Me.txtMaxTorqueNm)
        Me.tbpConditions.Controls.Add(Me.txtRatedPowerkW)
        Me.tbpConditions.Controls.Add(Me.txtMaxPowerkW)
        Me.tbpConditions.Controls.Add(Me.txtRatedTorqueNm)
        Me.tbpConditions.Controls.Add(Me.txtPTOSpeedkW)
        Me.tbpConditions.Location = New System.Drawing.Point(4, 22)
        Me.tbpConditions.Name = "tbpConditions"
        Me.tbpConditions.Size = New System.Drawing.Size(372, 374)
        Me.tbpConditions.TabIndex = 3
        Me.tbpConditions.Text = "Conditions"
        '
        'lbltestTypeCond
        '
        Me.lbltestTypeCond.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbltestTypeCond.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbltestTypeCond.Location = New System.Drawing.Point(168, 52)
        Me.lbltestTypeCond.Name = "lbltestTypeCond"
        Me.lbltestTypeCond.Size = New System.Drawing.Size(192, 20)
        Me.lbltestTypeCond.TabIndex = 201
        Me.lbltestTypeCond.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTestType
        '
        Me.lblTestType.AutoSize = True
        Me.lblTestType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTestType.Location = New System.Drawing.Point(8, 52)
        Me.lblTestType.Name = "lblTestType"
        Me.lblTestType.Size = New System.Drawing.Size(58, 13)
        Me.lblTestType.TabIndex = mciSpinClickTime
        Me.lblTestType.Text = "-Test Type"
        Me.lblTestType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTractorHoursRunUnit
        '
        Me.lblTractorHoursRunUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTractorHoursRunUnit.AutoSize = True
        Me.lblTractorHoursRunUnit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTractorHoursRunUnit.Location = New System.Drawing.Point(216, 103)
        Me.lblTractorHoursRunUnit.Name = "lblTractorHoursRunUnit"
        Me.lblTractorHoursRunUnit.Size = New System.Drawing.Size(16, 13)
        Me.lblTractorHoursRunUnit.TabIndex = 199
        Me.lblTractorHoursRunUnit.Text = "---"
        Me.lblTractorHoursRunUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFuelType
        '
        Me.txtFuelType.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFuelType.BackColor = System.Drawing.SystemColors.Window
        Me.txtFuelType.Location = New System.Drawing.Point(168, 143)
        Me.txtFuelType.MaxLength = 50
        Me.txtFuelType.Name = "txtFuelType"
        Me.txtFuelType.Size = New System.Drawing.Size(144, 20)
        Me.txtFuelType.TabIndex = 4
        '
        'lblFuelType
        '
        Me.lblFuelType.AutoSize = True
        Me.lblFuelType.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFuelType.Location = New System.Drawing.Point(8, 143)
        Me.lblFuelType.Name = "lblFuelType"
        Me.lblFuelType.Size = New System.Drawing.Size(57, 13)
        Me.lblFuelType.TabIndex = 198
        Me.lblFuelType.Text = "-Fuel Type"
        Me.lblFuelType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFuelTemperatureUnit
        '
        Me.lblFuelTemperatureUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFuelTemperatureUnit.AutoSize = True
        Me.lblFuelTemperatureUnit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFuelTemperatureUnit.Location = New System.Drawing.Point(216, 167)
        Me.lblFuelTemperatureUnit.Name = "lblFuelTemperatureUnit"
        Me.lblFuelTemperatureUnit.Size = New System.Drawing.Size(16, 13)
        Me.lblFuelTemperatureUnit.TabIndex = 196
        Me.lblFuelTemperatureUnit.Text = "---"
        Me.lblFuelTemperatureUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFuelTemperature
        '
        Me.lblFuelTemperature.AutoSize = True
        Me.lblFuelTemperature.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFuelTemperature.Location = New System.Drawing.Point(8, 167)
        Me.lblFuelTemperature.Name = "lblFuelTemperature"
        Me.lblFuelTemperature.Size = New System.Drawing.Size(93, 13)
        Me.lblFuelTemperature.TabIndex = 195
        Me.lblFuelTemperature.Text = "-Fuel Temperature"
        Me.lblFuelTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFuelTemperature
        '
        Me.txtFuelTemperature.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFuelTemperature.BackColor = System.Drawing.SystemColors.Window
        Me.txtFuelTemperature.Location = New System.Drawing.Point(168, 167)
        Me.txtFuelTemperature.MaxLength = 3
        Me.txtFuelTemperature.Name = "txtFuelTemperature"
        Me.txtFuelTemperature.Size = New System.Drawing.Size(48, 20)
        Me.txtFuelTemperature.TabIndex = 5
        Me.txtFuelTemperature.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblFuelFlowDesc
        '
        Me.lblFuelFlowDesc.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFuelFlowDesc.AutoSize = True
        Me.lblFuelFlowDesc.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFuelFlowDesc.Location = New System.Drawing.Point(216, 215)
        Me.lblFuelFlowDesc.Name = "lblFuelFlowDesc"
        Me.lblFuelFlowDesc.Size = New System.Drawing.Size(16, 13)
        Me.lblFuelFlowDesc.TabIndex = 193
        Me.lblFuelFlowDesc.Text = "---"
        Me.lblFuelFlowDesc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFuelConsumptionUnit
        '
        Me.lblFuelConsumptionUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFuelConsumptionUnit.AutoSize = True
        Me.lblFuelConsumptionUnit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFuelConsumptionUnit.Location = New System.Drawing.Point(216, 239)
        Me.lblFuelConsumptionUnit.Name = "lblFuelConsumptionUnit"
        Me.lblFuelConsumptionUnit.Size = New System.Drawing.Size(16, 13)
        Me.lblFuelConsumptionUnit.TabIndex = 192
        Me.lblFuelConsumptionUnit.Text = "---"
        Me.lblFuelConsumptionUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFuelDensityUnit
        '
        Me.lblFuelDensityUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFuelDensityUnit.AutoSize = True
        Me.lblFuelDensityUnit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFuelDensityUnit.Location = New System.Drawing.Point(216, 191)
        Me.lblFuelDensityUnit.Name = "lblFuelDensityUnit"
        Me.lblFuelDensityUnit.Size = New System.Drawing.Size(16, 13)
        Me.lblFuelDensityUnit.TabIndex = 190
        Me.lblFuelDensityUnit.Text = "---"
        Me.lblFuelDensityUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFuelConsumption
        '
        Me.lblFuelConsumption.AutoSize = True
        Me.lblFuelConsumption.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFuelConsumption.Location = New System.Drawing.Point(8, 239)
        Me.lblFuelConsumption.Name = "lblFuelConsumption"
        Me.lblFuelConsumption.Size = New System.Drawing.Size(94, 13)
        Me.lblFuelConsumption.TabIndex = 189
        Me.lblFuelConsumption.Text = "-Fuel Consumption"
        Me.lblFuelConsumption.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFuelConsumption
        '
        Me.txtFuelConsumption.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFuelConsumption.BackColor = System.Drawing.SystemColors.Window
        Me.txtFuelConsumption.Location = New System.Drawing.Point(168, 239)
        Me.txtFuelConsumption.MaxLength = 50
        Me.txtFuelConsumption.Name = "txtFuelConsumption"
        Me.txtFuelConsumption.ReadOnly = True
        Me.txtFuelConsumption.Size = New System.Drawing.Size(48, 20)
        Me.txtFuelConsumption.TabIndex = 8
        Me.txtFuelConsumption.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblFuelDensity
        '
        Me.lblFuelDensity.AutoSize = True
        Me.lblFuelDensity.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFuelDensity.Location = New System.Drawing.Point(8, 191)
        Me.lblFuelDensity.Name = "lblFuelDensity"
        Me.lblFuelDensity.Size = New System.Drawing.Size(68, 13)
        Me.lblFuelDensity.TabIndex = 187
        Me.lblFuelDensity.Text = "-Fuel Density"
        Me.lblFuelDensity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFuelFlow
        '
        Me.lblFuelFlow.AutoSize = True
        Me.lblFuelFlow.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblFuelFlow.Location = New System.Drawing.Point(8, 215)
        Me.lblFuelFlow.Name = "lblFuelFlow"
        Me.lblFuelFlow.Size = New System.Drawing.Size(55, 13)
        Me.lblFuelFlow.TabIndex = 188
        Me.lblFuelFlow.Text = "-Fuel Flow"
        Me.lblFuelFlow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtFuelDensity
        '
        Me.txtFuelDensity.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFuelDensity.BackColor = System.Drawing.SystemColors.Window
        Me.txtFuelDensity.Location = New System.Drawing.Point(168, 191)
        Me.txtFuelDensity.MaxLength = 6
        Me.txtFuelDensity.Name = "txtFuelDensity"
        Me.txtFuelDensity.Size = New System.Drawing.Size(48, 20)
        Me.txtFuelDensity.TabIndex = 6
        Me.txtFuelDensity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFuelFlow
        '
        Me.txtFuelFlow.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFuelFlow.BackColor = System.Drawing.SystemColors.Window
        Me.txtFuelFlow.Location = New System.Drawing.Point(168, 215)
        Me.txtFuelFlow.MaxLength = 5
        Me.txtFuelFlow.Name = "txtFuelFlow"
        Me.txtFuelFlow.Size = New System.Drawing.Size(48, 20)
        Me.txtFuelFlow.TabIndex = 7
        Me.txtFuelFlow.Tag = "Pressure"
        Me.txtFuelFlow.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblDurationCond
        '
        Me.lblDurationCond.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblDurationCond.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDurationCond.Location = New System.Drawing.Point(168, 32)
        Me.lblDurationCond.Name = "lblDurationCond"
        Me.lblDurationCond.Size = New System.Drawing.Size(144, 20)
        Me.lblDurationCond.TabIndex = 183
        Me.lblDurationCond.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDuration
        '
        Me.lblDuration.AutoSize = True
        Me.lblDuration.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDuration.Location = New System.Drawing.Point(8, 32)
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.Size = New System.Drawing.Size(50, 13)
        Me.lblDuration.TabIndex = 182
        Me.lblDuration.Text = "-Duration"
        Me.lblDuration.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStartTimeCond
        '
        Me.lblStartTimeCond.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblStartTimeCond.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblStartTimeCond.Location = New System.Drawing.Point(208, 8)
        Me.lblStartTimeCond.Name = "lblStartTimeCond"
        Me.lblStartTimeCond.Size = New System.Drawing.Size(112, 20)
        Me.lblStartTimeCond.TabIndex = 181
        Me.lblStartTimeCond.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTractorHoursRun
        '
        Me.lblTractorHoursRun.AutoSize = True
        Me.lblTractorHoursRun.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTractorHoursRun.Location = New System.Drawing.Point(8, 103)
        Me.lblTractorHoursRun.Name = "lblTractorHoursRun"
        Me.lblTractorHoursRun.Size = New System.Drawing.Size(98, 13)
        Me.lblTractorHoursRun.TabIndex = 179
        Me.lblTractorHoursRun.Text = "-Tractor Hours Run"
        Me.lblTractorHoursRun.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTractorHoursRun
        '
        Me.txtTractorHoursRun.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTractorHoursRun.BackColor = System.Drawing.SystemColors.Window
        Me.txtTractorHoursRun.Location = New System.Drawing.Point(168, 103)
        Me.txtTractorHoursRun.MaxLength = 5
        Me.txtTractorHoursRun.Name = "txtTractorHoursRun"
        Me.txtTractorHoursRun.Size = New System.Drawing.Size(48, 20)
        Me.txtTractorHoursRun.TabIndex = 3
        Me.txtTractorHoursRun.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(216, 351)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(15, 13)
        Me.Label2.TabIndex = 178
        Me.Label2.Text = "%"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRelativeHumidity
        '
        Me.lblRelativeHumidity.AutoSize = True
        Me.lblRelativeHumidity.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblRelativeHumidity.Location = New System.Drawing.Point(8, 351)
        Me.lblRelativeHumidity.Name = "lblRelativeHumidity"
        Me.lblRelativeHumidity.Size = New System.Drawing.Size(92, 13)
        Me.lblRelativeHumidity.TabIndex = 176
        Me.lblRelativeHumidity.Text = "-Relative Humidity"
        Me.lblRelativeHumidity.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtRelativeHumidity
        '
        Me.txtRelativeHumidity.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRelativeHumidity.BackColor = System.Drawing.SystemColors.Window
        Me.txtRelativeHumidity.Location = New System.Drawing.Point(168, 351)
        Me.txtRelativeHumidity.MaxLength = 3
        Me.txtRelativeHumidity.Name = "txtRelativeHumidity"
        Me.txtRelativeHumidity.Size = New System.Drawing.Size(48, 20)
        Me.txtRelativeHumidity.TabIndex = 12
        Me.txtRelativeHumidity.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTestIDCondData
        '
        Me.lblTestIDCondData.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTestIDCondData.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTestIDCondData.Location = New System.Drawing.Point(168, 8)
        Me.lblTestIDCondData.Name = "lblTestIDCondData"
        Me.lblTestIDCondData.Size = New System.Drawing.Size(40, 20)
        Me.lblTestIDCondData.TabIndex = 174
        Me.lblTestIDCondData.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTestIDCond
        '
        Me.lblTestIDCond.AutoSize = True
        Me.lblTestIDCond.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTestIDCond.Location = New System.Drawing.Point(8, 8)
        Me.lblTestIDCond.Name = "lblTestIDCond"
        Me.lblTestIDCond.Size = New System.Drawing.Size(45, 13)
        Me.lblTestIDCond.TabIndex = 171
        Me.lblTestIDCond.Text = "Test No"
        Me.lblTestIDCond.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTemperatureUnit
        '
        Me.lblTemperatureUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTemperatureUnit.AutoSize = True
        Me.lblTemperatureUnit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTemperatureUnit.Location = New System.Drawing.Point(216, 327)
        Me.lblTemperatureUnit.Name = "lblTemperatureUnit"
        Me.lblTemperatureUnit.Size = New System.Drawing.Size(16, 13)
        Me.lblTemperatureUnit.TabIndex = 170
        Me.lblTemperatureUnit.Text = "---"
        Me.lblTemperatureUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBarometricPressureUnit
        '
        Me.lblBarometricPressureUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblBarometricPressureUnit.AutoSize = True
        Me.lblBarometricPressureUnit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblBarometricPressureUnit.Location = New System.Drawing.Point(216, 303)
        Me.lblBarometricPressureUnit.Name = "lblBarometricPressureUnit"
        Me.lblBarometricPressureUnit.Size = New System.Drawing.Size(16, 13)
        Me.lblBarometricPressureUnit.TabIndex = 169
        Me.lblBarometricPressureUnit.Text = "---"
        Me.lblBarometricPressureUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAltitudeUnit
        '
        Me.lblAltitudeUnit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblAltitudeUnit.AutoSize = True
        Me.lblAltitudeUnit.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAltitudeUnit.Location = New System.Drawing.Point(216, 279)
        Me.lblAltitudeUnit.Name = "lblAltitudeUnit"
        Me.lblAltitudeUnit.Size = New System.Drawing.Size(16, 13)
        Me.lblAltitudeUnit.TabIndex = 168
        Me.lblAltitudeUnit.Text = "---"
        Me.lblAltitudeUnit.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTemperature
        '
        Me.lblTemperature.AutoSize = True
        Me.lblTemperature.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTemperature.Location = New System.Drawing.Point(8, 327)
        Me.lblTemperature.Name = "lblTemperature"
        Me.lblTemperature.Size = New System.Drawing.Size(70, 13)
        Me.lblTemperature.TabIndex = 153
        Me.lblTemperature.Text = "-Temperature"
        Me.lblTemperature.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTemperature
        '
        Me.txtTemperature.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTemperature.BackColor = System.Drawing.SystemColors.Window
        Me.txtTemperature.Location = New System.Drawing.Point(168, 327)
        Me.txtTemperature.MaxLength = 3
        Me.txtTemperature.Name = "txtTemperature"
        Me.txtTemperature.Size = New System.Drawing.Size(48, 20)
        Me.txtTemperature.TabIndex = mciTotalColours
        Me.txtTemperature.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblAltitude
        '
        Me.lblAltitude.AutoSize = True
        Me.lblAltitude.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblAltitude.Location = New System.Drawing.Point(8, 279)
        Me.lblAltitude.Name = "lblAltitude"
        Me.lblAltitude.Size = New System.Drawing.Size(45, 13)
        Me.lblAltitude.TabIndex = 149
        Me.lblAltitude.Text = "-Altitude"
        Me.lblAltitude.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblBarometricPressure
        '
        Me.lblBarometricPressure.AutoSize = True
        Me.lblBarometricPressure.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblBarometricPressure.Location = New System.Drawing.Point(8, 303)
        Me.lblBarometricPressure.Name = "lblBarometricPressure"
        Me.lblBarometricPressure.Size = New System.Drawing.Size(104, 13)
        Me.lblBarometricPressure.TabIndex = 150
        Me.lblBarometricPressure.Text = "-Barometric Pressure"
        Me.lblBarometricPressure.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtAltitude
        '
        Me.txtAltitude.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAltitude.BackColor = System.Drawing.SystemColors.Window
        Me.txtAltitude.Location = New System.Drawing.Point(168, 279)
        Me.txtAltitude.MaxLength = 5
        Me.txtAltitude.Name = "txtAltitude"
        Me.txtAltitude.Size = New System.Drawing.Size(48, 20)
        Me.txtAltitude.TabIndex = 9
        Me.txtAltitude.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtBarometricPressure
        '
        Me.txtBarometricPressure.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBarometricPressure.BackColor = System.Drawing.SystemColors.Window
        Me.txtBarometricPressure.Location = New System.Drawing.Point(168, 303)
        Me.txtBarometricPressure.MaxLength = 4
        Me.txtBarometricPressure.Name = "txtBarometricPressure"
        Me.txtBarometricPressure.Size = New System.Drawing.Size(48, 20)
        Me.txtBarometricPressure.TabIndex = 10
        Me.txtBarometricPressure.Tag = "Pressure"
        Me.txtBarometricPressure.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblTestedBy
        '
        Me.lblTestedBy.AutoSize = True
        Me.lblTestedBy.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblTestedBy.Location = New System.Drawing.Point(8, 79)
        Me.lblTestedBy.Name = "lblTestedBy"
        Me.lblTestedBy.Size = New System.Drawing.Size(58, 13)
        Me.lblTestedBy.TabIndex = 147
        Me.lblTestedBy.Text = "-Tested By"
        Me.lblTestedBy.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtTestedBy
        '
        Me.txtTestedBy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTestedBy.BackColor = System.Drawing.SystemColors.Window
        Me.txtTestedBy.Location = New System.Drawing.Point(168, 79)
        Me.txtTestedBy.MaxLength = 50
        Me.txtTestedBy.Name = "txtTestedBy"
        Me.txtTestedBy.Size = New System.Drawing.Size(144, 20)
        Me.txtTestedBy.TabIndex = 2
        '
        'txtTorqueReserve
        '
        Me.txtTorqueReserve.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTorqueReserve.Enabled = False
        Me.txtTorqueReserve.Location = New System.Drawing.Point(280, 376)
        Me.txtTorqueReserve.Name = mcsTorqueReserve
        Me.txtTorqueReserve.Size = New System.Drawing.Size(56, 20)
        Me.txtTorqueReserve.TabIndex = 172
        Me.txtTorqueReserve.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtTorqueReserve.Visible = False
        '
        'txtRatedTorqueRPM
        '
        Me.txtRatedTorqueRPM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRatedTorqueRPM.Enabled = False
        Me.txtRatedTorqueRPM.Location = New System.Drawing.Point(304, 304)
        Me.txtRatedTorqueRPM.Name = mcsRatedTorqueRPM
        Me.txtRatedTorqueRPM.Size = New System.Drawing.Size(56, 20)
        Me.txtRatedTorqueRPM.TabIndex = 169
        Me.txtRatedTorqueRPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRatedTorqueRPM.Visible = False
        '
        'txtMaxTorqueRPM
        '
        Me.txtMaxTorqueRPM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaxTorqueRPM.Enabled = False
        Me.txtMaxTorqueRPM.Location = New System.Drawing.Point(304, 352)
        Me.txtMaxTorqueRPM.Name = mcsMaxTorqueRPM
        Me.txtMaxTorqueRPM.Size = New System.Drawing.Size(56, 20)
        Me.txtMaxTorqueRPM.TabIndex = 171
        Me.txtMaxTorqueRPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtMaxTorqueRPM.Visible = False
        '
        'txtMaxPowerRPM
        '
        Me.txtMaxPowerRPM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaxPowerRPM.Enabled = False
        Me.txtMaxPowerRPM.Location = New System.Drawing.Point(304, 328)
        Me.txtMaxPowerRPM.Name = mcsMaxPowerRPM
        Me.txtMaxPowerRPM.Size = New System.Drawing.Size(56, 20)
        Me.txtMaxPowerRPM.TabIndex = 170
        Me.txtMaxPowerRPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtMaxPowerRPM.Visible = False
        '
        'txtRatedPowerRPM
        '
        Me.txtRatedPowerRPM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRatedPowerRPM.Enabled = False
        Me.txtRatedPowerRPM.Location = New System.Drawing.Point(304, 280)
        Me.txtRatedPowerRPM.Name = mcsRatedPowerRPM
        Me.txtRatedPowerRPM.Size = New System.Drawing.Size(56, 20)
        Me.txtRatedPowerRPM.TabIndex = 168
        Me.txtRatedPowerRPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRatedPowerRPM.Visible = False
        '
        'txtPTOSpeedRPM
        '
        Me.txtPTOSpeedRPM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPTOSpeedRPM.Enabled = False
        Me.txtPTOSpeedRPM.Location = New System.Drawing.Point(304, 256)
        Me.txtPTOSpeedRPM.Name = mcsPTOSpeedRPM
        Me.txtPTOSpeedRPM.Size = New System.Drawing.Size(56, 20)
        Me.txtPTOSpeedRPM.TabIndex = 167
        Me.txtPTOSpeedRPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPTOSpeedRPM.Visible = False
        '
        'txtHighIdleRPM
        '
        Me.txtHighIdleRPM.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHighIdleRPM.Enabled = False
        Me.txtHighIdleRPM.Location = New System.Drawing.Point(304, 232)
        Me.txtHighIdleRPM.Name = mcsHighIdleRPM
        Me.txtHighIdleRPM.Size = New System.Drawing.Size(56, 20)
        Me.txtHighIdleRPM.TabIndex = 166
        Me.txtHighIdleRPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtHighIdleRPM.Visible = False
        '
        'txtHighIdlekW
        '
        Me.txtHighIdlekW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHighIdlekW.Location = New System.Drawing.Point(280, 232)
        Me.txtHighIdlekW.Name = mcsHighIdlekW
        Me.txtHighIdlekW.Size = New System.Drawing.Size(56, 20)
        Me.txtHighIdlekW.TabIndex = 165
        Me.txtHighIdlekW.Visible = False
        '
        'txtMaxTorqueNm
        '
        Me.txtMaxTorqueNm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaxTorqueNm.Location = New System.Drawing.Point(280, 352)
        Me.txtMaxTorqueNm.Name = mcsMaxTorqueNm
        Me.txtMaxTorqueNm.Size = New System.Drawing.Size(56, 20)
        Me.txtMaxTorqueNm.TabIndex = 163
        Me.txtMaxTorqueNm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtMaxTorqueNm.Visible = False
        '
        'txtRatedPowerkW
        '
        Me.txtRatedPowerkW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRatedPowerkW.Location = New System.Drawing.Point(280, 280)
        Me.txtRatedPowerkW.Name = mcsRatedPowerkW
        Me.txtRatedPowerkW.Size = New System.Drawing.Size(56, 20)
        Me.txtRatedPowerkW.TabIndex = 160
        Me.txtRatedPowerkW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRatedPowerkW.Visible = False
        '
        'txtMaxPowerkW
        '
        Me.txtMaxPowerkW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMaxPowerkW.Location = New System.Drawing.Point(280, 328)
        Me.txtMaxPowerkW.Name = mcsMaxPowerkW
        Me.txtMaxPowerkW.Size = New System.Drawing.Size(56, 20)
        Me.txtMaxPowerkW.TabIndex = 162
        Me.txtMaxPowerkW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtMaxPowerkW.Visible = False
        '
        'txtRatedTorqueNm
        '
        Me.txtRatedTorqueNm.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRatedTorqueNm.Location = New System.Drawing.Point(280, 304)
        Me.txtRatedTorqueNm.Name = mcsRatedTorqueNm
        Me.txtRatedTorqueNm.Size = New System.Drawing.Size(56, 20)
        Me.txtRatedTorqueNm.TabIndex = 161
        Me.txtRatedTorqueNm.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtRatedTorqueNm.Visible = False
        '
        'txtPTOSpeedkW
        '
        Me.txtPTOSpeedkW.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPTOSpeedkW.Location = New System.Drawing.Point(280, 256)
        Me.txtPTOSpeedkW.Name = mcsPTOSpeedkW
        Me.txtPTOSpeedkW.Size = New System.Drawing.Size(56, 20)
        Me.txtPTOSpeedkW.TabIndex = 159
        Me.txtPTOSpeedkW.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtPTOSpeedkW.Visible = False
        '
        'grpControl
        '
        Me.grpControl.Controls.Add(Me.txtSpeedProgram)
        Me.grpControl.Controls.Add(Me.radModeSpeedProgram)
        Me.grpControl.Controls.Add(Me.btnSpeedProgram)
        Me.grpControl.Controls.Add(Me.btnAutomaticTestConfig)
        Me.grpControl.Controls.Add(Me.ToolStrip1)
        Me.grpControl.Controls.Add(Me.cboAutoMode)
        Me.grpControl.Controls.Add(Me.panTestControlInner)
        Me.grpControl.Controls.Add(Me.radModePower)
        Me.grpControl.Controls.Add(Me.radModeDirect)
        Me.grpControl.Controls.Add(Me.radModeConst)
        Me.grpControl.Controls.Add(Me.radModeAuto)
        Me.grpControl.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grpControl.Location = New System.Drawing.Point(0, 400)
        Me.grpControl.Name = "grpControl"
        Me.grpControl.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.grpControl.Size = New System.Drawing.Size(380, 176)
        Me.grpControl.TabIndex = 1
        Me.grpControl.TabStop = False
        Me.grpControl.Text = "GroupBox1"
        '
        'txtSpeedProgram
        '
        Me.txtSpeedProgram.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSpeedProgram.BackColor = System.Drawing.SystemColors.Window
        Me.txtSpeedProgram.Enabled = False
        Me.txtSpeedProgram.Location = New System.Drawing.Point(187, 47)
        Me.txtSpeedProgram.Name = "txtSpeedProgram"
        Me.txtSpeedProgram.ReadOnly = True
        Me.txtSpeedProgram.Size = New System.Drawing.Size(160, 20)
        Me.txtSpeedProgram.TabIndex = 148
        Me.txtSpeedProgram.Text = "-no speed program"
        '
        'radModeSpeedProgram
        '
        Me.radModeSpeedProgram.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.radModeSpeedProgram.AutoSize = True
        Me.radModeSpeedProgram.Location = New System.Drawing.Point(86, 48)
        Me.radModeSpeedProgram.Name = "radModeSpeedProgram"
        Me.radModeSpeedProgram.Size = New System.Drawing.Size(101, 17)
        Me.radModeSpeedProgram.TabIndex = 147
        Me.radModeSpeedProgram.TabStop = True
        Me.radModeSpeedProgram.Text = "-Speed Program"
        Me.radModeSpeedProgram.UseVisualStyleBackColor = True
        '
        'btnSpeedProgram
        '
        Me.btnSpeedProgram.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSpeedProgram.Location = New System.Drawing.Point(350, 45)
        Me.btnSpeedProgram.Name = "btnSpeedProgram"
        Me.btnSpeedProgram.Size = New System.Drawing.Size(24, 23)
        Me.btnSpeedProgram.TabIndex = 146
        Me.btnSpeedProgram.Text = "..."
        Me.btnSpeedProgram.UseVisualStyleBackColor = True
        '
        'btnAutomaticTestConfig
        '
        Me.btnAutomaticTestConfig.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAutomaticTestConfig.Location = New System.Drawing.Point(350, 13)
        Me.btnAutomaticTestConfig.Name = "btnAutomaticTestConfig"
        Me.btnAutomaticTestConfig.Size = New System.Drawing.Size(24, 23)
        Me.btnAutomaticTestConfig.TabIndex = 7
        Me.btnAutomaticTestConfig.Text = "..."
        Me.btnAutomaticTestConfig.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.Control
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnStart, Me.btnStop})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 16)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 4, 1, 0)
        Me.ToolStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.ToolStrip1.Size = New System.Drawing.Size(77, 157)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnStart
        '
        Me.btnStart.AutoSize = False
        Me.btnStart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStart.Image = My.Resources.Resources.Start_48x48
        Me.btnStart.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnStart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(58, 52)
        '
        'btnStop
        '
        Me.btnStop.AutoSize = False
        Me.btnStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStop.Image = My.Resources.Resources.Stop_48x48
        Me.btnStop.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(58, 52)
        Me.btnStop.Text = "ToolStripButton2"
        '
        'cboAutoMode
        '
        Me.cboAutoMode.FormattingEnabled = True
        Me.cboAutoMode.Location = New System.Drawing.Point(187, mciMenuHeight)
        Me.cboAutoMode.Name = "cboAutoMode"
        Me.cboAutoMode.Size = New System.Drawing.Size(160, 21)
        Me.cboAutoMode.TabIndex = 1
        '
        'panTestControlInner
        '
        Me.panTestControlInner.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.panTestControlInner.Controls.Add(Me.lblControlPowerkW)
        Me.panTestControlInner.Controls.Add(Me.Label3)
        Me.panTestControlInner.Controls.Add(Me.lblControlSpeedRPM)
        Me.panTestControlInner.Controls.Add(Me.txtControlPower)
        Me.panTestControlInner.Controls.Add(Me.txtControlField)
        Me.panTestControlInner.Controls.Add(Me.txtControlSpeed)
        Me.panTestControlInner.Location = New System.Drawing.Point(183, 71)
        Me.panTestControlInner.Name = "panTestControlInner"
        Me.panTestControlInner.Size = New System.Drawing.Size(125, 98)
        Me.panTestControlInner.TabIndex = 6
        '
        'lblControlPowerkW
        '
        Me.lblControlPowerkW.AutoSize = True
        Me.lblControlPowerkW.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblControlPowerkW.Location = New System.Drawing.Point(76, 72)
        Me.lblControlPowerkW.Name = "lblControlPowerkW"
        Me.lblControlPowerkW.Size = New System.Drawing.Size(24, 13)
        Me.lblControlPowerkW.TabIndex = 143
        Me.lblControlPowerkW.Text = "-kw"
        Me.lblControlPowerkW.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(76, 40)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(15, 13)
        Me.Label3.TabIndex = 142
        Me.Label3.Text = "%"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblControlSpeedRPM
        '
        Me.lblControlSpeedRPM.AutoSize = True
        Me.lblControlSpeedRPM.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblControlSpeedRPM.Location = New System.Drawing.Point(76, 7)
        Me.lblControlSpeedRPM.Name = "lblControlSpeedRPM"
        Me.lblControlSpeedRPM.Size = New System.Drawing.Size(31, 13)
        Me.lblControlSpeedRPM.TabIndex = 141
        Me.lblControlSpeedRPM.Text = "RPM"
        Me.lblControlSpeedRPM.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtControlPower
        '
        Me.txtControlPower.Enabled = False
        Me.txtControlPower.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtControlPower.Location = New System.Drawing.Point(4, 68)
        Me.txtControlPower.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.txtControlPower.Name = mcsControlPower
        Me.txtControlPower.Size = New System.Drawing.Size(71, 26)
        Me.txtControlPower.TabIndex = 2
        Me.txtControlPower.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtControlField
        '
        Me.txtControlField.DecimalPlaces = 1
        Me.txtControlField.Enabled = False
        Me.txtControlField.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtControlField.Increment = New Decimal(New Integer() {1, 0, 0, 65536})
        Me.txtControlField.Location = New System.Drawing.Point(4, 36)
        Me.txtControlField.Maximum = New Decimal(New Integer() {1023, 0, 0, 65536})
        Me.txtControlField.Name = mcsControlField
        Me.txtControlField.Size = New System.Drawing.Size(71, 26)
        Me.txtControlField.TabIndex = 1
        Me.txtControlField.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtControlSpeed
        '
        Me.txtControlSpeed.Enabled = False
        Me.txtControlSpeed.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtControlSpeed.Location = New System.Drawing.Point(4, 4)
        Me.txtControlSpeed.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.txtControlSpeed.Name = mcsControlSpeed
        Me.txtControlSpeed.Size = New System.Drawing.Size(71, 26)
        Me.txtControlSpeed.TabIndex = 0
        Me.txtControlSpeed.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtControlSpeed.Value = New Decimal(New Integer() {HoverDialRereshInterval, 0, 0, 0})
        '
        'radModePower
        '
        Me.radModePower.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.radModePower.AutoSize = True
        Me.radModePower.Location = New System.Drawing.Point(86, 144)
        Me.radModePower.Name = "radModePower"
        Me.radModePower.Size = New System.Drawing.Size(58, 17)
        Me.radModePower.TabIndex = 5
        Me.radModePower.TabStop = True
        Me.radModePower.Text = "-Power"
        Me.radModePower.UseVisualStyleBackColor = True
        '
        'radModeDirect
        '
        Me.radModeDirect.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.radModeDirect.AutoSize = True
        Me.radModeDirect.Location = New System.Drawing.Point(86, 112)
        Me.radModeDirect.Name = "radModeDirect"
        Me.radModeDirect.Size = New System.Drawing.Size(56, 17)
        Me.radModeDirect.TabIndex = 4
        Me.radModeDirect.TabStop = True
        Me.radModeDirect.Text = "-Direct"
        Me.radModeDirect.UseVisualStyleBackColor = True
        '
        'radModeConst
        '
        Me.radModeConst.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.radModeConst.AutoSize = True
        Me.radModeConst.Location = New System.Drawing.Point(86, 80)
        Me.radModeConst.Name = "radModeConst"
        Me.radModeConst.Size = New System.Drawing.Size(59, 17)
        Me.radModeConst.TabIndex = 3
        Me.radModeConst.TabStop = True
        Me.radModeConst.Text = "-Speed"
        Me.radModeConst.UseVisualStyleBackColor = True
        '
        'radModeAuto
        '
        Me.radModeAuto.Location = New System.Drawing.Point(86, 16)
        Me.radModeAuto.Name = "radModeAuto"
        Me.radModeAuto.Size = New System.Drawing.Size(77, 17)
        Me.radModeAuto.TabIndex = 2
        Me.radModeAuto.TabStop = True
        Me.radModeAuto.Text = "-Automatic"
        Me.radModeAuto.UseVisualStyleBackColor = True
        '
        'rightContainer
        '
        Me.rightContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rightContainer.Location = New System.Drawing.Point(380, 68)
        Me.rightContainer.Name = "rightContainer"
        Me.rightContainer.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'rightContainer.Panel2
        '
        Me.rightContainer.Panel2.Controls.Add(Me.panTorque)
        Me.rightContainer.Panel2.Controls.Add(Me.panSpeed)
        Me.rightContainer.Panel2.Controls.Add(Me.panPower)
        Me.rightContainer.Panel2.Controls.Add(Me.lvwCompare)
        Me.rightContainer.Size = New System.Drawing.Size(632, 576)
        Me.rightContainer.SplitterDistance = 324
        Me.rightContainer.SplitterWidth = 6
        Me.rightContainer.TabIndex = 107
        '
        'panTorque
        '
        Me.panTorque.Dock = System.Windows.Forms.DockStyle.Left
        Me.panTorque.Location = New System.Drawing.Point(424, 0)
        Me.panTorque.Name = "panTorque"
        Me.panTorque.Size = New System.Drawing.Size(212, 246)
        Me.panTorque.TabIndex = 24
        '
        'panSpeed
        '
        Me.panSpeed.Dock = System.Windows.Forms.DockStyle.Left
        Me.panSpeed.Location = New System.Drawing.Point(212, 0)
        Me.panSpeed.Name = "panSpeed"
        Me.panSpeed.Size = New System.Drawing.Size(212, 246)
        Me.panSpeed.TabIndex = 22
        '
        'panPower
        '
        Me.panPower.Dock = System.Windows.Forms.DockStyle.Left
        Me.panPower.Location = New System.Drawing.Point(0, 0)
        Me.panPower.Name = "panPower"
        Me.panPower.Size = New System.Drawing.Size(212, 246)
        Me.panPower.TabIndex = 21
        '
        'lvwCompare
        '
        Me.lvwCompare.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.lvwColDesc, Me.lvwColMainTest, Me.lvwColCompareTest})
        Me.lvwCompare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lvwCompare.GridLines = True
        Me.lvwCompare.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lvwCompare.Location = New System.Drawing.Point(0, 0)
        Me.lvwCompare.MultiSelect = False
        Me.lvwCompare.Name = "lvwCompare"
        Me.lvwCompare.Size = New System.Drawing.Size(632, 246)
        Me.lvwCompare.TabIndex = 20
        Me.lvwCompare.UseCompatibleStateImageBehavior = False
        Me.lvwCompare.View = System.Windows.Forms.View.Details
        Me.lvwCompare.Visible = False
        '
        'lvwColDesc
        '
        Me.lvwColDesc.Text = ""
        Me.lvwColDesc.Width = 160
        '
        'lvwColMainTest
        '
        Me.lvwColMainTest.Text = ""
        Me.lvwColMainTest.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lvwColMainTest.Width = 155
        '
        'lvwColCompareTest
        '
        Me.lvwColCompareTest.Text = ""
        Me.lvwColCompareTest.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.lvwColCompareTest.Width = 155
        '
        'mnuContextView
        '
        Me.mnuContextView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuScaleUpCtx, Me.mnuScaleDownCtx, Me.ToolStripMenuItem2, Me.mnuClrPowerCtx, Me.mnuClrTorqueCtx, Me.ToolStripMenuItem3, Me.mnuTimeModeCtx, Me.mnuTimeScalesCtx, Me.ToolStripSeparator17, Me.mnuTractorTestModePTOCtx, Me.mnuTractorTestModeEngineCtx})
        Me.mnuContextView.Name = "mnuContextView"
        Me.mnuContextView.Size = New System.Drawing.Size(156, 198)
        '
        'mnuScaleUpCtx
        '
        Me.mnuScaleUpCtx.Name = "mnuScaleUpCtx"
        Me.mnuScaleUpCtx.Size = New System.Drawing.Size(155, 22)
        Me.mnuScaleUpCtx.Text = "-Scale Up"
        '
        'mnuScaleDownCtx
        '
        Me.mnuScaleDownCtx.Name = "mnuScaleDownCtx"
        Me.mnuScaleDownCtx.Size = New System.Drawing.Size(155, 22)
        Me.mnuScaleDownCtx.Text = "-Scale Down"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(152, 6)
        '
        'mnuClrPowerCtx
        '
        Me.mnuClrPowerCtx.Name = "mnuClrPowerCtx"
        Me.mnuClrPowerCtx.Size = New System.Drawing.Size(155, 22)
        Me.mnuClrPowerCtx.Text = "-Colour Power"
        '
        'mnuClrTorqueCtx
        '
        Me.mnuClrTorqueCtx.Name = "mnuClrTorqueCtx"
        Me.mnuClrTorqueCtx.Size = New System.Drawing.Size(155, 22)
        Me.mnuClrTorqueCtx.Text = "-Colour Torque"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(152, 6)
        '
        'mnuTimeModeCtx
        '
        Me.mnuTimeModeCtx.Name = "mnuTimeModeCtx"
        Me.mnuTimeModeCtx.Size = New System.Drawing.Size(155, 22)
        Me.mnuTimeModeCtx.Text = "-Time Mode"
        '
        'mnuTimeScalesCtx
        '
        Me.mnuTimeScalesCtx.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTimeScaleCtx2, Me.mnuTimeScaleCtx5, Me.mnuTimeScaleCtx10, Me.mnuTimeScaleCtx20, Me.mnuTimeScaleCtx40, Me.mnuTimeScaleCtxDuration})
        Me.mnuTimeScalesCtx.Name = "mnuTimeScalesCtx"
        Me.mnuTimeScalesCtx.Size = New System.Drawing.Size(155, 22)
        Me.mnuTimeScalesCtx.Text = "-Time Scale"
        '
        'mnuTimeScaleCtx2
        '
        Me.mnuTimeScaleCtx2.Name = "mnuTimeScaleCtx2"
        Me.mnuTimeScaleCtx2.Size = New System.Drawing.Size(149, 22)
        Me.mnuTimeScaleCtx2.Text = "-2 minutes"
        '
        'mnuTimeScaleCtx5
        '
        Me.mnuTimeScaleCtx5.Name = "mnuTimeScaleCtx5"
        Me.mnuTimeScaleCtx5.Size = New System.Drawing.Size(149, 22)
        Me.mnuTimeScaleCtx5.Text = "-5 minutes"
        '
        'mnuTimeScaleCtx10
        '
        Me.mnuTimeScaleCtx10.Name = "mnuTimeScaleCtx10"
        Me.mnuTimeScaleCtx10.Size = New System.Drawing.Size(149, 22)
        Me.mnuTimeScaleCtx10.Text = "-10 minutes"
        '
        'mnuTimeScaleCtx20
        '
        Me.mnuTimeScaleCtx20.Name = "mnuTimeScaleCtx20"
        Me.mnuTimeScaleCtx20.Size = New System.Drawing.Size(149, 22)
        Me.mnuTimeScaleCtx20.Text = "-20 minutes"
        '
        'mnuTimeScaleCtx40
        '
        Me.mnuTimeScaleCtx40.Name = "mnuTimeScaleCtx40"
        Me.mnuTimeScaleCtx40.Size = New System.Drawing.Size(149, 22)
        Me.mnuTimeScaleCtx40.Text = "-40 minutes"
        '
        'mnuTimeScaleCtxDuration
        '
        Me.mnuTimeScaleCtxDuration.Name = "mnuTimeScaleCtxDuration"
        Me.mnuTimeScaleCtxDuration.Size = New System.Drawing.Size(149, 22)
        Me.mnuTimeScaleCtxDuration.Text = "-Test Duration"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(152, 6)
        '
        'mnuTractorTestModePTOCtx
        '
        Me.mnuTractorTestModePTOCtx.Name = "mnuTractorTestModePTOCtx"
        Me.mnuTractorTestModePTOCtx.Size = New System.Drawing.Size(155, 22)
        Me.mnuTractorTestModePTOCtx.Text = "-Tractor PTO"
        '
        'mnuTractorTestModeEngineCtx
        '
        Me.mnuTractorTestModeEngineCtx.Name = "mnuTractorTestModeEngineCtx"
        Me.mnuTractorTestModeEngineCtx.Size = New System.Drawing.Size(155, 22)
        Me.mnuTractorTestModeEngineCtx.Text = "-Tractor Engine"
        '
        'ttFormButtons
        '
        '
        'epTorqueReserve
        '
        Me.epTorqueReserve.ContainerControl = Me
        '
        'tmrAnimation
        '
        Me.tmrAnimation.Enabled = True
        Me.tmrAnimation.Interval = 55
        '
        'dsTest
        '
        Me.dsTest.DataSetName = "dataSetTest"
        Me.dsTest.Locale = New System.Globalization.CultureInfo("en-GB")
        Me.dsTest.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'DynaTestMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1012, 666)
        Me.Controls.Add(Me.rightContainer)
        Me.Controls.Add(Me.panLeft)
        Me.Controls.Add(Me.ToolStripMain)
        Me.Controls.Add(Me.StatusStripMain)
        Me.Controls.Add(Me.MenuStripMain)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStripMain
        Me.MinimumSize = New System.Drawing.Size(1000, 700)
        Me.Name = "DynaTestMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "-DynaTestMain"
        Me.StatusStripMain.ResumeLayout(False)
        Me.StatusStripMain.PerformLayout()
        Me.MenuStripMain.ResumeLayout(False)
        Me.MenuStripMain.PerformLayout()
        Me.ToolStripMain.ResumeLayout(False)
        Me.ToolStripMain.PerformLayout()
        Me.panLeft.ResumeLayout(False)
        Me.tabDetails.ResumeLayout(False)
        Me.tbpTest.ResumeLayout(False)
        Me.tbpTest.PerformLayout()
        Me.panTestDetailStatic.ResumeLayout(False)
        Me.panTestDetailStatic.PerformLayout()
        Me.panTestDetailsStaticBottom.ResumeLayout(False)
        Me.panTestDetailsStaticBottom.PerformLayout()
        Me.panTestDetailStaticPTO.ResumeLayout(False)
        Me.panTestDetailStaticPTO.PerformLayout()
        Me.panTestDetailStaticTop.ResumeLayout(False)
        Me.panTestDetailStaticTop.PerformLayout()
        Me.tbpTractor.ResumeLayout(False)
        Me.tbpTractor.PerformLayout()
        Me.panTractorTop.ResumeLayout(False)
        Me.panTractorTop.PerformLayout()
        Me.tbpCustomer.ResumeLayout(False)
        Me.tbpCustomer.PerformLayout()
        Me.tbpConditions.ResumeLayout(False)
        Me.tbpConditions.PerformLayout()
        Me.grpControl.ResumeLayout(False)
        Me.grpControl.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.panTestControlInner.ResumeLayout(False)
        Me.panTestControlInner.PerformLayout()
        CType(Me.txtControlPower, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtControlField, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.txtControlSpeed, System.ComponentModel.ISupportInitialize).EndInit()
        Me.rightContainer.Panel2.ResumeLayout(False)
        CType(Me.rightContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.rightContainer.ResumeLayout(False)
        Me.mnuContextView.ResumeLayout(False)
        CType(Me.epTorqueReserve, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsTest, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class

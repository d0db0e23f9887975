Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Globalization

Imports System.Windows.Forms
Imports System.Threading
Imports System.Drawing.Printing
Imports System.IO.Ports

Imports CalleVik
Imports CalleVik.DomainObjects
Imports CalleVik.ControlLogic
Imports CalleVik.ViewModels
Imports CalleVik.ViewModels.ViewModelEnums
Imports ChartDirector
Imports DynaTest.Controls
Imports Equin.ApplicationFramework
Imports DynaTest.DataAccess


<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class DynaTestMain
    Inherits Form

#Region " Windows Form Designer generated code "

    Private components As System.ComponentModel.IContainer

    Friend WithEvents txtContactFaxNo As System.Windows.Forms.TextBox
    Friend WithEvents lblContactMobNo As System.Windows.Forms.Label
    Friend WithEvents txtContactMobNo As System.Windows.Forms.TextBox
    Friend WithEvents lblStartTimeCustomer As System.Windows.Forms.Label
    Friend WithEvents lblContactEmail As System.Windows.Forms.Label
    Friend WithEvents lblContactTelNo As System.Windows.Forms.Label
    Friend WithEvents txtContactEmail As System.Windows.Forms.TextBox
    Friend WithEvents txtContactTelNo As System.Windows.Forms.TextBox
    Friend WithEvents lblPostCode As System.Windows.Forms.Label
    Friend WithEvents txtPostCode As System.Windows.Forms.TextBox
    Friend WithEvents lblAddress As System.Windows.Forms.Label
    Friend WithEvents txtAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblContactName As System.Windows.Forms.Label
    Friend WithEvents txtContactName As System.Windows.Forms.TextBox
    Friend WithEvents lblCustomerName As System.Windows.Forms.Label
    Friend WithEvents txtCustomerName As System.Windows.Forms.TextBox
    Friend WithEvents lblTestIDCustomerData As System.Windows.Forms.Label
    Friend WithEvents lblTestIDCustomer As System.Windows.Forms.Label
    Friend WithEvents tbpConditions As System.Windows.Forms.TabPage
    Friend WithEvents lblTractorHoursRunUnit As System.Windows.Forms.Label
    Friend WithEvents txtFuelType As System.Windows.Forms.TextBox
    Friend WithEvents lblFuelType As System.Windows.Forms.Label
    Friend WithEvents lblFuelTemperatureUnit As System.Windows.Forms.Label
    Friend WithEvents lblFuelTemperature As System.Windows.Forms.Label
    Friend WithEvents txtFuelTemperature As System.Windows.Forms.TextBox
    Friend WithEvents lblFuelFlowDesc As System.Windows.Forms.Label
    Friend WithEvents lblFuelConsumptionUnit As System.Windows.Forms.Label
    Friend WithEvents lblFuelDensityUnit As System.Windows.Forms.Label
    Friend WithEvents lblFuelConsumption As System.Windows.Forms.Label
    Friend WithEvents txtFuelConsumption As System.Windows.Forms.TextBox
    Friend WithEvents lblFuelDensity As System.Windows.Forms.Label
    Friend WithEvents lblFuelFlow As System.Windows.Forms.Label
    Friend WithEvents txtFuelDensity As System.Windows.Forms.TextBox
    Friend WithEvents txtFuelFlow As System.Windows.Forms.TextBox
    Friend WithEvents lblDurationCond As System.Windows.Forms.Label
    Friend WithEvents lblDuration As System.Windows.Forms.Label
    Friend WithEvents lblStartTimeCond As System.Windows.Forms.Label
    Friend WithEvents lblTractorHoursRun As System.Windows.Forms.Label
    Friend WithEvents txtTractorHoursRun As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblRelativeHumidity As System.Windows.Forms.Label
    Friend WithEvents txtRelativeHumidity As System.Windows.Forms.TextBox
    Friend WithEvents lblTestIDCondData As System.Windows.Forms.Label
    Friend WithEvents lblTestIDCond As System.Windows.Forms.Label
    Friend WithEvents lblTemperatureUnit As System.Windows.Forms.Label
    Friend WithEvents lblBarometricPressureUnit As System.Windows.Forms.Label
    Friend WithEvents lblAltitudeUnit As System.Windows.Forms.Label
    Friend WithEvents lblTemperature As System.Windows.Forms.Label
    Friend WithEvents txtTemperature As System.Windows.Forms.TextBox
    Friend WithEvents lblAltitude As System.Windows.Forms.Label
    Friend WithEvents lblBarometricPressure As System.Windows.Forms.Label
    Friend WithEvents txtAltitude As System.Windows.Forms.TextBox
    Friend WithEvents txtBarometricPressure As System.Windows.Forms.TextBox
    Friend WithEvents mnuTimeScaleCtx20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTimeScaleCtx40 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTimeScaleCtxDuration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuExportMultiple As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuAutoSetup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ttFormButtons As System.Windows.Forms.ToolTip
    Friend WithEvents panStateEx As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnAutomaticTestConfig As System.Windows.Forms.Button
    Friend WithEvents lbltestTypeCond As System.Windows.Forms.Label
    Friend WithEvents lblTestType As System.Windows.Forms.Label
    Friend WithEvents mnuTested As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLanguages As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLangEnglish As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLangFrench As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLangGerman As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLangSpanish As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuLangItalian As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuComms As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScaleUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuScaleDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator20 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuClrPowerView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClrTorqueView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTimeMode As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTimeScales As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTimeScale2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTimeScale5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTimeScale10 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTimeScale20 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTimeScale40 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTimeScaleDuration As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents epTorqueReserve As System.Windows.Forms.ErrorProvider
    Friend WithEvents mnuView As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuSI As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMetric As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuImperial As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMixed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTractorTestModePTO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTractorTestModeEngine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator17 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuTractorTestModePTOCtx As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTractorTestModeEngineCtx As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboTractorTestMode As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents lblEnginePTOLossPercent As System.Windows.Forms.Label
    Friend WithEvents txtEnginePTOLoss As Torrenix.CommonVBLib.NumericTextBox
    Friend WithEvents lblEnginePTOLoss As System.Windows.Forms.Label
    Friend WithEvents lblEnginePTORatedSpeedRatio As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms timer raises Tick on the UI thread, so a slow handler delays painting
    ''' and the next tick rather than running alongside them.
    ''' </summary>
    Friend WithEvents tmrAnimation As System.Windows.Forms.Timer
    Friend WithEvents mnuSpeedProgram As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents radModeSpeedProgram As System.Windows.Forms.RadioButton
    Friend WithEvents btnSpeedProgram As System.Windows.Forms.Button
    Friend WithEvents txtSpeedProgram As System.Windows.Forms.TextBox

#End Region

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so raising this before any
    ''' subscriber exists raises no error.
    ''' </summary>
    Public Event OnScreenStatusChanged As OnScreenStatusChangedEventHandler

#Region "   Constants and Structures"

    Private Const DefaultPowerTorqueScale As DynaControl.PowerTorqueScale = DynaControl.PowerTorqueScale.Five
    Private Const mcsDefaultCommPort As String = "COM1"
    ''' <summary>
    ''' A two-letter culture name; CultureInfo accepts it as a neutral culture.
    ''' </summary>
    Private Const mcsDefaultLanguage As String = "en"
    Private Const mcsDefaultWarmUp As DynoState.WarmUpPeriod = DynoState.WarmUpPeriod.Off

    ' Small edge margin for viewer.
    Private Const mcfMinMargin As Single = 20
    Private Const mciDefaultMarginEnds As Integer = 39
    Private Const mciDefaultMarginSides As Integer = 78

    ''' <summary>
    ''' String.Format fills {0}, so with "fr" the file name gets "_fr" before ".chm". Because
    ''' the string starts with a backslash, the folder path it is joined to must not end with
    ''' one, or the result holds a doubled separator.
    ''' </summary>
    Private Const mcsHelpFileLocalised As String = "\SigmaDynaTest_{0}.chm"        'Current version
    ''' <summary>
    ''' This has no placeholder, so it needs no String.Format call.
    ''' </summary>
    Private Const mcsHelpFile As String = "\SigmaDynaTest.chm"                      'Old version

    Private Const mciContextUnitPos As Integer = 0

    ' Number of sub menu items.
    Private Const mciTotalColours As Integer = 11
    ''' <summary>
    ''' With the current values the colour rows take (14 + 5) * 11 = 209 pixels. Changing any of
    ''' these three constants changes that total, and the dropdown height has to follow.
    ''' </summary>
    Private Const mciColourBarHeightPadding As Integer = 5

    ' (mciMenuHeight + mciColourBarHeightPadding) * mciTotalColours should be slightly less than
    ' the height for the colour grid dropdown.
    Private Const mciMenuHeight As Integer = 14
    Private Const mciMenuWidth As Integer = 60
    Private Const mciColourBarHeight As Integer = 5

    ''' <summary>
    ''' These strings match control field names, such as txtHighIdlekW and txtMaxTorqueNm. The
    ''' compiler does not tie them to the controls, so a control renamed in the designer has to
    ''' be renamed here as well.
    ''' </summary>
    Private Const mcsHighIdlekW As String = "txtHighIdlekW"
    Private Const mcsPTOSpeedkW As String = "txtPTOSpeedkW"
    Private Const mcsMaxPowerkW As String = "txtMaxPowerkW"
    Private Const mcsRatedPowerkW As String = "txtRatedPowerkW"
    Private Const mcsRatedTorqueNm As String = "txtRatedTorqueNm"
    Private Const mcsMaxTorqueNm As String = "txtMaxTorqueNm"

    Private Const mcsHighIdleRPM As String = "txtHighIdleRPM"
    Private Const mcsPTOSpeedRPM As String = "txtPTOSpeedRPM"
    Private Const mcsMaxPowerRPM As String = "txtMaxPowerRPM"
    Private Const mcsRatedPowerRPM As String = "txtRatedPowerRPM"
    Private Const mcsRatedTorqueRPM As String = "txtRatedTorqueRPM"
    Private Const mcsMaxTorqueRPM As String = "txtMaxTorqueRPM"
    Private Const mcsTorqueReserve As String = "txtTorqueReserve"

    Private Const mcsSerialNo As String = "txtSerialNo"
    Private Const mcsSerialNoCust As String = "txtSerialNoCust"
    Private Const mcsRegistration As String = "txtRegistration"
    Private Const mcsRegistrationCust As String = "cboRegistration"
    Private Const mcsCustomerName As String = "txtCustomerName"
    Private Const mcsMake As String = "cboMake"
    Private Const mcsModel As String = "txtModel"
    Private Const mcsStartDate As String = "txtStartDate"

    Private Const mcsFindBCust As String = "btnFindCustomer"
    Private Const mcsFindBCustTractor As String = "btnFindCustTractor"
    Private Const mcsFindBTractor As String = "btnFindTractor"

    Private Const mcsFindMCust As String = "mnuFindCustomer"
    Private Const mcsFindMCustTractor As String = "mnuFindTractor"
    Private Const mcsFindMTractor As String = "mnuFindTractorModel"

    ''' <summary>
    ''' These match the three NumericUpDown fields txtControlField, txtControlSpeed and
    ''' txtControlPower declared above, so a rename of either side has to be mirrored.
    ''' </summary>
    Private Const mcsControlField As String = "txtControlField"
    Private Const mcsControlSpeed As String = "txtControlSpeed"
    Private Const mcsControlPower As String = "txtControlPower"
    'Form updates (1.50.5-12)
    'Repeat the value change if the up/down button is pressed continuously for ~ 200ms
    Private Const mciSpinClickTime As Integer = 200
    'Unique name for port eg COM4
    Private Const mcsCommName As String = "Com"
    'Hover to select time interval in ms (1.60.8-8)
    Private Const HoverValueTimerInterval As Integer = 50
    'Minimum time between screen redraw
    Private Const HoverDialRereshInterval As Integer = 300

    ''' <summary>
    ''' "0.0" rounds to one decimal, so 45.67 becomes "45.7", and "0" rounds to a whole number.
    ''' Both use the current culture unless a provider is passed.
    ''' </summary>
    Public Const csFormatPower As String = "{0:0.0}"
    Public Const csFormatSpeed As String = "{0:0}"
    Public Const csFormatTorque As String = "{0:0}"
    Public Const csFormatPercent As String = "{0:0.0}"
    ''' <summary>
    ''' With 45.67, "kW", 2100 and "rpm" this gives "45.7" + "kW " (left aligned to 3) + " 2100"
    ''' (right aligned to 5) + "rpm" = "45.7kW  2100rpm". Without a format provider the decimal
    ''' separator follows the current culture, so a French culture prints "45,7".
    ''' </summary>
    Public Const csPowerRpmFormat As String = "{0:0.0}{1,-3}{2,5:0}{3}"
    ''' <summary>
    ''' This has the same layout as csPowerRpmFormat but no numeric format, so it is for values
    ''' that are already strings; only the padding to 3 and 5 characters is applied.
    ''' </summary>
    Public Const csPowerRpmDisplayFormat As String = "{0}{1, -3}{2,5}{3}"
    ''' <summary>
    ''' Torque is rounded to a whole number: 512.6, "Nm", 1400 and "rpm" give "513Nm  1400rpm".
    ''' </summary>
    Public Const csTorqueRpmFormat As String = "{0:0}{1,-3}{2,5:0}{3}"
    Public Const csTorqueRpmDisplayFormat As String = "{0}{1, -3}{2,5}{3}"
    ''' <summary>
    ''' The % is outside the braces, so it is printed as a literal and the value is not scaled:
    ''' 12.34 gives "12.3%". Writing it inside the format, as {0:0.0%}, would multiply the value
    ''' by 100.
    ''' </summary>
    Public Const csBackupRatioFormat As String = "{0:0.0}%"
    ''' <summary>
    ''' The unit is padded on the right to 5 characters: 540.4 and "Nm" give "540Nm   ", so the
    ''' trailing spaces are part of the result.
    ''' </summary>
    Public Const csValueUnitFormat As String = "{0:0}{1,-5}"
    Public Const csValueUnitDisplayFormat As String = "{0}{1,-5}"
    ''' <summary>
    ''' This is the same as csValueUnitFormat with one decimal place: 87.24 and "%" give "87.2%
    ''' ".
    ''' </summary>
    Public Const csPercentUnitFormat As String = "{0:0.0}{1,-5}"
    Public Const ciDefaultSpeedSteps As Integer = 50

#End Region

#Region "   Class Level Declarations"

    Private mclsRegAvailableCommPorts As Torrenix.CommonVBLib.torrenixRegistry
    Private mclsComms As SerialComms
    ' Initialise instrumentation timer
    ''' <summary>
    ''' HoverDialRereshInterval is 300 ms and HoverValueTimerInterval is 50 ms, so one minimum
    ''' redraw gap spans six hover ticks.
    ''' </summary>
    Private m_lastDialRefresh As Integer
    Private m_hoverValueReset As Boolean

    Private mfrmSplash As frmAbout
    Private mfrmRegistration As frmActivation

    Private m_graph As DynaTest.Controls.DynaGraphRenderer
    Private m_powerDial As DynaTest.Controls.DynaDialRenderer
    Private m_speedDial As DynaTest.Controls.DynaDialRenderer
    Private m_torqueDial As DynaTest.Controls.DynaDialRenderer
    Private m_graphChartViewer As ChartDirector.WinChartViewer
    Private m_powerChartViewer As ChartDirector.WinChartViewer
    Private m_speedChartViewer As ChartDirector.WinChartViewer
    Private m_torqueChartViewer As ChartDirector.WinChartViewer
    'Do not redraw for every single new data on the graph (1.52b)
    'Try to update dial at a fixed rate (1.52b)

    Private m_powerColourGrid As ToolStripColourGrid
    Private m_powerCtxColourGrid As ToolStripColourGrid
    Private m_torqueColourGrid As ToolStripColourGrid
    Private m_torqueCtxColourGrid As ToolStripColourGrid
    Private m_powerColourMenu As System.Windows.Forms.ToolStripMenuItem
    Private m_powerCtxColourMenu As System.Windows.Forms.ToolStripMenuItem
    Private m_torqueColourMenu As System.Windows.Forms.ToolStripMenuItem
    Private m_torqueCtxColourMenu As System.Windows.Forms.ToolStripMenuItem

    Private mclsCustomer As clsInfoCustomer
    Private mclsTractor As clsInfoTractorModel
    Private mclsCustTractor As clsInfoTractor
    'Contains all previous tests for that tractor  or customer.
    'Current test will always be last on the list. 
    Private mclsTestInfoCompare As clsInfoTest

    Private mclsTester As clsInfoTester
    Private mclsMakeList As clsInfoMake

    Private mclsAuthorise As Torrenix.Authorise.Authorise
    Private mclsSpeedProgram As clsSpeedProgram
    Private mpsPrnSetting As PrinterSettings
    Private mdlgPrintPreview As PrintPreviewDialog
    Private mclsTestRep As TestReport

    Private _printViewModel As PrintViewModel

    ' Unit enums. Needed for program logic in selecting the speed mode
    Private _enGearBoxMode As DynoState.GearBoxMode?

    Private _viewModel As IDynaMainViewModel
    Private _masterDataViewModel As IMasterDataViewModel
    Private _databaseLocation As DatabaseLocation

    Private _manufacturersComboDataSetView As AggregateBindingListView(Of ManufacturerDO)

    ''' <summary>
    ''' A BindingList raises ListChanged when items are added or removed, so a view built on it
    ''' refreshes without rebinding.
    ''' </summary>
    Private _manufacturersAdditionalItems As BindingList(Of ManufacturerDO)

    ' Track the window state before entering minimized.
    Private menLastWindowState As FormWindowState

    ''' <summary>
    ''' Moving Position on a BindingManagerBase moves every control bound through it to the same
    ''' row, so all text boxes bound this way show one record at a time.
    ''' </summary>
    Private mbmbTextControls As BindingManagerBase
    Private meprDyno As ErrorProvider

    ''' <summary>
    ''' These start as Nothing. A format call given Nothing as its provider falls back to the
    ''' current culture, so output then depends on the machine's regional settings.
    ''' </summary>
    Private mnfiOneDp As NumberFormatInfo
    Private mnfiZeroDp As NumberFormatInfo

    Private m_lastXlocation As Integer
    Private m_lineCount As Integer

    'Form updates (1.52b)
    'Form updates (1.50.5-12)
    'When a new page is started the ID in the main screen is updated. However when the new
    'data comes along the old data may be displayed with the old test ID. Keep track of the
    'ID when the new test has properly started (data comes along with a new dteStartTime)

    'Form updates (1.52b)
    Private muTestDetails As clsInfoTest.TestDetails

    'Each part of the test should have a state. For example:
    '   Test running and test being viewed and not changed
    '   Test running and test being viewed that is the same as the test that is running and has been amended.
    Private meScreenStatus As ScreenStatus
    Private mbChanged As Boolean

    'Form updates (1.52b)
    Private msCommPort As String
    'Form updates (1.51.35-03)
    Private msCommPortTorrenixDescription As String
    Private m_compareMode As Boolean

    'Only display new data when test is running (1.52b)
    'Form updates (1.60.8-18)
    'Form updates (1.60.8-35)
    'Form updates (1.50.5-Version 3)
    Private muDynoMode As DynoState.DynoMode  'This is used in deciding when the graph will be displayed or not.
    'Form updates (1.61.13-06)
    Private muDynoTestDetails As DynoState.DynoData

    'Form updates (1.50.5-Version 3)
    'Can be either English, French, German etc (1.52b)
    Private msLanguage As String                'Is multilingual version.
    'Form updates (1.51.35-45)
    Private m_engineMode As Boolean
    'Form updates (1.51.35-175)
    'Form updates (1.51.35-175)
    Private m_speedMode As DynoState.ConnectionType = DynaControl.DefaultSpeedMode
    'Form updates (1.50.5-Version 3)
    Private m_powerTorqueScale As DynaControl.PowerTorqueScale
    'Form updates (1.51.22-112)
    Private mbRatedSpeed As Boolean
    Private muRatedSpeedEngine As OleDatabase.DBinteger
    Private muRatedSpeedPTO As OleDatabase.DBinteger
    'Form updates (1.51.22-115)
    Private mbPTOUsed As Boolean
    Private mfEngineRatio As Single
    'Form updates (1.51.35-03)
    Private mbPrinterSetup As Boolean
    Private mbPrintingDyno As Boolean
    'Form updates (1.50.5-04)
    Private mbIsMetric As Boolean
    'Form updates (1.52b)  This is used to correctly define the warmup time
    Private meWarmUpPeriod As DynoState.WarmUpPeriod
    'Show the trend line difference colour (1.52b)
    Private mclrPower As System.Drawing.Color
    ''' <summary>
    ''' Like mclrPower, this is a Color structure: unset, it holds Color.Empty rather than
    ''' Nothing, so test IsEmpty instead of IsNothing.
    ''' </summary>
    Private mclrTorque As System.Drawing.Color
    Private mnuClrPowerViewState As System.Windows.Forms.ToolStripMenuItem
    Private mnuClrPowerCtxState As System.Windows.Forms.ToolStripMenuItem
    Private mnuClrTorqueViewState As System.Windows.Forms.ToolStripMenuItem
    Private mnuClrTorqueCtxState As System.Windows.Forms.ToolStripMenuItem
    'Form updates (1.60.8-10). The information on the screen is killed in two situations. 
    'These are on a new test or an error. There is a temporary buffer between this thread and the retrieved data
    'thread to prevent all data from appearing on the screen. This is a boolean flag that locks the value. There
    'is no need to return the value as this process is only one way and is irreversible.
    Private muTestReport As ReportStyle

#End Region

End Class

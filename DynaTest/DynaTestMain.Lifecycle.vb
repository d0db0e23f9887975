' Sets up and tears down the main dyno test window. The constructor loads the customer, tractor
' and manufacturer collections, shares them with CustomerTractorDO and with any default view
' models it builds, subscribes to the test navigation commands, and runs SetupScreen. Load checks
' registration or the trial period. Only when that check passes does it size the graph and dials,
' restore the time scale, start the instrumentation timer, show the form, close the splash and
' reapply the comm port; otherwise it closes the splash and the form. Load then ties menu enabled
' states and check marks to view model commands and events. Closing asks ExitTestOk first, then
' stops the timer, any running test and the comms in that order.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Data.SqlClient
Imports System.Threading
Imports Equin.ApplicationFramework

Imports CalleVik
Imports CalleVik.DomainObjects
Imports CalleVik.ViewModels
Imports CalleVik.Services
Imports CalleVik.Commands
Imports CalleVik.Utils

Imports CalleVik.DomainCollections
Imports DynaTest.DataAccess

Imports Torrenix.CommonVBLib
Imports Torrenix.CommBase
Imports Torrenix.ByteManip


Imports DynaGraph
Imports Authorise


Imports DynaTest.My.Resources

Imports DynaTest.Controls

Partial Public Class DynaTestMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Reads the "DynaTest.Dyno" resources from this assembly for the error texts and captions
    ''' shown by this form.
    ''' </summary>
    Private mresStrings As New System.Resources.ResourceManager("DynaTest.Dyno", GetType(DynaTestMain).Module.Assembly)

    Private m_autoRepeatWait As New System.Timers.Timer

    ''' <summary>
    ''' Started in Load only once loading may continue, and stopped first in FormClosing before the
    ''' comms are closed.
    ''' </summary>
    Private m_instrumentationTimer As New System.Timers.Timer

    Private m_hoverValueTimer As New System.Windows.Forms.Timer

    Dim mfrmCommsWarning As New frmMessage                                      'A form for communication fail display
    Dim mfrmAppWarning As New frmMessage                                        'A form for general message communication to the screen
    Dim mfrmCommsError As New frmMessage                                        'A form for displaying communication errors to the operator
    Dim mfrmPTOModeWarning As New frmMessage
    Dim mfrmEnumeratedWarning As New frmEnumerated                              'Form to display the enumeration warning text

    Private _graphUpdateRequired As Boolean = True
    Private _powerDialUpdateRequired As Boolean = True
    Private _speedDialUpdateRequired As Boolean = True
    Private _torqueDialUpdateRequired As Boolean = True
    Private _graphUpdateRequiredLock As New Object()
    Private _dialUpdateRequiredLock As New Object()

    Private m_powerColourDlg As New System.Windows.Forms.ColorDialog
    Private m_torqueColourDlg As New System.Windows.Forms.ColorDialog

    ''' <summary>
    ''' Declared WithEvents so their events can be handled with Handles clauses; mclsDynoState is
    ''' also used in FormClosing to stop a running test.
    ''' </summary>
    Private WithEvents mclsTestInfoMain As clsInfoTest
    Private WithEvents mclsDynoState As DynoState

    Private mprnTestReport As New Drawing.Printing.PrintDocument
    Private mdlgPageSetup As New PageSetupDialog
    Private WithEvents mdlgPrint As frmPrintDialog

    'extra items for the manufacturer

    'Last Window state

    'Loading Data
    Private mbLoadingData As Boolean = False

    Private CommPortList As New clsComPortList
    Private miTestID As Integer = -1

    Private miLastTestID As Integer = -1
    Private mbCommsOnline As Boolean = False
    Private mbCommsChanging As Boolean = False
    Private mbStableData As Boolean = False
    Private mbTestRunning As Boolean = False
    Private mbDynoWarning As Boolean = False
    Private mbDynoError As Boolean = False
    Private mclsUnit As New clsUnit
    Private miTotalTests As Integer = 0

    Private m_ManufacturerMode As Boolean = False


    Private _killDataLock As New Object()
    Private _killSummaryData As Boolean = False

    ''' <summary>
    ''' The first entry is the default language constant, followed by the French, German and Spanish
    ''' culture codes.
    ''' </summary>
    Private msLanguages() As String = {mcsDefaultLanguage, "fr", "de", "es"}


    ''' <summary>
    ''' Both view model parameters are only read, never assigned back, and a Nothing argument makes
    ''' the constructor build a default instance from the repositories at dbLocation.
    ''' </summary>
    Public Sub New(ByVal dbLocation As DatabaseLocation, ByRef viewModel As IDynaMainViewModel, ByRef masterDataViewModel As IMasterDataViewModel)
        InitializeComponent()

        _databaseLocation = dbLocation

        Dim customers As CustomerCollection
        Dim customerRepository As New RepositoriesImpl.CustomerRepository(_databaseLocation)
        customers = New CustomerCollection(customerRepository)
        ' Customers and tractors are loaded before being assigned to the shared CustomerTractorDO
        ' properties, and the same instances are later handed to the master data view model.
        customers.Load(False)

        Dim tractors As TractorCollection
        Dim tractorRepository As New RepositoriesImpl.TractorRepository(_databaseLocation)
        tractors = New TractorCollection(tractorRepository)
        tractors.Load(False)

        CustomerTractorDO.CustomerCollection = customers
        CustomerTractorDO.TractorCollection = tractors

        Dim manufacturers As ManufacturerCollection
        Dim manufacturerRepository As New RepositoriesImpl.ManufacturerRepository(_databaseLocation)
        manufacturers = New ManufacturerCollection(manufacturerRepository)
        manufacturers.Load(False)

        ' Starts empty; no manufacturers are added to it here.
        _manufacturersAdditionalItems = New BindingList(Of ManufacturerDO)()

        _viewModel = viewModel
        ' The default view model receives the manufacturer collection loaded just above.
        If _viewModel Is Nothing Then
            _viewModel = New DynaMainViewModel(dbLocation, manufacturers, New StringResource(), New clsSimpleLog())
        End If

        _masterDataViewModel = masterDataViewModel
        ' The default master data view model also loads the customer-tractor links and reuses the
        ' customers, tractors and manufacturers already loaded, so no second copy is read.
        If _masterDataViewModel Is Nothing Then
            Dim icons As New IconResource()
            Dim customerTractors As CustomerTractorCollection
            Dim customerTractorRepository As New RepositoriesImpl.CustomerTractorRepository(_databaseLocation)
            customerTractors = New CustomerTractorCollection(customerTractorRepository)
            customerTractors.Load(False)
            _masterDataViewModel = New MasterDataViewModel(New StringResource(), icons, New clsSimpleLog(), customerTractors, customers, tractors, manufacturers)
        End If

        AddHandler _viewModel.PropertyChanged, AddressOf OnViewModelPropertyChanged

        ' All five navigation commands share one Executing handler and one Execute handler, so
        ' every way of moving between tests goes through the same code.
        AddHandler _viewModel.NavigateToFirstTestCommand.ExecutingCommand, AddressOf When_NavigateToATestCommand_Executing
        AddHandler _viewModel.NavigateToFirstTestCommand.ExecuteCommand, AddressOf When_NavigateToATestCommand_Execute
        AddHandler _viewModel.NavigateToPreviousTestCommand.ExecutingCommand, AddressOf When_NavigateToATestCommand_Executing
        AddHandler _viewModel.NavigateToPreviousTestCommand.ExecuteCommand, AddressOf When_NavigateToATestCommand_Execute
        AddHandler _viewModel.NavigateToNextTestCommand.ExecutingCommand, AddressOf When_NavigateToATestCommand_Executing
        AddHandler _viewModel.NavigateToNextTestCommand.ExecuteCommand, AddressOf When_NavigateToATestCommand_Execute
        AddHandler _viewModel.NavigateToLastTestCommand.ExecutingCommand, AddressOf When_NavigateToATestCommand_Executing
        AddHandler _viewModel.NavigateToLastTestCommand.ExecuteCommand, AddressOf When_NavigateToATestCommand_Execute
        AddHandler _viewModel.NavigateToTestCommand.ExecutingCommand, AddressOf When_NavigateToATestCommand_Executing
        AddHandler _viewModel.NavigateToTestCommand.ExecuteCommand, AddressOf When_NavigateToATestCommand_Execute

        AddHandler Me.OnScreenStatusChanged, AddressOf When_ScreenStatusChanged

        Dim portList As New clsComPortList()

        Try
            ' A False result logs the exit and ends the process at once with Environment.Exit,
            ' which skips the normal form closing path; an exception is shown as a screen-load
            ' error instead.
            If Not SetupScreen() Then
                gclsLog.LogMessage("Setup Screen Exit", False, True)
                Environment.Exit(0)
            End If
        Catch ex As Exception
            ex.Source = "DynaTestMain:SetupScreen:"
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eScreenLoad") & ":" & Text, mresStrings.GetString("tError"), True)
        End Try
    End Sub

    Private Sub rightContainer_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles rightContainer.SplitterMoved
        SizeGraphAndDial()
    End Sub

    Private Sub frmDyno_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Stays False unless a branch below sets it, so an exception during the check also leads
        ' to the form being closed.
        Dim continueLoad As Boolean = False
        Try
            Me.Cursor = Cursors.AppStarting

            Try
                Dim message As String
                Dim ticks As Long
                Dim firstRun As DateTime
                Dim trialExpired As Boolean = True

                ' A non-empty Registration setting skips the trial check entirely.
                If Not String.IsNullOrEmpty(My.Settings.Registration) Then
                    continueLoad = True
                Else
                    Try
                        ' FirstRun holds DateTime ticks as a hex string; if it cannot be parsed,
                        ' MinValue is used, the elapsed day count becomes far above 30 and the
                        ' trial counts as expired.
                        ticks = ByteConvert.ParseHexString(My.Settings.FirstRun)
                        firstRun = New DateTime(ticks)
                    Catch ex As Exception
                        firstRun = DateTime.MinValue
                    End Try

                    ' Example: a first run 10 days ago takes Case Else and reports 20 days left;
                    ' 29 days gives the one-day message; 30 gives the last-day message; 31 or more
                    ' is expired. A first-run date in the future gives a negative count, which
                    ' also passes and reports more than 30 days left.
                    If DateDiff(DateInterval.Day, firstRun, Today) <= 30 Then
                        Select Case DateDiff(DateInterval.Day, firstRun, Today)
                            Case 29
                                message = String.Format(gclsLog.GetString("iTrialExpireOneDay"), Environment.NewLine, gclsLog.GetString("iApplicationAbout"))
                            Case 30
                                message = String.Format(gclsLog.GetString("iTrialExpireLastDay"), Environment.NewLine, gclsLog.GetString("iApplicationAbout"))
                            Case Else
                                message = String.Format(gclsLog.GetString("iTrialWarnExpire"), 30 - DateDiff(DateInterval.Day, firstRun, Today), Environment.NewLine, gclsLog.GetString("iApplicationAbout"))
                        End Select
                        trialExpired = False
                    Else
                        message = String.Format(gclsLog.GetString("iTrialExpired"), Environment.NewLine, gclsLog.GetString("iApplicationAbout"))
                    End If

                    ' Answering Yes opens the registration dialog, and loading continues if a
                    ' registration is now stored or the trial is still running. Answering No
                    ' continues only while the trial is running, so an expired trial with No
                    ' closes the form.
                    If gclsLog.Message(MsgBoxStyle.YesNo Or MsgBoxStyle.Information, message, "iActivation", False) = MsgBoxResult.Yes Then
                        mfrmRegistration.ShowDialog()
                        If Not String.IsNullOrEmpty(My.Settings.Registration) Then
                            continueLoad = True
                        ElseIf Not trialExpired Then
                            continueLoad = True
                        End If
                    ElseIf Not trialExpired Then
                        continueLoad = True
                    End If
                End If
            Catch ex As Exception
                ex.Source = "Registration2:"
                gclsLog.Message(ex, MsgBoxStyle.Exclamation, "eScreenLoad", "iError", True)
            End Try

            If continueLoad Then
                SizeGraphAndDial()

                ' Each time scale menu item's Tag must hold a boxed TimeScale for the DirectCast
                ' to succeed. Clicking the matching item applies the saved mode through that
                ' item's own click handler, and if no item matches, nothing is clicked.
                Dim timeScaleMode As DynaGraph.TimeScale = CType(My.Settings.TimeScaleMode, DynaGraph.TimeScale)
                For Each item As ToolStripMenuItem In mnuTimeScales.DropDownItems
                    If timeScaleMode = DirectCast(item.Tag, DynaGraph.TimeScale) Then
                        item.PerformClick()
                        Exit For
                    End If
                Next

                m_instrumentationTimer.Start()
                MyBase.Show()
                mfrmSplash.Close()

                Try
                    ' Assigning the property to itself runs its setter again with the current
                    ' port. Any failure is wrapped in an ApplicationException and reported by the
                    ' outer handler as a screen-load error.
                    CommPort = CommPort
                Catch ex As Exception
                    ex.Source = "OpenCommPort:"
                    Throw New ApplicationException(mresStrings.GetString("eOccurred"), ex)
                End Try
            Else
                mfrmSplash.Close()
                Close()
            End If

            Dim unitsSize As Size = cboUnits.Size
            ' Only the width is changed; the combo keeps its designer height.
            unitsSize.Width = 125
            cboUnits.Size = unitsSize

            ' Each handler keeps the main menu item and its context menu twin in step with the
            ' command's CanExecute value.
            AddHandler _viewModel.DisplayScaleCommands.ScaleUpCommand.CanExecuteCommandChanged,
                Sub(ev As CanExecuteCommandChangedEventArgs)
                    mnuScaleUp.Enabled = ev.CanExecute
                    mnuScaleUpCtx.Enabled = ev.CanExecute
                End Sub
            AddHandler _viewModel.DisplayScaleCommands.ScaleDownCommand.CanExecuteCommandChanged,
                Sub(ev As CanExecuteCommandChangedEventArgs)
                    mnuScaleDown.Enabled = ev.CanExecute
                    mnuScaleDownCtx.Enabled = ev.CanExecute
                End Sub
            AddHandler _viewModel.TractorTestEngineModeSetCommand.CanExecuteCommandChanged,
                Sub(ev As CanExecuteCommandChangedEventArgs)
                    mnuTractorTestModeEngine.Enabled = ev.CanExecute
                    mnuTractorTestModeEngineCtx.Enabled = ev.CanExecute
                End Sub
            AddHandler _viewModel.TractorTestPTOModeSetCommand.CanExecuteCommandChanged,
                Sub(ev As CanExecuteCommandChangedEventArgs)
                    mnuTractorTestModePTO.Enabled = ev.CanExecute
                    mnuTractorTestModePTOCtx.Enabled = ev.CanExecute
                End Sub

            ' Sets the initial states now, so the menus are right before any
            ' CanExecuteCommandChanged event arrives.
            mnuTractorTestModeEngine.Enabled = _viewModel.TractorTestEngineModeSetCommand.CanExecute
            mnuTractorTestModeEngineCtx.Enabled = _viewModel.TractorTestEngineModeSetCommand.CanExecute
            mnuTractorTestModePTO.Enabled = _viewModel.TractorTestPTOModeSetCommand.CanExecute
            mnuTractorTestModePTOCtx.Enabled = _viewModel.TractorTestPTOModeSetCommand.CanExecute

            ' Two separate handlers on the same event: this one turns manufacturer mode on when
            ' the test type is an engine type and off otherwise, and the next one refreshes the
            ' menu check marks.
            AddHandler _viewModel.TestType.TestTypeChanged,
                Sub(o As Object, ev As TestTypeChangedEventArgs)
                    ManufacturerMode = _viewModel.TestType.IsEngineTestType()
                End Sub
            AddHandler _viewModel.TestType.TestTypeChanged,
                Sub(o As Object, ev As TestTypeChangedEventArgs)
                    TractorTestModeSetMenuCheckMarks()
                End Sub
            AddHandler _viewModel.TractorTestModeActive.TractorTestModeChanged,
                Sub(o As Object, ev As TractorTestModeChangedEventArgs)
                    ' Persists every tractor mode change, so the next Load restores it through
                    ' TractorTestModeDesired below.
                    My.Settings.TractorModeEngine = _viewModel.TractorTestModeActive.IsTractorEngineMode()
                End Sub
            AddHandler _viewModel.TractorTestModeActive.TractorTestModeChanged,
                Sub(o As Object, ev As TractorTestModeChangedEventArgs)
                    TractorTestModeSetMenuCheckMarks()
                End Sub

            TractorTestModeSetMenuCheckMarks()

            ' IIf evaluates both choices and returns Object, so CType is needed under Option
            ' Strict to get back a TractorTestMode.
            _viewModel.TractorTestModeDesired.TractorTestMode = CType(IIf(My.Settings.TractorModeEngine, TractorTestMode.TractorEngine, TractorTestMode.TractorPTO), TractorTestMode)

            ' Re-evaluates the commands after the desired mode is set, so their change events
            ' update the menus wired above.
            _viewModel.TractorTestEngineModeSetCommand.QueryCanExecute(Me)
            _viewModel.TractorTestPTOModeSetCommand.QueryCanExecute(Me)
            _viewModel.TestTypeEngineSetCommand.QueryCanExecute(Me)
        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eScreenLoad"), mresStrings.GetString("tError"), False)
        Finally
            ' Restores the cursor whether loading succeeded, closed the form or failed.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub frmDyno_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' ExitTestOk returning False cancels the close and leaves everything running.
        e.Cancel = Not ExitTestOk()
        If Not e.Cancel Then
            Try
                m_instrumentationTimer.Stop()
                ' Comms are touched only when the object exists and is online. Any enabled test is
                ' stopped before the port is closed, so the stop is still sent over an open port.
                If Not IsNothing(mclsComms) AndAlso CommsOnline Then
                    If mclsDynoState.TestEnabled Then
                        mclsDynoState.StopTest()
                    End If
                    mclsComms.Close()
                End If
            Catch ex As CommPortException
                ' Only CommPortException is caught here; other exceptions from the shutdown steps
                ' are not handled in this method.
                ex.Source &= ":DynaTestMain:Comms"
                ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, String.Format(mresStrings.GetString("eCloseComm"), CommPort), "tError", True)
            End Try
        End If
    End Sub

    Private Sub frmDyno_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Resizing is skipped while minimized, and menLastWindowState therefore only ever records
        ' a normal or maximized state.
        If WindowState <> FormWindowState.Minimized Then
            SizeGraphAndDial()
            menLastWindowState = WindowState
        End If
    End Sub
End Class

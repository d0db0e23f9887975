Imports Torrenix.CommonVBLib
Imports Torrenix.ByteManip
Imports Torrenix.CalleVik
Imports Torrenix.CalleVik.ErrorMessage
Imports Torrenix.DataAccess
Imports System.Collections
Imports System.IO.Ports
Imports Torrenix.CommBase
Imports CalleVik.DomainObjects

''' <summary>
''' Controls the dyno from a background timer. Instrumentation_Tick decodes queued status
''' packets and runs the test state machine. DynoInfo holds the outgoing control packet.
''' DynoAsync runs warm-up, bed-in and speed programs on their own thread. Rows go to tTestData
''' through the OleDBConnect connection inherited from OleDatabase.
''' </summary>
Public Class DynoState
    Inherits OleDatabase

    ''' <summary>
    ''' Raw packet integers are multiplied by these and rounded to the matching ci…DP places.
    ''' </summary>
    Public Const cfPowerMultiplier As Single = 0.01 '2DP
    Public Const cfSpeedMultiplier As Single = 0.1 '1DP
    Public Const cfTorqueMultiplier As Single = 0.1 '1DP
    Public Const cfPercentMultiplier As Single = 0.01 '2dp
    Public Const cfFieldMultiplier As Single = 0.1 '1DP
    Public Const ciPowerDP As Integer = 2
    Public Const ciSpeedDP As Integer = 1
    Public Const ciTorqueDP As Integer = 1
    Public Const ciPercentDP As Integer = 2
    Public Const ciFieldDP As Integer = 1
    ''' <summary>
    ''' Period in ms for the manual save throttle, warm-up steps, SetAndWait checks and the
    ''' print timer.
    ''' </summary>
    Private Const mciDefaultTimeUpdate As Integer = 500
    ' These constants are used for checking the consistency of the connection between
    ' the software and the dyno.
    Public Const ErrorCountThreshold As Integer = 1000
    ''' <summary>
    ''' Counts instrumentation ticks for the link check. StopTest also uses it as a sleep of 300
    ''' ms.
    ''' </summary>
    Public Const ErrorCheckTickInterval As Integer = 300
    Public Const ciDynoTimeOut As Integer = 1000

    ' These constants are the maximum values that can be 
    ' sent to the dyno. 
    ' Remember these constants should be in SI units
    Private Const mciDynoMaxPower As Integer = 655
    ''' <summary>
    ''' Cap for speed set-points and the seed for lowest-speed tracking.
    ''' </summary>
    Private Const mciDynoMaxSpeed As Integer = 6553
    Private Const mceDefaultConnectionType As ConnectionType = ConnectionType.Pto1000
    ''' <summary>
    ''' 499, so a manual save is allowed once 500 ms have passed since the last one.
    ''' </summary>
    Private Const mciManualUpdateInterval As Integer = mciDefaultTimeUpdate - 1

    '*** INPUT PACKET BIT MAPS TO YIELD THE RAW DYNODATA ************************
    ' *** BIT LOCATIONS IN BITARRAY FOR THE STATUS BIT FIELDS
    Private Const mciBitOffsetEnabled As Integer = 0

    Private Const mciBitOffsetUnits As Integer = 2
    Private Const mciBitOffsetControlMode As Integer = 5
    Private Const mciBitOffsetRatedRpm As Integer = 6
    Private Const mciBitOffsetPrint As Integer = 7
    Private Const mciBitOffsetReport As Integer = 9
    Private Const mciBitOffsetLanguage As Integer = 12

    ' *** BIT LOCATIONS IN BITARRAY FOR THE mode BIT FIELDS
    Private Const mciBitOffsetRunningOK As Integer = 0

    Private Const mciBitOffsetError As Integer = 1
    Private Const mciBitOffsetResetRequired As Integer = 2
    Private Const mciBitOffsetGearBoxMode As Integer = 4 'uses next two bits
    Private Const mciBitOffsetSetupEnabled As Integer = 5
    Private Const mciBitOffsetPrinterEnabled As Integer = 6
    Private Const mciBitOffsetReserve As Integer = 7

    ' *** BIT LOCATIONS IN BITARRAY FOR THE MSB of the EXTRA STATUS
    Private Const mciBitOffsetStableData As Integer = 0

    Private Const mciBitOffsetOverspeedWarning As Integer = 1
    Private Const mciBitOffsetBusyPrinting As Integer = 2
    Private Const mciBitOffsetPTO1000 As Integer = 3

    ' *** BIT LOCATIONS IN BITARRAY FOR THE LSB of the STATUS
    Private Const mciBitOffsetPTOGuardOpen As Integer = 15

    Private Const mciBitOffsetAlternatorOverspeed As Integer = 14
    Private Const mciBitOffsetTopDoorOpen As Integer = 13
    Private Const mciBitOffsetNoMessagesAtDyn As Integer = 12
    Private Const mciBitOffsetFanOverload As Integer = 11
    Private Const mciBitOffsetBlowerOverload As Integer = 10
    Private Const mciBitOffsetGearBoxSwitchFault As Integer = 9
    Private Const mciBitOffsetPhaseInbalance As Integer = 8
    Private Const mciBitOffsetOilPressureLow As Integer = 7
    Private Const mciBitOffsetElementsTooHot As Integer = 6
    Private Const mciBitOffsetWindingsTooHot As Integer = 5
    Private Const mciBitOffsetVoltageTooHigh As Integer = 4
    Private Const mciBitOffsetOverVoltModuleFault As Integer = 3
    Private Const mciBitOffsetFieldMOSFEThot As Integer = 2
    Private Const mciBitOffsetFieldCurrentTooHigh As Integer = 1
    Private Const mciBitOffsetInstrumentationFault As Integer = 0

    ' *** BYTE POSITIONS IN THE PACKET BUFFER OF VARIOUS DATA ITEMS
    Private Const mciByteOffsetBackupRatio As Integer = 1
    Private Const mciByteOffsetMaxTorqueSpeed As Integer = 3
    Private Const mciByteOffsetMaxTorque As Integer = 5
    Private Const mciByteOffsetPTOSpeed As Integer = 7
    Private Const mciByteOffsetPTOPower As Integer = 9
    Private Const mciByteOffsetMaxPowerSpeed As Integer = 11
    Private Const mciByteOffsetMaxPower As Integer = 13
    Private Const mciByteOffsetHighIdleSpeed As Integer = 15
    Private Const mciByteOffsetHighIdlePower As Integer = 17
    Private Const mciByteOffsetPower As Integer = 19
    Private Const mciByteOffsetSpeed As Integer = 21
    Private Const mciByteOffsetFieldExcitation As Integer = 23
    Private Const mciByteOffsetMode As Integer = 25
    Private Const mciByteOffsetExtraStatus As Integer = 26
    ''' <summary>
    ''' The status word spans this byte and byte 28.
    ''' </summary>
    Private Const mciByteOffsetStatus As Integer = 27

    ''' <summary>
    ''' Raised from CheckError_Tick on the timer thread.
    ''' </summary>
    Public Event CommsErrors(ByVal Sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Passed on from SerialComms.RxException on the thread that raised it.
    ''' </summary>
    Public Event CommsRxException(ByVal Sender As Object, ByVal e As SerialComms.DynoEventArgs)

#Region "Events associated with PrintingOnDyno"
    ''' <summary>
    ''' Raised from PrintDyno_Tick on the UI thread.
    ''' </summary>
    Public Event PrintingOnDyno(ByVal Sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)
#End Region

#Region "Events associated with Warm Up Test"
    ' The WarmUpComplete event is called when the warmup test has completed. 
    ' The event is raised because due to race conditions the warmup thread could
    ' change the wrong variable if the user selects the same test twice for a warm up
    Private Sub OnWarmUpCompleting(ByVal Sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)
        RaiseEvent WarmUpCompleting(Sender, e)

    End Sub
    Public Event WarmUpComplete(ByVal Sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)
    ''' <summary>
    ''' Raised on the DynoAsync thread from StopAndStartTest.
    ''' </summary>
    Public Event WarmUpCompleting(ByVal Sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)

    Private Sub OnWarmUpComplete(ByVal Sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)
        RaiseEvent WarmUpComplete(Sender, e)

    End Sub

#End Region

#Region "Events Associated with BedIn "
    ' It should be noted that the BedInPreTestComplete is called when the 
    ' 1) The warm up has completed
    ' 2) The mendate that the engine is up to speed has been met.
    ' e.InProgress indicates that the TestState is BedInSettleTime and 
    ' will allow all dialogs to be closed and the real part pf the bedin
    ' test will start
    Public Event BedInPreTestComplete(ByVal Sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)
    ' The BedinComplete event is raised when the BedInTest has completed. 
    Public Event BedInComplete(ByVal Sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)

    Private Sub OnBedInComplete(ByVal e As DynoTestStateEventArgs)
        RaiseEvent BedInComplete(Me, e)
    End Sub
#End Region

#Region "Events Associated with SpeedProgram"
    ' The SpeedProgramComplete event is raised when the speed program has completed. 
    Public Event SpeedProgramComplete(ByVal Sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)

    Private Sub OnSpeedProgramComplete(ByVal e As DynoTestStateEventArgs)
        RaiseEvent SpeedProgramComplete(Me, e)
    End Sub
#End Region


#Region "Event Associated with resetting the test data "
    '' The TestDataReset Event is raised whenever a wantr up or bedin test is started. 
    Public Event TestDataReset(ByVal Sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)
#End Region

    Private trdCommsMonitor As System.Threading.Thread = Nothing
    Private mclsDynoAsync As DynoAsync

    Protected mclsDynoInfo As DynoInfo
    Private mtmrInstrumentation As New System.Timers.Timer
    Private mtmrPrintDyno As New System.Windows.Forms.Timer


    Private m_dynoStateSerialComms As SerialComms    ' carries out the comms and frame assembly
    Private mdbcInsert As OleDb.OleDbCommand
    Private mclsLogFile As LogFile

    Private mfSetPoint As Single
    ' Variables associated with the warm up test
    Private m_warmUpStartTick As Integer
    Private m_warmUpTime As Integer

    ' Variables associated with checking the consistency of the 
    ' comms link 
    Private m_rxExceptions As Integer
    Private m_rxUnknownMessageType As Integer
    Private m_rxWaitTooLong As Integer
    Private m_rxResyncDLE As Integer
    Private m_rxBccCheckFail As Integer
    Private m_rxPacketTooLong As Integer
    Private m_lastRxTotalErrors As Integer = 0
    Private m_startTickCount As Integer

    Private m_saveTick As Integer
    Private m_autoTest As Boolean
    Private m_SpeedProgram As Boolean
    Private m_maxPower As Single
    Private m_maxPowerSpeed As Single
    Private m_minSpeed As Single
    Private m_settleTimeStart As Date
    Private m_testMode As Boolean
    Private m_cookedAutoBedInDetails As AutoBedIn
    Private m_cookedSpeedProgramDetails As clsSpeedProgram
    Private m_autoTestType As AutoTestType
    Private _lastGearBoxMode As System.Nullable(Of GearBoxMode) = Nothing


    ''' <summary>
    ''' Packet processing starts before the constructor returns. The instrumentation timer is
    ''' started here, and the first state it sees is NotConnected.
    ''' </summary>
    Public Sub New(ByVal sDBLocation As String, ByVal pclsLogFile As LogFile,
                   ByRef iUpdateSpeed As Integer, ByRef bTestMode As Boolean,
                   ByRef clsComms As SerialComms, ByRef units As clsUnit.Units)
        MyBase.New(sDBLocation)
        mclsLogFile = pclsLogFile
        m_testMode = bTestMode
        mclsDynoInfo = New DynoState.DynoInfo(clsComms, units)
        m_dynoStateSerialComms = clsComms
        AddHandler clsComms.RxException,
                        AddressOf CommsThread_RxException
        ' OleDb binds ? placeholders by position, so the parameters must be added in the order
        ' of the column list. The stored values are the raw packet integers, not the scaled
        ' readings.
        mdbcInsert = New OleDb.OleDbCommand("insert into [tTestData] " _
                        & "([TickCount],[Speed],[Power],[FieldExcitation]) " _
                        & "Values(?,?,?,?)")
        mdbcInsert.Parameters.Add(New OleDb.OleDbParameter("TickCount", OleDb.OleDbType.Integer, 0, "TickCount"))
        mdbcInsert.Parameters.Add(New OleDb.OleDbParameter("Speed", OleDb.OleDbType.Integer, 0, "Speed"))
        mdbcInsert.Parameters.Add(New OleDb.OleDbParameter("Power", OleDb.OleDbType.Integer, 0, "Power"))
        mdbcInsert.Parameters.Add(New OleDb.OleDbParameter("FieldExcitation", OleDb.OleDbType.Integer, 0, "FieldExcitation"))
        mdbcInsert.Connection = OleDBConnect
        mclsDynoAsync = New DynoAsync()
        AddHandler mclsDynoAsync.WarmUpCompleting, AddressOf OnWarmUpCompleting
        AddHandler mclsDynoAsync.WarmUpComplete, AddressOf OnWarmUpComplete
        AddHandler mclsDynoAsync.OnBedInComplete, AddressOf OnBedInComplete
        AddHandler mclsDynoAsync.OnSpeedProgramComplete, AddressOf OnSpeedProgramComplete

        AddHandler mtmrInstrumentation.Elapsed,
                        AddressOf Instrumentation_Tick

        ' 100 ms single-shot timer; Instrumentation_Tick restarts it itself.
        mtmrInstrumentation.Interval = 100
        mtmrInstrumentation.AutoReset = False
        mtmrInstrumentation.Start()


        ' Set up an event handler for PrintDyno
        AddHandler mtmrPrintDyno.Tick, AddressOf PrintDyno_Tick
        mtmrPrintDyno.Interval = mciDefaultTimeUpdate

    End Sub


    ' this sub starts or stops tests
    ' When a test is started manually the programmer must first sets the 
    ' Setpoint, to the desired value. When an Auto test is carried out
    ' it is essential that the test sequence is started by setting the SetPoint 
    ' via the property.
    Public Function SignalStartTest() As Boolean
        ' Add in the requirement to set the powermode to the lastknown value
        RealMode = UserMode
        ' RealMode is set first because the SetPoint conversion follows the real mode. In
        ' speed mode the set-point is seeded with the present speed so a manual start holds
        ' the engine where it is; other modes start from zero.
        If UserMode = CtrlMode.SPEED Then
            mclsDynoInfo.SetPoint = mclsDynoInfo.LastDynoData.fSpeed
        Else
            mclsDynoInfo.SetPoint = 0
        End If

        ClearTestCounters()

        mclsDynoInfo.ChangeTestState(True, DynoState.TestStatus.TestStartManual)
        m_autoTestType = AutoTestType.None
        Return True

    End Function
    ''' <summary>
    ''' Acts only in AUTOMode; otherwise it returns False and changes nothing. For bed-in types
    ''' this only enters TestStartBedIn. The bed-in worker is started later by
    ''' Instrumentation_Tick, after the pre-test and settle time.
    ''' </summary>
    Public Function SignalStartTest(ByRef testType As AutoTestInfo, ByRef warmUpPeriod As WarmUpPeriod, ByRef rawAutoBedInDetails As String) As Boolean

        Dim success As Boolean = False
        If UserMode = CtrlMode.AUTOMode Then
            ' Add in the requirement to set the powermode to the lastknown value
            RealMode = UserMode
            mclsDynoInfo.SetPoint = 0

            ClearTestCounters()
            m_autoTestType = testType.Value
            mclsDynoAsync.TestType = testType.Value
            Select Case testType.Value
                Case AutoTestType.Auto
                    mclsDynoInfo.ChangeTestState(True, DynoState.TestStatus.TestStartAuto)
                    success = True

                Case AutoTestType.WarmUp
                    ' Off skips the warm-up thread and goes straight to TestStartAuto.
                    If warmUpPeriod = WarmUpPeriod.Off Then
                        ' do not run the warmup function and start the test here
                        mclsDynoInfo.ChangeTestState(True, DynoState.TestStatus.TestStartAuto)
                        success = True
                    Else
                        ' Convert the warm up period to milliseconds
                        SetAutomaticWarmUpPeriod(warmUpPeriod)
                        StartWarmUp(m_warmUpTime)
                        success = True
                    End If

                Case Else
                    ' The Warmup Method starts the test
                    If rawAutoBedInDetails IsNot Nothing AndAlso rawAutoBedInDetails.Length > 0 Then
                        ' These two commands must all always be run in this order
                        m_cookedAutoBedInDetails = AutoBedIn.Deserialize(rawAutoBedInDetails)

                    Else
                        m_cookedAutoBedInDetails = New AutoBedIn()
                    End If
                    mclsDynoAsync.CookedAutoBedInDetails = m_cookedAutoBedInDetails
                    ' Without an active step of non-zero duration, the test state is left
                    ' unchanged and False is returned.
                    If mclsDynoAsync.ParseBedIn() Then
                        success = True
                        mclsDynoInfo.ChangeTestState(True, DynoState.TestStatus.TestStartBedIn)
                    End If


            End Select

        End If

        Return success
    End Function

    ''' <summary>
    ''' Allowed only when UserMode is SPEEDPROGRAM. The dyno is driven in SPEED mode, seeded
    ''' with the present speed. The steps are applied by DynoAsync.SpeedProgram once
    ''' Instrumentation_Tick sees the max-power condition.
    ''' </summary>
    Public Function SignalStartSpeedProgram(ByRef speedprogram As clsSpeedProgram) As Boolean
        Dim success As Boolean = False
        If UserMode = CtrlMode.SPEEDPROGRAM Then
            ' Add in the requirement to set the powermode to the lastknown value
            RealMode = CtrlMode.SPEED
            mclsDynoInfo.SetPoint = LastDynoData.fSpeed
            ClearTestCounters()
            mclsDynoAsync.TestType = AutoTestType.None
            If speedprogram IsNot Nothing Then
                m_cookedSpeedProgramDetails = speedprogram
            Else
                m_cookedSpeedProgramDetails = New clsSpeedProgram()
            End If
            mclsDynoAsync.CookedSpeedProgramDetails = m_cookedSpeedProgramDetails

            ' Check that there is only one sequence of automatic steps in the program 
            ' and that this at the start of the sequence
            If mclsDynoAsync.ParseSpeedProgram() Then
                success = True
                mclsDynoInfo.ChangeTestState(True, DynoState.TestStatus.TestStartSpeedProgram)
            End If
        End If
        Return success
    End Function
    Public Sub SignalOverideWarmUp()
        ' Stop the warm up and start the test
        StopWarmUp(True)
    End Sub


    ''' <summary>
    ''' With bWait the calling thread sleeps ErrorCheckTickInterval, 300 ms, after the change.
    ''' </summary>
    Private Sub StopTest(ByVal eNewTestState As DynoState.TestStatus, ByVal bWait As Boolean)
        mclsDynoInfo.ChangeTestState(False, eNewTestState)
        ' Wait for the event that says that testing has finished to be detected
        ' The dialog will recinstate the buttons when this has occured
        ' On occasion the CheckError might not be called when the test is halted
        ' due to an error. This Is so because the manual control that starts and
        ' stops the test is in a sepearte program thread and can change the state
        ' at any time. For this reason no accurate control is possible when no there is no 
        ' wait due to an error.
        If bWait Then
            System.Threading.Thread.Sleep(ErrorCheckTickInterval)
        End If

    End Sub
    ' Simply stops the test without regard to the current state of the test
    Public Sub StopTest()

        ' A warm-up is told to abort and marked CompletedManual. Bed-in and speed programs are
        ' aborted, and their worker's Finally sets the final state. Every other case is marked
        ' CompletedManual.
        If mclsDynoInfo.TestState = DynoState.TestStatus.WarmUpInProgress Then
            StopWarmUp(False)
            StopTest(TestStatus.CompletedManual, True)
        ElseIf mclsDynoInfo.TestState = DynoState.TestStatus.InProgress Then
            If m_autoTestType = AutoTestType.BedInByPower OrElse m_autoTestType = AutoTestType.BedInBySpeed Then
                AbortDynoAsync()

            Else
                StopTest(DynoState.TestStatus.CompletedManual, True)
            End If
        ElseIf mclsDynoInfo.TestState = DynoState.TestStatus.SpeedProgramInProgress Then
            AbortDynoAsync()
        Else
            StopTest(DynoState.TestStatus.CompletedManual, True)
        End If


    End Sub

    ' Stops a test when there is an error occurring with the comms path.
    ' In these cases it is expedient to place the dyno in manual mode
    ' in the hope that the Dyno display will allow the finishing off of
    ' the test.

    Public Sub StopTestForError()
        StopTest(DynoState.TestStatus.ErrorStop, False)
    End Sub
    Public Sub ClearTest()
        ClearTestCounters()
        mclsDynoInfo.TestState = DynoState.TestStatus.NoTest
    End Sub
    ''' <summary>
    ''' With m_startTickCount at 0, tick counts equal raw packet ticks until the next
    ''' Intrumentation_ResetTestValues.
    ''' </summary>
    Private Sub ClearTestCounters()
        mclsDynoInfo.DataCount = 0
        mclsDynoInfo.TestDuration = 0
        m_startTickCount = 0
    End Sub
    Public Sub SetDataCount(ByVal count As Integer)
        mclsDynoInfo.DataCount = count
    End Sub
    ' This sub is used to reset the commsactive and 
    ' generate the Commsaactive VB.net changed event
    Public Sub ResetComms()
        ' Goes through the CommsActive setter, which also sets the state to NotConnected.
        mclsDynoInfo.CommsActive = False
    End Sub
    Public ReadOnly Property LastDynoData() As DynoData
        Get
            Return mclsDynoInfo.LastDynoData
        End Get
    End Property


    Public ReadOnly Property TestState() As DynoState.TestStatus
        Get
            Return mclsDynoInfo.TestState
        End Get
    End Property
    ' True indicates that data about a test has been collected
    ' This property is also used indicate that WarmUpInProgress, BedInSettleTime or  BedinInProgress
    ' and that he options concerning a tests cannot now be accessible
    Public ReadOnly Property Data() As Boolean
        Get
            Return mclsDynoInfo.Data
        End Get
    End Property

    Public ReadOnly Property CommsActive() As Boolean
        Get
            Return mclsDynoInfo.CommsActive
        End Get
    End Property


    Public ReadOnly Property Duration() As Integer
        Get
            Return mclsDynoInfo.TestDuration

        End Get
    End Property

    Public ReadOnly Property StepSecsfromStart() As Integer
        Get
            Return mclsDynoInfo.StepSecsfromStart

        End Get
    End Property


    ''' <summary>
    ''' Milliseconds left of the warm-up. With a time of 300000 and 120000 elapsed it returns
    ''' 180000; once the time has passed it returns 0.
    ''' </summary>
    Public ReadOnly Property WarmUpCountDown As Integer
        Get
            Dim ticksElapsed As Integer
            ticksElapsed = Environment.TickCount - m_warmUpStartTick
            If ticksElapsed < m_warmUpTime Then
                Return (m_warmUpTime - ticksElapsed)
            End If
            Return 0
        End Get
    End Property

    Public ReadOnly Property StartTickCount As Integer
        Get
            Return m_startTickCount
        End Get
    End Property

    Friend Property AutoTestTypeSelected As AutoTestType
        Get
            Return m_autoTestType
        End Get
        Set(ByVal value As AutoTestType)
            m_autoTestType = value
        End Set
    End Property

    ''' <summary>
    ''' Maps the period to milliseconds: five gives 300000 (5 minutes). In test mode each minute
    ''' becomes one second, so five gives 5000. Any other value gives 0, and WarmUp then runs no
    ''' wait iterations.
    ''' </summary>
    Private Sub SetAutomaticWarmUpPeriod(ByVal value As WarmUpPeriod)

        Select Case value
            Case WarmUpPeriod.five
                m_warmUpTime = IIf(m_testMode = False, 300000, 5000)
            Case WarmUpPeriod.ten
                m_warmUpTime = IIf(m_testMode = False, 600000, 10000)
            Case WarmUpPeriod.fifteen
                m_warmUpTime = IIf(m_testMode = False, 900000, 15000)
            Case WarmUpPeriod.twenty
                m_warmUpTime = IIf(m_testMode = False, 1200000, 20000)
            Case WarmUpPeriod.thirty
                m_warmUpTime = IIf(m_testMode = False, 1800000, 30000)
            Case Else
                m_warmUpTime = 0
        End Select

    End Sub
    Public ReadOnly Property TestEnabled() As Boolean
        Get
            Return mclsDynoInfo.TestEnabled
        End Get
    End Property

    Public Property SetPoint() As Single
        Get
            Return mclsDynoInfo.SetPoint
        End Get
        Set(ByVal Value As Single)
            mclsDynoInfo.SetPoint = Value
        End Set
    End Property
    Public Property RatedSpeed() As Single
        Get
            Return mclsDynoInfo.RatedSpeed
        End Get
        Set(ByVal Value As Single)
            mclsDynoInfo.RatedSpeed = Value
        End Set
    End Property
    Public Property Units() As clsUnit.Units
        Get
            Return mclsDynoInfo.Units
        End Get
        Set(ByVal Value As clsUnit.Units)
            mclsDynoInfo.Units = Value
        End Set
    End Property
    Public ReadOnly Property PowerUnitResource() As String
        Get
            Return mclsDynoInfo.Unit.PowerUnitResource
        End Get


    End Property
    Public Property UserMode() As CtrlMode
        Get
            Return mclsDynoInfo.UserCtrlMode
        End Get
        Set(ByVal Value As CtrlMode)
            mclsDynoInfo.UserCtrlMode = Value

        End Set
    End Property
    Public Property RealMode() As CtrlMode
        Get
            Return mclsDynoInfo.RealCtrlMode
        End Get
        Set(ByVal Value As CtrlMode)
            mclsDynoInfo.RealCtrlMode = Value

        End Set

    End Property

    Public Property Print() As Boolean
        Get
            Return mclsDynoInfo.Print
        End Get
        Set(ByVal Value As Boolean)
            ' Ignore events that do not change the state of the print Command
            If mclsDynoInfo.Print <> Value Then

                ' Only a real change to True starts the print timer, so repeated sets of the
                ' same value and the reset to False leave it alone.
                If Value Then
                    mtmrPrintDyno.Start()
                End If
                mclsDynoInfo.Print = Value
            End If
        End Set
    End Property

    Public Property Language() As DynoState.DPBLanguage
        Get
            Return mclsDynoInfo.Language
        End Get

        Set(ByVal Value As DynoState.DPBLanguage)
            mclsDynoInfo.Language = Value
        End Set
    End Property

    ''' <summary>
    ''' Called by SerialComms on the thread that raised RxException. Clearing CommsActive sets
    ''' NotConnected, which ends any running test, before the event is passed on.
    ''' </summary>
    Private Sub CommsThread_RxException(ByVal Sender As Object, ByVal e As SerialComms.DynoEventArgs)
        If OleDBConnect.State = ConnectionState.Open Then
            OleDBConnect.Close()
        End If

        ' Update the commactive flag. The flag is used in the rpdbcommserror routine
        mclsDynoInfo.CommsActive = False

        RaiseEvent CommsRxException(Sender, e)

    End Sub

#Region "Instrumentation_Tick"
    ''' <summary>
    ''' Runs on a thread-pool thread because the timer has no SynchronizingObject. AutoReset is
    ''' False and Start is called again at the end, so ticks never overlap and each one begins
    ''' about 100 ms after the last ended. TestDataReset and BedInPreTestComplete are raised on
    ''' that thread.
    ''' </summary>
    Private Sub Instrumentation_Tick(ByVal obj As Object, ByVal ea As System.Timers.ElapsedEventArgs)
        Static sTick As Integer

        Dim uDynoData As DynoData
        Dim lastDynoDataRaw As DynoDataRaw
        sTick = sTick + 1

        ' Every queued packet passes through the state machine in arrival order, so one tick
        ' can move through several states.
        Dim packet = m_dynoStateSerialComms.UIThread_DequeuePacket()
        For Each rawpacketitem As SerialComms.RawDynoPacket In packet
            lastDynoDataRaw = Instrumentation_FormatInPacket(rawpacketitem.Packet)
            uDynoData = Instrumentation_ConvertDynoData(rawpacketitem.TickCount, lastDynoDataRaw)

            Select Case TestState
                Case TestStatus.NotConnected

                    mclsDynoInfo.TestState = TestStatus.NoTest

                Case TestStatus.InProgress

                    ' Only process data if it is sent with the first tick of data 
                    ' otherwise ignore this data.
                    If uDynoData.iTickCount > 0 Then
                        ' Check to see if the test has been stopped because of an error
                        Instrumentation_CheckDynoState(uDynoData, False)

                        Instrumentation_ProcessDynoData(uDynoData, lastDynoDataRaw)

                        Instrumentation_CheckMinSpeed(uDynoData, lastDynoDataRaw, TestState)

                    End If

                Case TestStatus.CompletedWarmUp,
                     TestStatus.WarmUpInProgress

                    Instrumentation_CheckDynoState(uDynoData, True)

                Case TestStatus.TestStartAuto
                    ' An automatic start is held until the raw max-power reading is zero or
                    ' equals the present power. Until then the state stays TestStartAuto and
                    ' the packet is dropped. The first packet that qualifies writes a tick-0
                    ' row and moves to InProgress.
                    If lastDynoDataRaw.iMaxPower = 0 OrElse lastDynoDataRaw.iMaxPower = lastDynoDataRaw.iPower Then
                        m_autoTest = True
                        m_SpeedProgram = False
                        Intrumentation_ResetTestValues()
                        Instrumentation_SaveDynoData(0, lastDynoDataRaw)
                        mclsDynoInfo.TestState = TestStatus.InProgress
                    End If

                ' The reset runs on every packet while waiting, not once. The zero point keeps
                ' moving and TestDataReset is raised each time until the max-power condition
                ' holds.
                Case TestStatus.TestStartBedIn
                    ' Start saving the dyno info and allow a stop if the maxpower is the same as the actual power
                    ' otherwise wait until the test stops  
                    Intrumentation_ResetTestValues()
                    If lastDynoDataRaw.iMaxPower = 0 OrElse lastDynoDataRaw.iMaxPower = lastDynoDataRaw.iPower Then
                        m_autoTest = True
                        m_SpeedProgram = False
                        ' Wait for the BedInPreTestComplete event to be triggered by the comms think thread at the end of the warm up period 
                        mclsDynoInfo.TestState = TestStatus.BedInPreTest
                    End If
                ' As with the bed-in start, the reset repeats on every packet until the
                ' max-power condition holds.
                Case TestStatus.TestStartSpeedProgram
                    Intrumentation_ResetTestValues()
                    If lastDynoDataRaw.iMaxPower = 0 OrElse lastDynoDataRaw.iMaxPower = lastDynoDataRaw.iPower Then
                        m_SpeedProgram = True
                        m_autoTest = False
                        Instrumentation_SaveDynoData(0, lastDynoDataRaw)
                        mclsDynoInfo.TestState = TestStatus.SpeedProgramInProgress
                        StartSpeedProgram()
                        ' The second reset restarts the clock after StartSpeedProgram returns.
                        ' Time spent waiting for an earlier worker to stop (up to about 4 s)
                        ' is therefore not counted in the program's tick counts.
                        Intrumentation_ResetTestValues()

                    End If

                Case TestStatus.SpeedProgramInProgress
                    If uDynoData.iTickCount > 0 Then
                        ' Check to see if the test has been stopped because of an error
                        Instrumentation_CheckDynoState(uDynoData, False)

                        Instrumentation_ProcessDynoData(uDynoData, lastDynoDataRaw)
                    End If

                ' A manual start has no max-power gate. With m_autoTest False, rows are saved
                ' at most once every 500 ms.
                Case TestStatus.TestStartManual
                    Intrumentation_ResetTestValues()
                    m_autoTest = False
                    Instrumentation_SaveDynoData(0, lastDynoDataRaw)
                    mclsDynoInfo.TestState = TestStatus.InProgress

                Case TestStatus.BedInPreTest

                    Instrumentation_CheckDynoState(uDynoData, False)
                    Instrumentation_CheckMinSpeed(uDynoData, lastDynoDataRaw, TestState)

                    ' The pre-test advances TestDuration for display but saves no rows.
                    mclsDynoInfo.TestDuration = uDynoData.iTickCount

                Case TestStatus.BedInSettleTime
                    ' Settle time is counted in whole seconds of wall-clock time from
                    ' m_settleTimeStart. The bed-in starts on the first packet after more than
                    ' BedInSettleTime seconds. The event is raised before StartBedIn, so
                    ' handlers still see BedInSettleTime.
                    If DateDiff(DateInterval.Second, m_settleTimeStart, Now) > My.Settings.BedInSettleTime Then
                        RaiseEvent BedInPreTestComplete(Me, New DynoState.DynoTestStateEventArgs)
                        ' Runs on the timer thread and can block there for up to about 4 s
                        ' while StopDynoAsync waits for an earlier worker.
                        StartBedIn()

                        Intrumentation_ResetTestValues()
                    End If

                Case Else

                    ' In all other states the database connection is closed.
                    ' Instrumentation_SaveDynoData opens it again when a test next saves.
                    If OleDBConnect.State = ConnectionState.Open Then
                        OleDBConnect.Close()
                    End If

            End Select
        Next
        'This section deals with maintaining a connection with the Dyno 
        'and as such should only be executed when the comsm link is thought
        'to be active. 
        If Not IsNothing(packet) AndAlso packet.Count > 0 Then
            ' Any packet marks the link active. Only the last packet of the batch becomes
            ' LastDynoData, which the worker thread and SetRealMode read.
            mclsDynoInfo.CommsActive = True
            mclsDynoInfo.LastDynoData = uDynoData


            ' The link check runs on every 300th tick, and only if that tick had packets. At
            ' the 100 ms interval it therefore runs no more often than about every 30 seconds.
            If sTick Mod ErrorCheckTickInterval = 0 Then
                ' This routine is called at periods related to the poll time of the Dyanlogic controller

                CheckError_Tick()

            End If ' End if error check tick

        End If  '  End if Not packet ...

        mtmrInstrumentation.Start()
    End Sub
#End Region
#Region "PrintDyno Timer Events"
    ''' <summary>
    ''' Runs on the UI thread as a Windows Forms timer. The print bit stays in the outgoing
    ''' packet until a tick clears it.
    ''' </summary>
    Private Sub PrintDyno_Tick(ByVal obj As Object, ByVal ea As EventArgs)

        ' Terminate this tick event. when the print command is sent to the dyno.
        mtmrPrintDyno.Stop()
        RaiseEvent PrintingOnDyno(Me, New DynoState.DynoTestStateEventArgs)

        ' Reset the print switch
        Print = False


    End Sub
#End Region
    ''' <summary>
    ''' Drains the errors queued by the comms thread. Counters are cumulative from construction
    ''' and never reset here.
    ''' </summary>
    Private Sub CheckError_Tick()
        Dim iTimeOuts As Integer
        Try
            ' This routine should be called every 250ms
            ' Need to check that an Array list is returned that contains
            ' the errors with a comms link between the GUI Thread and the comms thread (Comm Thread)
            ' This status data Is stored in the mclsDynoInfo.
            Dim arlCommsErrorList As ArrayList = m_dynoStateSerialComms.UIThread_Errors()

            ' When created the internal count list is the no of error items + 1
            ' So that the first count is discarded
            For Each objItem As Object In arlCommsErrorList
                If TypeOf objItem Is CommDynoBase.RxError Then
                    Select Case CType(objItem, CommDynoBase.RxError)
                        Case CommDynoBase.RxError.BccCheckFail
                            m_rxBccCheckFail += 1
                        Case CommDynoBase.RxError.PacketTooLong
                            m_rxPacketTooLong += 1
                        Case CommDynoBase.RxError.ResyncDLE
                            m_rxResyncDLE += 1
                        Case CommDynoBase.RxError.UnknownMessageType
                            m_rxUnknownMessageType += 1
                        Case CommDynoBase.RxError.WaitTooLong
                            m_rxWaitTooLong += 1
                    End Select
                ElseIf TypeOf objItem Is Exception Then
                    m_rxExceptions += 1
                    Dim ex As Exception = DirectCast(objItem, Exception)
                    mclsLogFile.LogException(ex)
                End If
                iTimeOuts += 1

            Next objItem

            ' Save all the new logic errors
            If Not IsNothing(arlCommsErrorList) AndAlso arlCommsErrorList.Count > 0 Then
                ' The placeholders log the counters in the order ResyncDLE, BccCheckFail,
                ' Exceptions, UnknownMessageType, WaitTooLong, PacketTooLong.
                mclsLogFile.LogMessage(String.Format("Comms Counters: {1}, {0}, {2}, {3}, {5}, {4}",
                                                     {m_rxBccCheckFail, m_rxResyncDLE, m_rxExceptions, m_rxUnknownMessageType, m_rxPacketTooLong, m_rxWaitTooLong}))
                ' iTimeOuts counts every item drained in this check, of any kind. CommsErrors
                ' is raised once, because clearing CommsActive blocks it until a later packet
                ' marks the link active again.
                If iTimeOuts > ErrorCountThreshold Then
                    ' Generate a timeout event
                    If mclsDynoInfo.CommsActive Then
                        mclsDynoInfo.CommsActive = False
                        RaiseEvent CommsErrors(Me, New EventArgs)
                    End If
                End If
                m_lastRxTotalErrors += iTimeOuts
            End If

        Catch ex As Exception
            mclsLogFile.LogException(ex, "CommsErrorCheck")
        End Try


    End Sub
    Private Function Instrumentation_SaveDynoData(ByVal tickCount As Integer, ByVal packetRaw As DynoDataRaw) As Boolean
        Dim tryDBopenCounter As Integer = 0
        Dim success As Boolean = False
        Dim manualUpdate As Boolean = False

        Try
            ' If an automatic test or Manual test has saved once in the last half second 
            manualUpdate = (m_saveTick = 0 OrElse m_saveTick < (tickCount - mciManualUpdateInterval))
            ' manualUpdate allows a save when nothing has been saved since the reset, or when
            ' at least 500 ms have passed. After a save at tick 1000 the next manual save is
            ' allowed from tick 1500. Automatic tests save every call.
            If m_autoTest OrElse manualUpdate Then
                'Force a tick count here to ensure that streched data is captured.
                ' save data once every 500 millisecond for a manual test
                m_saveTick = tickCount
                mdbcInsert.Parameters(0).Value = tickCount
                mdbcInsert.Parameters(1).Value = packetRaw.iSpeed
                mdbcInsert.Parameters(2).Value = packetRaw.iPower
                mdbcInsert.Parameters(3).Value = packetRaw.iFieldExcitation

                ' Up to five attempts to get an open connection. A broken connection is closed
                ' and reopened, and a busy one is given 20 ms.
                While (OleDBConnect.State <> ConnectionState.Open AndAlso tryDBopenCounter < 5)
                    tryDBopenCounter += 1
                    Select Case OleDBConnect.State
                        Case ConnectionState.Closed
                            OleDBConnect.Open()
                        Case ConnectionState.Open
                        Case ConnectionState.Executing, ConnectionState.Fetching, ConnectionState.Connecting
                            System.Threading.Thread.Sleep(20)
                        Case ConnectionState.Broken
                            OleDBConnect.Close()
                            OleDBConnect.Open()
                    End Select

                End While
                If Me.OleDBConnect.State = ConnectionState.Open Then
                    ' DataCount counts only rows saved with the load on (field excitation
                    ' above zero). DynoInfo.Data needs more than three of them.
                    If mdbcInsert.ExecuteNonQuery() = 1 Then
                        success = True
                        If packetRaw.iFieldExcitation > 0 Then
                            mclsDynoInfo.DataCount += 1
                        End If
                    Else
                        mclsLogFile.LogMessage(String.Format("Row not inserted {0}", mdbcInsert.CommandText))
                    End If

                Else
                    mclsLogFile.LogMessage(String.Format("No database Connection: Row not inserted {0}", mdbcInsert.CommandText))
                End If
            Else
                ' A reading skipped by the manual throttle counts as handled, so the caller
                ' keeps its stable flag.
                success = True
            End If

        Catch ex As Exception
            ex.Source = "SaveDynoData:"
            mclsLogFile.LogException(ex, String.Format("Row not inserted {0}", mdbcInsert.CommandText), True, True)

        End Try
        Return success


    End Function
    ''' <summary>
    ''' Only readings the dyno flags as stable are stored. uDynoData is ByRef, so clearing the
    ''' flag reaches the copy that Instrumentation_Tick stores as LastDynoData.
    ''' </summary>
    Private Sub Instrumentation_ProcessDynoData(ByRef uDynoData As DynoState.DynoData,
                                                ByVal uPacketRaw As DynoState.DynoDataRaw)
        mclsDynoInfo.TestDuration = uDynoData.iTickCount


        ' Save the dyno info while it is in a stable state
        ' Save the data if a there is no current active test. Save data every 500ms.
        ' Save every value when in training while an automatic test is active. 
        If uDynoData.uExtraStatus.bStableData AndAlso Not Instrumentation_SaveDynoData(uDynoData.iTickCount, uPacketRaw) Then
            ' data not saved so reset the stable flag so that it will be retrieved again. 
            ' stating that the stabledata bit is false in the in Dynodata structure. 
            uDynoData.uExtraStatus.bStableData = False
        End If

    End Sub
    '*** Aug 2000
    Private Sub Instrumentation_CheckMinSpeed(ByRef uDynoData As DynoState.DynoData,
                                              ByVal uPacketRaw As DynoState.DynoDataRaw,
                                              ByRef teststate As DynoState.TestStatus)
        ' if Test is running and no load is present and we are doing a blowerout test then stop
        ' the blowerout 5Seconds into the test.

        If m_autoTest AndAlso uDynoData.bLoadOn AndAlso
            uDynoData.iTickCount > 5000 AndAlso
            mclsDynoInfo.TestEnabled AndAlso
            My.Settings.MinRPM < mclsDynoInfo.LastDynoData.fHighIdleSpeed AndAlso
            My.Settings.UseMinRPM AndAlso
            uPacketRaw.iSpeed <= My.Settings.MinRPM * 10 Then
            'This extra code is required to deal with lossy communication. At times when communication is lost the setpoint temporarily drops, because only the lowbyte of the setpoint is retained. 
            'This at times results in a premature termination of the preidle test because the detection process sees the high mindroops in comparison to the actual engine speed and terminates the test prematurely
            If teststate = TestStatus.InProgress Then
                ' Reached only in automatic tests, with the load on, more than 5000 ticks
                ' after the zero point, with the test enabled, UseMinRPM set and MinRPM below
                ' the reported high-idle speed. Raw speed is in tenths, so MinRPM 800 stops
                ' the test once raw speed is 8000 (800.0) or less.
                StopTest(TestStatus.CompletedAuto, True)
            ElseIf teststate = TestStatus.SpeedProgramInProgress Then
                StopTest(TestStatus.CompletedSpeedProgram, True)
            ElseIf teststate = DynoState.TestStatus.BedInPreTest Then
                StopTest(DynoState.TestStatus.BedInSettleTime, True)
                ' The settle clock starts only after StopTest's 300 ms sleep.
                m_settleTimeStart = Now
                ' wait 5 seconds before terminating this test
            End If
            DynoMain.gclsLog.LogMessage(String.Format("Instrumentation_CheckMinSpeed Stopped at [{0}] limit [{1}]",
                                                      uPacketRaw.iSpeed, My.Settings.MinRPM))
        End If

    End Sub

    ''' <summary>
    ''' Any fault bit, or RunningOK clear, ends the test with ErrorStop in every state this is
    ''' called from. With bErrorsOnly False, an automatic test whose load has been off for more
    ''' than 5000 ticks also ends.
    ''' </summary>
    Private Sub Instrumentation_CheckDynoState(ByRef uDynoData As DynoData, _
                                               ByVal bErrorsOnly As Boolean)
        ' if an error exists in the status or the power is not running
        ' stop the test
        If uDynoData.bStatus OrElse (uDynoData.uMode.bRunningOK = False) Then
            DynoMain.gclsLog.LogMessage(String.Format("Instrumentation_CheckDynoState set TestStatus.ErrorStop bStatus [{0}] bRunningOK [{1}]",
                                                      uDynoData.bStatus, uDynoData.uMode.bRunningOK))
            StopTest(DynoState.TestStatus.ErrorStop, False)

        ElseIf Not bErrorsOnly AndAlso uDynoData.bLoadOn = False AndAlso
            m_autoTest AndAlso uDynoData.iTickCount > 5000 AndAlso mclsDynoInfo.TestEnabled Then
            'stop the test after 5Seconds if the load is disabled. 
            If TestState = TestStatus.InProgress Then
                ' The pre-test branch below does not stop the test. It moves to
                ' BedInSettleTime, and the bed-in follows after the settle time.
                StopTest(TestStatus.CompletedAuto, False)
            ElseIf TestState = TestStatus.BedInPreTest Then
                mclsDynoInfo.TestState = DynoState.TestStatus.BedInSettleTime
                m_settleTimeStart = Now
            End If

        End If

    End Sub

    ''' <summary>
    ''' Scales raw integers with the cf…Multiplier constants and rounds to the matching places.
    ''' Raw speed 15000 becomes 1500.0 and raw power 4523 becomes 45.23. tickCount is made
    ''' relative to m_startTickCount.
    ''' </summary>
    Private Function Instrumentation_ConvertDynoData(ByVal tickCount As Long, ByVal packetRaw As DynoDataRaw) As DynoData
        Dim uDynoData As DynoData

        ' copy the unaltered status values
        uDynoData.bStatus = packetRaw.bStatus
        uDynoData.uExtraStatus = packetRaw.uExtraStatus
        uDynoData.uMode = packetRaw.uMode
        uDynoData.uStatus = packetRaw.uStatus

        ' Scale the unacceped raw data from dyno I/O units to SI units
        uDynoData.fBackupRatio = CSng(Math.Round(packetRaw.iBackupRatio * cfPercentMultiplier, ciPercentDP))
        uDynoData.fMaxTorque = CSng(Math.Round(packetRaw.iMaxTorque * cfTorqueMultiplier, ciTorqueDP))
        uDynoData.fMaxTorqueSpeed = CSng(Math.Round(packetRaw.iMaxTorqueSpeed * cfSpeedMultiplier, ciSpeedDP))

        ' PTO speed and power stay 0 unless the gearbox mode is PTO.
        If uDynoData.uMode.enGearBoxMode = GearBoxMode.PTO Then
            uDynoData.fPTOSpeed = CSng(Math.Round(packetRaw.iPTOSpeed * cfSpeedMultiplier, ciSpeedDP))
            uDynoData.fPTOPower = CSng(Math.Round(packetRaw.iPTOPower * cfPowerMultiplier, ciPowerDP))
        End If
        uDynoData.fMaxPowerSpeed = CSng(Math.Round(packetRaw.iMaxPowerSpeed * cfSpeedMultiplier, ciSpeedDP))
        uDynoData.fMaxPower = CSng(Math.Round(packetRaw.iMaxPower * cfPowerMultiplier, ciPowerDP))
        uDynoData.fHighIdlePower = CSng(Math.Round(packetRaw.iHighIdlePower * cfPowerMultiplier, ciPowerDP))
        uDynoData.fHighIdleSpeed = CSng(Math.Round(packetRaw.iHighIdleSpeed * cfSpeedMultiplier, ciSpeedDP))
        uDynoData.fPower = CSng(Math.Round(packetRaw.iPower * cfPowerMultiplier, ciPowerDP))
        uDynoData.fSpeed = CSng(Math.Round(packetRaw.iSpeed * cfSpeedMultiplier, ciSpeedDP))
        uDynoData.fTorque = CSng(Math.Round(CalcTorque(uDynoData.fPower, uDynoData.fSpeed), ciTorqueDP))
        uDynoData.fFieldExcitation = CalcField(packetRaw.iFieldExcitation)
        uDynoData.bLoadOn = (packetRaw.iFieldExcitation > 0)

        ' Packets stamped before the last reset give zero or less. The in-progress branches of
        ' Instrumentation_Tick ignore those.
        uDynoData.iTickCount = CInt(tickCount - m_startTickCount)

        ' set the max power Or torque With the rated power
        ' according to the test PARAMETER sheet Of the spec
        If mclsDynoInfo.RatedSpeed > 0 Then
            ' With a rated speed set, the rated values are the dyno's max-power figures,
            ' before the peak tracking below replaces them.
            uDynoData.fRatedPower = uDynoData.fMaxPower
            uDynoData.fRatedPowerSpeed = uDynoData.fMaxPowerSpeed
            uDynoData.fRatedTorque = CalcTorque(uDynoData.fRatedPower,
                                                 uDynoData.fRatedPowerSpeed)
            uDynoData.fRatedTorqueSpeed = uDynoData.fMaxPowerSpeed
        End If

        ' Select from the
        If packetRaw.iMaxPower > 0 Then
            ' When the dyno reports any max power, the value is replaced by the peak power
            ' seen since the last reset, together with the speed at that peak. m_maxPower
            ' starts at 0, so the first such reading sets it.
            If m_maxPower < uDynoData.fPower Then
                m_maxPower = uDynoData.fPower
                m_maxPowerSpeed = uDynoData.fSpeed
                uDynoData.fMaxPower = uDynoData.fPower
                uDynoData.fMaxPowerSpeed = uDynoData.fSpeed
            Else
                uDynoData.fMaxPower = m_maxPower
                uDynoData.fMaxPowerSpeed = m_maxPowerSpeed
            End If
        End If
        ' Select the minimum RPM to ensure that group actions only proceed
        ' when the speeds are above the minimum
        If uDynoData.fSpeed < m_minSpeed Then
            ' Tracks the lowest speed since the reset. StartBedIn and StartSpeedProgram pass
            ' it on as MinSpeed.
            m_minSpeed = uDynoData.fSpeed
        End If

        Return uDynoData
    End Function

    ''' <summary>
    ''' Reads index 28, so the packet must have at least 29 bytes. On any exception the message
    ''' is logged and the function returns the default structure. In it every flag is False,
    ''' including bRunningOK, and every reading is zero.
    ''' </summary>
    Private Function Instrumentation_FormatInPacket(ByVal byInPacket() As Byte) As DynoDataRaw
        ' extract the inbound packet data in RAW form assuming that the comms 
        ' sub has checksummed the packet ensuring that it is error free and puts 
        ' it into bytes according to the protocol
        ' protocol. 
        Dim uDataRaw As DynoDataRaw


        Try
            ' MODE BYTE = 25
            Dim modeBuffer() As Byte = {byInPacket(mciByteOffsetMode)}
            Dim btaGearBoxMode As New BitArray(modeBuffer)

            ' MSB OF EXTRA STATUS = 26
            Dim extraStatusBuffer() As Byte = {byInPacket(mciByteOffsetExtraStatus)}
            Dim btaExtraStatus As New BitArray(extraStatusBuffer)

            ' 2 BYTE STATUS
            Dim statusBuffer() As Byte = {byInPacket(28), byInPacket(mciByteOffsetStatus)}
            ' BitArray numbers bits from the least significant bit of the first byte. Bits 0-7
            ' come from byte 28 and bits 8-15 from byte 27, so PTOGuardOpen (bit 15) is the
            ' top bit of byte 27.
            Dim btaStatus As New BitArray(statusBuffer)


            ' Set Dynostatus to Nothing. Then on detection of an error in the RAW data
            ' set the variable to True. 
            If byInPacket(mciByteOffsetStatus) > 0 Or
                byInPacket(28) > 0 Then
                ' Either status byte being non-zero means at least one of the sixteen fault
                ' bits is set. Instrumentation_CheckDynoState stops a running test with
                ' ErrorStop when this is True.
                uDataRaw.bStatus = True
            End If

            uDataRaw.iBackupRatio = clsBinaryConvert.ByteToInt(byInPacket,
                                                                mciByteOffsetBackupRatio,
                                                                True)
            uDataRaw.iMaxTorqueSpeed = clsBinaryConvert.ByteToInt(byInPacket,
                                                                    mciByteOffsetMaxTorqueSpeed,
                                                                    True)
            uDataRaw.iMaxTorque = clsBinaryConvert.ByteToInt(byInPacket,
                                                              mciByteOffsetMaxTorque,
                                                              True)
            uDataRaw.iPTOSpeed = clsBinaryConvert.ByteToInt(byInPacket,
                                                             mciByteOffsetPTOSpeed,
                                                             True)
            uDataRaw.iPTOPower = clsBinaryConvert.ByteToInt(byInPacket,
                                                             mciByteOffsetPTOPower,
                                                             True)
            uDataRaw.iMaxPowerSpeed = clsBinaryConvert.ByteToInt(byInPacket,
                                                                  mciByteOffsetMaxPowerSpeed,
                                                                  True)
            uDataRaw.iMaxPower = clsBinaryConvert.ByteToInt(byInPacket,
                                                             mciByteOffsetMaxPower,
                                                             True)
            uDataRaw.iHighIdleSpeed = clsBinaryConvert.ByteToInt(byInPacket,
                                                                  mciByteOffsetHighIdleSpeed,
                                                                  True)
            uDataRaw.iHighIdlePower = clsBinaryConvert.ByteToInt(byInPacket,
                                                                  mciByteOffsetHighIdlePower,
                                                                  True)
            uDataRaw.iPower = clsBinaryConvert.ByteToInt(byInPacket,
                                                          mciByteOffsetPower,
                                                          True)
            uDataRaw.iSpeed = clsBinaryConvert.ByteToInt(byInPacket,
                                                          mciByteOffsetSpeed,
                                                          True)
            uDataRaw.iFieldExcitation = clsBinaryConvert.ByteToInt(byInPacket,
                                                                    mciByteOffsetFieldExcitation,
                                                                    True)


            ' Extract information from the BITArray piece
            ' by piece to correctly 

            ' C - Octal
            ' MSB - mciByteOffsetMode
            ' LSB - 0
            uDataRaw.uMode.bRunningOK = btaGearBoxMode.Item(mciBitOffsetRunningOK)
            uDataRaw.uMode.bError = btaGearBoxMode.Item(mciBitOffsetError)
            uDataRaw.uMode.bResetRequired = btaGearBoxMode.Item(mciBitOffsetResetRequired)
            ' cycle through the bit array in octets to determine the mode. 
            ' Once the mode is found exit the loop
            uDataRaw.uMode.enGearBoxMode = clsBinaryConvert.BitToByte(btaGearBoxMode,
                                                                       mciBitOffsetGearBoxMode,
                                                                       2)
            ' Track when the gearboxmode changes
            If Not _lastGearBoxMode.HasValue OrElse uDataRaw.uMode.enGearBoxMode <> _lastGearBoxMode.Value Then
                ' The first packet always logs, with an empty previous value.
                DynoMain.gclsLog.LogMessage(String.Format("Instrumentation_FormatInPacket RAW {0}->{1}", _lastGearBoxMode, uDataRaw.uMode.enGearBoxMode))
                _lastGearBoxMode = uDataRaw.uMode.enGearBoxMode
            End If
            uDataRaw.uMode.bSetupEnabled = btaGearBoxMode.Item(mciBitOffsetSetupEnabled)
            uDataRaw.uMode.bPrinterEnabled = btaGearBoxMode.Item(mciBitOffsetPrinterEnabled)
            uDataRaw.uMode.bReserve = btaGearBoxMode.Item(mciBitOffsetReserve)

            ' C - Octal
            ' MSB - 26
            ' LSB - 0
            uDataRaw.uExtraStatus.bPTO1000 = btaExtraStatus.Item(mciBitOffsetPTO1000)
            uDataRaw.uExtraStatus.bBusyPrinting = btaExtraStatus.Item(mciBitOffsetBusyPrinting)
            uDataRaw.uExtraStatus.bOverspeedWarning = btaExtraStatus.Item(mciBitOffsetOverspeedWarning)
            uDataRaw.uExtraStatus.bStableData = btaExtraStatus.Item(mciBitOffsetStableData)

            ' C - Octal
            ' MSB - mciByteOffsetStatus
            ' LSB - 28
            uDataRaw.uStatus.bPTOGuardOpen = btaStatus.Item(mciBitOffsetPTOGuardOpen)
            uDataRaw.uStatus.bAlternatorOverspeed = btaStatus.Item(mciBitOffsetAlternatorOverspeed)
            uDataRaw.uStatus.bTopDoorOpen = btaStatus.Item(mciBitOffsetTopDoorOpen)
            uDataRaw.uStatus.bNoMessagesAtDyn = btaStatus.Item(mciBitOffsetNoMessagesAtDyn)
            uDataRaw.uStatus.bFanOverload = btaStatus.Item(mciBitOffsetFanOverload)
            uDataRaw.uStatus.bBlowerOverload = btaStatus.Item(mciBitOffsetBlowerOverload)
            uDataRaw.uStatus.bGearBoxSwitchFault = btaStatus.Item(9)
            uDataRaw.uStatus.bPhaseInbalance = btaStatus.Item(8)
            uDataRaw.uStatus.bOilPressureLow = btaStatus.Item(7)
            uDataRaw.uStatus.bElementsTooHot = btaStatus.Item(6)
            uDataRaw.uStatus.bWindingsTooHot = btaStatus.Item(5)
            uDataRaw.uStatus.bVoltageTooHigh = btaStatus.Item(4)
            uDataRaw.uStatus.bOverVoltModuleFault = btaStatus.Item(3)
            uDataRaw.uStatus.bFieldMOSFEThot = btaStatus.Item(2)
            uDataRaw.uStatus.bFieldCurrentTooHigh = btaStatus.Item(1)
            uDataRaw.uStatus.bInstrumentationFault = btaStatus.Item(0)

            Return uDataRaw
        Catch ex As Exception
            mclsLogFile.LogMessage("FormatInPacket:" & ex.Message.ToString)
        End Try
    End Function

    Private Sub Intrumentation_ResetTestValues()
        ' Called at the start of every test
        ClearTestCounters()
        m_saveTick = 0
        m_maxPower = 0
        m_maxPowerSpeed = 0
        ' Seeded with the largest speed the dyno accepts, so the first real reading replaces
        ' it.
        m_minSpeed = mciDynoMaxSpeed

        ' The zero point for DynoData.iTickCount. TestDataReset is raised on the timer thread.
        m_startTickCount = Environment.TickCount

        ' Raise the StartNewTest event
        RaiseEvent TestDataReset(Me, New DynoState.DynoTestStateEventArgs)
    End Sub
    Private Function StartWarmUp(ByVal iWarmUpTime As Integer) As Boolean
        Dim bSuccess As Boolean = False

        If StopDynoAsync() AndAlso Not IsNothing(mclsDynoInfo) Then
            mclsDynoAsync.clsDynoInfo = mclsDynoInfo
            mclsDynoInfo.WarmUpState = DynoState.DynoInfo.AutoTestStates.Run
            mclsDynoAsync.WarmUpTime = iWarmUpTime
            trdCommsMonitor = New System.Threading.Thread(AddressOf mclsDynoAsync.WarmUp)
            trdCommsMonitor.Name = "DynoAsync"
            trdCommsMonitor.Priority = System.Threading.ThreadPriority.Normal
            ' The raw set-point left at zero by SignalStartTest is read as zero power in this
            ' mode.
            mclsDynoInfo.RealCtrlMode = CtrlMode.POWER
            ' The state must be WarmUpInProgress before the thread starts, because WarmUp
            ' leaves its wait loop at once in any other state.
            mclsDynoInfo.ChangeTestState(True, DynoState.TestStatus.WarmUpInProgress)
            trdCommsMonitor.Start()
            System.Threading.Thread.Sleep(1)
            bSuccess = True
            ' WarmUpCountDown measures from here, just after the thread has started.
            m_warmUpStartTick = Environment.TickCount
        End If

        Return bSuccess

    End Function
    Private Sub StopWarmUp(ByVal bGotoTest As Boolean)

        ' Signals the worker only through WarmUpState, which WarmUp checks every 500 ms.
        ' Complete is set only from Run, so an abort already signalled is not turned into a
        ' start.
        If trdCommsMonitor.IsAlive AndAlso Not IsNothing(mclsDynoInfo) Then

            ' This is the section that switches between testmode and 
            ' aborting the warmup
            ' Set the warmup halt variable
            If bGotoTest Then
                ' If the warmup has completed then turn on the test
                If mclsDynoInfo.WarmUpState = DynoState.DynoInfo.AutoTestStates.Run Then
                    mclsDynoInfo.WarmUpState = DynoState.DynoInfo.AutoTestStates.Complete
                End If
            Else
                ' Abort the warm up
                mclsDynoInfo.WarmUpState = DynoState.DynoInfo.AutoTestStates.Abort
            End If

        End If
    End Sub

    Private Function StartBedIn() As Boolean
        Dim bSuccess As Boolean = False
        If StopDynoAsync() AndAlso Not IsNothing(mclsDynoInfo) Then
            ' The low level comms thread can be started here. 
            mclsDynoAsync.clsDynoInfo = mclsDynoInfo
            mclsDynoAsync.TestType = m_autoTestType
            mclsDynoAsync.CookedAutoBedInDetails = m_cookedAutoBedInDetails
            ' Copy m_maxPower and m_maxPowerSpeed into two properties of the 
            ' command object mclsDynoAsyc and check that m_maxPower is greater than bedinifpower
            mclsDynoAsync.MaxPower = m_maxPower
            mclsDynoAsync.MinSpeed = m_minSpeed
            mclsDynoAsync.MaxSpeed = mclsDynoInfo.LastDynoData.fHighIdleSpeed

            trdCommsMonitor = New System.Threading.Thread(AddressOf mclsDynoAsync.BedIn)
            trdCommsMonitor.Name = "DynoAsync"
            trdCommsMonitor.Priority = System.Threading.ThreadPriority.Normal
            ' Set up the various start up flags
            m_autoTest = False
            m_SpeedProgram = False
            ' InProgress must be set before Start, because SetAndWait ends a step as soon as
            ' the state is neither InProgress nor SpeedProgramInProgress. With m_autoTest
            ' False, the min-speed and load-off stops do not apply and rows are saved at most
            ' every 500 ms.
            mclsDynoInfo.ChangeTestState(True, DynoState.TestStatus.InProgress)
            trdCommsMonitor.Start()

            System.Threading.Thread.Sleep(1)
            bSuccess = True

        End If
        Return bSuccess
    End Function

    Private Function StartSpeedProgram() As Boolean
        Dim bSuccess As Boolean = False

        If StopDynoAsync() AndAlso Not IsNothing(mclsDynoInfo) Then
            mclsDynoAsync.clsDynoInfo = mclsDynoInfo
            mclsDynoAsync.CookedSpeedProgramDetails = m_cookedSpeedProgramDetails
            ' Copy m_maxPower And m_maxPowerSpeed into two properties of the 
            ' command object mclsDynoAsyc And check that m_maxPower Is greater than bedinifpower
            ' Maybe it doesn't matter what the MaxPower value is If one Is Using A Speed program
            mclsDynoAsync.MaxPower = m_maxPower
            mclsDynoAsync.MinSpeed = m_minSpeed
            mclsDynoAsync.MaxSpeed = mclsDynoInfo.LastDynoData.fHighIdleSpeed

            trdCommsMonitor = New System.Threading.Thread(AddressOf mclsDynoAsync.SpeedProgram)
            trdCommsMonitor.Name = "DynoAsync"
            trdCommsMonitor.Priority = System.Threading.ThreadPriority.Normal
            ' Set up the various start up flags
            m_autoTest = False
            m_SpeedProgram = True
            ' As with the bed-in, the state is set before the thread starts so the first
            ' SetAndWait sees SpeedProgramInProgress.
            mclsDynoInfo.ChangeTestState(True, DynoState.TestStatus.SpeedProgramInProgress)
            trdCommsMonitor.Start()

            System.Threading.Thread.Sleep(1)
            bSuccess = True

        End If


        Return bSuccess
    End Function
    Public ReadOnly Property StepCount As Integer
        Get
            Dim count As Integer
            ' -1 (or DateTime.MinValue for the duration) means there is no worker object.
            If IsNothing(mclsDynoInfo) OrElse IsNothing(mclsDynoAsync) Then
                count = -1
            Else
                count = mclsDynoAsync.StepCount
            End If
            Return count
        End Get
    End Property
    Public ReadOnly Property NumSteps As Integer
        Get
            Dim count As Integer
            If IsNothing(mclsDynoInfo) OrElse IsNothing(mclsDynoAsync) Then
                count = -1
            Else
                count = mclsDynoAsync.NumSteps
            End If
            Return count
        End Get
    End Property
    Public ReadOnly Property CurrentStepSetPoint As Single
        Get
            Dim power As Single
            If IsNothing(mclsDynoInfo) OrElse IsNothing(mclsDynoAsync) Then
                power = -1
            Else
                power = mclsDynoAsync.CurrentStepSetPoint
            End If
            Return power
        End Get
    End Property
    Public ReadOnly Property CurrentStepDuration As DateTime
        Get
            Dim duration As Date
            If IsNothing(mclsDynoInfo) OrElse IsNothing(mclsDynoAsync) Then
                duration = DateTime.MinValue
            Else
                duration = mclsDynoAsync.CurrentStepDuration
            End If
            Return duration
        End Get
    End Property

    Private Sub AbortDynoAsync()
        ' tries to stop the command thread in a deterministic way
        If Not IsNothing(trdCommsMonitor) AndAlso trdCommsMonitor.IsAlive Then
            ' Thread.Abort raises ThreadAbortException in the worker. The Finally blocks of
            ' WarmUp, BedIn and SpeedProgram still run, set the completed state and raise
            ' their events.
            trdCommsMonitor.Abort()
        End If

    End Sub

    ''' <summary>
    ''' Waits up to 10 × 200 ms for the worker to end by itself. If it has not, the worker is
    ''' aborted and up to 20 × 100 ms more are allowed, about 4 s in all. Returns True at once
    ''' when no worker is running.
    ''' </summary>
    Private Function StopDynoAsync() As Boolean
        Dim bStopped As Boolean = False


        ' tries to stop the thread in a deterministic way
        If Not IsNothing(trdCommsMonitor) AndAlso trdCommsMonitor.IsAlive Then
            If WaitDynoAsyncExit(200, 10) Then
                bStopped = True
            End If
            If Not bStopped Then
                ' Try to be brutal
                AbortDynoAsync()
                bStopped = WaitDynoAsyncExit(100, 20)
            End If
        Else
            bStopped = True
        End If
        Return bStopped
    End Function

    Public Function WaitDynoAsyncExit(ByVal Milliseconds As Integer, ByVal Interations As Integer) As Boolean
        Dim bThreadExited As Boolean = False

        ' Sleep the current thread about 100ms
        ' Allow the dyno command thread time to kill itself

        Dim i As Integer

        ' if the thread has terminated by itself then do nothing
        For i = 0 To Interations - 1
            If IsNothing(trdCommsMonitor) OrElse Not trdCommsMonitor.IsAlive Then
                bThreadExited = True
                Exit For
            Else
                ' DoEvents lets the UI thread handle messages during the wait, so UI handlers
                ' can run re-entrantly while a worker is being stopped.
                Application.DoEvents()
                System.Threading.Thread.Sleep(Milliseconds)
            End If
        Next

        Return bThreadExited

    End Function
    Public Shared Function CalcTorque(ByVal fPower As Single, ByVal fSpeed As Single) As Single

        ' IIf evaluates both branches. Single division by zero yields Infinity or NaN instead
        ' of throwing, so zero speed still returns 0. Power 10 at speed 1000 gives 10 / 1000 ×
        ' 9549 = 95.49, rounded to 95.5.
        Return IIf(fSpeed <> 0, CSng(Math.Round(((fPower / fSpeed) * 9549), ciTorqueDP)), 0)

    End Function

    ''' <summary>
    ''' Raw 3200 gives 10.0, raw 32000 gives 100.0 and raw -32000 gives -100.0.
    ''' </summary>
    Public Shared Function CalcField(ByVal iFieldExcitation As Integer) As Single

        ' 0.003125 (width Of one field unit) = 1/32000*65536/65536
        Return (CSng(Math.Round(iFieldExcitation * 0.003125, 2)))

    End Function


#Region "DynoAsync Class"

    ''' <summary>
    ''' Runs one warm-up, bed-in or speed program on the trdCommsMonitor thread. DynoState sets
    ''' the public fields before starting the thread. The worker then sends only through
    ''' clsDynoInfo, whose properties take their own locks, and reads LastDynoData written by
    ''' Instrumentation_Tick. Its events are raised on the worker thread.
    ''' </summary>
    Private Class DynoAsync

        Public WarmUpTime As Integer

        Public clsDynoInfo As DynoInfo
        Public CookedAutoBedInDetails As AutoBedIn
        Public TestType As AutoTestType
        Public CookedSpeedProgramDetails As clsSpeedProgram
        ' Copy m_maxPower and m_maxPowerSpeed into two properties of the 
        ' command object mclsDynoAsyc and check that m_maxPower is greater than bedinifpower
        ' Maybe it doesn't matter what the MaxPower value is If one Is Using A Speed program
        Public MaxSpeed As Single
        Public MinSpeed As Single
        Public MaxPower As Single
        Private m_StepCount As Integer
        Private m_NumSteps As Integer
        Private m_StepDuration As Date
        Private m_SetPointInSI As Single

        ' Manage all the warmup events
        Public Event WarmUpCompleting(ByVal Sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)
        Public Event WarmUpComplete(ByVal Sender As Object, ByVal e As DynoState.DynoTestStateEventArgs)
        ' Manage the BedIn Complete event
        Public Event OnBedInComplete(ByVal e As DynoTestStateEventArgs)
        Public Event OnSpeedProgramComplete(ByVal e As DynoTestStateEventArgs)
        ' Manage all the unexpected (bardy behaved Exceptions
        Public Event DynoAsyncException(ByVal Sender As Object, ByVal ex As Exception)


        Public Sub WarmUp()
            Dim i As Integer
            Try
                ' Update the temps a couple of times every update interval and wait for a change of state
                ' if the test is halted manually. 
                Dim iterations As Integer = CInt(WarmUpTime / mciDefaultTimeUpdate)
                i = 0
                ' WarmUpTime / 500, rounded: 300000 ms gives 600 sleeps and test mode's 5000
                ' gives 10. The loop also ends when the state leaves WarmUpInProgress or
                ' WarmUpState stops being Run, so a stop is seen within about 500 ms.
                While clsDynoInfo.TestState = DynoState.TestStatus.WarmUpInProgress AndAlso clsDynoInfo.WarmUpState = DynoInfo.AutoTestStates.Run AndAlso i < iterations
                    System.Threading.Thread.Sleep(mciDefaultTimeUpdate)
                    i += 1
                End While

                ' Run (time ran out) and Complete (SignalOverideWarmUp) both go on to the
                ' test.
                If clsDynoInfo.TestState = DynoState.TestStatus.WarmUpInProgress Then
                    If clsDynoInfo.WarmUpState = DynoInfo.AutoTestStates.Run OrElse clsDynoInfo.WarmUpState = DynoInfo.AutoTestStates.Complete Then
                        clsDynoInfo.WarmUpState = DynoInfo.AutoTestStates.Complete
                        ' Stop the warm up and go to the next step
                        StopAndStartTest()
                    ElseIf clsDynoInfo.WarmUpState = DynoInfo.AutoTestStates.Abort Then
                        clsDynoInfo.RealCtrlMode = CtrlMode.AUTOMode
                        clsDynoInfo.ChangeTestState(False, DynoState.TestStatus.CompletedWarmUpHalt)
                    End If
                Else
                    ' It should be noted that the finally clause is always executed
                    ' in a try statement before the thread kills itself.
                    ' In the finally call test state should change to complete
                    clsDynoInfo.RealCtrlMode = CtrlMode.AUTOMode
                    ' Reached when another thread changed the state, for example StopTest
                    ' setting CompletedManual or a lost link setting NotConnected. That state
                    ' is left as it is.
                    clsDynoInfo.WarmUpState = DynoInfo.AutoTestStates.Abort

                End If
            Catch ex As System.Threading.ThreadAbortException
                ' Catching ThreadAbortException does not end the abort: it is raised again
                ' after the Catch. The Finally still raises WarmUpComplete, with
                ' WarmUpCompleted False.
                Dim exstring As System.Threading.ThreadAbortException = ex

                clsDynoInfo.ChangeTestState(False, DynoState.TestStatus.CompletedWarmUpHalt)

            Catch ex As Exception
                clsDynoInfo.ChangeTestState(False, DynoState.TestStatus.CompletedWarmUpHalt)
                RaiseEvent DynoAsyncException(Me, ex)

            Finally
                ' Change the state of testing 
                RaiseEvent WarmUpComplete(Me, New DynoState.DynoTestStateEventArgs(clsDynoInfo.WarmUpState = DynoInfo.AutoTestStates.Complete))
            End Try


        End Sub

        ''' <summary>
        ''' Drops the enable bit with CompletedWarmUp and waits up to 150 × 100 ms = 15 s for
        ''' LastDynoData to show the load off. If it is off, the thread waits 4 s more and
        ''' re-enables with TestStartAuto, which Instrumentation_Tick holds until the max-power
        ''' condition holds. If the load is still on, the test ends with ErrorStop.
        ''' </summary>
        Private Sub StopAndStartTest()
            Dim i As Integer = 0
            ' Change the TestStatus in preparation for starting the test
            ' this flag prevents the load from being switched on at the dyanlogic level
            ' such that the dyno unit can be sable before the load is switched on.
            clsDynoInfo.ChangeTestState(False, DynoState.TestStatus.CompletedWarmUp)
            ' Raised on the worker thread before the wait for the load to go off.
            RaiseEvent WarmUpCompleting(Me, New DynoState.DynoTestStateEventArgs(clsDynoInfo.WarmUpState = DynoInfo.AutoTestStates.Complete))
            While clsDynoInfo.LastDynoData.bLoadOn AndAlso i < 150
                System.Threading.Thread.Sleep(100)
                i += 1
            End While
            ' Change the control mode here to conform to the Automode convention, and to start the test,
            clsDynoInfo.RealCtrlMode = CtrlMode.AUTOMode
            ' Start the test
            ' This is designed to wait a few seconds until the instrumentation thread has changed 
            ' clears the BedInSettleFlag and the flag that stops the dyno from automatically applying the load to the dyno.


            If Not clsDynoInfo.LastDynoData.bLoadOn Then
                ' Check that the dyno is actually off. Otherwise issue a warning. 
                Threading.Thread.Sleep(4000)
                clsDynoInfo.ChangeTestState(True, DynoState.TestStatus.TestStartAuto)
            Else
                ' Abort the test and log the error
                clsDynoInfo.ChangeTestState(False, DynoState.TestStatus.ErrorStop)
            End If
        End Sub


        ''' <summary>
        ''' Started by StartBedIn from Instrumentation_Tick after the pre-test and settle time.
        ''' MaxPower, MinSpeed and MaxSpeed are the peak power, lowest speed and high-idle speed
        ''' captured before the thread started.
        ''' </summary>
        Public Sub BedIn()
            ' This method executes the bedin test on the thread and must be called after
            ' the warmup test has been completed
            Dim repeatTestType As Boolean
            Dim i As Integer

            Dim setPoint As Single
            Dim stableRange As Single
            Dim unStableRange As Single
            Dim activeSteps As Boolean = False
            Dim success As Boolean = True

            Try
                ' Depending on whether a power or speed test is active call the bedin loop one or more times based on the settings on the screen 
                ' When calling set before the speed routine remember that this should be in terms of dyno requests
                ' depending on the bedin type run the warmup for the required time
                If TestType = AutoTestType.BedInByPower Then
                    ' Do Power Bed In
                    repeatTestType = CookedAutoBedInDetails.RepeatPowerBedIn
                    clsDynoInfo.RealCtrlMode = CtrlMode.POWER
                    stableRange = My.Settings.BedInPowerStable
                    unStableRange = My.Settings.BedInPowerUnstable
                Else


                    ' DO speed bedin in here
                    repeatTestType = CookedAutoBedInDetails.RepeatSpeedBedIn
                    clsDynoInfo.RealCtrlMode = CtrlMode.SPEED
                    Dim fMaxSpeed As Single = MaxSpeed
                    Dim fMinSpeed As Single = MinSpeed
                    stableRange = My.Settings.BedInSpeedStable
                    unStableRange = My.Settings.BedInSpeedUnstable
                End If


                ' Repeat the bedin sequence if required.
                Do

                    ' Get the total number of enabled steps
                    m_NumSteps = 0
                    If TestType = AutoTestType.BedInByPower Then
                        For i = 0 To CookedAutoBedInDetails.Power.Length - 1
                            If CookedAutoBedInDetails.Power(i).Active Then
                                m_NumSteps += 1
                            End If
                        Next
                        For i = 0 To CookedAutoBedInDetails.Power.Length - 1
                            ' A power step's set-point is its percentage of MaxPower: 75 % of
                            ' a 40.00 peak gives 30.00 SI, kept in m_SetPointInSI. It is then
                            ' multiplied by Unit.ConvertPower because RawSetPointFromOutput
                            ' divides by it again in power mode.
                            If CookedAutoBedInDetails.Power(i).Active Then
                                ' Format the progress output into a percentage 
                                setPoint = (CookedAutoBedInDetails.Power(i).PowerPercent / 100 * MaxPower)
                                ' Create a setpoint that can be used by the foreground thread to indicate the 
                                ' current step
                                m_SetPointInSI = setPoint
                                ' Convert the setpoint to english units if necessary 
                                setPoint = setPoint * clsDynoInfo.Unit.ConvertPower
                                ' Pass the step Count 
                                m_StepCount = i
                                m_StepDuration = CookedAutoBedInDetails.Power(i).Duration
                                ' StepCount reports the array index i, not the position among
                                ' active steps. It can therefore exceed NumSteps - 1 when
                                ' inactive steps come earlier.
                                If Not SetAndWait((TestType = AutoTestType.BedInByPower),
                                                    CookedAutoBedInDetails.Power(i).Duration,
                                                    setPoint, stableRange, unStableRange, activeSteps) Then
                                    success = False
                                    Exit For
                                End If

                            End If
                        Next
                    Else
                        For i = 0 To CookedAutoBedInDetails.Speed.Length - 1
                            If CookedAutoBedInDetails.Speed(i).Active Then
                                m_NumSteps += 1
                            End If
                        Next
                        For i = 0 To CookedAutoBedInDetails.Speed.Length - 1
                            If CookedAutoBedInDetails.Speed(i).Active Then
                                ' Format the progress output into a percentage 
                                setPoint = CookedAutoBedInDetails.Speed(i).Speed / 100 * MaxSpeed
                                ' Speed steps are a percentage of MaxSpeed, floored at the
                                ' lowest speed seen. 80 % of 2200.0 is 1760.0, but if the
                                ' lowest speed seen was 1800.0 the step runs at 1800.0.
                                If setPoint < MinSpeed Then
                                    setPoint = MinSpeed
                                End If
                                ' Create a setpoint that can be used by the foreground thread to indicate the 
                                ' current step
                                m_SetPointInSI = setPoint
                                ' Pass the step Count 
                                m_StepCount = i
                                m_StepDuration = CookedAutoBedInDetails.Speed(i).Duration

                                If Not SetAndWait((TestType = AutoTestType.BedInByPower),
                                                  CookedAutoBedInDetails.Speed(i).Duration, setPoint, stableRange, unStableRange, activeSteps) Then
                                    ' Exit on Abort.
                                    success = False
                                    Exit For
                                End If

                            End If
                        Next
                    End If


                Loop While success AndAlso repeatTestType AndAlso activeSteps
                ' The sequence repeats only while every step succeeded, the repeat option is
                ' set and SetAndWait has run at least once. With no active step, activeSteps
                ' stays False and the sequence runs once. On failure the dyno returns to speed
                ' control at high idle, and the thread waits 5 s before Finally ends the test.
                If Not success Then
                    clsDynoInfo.RealCtrlMode = CtrlMode.SPEED
                    clsDynoInfo.SetPoint = clsDynoInfo.LastDynoData.fHighIdleSpeed
                    System.Threading.Thread.Sleep(1000 * 5)

                End If
            Catch ex As System.Threading.ThreadAbortException
            Catch ex As Exception
                clsDynoInfo.ChangeTestState(False, DynoState.TestStatus.CompletedBedInHalt)
                RaiseEvent DynoAsyncException(Me, ex)
            Finally

                ' Runs on success, failure, exception and abort alike, so every exit ends in
                ' CompletedAuto and raises OnBedInComplete.
                clsDynoInfo.ChangeTestState(False, DynoState.TestStatus.CompletedAuto)
                ' Tell the foreground thread that the bedin test has completed
                RaiseEvent OnBedInComplete(New DynoTestStateEventArgs)
            End Try

        End Sub

        ''' <summary>
        ''' True when at least one active step lasts more than zero seconds, counting only the
        ''' hour, minute and second of its Date: 00:02:30 counts as 150 s. Exceptions are
        ''' swallowed and the default False is returned. Test types other than the two bed-ins
        ''' give False.
        ''' </summary>
        Public Function ParseBedIn() As Boolean
            '  Parse the bed in string type and assume that the warmup period has terminated
            Dim i As Integer
            Dim hasPersistantSteps As Boolean = False
            ' Depending on whether a power or speed test is active call the bedin loop one or more times based on the settings on the screen 
            ' When calling set before the speed routine remember that this should be in terms of dyno requests
            ' depending on the bedin type run the warmup for the required time
            Try
                m_NumSteps = 0
                If TestType = AutoTestType.BedInByPower Then

                    For i = 0 To CookedAutoBedInDetails.Power.Length - 1
                        If CookedAutoBedInDetails.Power(i).Active Then
                            If ((CookedAutoBedInDetails.Power(i).Duration.Hour * 3600) + (CookedAutoBedInDetails.Power(i).Duration.Minute * 60) + CookedAutoBedInDetails.Power(i).Duration.Second) > 0 Then
                                hasPersistantSteps = True
                                Exit For
                            End If
                        End If
                    Next

                ElseIf TestType = AutoTestType.BedInBySpeed Then
                    For i = 0 To CookedAutoBedInDetails.Speed.Length - 1
                        If CookedAutoBedInDetails.Speed(i).Active Then
                            If ((CookedAutoBedInDetails.Speed(i).Duration.Hour * 3600) + (CookedAutoBedInDetails.Speed(i).Duration.Minute * 60) + CookedAutoBedInDetails.Speed(i).Duration.Second) > 0 Then
                                hasPersistantSteps = True
                                Exit For
                            End If
                        End If
                    Next
                End If

                ParseBedIn = hasPersistantSteps

            Catch ex As System.Threading.ThreadAbortException
            Catch ex As Exception
            End Try

        End Function

        ''' <summary>
        ''' Sends the set-point and holds it for the step duration (hours, minutes and seconds
        ''' only). Until the reading first comes inside ±stableRange any value is allowed; after
        ''' that, leaving ±unstableRange fails the step. With set-point 1500, stable 20 and
        ''' unstable 50, the step becomes stable strictly between 1480 and 1520 and then fails
        ''' below 1450 or above 1550.
        ''' </summary>
        Private Function SetAndWait(ByVal powerMode As Boolean,
                                    ByVal duration As Date, ByVal setPoint As Single,
                                    ByVal stableRange As Single, ByVal unstableRange As Single,
                                    ByRef activeSteps As Boolean) As Boolean

            Dim stable As Boolean = False
            Dim success As Boolean = True

            Dim durationTimespan As TimeSpan = New TimeSpan(duration.Hour, duration.Minute,
                                                            duration.Second)
            Dim currentPoint As Single

            clsDynoInfo.SetPoint = setPoint

            Dim startTick As Integer = Environment.TickCount
            ' Place a conditon determining a change of state in here 
            While success AndAlso
                  Environment.TickCount - startTick < CInt(durationTimespan.TotalMilliseconds)

                If powerMode Then
                    currentPoint = clsDynoInfo.LastDynoData.fPower
                Else
                    currentPoint = clsDynoInfo.LastDynoData.fSpeed
                End If
                If Not stable AndAlso (currentPoint > (setPoint - stableRange) _
                                         AndAlso currentPoint < (setPoint + stableRange)
                                        ) Then
                    stable = True
                End If
                If (stable AndAlso (currentPoint < setPoint - unstableRange OrElse
                                              currentPoint > setPoint + unstableRange)
                                                ) Then
                    success = False
                Else
                    ' Readings are checked every 500 ms. A step can overrun its duration by
                    ' about one interval, and an excursion between checks is not seen.
                    System.Threading.Thread.Sleep(mciDefaultTimeUpdate)
                End If
                ' A manual stop or lost link changes the state and ends the step here,
                ' returning False.
                If Not (clsDynoInfo.TestState = TestStatus.SpeedProgramInProgress OrElse
                        clsDynoInfo.TestState = TestStatus.InProgress) Then
                    success = False
                    Exit While
                End If
            End While
            ' Tells the caller at least one step was attempted, which lets BedIn repeat the
            ' sequence.
            activeSteps = True
            Return success
        End Function
        Public ReadOnly Property StepCount As Integer
            Get
                Return m_StepCount
            End Get
        End Property
        Public ReadOnly Property NumSteps As Integer
            Get
                Return m_NumSteps
            End Get
        End Property
        ''' <summary>
        ''' For a power bed-in the value is converted to display units. Speed values are
        ''' returned unchanged.
        ''' </summary>
        Public ReadOnly Property CurrentStepSetPoint As Single
            Get

                Dim power As Single = m_SetPointInSI
                If (TestType = AutoTestType.BedInByPower) Then
                    power *= clsDynoInfo.Unit.ConvertPower

                End If

                Return power

            End Get
        End Property
        Public ReadOnly Property CurrentStepDuration As Date
            Get
                Return m_StepDuration
            End Get
        End Property
        Public Property AutoTestType As AutoTestType
            Get
                Return TestType
            End Get
            Set(ByVal value As AutoTestType)
                TestType = value

            End Set
        End Property
        ''' <summary>
        ''' The dyno runs in speed control for the whole program. Every exit reaches Finally,
        ''' which sets CompletedSpeedProgram, resets StepCount and raises
        ''' OnSpeedProgramComplete.
        ''' </summary>
        Public Sub SpeedProgram()
            Dim i As Integer
            Dim setPoint As Single
            Dim activeSteps As Boolean = False
            Dim fMaxSpeed As Single
            Dim fMinSpeed As Single
            Dim stableRange As Single
            Dim unStableRange As Single
            ' Set no errors so that the program can work through a test
            Dim success As Boolean = True

            Try
                ' Depending on whether a power or speed test is active call the bedin loop one or more times based on the settings on the screen 
                ' When calling set before the speed routine remember that this should be in terms of dyno requests
                ' depending on the bedin type run the warmup for the required time
                clsDynoInfo.RealCtrlMode = CtrlMode.SPEED
                fMaxSpeed = MaxSpeed
                fMinSpeed = MinSpeed
                stableRange = My.Settings.BedInSpeedStable
                unStableRange = My.Settings.BedInSpeedUnstable


                ' Get the total number of enabled steps
                m_NumSteps = 0


                For i = 0 To CookedSpeedProgramDetails.SpeedProgram.Length - 1
                    If CookedSpeedProgramDetails.SpeedProgram(i).Active Then
                        m_NumSteps += 1
                    End If
                Next
                For i = 0 To CookedSpeedProgramDetails.SpeedProgram.Length - 1
                    If CookedSpeedProgramDetails.SpeedProgram(i).Active Then
                        ' Program steps are absolute speeds, not percentages.
                        ' RawSetPointFromOutput still raises them to the connection-type
                        ' minimum and caps them at 6553.
                        setPoint = CookedSpeedProgramDetails.SpeedProgram(i).Speed
                        ' Create a setpoint that can be used by the foreground thread to indicate the 
                        ' current step
                        m_SetPointInSI = setPoint
                        ' Pass the step Count 
                        m_StepCount = i
                        m_StepDuration = CookedSpeedProgramDetails.SpeedProgram(i).Duration
                        ' StepSecsfromStart returns the Environment tick difference from this
                        ' point, in milliseconds.
                        clsDynoInfo.StepStartEnvTick = Environment.TickCount
                        If Not SetAndWait((TestType = AutoTestType.BedInByPower),
                                           CookedSpeedProgramDetails.SpeedProgram(i).Duration, setPoint, stableRange, unStableRange, activeSteps) Then
                            ' Exit on Abort.
                            success = False
                            Exit For
                        End If

                    End If
                Next


                ' Set the dyno back to Free running
                If Not success Then
                    clsDynoInfo.RealCtrlMode = CtrlMode.SPEED
                    clsDynoInfo.SetPoint = clsDynoInfo.LastDynoData.fHighIdleSpeed
                    System.Threading.Thread.Sleep(1000 * 5)

                End If
            Catch ex As System.Threading.ThreadAbortException
            Catch ex As Exception
                clsDynoInfo.ChangeTestState(False, DynoState.TestStatus.CompletedSpeedProgramHalt)
                m_StepCount = 0
                RaiseEvent DynoAsyncException(Me, ex)
            Finally

                clsDynoInfo.ChangeTestState(False, DynoState.TestStatus.CompletedSpeedProgram)
                m_StepCount = 0
                ' Tell the foreground thread that the speed program has completed
                RaiseEvent OnSpeedProgramComplete(New DynoTestStateEventArgs)
            End Try


        End Sub

        ''' <summary>
        ''' True when at least one active step lasts more than zero seconds (hours, minutes and
        ''' seconds only). Exceptions are swallowed and give False.
        ''' </summary>
        Public Function ParseSpeedProgram() As Boolean
            '  Parse the Program type and assume that the warmup period has terminated
            Dim i As Integer
            Dim hasPersistantSteps As Boolean = False
            Try

                For i = 0 To CookedSpeedProgramDetails.SpeedProgram.Length - 1
                    If CookedSpeedProgramDetails.SpeedProgram(i).Active Then
                        If ((CookedSpeedProgramDetails.SpeedProgram(i).Duration.Hour * 3600) + (CookedSpeedProgramDetails.SpeedProgram(i).Duration.Minute * 60) + CookedSpeedProgramDetails.SpeedProgram(i).Duration.Second) > 0 Then
                            hasPersistantSteps = True
                            Exit For
                        End If
                    End If
                Next
                ParseSpeedProgram = hasPersistantSteps

            Catch ex As System.Threading.ThreadAbortException
            Catch ex As Exception
            End Try

        End Function


    End Class
#End Region
    ''' <summary>
    ''' Shared by the UI thread, the instrumentation timer thread and the DynoAsync worker.
    ''' Every change to the outgoing control data rebuilds the whole packet and passes it to
    ''' SetOutpacket. A lock timeout of -1 waits without limit.
    ''' </summary>
    Protected Class DynoInfo
        Private Const mciCommand As Integer = 0 ' constant for formatting the output packet
        Private mbyOutCommand() As Byte = New Byte() {17} ' REFER TO COMMS PROTOCOL SPECIFICATION
        Private miOutPacketSize() As Integer = New Integer() {13}
        ''' <summary>
        ''' Indexed by ConnectionType: Direct 0 gives 500, Pto1000 1 gives 300, Engine 2 gives
        ''' 500 and Pto540 3 gives 150. Speed set-points below the entry are raised to it.
        ''' </summary>
        Private miMinSpeed() As Integer = New Integer() {500, 300, 500, 150}

        Private muDynoData As DynoData
        Private meVisibleControlMode As DynoState.CtrlMode

        Private miDuration As Integer
        Private miStepStartTick As Integer
        Private meTestState As DynoState.TestStatus
        Private mbCommsActive As Boolean = False
        Private miDataCount As Integer
        Private meWarmUpState As AutoTestStates
        Private uControlData As ControlData
        Private dynoUnits As New clsUnit()
        Private m_packetCount As Integer = 0

        Private m_dynoInfoSerialComms As SerialComms
        ' Create locks for manageing access to specific data items 
        Private rwlTestStatus As New Threading.ReaderWriterLock
        Private rwlDynoData As New Threading.ReaderWriterLock
        Private rwlWarmUp As New Threading.ReaderWriterLock
        Private rwlCommsActive As New Threading.ReaderWriterLock
        Private rwlTestDuration As New Threading.ReaderWriterLock
        Private rwlStepStartTick As New Threading.ReaderWriterLock
        Private rwlOutPacket As New Threading.ReaderWriterLock

        Public Sub New(ByRef clsComms As SerialComms, ByRef units As clsUnit.Units)
            m_dynoInfoSerialComms = clsComms
            Me.TestState = TestStatus.NotConnected
            uControlData.uMode.eReportType = ReportType.Full
            uControlData.uMode.eLanguage = Language
            Me.Units = units
        End Sub
        ''' <summary>
        ''' The enable bit and test state change together under the test-state lock, then the
        ''' packet is resent. Passing False drops the enable bit whatever the new state is.
        ''' </summary>
        Friend Sub ChangeTestState(ByVal bTestEnabled As Boolean, ByVal eNewTestState As TestStatus)
            rwlTestStatus.AcquireWriterLock(-1)
            uControlData.uMode.bEnabled = bTestEnabled
            meTestState = eNewTestState
            rwlTestStatus.ReleaseWriterLock()
            FormatOutPacket(uControlData, mbyOutCommand(mciCommand), miOutPacketSize(mciCommand))
        End Sub

        ' THe last data packet in raw data form 
        Friend Property LastDynoData() As DynoData
            Get
                rwlDynoData.AcquireReaderLock(-1)
                Dim result As DynoData = muDynoData
                rwlDynoData.ReleaseReaderLock()
                Return result
            End Get

            Set(ByVal value As DynoData)
                m_packetCount += 1
                rwlDynoData.AcquireWriterLock(-1)
                muDynoData = value
                rwlDynoData.ReleaseWriterLock()

            End Set
        End Property

        Friend Property TestDuration() As Integer
            Get
                rwlTestDuration.AcquireReaderLock(-1)
                TestDuration = miDuration
                rwlTestDuration.ReleaseReaderLock()

            End Get

            Set(ByVal value As Integer)
                rwlTestDuration.AcquireWriterLock(-1)
                miDuration = value
                rwlTestDuration.ReleaseWriterLock()

            End Set
        End Property
        Friend Property StepStartEnvTick() As Integer
            Get
                rwlStepStartTick.AcquireReaderLock(-1)
                StepStartEnvTick = miStepStartTick
                rwlStepStartTick.ReleaseReaderLock()

            End Get

            Set(ByVal value As Integer)
                rwlStepStartTick.AcquireWriterLock(-1)
                miStepStartTick = value
                rwlStepStartTick.ReleaseWriterLock()

            End Set
        End Property

        Friend ReadOnly Property StepSecsfromStart As Integer
            Get
                rwlStepStartTick.AcquireReaderLock(-1)
                StepSecsfromStart = Environment.TickCount - miStepStartTick
                rwlStepStartTick.ReleaseReaderLock()
            End Get

        End Property

        ''' <summary>
        ''' Read under the dyno-data lock so the gearbox mode and PTO flag come from the same
        ''' packet.
        ''' </summary>
        Friend ReadOnly Property DynoConnectionType As ConnectionType
            Get
                Dim Result As ConnectionType

                rwlDynoData.AcquireReaderLock(-1)
                Try
                    If muDynoData.uMode.enGearBoxMode = GearBoxMode.PTO Then
                        If Not muDynoData.uExtraStatus.bPTO1000 Then
                            Result = ConnectionType.Pto540
                        Else
                            Result = ConnectionType.Pto1000
                        End If
                    Else
                        ' Non-PTO gearbox modes are used directly as ConnectionType values,
                        ' since the two enums share 0 to 2.
                        Result = muDynoData.uMode.enGearBoxMode
                    End If

                Catch ex As Exception
                    Result = ConnectionType.Pto1000

                End Try
                rwlDynoData.ReleaseReaderLock()
                Return Result
            End Get
        End Property

        Friend Property DataCount() As Integer
            Get
                Return miDataCount
            End Get

            Set(ByVal value As Integer)
                miDataCount = value
            End Set
        End Property

        Friend ReadOnly Property Data() As Boolean
            Get
                ' Try > 3 because sometimes 0 or small values of data are saved during and 
                ' start - up and shut down
                Return (miDataCount > 3)
            End Get
        End Property
        Friend Property TestState() As DynoState.TestStatus
            Get
                rwlTestStatus.AcquireReaderLock(-1)
                Dim result As DynoState.TestStatus = meTestState
                rwlTestStatus.ReleaseReaderLock()
                Return result
            End Get
            Set(ByVal Value As DynoState.TestStatus)
                rwlTestStatus.AcquireWriterLock(-1)
                meTestState = Value
                rwlTestStatus.ReleaseWriterLock()
            End Set
        End Property

        Friend Property CommsActive() As Boolean
            Get
                rwlCommsActive.AcquireReaderLock(-1)
                Dim result As Boolean = mbCommsActive
                rwlCommsActive.ReleaseReaderLock()
                Return result

            End Get
            Set(ByVal value As Boolean)
                rwlCommsActive.AcquireWriterLock(-1)
                mbCommsActive = value
                rwlCommsActive.ReleaseWriterLock()

                ' Ensure that if comms are inactive then
                ' set the TestState to NotConnected
                If Not value Then
                    ' Losing the link always ends a test. The state becomes NotConnected, and
                    ' Instrumentation_Tick turns it into NoTest on the next packet.
                    TestState = TestStatus.NotConnected
                End If


            End Set
        End Property
        Friend Property WarmUpState() As AutoTestStates
            Get
                rwlWarmUp.AcquireReaderLock(-1)
                Dim result As AutoTestStates = meWarmUpState
                rwlWarmUp.ReleaseReaderLock()
                Return result
            End Get
            Set(ByVal value As AutoTestStates)
                rwlWarmUp.AcquireWriterLock(-1)
                meWarmUpState = value
                rwlWarmUp.ReleaseWriterLock()
            End Set
        End Property
        Friend Property TestEnabled() As Boolean
            Get
                rwlOutPacket.AcquireReaderLock(-1)
                Dim result As Boolean = uControlData.uMode.bEnabled
                rwlOutPacket.ReleaseReaderLock()
                Return result
            End Get
            Set(ByVal value As Boolean)
                rwlOutPacket.AcquireWriterLock(-1)
                uControlData.uMode.bEnabled = value
                rwlOutPacket.ReleaseWriterLock()
                FormatOutPacket(uControlData, mbyOutCommand(mciCommand), miOutPacketSize(mciCommand))
            End Set
        End Property

        Friend Property RatedSpeed() As Single
            Get
                rwlOutPacket.AcquireReaderLock(-1)
                Dim result As Integer = uControlData.iRatedSpeed
                rwlOutPacket.ReleaseReaderLock()
                Return CSng(result * cfSpeedMultiplier)

            End Get
            Set(ByVal value As Single)
                ' Stored in tenths: 2100.0 becomes 21000. The rated-rpm bit is set only for a
                ' positive value.
                Dim iValue As Integer = CInt(value / cfSpeedMultiplier)
                rwlOutPacket.AcquireWriterLock(-1)
                uControlData.iRatedSpeed = iValue
                uControlData.uMode.bRatedRpm = (iValue > 0)
                rwlOutPacket.ReleaseWriterLock()
                FormatOutPacket(uControlData, mbyOutCommand(mciCommand), miOutPacketSize(mciCommand))
            End Set
        End Property

        Friend Property SetPoint() As Single
            Get
                rwlOutPacket.AcquireReaderLock(-1)
                Dim result As Integer = uControlData.iSetPointValue
                rwlOutPacket.ReleaseReaderLock()
                Return OutputSetPointFromRaw(result)

            End Get
            Set(ByVal value As Single)
                ' Dont write any data if the value is unchanged
                If SetPoint <> value Then
                    ' Unchanged values are not resent. The check compares against the value
                    ' read back through the current mode's scaling.
                    Dim iSetPoint As Integer = RawSetPointFromOutput(value)

                    rwlOutPacket.AcquireWriterLock(-1)
                    uControlData.iSetPointValue = iSetPoint
                    rwlOutPacket.ReleaseWriterLock()
                    FormatOutPacket(uControlData, mbyOutCommand(mciCommand), miOutPacketSize(mciCommand))
                End If
            End Set
        End Property
        Friend Property Units() As clsUnit.Units
            Get
                rwlOutPacket.AcquireReaderLock(-1)
                Dim unitValue As clsUnit.Units = uControlData.uMode.eUnits
                rwlOutPacket.ReleaseReaderLock()
                Return unitValue

            End Get
            Set(ByVal value As clsUnit.Units)
                rwlOutPacket.AcquireWriterLock(-1)
                uControlData.uMode.eUnits = value
                rwlOutPacket.ReleaseWriterLock()
                FormatOutPacket(uControlData, mbyOutCommand(mciCommand), miOutPacketSize(mciCommand))
                dynoUnits.Unit = value

            End Set
        End Property
        Friend ReadOnly Property Unit() As clsUnit
            Get
                Unit = dynoUnits


            End Get
        End Property
        Friend Property UserCtrlMode() As CtrlMode
            Get
                rwlOutPacket.AcquireReaderLock(-1)
                Dim mode As CtrlMode = meVisibleControlMode
                rwlOutPacket.ReleaseReaderLock()
                Return mode

            End Get
            Set(ByVal value As CtrlMode)
                rwlOutPacket.AcquireWriterLock(-1)
                meVisibleControlMode = value
                ' Setting the user mode also sets the mode sent to the dyno, under the same
                ' lock.
                SetRealMode(meVisibleControlMode)
                rwlOutPacket.ReleaseWriterLock()
                FormatOutPacket(uControlData, mbyOutCommand(mciCommand), miOutPacketSize(mciCommand))
            End Set
        End Property

        Friend Property RealCtrlMode() As CtrlMode
            Get
                rwlOutPacket.AcquireReaderLock(-1)
                Dim realmode As CtrlMode = uControlData.uMode.eMode
                rwlOutPacket.ReleaseReaderLock()
                Return realmode
            End Get
            Set(ByVal value As CtrlMode)
                rwlOutPacket.AcquireWriterLock(-1)
                SetRealMode(value)
                rwlOutPacket.ReleaseWriterLock()
                FormatOutPacket(uControlData, mbyOutCommand(mciCommand), miOutPacketSize(mciCommand))
            End Set
        End Property

        Friend Property Print() As Boolean
            Get
                rwlOutPacket.AcquireReaderLock(-1)
                Dim Result As Boolean = uControlData.uMode.bPrint
                rwlOutPacket.ReleaseReaderLock()
                Return Result

            End Get
            Set(ByVal value As Boolean)
                rwlOutPacket.AcquireWriterLock(-1)
                uControlData.uMode.bPrint = value
                rwlOutPacket.ReleaseWriterLock()
                FormatOutPacket(uControlData, mbyOutCommand(mciCommand), miOutPacketSize(mciCommand))
            End Set
        End Property

        Friend Property Language() As DynoState.DPBLanguage
            Get
                rwlOutPacket.AcquireReaderLock(-1)
                Dim Result As DynoState.DPBLanguage = uControlData.uMode.eLanguage
                rwlOutPacket.ReleaseReaderLock()
                Return Result
            End Get

            Set(ByVal value As DynoState.DPBLanguage)
                rwlOutPacket.AcquireWriterLock(-1)
                uControlData.uMode.eLanguage = value
                rwlOutPacket.ReleaseWriterLock()
                FormatOutPacket(uControlData, mbyOutCommand(mciCommand), miOutPacketSize(mciCommand))
            End Set
        End Property


        Private Sub FormatOutPacket(ByVal uPacket As ControlData, ByVal iCommand As Integer, ByVal iBufferSize As Integer)
            ' This writes the whole command packet into the 
            ' output bytes buffer in what is required by the comms protocol
            Dim Bytes(iBufferSize - 1) As Byte
            Dim iRatedSpeed(1) As Byte
            Dim setpoint(1) As Byte

            Dim iSetPoint(1) As Byte
            Dim iCtrlModeData(1) As Byte
            ' Fifteen bits hold the mode word. Enable is bit 0, units bits 1-2, control mode
            ' bits 3-5, rated rpm bit 6, print bit 7, report type bits 8-9 and language bits
            ' 10-12.
            Dim CtrlModeTemp As New System.Collections.BitArray(2 * 8 - 1)
            Try
                ' Get the status byte
                ' Set the RealSetPoint and
                ' RealRated point to the raw dyno values here
                iRatedSpeed = clsBinaryConvert.IntToWord(uPacket.iRatedSpeed)
                iSetPoint = clsBinaryConvert.IntToWord(uPacket.iSetPointValue)


                CtrlModeTemp.Set(mciBitOffsetEnabled, uPacket.uMode.bEnabled)
                CtrlModeTemp.Set(mciBitOffsetUnits, clsBinaryConvert.ByteToBit(CByte(uPacket.uMode.eUnits), 1))
                CtrlModeTemp.Set(mciBitOffsetUnits - 1, clsBinaryConvert.ByteToBit(CByte(uPacket.uMode.eUnits), 0))
                CtrlModeTemp.Set(mciBitOffsetControlMode, clsBinaryConvert.ByteToBit(CByte(uPacket.uMode.eMode), 2))
                CtrlModeTemp.Set(mciBitOffsetControlMode - 1, clsBinaryConvert.ByteToBit(CByte(uPacket.uMode.eMode), 1))
                CtrlModeTemp.Set(mciBitOffsetControlMode - 2, clsBinaryConvert.ByteToBit(CByte(uPacket.uMode.eMode), 0))
                CtrlModeTemp.Set(mciBitOffsetRatedRpm, uPacket.uMode.bRatedRpm)
                CtrlModeTemp.Set(mciBitOffsetPrint, uPacket.uMode.bPrint)
                CtrlModeTemp.Set(mciBitOffsetReport, clsBinaryConvert.ByteToBit(CByte(uPacket.uMode.eReportType), 1))
                CtrlModeTemp.Set(mciBitOffsetReport - 1, clsBinaryConvert.ByteToBit(CByte(uPacket.uMode.eReportType), 0))
                CtrlModeTemp.Set(mciBitOffsetLanguage, clsBinaryConvert.ByteToBit(CByte(uPacket.uMode.eLanguage), 2))
                CtrlModeTemp.Set(mciBitOffsetLanguage - 1, clsBinaryConvert.ByteToBit(CByte(uPacket.uMode.eLanguage), 1))
                CtrlModeTemp.Set(mciBitOffsetLanguage - 2, clsBinaryConvert.ByteToBit(CByte(uPacket.uMode.eLanguage), 0))


                ' Create the output packet
                CtrlModeTemp.CopyTo(iCtrlModeData, 0)

                ' Then Add the byte data to the buffer
                Bytes(0) = CByte(iCommand)
                Bytes(5) = iRatedSpeed(0)
                Bytes(6) = iRatedSpeed(1)
                Bytes(9) = iSetPoint(0)
                Bytes(10) = iSetPoint(1)
                ' BitArray.CopyTo puts bits 0-7 in the first byte and bits 8-15 in the second.
                ' Byte 11 therefore carries report type and language, and byte 12 carries the
                ' low eight bits: the word goes out high byte first. Bytes not written here
                ' stay zero.
                Bytes(11) = iCtrlModeData(1)
                Bytes(12) = iCtrlModeData(0)


                ' Writes the packet to the communications path
                m_dynoInfoSerialComms.SetOutpacket(Bytes)
            Catch ex As Exception
                ex.Source = "FormatOutPacket"
                Throw
            End Try

        End Sub

        Private Function OutputSetPointFromRaw(ByVal rawSetPoint As Integer) As Single

            Dim setPoint As Single
            Select Case RealCtrlMode
                Case CtrlMode.FIELD
                    ' The shift drops the five low bits added on output: raw 16000 >> 5 = 500,
                    ' read as 50.0.
                    setPoint = (rawSetPoint >> 5) * cfFieldMultiplier
                Case CtrlMode.SPEED
                    setPoint = rawSetPoint * cfSpeedMultiplier
                Case Else
                    ' POWER ability to set Torque commented out 1/10
                    setPoint = rawSetPoint * cfPowerMultiplier * Unit.ConvertPower

            End Select
            Return setPoint


        End Function

        ''' <summary>
        ''' Value is ByRef and is clamped in place; in power mode it is also converted to SI
        ''' first. A caller passing a variable sees the changed value.
        ''' </summary>
        Private Function RawSetPointFromOutput(ByRef Value As Single) As Integer

            ' This procedure is responsible for formatting the setpoint throughout the application. 
            Dim iExpectedValue As Integer

            Select Case RealCtrlMode
                ' Field set-points are clamped to 0-102.3 and sent in tenths shifted left five
                ' bits. 50.0 becomes 500 << 5 = 16000, and the cap gives 1023 << 5 = 32736.
                Case CtrlMode.FIELD
                    ' format as a SINT to to accomodate negative values and then
                    ' left shift five times to add the fieldpolarity setting
                    If Value < 0.0 Then
                        Value = 0
                    ElseIf Value > 102.3 Then
                        ' 102.3 = Max value that can be sent to the unit
                        Value = 102.3
                    End If
                    ' Do an integer divide by 0.1 to convert the value to Fields. 
                    iExpectedValue = CInt(Value / cfFieldMultiplier) << 5

                Case CtrlMode.SPEED
                    ' Remember that for all subsequent values 
                    ' any command less than the minimum speed should be changed to the minimum
                    If Value < miMinSpeed(DynoConnectionType) Then
                        Value = miMinSpeed(DynoConnectionType)
                    ElseIf Value > 6553 Then
                        ' 6553 = Max value that can be sent to the unit
                        Value = 6553

                    End If
                    ' Speed is sent in tenths: the cap 6553.0 gives 65530.
                    iExpectedValue = CInt(Value / cfSpeedMultiplier)

                Case Else
                    ' All manual power input selection to be done in English Units
                    ' If Power is mode and Enlish units then convert these to SI
                    ' ignore torque
                    ' POWER ability to set Torque commented out 1/10
                    Value = Value / Unit.ConvertPower
                    If Value < 0.0 Then
                        Value = 0
                    ElseIf Value > 655 Then
                        Value = 655
                    End If
                    iExpectedValue = CInt(Value / cfPowerMultiplier)

            End Select

            Return iExpectedValue
        End Function
        ''' <summary>
        ''' Runs while the caller holds the rwlOutPacket writer lock. RawSetPointFromOutput
        ''' reads RealCtrlMode, which asks for the reader lock of that same lock.
        ''' ReaderWriterLock grants this to the thread that already holds the writer lock, so
        ''' the call does not block.
        ''' </summary>
        Private Sub SetRealMode(ByVal Value As CtrlMode)
            ' If the VisibleMode is different to the dynodata.uMode.eMode then force the input 
            ' control data to be changed
            ' This ensures that a mode change is univerally handled as is should be the case for
            ' a native operator whose input values are shadowing the values sent to the dyno. 
            ' This happens by calculating the value of miSetPointValue as per the original
            ' determination

            If (uControlData.uMode.eMode <> Value) Then
                ' eMode is assigned before the set-point is recomputed because
                ' RawSetPointFromOutput picks its scaling from RealCtrlMode. Outside
                ' InProgress the raw set-point is kept and read back in the new mode's scale.
                ' A speed set-point of 1500.0 (raw 15000) then reads as 150.00 ×
                ' Unit.ConvertPower in power mode.
                uControlData.uMode.eMode = Value

                ' Modify the set - point
                If TestState = TestStatus.InProgress Then
                    ' Only change the setpoint value if there is an automatic mode running.
                    ' Dont change the setpoint value for manual changes to the Mode.
                    ' This allows the dyanlogic to switch mode control at will.

                    ' Yes something was wrong here if the mode was changed then start from 
                    ' here.
                    Select Case uControlData.uMode.eMode
                        ' Only FIELD, POWER and SPEED reseed the set-point from the latest
                        ' reading. The other modes keep the raw value already in the packet.
                        Case CtrlMode.FIELD
                            uControlData.iSetPointValue = RawSetPointFromOutput(LastDynoData.fFieldExcitation)
                        Case CtrlMode.POWER
                            uControlData.iSetPointValue = RawSetPointFromOutput(LastDynoData.fPower)

                        Case CtrlMode.SPEED
                            uControlData.iSetPointValue = RawSetPointFromOutput(LastDynoData.fSpeed)

                    End Select
                End If
            End If
        End Sub
        Friend Enum AutoTestStates As Integer
            None = 0
            Run = 1
            Abort = 2
            Complete = 3
        End Enum

    End Class

#Region "Public Enum and Structures enumerators"

    ''' <summary>
    ''' The outgoing control state in raw dyno units: speed in tenths, power in hundredths and
    ''' field shifted left five bits, as RawSetPointFromOutput produces them.
    ''' </summary>
    Private Structure ControlData
        ' This Command it not passed to the
        ' dynologic interpreter as this 
        ' is read only value
        ' This command it not passed to the
        ' dynologic interpreter as this is a 
        ' read only value
        Public iRatedSpeed As Integer
        ' SetPoints depending on the mode
        ' Power torue and mindroop and maxdriiop are on english units
        ' Field is on English units
        ' Speed is always in RPM
        Public iSetPointValue As Integer
        ' Mode variable
        Public uMode As ControlMode
    End Structure

    Private Structure ControlMode
        Public bEnabled As Boolean
        ' Panel Settings
        Public eUnits As clsUnit.Units
        ' Four state Mode 
        ' the control modes correspond with the order of the tabs labels on main screen. 
        ' Power is !st tab speed, second Speed !
        Public eMode As CtrlMode
        Public bRatedRpm As Boolean
        Public bPrint As Boolean
        Public eReportType As ReportType
        Public eLanguage As DPBLanguage

    End Structure

    ''' <summary>
    ''' Scaled readings from one packet. iTickCount is relative to the last
    ''' Intrumentation_ResetTestValues.
    ''' </summary>
    Public Structure DynoData
        Public fBackupRatio As Single
        Public fMaxTorqueSpeed As Single
        Public fMaxTorque As Single
        Public fPTOSpeed As Single
        Public fPTOPower As Single
        Public fMaxPowerSpeed As Single
        Public fMaxPower As Single
        Public fRatedPowerSpeed As Single
        Public fRatedPower As Single
        Public fRatedTorqueSpeed As Single
        Public fRatedTorque As Single
        Public fHighIdleSpeed As Single
        Public fHighIdlePower As Single
        Public fPower As Single
        Public fSpeed As Single
        Public fTorque As Single
        Public fFieldExcitation As Single
        Public bLoadOn As Boolean
        Public uMode As DynoMode
        Public bStatus As Boolean
        Public uExtraStatus As DynoExtraStatus
        Public uStatus As DynoStatus
        Public iTickCount As Integer

        Public Sub New(ByVal power As Single, ByVal speed As Single, ByVal torque As Single)
            fPower = power
            fSpeed = speed
            fTorque = torque
        End Sub
        Public Overrides Function ToString() As String
            Return String.Format("MaxPower:{0:0.00} MaxPowerSpeed:{1:0.00} RatedPower:{2:0.00} RatedPowerSpeed:{3:0.00} Power:{4:0.00} Speed:{5:0.00} PTOPower:{6:0.00} PTOSpeed:{7:0.00}",
                                 fMaxPower, fMaxPowerSpeed, fRatedPower, fRatedPowerSpeed, fPower, fSpeed, fPTOPower, fPTOSpeed)

        End Function
        ''' <summary>
        ''' Unlike DynoInfo.DynoConnectionType, every gearbox mode other than PTO and DIRECT
        ''' maps to Engine here.
        ''' </summary>
        Public ReadOnly Property SpeedScale As DynoState.ConnectionType
            Get
                If uMode.enGearBoxMode = GearBoxMode.PTO Then
                    If Not uExtraStatus.bPTO1000 Then
                        Return ConnectionType.Pto540
                    Else
                        Return ConnectionType.Pto1000
                    End If
                ElseIf uMode.enGearBoxMode = GearBoxMode.DIRECT Then
                    Return ConnectionType.Direct
                Else
                    Return ConnectionType.Engine
                End If
            End Get

        End Property
    End Structure
    ''' <summary>
    ''' Unscaled integers as decoded from the packet.
    ''' </summary>
    Private Structure DynoDataRaw
        Public iBackupRatio As Integer
        Public iMaxTorqueSpeed As Integer
        Public iMaxTorque As Integer
        Public iPTOSpeed As Integer
        Public iPTOPower As Integer
        Public iMaxPowerSpeed As Integer
        Public iMaxPower As Integer
        Public iHighIdleSpeed As Integer
        Public iHighIdlePower As Integer
        Public iPower As Integer
        Public iSpeed As Integer
        Public iFieldExcitation As Integer ' Signed Int with a range of +/-32000
        Public uMode As DynoMode
        Public bStatus As Boolean
        Public uExtraStatus As DynoExtraStatus
        Public uStatus As DynoStatus

    End Structure
    Public Structure DynoExtraStatus
        Dim bPTO1000 As Boolean
        Dim bBusyPrinting As Boolean
        Dim bOverspeedWarning As Boolean
        Dim bStableData As Boolean

    End Structure
    Public Structure DynoMode
        Dim bReserve As Boolean
        Dim bPrinterEnabled As Boolean
        Dim bSetupEnabled As Boolean
        Dim enGearBoxMode As GearBoxMode
        Dim bResetRequired As Boolean
        Dim bError As Boolean
        Dim bRunningOK As Boolean

    End Structure
    ' The second group of comms status data
    Public Structure DynoStatus
        Dim bPTOGuardOpen As Boolean
        Dim bAlternatorOverspeed As Boolean
        Dim bTopDoorOpen As Boolean
        Dim bNoMessagesAtDyn As Boolean
        Dim bFanOverload As Boolean
        Dim bBlowerOverload As Boolean
        Dim bGearBoxSwitchFault As Boolean
        Dim bPhaseInbalance As Boolean
        Dim bOilPressureLow As Boolean
        Dim bElementsTooHot As Boolean
        Dim bWindingsTooHot As Boolean
        Dim bVoltageTooHigh As Boolean
        Dim bOverVoltModuleFault As Boolean
        Dim bFieldMOSFEThot As Boolean
        Dim bFieldCurrentTooHigh As Boolean
        Dim bInstrumentationFault As Boolean
    End Structure
#Region "Public Enumerators"
    ''' <summary>
    ''' Direct, Pto1000 and Engine reuse the GearBoxMode numbers. Pto540 is chosen when the mode
    ''' is PTO and bPTO1000 is clear. These values also index miMinSpeed.
    ''' </summary>
    Public Enum ConnectionType As Integer
        Direct = DynoState.GearBoxMode.DIRECT
        Pto1000 = DynoState.GearBoxMode.PTO
        Engine = DynoState.GearBoxMode.ENGINE
        Pto540 = Engine + 1
    End Enum
    Public Enum ReportType As Integer
        Full = 3
    End Enum
    ''' <summary>
    ''' Values go into the three mode bits of the outgoing packet, so they must stay within 0 to
    ''' 7.
    ''' </summary>
    Public Enum CtrlMode As Integer
        FIELD = 0
        SPEED = FIELD + 1
        POWER = SPEED + 1
        TORQUE = POWER + 1
        AUTOMode = TORQUE + 1
        MEMORY = AUTOMode + 1
        SPEEDPROGRAM = MEMORY + 1
    End Enum
    Public Enum DPBLanguage As Integer
        ENGLISH = 0
        GERMAN = ENGLISH + 1
        DANISH = GERMAN + 1
        FRENCH = DANISH + 1
    End Enum
    Public Enum GearBoxMode As Byte
        DIRECT = 0
        PTO = DIRECT + 1
        ENGINE = PTO + 1
        RPMERROR = ENGINE + 1
    End Enum

    ''' <summary>
    ''' Numbering starts at 1, so a default TestStatus of 0 is none of these.
    ''' </summary>
    Public Enum TestStatus As Integer
        NotConnected = 1
        NoTest = 2
        TestStartAuto = 3 ' set test state to high then switch to low when ready to start testing
        TestStartManual = 4
        TestStartBedIn = 5 ' Start saving the dyno info before testing
        InProgress = 6 ' dyno is testing
        CompletedAuto = 7
        CompletedManual = 8
        CompletedWarmUpHalt = 9
        CompletedWarmUp = 10
        CompletedBedInHalt = 11
        ErrorStop = 12
        WarmUpInProgress = 13
        BedInPreTest = 14
        BedInSettleTime = 15
        TestStartSpeedProgram = 16
        SpeedProgramInProgress = 17
        CompletedSpeedProgram = 18
        CompletedSpeedProgramHalt = 19

    End Enum
    Public Enum WarmUpPeriod As Integer
        Off = 0
        five = 1
        ten = 2
        fifteen = 3
        twenty = 4
        thirty = 5
    End Enum

    ' Lists the various type tests 
    Public Enum AutoTestType As Integer

        Auto = 0
        WarmUp = 1
        BedInByPower = 2
        BedInBySpeed = 3
        None = 4
    End Enum

    ''' <summary>
    ''' Each constructor sets only some fields. TestState is 0 unless the four-argument form is
    ''' used, and WarmUpCompleted is set only by the Boolean form.
    ''' </summary>
    Public Class DynoTestStateEventArgs
        Inherits EventArgs
        Private mbTestInProgress As Boolean
        Private mbTestRecording As Boolean
        Private mbCommsActive As Boolean
        Private muTestState As DynoState.TestStatus
        Private muDynoData As DynoData
        Private miTicksSinceLast As Integer
        Private mbWarmUpCompleted As Boolean

        Public Sub New()
        End Sub
        Public Sub New(ByVal LastPacket As DynoData, ByVal TestState As DynoState.TestStatus,
                       ByVal TestRecording As Boolean, ByVal CommsActive As Boolean)
            Me.muDynoData = LastPacket
            Me.mbTestRecording = TestRecording
            Me.mbCommsActive = CommsActive
            Me.muTestState = TestState
        End Sub
        Public Sub New(ByVal LastPacket As DynoData, ByVal CommsActive As Boolean)
            Me.muDynoData = LastPacket
            Me.mbCommsActive = CommsActive
        End Sub

        Public Sub New(ByVal WarmUpCompleted As Boolean)
            Me.mbWarmUpCompleted = WarmUpCompleted
        End Sub

        Public ReadOnly Property LastPacket() As DynoData
            Get
                Return muDynoData
            End Get
        End Property
        Public ReadOnly Property TestRecording() As Boolean
            Get
                Return mbTestRecording
            End Get
        End Property
        Public ReadOnly Property TestState() As DynoState.TestStatus
            Get
                Return muTestState
            End Get
        End Property
        Public ReadOnly Property CommsActive() As Boolean
            Get
                Return mbCommsActive
            End Get
        End Property
        Public ReadOnly Property WarmUpCompleted() As Boolean
            Get
                Return mbWarmUpCompleted
            End Get
        End Property

    End Class

    ''' <summary>
    ''' ToString gives the display text while Value carries the test type.
    ''' </summary>
    Public Structure AutoTestInfo

        Private m_testType As DynoState.AutoTestType
        Private m_testDisplay As String

        Public Sub New(ByRef type As DynoState.AutoTestType, ByRef displayText As String)
            m_testType = type
            m_testDisplay = displayText
        End Sub

        Public ReadOnly Property Value As DynoState.AutoTestType
            Get

                Return m_testType

            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_testDisplay
        End Function
    End Structure

#End Region

#End Region
End Class

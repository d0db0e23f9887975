' Loads, edits, saves, deletes, searches, imports and exports test records kept in the aTest
' table, with their raw readings in aTestData and a staging table, tTestData, for readings not yet
' tied to a test. The constructor builds every OleDb command once. Retrieve fills muTestDetail
' through ExtractTestData and builds a fastest-first array of unique speed points, from which
' RecomputeSummaryData and RecalculatePower derive the high idle, maximum and rated figures. Save
' turns staged readings into a new test inside one transaction: it inserts a marker row, reads
' back its TestID, moves tTestData into aTestData and then updates every column. Import repeats
' that path for each test in an XML file written by Export, and shared helpers format durations,
' torque reserve, fuel figures and grid columns.
Option Strict On

Imports System.IO
Imports System.Xml.Serialization
Imports DynaDatasets
Imports DynaTest.DataAccess
Imports CalleVik.DomainObjects

Public Class clsInfoTest
    Inherits OleDatabase

    ''' <summary>
    ''' Sentinel test number that means no saved test yet. Clear resets miTestNo to it, and Import
    ''' passes it to ExtractTestData. RecalculatePower treats any TestNo that is not above zero as a
    ''' run whose points are still staged in tTestData.
    ''' </summary>
    Public Const ciNewTest As Integer = -1

    ''' <summary>
    ''' Keys looked up in mresStrings to build the error messages raised by Save, Delete,
    ''' GetNextTestNo, Retrieve and Search. Some paths pass the key itself as the exception message
    ''' instead of the looked-up text.
    ''' </summary>
    Public Const csEFailedSaveTest As String = "eFailSaveTest"
    Public Const csEFailedDelTest As String = "eFailDelTest"
    Public Const csEFailedInsertTest As String = "eFailInsertTest"
    Public Const csEGetTestNo As String = "eFailTestNo"
    Public Const csEFailLoadTest As String = "eFailLoadTest"

    ''' <summary>
    ''' Table names given to Fill for test rows and reading rows, so they must match the table names
    ''' in TestEntityDataSet for the typed rows to be filled. They also appear in the formatted
    ''' database error messages.
    ''' </summary>
    Public Const csTableName As String = "aTest"
    Public Const csDetailTableName As String = "aTestData"

    ''' <summary>
    ''' Writes one reading into the staging table. Import binds its four positional placeholders
    ''' from tTestData rows by source column name, in exactly this order.
    ''' </summary>
    Public Const csAddTestData As String = "insert into [tTestData] " & _
            "([TickCount],[Speed],[Power],[FieldExcitation]) " & _
            "Values(?,?,?,?)"
    ''' <summary>
    ''' Empties the whole staging table. It has no TestID filter, so staged readings left by any
    ''' earlier run are discarded as well.
    ''' </summary>
    Public Const csClearTestData As String = "delete from [tTestData]"

    ''' <summary>
    ''' Hours, minutes and seconds, each padded to two digits. FormatDurationShort uses the short
    ''' form, which drops the hours.
    ''' </summary>
    Public Const csFormatTime As String = "{0:00}:{1:00}:{2:00}"
    Public Const csFormatTimeShort As String = "{0:00}:{1:00}"
    ''' <summary>
    ''' Growth step for muTestDataUnique. Retrieve starts with 2501 slots (upper bound 2500) and
    ''' adds 2500 more each time the reader outruns the array.
    ''' </summary>
    Const ciRowBlock As Integer = 2500
    ''' <summary>
    ''' One decimal place for torque reserve percentages, so 12.345 shows as 12.3.
    ''' </summary>
    Const csFormatPercent As String = "{0:0.0}"
    ''' <summary>
    ''' Fuel density that a cleared test starts with. It lies inside the 0.5 to 2 range the
    ''' validators accept.
    ''' </summary>
    Const cfFuelDensityDefault As Single = 0.85
    ''' <summary>
    ''' Takes a comma-separated list of TestIDs in place of {0}. Delete formats it to remove the
    ''' readings of several tests in one statement.
    ''' </summary>
    Const csDelTestData As String = "delete from aTestData WHERE (TestID in ({0}))"

    ''' <summary>
    ''' Raised by Import once before it reads the file, once per test and once at the end, so a form
    ''' can drive a progress bar.
    ''' </summary>
    Public Event ImportProgress As ImportProgressEventHandler

    ''' <summary>
    ''' Resource lookup for labels and error texts, read from the assembly that holds this class.
    ''' </summary>
    Private mresStrings As New System.Resources.ResourceManager("DynaTest.Dyno", GetType(clsInfoTest).Module.Assembly)
    Private miTestNo As Integer
    ''' <summary>
    ''' Details of the current test. ExtractTestData overwrites it, Save replaces it after a
    ''' successful write, and HasChanges compares a caller's copy against it.
    ''' </summary>
    Private muTestDetail As TestDetails
    ''' <summary>
    ''' Fuel density and flow as loaded, rounded to 4 and 1 decimal places, the same rounding the
    ''' FuelDensity and FuelFlow setters apply. This lets HasChanges see a value that was only
    ''' redisplayed and re-entered as unchanged.
    ''' </summary>
    Private muFuelDensityOrig As DBsingle
    Private muFuelFlowOrig As DBsingle
    ''' <summary>
    ''' Unique speed points, highest speed first. Retrieve and RetrieveStaged fill it, and the
    ''' summary calculations and the Maximum properties walk it.
    ''' </summary>
    Private muTestDataUnique() As TestData
    ''' <summary>
    ''' Last data set loaded by Retrieve, exposed through TestDataFull.
    ''' </summary>
    Private m_TestEntityDataSet As New TestEntityDataSet
    ''' <summary>
    ''' Class-level rated-speed and PTO state, set by ExtractTestData and RecalculatePower. The
    ''' TestDetails structure derives its own versions of these from its own fields instead.
    ''' </summary>
    Private mbRatedSpeed As Boolean
    Private mbPTOUsed As Boolean

    ' Database access
    ' ===============
    ' Query commands
    Private mdbComSelTest As OleDb.OleDbCommand
    Private mdbComSelMultipleTest As OleDb.OleDbCommand
    Private mdbComSelTestNo As OleDb.OleDbCommand
    Private mdbComSearchTest As OleDb.OleDbCommand
    ''' <summary>
    ''' Inserts a marker row whose DynoHoursRun holds the process id. GetNextTestNo reads back the
    ''' highest TestID that carries that marker.
    ''' </summary>
    Private mdbComInsTest As OleDb.OleDbCommand
    Private mdbComUpdTest As OleDb.OleDbCommand
    Private mdbComUpdTestWithEngineLoss As OleDb.OleDbCommand
    Private mdbComDelTest As OleDb.OleDbCommand
    Private mdbComSelCountTest As OleDb.OleDbCommand
    Private mdbComInsTestData As OleDb.OleDbCommand
    Private mdbComDelTestData As OleDb.OleDbCommand
    Private mdbComDelTestDataTmp As OleDb.OleDbCommand
    Private mdbComSelTestDataFull As OleDb.OleDbCommand
    Private mdbComSelMultipleTestDataFull As OleDb.OleDbCommand
    Private mdbComSelTestDataUnique As OleDb.OleDbCommand

    ''' <summary>
    ''' Run by Search before each search. Any error it raises is swallowed there.
    ''' </summary>
    Private mdbComAltaTest As OleDb.OleDbCommand
    ''' <summary>
    ''' TestSpeedMode casts a position in this array straight to DynoState.ConnectionType. Index 1
    ''' is the PTO entry, which TestSpeedMode then narrows by PTO speed.
    ''' </summary>
    Public Shared GearBoxMode() As String = New String() {"DIRECT", "PTO", "ENGINE", "RPMERROR"}

    ''' <summary>
    ''' Holds one test's values as read from an aTest row. Its DBsingle and DBinteger fields carry a
    ''' null flag beside their value. Its properties convert fuel values to and from display text
    ''' through a clsUnit, and derive consumption, PTO use and rated-speed mode from the fields.
    ''' </summary>
    Structure TestDetails
        ''' <summary>
        ''' Inclusive validation limits in stored units: 0.5 and 2 pass and 2.01 fails. The shared
        ''' FuelDensityError and FuelFlowError repeat these limits as literals, so a change here
        ''' must be made there too.
        ''' </summary>
        Public Const cfFuelDensityMin As Single = 0.5
        Public Const cfFuelDensityMax As Single = 2
        Public Const cfFuelFlowMin As Single = 0
        Public Const cfFuelFlowMax As Single = 100

        ReadOnly Property PTOUsed() As Boolean
            Get
                ' PTO use is inferred only from whether a PTO speed was recorded, not from the
                ' gearbox mode text.
                Return Not uPTOSpeed.IsNull
            End Get
        End Property

        ''' <summary>
        ''' Returns False only when the value is below the minimum or above the maximum, so both
        ''' limits themselves pass.
        ''' </summary>
        Friend Shared Function ValidateFuelDensity(ByVal fFuelDensity As Single) As Boolean
            If fFuelDensity < cfFuelDensityMin OrElse _
                        fFuelDensity > cfFuelDensityMax Then
                ValidateFuelDensity = False
            Else
                ValidateFuelDensity = True
            End If
        End Function
        ''' <summary>
        ''' Same inclusive check for flow, so 0 and 100 both pass and any negative flow fails.
        ''' </summary>
        Friend Shared Function ValidateFuelFlow(ByVal fFuelFlow As Single) As Boolean
            If fFuelFlow < cfFuelFlowMin OrElse _
                        fFuelFlow > cfFuelFlowMax Then
                ValidateFuelFlow = False
            Else
                ValidateFuelFlow = True
            End If
        End Function

        Public iTestID As Integer
        Public uAltitude As DBinteger
        Public uBarometricPressure As DBinteger
        Public sComments As String
        ''' <summary>
        ''' Stored and written as a plain Integer with no null flag. FormatDuration treats such a
        ''' value as milliseconds.
        ''' </summary>
        Public iDuration As Integer
        Public iDynoHoursRun As Integer
        Public uFuelDensity As DBsingle
        Public uFuelFlow As DBsingle
        Public uFuelTemperature As DBinteger
        Public sFuelType As String
        Public uTractorHoursRun As DBinteger
        Public sDynoSerialNo As String
        Public sDynoSoftwareVer As String
        Public uHighIdlekW As DBsingle
        Public uHighIdleRPM As DBsingle
        Public uHighIdleNm As DBsingle
        ''' <summary>
        ''' Set by now() in the update SQL on every save. Save never binds it, so its value here is
        ''' only what was last loaded.
        ''' </summary>
        Public dLastUpdated As Date
        Public uMaxPowerkW As DBsingle
        Public uMaxPowerRPM As DBsingle
        Public uMaxTorqueNm As DBsingle
        Public uMaxTorqueRPM As DBsingle
        Public uPTOSpeed As DBinteger
        Public uPTOSpeedkW As DBsingle
        Public uPTOSpeedRPM As DBsingle
        ''' <summary>
        ''' Compared with the GearBoxMode entries by TestSpeedMode, and with the exact text "PTO" by
        ''' RecomputeSummaryData.
        ''' </summary>
        Public sGearBoxMode As String
        ''' <summary>
        ''' Plain nullable integer. Only Save with includeEngineLoss writes it, and ExtractTestData
        ''' leaves it Nothing when the row has no such column.
        ''' </summary>
        Public iEnginePTOLossPP10k As Int32?
        Public uRatedPowerkW As DBsingle
        Public uRatedPowerRPM As DBsingle
        Public uRatedTorqueNm As DBsingle
        Public uRatedTorqueRPM As DBsingle
        Public uRelativeHumidity As DBinteger
        Public dStartDate As Date
        Public uTemperature As DBinteger
        Public sTestedBy As String
        Public sTestMode As String
        Public sTestInfo As String
        Public uTorqueReserve As DBsingle
        ''' <summary>
        ''' Display text built by DisplayTorqueRatio. HasChanges compares it, but Save writes only
        ''' the numeric uTorqueReserve.
        ''' </summary>
        Public sTorqueReserve As String
        Public sWinSoftwareVer As String

        ' Set and Get functions for FuelDensity, FuelFlow and FuelConsumption
        ' have currently been constructed based on the current units.
        ' A better alternative may be to use the most exact units instead (i.e. SI units)
        ' This would allow converting between units but not losing accuracy of the underlying variable.
        ' The alternative is currently considered too hard and this is a simpler method
        ' but with obvious faults if the units are changed between load and save.
        Default Public Property FuelDensity(ByVal clsUnits As clsUnit) As String
            Get
                ' Returns Nothing for a null density. Otherwise it multiplies the stored value by
                ' ConvertFuelDensity and formats it with "N", using the unit's FuelDensityDP as
                ' the format provider.
                If uFuelDensity.IsNull Then
                    Return Nothing
                Else
                    Return (uFuelDensity.fValue * clsUnits.ConvertFuelDensity).ToString("N", clsUnits.FuelDensityDP)
                End If
            End Get
            Set(ByVal Value As String)
                ' Empty or Nothing text clears the value. Text that Single.Parse rejects also
                ' clears it rather than throwing, so a bad entry quietly becomes null.
                If Not IsNothing(Value) AndAlso Value.Length > 0 Then
                    Try
                        Dim fValue As Single = Single.Parse(Value)
                        ' Converts back to stored units and rounds to 4 places, the same rounding
                        ' ExtractTestData applies to muFuelDensityOrig, so an untouched value
                        ' compares equal in HasChanges.
                        uFuelDensity.fValue = CSng(Math.Round(fValue * clsUnits.ConvertBackFuelDensity, 4))
                        uFuelDensity.IsNull = False
                    Catch ex As Exception
                        uFuelDensity.IsNull = True
                        uFuelDensity.fValue = 0
                    End Try
                Else
                    uFuelDensity.IsNull = True
                    uFuelDensity.fValue = 0
                End If
            End Set
        End Property
        Public Property FuelFlow(ByVal clsUnits As clsUnit) As String
            Get
                ' Same display conversion as FuelDensity, using the flow factor and the flow
                ' decimal settings.
                If uFuelFlow.IsNull Then
                    Return Nothing
                Else
                    Return (uFuelFlow.fValue * clsUnits.ConvertFuelFlow).ToString("N", clsUnits.FuelFlowDP)
                End If
            End Get
            Set(ByVal Value As String)
                If Not IsNothing(Value) AndAlso Value.Length > 0 Then
                    Try
                        Dim fValue As Single = Single.Parse(Value)
                        ' Rounded to one decimal in stored units. For example, 12.34 entered with
                        ' a conversion factor of 1 is stored as 12.3, matching the rounding of
                        ' muFuelFlowOrig.
                        uFuelFlow.fValue = CSng(Math.Round(fValue * clsUnits.ConvertBackFuelFlow, 1))
                        uFuelFlow.IsNull = False
                    Catch ex As Exception
                        uFuelFlow.IsNull = True
                        uFuelFlow.fValue = 0
                    End Try
                Else
                    uFuelFlow.IsNull = True
                    uFuelFlow.fValue = 0
                End If
            End Set
        End Property
        Public ReadOnly Property FuelConsumption(ByVal clsUnits As clsUnit) As String
            Get
                ' Uses rated power when the tractor has a rated speed for the drive in use,
                ' otherwise maximum power. Both the value and the null flag are copied.
                Dim uPower As DBsingle

                If RatedSpeedMode Then
                    uPower.fValue = uRatedPowerkW.fValue
                    uPower.IsNull = uRatedPowerkW.IsNull
                Else
                    uPower.fValue = uMaxPowerkW.fValue
                    uPower.IsNull = uMaxPowerkW.IsNull
                End If

                ' Any missing input, or a density or flow outside its valid range, gives Nothing
                ' instead of a number.
                If uFuelDensity.IsNull OrElse _
                        uFuelFlow.IsNull OrElse _
                        uPower.IsNull OrElse _
                        Not ValidateFuelDensity(uFuelDensity.fValue) OrElse _
                        Not ValidateFuelFlow(uFuelFlow.fValue) Then
                    Return Nothing
                Else
                    ' Worked example: flow 20, density 0.85 and power 100 give 20 × 0.85 / 100 ×
                    ' 1000 = 170, before the unit conversion and formatting.
                    Return (CalcFuelConsumption(uFuelFlow.fValue, uFuelDensity.fValue, uPower.fValue) _
                            * clsUnits.ConvertConsumption).ToString("N", clsUnits.ComsumptionDP)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Maps the stored test mode to a key. Modes that share the first eight characters of
        ''' "iManualTest" or "iProgram" map to fixed keys. The exact text "iAutoTest" yields
        ''' sTestInfo, or the mode itself when that is empty. Anything else yields an empty string.
        ''' </summary>
        Public ReadOnly Property TestTypeDescription() As String
            Get
                Dim sTest As String

                sTest = ""
                ' Left takes at most eight characters, so "iManualT" followed by anything matches.
                ' A mode shorter than eight characters matches only if it equals the whole prefix.
                If (Left(sTestMode, 8) = Left("iManualTest", 8)) Then
                    sTest = "iManualTest"
                ElseIf sTestMode = "iAutoTest" Then
                    sTest = sTestInfo
                    ' In VB an empty string compares equal to Nothing, so a blank sTestInfo also
                    ' falls back to "iAutoTest".
                    If sTest = Nothing Then sTest = "iAutoTest"
                ElseIf (Left(sTestMode, 8) = Left("iProgram", 8)) Then
                    sTest = "iSpeedProgram"
                End If

                Return sTest
            End Get
        End Property

        ''' <summary>
        ''' Rated-speed mode follows the drive in use. With a PTO speed recorded it needs the
        ''' tractor's PTO rated speed, otherwise its engine rated speed.
        ''' </summary>
        ReadOnly Property RatedSpeedMode() As Boolean
            Get
                If PTOUsed Then
                    Return Not uTractor.uPTORatedSpeed.IsNull
                Else
                    Return Not uTractor.uEngineRatedSpeed.IsNull
                End If
            End Get
        End Property

        ''' <summary>
        ''' Maps sGearBoxMode to a connection type by its position in GearBoxMode, then splits PTO
        ''' into the 1000 or 540 variants by the recorded PTO speed.
        ''' </summary>
        Friend ReadOnly Property TestSpeedMode() As DynoState.ConnectionType
            Get
                Dim uMode As DynoState.ConnectionType
                Dim i As Integer
                uMode = Nothing
                ' If no entry matches, the loop ends with i at 4 and uMode keeps the enum's
                ' default value.
                For i = 0 To 3
                    If sGearBoxMode = GearBoxMode(i) Then
                        uMode = CType(i, DynoState.ConnectionType)
                        Exit For
                    End If
                Next

                ' PTO gearbox mode
                If i = 1 AndAlso _
                            Not uPTOSpeed.IsNull Then
                    ' Exactly 1000 selects Pto1000, and any other recorded PTO speed selects
                    ' Pto540. A PTO gearbox with no PTO speed keeps the value found by the loop.
                    If uPTOSpeed.iValue = 1000 Then
                        uMode = DynoState.ConnectionType.Pto1000
                    Else
                        uMode = DynoState.ConnectionType.Pto540
                    End If
                End If

                Return uMode
            End Get
        End Property

        ''' <summary>
        ''' Customer, customer-tractor and tractor-model details travel inside the test.
        ''' ExtractTestData fills them from the same aTest row and keeps their shared IDs in step.
        ''' </summary>
        Public uCustomer As clsInfoCustomer.CustomerDetails
        Public uCustTractor As clsInfoTractor.CustomerTractorDetails
        Public uTractor As clsInfoTractorModel.TractorDetails
        Public sProgramXml As String
    End Structure

    ''' <summary>
    ''' One raw reading as written by ExportFlat, with duration in seconds and speed, power and
    ''' torque already scaled.
    ''' </summary>
    Structure TestReadingFull
        Public fDurationSeconds As Single
        Public fSpeed As Single
        Public fPower As Single
        Public fTorque As Single
        Public fFieldExcitation As Single
        Public Overrides Function ToString() As String
            Return String.Format("fDurationSeconds {0}, fSpeed {1}, fPower {2}, fTorque {3}, fFieldExcitation {4}", _
                                 fDurationSeconds, fSpeed, fPower, fTorque, fFieldExcitation)
        End Function
    End Structure

#Region " Property access methods "

    ''' <summary>
    ''' Returns a copy of the structure, so changing a field of the returned value does not alter
    ''' this object. Assign the whole structure back, or use the fuel properties below.
    ''' </summary>
    Public Property TestDetail() As TestDetails
        Get
            TestDetail = muTestDetail
        End Get
        Set(ByVal Value As TestDetails)
            muTestDetail = Value
        End Set
    End Property
    ''' <summary>
    ''' Holds ciNewTest until a test is loaded, or until a new test is saved and given its number.
    ''' </summary>
    Public ReadOnly Property TestNo() As Integer
        Get
            TestNo = miTestNo
        End Get
    End Property
    ''' <summary>
    ''' Returns the array itself rather than a copy, so a caller that changes an element changes
    ''' this object's points.
    ''' </summary>
    Public ReadOnly Property TestDataUnique() As TestData()
        Get
            TestDataUnique = muTestDataUnique
        End Get
    End Property
    ''' <summary>
    ''' Highest power among the unique points, or Nothing when the array is empty. The first element
    ''' always seeds the value, because HasValue starts False.
    ''' </summary>
    Public ReadOnly Property MaximumPower() As Single?
        Get
            MaximumPower = Nothing
            For Each uTestData As TestData In muTestDataUnique
                If Not MaximumPower.HasValue OrElse uTestData.fPower > MaximumPower Then
                    MaximumPower = uTestData.fPower
                End If
            Next
        End Get
    End Property
    ''' <summary>
    ''' Same scan as MaximumPower, over speed.
    ''' </summary>
    Public ReadOnly Property MaximumSpeed() As Single?
        Get
            MaximumSpeed = Nothing
            For Each uTestData As TestData In muTestDataUnique
                If Not MaximumSpeed.HasValue OrElse uTestData.fSpeed > MaximumSpeed Then
                    MaximumSpeed = uTestData.fSpeed
                End If
            Next
        End Get
    End Property
    ''' <summary>
    ''' Same scan, over the torque that DynoState.CalcTorque gave each point when it was read.
    ''' </summary>
    Public ReadOnly Property MaximumTorque() As Single?
        Get
            MaximumTorque = Nothing
            For Each uTestData As TestData In muTestDataUnique
                If Not MaximumTorque.HasValue OrElse uTestData.fTorque > MaximumTorque Then
                    MaximumTorque = uTestData.fTorque
                End If
            Next
        End Get
    End Property
    Public ReadOnly Property TestDataFull() As TestEntityDataSet
        Get
            Return m_TestEntityDataSet
        End Get
    End Property
    ''' <summary>
    ''' Set by ExtractTestData from the loaded rated speed, and by RecalculatePower from its bRated
    ''' argument. RecomputeSummaryData passes it back into RecalculatePower, and DisplayTorqueRatio
    ''' reads it.
    ''' </summary>
    Public Property RatedSpeedMode() As Boolean
        Get
            Return mbRatedSpeed
        End Get
        Set(ByVal Value As Boolean)
            If Not Value = mbRatedSpeed Then
                mbRatedSpeed = Value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Set by ExtractTestData to whether the loaded test has a PTO speed.
    ''' </summary>
    Public Property PTOUsed() As Boolean
        Get
            Return mbPTOUsed
        End Get
        Set(ByVal Value As Boolean)
            If Not Value = mbPTOUsed Then
                mbPTOUsed = Value
            End If
        End Set
    End Property

    ' Get based on the current unit settings
    Default Public Property FuelDensity(ByVal clsUnits As clsUnit) As String
        Get
            ' Reads and writes go through the field muTestDetail directly, so the stored structure
            ' itself changes rather than a copy.
            Return muTestDetail.FuelDensity(clsUnits)
        End Get
        Set(ByVal Value As String)
            muTestDetail.FuelDensity(clsUnits) = Value
        End Set
    End Property
    Public Property FuelFlow(ByVal clsUnits As clsUnit) As String
        Get
            Return muTestDetail.FuelFlow(clsUnits)
        End Get
        Set(ByVal Value As String)
            muTestDetail.FuelFlow(clsUnits) = Value
        End Set
    End Property

    Public ReadOnly Property FuelConsumption(ByVal clsUnits As clsUnit) As String
        Get
            Return muTestDetail.FuelConsumption(clsUnits)
        End Get
    End Property

#End Region

    ''' <summary>
    ''' Ordinal positions of the columns returned by mdbComSelTestDataFull. ExportFlat reads the
    ''' reader by these numbers, so the enum and the SELECT list must keep the same order.
    ''' </summary>
    Private Enum TestDataCols
        TickCount = 0
        Speed
        Power
        FieldExcitation
    End Enum

    ''' <summary>
    ''' Positions in the grouped speed query used by Retrieve and RetrieveStaged: column 0 is Speed
    ''' and column 1 is max(Power).
    ''' </summary>
    Private Enum TestDataUniCols
        Speed = 0
        Power
    End Enum

    ''' <summary>
    ''' One unique speed point: the scaled speed, the highest scaled power seen at that speed, and
    ''' the torque DynoState.CalcTorque derives from them.
    ''' </summary>
    Public Structure TestData
        Public fSpeed As Single
        Public fPower As Single
        Public fTorque As Single
    End Structure
    ''' <summary>
    ''' Builds the commands, then either loads the given test or leaves an empty record. For the
    ''' empty record, RecordState None stops Save from writing anything. Any failure, including a
    ''' failed load, is rethrown wrapped with csEClassSetup as its message.
    ''' </summary>
    Public Sub New(ByVal sDBLocation As String, Optional ByVal iTestNo As Integer = ciNewTest)
        MyBase.New(sDBLocation)
        Dim blNewTest As Boolean

        Try
            Call CommandSetup()

            ' data variables
            miTestNo = iTestNo

            ' Clear resets miTestNo to ciNewTest, so for an existing test the number is restored
            ' by Retrieve, which sets it before reading.
            Clear()
            If iTestNo <> ciNewTest Then
                ' The recompute flag is discarded here. A rebuilt summary stays in memory with
                ' Changed set until a Save.
                Retrieve(iTestNo, blNewTest)
            Else
                RecordState = RecordStatus.None
            End If
        Catch ex As Exception
            Throw New Exception(csEClassSetup, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates every command and sets its SQL and parameters once; connections are attached just
    ''' before each use. OleDb binds ? placeholders by position, so each Parameters.Add order below
    ''' must match the order of ? in its SQL. Save sets values by those same indices.
    ''' </summary>
    Private Sub CommandSetup()
        Dim sSQL As String

        Try
            ' Create a new OleDbCommand for each stored procedure
            mdbComInsTest = New OleDb.OleDbCommand
            mdbComSelTest = New OleDb.OleDbCommand
            mdbComSelMultipleTest = New OleDb.OleDbCommand
            mdbComSearchTest = New OleDb.OleDbCommand
            mdbComUpdTest = New OleDb.OleDbCommand
            mdbComUpdTestWithEngineLoss = New OleDb.OleDbCommand
            mdbComDelTest = New OleDb.OleDbCommand
            mdbComSelTestNo = New OleDb.OleDbCommand
            mdbComSelCountTest = New OleDb.OleDbCommand
            mdbComInsTestData = New OleDb.OleDbCommand
            mdbComSelTestDataFull = New OleDb.OleDbCommand
            mdbComSelTestDataUnique = New OleDb.OleDbCommand
            mdbComDelTestData = New OleDb.OleDbCommand
            mdbComSelMultipleTestDataFull = New OleDb.OleDbCommand
            mdbComDelTestDataTmp = New OleDb.OleDbCommand
            mdbComAltaTest = New OleDb.OleDbCommand

        Catch ex As Exception
            Throw New Exception(csEComSetupNew, ex)
        End Try

        ' The shared column list serves the single-test select and the search. EnginePTOLossPP10k
        ' is not in it, unlike the list built for several tests.
        Try
            ' Common select for all queries
            sSQL = "SELECT " & _
                          "Address, " & _
                          "Altitude, " & _
                          "BarometricPressure, " & _
                          "Comments, " & _
                          "ContactEmail, " & _
                          "ContactName, " & _
                          "ContactTelNo, " & _
                          "ContactMobNo, " & _
                          "CustomerID, " & _
                          "CustomerName, " & _
                          "CustTractorID, " & _
                          "Duration, " & _
                          "DynoHoursRun, " & _
                          "DynoSerialNo, " & _
                          "DynoSoftwareVer, " & _
                          "EngineRatedSpeed, " & _
                          "GearBoxMode, " & _
                          "HighIdlekW, " & _
                          "HighIdleRPM, " & _
                          "LastUpdated, " & _
                          "Make, " & _
                          "MaxPowerkW, " & _
                          "MaxPowerRPM, " & _
                          "MaxTorqueNm, " & _
                          "MaxTorqueRPM, " & _
                          "Model, " & _
                          "PostCode, " & _
                          "PTORatedSpeed, " & _
                          "PTOSpeed, " & _
                          "PTOSpeedkW, " & _
                          "PTOSpeedRPM, " & _
                          "RatedPowerkW, " & _
                          "RatedPowerRPM, " & _
                          "RatedTorqueNm, " & _
                          "RatedTorqueRPM, " & _
                          "Registration, " & _
                          "RelativeHumidity, " & _
                          "SerialNo, " & _
                          "StartDate, " & _
                          "Temperature, " & _
                          "TestedBy, " & _
                          "TestID, " & _
                          "TestMode, " & _
                          "TestInfo, " & _
                          "TorqueReserve, " & _
                          "TractorID, " & _
                          "TractorYear, " & _
                          "WinSoftwareVer, " & _
                          "ContactFaxNo, " & _
                          "CubicCapacity, " & _
                          "EngineCylinders, " & _
                          "EngineType, " & _
                          "Notes, " & _
                          "TractorHoursRun, " & _
                          "FuelDensity, " & _
                          "FuelFlow, " & _
                          "FuelTemperature, " & _
                          "FuelType, " & _
                          "ProgramXML " & _
                        "FROM aTest "
            ' Queries retrieving only the reference of the current tester.
            mdbComSelTest.CommandText = sSQL & "WHERE (TestID = ?)"
            ' Receives TestNo in TestGetFullDetails.
            mdbComSelTest.Parameters.Add(New OleDb.OleDbParameter("TestID", OleDb.OleDbType.[Integer], 0, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "TestID", DataRowVersion.Original, Nothing))

            ' Queries to retrieve all records
            mdbComSearchTest.CommandText = sSQL & "ORDER BY TestID"

            ' Update
            ' TestID and DateTime are left out and will be added as required
            mdbComUpdTest.CommandText = "UPDATE aTest SET " & _
                          "Address = ?, " & _
                          "Altitude = ?, " & _
                          "BarometricPressure = ?, " & _
                          "Comments = ?, " & _
                          "ContactEmail = ?, " & _
                          "ContactName = ?, " & _
                          "ContactTelNo = ?, " & _
                          "TestMode = ?, " & _
                          "TestInfo = ?, " & _
                          "CustomerID = ?, " & _
                          "CustomerName = ?, " & _
                          "CustTractorID = ?, " & _
                          "Duration = ?, " & _
                          "DynoHoursRun = ?, " & _
                          "DynoSerialNo = ?, " & _
                          "DynoSoftwareVer = ?, " & _
                          "EngineRatedSpeed = ?, " & _
                          "PTOSpeed = ?, " & _
                          "HighIdlekW = ?, " & _
                          "HighIdleRPM = ?, " & _
                          "LastUpdated = now(), " & _
                          "Make = ?, " & _
                          "MaxPowerkW = ?, " & _
                          "MaxPowerRPM = ?, " & _
                          "MaxTorqueNm = ?, " & _
                          "MaxTorqueRPM = ?, " & _
                          "Model = ?, " & _
                          "PostCode = ?, " & _
                          "PTORatedSpeed = ?, " & _
                          "RatedPowerkW = ?, " & _
                          "RatedPowerRPM = ?, " & _
                          "RatedTorqueNm = ?, " & _
                          "RatedTorqueRPM = ?, " & _
                          "Registration = ?, " & _
                          "RelativeHumidity = ?, " & _
                          "SerialNo = ?, " & _
                          "StartDate = ?, " & _
                          "Temperature = ?, " & _
                          "TestedBy = ?, " & _
                          "TorqueReserve = ?, " & _
                          "TractorID = ?, " & _
                          "TractorYear = ?, " & _
                          "WinSoftwareVer = ?, " & _
                          "GearBoxMode = ?, " & _
                          "PTOSpeedkW = ?, " & _
                          "PTOSpeedRPM = ?, " & _
                          "ContactMobNo = ?, " & _
                          "ContactFaxNo = ?, " & _
                          "CubicCapacity = ?, " & _
                          "EngineCylinders = ?, " & _
                          "EngineType = ?, " & _
                          "Notes = ?, " & _
                          "TractorHoursRun = ?, " & _
                          "FuelDensity = ?, " & _
                          "FuelFlow = ?, " & _
                          "FuelTemperature = ?, " & _
                          "FuelType = ?, " & _
                          "ProgramXML = ?  " & _
                        "WHERE (TestID = ?)"
            ' Indices 0 to 56 follow the SET list, and index 57 is Original_TestID for the WHERE
            ' clause. LastUpdated is set by now() inside the SQL and has no parameter, so it does
            ' not shift the indices.
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("Address", OleDb.OleDbType.VarWChar, 255, "Address"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("Altitude", OleDb.OleDbType.Integer, 0, "Altitude"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("BarometricPressure", OleDb.OleDbType.Integer, 0, "BarometricPressure"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("Comments", OleDb.OleDbType.VarWChar, 255, "Comments"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("ContactEmail", OleDb.OleDbType.VarWChar, 80, "ContactEmail"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("ContactName", OleDb.OleDbType.VarWChar, 50, "ContactName"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("ContactTelNo", OleDb.OleDbType.VarWChar, 20, "ContactTelNo"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("TestMode", OleDb.OleDbType.VarWChar, 10, "TestMode"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("TestInfo", OleDb.OleDbType.VarWChar, 18, "TestInfo"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("CustomerID", OleDb.OleDbType.Integer, 0, "CustomerID"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("CustomerName", OleDb.OleDbType.VarWChar, 50, "CustomerName"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("CustTractorID", OleDb.OleDbType.Integer, 0, "CustTractorID"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("Duration", OleDb.OleDbType.Integer, 0, "Duration"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("DynoHoursRun", OleDb.OleDbType.Integer, 0, "DynoHoursRun"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("DynoSerialNo", OleDb.OleDbType.VarWChar, 20, "DynoSerialNo"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("DynoSoftwareVer", OleDb.OleDbType.VarWChar, 20, "DynoSoftwareVer"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("EngineRatedSpeed", OleDb.OleDbType.Integer, 0, "EngineRatedSpeed"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("PTOSpeed", OleDb.OleDbType.VarWChar, 6, "PTOSpeed"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("HighIdlekW", OleDb.OleDbType.[Single], 0, ParameterDirection.Input, True, CType(0, Byte), CType(1, Byte), "HighIdlekW", DataRowVersion.Original, Nothing))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("HighIdleRPM", OleDb.OleDbType.[Single], 0, "HighIdleRPM"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("Make", OleDb.OleDbType.VarWChar, 40, "Make"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("MaxPowerkW", OleDb.OleDbType.[Double], 0, "MaxPowerkW"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("MaxPowerRPM", OleDb.OleDbType.[Double], 0, "MaxPowerRPM"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("MaxTorqueNm", OleDb.OleDbType.[Double], 0, "MaxTorqueNm"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("MaxTorqueRPM", OleDb.OleDbType.[Double], 0, "MaxTorqueRPM"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("Model", OleDb.OleDbType.VarWChar, 40, "Model"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("PostCode", OleDb.OleDbType.VarWChar, 8, "PostCode"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("PTORatedSpeed", OleDb.OleDbType.Integer, 0, "PTORatedSpeed"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("RatedPowerkW", OleDb.OleDbType.[Double], 0, "RatedPowerkW"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("RatedPowerRPM", OleDb.OleDbType.[Double], 0, "RatedPowerRPM"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("RatedTorqueNm", OleDb.OleDbType.[Double], 0, "RatedTorqueNm"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("RatedTorqueRPM", OleDb.OleDbType.[Double], 0, "RatedTorqueRPM"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("Registration", OleDb.OleDbType.VarWChar, 20, "Registration"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("RelativeHumidity", OleDb.OleDbType.[Double], 0, "RelativeHumidity"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("SerialNo", OleDb.OleDbType.VarWChar, 80, "SerialNo"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("StartDate", OleDb.OleDbType.DBTimeStamp, 0, "StartDate"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("Temperature", OleDb.OleDbType.[Double], 0, "Temperature"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("TestedBy", OleDb.OleDbType.VarWChar, 50, "TestedBy"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("TorqueReserve", OleDb.OleDbType.[Double], 0, "TorqueReserve"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("TractorID", OleDb.OleDbType.Integer, 0, "TractorID"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("TractorYear", OleDb.OleDbType.Integer, 0, "TractorYear"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("WinSoftwareVer", OleDb.OleDbType.VarWChar, 10, ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "WinSoftwareVer", DataRowVersion.Original, Nothing))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("GearBoxMode", OleDb.OleDbType.VarWChar, 6, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "GearBoxMode", DataRowVersion.Original, Nothing))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("PTOSpeedkW", OleDb.OleDbType.[Double], 0, "PTOSpeedkW"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("PTOSpeedRPM", OleDb.OleDbType.[Double], 0, "PTOSpeedRPM"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("ContactMobNo", OleDb.OleDbType.VarWChar, 20, "ContactMobNo"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("ContactFaxNo", OleDb.OleDbType.VarWChar, 20, "ContactFaxNo"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("CubicCapacity", OleDb.OleDbType.[Integer], 0, "CubicCapacity"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("EngineCylinders", OleDb.OleDbType.[Integer], 0, "EngineCylinders"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("EngineType", OleDb.OleDbType.VarWChar, 20, "EngineType"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("Notes", OleDb.OleDbType.VarWChar, 255, "Notes"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("TractorHoursRun", OleDb.OleDbType.Integer, 0, "TractorHoursRun"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("FuelDensity", OleDb.OleDbType.Double, 0, "FuelDensity"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("FuelFlow", OleDb.OleDbType.Double, 0, "FuelFlow"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("FuelTemperature", OleDb.OleDbType.Double, 0, "FuelTemperature"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("FuelType", OleDb.OleDbType.VarWChar, 255, "FuelType"))
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("ProgramXML", OleDb.OleDbType.LongVarWChar, 4000, "ProgramXML"))
            ' Last placeholder, the WHERE key. Save writes the test number into index 57.
            mdbComUpdTest.Parameters.Add(New OleDb.OleDbParameter("Original_TestID", OleDb.OleDbType.Integer, 0, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "TestID", DataRowVersion.Original, Nothing))

            ' Same as original query but with an engine PTO loss value added.
            mdbComUpdTestWithEngineLoss.CommandText = "UPDATE aTest SET " & _
                          "Address = ?, " & _
                          "Altitude = ?, " & _
                          "BarometricPressure = ?, " & _
                          "Comments = ?, " & _
                          "ContactEmail = ?, " & _
                          "ContactName = ?, " & _
                          "ContactTelNo = ?, " & _
                          "TestMode = ?, " & _
                          "TestInfo = ?, " & _
                          "CustomerID = ?, " & _
                          "CustomerName = ?, " & _
                          "CustTractorID = ?, " & _
                          "Duration = ?, " & _
                          "DynoHoursRun = ?, " & _
                          "DynoSerialNo = ?, " & _
                          "DynoSoftwareVer = ?, " & _
                          "EngineRatedSpeed = ?, " & _
                          "PTOSpeed = ?, " & _
                          "HighIdlekW = ?, " & _
                          "HighIdleRPM = ?, " & _
                          "LastUpdated = now(), " & _
                          "Make = ?, " & _
                          "MaxPowerkW = ?, " & _
                          "MaxPowerRPM = ?, " & _
                          "MaxTorqueNm = ?, " & _
                          "MaxTorqueRPM = ?, " & _
                          "Model = ?, " & _
                          "PostCode = ?, " & _
                          "PTORatedSpeed = ?, " & _
                          "RatedPowerkW = ?, " & _
                          "RatedPowerRPM = ?, " & _
                          "RatedTorqueNm = ?, " & _
                          "RatedTorqueRPM = ?, " & _
                          "Registration = ?, " & _
                          "RelativeHumidity = ?, " & _
                          "SerialNo = ?, " & _
                          "StartDate = ?, " & _
                          "Temperature = ?, " & _
                          "TestedBy = ?, " & _
                          "TorqueReserve = ?, " & _
                          "TractorID = ?, " & _
                          "TractorYear = ?, " & _
                          "WinSoftwareVer = ?, " & _
                          "GearBoxMode = ?, " & _
                          "PTOSpeedkW = ?, " & _
                          "PTOSpeedRPM = ?, " & _
                          "ContactMobNo = ?, " & _
                          "ContactFaxNo = ?, " & _
                          "CubicCapacity = ?, " & _
                          "EngineCylinders = ?, " & _
                          "EngineType = ?, " & _
                          "Notes = ?, " & _
                          "TractorHoursRun = ?, " & _
                          "FuelDensity = ?, " & _
                          "FuelFlow = ?, " & _
                          "FuelTemperature = ?, " & _
                          "FuelType = ?, " & _
                          "ProgramXML = ?, " & _
                          "EnginePTOLossPP10k = ? " & _
                        "WHERE (TestID = ?)"
            ' Same 57 value parameters in the same order as mdbComUpdTest, then EnginePTOLossPP10k
            ' at index 57 and the key at index 58. This is why Save moves the TestID index when
            ' includeEngineLoss is True.
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("Address", OleDb.OleDbType.VarWChar, 255, "Address"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("Altitude", OleDb.OleDbType.Integer, 0, "Altitude"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("BarometricPressure", OleDb.OleDbType.Integer, 0, "BarometricPressure"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("Comments", OleDb.OleDbType.VarWChar, 255, "Comments"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("ContactEmail", OleDb.OleDbType.VarWChar, 80, "ContactEmail"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("ContactName", OleDb.OleDbType.VarWChar, 50, "ContactName"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("ContactTelNo", OleDb.OleDbType.VarWChar, 20, "ContactTelNo"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("TestMode", OleDb.OleDbType.VarWChar, 10, "TestMode"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("TestInfo", OleDb.OleDbType.VarWChar, 18, "TestInfo"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("CustomerID", OleDb.OleDbType.Integer, 0, "CustomerID"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("CustomerName", OleDb.OleDbType.VarWChar, 50, "CustomerName"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("CustTractorID", OleDb.OleDbType.Integer, 0, "CustTractorID"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("Duration", OleDb.OleDbType.Integer, 0, "Duration"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("DynoHoursRun", OleDb.OleDbType.Integer, 0, "DynoHoursRun"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("DynoSerialNo", OleDb.OleDbType.VarWChar, 20, "DynoSerialNo"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("DynoSoftwareVer", OleDb.OleDbType.VarWChar, 20, "DynoSoftwareVer"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("EngineRatedSpeed", OleDb.OleDbType.Integer, 0, "EngineRatedSpeed"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("PTOSpeed", OleDb.OleDbType.VarWChar, 6, "PTOSpeed"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("HighIdlekW", OleDb.OleDbType.[Single], 0, ParameterDirection.Input, True, CType(0, Byte), CType(1, Byte), "HighIdlekW", DataRowVersion.Original, Nothing))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("HighIdleRPM", OleDb.OleDbType.[Single], 0, "HighIdleRPM"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("Make", OleDb.OleDbType.VarWChar, 40, "Make"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("MaxPowerkW", OleDb.OleDbType.[Double], 0, "MaxPowerkW"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("MaxPowerRPM", OleDb.OleDbType.[Double], 0, "MaxPowerRPM"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("MaxTorqueNm", OleDb.OleDbType.[Double], 0, "MaxTorqueNm"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("MaxTorqueRPM", OleDb.OleDbType.[Double], 0, "MaxTorqueRPM"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("Model", OleDb.OleDbType.VarWChar, 40, "Model"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("PostCode", OleDb.OleDbType.VarWChar, 8, "PostCode"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("PTORatedSpeed", OleDb.OleDbType.Integer, 0, "PTORatedSpeed"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("RatedPowerkW", OleDb.OleDbType.[Double], 0, "RatedPowerkW"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("RatedPowerRPM", OleDb.OleDbType.[Double], 0, "RatedPowerRPM"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("RatedTorqueNm", OleDb.OleDbType.[Double], 0, "RatedTorqueNm"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("RatedTorqueRPM", OleDb.OleDbType.[Double], 0, "RatedTorqueRPM"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("Registration", OleDb.OleDbType.VarWChar, 20, "Registration"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("RelativeHumidity", OleDb.OleDbType.[Double], 0, "RelativeHumidity"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("SerialNo", OleDb.OleDbType.VarWChar, 80, "SerialNo"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("StartDate", OleDb.OleDbType.DBTimeStamp, 0, "StartDate"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("Temperature", OleDb.OleDbType.[Double], 0, "Temperature"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("TestedBy", OleDb.OleDbType.VarWChar, 50, "TestedBy"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("TorqueReserve", OleDb.OleDbType.[Double], 0, "TorqueReserve"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("TractorID", OleDb.OleDbType.Integer, 0, "TractorID"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("TractorYear", OleDb.OleDbType.Integer, 0, "TractorYear"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("WinSoftwareVer", OleDb.OleDbType.VarWChar, 10, ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "WinSoftwareVer", DataRowVersion.Original, Nothing))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("GearBoxMode", OleDb.OleDbType.VarWChar, 6, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "GearBoxMode", DataRowVersion.Original, Nothing))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("PTOSpeedkW", OleDb.OleDbType.[Double], 0, "PTOSpeedkW"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("PTOSpeedRPM", OleDb.OleDbType.[Double], 0, "PTOSpeedRPM"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("ContactMobNo", OleDb.OleDbType.VarWChar, 20, "ContactMobNo"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("ContactFaxNo", OleDb.OleDbType.VarWChar, 20, "ContactFaxNo"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("CubicCapacity", OleDb.OleDbType.[Integer], 0, "CubicCapacity"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("EngineCylinders", OleDb.OleDbType.[Integer], 0, "EngineCylinders"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("EngineType", OleDb.OleDbType.VarWChar, 20, "EngineType"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("Notes", OleDb.OleDbType.VarWChar, 255, "Notes"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("TractorHoursRun", OleDb.OleDbType.Integer, 0, "TractorHoursRun"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("FuelDensity", OleDb.OleDbType.Double, 0, "FuelDensity"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("FuelFlow", OleDb.OleDbType.Double, 0, "FuelFlow"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("FuelTemperature", OleDb.OleDbType.Double, 0, "FuelTemperature"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("FuelType", OleDb.OleDbType.VarWChar, 50, "FuelType"))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("ProgramXML", OleDb.OleDbType.LongVarWChar, 4000, "ProgramXML"))
            ' Defaults to DBNull. Save replaces it with the test's loss or with a null DBinteger.
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("EnginePTOLossPP10k", OleDb.OleDbType.Integer, 0, ParameterDirection.Input, True, CType(0, Byte), CType(0, Byte), "EnginePTOLossPP10k", DataRowVersion.Default, DBNull.Value))
            mdbComUpdTestWithEngineLoss.Parameters.Add(New OleDb.OleDbParameter("Original_TestID", OleDb.OleDbType.Integer, 0, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "TestID", DataRowVersion.Original, Nothing))

            ' Removes one test row. Delete uses it as the adapter's DeleteCommand, taking TestID
            ' from the original version of each deleted row.
            mdbComDelTest.CommandText = "delete from aTest WHERE (TestID = ?)"
            mdbComDelTest.Parameters.Add(New OleDb.OleDbParameter("TestID", OleDb.OleDbType.Integer, 0, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "TestID", DataRowVersion.Original, Nothing))
            ' Inserts a row holding only DynoHoursRun. GetNextTestNo binds the process id into it
            ' as a marker and reads back the new TestID with mdbComSelTestNo. Save's later update
            ' overwrites DynoHoursRun with the real value.
            mdbComInsTest.CommandText = "insert into aTest (DynoHoursRun) values (?)"
            mdbComInsTest.Connection = OleDBConnect
            mdbComInsTest.Parameters.Add(New OleDb.OleDbParameter("DynoHoursRun", OleDb.OleDbType.Integer, 0, "DynoHoursRun"))
            ' max(TestID) picks the newest marker row when several share the same process id.
            mdbComSelTestNo.CommandText = "select max(TestID) from aTest where DynoHoursRun = ?"
            mdbComSelTestNo.Parameters.Add(New OleDb.OleDbParameter("DynoHoursRun", OleDb.OleDbType.Integer, 0, "DynoHoursRun"))
            ' Count query for aTest table
            mdbComSelCountTest.CommandText = "SELECT count(TestID) " & _
                    "FROM aTest"
            ' Command is used to add a test data point.
            mdbComInsTestData.CommandText = "INSERT INTO aTestData " & _
                    "(TestID, TickCount, Speed, Power, FieldExcitation)  " & _
                    "select ?, TickCount, Speed, Power, FieldExcitation from tTestData"
            ' The single placeholder is the new TestID, which is stamped on every row copied from
            ' tTestData.
            mdbComInsTestData.Parameters.Add(New OleDb.OleDbParameter("TestID", OleDb.OleDbType.Integer, 0, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "TestID", DataRowVersion.Original, Nothing))

            ' Command is used to update a test data point, no data points may be updated
            ' use delete and save command instead.
            ' Command is used to retrieve all test raw data
            mdbComSelTestDataFull.CommandText = "select TickCount, Speed, Power, FieldExcitation " & _
                    "from aTestData " & _
                     " where (TestID = ?) order by TickCount"
            ' Readings for one test in time order. Columns are read by the TestDataCols positions.
            mdbComSelTestDataFull.Parameters.Add(New OleDb.OleDbParameter("TestID", OleDb.OleDbType.Integer, 0, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "TestID", DataRowVersion.Original, Nothing))

            ' Command is used to retrieve the unique test data
            mdbComSelTestDataUnique.CommandText = "select Speed, max(Power) " & _
                    "from aTestData " & _
                     " where (TestID = ?) group by Speed order by Speed desc"
            ' Collapses readings to one row per speed, with the highest power seen there, fastest
            ' first. RecalculatePower's search and RecomputeSummaryData's tie rules rely on this
            ' descending order.
            mdbComSelTestDataUnique.Parameters.Add(New OleDb.OleDbParameter("TestID", OleDb.OleDbType.Integer, 0, ParameterDirection.Input, False, CType(0, Byte), CType(0, Byte), "TestID", DataRowVersion.Original, Nothing))

            ' Delete replaces this text with the formatted id list before each use.
            mdbComDelTestData.CommandText = csDelTestData
            ' Command is used for diagnostic purposes only
            mdbComAltaTest.CommandText = "ALTER TABLE aTest ADD ProgramXML LONGTEXT;"
            mdbComDelTestDataTmp.CommandText = csClearTestData
        Catch ex As Exception
            Throw New Exception(csEComSetupProperty, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads test iTestNo: its aTest and aTestData rows into m_TestEntityDataSet and muTestDetail,
    ''' and its unique speed points into muTestDataUnique. Returns True only when at least one
    ''' reading exists, which is also the only case that marks the record Existing and unchanged.
    ''' Afterwards, if all six summary figures are zero, the summary is rebuilt from the points and
    ''' isToBeRecomputed is set True.
    ''' </summary>
    Public Function Retrieve(ByVal iTestNo As Integer, ByRef isToBeRecomputed As Boolean) As Boolean
        Dim blLoaded As Boolean = False
        Dim drTest As TestEntityDataSet.aTestRow
        Dim dbDataReader As OleDb.OleDbDataReader = Nothing

        ' Must be set before TestGetFullDetails, which reads TestNo to choose the test.
        miTestNo = iTestNo

        ' Starts with 2501 zeroed slots, or reallocates at the current size. Without Preserve, the
        ' old points are dropped either way.
        If IsNothing(muTestDataUnique) Then
            ReDim muTestDataUnique(ciRowBlock)
        Else
            ReDim muTestDataUnique(muTestDataUnique.Length - 1)
        End If

        Try
            ' posibly we have been connected by the progect read comand!
            If OleDBConnect.State <> ConnectionState.Open OrElse _
                    OleDBConnect.State = ConnectionState.Broken Then
                ' Opened here so TestGetFullDetails finds it open and leaves it open. The Finally
                ' below closes it.
                OleDBConnect.Open()
            End If

            ' Call this fuction back for each record read
            ' calling reader to make callbacks

            ' us an adapter
            m_TestEntityDataSet = TestGetFullDetails()

            Dim iCount As Integer = 0

            ' Each aTest row goes to ExtractTestData, which resets muTestDetail first, so with
            ' several rows only the last one remains.
            For Each drTest In m_TestEntityDataSet.aTest.Rows
                ExtractTestData(iTestNo, drTest)
            Next

            ' To reduce the number of corrupt values in the database.
            ' Obtain all unique values i.e. unqiue speeds with the highest power.
            mdbComSelTestDataUnique.Connection = OleDBConnect
            ' The command's connection is attached here because CommandSetup leaves it unset.
            mdbComSelTestDataUnique.Parameters.Item(0).Value = iTestNo
            dbDataReader = mdbComSelTestDataUnique.ExecuteReader

            If dbDataReader.HasRows = True Then
                Do While dbDataReader.Read()
                    ' Example: with 2501 slots, reading the 2502nd row (iCount 2501) grows the
                    ' upper bound to 2500 + 2501 − 1 = 5000, giving 5001 slots.
                    If muTestDataUnique.Length <= iCount Then
                        ' Increase array dimension by block size
                        ReDim Preserve muTestDataUnique(ciRowBlock + muTestDataUnique.Length - 1)
                    End If

                    Try
                        ' Split each record as you read it
                        If Not IsDBNull(dbDataReader.Item(TestDataUniCols.Speed)) Then
                            ' Stored speed is scaled by 0.1 and rounded to one place, so 21503
                            ' becomes 2150.3. A null leaves the slot's previous value, which is 0
                            ' after the ReDim.
                            muTestDataUnique(iCount).fSpeed = CSng(Math.Round(CSng(dbDataReader.Item(TestDataUniCols.Speed)) * 0.1F, 1))
                        End If
                        If Not IsDBNull(dbDataReader.Item(TestDataUniCols.Power)) Then
                            ' Stored power is scaled by 0.01 and rounded to two places, so 8512
                            ' becomes 85.12.
                            muTestDataUnique(iCount).fPower = CSng(Math.Round(CSng(dbDataReader.Item(TestDataUniCols.Power)) * 0.01F, 2))
                        End If
                        muTestDataUnique(iCount).fTorque = DynoState.CalcTorque(muTestDataUnique(iCount).fPower, muTestDataUnique(iCount).fSpeed)
                    Catch ex As Exception
                        ' Prefixes the source so the rethrown error shows it came from reading a
                        ' point.
                        ex.Source = "ReadData:" & ex.Source
                        Throw
                    End Try

                    iCount += 1

                Loop

                ' Trims the unused tail so that every element is a real point; for example, 1800
                ' rows read into 2501 slots leaves 1800.
                If iCount <> muTestDataUnique.Length Then
                    ' Trim empty elements
                    ReDim Preserve muTestDataUnique(iCount - 1)
                End If

                blLoaded = True

                ' Marks the record as loaded and unmodified, so Save compares fields through
                ' HasChanges.
                Changed = False
                RecordState = RecordStatus.Existing
            End If
        Catch ex As Exception
            ' When DbErrors returns True, the message is built from resource strings and names the
            ' reading table. Otherwise the key csEFailLoadTest itself is the message.
            If DbErrors(ex) Then
                Throw New ApplicationException(mresStrings.GetString(csEFailLoadTest) & _
                    vbCrLf & mresStrings.GetString("eDBError") & vbCrLf & _
                    String.Format(mresStrings.GetString(ErrorMessage), csDetailTableName), ex)
            Else
                Throw New ApplicationException(csEFailLoadTest, ex)
            End If
        Finally
            ' Runs on success and failure alike. The connection is closed even when it was already
            ' open before Retrieve was called.
            If Not IsNothing(dbDataReader) Then
                dbDataReader.Close()
            End If
            ' Ensure Database is closed
            OleDBConnect.Close()
        End Try

        ' Runs after the connection is closed. The recompute works only on the in-memory points
        ' and calls RecalculatePower with bDontRetrieve, so the test is not read again.
        If IsTestLostSummary() Then
            RecomputeSummaryData()
            isToBeRecomputed = True
        Else
            isToBeRecomputed = False
        End If

        Return blLoaded
    End Function

    ''' <summary>
    ''' Copies one aTest row into a fresh muTestDetail through the GetValue overloads, which keep
    ''' null flags. It then derives high-idle torque, PTO and rated-speed state and the displayed
    ''' torque reserve. iTestNo becomes the structure's TestID whatever the row's own TestID is,
    ''' which is how Import marks a new test. No value is assigned, so the function returns False.
    ''' </summary>
    Public Function ExtractTestData(ByVal iTestNo As Integer, ByVal dsTestRow As DataRow) As Boolean
        ' Load data into structure from a data row
        muTestDetail = Nothing
        muTestDetail.iTestID = iTestNo
        GetValue(muTestDetail.uCustomer.sAddress, dsTestRow, "Address")
        GetValue(muTestDetail.uAltitude, dsTestRow, "Altitude")
        GetValue(muTestDetail.uBarometricPressure, dsTestRow, "BarometricPressure")
        GetValue(muTestDetail.sComments, dsTestRow, "Comments")
        GetValue(muTestDetail.uCustomer.sContactEmail, dsTestRow, "ContactEmail")
        GetValue(muTestDetail.uCustomer.sContactFaxNo, dsTestRow, "ContactFaxNo")
        GetValue(muTestDetail.uCustomer.sContactMobNo, dsTestRow, "ContactMobNo")
        GetValue(muTestDetail.uCustomer.sContactName, dsTestRow, "ContactName")
        GetValue(muTestDetail.uCustomer.sContactTelNo, dsTestRow, "ContactTelNo")
        GetValue(muTestDetail.uTractor.uCubicCapacity, dsTestRow, "CubicCapacity")
        GetValue(muTestDetail.uCustomer.uCustomerID, dsTestRow, "CustomerID")
        GetValue(muTestDetail.uCustomer.sCustomerName, dsTestRow, "CustomerName")
        GetValue(muTestDetail.uCustTractor.uCustTractorID, dsTestRow, "CustTractorID")
        GetValue(muTestDetail.iDuration, dsTestRow, "Duration")
        GetValue(muTestDetail.sDynoSerialNo, dsTestRow, "DynoSerialNo")
        GetValue(muTestDetail.sDynoSoftwareVer, dsTestRow, "DynoSoftwareVer")
        GetValue(muTestDetail.uTractor.uEngineCylinders, dsTestRow, "EngineCylinders")
        GetValue(muTestDetail.uTractor.uEngineRatedSpeed, dsTestRow, "EngineRatedSpeed")
        GetValue(muTestDetail.uTractor.sEngineType, dsTestRow, "EngineType")
        GetValue(muTestDetail.uFuelDensity, dsTestRow, "FuelDensity")
        GetValue(muTestDetail.uFuelFlow, dsTestRow, "FuelFlow")
        ' Snapshots taken right after loading, and rounded as the setters round user input, form
        ' the baseline HasChanges compares fuel values against. muTestDetail keeps the unrounded
        ' values.
        muFuelDensityOrig = CType(muTestDetail.uFuelDensity.Clone(), DBsingle)
        muFuelFlowOrig = CType(muTestDetail.uFuelFlow.Clone(), DBsingle)
        muFuelDensityOrig.fValue = CSng(Math.Round(muFuelDensityOrig.fValue, 4))
        muFuelFlowOrig.fValue = CSng(Math.Round(muFuelFlowOrig.fValue, 1))
        GetValue(muTestDetail.uFuelTemperature, dsTestRow, "FuelTemperature")
        GetValue(muTestDetail.sFuelType, dsTestRow, "FuelType")
        GetValue(muTestDetail.sGearBoxMode, dsTestRow, "GearBoxMode")
        GetValue(muTestDetail.uHighIdlekW, dsTestRow, "HighIdlekW")
        GetValue(muTestDetail.uHighIdleRPM, dsTestRow, "HighIdleRPM")
        ' High-idle torque is derived only when both power and speed are positive; otherwise it is
        ' flagged null.
        If muTestDetail.uHighIdlekW.fValue > 0 AndAlso _
                muTestDetail.uHighIdleRPM.fValue > 0 Then
            muTestDetail.uHighIdleNm.fValue = CSng(DynoState.CalcTorque(muTestDetail.uHighIdlekW.fValue, muTestDetail.uHighIdleRPM.fValue))
            muTestDetail.uHighIdleNm.IsNull = False
        Else
            muTestDetail.uHighIdleNm.IsNull = True
        End If
        GetValue(muTestDetail.dLastUpdated, dsTestRow, "LastUpdated")
        GetValue(muTestDetail.uTractor.sMake, dsTestRow, "Make")
        GetValue(muTestDetail.uMaxPowerkW, dsTestRow, "MaxPowerkW")
        GetValue(muTestDetail.uMaxPowerRPM, dsTestRow, "MaxPowerRPM")
        GetValue(muTestDetail.uMaxTorqueNm, dsTestRow, "MaxTorqueNm")
        GetValue(muTestDetail.uMaxTorqueRPM, dsTestRow, "MaxTorqueRPM")
        GetValue(muTestDetail.uTractorHoursRun, dsTestRow, "TractorHoursRun")
        GetValue(muTestDetail.uTractor.sModel, dsTestRow, "Model")
        GetValue(muTestDetail.uTractor.sNotes, dsTestRow, "Notes")
        GetValue(muTestDetail.uCustomer.sPostCode, dsTestRow, "PostCode")
        GetValue(muTestDetail.uTractor.uPTORatedSpeed, dsTestRow, "PTORatedSpeed")
        GetValue(muTestDetail.uPTOSpeed, dsTestRow, "PTOSpeed")
        GetValue(muTestDetail.uPTOSpeedkW, dsTestRow, "PTOSpeedkW")
        GetValue(muTestDetail.uPTOSpeedRPM, dsTestRow, "PTOSpeedRPM")
        GetValue(muTestDetail.uRatedPowerkW, dsTestRow, "RatedPowerkW")
        GetValue(muTestDetail.uRatedPowerRPM, dsTestRow, "RatedPowerRPM")
        GetValue(muTestDetail.uRatedTorqueNm, dsTestRow, "RatedTorqueNm")
        GetValue(muTestDetail.uRatedTorqueRPM, dsTestRow, "RatedTorqueRPM")
        GetValue(muTestDetail.uCustTractor.sRegistration, dsTestRow, "Registration")
        GetValue(muTestDetail.uRelativeHumidity, dsTestRow, "RelativeHumidity")
        GetValue(muTestDetail.uCustTractor.sSerialNo, dsTestRow, "SerialNo")
        GetValue(muTestDetail.dStartDate, dsTestRow, "StartDate")
        GetValue(muTestDetail.uTemperature, dsTestRow, "Temperature")
        GetValue(muTestDetail.sTestedBy, dsTestRow, "TestedBy")
        GetValue(muTestDetail.sTestMode, dsTestRow, "TestMode")
        GetValue(muTestDetail.sProgramXml, dsTestRow, "ProgramXML")

        ' Probing the indexer tells whether the row has a TestInfo column at all. If it does not,
        ' sTestInfo stays Nothing rather than becoming the empty string GetValue would give.
        Dim bFoundTestInfo = True
        Try
            Dim val = dsTestRow("TestInfo")
        Catch
            bFoundTestInfo = False
        End Try
        If bFoundTestInfo Then
            GetValue(muTestDetail.sTestInfo, dsTestRow, "TestInfo")
        End If
        ' The value is reset first and any failure from the lookup is swallowed, so a row without
        ' this column leaves the loss as Nothing.
        muTestDetail.iEnginePTOLossPP10k = Nothing
        Try
            GetValue(muTestDetail.iEnginePTOLossPP10k, dsTestRow, "EnginePTOLossPP10k")
        Catch
        End Try

        GetValue(muTestDetail.uTorqueReserve, dsTestRow, "TorqueReserve")
        GetValue(muTestDetail.uTractor.uTractorID, dsTestRow, "TractorID")
        GetValue(muTestDetail.uCustTractor.uTractorYear, dsTestRow, "TractorYear")
        GetValue(muTestDetail.sWinSoftwareVer, dsTestRow, "WinSoftwareVer")
        GetValue(muTestDetail.sProgramXml, dsTestRow, "ProgramXML")

        ' Comes after TorqueReserve, the rated speeds and RatedPowerRPM are loaded, because
        ' DisplayTorqueRatio reads them together with the RatedSpeedMode set here.
        PTOUsed = Not muTestDetail.uPTOSpeed.IsNull
        If PTOUsed Then
            RatedSpeedMode = Not muTestDetail.uTractor.uPTORatedSpeed.IsNull
            ' Example: a rated speed of 2200 against a rated-power speed of 2190 differs by about
            ' 0.5 percent, so a reserve of 24.567 shows as 24.6. A gap of 1 percent or more, or no
            ' rated mode, gives Nothing.
            muTestDetail.sTorqueReserve = DisplayTorqueRatio(csFormatPercent, muTestDetail.uTractor.uPTORatedSpeed.iValue)
        Else
            RatedSpeedMode = Not muTestDetail.uTractor.uEngineRatedSpeed.IsNull
            muTestDetail.sTorqueReserve = DisplayTorqueRatio(csFormatPercent, muTestDetail.uTractor.uEngineRatedSpeed.iValue)
        End If

        ' Keep link fields in sync
        muTestDetail.uCustTractor.uCustomerID = muTestDetail.uCustomer.uCustomerID
        muTestDetail.uCustTractor.uTractorID = muTestDetail.uTractor.uTractorID
    End Function

    ''' <summary>
    ''' Fills the caller's data set with the aTest rows chosen by the filters and returns the row
    ''' count Fill reports. Before searching, it runs the ALTER TABLE that adds ProgramXML and
    ''' ignores any failure, so the search SELECT can name that column.
    ''' </summary>
    Public Function Search(ByVal dataSet As TestEntityDataSet, ByVal uFilter() As OleDatabase.Filter) As Integer
        Dim iReturnValue As Integer
        Dim dbComAlter As OleDb.OleDbCommand
        Dim dbAdapter As OleDb.OleDbDataAdapter

        dbComAlter = mdbComAltaTest
        dbComAlter.Connection = OleDBConnect
        Try
            dbComAlter.Connection.Open()
            dbComAlter.ExecuteNonQuery()
            ' This statement added for database alterations 
            ' only if needed.
        Catch ex As Exception
            ' Catch here is ignored as none destructive attempt to create.
        End Try

        dbComAlter.Connection.Close()

        dbAdapter = New OleDb.OleDbDataAdapter

        Try
            ' Sort and setFilters of data
            BuildSql(mdbComSearchTest, uFilter)

            ' Set the adapater select command to the stored procedure.
            mdbComSearchTest.Connection = OleDBConnect
            ' The adapter uses mdbComSearchTest as BuildSql left it for this call's filters.
            dbAdapter.SelectCommand = mdbComSearchTest

            ' Set the table mapping
            AdapterMapping(dbAdapter)
            ' Connect to the database.
            dbAdapter.SelectCommand.Connection.Open()
            ' Disable constraints to allow for accurate checks. Slower but better 
            ' than having anomolies.
            dataSet.EnforceConstraints = False
            ' Fill the DataSet.
            iReturnValue = DirectCast(dbAdapter.Fill(dataSet), Integer)

        Catch dbException As OleDb.OleDbException
            ' Only OleDb errors go through DbErrors. Any other failure is wrapped with the key as
            ' its message.
            If DbErrors(dbException) Then
                Throw New ApplicationException(mresStrings.GetString(csEFailLoadTest) & _
                        vbCrLf & mresStrings.GetString("eDBError") & vbCrLf & _
                        String.Format(mresStrings.GetString(ErrorMessage), csTableName), dbException)
            Else
                Throw New ApplicationException(csEFailLoadTest, dbException)
            End If

        Catch ex As Exception
            Throw New ApplicationException(csEFailLoadTest, ex)
        Finally
            ' Re-enable constraints.
            dataSet.EnforceConstraints = True
            ' Closes the connection whether or not the fill succeeded.
            dbAdapter.SelectCommand.Connection.Close()
        End Try

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Counts every aTest row through the inherited Count, using the prepared count query.
    ''' </summary>
    Public Overloads Function Count() As Integer
        Return Count(mdbComSelCountTest)
    End Function

    ''' <summary>
    ''' Chooses the format from the file name. A name ending in .xml, in any letter case, gets the
    ''' full XML data set; any other name gets a tab-separated list of readings.
    ''' </summary>
    Public Function Export(ByVal sFileName As String, ByRef uTester As clsInfoTester.TesterDetails) As Boolean
        If sFileName.ToLower.EndsWith(".xml") Then
            Export = ExportDB(sFileName, uTester)
        Else
            Export = ExportFlat(sFileName)
        End If
    End Function

    ''' <summary>
    ''' The XML path writes all the given tests to one file. The flat path writes only the readings
    ''' of the first id in the array.
    ''' </summary>
    Public Function ExportMultiple(ByVal sFileName As String, ByRef uTester As clsInfoTester.TesterDetails, ByRef testids() As Int32) As Boolean
        If sFileName.ToLower.EndsWith(".xml") Then
            ExportMultiple = ExportDBMultiple(sFileName, uTester, testids)
        Else
            ExportMultiple = ExportFlat(sFileName, testids(0))
        End If
    End Function

    ''' <summary>
    ''' Flat export of the currently loaded test.
    ''' </summary>
    Private Function ExportFlat(ByVal sFileName As String) As Boolean
        Return ExportFlat(sFileName, TestNo)
    End Function

    ''' <summary>
    ''' Writes a header line of resource labels in metric units, then one tab-separated line per
    ''' reading of the given test in time order. Ticks become seconds, and speed and power are
    ''' scaled as in Retrieve. Returns True when it finishes; any failure is rethrown with its
    ''' Source prefixed.
    ''' </summary>
    Private Function ExportFlat(ByVal sFileName As String, ByVal testid As Integer) As Boolean
        Dim uTestFull As TestReadingFull

        Dim swTestFile As StreamWriter = Nothing
        Dim drTestData As OleDb.OleDbDataReader = Nothing

        Dim clsUnits As New clsUnit

        Try
            ' Units are forced to metric so the header's power and torque units match the figures,
            ' which are not converted.
            clsUnits.Unit = clsUnit.Units.metric

            swTestFile = New StreamWriter(sFileName, False)
            ' AutoFlush writes each line as it goes, so an interrupted export leaves the rows
            ' written so far.
            swTestFile.AutoFlush = True
            ' Write data if present
            swTestFile.WriteLine(mresStrings.GetString("iTickCount") & vbTab & _
                        mresStrings.GetString("iFieldExcitation") & ":%" & vbTab & _
                        mresStrings.GetString("iSpeed") & ":" & _
                        mresStrings.GetString("iSpeedUnit") & vbTab & _
                        mresStrings.GetString("iPower") & ":" & _
                        mresStrings.GetString(clsUnits.PowerUnitResource) & vbTab & _
                        mresStrings.GetString("iTorque") & ":" & _
                        mresStrings.GetString(clsUnits.TorqueUnitResource))

            OleDBConnect.Open()
            mdbComSelTestDataFull.Connection = OleDBConnect
            mdbComSelTestDataFull.Parameters.Item(0).Value = testid
            drTestData = mdbComSelTestDataFull.ExecuteReader

            If drTestData.HasRows = True Then
                Do While drTestData.Read()
                    ' Example: a TickCount of 12500 becomes 12.5 seconds. uTestFull is not reset
                    ' between rows, so a null column repeats the previous row's value.
                    If Not IsDBNull(drTestData.Item(TestDataCols.TickCount)) Then
                        uTestFull.fDurationSeconds = CSng(drTestData.Item(0)) / 1000
                    End If
                    If Not IsDBNull(drTestData.Item(TestDataCols.FieldExcitation)) Then
                        uTestFull.fFieldExcitation = DynoState.CalcField(CInt(drTestData.Item(TestDataCols.FieldExcitation)))
                    End If
                    If Not IsDBNull(drTestData.Item(TestDataCols.Speed)) Then
                        uTestFull.fSpeed = CSng(Math.Round(CSng(drTestData.Item(TestDataCols.Speed)) * 0.1F, 1))
                    End If
                    If Not IsDBNull(drTestData.Item(TestDataCols.Power)) Then
                        uTestFull.fPower = CSng(Math.Round(CSng(drTestData.Item(TestDataCols.Power)) * 0.01F, 2))
                    End If
                    uTestFull.fTorque = DynoState.CalcTorque(uTestFull.fPower, uTestFull.fSpeed)

                    swTestFile.WriteLine(uTestFull.fDurationSeconds.ToString & vbTab & _
                            uTestFull.fFieldExcitation.ToString & vbTab & _
                            uTestFull.fSpeed.ToString & vbTab & _
                            uTestFull.fPower.ToString & vbTab & _
                            uTestFull.fTorque.ToString)
                Loop
            End If
        Catch ex As Exception
            ex.Source = "clsInfoTest:ExportData:" & ex.Source
            Throw ex
        Finally
            If Not IsNothing(drTestData) Then drTestData.Close()
            OleDBConnect.Close()
            If Not IsNothing(swTestFile) Then swTestFile.Close()
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Loads the current test's rows into a new data set and appends to its comments an import tag,
    ''' formatted with the test number, plus the tester's details. It then serializes the whole
    ''' typed data set to the file with XmlSerializer, the format Import reads back.
    ''' </summary>
    Private Function ExportDB(ByVal sFileName As String, ByRef uTester As clsInfoTester.TesterDetails) As Boolean
        Dim sAppendComment As String

        Dim testEntityDataSet As TestEntityDataSet = TestGetFullDetails()
        sAppendComment = String.Format(mresStrings.GetString("iImportTag"), _
                    TestNo) & Environment.NewLine & uTester.sDetails

        ' Takes the first aTest row. When TestNo has no row, this lookup throws before the file is
        ' created.
        Dim dr As TestEntityDataSet.aTestRow = DirectCast(testEntityDataSet.aTest.Rows.Item(0), TestEntityDataSet.aTestRow)
        ' A null comment is replaced by the tag. A non-empty one gets a line break before the tag,
        ' and an empty one just has the tag appended.
        If dr.IsCommentsNull Then
            dr.Comments = sAppendComment
        Else
            If dr.Comments.Length > 0 Then
                dr.Comments += Environment.NewLine
            End If
            dr.Comments += sAppendComment
        End If

        ' create a new file stream and use xml serialization to store it
        Dim fsQuoteStream As System.IO.FileStream = File.Create(sFileName)
        ' File.Create overwrites any existing file. The stream is closed in the Finally even if
        ' serialization throws.
        Try
            ' serialize the test and save to the stream
            Dim s As New XmlSerializer(testEntityDataSet.GetType())
            s.Serialize(fsQuoteStream, testEntityDataSet)
        Catch ex As Exception
            Throw ex
        Finally
            ' close the stream
            fsQuoteStream.Close()
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Exports several tests to one XML file. The ids are sorted ascending, all their rows are
    ''' loaded into one data set, and each aTest row gets an import tag naming the id at the same
    ''' position.
    ''' </summary>
    Private Function ExportDBMultiple(ByVal sFileName As String, ByRef uTester As clsInfoTester.TesterDetails, ByRef testids() As Int32) As Boolean
        Dim sAppendComment As String

        Dim iTest As Integer
        ' Sorts the caller's array in place, since it is passed ByRef. The sorted order is what
        ' pairs each id with row iTest.
        Array.Sort(testids)
        Dim testEntityDataSet As TestEntityDataSet = TestGetFullDetails(testids)
        For iTest = LBound(testids) To UBound(testids)
            sAppendComment = String.Format(mresStrings.GetString("iImportTag"), _
                            testids(iTest)) & Environment.NewLine & uTester.sDetails

            Dim dr As TestEntityDataSet.aTestRow = DirectCast(testEntityDataSet.aTest.Rows.Item(iTest), TestEntityDataSet.aTestRow)
            If dr.IsCommentsNull Then
                dr.Comments = sAppendComment
            Else
                If dr.Comments.Length > 0 Then
                    dr.Comments += Environment.NewLine
                End If
                dr.Comments += sAppendComment
            End If
        Next
        ' Lets the window process pending messages before the file is written.
        Application.DoEvents()
        ' create a new file stream and use xml serialization to store it
        Dim fsQuoteStream As System.IO.FileStream = File.Create(sFileName)
        Try
            ' serialize the test and save to the stream
            Dim s As New XmlSerializer(testEntityDataSet.GetType())
            s.Serialize(fsQuoteStream, testEntityDataSet)
        Catch ex As Exception
            Throw ex
        Finally
            ' close the stream
            fsQuoteStream.Close()
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Returns a new data set holding the aTest row and the aTestData readings for TestNo. It opens
    ''' the connection only if it was closed, and then closes it again. A connection that was
    ''' already open, as in Retrieve, is left open for the caller.
    ''' </summary>
    Private Function TestGetFullDetails() As TestEntityDataSet
        Dim did As New TestEntityDataSet
        Dim leftconn As Boolean = False

        Try
            If OleDBConnect.State <> ConnectionState.Open OrElse _
                    OleDBConnect.State = ConnectionState.Broken Then
                OleDBConnect.Open()
                leftconn = True
            End If

            mdbComSelTest.Parameters(0).Value = TestNo
            mdbComSelTest.Connection = OleDBConnect
            Dim adpTest As New OleDb.OleDbDataAdapter(mdbComSelTest)
            ' Filled under the typed data set's table names so the rows land in its aTest and
            ' aTestData tables. The returned counts are not used.
            Dim PeakCount As Integer = adpTest.Fill(did, csTableName)

            mdbComSelTestDataFull.Parameters(0).Value = TestNo
            mdbComSelTestDataFull.Connection = OleDBConnect
            Dim adp As New OleDb.OleDbDataAdapter(mdbComSelTestDataFull)
            Dim testDataCount As Integer = adp.Fill(did, csDetailTableName)

        Catch ex As Exception
            ex.Source = "clsInfoTest:ExportData:" & ex.Source
            Throw ex
        Finally
            If leftconn Then OleDBConnect.Close()
        End Try

        Return did

    End Function

    ''' <summary>
    ''' Same as the single-test load, but for a list of ids written into IN clauses. TestID is
    ''' included in the readings so Import can split them back per test, and EnginePTOLossPP10k is
    ''' included in the test rows.
    ''' </summary>
    Private Function TestGetFullDetails(ByRef testids As Int32()) As TestEntityDataSet
        Dim did As New TestEntityDataSet
        Dim leftconn As Boolean = False

        Try
            If OleDBConnect.State <> ConnectionState.Open OrElse _
                    OleDBConnect.State = ConnectionState.Broken Then
                OleDBConnect.Open()
                leftconn = True
            End If
            Dim sTestIDs As String
            Dim strarray(UBound(testids)) As String
            Dim arrayVal As Int32
            ' Example: the ids {3, 7, 12} join to "3, 7, 12", giving WHERE TestID in (3, 7, 12).
            For arrayVal = LBound(testids) To UBound(testids)
                strarray(arrayVal) = CStr(testids(arrayVal))
            Next
            sTestIDs = Join(strarray, ", ")

            Dim sTestEntries As String
            sTestEntries = "SELECT " & _
                          "Address, " & _
                          "Altitude, " & _
                          "BarometricPressure, " & _
                          "Comments, " & _
                          "ContactEmail, " & _
                          "ContactName, " & _
                          "ContactTelNo, " & _
                          "ContactMobNo, " & _
                          "CustomerID, " & _
                          "CustomerName, " & _
                          "CustTractorID, " & _
                          "Duration, " & _
                          "DynoHoursRun, " & _
                          "DynoSerialNo, " & _
                          "DynoSoftwareVer, " & _
                          "EngineRatedSpeed, " & _
                          "GearBoxMode, " & _
                          "HighIdlekW, " & _
                          "HighIdleRPM, " & _
                          "LastUpdated, " & _
                          "Make, " & _
                          "MaxPowerkW, " & _
                          "MaxPowerRPM, " & _
                          "MaxTorqueNm, " & _
                          "MaxTorqueRPM, " & _
                          "Model, " & _
                          "PostCode, " & _
                          "PTORatedSpeed, " & _
                          "PTOSpeed, " & _
                          "PTOSpeedkW, " & _
                          "PTOSpeedRPM, " & _
                          "RatedPowerkW, " & _
                          "RatedPowerRPM, " & _
                          "RatedTorqueNm, " & _
                          "RatedTorqueRPM, " & _
                          "Registration, " & _
                          "RelativeHumidity, " & _
                          "SerialNo, " & _
                          "StartDate, " & _
                          "Temperature, " & _
                          "TestedBy, " & _
                          "TestID, " & _
                          "TestMode, " & _
                          "TestInfo, " & _
                          "TorqueReserve, " & _
                          "TractorID, " & _
                          "TractorYear, " & _
                          "WinSoftwareVer, " & _
                          "ContactFaxNo, " & _
                          "CubicCapacity, " & _
                          "EngineCylinders, " & _
                          "EnginePTOLossPP10k, " & _
                          "EngineType, " & _
                          "Notes, " & _
                          "TractorHoursRun, " & _
                          "FuelDensity, " & _
                          "FuelFlow, " & _
                          "FuelTemperature, " & _
                          "FuelType, " & _
                          "ProgramXML " & _
                        "FROM aTest "
            mdbComSelMultipleTest.CommandText = sTestEntries & "WHERE TestID in (" & sTestIDs & ")"
            ' Parameters are cleared because the ids are part of the SQL text, which leaves no
            ' placeholders to bind.
            mdbComSelMultipleTest.Parameters.Clear()
            Dim sTestDataEntries As String
            sTestDataEntries = "select TestID, TickCount, Speed, Power, FieldExcitation " & _
                    "from aTestData " _
                     & " where (TestID in (" & sTestIDs & ")) order by TestID, TickCount"
            mdbComSelMultipleTestDataFull.CommandText = sTestDataEntries
            mdbComSelMultipleTestDataFull.Parameters.Clear()

            mdbComSelMultipleTest.Connection = OleDBConnect
            Dim adpTest As New OleDb.OleDbDataAdapter(mdbComSelMultipleTest)
            Dim PeakCount As Integer = adpTest.Fill(did, csTableName)

            mdbComSelMultipleTestDataFull.Connection = OleDBConnect
            Dim adp As New OleDb.OleDbDataAdapter(mdbComSelMultipleTestDataFull)
            Dim testDataCount As Integer = adp.Fill(did, csDetailTableName)

        Catch ex As Exception
            ex.Source = "clsInfoTest:ExportData:" & ex.Source
            Throw ex
        Finally
            If leftconn Then OleDBConnect.Close()
        End Try

        Return did

    End Function

    ''' <summary>
    ''' Reads an XML file written by Export and saves each test in it as a new test. For every aTest
    ''' row it loads the details, stages that test's readings in tTestData, and calls Save with
    ''' engine loss included. Save assigns a new TestID and moves the staged readings into
    ''' aTestData. Progress events report one step per test, with the test count plus one as the
    ''' maximum.
    ''' </summary>
    Public Function Import(ByVal sFileName As String) As Boolean
        Dim xmlS As XmlSerializer
        Dim did As New TestEntityDataSet
        Dim uTestDetails As TestEntityDataSet.aTestDataRow
        Dim fsFile As FileStream
        Dim tdeTestData As New TempTestDataEntity
        Dim byteData() As Byte
        Dim memStream As MemoryStream
        Dim dbCommand As OleDb.OleDbCommand
        Dim iRecords As Integer
        Dim iRecordsCount As Integer
        Dim uTestInfo As TestEntityDataSet.aTestRow

        ' The first event uses a fixed 1 of 1000 because the test count is unknown until the file
        ' is read.
        RaiseEvent ImportProgress(Me, New clsInfoTestEventArgs(1, 1000))
        Application.DoEvents()

        fsFile = File.OpenRead(sFileName)
        Try
            ' The whole file is read into memory and deserialized from a MemoryStream into the
            ' typed data set. The file is closed whatever the outcome.
            xmlS = New XmlSerializer(did.GetType())
            ReDim byteData(CType(fsFile.Length, Integer))
            fsFile.Read(byteData, 0, CType(fsFile.Length, Integer))
            memStream = New MemoryStream(byteData)
            memStream.Position = 0
            did = CType(xmlS.Deserialize(memStream), TestEntityDataSet)
        Catch ex As Exception
            Throw ex
        Finally
            fsFile.Close()
        End Try

        iRecordsCount = did.aTest.Rows.Count
        iRecords = 0
        For Each uTestInfo In did.aTest.Rows
            ' Example: with 3 tests, the events report 1 of 4, 2 of 4 and 3 of 4, then 4 of 4
            ' after the loop.
            RaiseEvent ImportProgress(Me, New clsInfoTestEventArgs(iRecords + 1, iRecordsCount + 1))
            Application.DoEvents()

            ' Clear followed by ExtractTestData with ciNewTest gives a record with no test number,
            ' so Save below takes the new-item path.
            Clear()
            ExtractTestData(ciNewTest, uTestInfo)
            ' Empties the staging table before this test's readings are added, so readings from
            ' earlier tests or runs are not copied into the new test.
            ClearDataPoints(OleDBConnect)

            ' Create a temporary table to use for the Import
            For Each uTestDetails In did.aTestData.Rows
                ' Readings without a TestID, as in a single-test export whose reading query has no
                ' TestID column, are taken for every test. Otherwise only readings carrying this
                ' test's id are taken.
                If uTestDetails.IsTestIDNull OrElse _
                    uTestDetails.TestID = uTestInfo.TestID Then
                    ' tdeTestData is created once for all tests. DataAdapter.Update marks the rows
                    ' it writes as Unchanged, so each later Update inserts only the rows added
                    ' since.
                    tdeTestData.tTestData.AddtTestDataRow( _
                                uTestDetails.TickCount, uTestDetails.Speed, uTestDetails.Power, uTestDetails.FieldExcitation)
                End If
            Next

            Try
                ' Set up the data adapter.
                Dim dbAdapter As New OleDb.OleDbDataAdapter
                ' A new command is built for each test and bound by column name to the rows of
                ' tTestData.
                dbCommand = New OleDb.OleDbCommand(csAddTestData)

                dbCommand.Parameters.Add(New OleDb.OleDbParameter("TickCount", OleDb.OleDbType.Integer, 0, "TickCount"))
                dbCommand.Parameters.Add(New OleDb.OleDbParameter("Speed", OleDb.OleDbType.Integer, 0, "Speed"))
                dbCommand.Parameters.Add(New OleDb.OleDbParameter("Power", OleDb.OleDbType.Integer, 0, "Power"))
                dbCommand.Parameters.Add(New OleDb.OleDbParameter("FieldExcitation", OleDb.OleDbType.Integer, 0, "FieldExcitation"))
                dbCommand.Connection = OleDBConnect
                dbAdapter.InsertCommand = dbCommand
                ' write the temporary data.
                dbAdapter.Update(tdeTestData, "tTestData")

            Catch ex As Exception

                ex.Source = "clsInfoTest:ImportData:" & ex.Source
                Throw ex
            Finally
                ' Closed here so Save can open the connection itself.
                OleDBConnect.Close()

            End Try

            ' now we need to fix up the data records and save as new
            RecordState = RecordStatus.NewItem
            ' NewItem together with Changed forces Save past its HasChanges check and onto the
            ' insert path.
            Changed = True

            ' includeEngineLoss True keeps the file's EnginePTOLossPP10k, which ExtractTestData
            ' read when the column was present.
            Save(muTestDetail, True)
            iRecords += 1
        Next uTestInfo

        RaiseEvent ImportProgress(Me, New clsInfoTestEventArgs(iRecordsCount + 1, iRecordsCount + 1))
        Return True
    End Function

#Region " Write new data from variables "

    ''' <summary>
    ''' Maps the adapter's default source table "Table" onto aTest with same-named columns, so Fill
    ''' in Search and Update in Delete target the typed aTest table.
    ''' </summary>
    Private Sub AdapterMapping(ByRef dbAdapter As OleDb.OleDbDataAdapter)
        dbAdapter.TableMappings.AddRange(New System.Data.Common.DataTableMapping() {New System.Data.Common.DataTableMapping("Table", "aTest", New System.Data.Common.DataColumnMapping() {New System.Data.Common.DataColumnMapping("Address", "Address"), _
                        New System.Data.Common.DataColumnMapping("Altitude", "Altitude"), _
                        New System.Data.Common.DataColumnMapping("BarometricPressure", "BarometricPressure"), _
                        New System.Data.Common.DataColumnMapping("Comments", "Comments"), _
                        New System.Data.Common.DataColumnMapping("ContactEmail", "ContactEmail"), _
                        New System.Data.Common.DataColumnMapping("ContactMobNo", "ContactMobNo"), _
                        New System.Data.Common.DataColumnMapping("ContactFaxNo", "ContactFaxNo"), _
                        New System.Data.Common.DataColumnMapping("ContactName", "ContactName"), _
                        New System.Data.Common.DataColumnMapping("ContactTelNo", "ContactTelNo"), _
                        New System.Data.Common.DataColumnMapping("CubicCapacity", "CubicCapacity"), _
                        New System.Data.Common.DataColumnMapping("CustomerID", "CustomerID"), _
                        New System.Data.Common.DataColumnMapping("CustomerName", "CustomerName"), _
                        New System.Data.Common.DataColumnMapping("CustTractorID", "CustTractorID"), _
                        New System.Data.Common.DataColumnMapping("Duration", "Duration"), _
                        New System.Data.Common.DataColumnMapping("DynoHoursRun", "DynoHoursRun"), _
                        New System.Data.Common.DataColumnMapping("DynoSerialNo", "DynoSerialNo"), _
                        New System.Data.Common.DataColumnMapping("DynoSoftwareVer", "DynoSoftwareVer"), _
                        New System.Data.Common.DataColumnMapping("EngineCylinders", "EngineCylinders"), _
                        New System.Data.Common.DataColumnMapping("EngineRatedSpeed", "EngineRatedSpeed"), _
                        New System.Data.Common.DataColumnMapping("EngineType", "EngineType"), _
                        New System.Data.Common.DataColumnMapping("GearBoxMode", "GearBoxMode"), _
                        New System.Data.Common.DataColumnMapping("HighIdlekW", "HighIdlekW"), _
                        New System.Data.Common.DataColumnMapping("HighIdleRPM", "HighIdleRPM"), _
                        New System.Data.Common.DataColumnMapping("LastUpdated", "LastUpdated"), _
                        New System.Data.Common.DataColumnMapping("Make", "Make"), _
                        New System.Data.Common.DataColumnMapping("MaxPowerkW", "MaxPowerkW"), _
                        New System.Data.Common.DataColumnMapping("MaxPowerRPM", "MaxPowerRPM"), _
                        New System.Data.Common.DataColumnMapping("MaxTorqueNm", "MaxTorqueNm"), _
                        New System.Data.Common.DataColumnMapping("MaxTorqueRPM", "MaxTorqueRPM"), _
                        New System.Data.Common.DataColumnMapping("Model", "Model"), _
                        New System.Data.Common.DataColumnMapping("Notes", "Notes"), _
                        New System.Data.Common.DataColumnMapping("PostCode", "PostCode"), _
                        New System.Data.Common.DataColumnMapping("PTORatedSpeed", "PTORatedSpeed"), _
                        New System.Data.Common.DataColumnMapping("PTOSpeed", "PTOSpeed"), _
                        New System.Data.Common.DataColumnMapping("RatedPowerkW", "RatedPowerkW"), _
                        New System.Data.Common.DataColumnMapping("RatedPowerRPM", "RatedPowerRPM"), _
                        New System.Data.Common.DataColumnMapping("RatedTorqueNm", "RatedTorqueNm"), _
                        New System.Data.Common.DataColumnMapping("RatedTorqueRPM", "RatedTorqueRPM"), _
                        New System.Data.Common.DataColumnMapping("Registration", "Registration"), _
                        New System.Data.Common.DataColumnMapping("RelativeHumidity", "RelativeHumidity"), _
                        New System.Data.Common.DataColumnMapping("SerialNo", "SerialNo"), _
                        New System.Data.Common.DataColumnMapping("StartDate", "StartDate"), _
                        New System.Data.Common.DataColumnMapping("Temperature", "Temperature"), _
                        New System.Data.Common.DataColumnMapping("TestedBy", "TestedBy"), _
                        New System.Data.Common.DataColumnMapping("TestID", "TestID"), _
                        New System.Data.Common.DataColumnMapping("TestMode", "TestMode"), _
                        New System.Data.Common.DataColumnMapping("TestInfo", "TestInfo"), _
                        New System.Data.Common.DataColumnMapping("TorqueReserve", "TorqueReserve"), _
                        New System.Data.Common.DataColumnMapping("TractorID", "TractorID"), _
                        New System.Data.Common.DataColumnMapping("TractorHoursRun", "TractorHoursRun"), _
                        New System.Data.Common.DataColumnMapping("TractorYear", "TractorYear"), _
                        New System.Data.Common.DataColumnMapping("WinSoftwareVer", "WinSoftwareVer"), _
                        New System.Data.Common.DataColumnMapping("PTOSpeedkW", "PTOSpeedkW"), _
                        New System.Data.Common.DataColumnMapping("PTOSpeedRPM", "PTOSpeedRPM"), _
                        New System.Data.Common.DataColumnMapping("FuelDensity", "FuelDensity"), _
                        New System.Data.Common.DataColumnMapping("FuelFlow", "FuelFlow"), _
                        New System.Data.Common.DataColumnMapping("FuelTemperature", "FuelTemperature"), _
                        New System.Data.Common.DataColumnMapping("FuelType", "FuelType"), _
                        New System.Data.Common.DataColumnMapping("ProgramXML", "ProgramXML")})})
    End Sub

    ''' <summary>
    ''' Writes puTest to the database in one transaction, and only when Changed is set and
    ''' RecordState is not None. A new item first gets a TestID from GetNextTestNo and has the
    ''' staged readings moved into aTestData. An existing item keeps TestNo and is written only if
    ''' HasChanges finds a difference. On success the record becomes Existing and unchanged, puTest
    ''' and this object take the test number, and True is returned. Otherwise it returns False, or
    ''' throws after a rollback.
    ''' </summary>
    Public Function Save(ByRef puTest As TestDetails, _
                Optional ByVal includeEngineLoss As Boolean = False) As Boolean
        Dim dbTrans As OleDb.OleDbTransaction = Nothing

        Dim iTestNo As Integer
        Dim bSaved As Boolean = False
        Dim dbComChosen As OleDb.OleDbCommand
        Dim PTOLoss10k As DBinteger

        If Changed AndAlso Not RecordState = RecordStatus.None Then
            Try
                If RecordState = RecordStatus.Existing Then
                    ' For an existing record Changed is recomputed, so a Changed flag set without
                    ' a real difference writes nothing and returns False.
                    Changed = HasChanges(puTest)
                Else
                    ' a hack to make sure if a new record is committed then
                    '  it will be written
                    Changed = True
                End If

                If Changed Then
                    OleDBConnect.Open()
                    dbTrans = OleDBConnect.BeginTransaction()

                    If RecordState = RecordStatus.NewItem Then
                        ' The marker row is inserted within this transaction, so a later failure
                        ' rolls back the new TestID together with the copied readings.
                        iTestNo = GetNextTestNo(OleDBConnect, dbTrans)
                        ' Synchrinsing
                        ' Copy test data from temp storage into permanant database
                        ' and delete the temporary data
                        mdbComInsTestData.Connection = OleDBConnect
                        mdbComInsTestData.Transaction = dbTrans
                        mdbComInsTestData.Parameters.Item(0).Value = iTestNo
                        ' Copies all staged readings under the new TestID before emptying
                        ' tTestData. Emptying first would leave the new test without readings.
                        mdbComInsTestData.ExecuteNonQuery()
                        mdbComDelTestDataTmp.Connection = OleDBConnect
                        mdbComDelTestDataTmp.Transaction = dbTrans
                        mdbComDelTestDataTmp.ExecuteNonQuery()
                    Else
                        iTestNo = Me.TestNo
                    End If

                    ' The engine-loss variant has one more parameter, so the TestID index moves
                    ' from 57 to 58.
                    If includeEngineLoss Then
                        dbComChosen = mdbComUpdTestWithEngineLoss
                    Else
                        dbComChosen = mdbComUpdTest
                    End If
                    dbComChosen.Connection = OleDBConnect
                    dbComChosen.Transaction = dbTrans

                    ' Each field added to its associated parameter value.
                    '  Extendable to all properties in later revisions.
                    AddParameter(dbComChosen, 0, puTest.uCustomer.sAddress)
                    ' Values are placed by placeholder index, in the same order as CommandSetup's
                    ' parameter list, so inserting a column means renumbering every index after
                    ' it.
                    AddParameter(dbComChosen, 1, puTest.uAltitude)
                    AddParameter(dbComChosen, 2, puTest.uBarometricPressure)
                    AddParameter(dbComChosen, 3, puTest.sComments)
                    AddParameter(dbComChosen, 4, puTest.uCustomer.sContactEmail)
                    AddParameter(dbComChosen, 5, puTest.uCustomer.sContactName)
                    AddParameter(dbComChosen, 6, puTest.uCustomer.sContactTelNo)
                    AddParameter(dbComChosen, 7, puTest.sTestMode)
                    AddParameter(dbComChosen, 8, puTest.sTestInfo)
                    AddParameter(dbComChosen, 9, puTest.uCustomer.uCustomerID)
                    AddParameter(dbComChosen, 10, puTest.uCustomer.sCustomerName)
                    AddParameter(dbComChosen, 11, puTest.uCustTractor.uCustTractorID)
                    ' Duration and DynoHoursRun are plain integers with no null flag, so they are
                    ' assigned directly. For a new test this overwrites the process-id marker in
                    ' DynoHoursRun.
                    dbComChosen.Parameters(12).Value = puTest.iDuration
                    dbComChosen.Parameters(13).Value = puTest.iDynoHoursRun
                    AddParameter(dbComChosen, 14, puTest.sDynoSerialNo)
                    AddParameter(dbComChosen, 15, puTest.sDynoSoftwareVer)
                    AddParameter(dbComChosen, 16, puTest.uTractor.uEngineRatedSpeed)
                    AddParameter(dbComChosen, 17, puTest.uPTOSpeed)
                    AddParameter(dbComChosen, 18, puTest.uHighIdlekW)
                    AddParameter(dbComChosen, 19, puTest.uHighIdleRPM)
                    AddParameter(dbComChosen, 20, puTest.uTractor.sMake)
                    AddParameter(dbComChosen, 21, puTest.uMaxPowerkW)
                    AddParameter(dbComChosen, 22, puTest.uMaxPowerRPM)
                    AddParameter(dbComChosen, 23, puTest.uMaxTorqueNm)
                    AddParameter(dbComChosen, 24, puTest.uMaxTorqueRPM)
                    AddParameter(dbComChosen, 25, puTest.uTractor.sModel)
                    AddParameter(dbComChosen, 26, puTest.uCustomer.sPostCode)
                    AddParameter(dbComChosen, 27, puTest.uTractor.uPTORatedSpeed)
                    AddParameter(dbComChosen, 28, puTest.uRatedPowerkW)
                    AddParameter(dbComChosen, 29, puTest.uRatedPowerRPM)
                    AddParameter(dbComChosen, 30, puTest.uRatedTorqueNm)
                    AddParameter(dbComChosen, 31, puTest.uRatedTorqueRPM)
                    AddParameter(dbComChosen, 32, puTest.uCustTractor.sRegistration)
                    AddParameter(dbComChosen, 33, puTest.uRelativeHumidity)
                    AddParameter(dbComChosen, 34, puTest.uCustTractor.sSerialNo)
                    AddParameter(dbComChosen, 35, puTest.dStartDate)
                    AddParameter(dbComChosen, 36, puTest.uTemperature)
                    AddParameter(dbComChosen, 37, puTest.sTestedBy)
                    AddParameter(dbComChosen, 38, puTest.uTorqueReserve)
                    AddParameter(dbComChosen, 39, puTest.uTractor.uTractorID)
                    AddParameter(dbComChosen, 40, puTest.uCustTractor.uTractorYear)
                    AddParameter(dbComChosen, 41, puTest.sWinSoftwareVer)
                    AddParameter(dbComChosen, 42, puTest.sGearBoxMode)
                    AddParameter(dbComChosen, 43, puTest.uPTOSpeedkW)
                    AddParameter(dbComChosen, 44, puTest.uPTOSpeedRPM)
                    AddParameter(dbComChosen, 45, puTest.uCustomer.sContactMobNo)
                    AddParameter(dbComChosen, 46, puTest.uCustomer.sContactFaxNo)
                    AddParameter(dbComChosen, 47, puTest.uTractor.uCubicCapacity)
                    AddParameter(dbComChosen, 48, puTest.uTractor.uEngineCylinders)
                    AddParameter(dbComChosen, 49, puTest.uTractor.sEngineType)
                    AddParameter(dbComChosen, 50, puTest.uTractor.sNotes)
                    AddParameter(dbComChosen, 51, puTest.uTractorHoursRun)
                    AddParameter(dbComChosen, 52, puTest.uFuelDensity)
                    AddParameter(dbComChosen, 53, puTest.uFuelFlow)
                    AddParameter(dbComChosen, 54, puTest.uFuelTemperature)
                    AddParameter(dbComChosen, 55, puTest.sFuelType)
                    AddParameter(dbComChosen, 56, puTest.sProgramXml)
                    ' A missing loss becomes a null DBinteger; otherwise its value is copied
                    ' across.
                    If includeEngineLoss Then
                        If Not puTest.iEnginePTOLossPP10k.HasValue Then
                            PTOLoss10k.IsNull = True
                        Else
                            Dim PTOLoss As Int32 = puTest.iEnginePTOLossPP10k.Value
                            PTOLoss10k.IsNull = False
                            PTOLoss10k.iValue = PTOLoss
                        End If
                        AddParameter(dbComChosen, 57, PTOLoss10k)
                        dbComChosen.Parameters(58).Value = iTestNo
                    Else
                        dbComChosen.Parameters(57).Value = iTestNo
                    End If

                    ' The in-memory state and test number are updated only when the update touches
                    ' a row. The commit below runs in both cases.
                    If dbComChosen.ExecuteNonQuery > 0 Then
                        'we need to ake this the correct one in the box
                        TestDetail = puTest
                        miTestNo = iTestNo

                        ' puTest is ByRef, so the caller's copy receives the test number too.
                        puTest.iTestID = iTestNo
                        Changed = False
                        RecordState = RecordStatus.Existing
                        bSaved = True
                    End If

                    ' Commit the current changes
                    dbTrans.Commit()
                End If
            Catch ex As Exception
                ' Rolls back first, then wraps the error. An OleDbException raised inside this
                ' block is caught by the inner handler and wrapped again.
                Try
                    ' Rollback changes
                    If Not dbTrans Is Nothing Then dbTrans.Rollback()

                    If DbErrors(ex) Then
                        Throw New ApplicationException(mresStrings.GetString(csEFailedSaveTest) & _
                                    vbCrLf & mresStrings.GetString("eDBError") & vbCrLf & _
                                    String.Format(mresStrings.GetString(ErrorMessage), csTableName), ex)
                    Else
                        Throw New ApplicationException(csEFailedSaveTest, ex)
                    End If

                Catch dbSaveException As OleDb.OleDbException

                    If Not dbTrans.Connection Is Nothing Then
                        Throw New Exception("eDBError", dbSaveException)
                    Else
                        Throw New ApplicationException(csEFailedSaveTest, ex)
                    End If
                End Try
            Finally
                ' Closes the connection on every exit, whether the save succeeded, rolled back or
                ' wrote nothing.
                If OleDBConnect.State = ConnectionState.Open Then
                    OleDBConnect.Close()
                End If
            End Try

        End If

        Return bSaved
    End Function

#End Region

    ''' <summary>
    ''' Compares puTest with the loaded muTestDetail in four groups (customer, customer tractor,
    ''' tractor and everything else) and returns True when any compared field differs. Strings use
    ''' VB equality, where Nothing equals an empty string, and nullable fields use their Equals.
    ''' Fuel density and flow are compared with the rounded originals rather than with muTestDetail.
    ''' </summary>
    Public Function HasChanges(ByVal puTest As TestDetails) As Boolean
        Dim blCustomer As Boolean
        Dim blTractor As Boolean
        Dim blCusTract As Boolean
        Dim blMisc As Boolean

        ' Customer ID is not in this group. It is compared through the customer-tractor link,
        ' which ExtractTestData sets equal to it.
        If (muTestDetail.uCustomer.sAddress = puTest.uCustomer.sAddress) AndAlso _
                    (muTestDetail.uCustomer.sContactEmail = puTest.uCustomer.sContactEmail) AndAlso _
                    (muTestDetail.uCustomer.sContactName = puTest.uCustomer.sContactName) AndAlso _
                    (muTestDetail.uCustomer.sContactTelNo = puTest.uCustomer.sContactTelNo) AndAlso _
                    (muTestDetail.uCustomer.sContactMobNo = puTest.uCustomer.sContactMobNo) AndAlso _
                    (muTestDetail.uCustomer.sCustomerName = puTest.uCustomer.sCustomerName) AndAlso _
                    (muTestDetail.uCustomer.sPostCode = puTest.uCustomer.sPostCode) Then
            blCustomer = False
        Else
            blCustomer = True
        End If

        If (muTestDetail.uCustTractor.uCustomerID.Equals(puTest.uCustTractor.uCustomerID)) AndAlso _
                    (muTestDetail.uCustTractor.uTractorID.Equals(puTest.uCustTractor.uTractorID)) AndAlso _
                    (muTestDetail.uCustTractor.uCustTractorID.Equals(puTest.uCustTractor.uCustTractorID)) AndAlso _
                    (muTestDetail.uCustTractor.uTractorYear.Equals(puTest.uCustTractor.uTractorYear)) AndAlso _
                    (muTestDetail.uCustTractor.sRegistration = puTest.uCustTractor.sRegistration) AndAlso _
                    (muTestDetail.uCustTractor.sSerialNo = puTest.uCustTractor.sSerialNo) Then
            blCusTract = False
        Else
            blCusTract = True
        End If

        If (muTestDetail.uTractor.uCubicCapacity.Equals(puTest.uTractor.uCubicCapacity)) AndAlso _
                    (muTestDetail.uTractor.uEngineCylinders.Equals(puTest.uTractor.uEngineCylinders)) AndAlso _
                    (muTestDetail.uTractor.uEngineRatedSpeed.Equals(puTest.uTractor.uEngineRatedSpeed)) AndAlso _
                    (muTestDetail.uTractor.uPTORatedSpeed.Equals(puTest.uTractor.uPTORatedSpeed)) AndAlso _
                    (muTestDetail.uTractor.uTractorID.Equals(puTest.uTractor.uTractorID)) AndAlso _
                    (muTestDetail.uTractor.sEngineType = puTest.uTractor.sEngineType) AndAlso _
                    (muTestDetail.uTractor.sMake = puTest.uTractor.sMake) AndAlso _
                    (muTestDetail.uTractor.sModel = puTest.uTractor.sModel) AndAlso _
                    (muTestDetail.uTractor.sNotes = puTest.uTractor.sNotes) Then
            blTractor = False
        Else
            blTractor = True
        End If

        ' Fuel values are compared with muFuelDensityOrig and muFuelFlowOrig. For example, a
        ' loaded density of 0.84999 rounds to 0.85, so it can match a re-entered 0.85.
        If muTestDetail.dStartDate.Equals(puTest.dStartDate) AndAlso _
                    muTestDetail.iDuration.Equals(puTest.iDuration) AndAlso _
                    muTestDetail.iDynoHoursRun = puTest.iDynoHoursRun AndAlso _
                    muTestDetail.sComments = puTest.sComments AndAlso _
                    (muTestDetail.sProgramXml = puTest.sProgramXml) AndAlso _
                    muTestDetail.sDynoSerialNo = puTest.sDynoSerialNo AndAlso _
                    muTestDetail.sDynoSoftwareVer = puTest.sDynoSoftwareVer AndAlso _
                    muTestDetail.sGearBoxMode = puTest.sGearBoxMode AndAlso _
                    muTestDetail.sTestedBy = puTest.sTestedBy AndAlso _
                    muTestDetail.sTestMode = puTest.sTestMode AndAlso _
                    muTestDetail.sTestInfo = puTest.sTestInfo AndAlso _
                    muTestDetail.sTorqueReserve = puTest.sTorqueReserve AndAlso _
                    muTestDetail.sWinSoftwareVer = puTest.sWinSoftwareVer AndAlso _
                    muTestDetail.uAltitude.Equals(puTest.uAltitude) AndAlso _
                    muTestDetail.uBarometricPressure.Equals(puTest.uBarometricPressure) AndAlso _
                    muFuelDensityOrig.Equals(puTest.uFuelDensity) AndAlso _
                    muFuelFlowOrig.Equals(puTest.uFuelFlow) AndAlso _
                    muTestDetail.uFuelTemperature.Equals(puTest.uFuelTemperature) AndAlso _
                    muTestDetail.sFuelType = puTest.sFuelType AndAlso _
                    muTestDetail.uHighIdlekW.Equals(puTest.uHighIdlekW) AndAlso _
                    muTestDetail.uHighIdleRPM.Equals(puTest.uHighIdleRPM) AndAlso _
                    muTestDetail.uHighIdleRPM.Equals(puTest.uHighIdleRPM) AndAlso _
                    muTestDetail.uMaxPowerkW.Equals(puTest.uMaxPowerkW) AndAlso _
                    muTestDetail.uMaxPowerRPM.Equals(puTest.uMaxPowerRPM) AndAlso _
                    muTestDetail.uMaxTorqueNm.Equals(puTest.uMaxTorqueNm) AndAlso _
                    muTestDetail.uMaxTorqueRPM.Equals(puTest.uMaxTorqueRPM) AndAlso _
                    muTestDetail.uPTOSpeed.Equals(puTest.uPTOSpeed) AndAlso _
                    muTestDetail.uPTOSpeedkW.Equals(puTest.uPTOSpeedkW) AndAlso _
                    muTestDetail.uPTOSpeedRPM.Equals(puTest.uPTOSpeedRPM) AndAlso _
                    muTestDetail.uRatedPowerkW.Equals(puTest.uRatedPowerkW) AndAlso _
                    muTestDetail.uRatedPowerRPM.Equals(puTest.uRatedPowerRPM) AndAlso _
                    muTestDetail.uRatedTorqueNm.Equals(puTest.uRatedTorqueNm) AndAlso _
                    muTestDetail.uRatedTorqueRPM.Equals(puTest.uRatedTorqueRPM) AndAlso _
                    muTestDetail.uRelativeHumidity.Equals(puTest.uRelativeHumidity) AndAlso _
                    muTestDetail.uTemperature.Equals(puTest.uTemperature) AndAlso _
                    muTestDetail.uTorqueReserve.Equals(puTest.uTorqueReserve) AndAlso _
                    muTestDetail.uTractorHoursRun.Equals(puTest.uTractorHoursRun) Then
            blMisc = False
        Else
            blMisc = True
        End If

        ' Or evaluates all four flags, and any True makes the record count as changed.
        Return blMisc Or blCusTract Or blTractor Or blCustomer
    End Function

    ''' <summary>
    ''' Deletes from the database the tests the caller marked deleted in dataSet, removing their
    ''' readings first, all in one transaction. It then merges and accepts the changes so the
    ''' caller's data set no longer holds those rows. Returns the number of aTest rows the adapter
    ''' deleted, or 0 when nothing was marked deleted.
    ''' </summary>
    Public Function Delete(ByVal dataSet As TestEntityDataSet) As Integer
        Dim dbTrans As OleDb.OleDbTransaction = Nothing

        Dim dsDeletedRows As New TestEntityDataSet
        Dim iRecordsAffected As Integer
        ' Create a new data adapter.
        Dim dbAdapter As New OleDb.OleDbDataAdapter

        Dim dsRow As DataRow
        Dim sDeleted() As String = Nothing

        Try
            ' Set up the DeleteCommand of the data adapter.
            dbAdapter.DeleteCommand = mdbComDelTest
            ' Set table mappings
            AdapterMapping(dbAdapter)

            ' allocate a new data set for the deleted rows
            dsDeletedRows = DirectCast(dataSet.GetChanges(DataRowState.Deleted), TestEntityDataSet)
            ' GetChanges returns Nothing when no row is marked deleted. In that case no connection
            ' or transaction is opened.
            If Not dsDeletedRows Is Nothing Then
                Open()

                dbTrans = OleDBConnect.BeginTransaction
                mdbComDelTest.Connection = OleDBConnect
                mdbComDelTest.Transaction = dbTrans

                ' Deleted rows keep only their original values, so TestID is read from the
                ' Original version.
                For Each dsRow In dsDeletedRows.aTest.Select(Nothing, Nothing, DataViewRowState.Deleted)
                    If IsNothing(sDeleted) Then
                        ReDim sDeleted(0)
                    Else
                        ' The array grows by one for each id; for example, ids 4 and 9 end up as
                        ' {"4", "9"}.
                        ReDim Preserve sDeleted(sDeleted.Length)
                    End If
                    sDeleted(sDeleted.Length - 1) = CStr(dsRow("TestID", DataRowVersion.Original))
                Next

                If Not IsNothing(sDeleted) Then
                    mdbComDelTestData.Connection = OleDBConnect
                    mdbComDelTestData.Transaction = dbTrans
                    ' Example: ids 4 and 9 give "delete from aTestData WHERE (TestID in (4,9))".
                    ' The count from this statement is replaced by the adapter's count below.
                    mdbComDelTestData.CommandText = String.Format(csDelTestData, String.Join(",", sDeleted))
                    iRecordsAffected = mdbComDelTestData.ExecuteNonQuery()
                End If

                ' The adapter runs mdbComDelTest once per deleted row, inside the transaction
                ' attached above.
                iRecordsAffected = dbAdapter.Update(CType(dsDeletedRows, DataSet))
                dataSet.Merge(CType(dsDeletedRows, DataSet))
                dataSet.AcceptChanges()

                dbTrans.Commit()
                dbTrans = Nothing
            End If
        Catch ex As Exception
            Try
                If Not dbTrans Is Nothing Then dbTrans.Rollback()

                If DbErrors(ex) Then
                    Throw New ApplicationException(mresStrings.GetString(csEFailedDelTest) & _
                                vbCrLf & mresStrings.GetString("eDBError") & vbCrLf & _
                                String.Format(mresStrings.GetString(ErrorMessage), csTableName), ex)
                Else
                    Throw New ApplicationException(csEFailedDelTest, ex)
                End If

            Catch dbDeleteException As OleDb.OleDbException

                If Not dbTrans.Connection Is Nothing Then
                    Throw New Exception("eDBError", dbDeleteException)
                Else
                    Throw New ApplicationException(csEFailedDelTest, ex)
                End If
            End Try
        Finally
            Close()
        End Try

        Return iRecordsAffected
    End Function

    ''' <summary>
    ''' Resets this object to an empty new test. It calls the inherited Clear, sets the test number
    ''' to ciNewTest, marks the summary and link fields null and gives fuel density its 0.85
    ''' default. Strings and plain numbers in muTestDetail are not reset here.
    ''' </summary>
    Public Overloads Sub Clear()
        MyBase.Clear()

        miTestNo = ciNewTest

        muTestDetail.uCustomer.uCustomerID.IsNull = True
        muTestDetail.uTractor.uTractorID.IsNull = True
        muTestDetail.uTractor.uEngineRatedSpeed.IsNull = True
        muTestDetail.uTractor.uPTORatedSpeed.IsNull = True
        muTestDetail.uCustTractor.uCustomerID.IsNull = True
        muTestDetail.uCustTractor.uCustTractorID.IsNull = True
        muTestDetail.uCustTractor.uTractorID.IsNull = True
        muTestDetail.uCustTractor.uTractorYear.IsNull = True
        muTestDetail.uAltitude.IsNull = True
        muTestDetail.uBarometricPressure.IsNull = True
        muTestDetail.uFuelDensity.IsNull = False
        muTestDetail.uFuelDensity.fValue = cfFuelDensityDefault
        muTestDetail.uFuelFlow.IsNull = True
        ' The default density becomes the original, so a new test whose density is left at 0.85
        ' does not count as a change.
        muFuelDensityOrig = CType(muTestDetail.uFuelDensity.Clone(), DBsingle)
        muFuelFlowOrig = CType(muTestDetail.uFuelFlow.Clone(), DBsingle)
        muTestDetail.uFuelTemperature.IsNull = True
        muTestDetail.uHighIdlekW.IsNull = True
        muTestDetail.uHighIdleNm.IsNull = True
        muTestDetail.uHighIdleRPM.IsNull = True
        muTestDetail.uMaxPowerkW.IsNull = True
        muTestDetail.uMaxPowerRPM.IsNull = True
        muTestDetail.uMaxTorqueNm.IsNull = True
        muTestDetail.uMaxTorqueRPM.IsNull = True
        muTestDetail.uPTOSpeed.IsNull = True
        muTestDetail.uPTOSpeedkW.IsNull = True
        muTestDetail.uPTOSpeedRPM.IsNull = True
        muTestDetail.uRatedPowerkW.IsNull = True
        muTestDetail.uRatedPowerRPM.IsNull = True
        muTestDetail.uRatedTorqueNm.IsNull = True
        muTestDetail.uRatedTorqueRPM.IsNull = True
        muTestDetail.uRelativeHumidity.IsNull = True
        muTestDetail.uTemperature.IsNull = True
        muTestDetail.uTorqueReserve.IsNull = True
    End Sub

    Public Sub ClearTestSpecifics()

    End Sub

    ''' <summary>
    ''' Re-derives the rated or maximum-power reference point from the unique speed points, and from
    ''' that point the torque reserve. When bDontRetrieve is False it first reloads the points: from
    ''' the database for a saved test, or from tTestData otherwise. Every branch sets blCalculate,
    ''' so the function returns True; it also sets Changed and RatedSpeedMode.
    ''' </summary>
    Public Function RecalculatePower(ByVal bRated As Boolean, _
                            Optional ByVal iRatedSpeed As Integer = -1, _
                            Optional ByVal bDontRetrieve As Boolean = False) As Boolean
        Dim blCalculate As Boolean = False
        Dim iRatedSpeedGTIndex As Integer
        Dim bRatedSpeedError As Boolean
        Dim iSelIndex As Integer
        Dim fRatedSpeedPwrDiff As Single
        Dim fTorque As Single
        Dim blIgnoredDontCare As Boolean

        ' RecomputeSummaryData calls this with bDontRetrieve True. Reloading here would run
        ' Retrieve or RetrieveStaged, which can call RecomputeSummaryData again.
        If TestNo > 0 AndAlso bDontRetrieve = False Then
            Retrieve(TestNo, blIgnoredDontCare)
        ElseIf bDontRetrieve = False Then
            ' A run not saved yet: its own points, staged in tTestData, and the figures they give.
            RetrieveStaged()
        End If

        ' constrain the state to what we know is correct
        If bRated Then
            ' search for the closest increment above rated speed
            For iRatedSpeedGTIndex = 0 To muTestDataUnique.Length - 1
                ' Construct the next entry in the recordset
                ' Compare the speed higher closest to rated speed.
                If iRatedSpeed >= muTestDataUnique(iRatedSpeedGTIndex).fSpeed _
                                                AndAlso muTestDataUnique(iRatedSpeedGTIndex).fSpeed > 0 Then
                    ' Because the array is fastest first, the loop stops at the first point with
                    ' positive speed that is at or below the rated speed. If none qualifies, VB
                    ' leaves the counter at the array length. Example: speeds 2400, 2250, 2150 and
                    ' 2000 with a rated speed of 2200 stop at index 2.
                    bRatedSpeedError = True
                    ' Stop searching.
                    Exit For
                End If
            Next

            ' increment has been exceeded
            muTestDetail.uRatedPowerkW.IsNull = False
            muTestDetail.uRatedPowerRPM.IsNull = False
            muTestDetail.uRatedTorqueNm.IsNull = False
            muTestDetail.uRatedTorqueRPM.IsNull = False
            ' Index 0 means the fastest point is already at or below rated speed, or that there
            ' are no points. In that case high idle stands in for the rated point.
            If iRatedSpeedGTIndex > 0 Then
                ' there is test more then the rated speed value available generate readings
                If bRatedSpeedError Then
                    ' see which of the surrounding readings is closest
                    fRatedSpeedPwrDiff = muTestDataUnique(iRatedSpeedGTIndex - 1).fSpeed - iRatedSpeed
                    ' Picks whichever neighbour is nearer the rated speed, and the lower one on a
                    ' tie. Example: 2250 and 2150 around 2200 are both 50 away, so index 2 (2150)
                    ' is kept; with 2240 above, 40 < 50 and index 1 is picked.
                    If fRatedSpeedPwrDiff < iRatedSpeed - muTestDataUnique(iRatedSpeedGTIndex).fSpeed Then
                        iSelIndex = iRatedSpeedGTIndex - 1
                    Else
                        iSelIndex = iRatedSpeedGTIndex
                    End If
                Else
                    ' No point lies at or below rated speed, so the slowest point, the last
                    ' element, is used.
                    iSelIndex = iRatedSpeedGTIndex - 1
                End If

                ' If the chosen point shows more power than the stored maximum, the maximum-power
                ' point becomes the rated point instead, with torque derived from it.
                If muTestDataUnique(iSelIndex).fPower > muTestDetail.uMaxPowerkW.fValue Then
                    ' If value is increasing or the values were equal at some time then
                    ' use rated point as maximum power
                    muTestDetail.uRatedPowerkW.fValue = muTestDetail.uMaxPowerkW.fValue
                    muTestDetail.uRatedPowerRPM.fValue = muTestDetail.uMaxPowerRPM.fValue
                    muTestDetail.uRatedTorqueNm.fValue = CSng(DynoState.CalcTorque(muTestDetail.uMaxPowerkW.fValue, muTestDetail.uMaxPowerRPM.fValue))
                    muTestDetail.uRatedTorqueRPM.fValue = muTestDetail.uMaxPowerRPM.fValue
                Else
                    ' otherwise choose equal or the closet value before rated
                    muTestDetail.uRatedPowerkW.fValue = muTestDataUnique(iSelIndex).fPower
                    muTestDetail.uRatedPowerRPM.fValue = muTestDataUnique(iSelIndex).fSpeed
                    muTestDetail.uRatedTorqueNm.fValue = muTestDataUnique(iSelIndex).fTorque
                    muTestDetail.uRatedTorqueRPM.fValue = muTestDataUnique(iSelIndex).fSpeed
                End If

                fTorque = muTestDetail.uRatedTorqueNm.fValue
                blCalculate = True
            Else
                ' otherwise all values were less so
                ' Use highidle as rated 
                muTestDetail.uRatedPowerkW.fValue = muTestDetail.uHighIdlekW.fValue
                muTestDetail.uRatedPowerRPM.fValue = muTestDetail.uHighIdleRPM.fValue
                muTestDetail.uRatedTorqueNm.fValue = CSng(DynoState.CalcTorque(muTestDetail.uHighIdlekW.fValue, muTestDetail.uHighIdleRPM.fValue))
                muTestDetail.uRatedTorqueRPM.fValue = muTestDetail.uHighIdleRPM.fValue

                fTorque = muTestDetail.uRatedTorqueNm.fValue
                blCalculate = True
            End If
        Else
            muTestDetail.uRatedPowerkW.IsNull = True
            muTestDetail.uRatedPowerRPM.IsNull = True
            muTestDetail.uRatedTorqueNm.IsNull = True
            muTestDetail.uRatedTorqueRPM.IsNull = True

            ' Without a rated speed, the reserve is measured from the torque at maximum power.
            fTorque = DynoState.CalcTorque(muTestDetail.uMaxPowerkW.fValue, muTestDetail.uMaxPowerRPM.fValue)
            blCalculate = True
        End If

        ' If we could sucesfully calc then complete else delete selection
        If blCalculate Then
            Changed = True
            RatedSpeedMode = bRated

            muTestDetail.uTorqueReserve.IsNull = False
            ' Reserve is the percentage by which maximum torque exceeds the reference torque; for
            ' example, a maximum of 500 over 400 gives (500 − 400) / 400 × 100 = 25.
            muTestDetail.uTorqueReserve.fValue = (muTestDetail.uMaxTorqueNm.fValue - fTorque) / fTorque * 100
            ' The text is Nothing unless rated mode holds and iRatedSpeed is within 1 percent of
            ' the rated-power speed. With the default iRatedSpeed of −1 it therefore stays Nothing
            ' for any positive rated-power speed.
            muTestDetail.sTorqueReserve = DisplayTorqueRatio(csFormatPercent, iRatedSpeed)
        End If

        Return blCalculate
    End Function

    ''' <summary>
    ''' Reads the points staged in tTestData into the unique-speed array, fastest first as Retrieve
    ''' reads a saved test's, and rebuilds the summary from them.
    ''' </summary>
    Private Sub RetrieveStaged()
        Dim lstPoints As New List(Of TestData)
        ' Same grouping and scaling as mdbComSelTestDataUnique, applied to every staged reading,
        ' since tTestData carries no TestID.
        Dim dbCommand As New OleDb.OleDbCommand("select Speed, max(Power) from tTestData group by Speed order by Speed desc")
        dbCommand.Connection = OleDBConnect
        Try
            OleDBConnect.Open()
            Using dbDataReader As OleDb.OleDbDataReader = dbCommand.ExecuteReader()
                Do While dbDataReader.Read()
                    Dim uPoint As TestData
                    uPoint.fSpeed = CSng(Math.Round(CSng(dbDataReader.Item(TestDataUniCols.Speed)) * 0.1F, 1))
                    uPoint.fPower = CSng(Math.Round(CSng(dbDataReader.Item(TestDataUniCols.Power)) * 0.01F, 2))
                    uPoint.fTorque = DynoState.CalcTorque(uPoint.fPower, uPoint.fSpeed)
                    lstPoints.Add(uPoint)
                Loop
            End Using
        Finally
            OleDBConnect.Close()
        End Try
        ' Replaces the array with exactly the points read, with no padding. An empty staging table
        ' gives an empty array.
        muTestDataUnique = lstPoints.ToArray()
        ' Rebuilds the high idle, maximum and rated figures from these points and sets Changed.
        RecomputeSummaryData()
    End Sub

    ''' <summary>
    ''' Empties tTestData, then closes the connection if the shared call left it open.
    ''' </summary>
    Public Function ClearDataPoints() As Boolean
        Dim blResult As Boolean

        blResult = ClearDataPoints(OleDBConnect)

        If OleDBConnect.State = ConnectionState.Open Then
            OleDBConnect.Close()
        End If

        Return blResult
    End Function

    ''' <summary>
    ''' Empties the staging table over the given connection, opening it if needed and leaving it
    ''' open, so callers must close it. Returns True, or throws an ApplicationException whose
    ''' message is the text DbErrors passes back when it reports a database error.
    ''' </summary>
    Public Shared Function ClearDataPoints(ByRef dbconTest As OleDb.OleDbConnection) As Boolean


        ' get the results of the searchcmd in a datareader the first time.
        Dim sMessage As String = String.Empty
        Dim blResult As Boolean = False

        Try
            Dim dbCommand As New OleDb.OleDbCommand
            dbCommand.CommandText = csClearTestData

            ' Open the database if not already open
            If dbconTest.State <> ConnectionState.Open OrElse _
                    dbconTest.State = ConnectionState.Broken Then
                dbconTest.Open()
            End If
            dbCommand.Connection = dbconTest
            dbCommand.ExecuteNonQuery()
            blResult = True

        Catch ex As Exception
            If DbErrors(ex, sMessage) Then
                Throw New ApplicationException(sMessage, ex)
            Else
                Throw New ApplicationException("ClearDataPoints", ex)
            End If
        End Try

        Return blResult
    End Function

    ''' <summary>
    ''' Gets a TestID for a new test inside the caller's transaction. It inserts a row marked with
    ''' this process's id in DynoHoursRun, then reads the highest TestID carrying that marker.
    ''' Returns −1 if nothing is read back. Insert and read failures are wrapped with their own
    ''' error keys.
    ''' </summary>
    Private Function GetNextTestNo(ByRef pcnConnection As OleDb.OleDbConnection, ByRef pdbTrans As OleDb.OleDbTransaction) As Integer
        Dim iReturnValue As Integer
        Dim dbDataReader As OleDb.OleDbDataReader = Nothing
        Dim prCurrentProcess As System.Diagnostics.Process = _
                  System.Diagnostics.Process.GetCurrentProcess()
        iReturnValue = -1

        Try
            mdbComInsTest.Connection = pcnConnection
            mdbComInsTest.Transaction = pdbTrans
            mdbComInsTest.Parameters(0).Value = prCurrentProcess.Id
            mdbComInsTest.ExecuteNonQuery()
        Catch dbException As OleDb.OleDbException

            Throw New Exception(csEFailedInsertTest, dbException)
        Catch ex As Exception

            Throw New Exception(csEFailedInsertTest, ex)
        End Try

        Try
            mdbComSelTestNo.Connection = pcnConnection
            mdbComSelTestNo.Transaction = pdbTrans
            mdbComSelTestNo.Parameters(0).Value = prCurrentProcess.Id
            dbDataReader = mdbComSelTestNo.ExecuteReader
            ' Loop through query results picking up only one row
            Do While dbDataReader.Read()
                ' max() yields a single row, which is null when no marker row matches; that leaves
                ' the −1.
                If Not IsDBNull(dbDataReader.Item(0)) Then
                    iReturnValue = CType(dbDataReader(0), Integer)
                End If
            Loop
        Catch dbException As OleDb.OleDbException

            Throw New Exception(csEGetTestNo, dbException)
        Catch ex As Exception

            Throw New Exception(csEGetTestNo, ex)
        Finally
            ' close the reader
            If Not IsNothing(dbDataReader) Then
                ' Only the reader is closed here, because the connection and transaction belong to
                ' Save.
                dbDataReader.Close()
            End If
        End Try

        Return iReturnValue
    End Function

    ''' <summary>
    ''' Adds the fixed test columns to a DataGrid table style, then any extra columns the caller
    ''' lists. Each extra column without a width is given a width of 75.
    ''' </summary>
    Public Shared Sub GridColumns(ByVal uCols() As clsGrid.ColumnInfo, ByVal fntDBGrid As Font, ByRef pdgStyleList As DataGridTableStyle, ByVal grfx As Graphics)
        Dim dsTests As New TestEntityDataSet

        clsGrid.AddColumns("TestID", 60, fntDBGrid, pdgStyleList, grfx)
        ' Show start time if it exists
        clsGrid.AddColumns("StartDate", 110, fntDBGrid, pdgStyleList, grfx)
        clsGrid.AddColumns("Registration", fntDBGrid, pdgStyleList, grfx)
        clsGrid.AddColumns("Make", 80, fntDBGrid, pdgStyleList, grfx)
        clsGrid.AddColumns("Model", 90, fntDBGrid, pdgStyleList, grfx)
        clsGrid.AddColumns("CustomerName", 110, fntDBGrid, pdgStyleList, grfx)

        If Not IsNothing(uCols) Then
            For i As Integer = 0 To uCols.Length - 1
                ' An unset width, found by comparing with Nothing, is replaced by 75, and the
                ' change is written into the caller's array.
                If uCols(i).iWidth = Nothing Then
                    Dim sName As String = uCols(i).sName
                    uCols(i).iWidth = 75
                End If
                clsGrid.AddColumns(uCols(i), fntDBGrid, pdgStyleList, grfx, True)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Prepares a DataGridView of tests. Each column's header comes from the resource key "i" plus
    ''' the column name, and the fixed columns get minimum widths. Any other column is shown only
    ''' when it is listed in uCols, with that entry's width. The grid is read-only with full-row
    ''' selection, and multi-select is allowed in maintenance mode or when l_Export is True. Always
    ''' returns 0.
    ''' </summary>
    Public Shared Function DataViewGridFormat(ByRef grid As DataGridView, ByVal mode As OleDatabase.Mode, ByVal lDBLocation As String, ByVal uCols() As clsGrid.ColumnInfo, ByVal l_ManufacturerMode As Boolean, ByVal l_Export As Boolean) As Integer
        Dim resStrings As New System.Resources.ResourceManager("DynaTest.Dyno", GetType(clsGrid).Module.Assembly)

        With grid
            For i As Integer = 0 To .ColumnCount - 1
                ' Example: a column named Make takes its header from the resource key "iMake".
                .Columns(i).HeaderText = resStrings.GetString("i" & .Columns(i).Name)
                .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None

                Select Case .Columns(i).Name
                    Case "TestID"
                        .Columns(i).MinimumWidth = 60
                    Case "StartDate"
                        .Columns(i).MinimumWidth = 110
                    Case "Registration"
                        ' Registration and SerialNo swap with the mode. Manufacturer mode hides
                        ' Registration and shows SerialNo; other modes do the reverse.
                        If l_ManufacturerMode Then
                            .Columns(i).Visible = False
                        Else
                            .Columns(i).MinimumWidth = 70
                        End If
                    Case "SerialNo"
                        If l_ManufacturerMode Then
                            .Columns(i).MinimumWidth = 70
                        Else
                            .Columns(i).Visible = False
                        End If
                    Case "Make"
                        .Columns(i).MinimumWidth = 80
                    Case "Model"
                        .Columns(i).MinimumWidth = 90
                    Case "CustomerName"
                        .Columns(i).MinimumWidth = 110
                    Case Else
                        Dim l_Found As Boolean = False
                        If Not IsNothing(uCols) Then
                            ' A column listed more than once in uCols takes the width of its last
                            ' entry.
                            For j As Integer = LBound(uCols) To UBound(uCols)
                                If .Columns(i).Name = uCols(j).sName Then
                                    .Columns(i).MinimumWidth = uCols(j).iWidth
                                    l_Found = True
                                End If
                            Next
                        End If
                        If Not l_Found Then
                            .Columns(i).Visible = False

                        End If
                End Select

            Next
        End With


        ' Format grid
        grid.AllowUserToAddRows = False
        grid.AllowUserToDeleteRows = False
        grid.ReadOnly = True
        grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        If mode = OleDatabase.Mode.Maintanence Then
            ' Do nothing special we don't have a current component
            grid.AllowUserToAddRows = False
            grid.AllowUserToDeleteRows = False
            grid.ReadOnly = True
            grid.SelectionMode = DataGridViewSelectionMode.FullRowSelect

            grid.MultiSelect = True
        Else
            grid.MultiSelect = l_Export
        End If

        Return 0
    End Function

    ' Calls shared function as the test object form contains no ratio
    Public Function DisplayTorqueRatio(ByVal sFormat As String, ByVal iRatedSpeed As Integer) As String
        ' Passes this object's rated mode, stored torque reserve and rated-power speed to the
        ' shared version, so the result reflects whatever those hold at call time.
        Return DisplayTorqueRatio(sFormat, RatedSpeedMode, muTestDetail.uTorqueReserve.fValue, _
                iRatedSpeed, muTestDetail.uRatedPowerRPM.fValue)
    End Function
    ''' <summary>
    ''' Formats the torque reserve only when rated mode applies, data exists and the set rated speed
    ''' is within 1 percent of the measured rated speed; otherwise it returns Nothing. Example: a
    ''' set speed of 2200 against a measured 2190 gives 10 / 2190 ≈ 0.0046, so it is shown; against
    ''' 2150 it gives about 0.023, so it is not. A measured speed of 0 gives a non-finite ratio,
    ''' which fails the comparison.
    ''' </summary>
    Public Shared Function DisplayTorqueRatio(ByVal sFormat As String, ByVal bRated As Boolean, ByVal fTorqueValue As Single, _
                    ByVal iSetRatedSpeed As Integer, ByVal fActualRatedSpeed As Single, _
                    Optional ByVal bHaveData As Boolean = True) As String
        Dim sTorqueReserved As String = Nothing
        Dim bDisplayTorque As Boolean = False

        If Not bRated OrElse Not bHaveData Then
            bDisplayTorque = False
        ElseIf Math.Abs(iSetRatedSpeed - fActualRatedSpeed) / fActualRatedSpeed < 0.01 Then
            ' If Test mode 8 and actual speed within 1% of reported speed
            bDisplayTorque = True
        End If

        If bDisplayTorque Then
            sTorqueReserved = String.Format(sFormat, fTorqueValue)
        End If

        Return sTorqueReserved
    End Function

    ''' <summary>
    ''' String overload. A null column leaves the variable unchanged, and a missing column sets it
    ''' to an empty string.
    ''' </summary>
    Private Sub GetValue(ByRef sVariable As String, ByRef dsRow As DataRow, ByVal sColumn As String)
        Try
            If Not dsRow.IsNull(sColumn) Then
                sVariable = CStr(dsRow.Item(sColumn))
            End If

        Catch ex As ArgumentException
            sVariable = String.Empty

        End Try
    End Sub

    ''' <summary>
    ''' The Date, Integer and Single overloads leave the variable unchanged on null and let a
    ''' missing column throw to the caller.
    ''' </summary>
    Private Sub GetValue(ByRef dVariable As Date, ByRef dsRow As DataRow, ByVal sColumn As String)
        If Not dsRow.IsNull(sColumn) Then
            dVariable = CDate(dsRow.Item(sColumn))
        End If
    End Sub

    Private Sub GetValue(ByRef iVariable As Integer, ByRef dsRow As DataRow, ByVal sColumn As String)
        If Not dsRow.IsNull(sColumn) Then
            iVariable = CInt(dsRow.Item(sColumn))
        End If
    End Sub

    ''' <summary>
    ''' A null column gives Nothing. A missing column throws to the caller, where ExtractTestData
    ''' catches it.
    ''' </summary>
    Private Sub GetValue(ByRef iVariable As System.Nullable(Of Int32), _
                ByRef dsRow As DataRow, ByVal sColumn As String)
        If Not dsRow.IsNull(sColumn) Then
            iVariable = CType(dsRow.Item(sColumn), Int32?)
        Else
            iVariable = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The null flag mirrors the row. A null value also zeroes iValue, and a missing column marks
    ''' the value null.
    ''' </summary>
    Private Sub GetValue(ByRef puVariable As DBinteger, ByRef dsRow As DataRow, ByVal sColumn As String)
        Try
            puVariable.IsNull = dsRow.IsNull(sColumn)
            If Not dsRow.IsNull(sColumn) Then
                puVariable.iValue = CInt(dsRow.Item(sColumn))
            Else
                puVariable.iValue = CInt(0)
            End If

        Catch ex As ArgumentException
            puVariable.IsNull = True

        End Try
    End Sub

    ''' <summary>
    ''' Works like the DBinteger overload. Zeroing fValue on null matters because IsTestLostSummary
    ''' reads fValue without checking IsNull.
    ''' </summary>
    Private Sub GetValue(ByRef puVariable As DBsingle, ByRef dsRow As DataRow, ByVal sColumn As String)
        Try
            puVariable.IsNull = dsRow.IsNull(sColumn)
            If Not dsRow.IsNull(sColumn) Then
                puVariable.fValue = CSng(dsRow.Item(sColumn))
            Else
                puVariable.fValue = 0
            End If

        Catch ex As ArgumentException
            puVariable.IsNull = True

        End Try
    End Sub

    Private Sub GetValue(ByRef fVariable As Single, ByRef dsRow As DataRow, ByVal sColumn As String)
        If Not dsRow.IsNull(sColumn) Then
            fVariable = CSng(dsRow.Item(sColumn))
        End If
    End Sub

    ''' <summary>
    ''' Empty text counts as valid. Otherwise the text is parsed, converted back to stored units and
    ''' range-checked; text that Single.Parse rejects throws to the caller.
    ''' </summary>
    Public Shared Function ValidateFuelDensity(ByVal clsUnits As clsUnit, ByVal sFuelDensity As String) As Boolean
        If sFuelDensity.Length > 0 Then
            Return TestDetails.ValidateFuelDensity(Single.Parse(sFuelDensity) * clsUnits.ConvertBackFuelDensity)
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Fills the caller's message format with the density limits 0.5 and 2, converted to display
    ''' units and formatted with the unit's decimal settings.
    ''' </summary>
    Public Shared Function FuelDensityError(ByVal clsUnits As clsUnit, ByVal sErrorFormat As String) As String
        Return String.Format(sErrorFormat, _
                (0.5F * clsUnits.ConvertFuelDensity).ToString("N", clsUnits.FuelDensityDP), _
                (2.0F * clsUnits.ConvertFuelDensity).ToString("N", clsUnits.FuelDensityDP))
    End Function
    ''' <summary>
    ''' Same rule as ValidateFuelDensity, using the flow conversion and the 0 to 100 range.
    ''' </summary>
    Public Shared Function ValidateFuelFlow(ByVal clsUnits As clsUnit, ByVal sFuelFlow As String) As Boolean
        If sFuelFlow.Length > 0 Then
            Return TestDetails.ValidateFuelFlow(Single.Parse(sFuelFlow) * clsUnits.ConvertBackFuelFlow)
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Fills the message format with the flow limits 0 and 100 in display units.
    ''' </summary>
    Public Shared Function FuelFlowError(ByVal clsUnits As clsUnit, ByVal sErrorFormat As String) As String
        Return String.Format(sErrorFormat, _
                (0.0F * clsUnits.ConvertFuelFlow).ToString("N", clsUnits.FuelFlowDP), _
                (100.0F * clsUnits.ConvertFuelFlow).ToString("N", clsUnits.FuelFlowDP))
    End Function
    ''' <summary>
    ''' Example: 3725000 gives 3725 mod 60 = 5 seconds, 62 mod 60 = 2 minutes and 1 hour, shown as
    ''' 01:02:05.
    ''' </summary>
    Public Shared Function FormatDuration(ByVal iDuration As Integer) As String
        Dim iSeconds, iMinutes, iHours As Integer

        iSeconds = CInt(Math.Floor(iDuration / 1000) Mod 60)
        iMinutes = CInt(Math.Floor(iDuration / (60000)) Mod 60)
        iHours = CInt(Math.Floor(iDuration / (3600000)))

        Return String.Format(csFormatTime, iHours, iMinutes, iSeconds)
    End Function
    ''' <summary>
    ''' Minutes are not wrapped at 60, so 3725000 shows as 62:05.
    ''' </summary>
    Public Shared Function FormatDurationShort(ByVal iDuration As Integer) As String
        Dim iSeconds, iMinutes As Integer

        iSeconds = CInt(Math.Floor(iDuration / 1000) Mod 60)
        iMinutes = CInt(Math.Floor(iDuration / 60000))

        Return String.Format(csFormatTimeShort, iMinutes, iSeconds)
    End Function

    ''' <summary>
    ''' Flow times density, divided by power, times 1000; for example, 20, 0.85 and 100 give 170. A
    ''' power of 0 yields a non-finite Single rather than an exception.
    ''' </summary>
    Public Shared Function CalcFuelConsumption(ByVal fFuelFlow As Single, ByVal fFuelDensity As Single, ByVal fPower As Single) As Single
        Return fFuelFlow * fFuelDensity / fPower * 1000
    End Function

    ''' <summary>
    ''' Treats a test whose high-idle, maximum-power and maximum-torque figures are all zero as
    ''' having lost its summary. Null fields count as zero because GetValue zeroes their value.
    ''' </summary>
    Private Function IsTestLostSummary() As Boolean
        Dim blIsDerivedData As Boolean = False

        If muTestDetail.uHighIdlekW.fValue = 0 AndAlso _
                    muTestDetail.uHighIdleRPM.fValue = 0 AndAlso _
                    muTestDetail.uMaxPowerkW.fValue = 0 AndAlso _
                    muTestDetail.uMaxPowerRPM.fValue = 0 AndAlso _
                    muTestDetail.uMaxTorqueNm.fValue = 0 AndAlso _
                    muTestDetail.uMaxTorqueRPM.fValue = 0 Then
            blIsDerivedData = True
        End If

        Return blIsDerivedData
    End Function

    ''' <summary>
    ''' Rebuilds the summary from muTestDataUnique. The fastest point becomes high idle, the highest
    ''' power and torque become the maxima, and the point nearest the rated speed within ±10 percent
    ''' becomes the rated point. RecalculatePower then refines the rated figures and the torque
    ''' reserve. A note is appended to the comments, and Changed is set so a later Save writes the
    ''' new summary.
    ''' </summary>
    Public Sub RecomputeSummaryData()
        ' The note is appended to any existing comments with no separator.
        muTestDetail.sComments += "Test summary updated"

        Dim iHi_RPM As Single? = Nothing
        Dim iHi_KWs As Single? = Nothing
        Dim iHi_Nm As Single? = Nothing
        Dim iRP_RPM As Single? = Nothing
        Dim iRP_KWs As Single? = Nothing
        Dim iRT_RPM As Single? = Nothing
        Dim iRT_Nm As Single? = Nothing
        Dim iMaxPk As Single? = Nothing
        Dim iMaxPk_RPM As Single? = Nothing
        Dim iMaxTq As Single? = Nothing
        Dim iMaxTq_RPM As Single? = Nothing

        Dim iRated As Single?
        ' Only the exact mode text "PTO" uses the PTO rated speed. Any other mode, including none,
        ' uses the engine rated speed.
        If muTestDetail.sGearBoxMode = "PTO" Then
            iRated = CType(IIf(muTestDetail.uTractor.uPTORatedSpeed.IsNull, Nothing,
                Convert.ToSingle(muTestDetail.uTractor.uPTORatedSpeed.iValue)), Single?)
        Else
            iRated = CType(IIf(muTestDetail.uTractor.uEngineRatedSpeed.IsNull, Nothing,
                Convert.ToSingle(muTestDetail.uTractor.uEngineRatedSpeed.iValue)), Single?)
        End If
        Dim iRangeLow As Single?
        Dim iRangeHigh As Single?
        If iRated.HasValue Then
            ' Set up range 10% either side
            iRangeLow = CSng(0.9 * iRated.Value)
            iRangeHigh = CSng(1.1 * iRated.Value)
        End If

        For Each uTestValue As TestData In muTestDataUnique
            ' Strict comparisons keep the first of equal values. Since the points run fastest
            ' first, ties favour the higher speed.
            If Not iHi_RPM.HasValue OrElse uTestValue.fSpeed > iHi_RPM.Value Then
                iHi_RPM = uTestValue.fSpeed
                iHi_KWs = uTestValue.fPower
                iHi_Nm = uTestValue.fTorque
            End If

            ' calculate rated point if the value is within the range
            If iRated.HasValue AndAlso iRangeLow.Value < uTestValue.fSpeed AndAlso uTestValue.fSpeed < iRangeHigh.Value Then
                ' Rated power and rated torque use the same nearest-point test, so both come from
                ' the same point.
                If Not iRP_RPM.HasValue OrElse Math.Abs(uTestValue.fSpeed - iRated.Value) < Math.Abs(iRP_RPM.Value - iRated.Value) Then
                    iRP_KWs = uTestValue.fPower
                    iRP_RPM = uTestValue.fSpeed
                End If
                If Not iRT_RPM.HasValue OrElse Math.Abs(uTestValue.fSpeed - iRated.Value) < Math.Abs(iRT_RPM.Value - iRated.Value) Then
                    iRT_Nm = uTestValue.fTorque
                    iRT_RPM = uTestValue.fSpeed
                End If
            End If

            ' Maximum points
            If Not iMaxPk.HasValue OrElse iMaxPk.Value < uTestValue.fPower Then
                iMaxPk = uTestValue.fPower
                iMaxPk_RPM = uTestValue.fSpeed
            End If
            If Not iMaxTq.HasValue OrElse iMaxTq.Value < uTestValue.fTorque Then
                iMaxTq = uTestValue.fTorque
                iMaxTq_RPM = uTestValue.fSpeed
            End If
        Next

        ' Any figure with no qualifying point, such as a rated point when none lies in range, is
        ' stored as null.
        muTestDetail.uHighIdleRPM = toDBSingle(iHi_RPM)
        muTestDetail.uHighIdlekW = toDBSingle(iHi_KWs)
        muTestDetail.uHighIdleNm = toDBSingle(iHi_Nm)
        muTestDetail.uRatedPowerRPM = toDBSingle(iRP_RPM)
        muTestDetail.uRatedPowerkW = toDBSingle(iRP_KWs)
        muTestDetail.uRatedTorqueRPM = toDBSingle(iRT_RPM)
        muTestDetail.uRatedTorqueNm = toDBSingle(iRT_Nm)
        muTestDetail.uMaxPowerkW = toDBSingle(iMaxPk)
        muTestDetail.uMaxPowerRPM = toDBSingle(iMaxPk_RPM)
        muTestDetail.uMaxTorqueNm = toDBSingle(iMaxTq)
        muTestDetail.uMaxTorqueRPM = toDBSingle(iMaxTq_RPM)

        If iRated.HasValue Then
            ' Passes bDontRetrieve True so the points just used are not reloaded, since reloading
            ' would call this method again.
            RecalculatePower(RatedSpeedMode, CInt(iRated.Value), True)
        End If

        ' Set the summary to be saved
        Changed = True

    End Sub

    ''' <summary>
    ''' Converts a nullable Single to a DBsingle. A missing value gives IsNull True with fValue left
    ''' at zero.
    ''' </summary>
    Private Function toDBSingle(ByVal value As Single?) As DBsingle
        toDBSingle = Nothing
        If value.HasValue = False Then
            toDBSingle.IsNull = True
        Else
            toDBSingle.IsNull = False
            toDBSingle.fValue = value.Value
        End If
    End Function

    ''' <summary>
    ''' Progress arguments for ImportProgress. Maximum stays 0 when only a progress value is given.
    ''' </summary>
    Public Class clsInfoTestEventArgs
        Inherits EventArgs

        Private m_progress As Integer
        Private m_maximum As Integer

        Public Sub New()
        End Sub

        Public Sub New(ByVal progress As Integer)
            m_progress = progress
        End Sub

        Public Sub New(ByVal progress As Integer, ByVal maximum As Integer)
            m_progress = progress
            m_maximum = maximum
        End Sub

        Public ReadOnly Property Progress() As Integer
            Get
                Return m_progress
            End Get
        End Property


        Public ReadOnly Property Maximum() As Integer
            Get
                Return m_maximum

            End Get
        End Property
    End Class

    ''' <summary>
    ''' Signature that handlers of ImportProgress must match.
    ''' </summary>
    Public Delegate Sub ImportProgressEventHandler(ByVal sender As Object, ByVal e As clsInfoTestEventArgs)

End Class

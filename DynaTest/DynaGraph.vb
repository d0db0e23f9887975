' Keeps the readings of a dynamometer test and renders them as a ChartDirector XY chart image,
' either as power and torque against speed or as power, torque and speed against elapsed time.
' Readings arrive one at a time through AddValue during a live test, or all at once through
' AddValues from a stored test. Both paths fill a list in arrival order and a dictionary keyed by
' speed times ten that holds one reading per 0.1 speed step. The running power and torque maxima
' pick the smallest fitting entry of the paired PowerScale/TorqueScale tables, which can raise the
' displayed scale. Refresh and Print build the image through DrawChart, and FindReadingByPixel
' maps a mouse position back to a reading using the geometry and axes left by the last draw, so a
' draw must come before any lookup.
Imports ChartDirector
Imports CalleVik
Imports Torrenix
Public Class DynaGraph
    Inherits DynaControl

#Region "Enum Types"

    Private Const SpeedVariance As Single = 0.1F
    ''' <summary>
    ''' Margin that a new reading's power must exceed the stored reading in the same speed slot by
    ''' before AddValue replaces it and reports a change.
    ''' </summary>
    Private Const PowerVariance As Single = 0.1F
    Private Const TorqueVariance As Single = 1.0F
    ''' <summary>
    ''' Live readings faster than this are dropped by AddValue. AddValueBatch applies the same limit
    ''' to the raw stored value 30000, which is 3000.0 after its divide by ten.
    ''' </summary>
    Private Const MaxRPM As Integer = 3000
    ''' <summary>
    ''' Symbol sizes in pixels for the main series and for the compared series.
    ''' </summary>
    Private Const NormalPixel As Integer = 4
    Private Const ComparePixel As Integer = 3
    ''' <summary>
    ''' Shortest visible time span in seconds when the time axis follows the test duration. It is
    ''' also the assumed elapsed time when no test timer runs, and the extra right padding in pixels
    ''' for the on-screen time layout.
    ''' </summary>
    Private Const TimeGraphMinDuration As Integer = 60

#End Region

#Region "Properties"

    ''' <summary>
    ''' Every accepted reading in arrival order, so it is ordered by fDurationSeconds. The time
    ''' graph and the time cursor search walk this list by index.
    ''' </summary>
    Private m_rawData As New List(Of clsInfoTest.TestReadingFull)
    ''' <summary>
    ''' Snapshot of the main series taken when the display switches to Compare mode. Only the time
    ''' graph draws it.
    ''' </summary>
    Private m_rawDataCompare As New List(Of clsInfoTest.TestReadingFull)
    ''' <summary>
    ''' Largest fDurationSeconds seen in the last batch load. It sets the visible span when the time
    ''' scale is TestDuration.
    ''' </summary>
    Private m_duration As Double
    Private m_durationCompare As Double
    ''' <summary>
    ''' Keyed by CInt(speed * 10), so speed 540.27 goes to key 5403. Each key keeps the first
    ''' reading seen unless a later one beats its power by the variance margin. The speed graph
    ''' draws only these values.
    ''' </summary>
    Private m_rawDataHash As New Dictionary(Of Integer, clsInfoTest.TestReadingFull)
    Private m_rawDataCompareHash As New Dictionary(Of Integer, clsInfoTest.TestReadingFull)
    ''' <summary>
    ''' Environment.TickCount at the start of a live test. A positive value makes DrawTimeValues
    ''' measure elapsed time from it. AddValueBatch sets it to 0.
    ''' </summary>
    Private m_startTickCount As Integer
    ''' <summary>
    ''' True after AddValueBatch and false after a live AddValue or ClearValues. DrawTimeValues uses
    ''' it to choose how it filters readings and places the time axis.
    ''' </summary>
    Private m_batchLoad As Boolean = False
    ''' <summary>
    ''' Colours in ChartDirector integer form. Each compare colour is a lightened copy made by
    ''' CompareColour.
    ''' </summary>
    Private m_powerColour As Integer
    Private m_speedColour As Integer
    Private m_torgueColour As Integer
    Private m_powerCompareColour As Integer
    Private m_torgueCompareColour As Integer
    Private m_speedCompareColour As Integer
    Private m_backgroundColour As Integer
    Private m_faceColour As Integer
    Private m_mode As DisplayMode
    Private m_timeMode As Boolean
    ''' <summary>
    ''' Incremental time-cursor state. It holds the pixel X and list index of the last match, and an
    ''' index of -1 means the next search starts from the beginning.
    ''' </summary>
    Private m_lastTimeLocationX As Integer
    Private m_lastRawDataIndex As Integer
    ''' <summary>
    ''' X-axis value at which DrawChart draws a vertical black mark, in speed units in speed mode
    ''' and in minutes in time mode. A negative value means no mark.
    ''' </summary>
    Private m_crossCursorValue As Double
    Private m_VirtualData As Boolean = False

    ''' <summary>
    ''' Its integer value indexes SpeedScale.
    ''' </summary>
    Private m_speedMode As DynoState.ConnectionType
    ''' <summary>
    ''' Index into PowerScale and TorqueScale that is currently drawn. It is never below
    ''' m_powerTorqueMinScale after a rescale, but ResetPowerTorqueScale sets it exactly to the
    ''' minimum.
    ''' </summary>
    Private m_powerTorqueScale As PowerTorqueScale
    Private m_powerTorqueMinScale As PowerTorqueScale
    Private m_powerScale As Scale
    Private m_torqueScale As Scale
    Private m_speedScale As Scale

    Private m_unit As New CalleVik.DomainObjects.clsUnit

    Private m_powerDescription As String
    Private m_torqueDescription As String
    Private m_powerUnitDisplay As String
    Private m_torqueUnitDisplay As String
    Private m_powerUnitPrint As String
    Private m_torqueUnitPrint As String
    Private m_speedUnitDesc As String
    Private m_timeUnitDesc As String

    ''' <summary>
    ''' Chart built by the last DrawChart. FindReadingByPixel reads its x-axis limits.
    ''' </summary>
    Private m_graph As XYChart
    ''' <summary>
    ''' Plot-area origin and size in image pixels. DrawChart recomputes them each time, and
    ''' OverGraph, FindReadingByPixel and Bottom read them.
    ''' </summary>
    Private Const m_YchartTopCorner As Integer = 9
    Private m_XchartTopCorner As Integer
    Private m_plotWidth As Single
    Private m_plotHeight As Single
    Private m_graphSize As Size
    ''' <summary>
    ''' Largest power and torque seen, in kW and Nm before unit conversion. GetScaleNo uses them to
    ''' choose the minimum scale.
    ''' </summary>
    Private m_maxPowerKw As Single
    Private m_maxTorqueNm As Single
    Private m_timeScale As TimeScale

    ''' <summary>
    ''' Speed axis ranges indexed by the integer value of DynoState.ConnectionType, with four
    ''' entries.
    ''' </summary>
    Friend SpeedScale() As Scale = {New Scale(500, 3000, 125, 500), New Scale(300, 1300, 50, 200), New Scale(500, 3000, 125, 500), New Scale(200, 700, 25, 100)}
    ''' <summary>
    ''' PowerScale and TorqueScale are parallel tables of nine entries. One PowerTorqueScale index
    ''' switches both axes together, and GetScaleNo searches them in step.
    ''' </summary>
    Friend PowerScale() As Scale = {New Scale(0, 40, 2, 10), New Scale(0, 80, 5, 20), New Scale(0, 160, 10, 40), New Scale(0, 240, 10, 60), New Scale(0, 320, 20, 80), New Scale(0, 400, 25, 100), New Scale(0, 500, 25, 100), New Scale(0, 600, 25, 100), New Scale(0, 800, 50, 200)}
    Friend TorqueScale() As Scale = {New Scale(0, 800, 40, 200), New Scale(0, 1600, 100, 400), New Scale(0, 3200, 200, 800), New Scale(0, 4800, 200, 1200), New Scale(0, 6400, 400, 1600), New Scale(0, 8000, 500, 2000), New Scale(0, 10000, 500, 2000), New Scale(0, 12000, 500, 2000), New Scale(0, 16000, 1000, 4000)}

#End Region

    ''' <summary>
    ''' DefaultValues runs first so the modes and default scale are in place before the colours are
    ''' converted. The speed colour stays 0 until SetSpeedColour is called.
    ''' </summary>
    Public Sub New(ByVal powerColour As System.Drawing.Color, ByVal torqueColour As System.Drawing.Color)

        DefaultValues()

        Chart.setLicenseCode("YOUR-CHARTDIRECTOR-LICENSE-CODE")

        SetPowerColour(powerColour)
        SetTorqueColour(torqueColour)

    End Sub

    ' Graph setting 
    Friend Property TimeMode() As Boolean
        Get
            Return m_timeMode
        End Get
        Set(ByVal Value As Boolean)
            ' Only stores the flag. The next DrawChart chooses the time or speed layout from it,
            ' and LocationSettings widens the right padding.
            If m_timeMode <> Value Then
                m_timeMode = Value
            End If
        End Set
    End Property
    Public Property GraphDisplayMode() As DisplayMode
        Get
            Return m_mode
        End Get
        Set(ByVal value As DisplayMode)
            ' Entering Compare copies the current list, speed dictionary and duration into the
            ' compare fields. The data loaded before the switch becomes the comparison series, and
            ' the next load replaces only the main series. Leaving Compare keeps the copies, but
            ' the draw routines ignore them.
            If m_mode <> value Then
                m_mode = value
                If m_mode = DisplayMode.Compare Then
                    m_rawDataCompare.Clear()
                    m_rawDataCompare.AddRange(m_rawData)

                    m_rawDataCompareHash.Clear()
                    For Each key As Integer In m_rawDataHash.Keys
                        m_rawDataCompareHash.Add(key, m_rawDataHash(key))
                    Next
                    m_durationCompare = m_duration
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' When True, the main series are drawn in the compare colours and the time-graph speed series
    ''' in grey.
    ''' </summary>
    Public Property VirtualData() As Boolean
        Get
            Return m_VirtualData
        End Get
        Set(ByVal Value As Boolean)
            m_VirtualData = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores both the normal colour and its lightened compare variant, so both series stay related
    ''' in hue.
    ''' </summary>
    Friend Sub SetSpeedColour(ByVal speedColour As System.Drawing.Color)
        m_speedColour = Chart.CColor(speedColour)
        m_speedCompareColour = CompareColour(speedColour)
    End Sub
    Friend Sub SetTorqueColour(ByVal torqueColour As System.Drawing.Color)
        m_torgueColour = Chart.CColor(torqueColour)
        m_torgueCompareColour = CompareColour(torqueColour)
    End Sub

    Friend Sub SetPowerColour(ByVal powerColour As System.Drawing.Color)
        m_powerColour = Chart.CColor(powerColour)
        m_powerCompareColour = CompareColour(powerColour)
    End Sub

    ''' <summary>
    ''' The unit's conversion factors change which scale fits the stored maxima, so the minimum
    ''' scale is recomputed. This may raise the displayed scale.
    ''' </summary>
    Friend Sub SetUnit(ByRef unit As CalleVik.DomainObjects.clsUnit)
        m_unit = unit
        RescalePowerTorque()
    End Sub

    Friend Property GraphSpeedMode() As DynoState.ConnectionType
        Get
            Return m_speedMode
        End Get
        Set(ByVal value As DynoState.ConnectionType)
            ' Assigns the speed axis range only when the mode actually changes.
            If value <> m_speedMode Then
                m_speedMode = value
                m_speedScale = SpeedScale(CInt(value))
            End If
        End Set
    End Property
    Friend Property GraphPowerTorqueScale() As PowerTorqueScale
        Get
            Return m_powerTorqueScale
        End Get
        Set(ByVal value As PowerTorqueScale)
            If value <> m_powerTorqueScale Then
                ' An index past the last table entry is ignored and the previous scale stays. This
                ' matters because GetScaleNo returns one past the end when nothing fits.
                If value <= UBound(PowerScale) Then
                    m_powerTorqueScale = value
                    m_powerScale = PowerScale(CInt(value))
                    m_torqueScale = TorqueScale(CInt(value))
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Smallest table index whose power and torque ranges both exceed the recorded maxima. Only
    ''' SetPowerTorqueMinScale changes it.
    ''' </summary>
    Friend ReadOnly Property GraphPowerTorqueMinScale() As PowerTorqueScale
        Get
            Return m_powerTorqueMinScale
        End Get
    End Property
    Public Property GraphTimeScale() As TimeScale
        Get
            Return m_timeScale
        End Get
        Set(ByVal value As TimeScale)
            If m_timeScale <> value Then
                m_timeScale = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' These text properties only store values. DrawChart reads them for axis titles and layer
    ''' names at the next draw, and LocationSettings picks the Display or Print unit strings.
    ''' </summary>
    Friend Property PowerDescription() As String
        Get
            Return m_powerDescription
        End Get
        Set(ByVal value As String)
            If m_powerDescription <> value Then
                m_powerDescription = value
            End If
        End Set
    End Property
    Friend Property TorqueDescription() As String
        Get
            Return m_torqueDescription
        End Get
        Set(ByVal value As String)
            If m_torqueDescription <> value Then
                m_torqueDescription = value
            End If
        End Set
    End Property
    Friend Property PowerUnitDisplay() As String
        Get
            Return m_powerUnitDisplay
        End Get
        Set(ByVal value As String)
            If m_powerUnitDisplay <> value Then
                m_powerUnitDisplay = value
            End If
        End Set
    End Property
    Friend Property TorqueUnitDisplay() As String
        Get
            Return m_torqueUnitDisplay
        End Get
        Set(ByVal value As String)
            If m_torqueUnitDisplay <> value Then
                m_torqueUnitDisplay = value
            End If
        End Set
    End Property

    Friend Property PowerUnitPrint() As String
        Get
            Return m_powerUnitPrint
        End Get
        Set(ByVal value As String)
            If m_powerUnitPrint <> value Then
                m_powerUnitPrint = value
            End If
        End Set
    End Property
    Friend Property TorqueUnitPrint() As String
        Get
            Return m_torqueUnitPrint
        End Get
        Set(ByVal value As String)
            If m_torqueUnitPrint <> value Then
                m_torqueUnitPrint = value
            End If
        End Set
    End Property

    Friend Property SpeedUnitDescription() As String
        Get
            Return m_speedUnitDesc
        End Get
        Set(ByVal value As String)
            If m_speedUnitDesc <> value Then
                m_speedUnitDesc = value
            End If
        End Set
    End Property
    Friend Property TimeUnitDescription() As String
        Get
            Return m_timeUnitDesc
        End Get
        Set(ByVal value As String)
            If m_timeUnitDesc <> value Then
                m_timeUnitDesc = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Top and Bottom are the plot area's pixel rows in the image. Bottom depends on the height
    ''' computed by the last DrawChart.
    ''' </summary>
    Friend ReadOnly Property Top() As Integer
        Get
            Return m_YchartTopCorner
        End Get
    End Property
    Friend ReadOnly Property Bottom() As Integer
        Get
            Return CInt(m_YchartTopCorner + m_plotHeight)
        End Get
    End Property


    ''' <summary>
    ''' Converts the location to plot-relative coordinates. Points exactly on an edge count as
    ''' outside, using the same test as FindReadingByPixel.
    ''' </summary>
    Friend Function OverGraph(ByVal location As Point) As Boolean
        Dim x As Integer = location.X - m_XchartTopCorner
        Dim y As Integer = location.Y - m_YchartTopCorner
        OverGraph = x > 0 AndAlso x < m_plotWidth AndAlso y > 0 AndAlso y < m_plotHeight
    End Function
    ''' <summary>
    ''' Result of a live add. NoChange needs no redraw, Changed needs a redraw, and Rescale means
    ''' the minimum power/torque scale index changed as well.
    ''' </summary>
    Friend Enum AddResult
        NoChange
        Changed
        Rescale
    End Enum

    Friend Function AddValue(ByVal testDataPoint As DynoState.DynoData, ByVal startTickCount As Integer, ByVal curTestDuration As Integer) As AddResult

        ' The first reading is accepted only when its tick count is below 30000 or the test has
        ' already run at least 30000. Once the list holds data, every reading passes this gate.
        If m_rawData.Count > 0 OrElse testDataPoint.iTickCount < 30000 OrElse curTestDuration >= 30000 Then
            Dim tempDurationSeconds As Single
            If testDataPoint.fSpeed <= MaxRPM Then
                ' Slot key for the speed dictionary. For example, 540.27 becomes 5403 after CInt
                ' rounding.
                Dim speedHash As Integer = CInt(testDataPoint.fSpeed * 10)

                Dim tempReading As New clsInfoTest.TestReadingFull
                ' The tick count is in milliseconds, so 12500 becomes 12.5 seconds.
                tempDurationSeconds = testDataPoint.iTickCount / 1000
                tempReading.fDurationSeconds = tempDurationSeconds
                tempReading.fPower = testDataPoint.fPower

                tempReading.fSpeed = testDataPoint.fSpeed
                tempReading.fTorque = testDataPoint.fTorque
                ' Recording the start tick and clearing the batch flag switches the time graph to
                ' live timing, measured from the test start.
                m_startTickCount = startTickCount
                m_batchLoad = False
                ' The reading goes into the list even when the dictionary keeps its old entry, so
                ' the time graph shows every sample.
                m_rawData.Add(tempReading)

                If m_rawDataHash.ContainsKey(speedHash) Then
                    ' A stored 20.00 kW is kept against a new 20.05 kW, because the new value must
                    ' exceed 20.10. A new 20.15 kW replaces it.
                    If m_rawDataHash(speedHash).fPower + PowerVariance < testDataPoint.fPower Then
                        AddValue = AddResult.Changed
                        m_rawDataHash(speedHash) = tempReading
                    Else
                        AddValue = AddResult.NoChange
                    End If
                Else
                    AddValue = AddResult.Changed
                    m_rawDataHash.Add(speedHash, tempReading)
                End If

                If AddValue <> AddResult.NoChange Then
                    ' Only changed points can raise the maxima. Rescale is reported when the
                    ' minimum scale index moves.
                    If RescalePowerTorque(testDataPoint.fPower, testDataPoint.fTorque) Then
                        AddValue = AddResult.Rescale
                    End If
                End If

                ' In time mode each accepted reading adds a visible point, so the caller is always
                ' told to redraw.
                If AddValue = AddResult.NoChange AndAlso m_timeMode Then
                    AddValue = AddResult.Changed
                End If

            Else
                ' Speeds above MaxRPM are discarded without being stored.
                AddValue = AddResult.NoChange
            End If
        Else
            AddValue = AddResult.NoChange
        End If
    End Function

    ''' <summary>
    ''' Picks one connection type for both tests by priority: Direct, then Engine, then Pto1000,
    ''' otherwise Pto540. Both series then share one speed axis.
    ''' </summary>
    Friend Function AddValues(ByVal testInfo As clsInfoTest, ByVal compareTestDetails As clsInfoTest.TestDetails) As Integer
        If testInfo.TestDetail.TestSpeedMode = DynoState.ConnectionType.Direct OrElse compareTestDetails.TestSpeedMode = DynoState.ConnectionType.Direct Then
            GraphSpeedMode = DynoState.ConnectionType.Direct
        Else
            If testInfo.TestDetail.TestSpeedMode = DynoState.ConnectionType.Engine OrElse compareTestDetails.TestSpeedMode = DynoState.ConnectionType.Engine Then
                GraphSpeedMode = DynoState.ConnectionType.Engine
            Else
                If testInfo.TestDetail.TestSpeedMode = DynoState.ConnectionType.Pto1000 OrElse compareTestDetails.TestSpeedMode = DynoState.ConnectionType.Pto1000 Then
                    GraphSpeedMode = DynoState.ConnectionType.Pto1000
                Else
                    GraphSpeedMode = DynoState.ConnectionType.Pto540
                End If
            End If
        End If

        ' Uses the larger maxima of the two tests so both series fit the shared power and torque
        ' axes. Only the main test's readings are loaded here; the comparison series comes from
        ' the earlier switch into Compare mode.
        ResetPowerTorqueScale(Math.Max(testInfo.TestDetail.uMaxPowerkW.fValue, compareTestDetails.uMaxPowerkW.fValue), Math.Max(testInfo.TestDetail.uMaxTorqueNm.fValue, compareTestDetails.uMaxTorqueNm.fValue))
        Return AddValueBatch(testInfo.TestDataFull)
    End Function
    ''' <summary>
    ''' Loads a stored test as the main series. The speed mode and scale come from its recorded
    ''' details, and the return value is the scale index now displayed.
    ''' </summary>
    Friend Function AddValues(ByVal testInfo As clsInfoTest) As Integer
        GraphSpeedMode = testInfo.TestDetail.TestSpeedMode

        ResetPowerTorqueScale(testInfo.TestDetail.uMaxPowerkW.fValue, testInfo.TestDetail.uMaxTorqueNm.fValue)
        Return AddValueBatch(testInfo.TestDataFull)
    End Function
    ''' <summary>
    ''' Sets m_mode directly instead of through GraphDisplayMode, so no compare snapshot is taken,
    ''' and both series are emptied. The minimum index drops to One, but the displayed scale is only
    ''' raised here, never lowered. The zeroed maxima let the next AddValue rescale from scratch.
    ''' </summary>
    Friend Sub ClearValues()
        m_mode = DisplayMode.Normal
        m_batchLoad = False
        ResetDataSeries()
        SetPowerTorqueMinScale(PowerTorqueScale.One)
        m_maxPowerKw = 0
        m_maxTorqueNm = 0
    End Sub

    ''' <summary>
    ''' The pointer's fraction across the plot is mapped onto the last chart's x-axis range. For
    ''' example, x 100 on a 400-pixel plot gives 0.25, which on a 500 to 3000 axis is speed 1125.
    ''' </summary>
    Public Function FindReadingByPixel(ByVal location As Point) As FindResults
        Dim minValue, maxValue, locRatio As Double
        minValue = m_graph.xAxis.getMinValue()
        maxValue = m_graph.xAxis.getMaxValue()
        Dim x As Integer = location.X - m_XchartTopCorner
        Dim y As Integer = location.Y - m_YchartTopCorner

        If x > 0 AndAlso x < m_plotWidth AndAlso y > 0 AndAlso y < m_plotHeight Then
            locRatio = x / m_plotWidth

            If Not m_timeMode Then
                FindReadingByPixel.Reading = FindClosestBySpeed(minValue, maxValue, locRatio)
            Else
                ' The time axis is in minutes, so the value is converted to seconds to match
                ' fDurationSeconds. On a 0 to 2 minute axis, a ratio of 0.25 gives 30 seconds.
                Dim xValue As Single = CSng((((maxValue - minValue) * locRatio) + minValue) * 60)
                If m_lastRawDataIndex = -1 Then
                    FindReadingByPixel.Reading = FindClosestByTime(True, 0, location, xValue)
                Else
                    ' The search resumes from the last matched index and walks up when the pointer
                    ' moved right and down otherwise. Small moves therefore scan only a few
                    ' readings.
                    If location.X > m_lastTimeLocationX Then
                        FindReadingByPixel.Reading = FindClosestByTime(True, m_lastRawDataIndex, location, xValue)
                    Else
                        FindReadingByPixel.Reading = FindClosestByTime(False, m_lastRawDataIndex, location, xValue)
                    End If
                End If
                ' Stored back in minutes so the cursor mark lines up with the time axis.
                m_crossCursorValue = xValue / 60
            End If
            FindReadingByPixel.OverGraph = True
        Else
            FindReadingByPixel.OverGraph = False
            ' Leaving the plot removes the cursor mark and makes the next time search start from
            ' index 0.
            LocationReset()
        End If
    End Function
    Public Sub LocationReset()
        m_lastTimeLocationX = 0
        m_crossCursorValue = -1
        m_lastRawDataIndex = -1
    End Sub
    Enum DisplayMode
        Normal
        Compare
    End Enum
    Public Structure FindResults
        Dim OverGraph As Boolean
        Dim Reading As clsInfoTest.TestReadingFull
    End Structure
    ''' <summary>
    ''' Values are the visible time span in seconds. TestDuration (0) makes DrawTimeValues fit the
    ''' span to the data instead.
    ''' </summary>
    Public Enum TimeScale
        TestDuration = 0
        OneMins = 60
        TwoMins = 120
        FiveMins = 300
        TenMins = 600
        TwentyMins = 1200
        FortyMins = 2400
    End Enum
    ''' <summary>
    ''' Stored rows hold scaled integers. Power 4567 becomes 45.67 and speed 5403 becomes 540.3.
    ''' Torque is recomputed from those rounded values through DynoState.CalcTorque. Callers set the
    ''' scale before this call, and the returned value is the current displayed index.
    ''' </summary>
    Private Function AddValueBatch(ByVal testData As TestEntityDataSet) As Integer

        m_rawData.Clear()
        m_rawData.Capacity = testData.aTestData.Rows.Count
        m_rawDataHash.Clear()
        m_startTickCount = 0
        ' A zero start tick and the batch flag make DrawTimeValues place readings by their own
        ' durations, starting at 0, rather than by the wall clock.
        m_batchLoad = True
        m_duration = 0

        For Each dr As TestEntityDataSet.aTestDataRow In testData.aTestData
            If dr.Speed <= 30000 Then
                Dim tempReading As New clsInfoTest.TestReadingFull

                tempReading.fDurationSeconds = dr.TickCount / 1000
                tempReading.fPower = CSng(Math.Round(dr.Power * 0.01F, 2))
                tempReading.fSpeed = CSng(Math.Round(dr.Speed * 0.1F, 1))
                tempReading.fTorque = DynoState.CalcTorque(tempReading.fPower, tempReading.fSpeed)

                If m_duration < tempReading.fDurationSeconds Then
                    m_duration = tempReading.fDurationSeconds
                End If

                m_rawData.Add(tempReading)

                Dim speedHash As Integer = CInt(tempReading.fSpeed * 10)

                If m_rawDataHash.ContainsKey(speedHash) Then
                    ' Same replacement rule as AddValue, with the 0.1 margin written out.
                    If m_rawDataHash(speedHash).fPower + 0.1F < tempReading.fPower Then
                        m_rawDataHash(speedHash) = tempReading
                    End If
                Else
                    m_rawDataHash.Add(speedHash, tempReading)
                End If
            End If
        Next

        Return CInt(GraphPowerTorqueScale)
    End Function

    ''' <summary>
    ''' Empties both series and their durations. The scale and maxima are left to the caller.
    ''' </summary>
    Private Sub ResetDataSeries()
        m_rawData.Clear()
        m_rawDataCompare.Clear()
        m_rawDataHash.Clear()
        m_rawDataCompareHash.Clear()
        m_duration = 0
        m_durationCompare = 0
    End Sub
    ''' <summary>
    ''' minValue and maxValue are ByRef, so the caller's variables are also multiplied by ten.
    ''' FindReadingByPixel does not use them afterwards.
    ''' </summary>
    Private Function FindClosestBySpeed(ByRef minValue As Double, ByRef maxValue As Double, ByVal locRatio As Double) As clsInfoTest.TestReadingFull
        Dim foundPoint As Boolean = False
        maxValue *= 10
        minValue *= 10

        ' Speed under the cursor, in the same tenths used for the dictionary keys. An exact key
        ' returns the stored reading.
        Dim ySearch As Integer = CInt(((maxValue - minValue) * locRatio) + minValue)

        If m_rawDataHash.ContainsKey(ySearch) Then
            FindClosestBySpeed = m_rawDataHash.Item(ySearch)
            foundPoint = True
        Else
            'this is methond: interpolation (http://en.wikipedia.org/wiki/Interpolation)
            Dim plusUp As Integer = 1, plusDown As Integer = 1
            ' Scans upward key by key for the nearest stored slot, stopping at the axis maximum.
            While Not m_rawDataHash.ContainsKey(ySearch + plusUp) AndAlso ySearch + plusUp < maxValue
                plusUp += 1
            End While

            If m_rawDataHash.ContainsKey(ySearch + plusUp) Then
                'found one above and ready to see if one below
                While Not m_rawDataHash.ContainsKey(ySearch - plusDown) AndAlso ySearch - plusDown > minValue
                    plusDown += 1
                End While

                ' With stored slots on both sides, the reading is interpolated linearly from the
                ' cursor speed's position between them. For example, neighbours at 540.0 and 541.0
                ' and a search key of 5403 give a ratio of 0.3.
                If m_rawDataHash.ContainsKey(ySearch - plusDown) Then
                    'we have foound a piont above and below
                    Dim plusUpValue, plusDownValue As Single
                    While Not m_rawDataHash.ContainsKey(ySearch - plusDown) AndAlso ySearch - plusDown > minValue
                        plusDown += 1
                    End While

                    plusUpValue = m_rawDataHash.Item(ySearch + plusUp).fSpeed
                    plusDownValue = m_rawDataHash.Item(ySearch - plusDown).fSpeed

                    Dim ratioBetween As Single = CSng(((ySearch / 10.0F) - plusDownValue) / (plusUpValue - plusDownValue))

                    InterpolateValues(FindClosestBySpeed, m_rawDataHash.Item(ySearch + plusUp), m_rawDataHash.Item(ySearch - plusDown), ratioBetween)
                    foundPoint = True
                End If
            End If
        End If

        ' The cursor mark snaps to the found or interpolated speed. Without neighbours on both
        ' sides it stays at the raw pointer speed, and the returned reading is left at its
        ' default.
        If foundPoint Then
            m_crossCursorValue = FindClosestBySpeed.fSpeed
        Else
            m_crossCursorValue = ySearch / 10
        End If

    End Function
    ''' <summary>
    ''' Walks the arrival-ordered list from startFrom in one direction. An exact time match is
    ''' returned directly. Otherwise the first reading past the target is interpolated with its
    ''' neighbour on the near side. If nothing qualifies, the default reading is returned and the
    ''' search state is left unchanged.
    ''' </summary>
    Private Function FindClosestByTime(ByVal directionUp As Boolean, ByVal startFrom As Integer, ByVal location As Point, ByVal XValue As Single) As clsInfoTest.TestReadingFull
        Dim stepValue, endAt, i As Integer
        If directionUp Then
            stepValue = 1
            endAt = m_rawData.Count - 1
        Else
            stepValue = -1
            endAt = 0
        End If

        For i = startFrom To endAt Step stepValue
            If m_rawData(i).fDurationSeconds - XValue = 0 Then
                FindClosestByTime = m_rawData(i)

                m_lastTimeLocationX = location.X
                m_lastRawDataIndex = i
                Exit For
            End If
            If directionUp AndAlso m_rawData(i).fDurationSeconds - XValue > 0 Then
                'gone past the XValue 
                If i <= 0 Then
                    Exit For
                End If
                InterpolateReadingByTime(location, XValue, FindClosestByTime, i, m_rawData(i), m_rawData(i - 1))
                Exit For
            End If
            If Not directionUp AndAlso m_rawData(i).fDurationSeconds - XValue < 0 Then
                'gone past the XValue
                If i >= m_rawData.Count - 1 Then
                    Exit For
                End If
                InterpolateReadingByTime(location, XValue, FindClosestByTime, i, m_rawData(i + 1), m_rawData(i))
                Exit For
            End If
        Next

    End Function
    ''' <summary>
    ''' Ratio of the target time between the two readings. With lower 10 s, higher 12 s and target
    ''' 10.5 s it is 0.25. The pixel and index are saved so the next search resumes here.
    ''' </summary>
    Private Sub InterpolateReadingByTime(ByVal location As Point, ByVal XValue As Single, ByRef reading As clsInfoTest.TestReadingFull, ByVal count As Integer, ByVal higherReading As clsInfoTest.TestReadingFull, ByVal lowerReading As clsInfoTest.TestReadingFull)
        Dim ratioBetween As Single = CSng((XValue - lowerReading.fDurationSeconds) / (higherReading.fDurationSeconds - lowerReading.fDurationSeconds))
        InterpolateValues(reading, higherReading, lowerReading, ratioBetween)

        m_lastTimeLocationX = location.X
        m_lastRawDataIndex = count
    End Sub

    Private Sub InterpolateValues(ByRef reading As clsInfoTest.TestReadingFull, ByVal higherReading As clsInfoTest.TestReadingFull, ByVal lowerReading As clsInfoTest.TestReadingFull, ByVal ratioBetween As Single)
        reading.fSpeed = InterpolateValue(higherReading.fSpeed, lowerReading.fSpeed, ratioBetween)
        reading.fPower = InterpolateValue(higherReading.fPower, lowerReading.fPower, ratioBetween)
        reading.fTorque = InterpolateValue(higherReading.fTorque, lowerReading.fTorque, ratioBetween)
    End Sub

    ''' <summary>
    ''' Linear blend from lower to higher. For example, higher 50, lower 40 and ratio 0.3 give 43.
    ''' </summary>
    Private Function InterpolateValue(ByVal higherValue As Single, ByVal lowerValue As Single, ByVal ratioBetween As Single) As Single
        InterpolateValue = (higherValue - lowerValue) * ratioBetween + lowerValue
    End Function

    ''' <summary>
    ''' Redraws at the current size in the current unit.
    ''' </summary>
    Public Function Refresh() As Image
        Return DrawChart(False, CType(m_unit.Unit, CalleVik.DomainObjects.clsUnit.Units))
    End Function
    ''' <summary>
    ''' Temporarily switches to the print size and unit and draws the print style. The Finally block
    ''' then restores the unit, the saved displayed scale (which SetUnit may have raised) and the
    ''' screen size, even when drawing throws. m_graph and the plot geometry still describe the
    ''' printed chart until the next Refresh.
    ''' </summary>
    Public Function Print(ByVal parentSize As Size, ByVal workingUnit As CalleVik.DomainObjects.clsUnit) As Image
        Dim screenSize As Size = m_graphSize
        Dim screenUnit As CalleVik.DomainObjects.clsUnit = m_unit
        Dim savePowerTorqueScale As PowerTorqueScale = GraphPowerTorqueScale

        Print = Nothing
        m_graphSize = parentSize
        Try
            SetUnit(workingUnit)
            Print = DrawChart(True, CType(workingUnit.Unit, CalleVik.DomainObjects.clsUnit.Units))
        Catch ex As Exception
            Throw ex
        Finally
            SetUnit(screenUnit)
            GraphPowerTorqueScale = savePowerTorqueScale
            m_graphSize = screenSize
        End Try

    End Function
    Public Function Refresh(ByVal parentSize As Size) As Image
        m_graphSize = parentSize
        Return DrawChart(False, CType(m_unit.Unit, CalleVik.DomainObjects.clsUnit.Units))
    End Function
    ''' <summary>
    ''' Builds a fresh chart on every call. The style comes from LocationSettings, the axes from the
    ''' current scales, and the series from the time or speed routine.
    ''' </summary>
    Private Function DrawChart(ByVal printingGraph As Boolean, ByVal workingUnit As CalleVik.DomainObjects.clsUnit.Units) As Image
        Dim XchartPadding, YchartPadding, backgroundColour, faceColour As Integer
        Dim powerUnit As String = ""
        Dim torqueUnit As String = ""
        Dim labelFontSize, axisFontSize As Integer
        Dim fontName As String = FontFamily.GenericSansSerif.Name
        Dim axisWidth, gridColour, thirdAxisOffset As Integer

        LocationSettings(printingGraph, m_XchartTopCorner, XchartPadding, YchartPadding, backgroundColour, faceColour, powerUnit, torqueUnit,
                         labelFontSize, axisFontSize, axisWidth, gridColour, thirdAxisOffset)

        ' The plot area is the image minus the left corner and the right/bottom padding. An
        ' 800x400 screen image in speed mode gives a plot of 800-55-70=675 by 400-9-42=349 pixels.
        m_plotWidth = m_graphSize.Width - m_XchartTopCorner - XchartPadding
        m_plotHeight = m_graphSize.Height - m_YchartTopCorner - YchartPadding
        m_graph = New XYChart(m_graphSize.Width, m_graphSize.Height, backgroundColour, 0, 0)
        m_graph.setBorder(backgroundColour)
        m_graph.setPlotArea(m_XchartTopCorner, m_YchartTopCorner, CInt(m_plotWidth), CInt(m_plotHeight), faceColour, -1, -1, gridColour, gridColour)

        m_graph.yAxis.setTitle(String.Format("{0} ({1})", m_powerDescription, powerUnit), fontName, CDbl(labelFontSize), m_powerColour)
        m_graph.yAxis2.setTitle(String.Format("{0} ({1})", m_torqueDescription, torqueUnit), fontName, CDbl(labelFontSize), m_torgueColour)
        m_graph.xAxis.setWidth(axisWidth)
        m_graph.yAxis.setWidth(axisWidth)
        m_graph.yAxis.setColors(m_powerColour, m_powerColour, m_powerColour, m_powerColour)
        m_graph.yAxis2.setWidth(axisWidth)
        m_graph.yAxis2.setColors(m_torgueColour, m_torgueColour, m_torgueColour, m_torgueColour)

        m_graph.yAxis.setLinearScale(m_powerScale.MinValue, m_powerScale.MaxValue, m_powerScale.MajorValue, m_powerScale.MinorValue)
        m_graph.yAxis2.setLinearScale(m_torqueScale.MinValue, m_torqueScale.MaxValue, m_torqueScale.MajorValue, m_torqueScale.MinorValue)
        ' Ties the torque axis to the power axis by the ratio of their maxima so the gridlines
        ' line up. A 160 power maximum with a 3200 torque maximum gives a ratio of 20.
        m_graph.syncYAxis(m_torqueScale.MaxValue / m_powerScale.MaxValue, 0)

        m_graph.xAxis.setTickWidth(axisWidth)
        m_graph.yAxis.setTickWidth(axisWidth)
        m_graph.yAxis2.setTickWidth(axisWidth)
        m_graph.yAxis.setLabelStyle(fontName, CDbl(axisFontSize), m_powerColour)
        m_graph.yAxis2.setLabelStyle(fontName, CDbl(axisFontSize), m_torgueColour)

        If m_timeMode Then
            DrawTimeValues(m_graph, fontName, axisFontSize, labelFontSize, axisWidth, thirdAxisOffset)
        Else
            DrawSpeedValues(m_graph, fontName, axisFontSize, labelFontSize)
        End If


        ' Only a non-negative cursor value set by a pixel lookup draws a mark. LocationReset sets
        ' it to -1.
        If m_crossCursorValue >= 0 Then
            m_graph.xAxis.addMark(m_crossCursorValue, Chart.CColor(Color.Black))
        End If

        DrawChart = m_graph.makeImage()

    End Function
    ''' <summary>
    ''' Draws power, torque and speed against elapsed minutes. Speed goes on an extra right-hand
    ''' axis. The visible window is either the test span from zero for batch data, or a window
    ''' ending at the current elapsed time for live data.
    ''' </summary>
    Private Sub DrawTimeValues(ByRef graph As XYChart, ByRef fontName As String,
                               ByVal axisFontSize As Integer, ByVal labelFontSize As Integer,
                               ByVal axisWidth As Integer, ByVal thirdAxisOffset As Integer)

        ' Arrays always have at least one element, so an empty list still gives the chart valid
        ' data.
        Dim totalCount As Integer = CInt(IIf(m_rawData.Count - 1 < 0, 0, m_rawData.Count - 1))
        Dim graphDurationSecs As Integer
        Dim X(totalCount), P(totalCount), T(totalCount), sp(totalCount) As Double
        Dim timeNow, startTime, endTime, lastDateTime, minSpeed As Date
        Dim nowDiffTicks As Long
        Dim minTime, spScale As Single
        Dim matchTimeValue As Long
        Dim effectiveCount As Integer = 0
        Dim reading As clsInfoTest.TestReadingFull

        Dim speedAxis As Axis = graph.addAxis(Chart.Right, thirdAxisOffset)
        speedAxis.setTitle(m_speedUnitDesc, fontName, CDbl(labelFontSize)).setMargin(0)
        speedAxis.setWidth(axisWidth)
        speedAxis.setLinearScale(m_speedScale.MinValue, m_speedScale.MaxValue, m_speedScale.MajorValue, m_speedScale.MinorValue)
        speedAxis.setTickWidth(axisWidth)
        speedAxis.setLabelStyle(fontName, CDbl(axisFontSize))


        ' minTime is the elapsed time the window must reach. For batch data it is the longer of
        ' the two test durations in Compare mode.
        If m_batchLoad Then
            If m_mode = DisplayMode.Compare Then
                minTime = CSng(Math.Max(m_duration, m_durationCompare))
            Else

                minTime = CSng(m_duration)
            End If

        Else
            If m_startTickCount > 0 Then
                'does the test timer
                matchTimeValue = Environment.TickCount - m_startTickCount
                minTime = matchTimeValue / 1000
            Else
                'graph timer
                minTime = TimeGraphMinDuration
                ' graphDurationSecs has not been assigned yet at this point, so matchTimeValue is
                ' 0 and the window ends at the current time.
                matchTimeValue = graphDurationSecs * 1000
            End If
        End If

        If m_timeScale = TimeScale.TestDuration Then
            ' Dividing by two and multiplying by two cancel in floating point, so this is
            ' minTime+1 rounded. 45.3 gives 46, which is then raised to 60, and 95.6 gives 97.
            graphDurationSecs = CInt((minTime + 1) / 2 * 2)
            graphDurationSecs = CInt(IIf(graphDurationSecs < TimeGraphMinDuration, TimeGraphMinDuration, graphDurationSecs))
        Else
            graphDurationSecs = CInt(m_timeScale)
        End If

        ' For live data, readings older than the window are hidden, with 0.25 s of slack. With 150
        ' s elapsed and a 120 s window, readings at 30.25 s or earlier are dropped.
        spScale = minTime - graphDurationSecs + 0.25F
        If spScale < 0 Then
            spScale = 0
        End If

        ' Batch data uses a zero-based date, so the axis runs from 0 to the window length.
        If m_batchLoad Then
            minSpeed = New Date(m_startTickCount)
            lastDateTime = New Date(m_startTickCount)
            startTime = lastDateTime.AddSeconds(graphDurationSecs)
            endTime = minSpeed
        Else
            ' For live data, endTime marks the test start, startTime is now, and minSpeed is the
            ' window's left edge.
            nowDiffTicks = matchTimeValue * TimeSpan.TicksPerMillisecond
            timeNow = Date.Now
            endTime = timeNow.AddTicks(-nowDiffTicks)
            startTime = timeNow
            lastDateTime = startTime.AddSeconds(-graphDurationSecs)
            minSpeed = New Date(lastDateTime.Ticks)
        End If

        ' When the window would begin before the test started, both edges shift right so the axis
        ' starts at the test start. With 30 s elapsed and a 60 s window, the axis becomes 0 to 60
        ' s.
        If minSpeed.Ticks < endTime.Ticks Then
            startTime = startTime.AddTicks(endTime.Ticks - minSpeed.Ticks)
            minSpeed = minSpeed.AddTicks(endTime.Ticks - minSpeed.Ticks)
        End If
        For Each reading In m_rawData
            ' Hidden readings become NoValue instead of being skipped, so all series keep the same
            ' length and index alignment.
            If (Not m_batchLoad AndAlso reading.fDurationSeconds > spScale) OrElse (m_batchLoad AndAlso reading.fDurationSeconds < graphDurationSecs) Then
                X(effectiveCount) = reading.fDurationSeconds / 60
                P(effectiveCount) = reading.fPower * CSng(m_unit.ConvertPower)
                T(effectiveCount) = reading.fTorque * CSng(m_unit.ConvertTorque)
                sp(effectiveCount) = reading.fSpeed
            Else
                X(effectiveCount) = Chart.NoValue
                P(effectiveCount) = Chart.NoValue
                T(effectiveCount) = Chart.NoValue
                sp(effectiveCount) = Chart.NoValue
            End If
            effectiveCount += 1
        Next
        ' effectiveCount is zero only for an empty list. A single zero point then stands in for
        ' the series.
        If effectiveCount = 0 Then
            X(0) = 0
            P(0) = 0
            T(0) = 0
            sp(0) = 0
        End If

        If m_mode = DisplayMode.Compare Then
            DrawTimeValuesCompare(graph, speedAxis, graphDurationSecs)
        End If

        graph.addScatterLayer(X, P, m_powerDescription, Chart.SquareSymbol, NormalPixel,
                              CInt(IIf(m_VirtualData, m_powerCompareColour, m_powerColour)),
                              CInt(IIf(m_VirtualData, m_powerCompareColour, m_powerColour)))

        Dim sLayer As ScatterLayer = graph.addScatterLayer(X, T, m_torqueDescription, Chart.SquareSymbol, NormalPixel,
                                                           CInt(IIf(m_VirtualData, m_torgueCompareColour, m_torgueColour)),
                                                           CInt(IIf(m_VirtualData, m_torgueCompareColour, m_torgueColour)))

        graph.addScatterLayer(X, sp, m_speedUnitDesc, Chart.SquareSymbol, NormalPixel,
                              CInt(IIf(m_VirtualData, &H808080, &H0)),
                              CInt(IIf(m_VirtualData, &H808080, &H0))).setUseYAxis(speedAxis)


        graph.xAxis.setLabelStyle(fontName, CDbl(axisFontSize))

        ' Makes the axis limits relative to the test start. With 150 s elapsed and a 120 s window,
        ' the axis spans 0.5 to 2.5 minutes.
        startTime = startTime.AddTicks(-endTime.Ticks)
        minSpeed = minSpeed.AddTicks(-endTime.Ticks)

        ' Tick spacing in minutes is floor(seconds/480*4)/4, with a minimum of 0.25. A 600 s
        ' window gives 1.25. Major ticks fall at twice this spacing and minor ticks at the spacing
        ' itself.
        Dim xAxisSpacing As Double = Math.Floor(graphDurationSecs / 480 * 4) / 4
        If xAxisSpacing < 0.25 Then
            xAxisSpacing = 0.25
        End If
        Dim xAxisMinor As Double = xAxisSpacing * 2

        graph.xAxis.setLinearScale(minSpeed.Ticks / TimeSpan.TicksPerMinute, startTime.Ticks / TimeSpan.TicksPerMinute, xAxisMinor, xAxisSpacing)


        graph.xAxis.setTitle(m_timeUnitDesc, fontName, CDbl(labelFontSize))


        ' The torque layer is moved to the right-hand torque axis only after the axes are
        ' configured.
        sLayer.setUseYAxis2()

    End Sub

    ''' <summary>
    ''' Plots the comparison series with smaller symbols and the compare colours. Only batch-loaded
    ''' readings inside the visible window are shown, and speed goes on the axis passed in.
    ''' </summary>
    Private Sub DrawTimeValuesCompare(ByRef graph As XYChart, ByRef leftAxis As Axis, ByVal secsScaleDuration As Double)

        Dim reading As clsInfoTest.TestReadingFull
        Dim effectiveCount As Integer = 0
        Dim X(m_rawDataCompare.Count - 1), P(m_rawDataCompare.Count - 1), T(m_rawDataCompare.Count - 1), sp(m_rawDataCompare.Count - 1) As Double

        effectiveCount = 0
        For Each reading In m_rawDataCompare
            If m_batchLoad AndAlso reading.fDurationSeconds < secsScaleDuration Then
                X(effectiveCount) = reading.fDurationSeconds / 60
                P(effectiveCount) = reading.fPower * m_unit.ConvertPower
                T(effectiveCount) = reading.fTorque * m_unit.ConvertTorque
                sp(effectiveCount) = reading.fSpeed
            Else
                X(effectiveCount) = Chart.NoValue
                P(effectiveCount) = Chart.NoValue
                T(effectiveCount) = Chart.NoValue
                sp(effectiveCount) = Chart.NoValue
            End If
            effectiveCount += 1
        Next

        graph.addScatterLayer(X, P, m_powerDescription, Chart.SquareSymbol, ComparePixel, m_powerCompareColour, m_powerCompareColour)
        Dim sLayer As ScatterLayer = graph.addScatterLayer(X, T, m_torqueDescription, Chart.SquareSymbol, ComparePixel, m_torgueCompareColour, m_torgueCompareColour)

        graph.addScatterLayer(X, sp, m_speedUnitDesc, Chart.SquareSymbol, ComparePixel, &H808080, &H808080).setUseYAxis(leftAxis)

        sLayer.setUseYAxis2()
    End Sub

    ''' <summary>
    ''' Plots one point per stored speed slot, with speed on the x-axis. X holds converted power on
    ''' the left axis and P holds converted torque on the right axis. Points outside the open speed
    ''' range, or with unconverted power at or above the power axis maximum, become NoValue.
    ''' </summary>
    Private Sub DrawSpeedValues(ByRef graph As XYChart, ByVal fontName As String, ByVal axisFontSize As Integer, ByVal labelFontSize As Integer)
        Dim X(m_rawDataHash.Count - 1), P(m_rawDataHash.Count - 1), sp(m_rawDataHash.Count - 1) As Double

        Dim count As Integer = 0
        For Each reading As clsInfoTest.TestReadingFull In m_rawDataHash.Values
            If reading.fSpeed > m_speedScale.MinValue AndAlso reading.fSpeed < m_speedScale.MaxValue AndAlso reading.fPower < m_powerScale.MaxValue Then

                X(count) = reading.fPower * CSng(m_unit.ConvertPower)
                P(count) = reading.fTorque * CSng(m_unit.ConvertTorque)
                sp(count) = reading.fSpeed
            Else
                X(count) = Chart.NoValue
                P(count) = Chart.NoValue
                sp(count) = Chart.NoValue
            End If
            count += 1
        Next

        ' The comparison series uses square symbols at the compare size. Its filter also drops
        ' torque at or above the torque axis maximum.
        If m_mode = DisplayMode.Compare Then

            Dim compXValue(0 To (m_rawDataCompareHash.Count - 1)) As Double
            Dim compTorque(0 To (m_rawDataCompareHash.Count - 1)) As Double
            Dim compSpeed(0 To (m_rawDataCompareHash.Count - 1)) As Double
            count = 0
            For Each reading As clsInfoTest.TestReadingFull In m_rawDataCompareHash.Values
                If reading.fSpeed > m_speedScale.MinValue AndAlso reading.fSpeed < m_speedScale.MaxValue AndAlso reading.fPower < m_powerScale.MaxValue AndAlso reading.fTorque < m_torqueScale.MaxValue Then

                    compXValue(count) = reading.fPower * m_unit.ConvertPower

                    compTorque(count) = reading.fTorque * m_unit.ConvertTorque
                    compSpeed(count) = reading.fSpeed
                Else
                    compXValue(count) = Chart.NoValue
                    compTorque(count) = Chart.NoValue
                    compSpeed(count) = Chart.NoValue
                End If

                count += 1
            Next

            graph.addScatterLayer(compSpeed, compXValue, m_powerDescription, Chart.SquareSymbol, ComparePixel, m_powerCompareColour, m_powerCompareColour)
            graph.addScatterLayer(compSpeed, compTorque, m_torqueDescription, Chart.SquareSymbol, ComparePixel, m_torgueCompareColour, m_torgueCompareColour).setUseYAxis2()

        End If

        ' The main series is drawn with circle symbols at the normal size.
        graph.addScatterLayer(sp, X, m_powerDescription, Chart.CircleSymbol, NormalPixel,
                              CInt(IIf(m_VirtualData, m_powerCompareColour, m_powerColour)),
                              CInt(IIf(m_VirtualData, m_powerCompareColour, m_powerColour)))

        Dim sLayer As ScatterLayer = graph.addScatterLayer(sp, P, m_torqueDescription, Chart.CircleSymbol, NormalPixel,
                                                           CInt(IIf(m_VirtualData, m_torgueCompareColour, m_torgueColour)),
                                                           CInt(IIf(m_VirtualData, m_torgueCompareColour, m_torgueColour)))

        graph.xAxis.setLabelStyle(fontName, CDbl(axisFontSize))
        graph.xAxis.setLinearScale(m_speedScale.MinValue, m_speedScale.MaxValue, m_speedScale.MajorValue, m_speedScale.MinorValue)

        graph.xAxis.setTitle(m_speedUnitDesc, fontName, CDbl(labelFontSize))
        sLayer.setUseYAxis2()

    End Sub

    ''' <summary>
    ''' Fills the screen or print style through ByRef parameters. Print uses white backgrounds, the
    ''' Print unit strings, larger fonts and wider margins.
    ''' </summary>
    Private Sub LocationSettings(ByVal printingGraph As Boolean, ByRef XchartTopCorner As Integer, ByRef XchartPadding As Integer, ByRef YchartPadding As Integer, ByRef backgroundColour As Integer, ByRef faceColour As Integer, ByRef powerUnit As String, ByRef torqueUnit As String, ByRef labelFontSize As Integer, ByRef axisFontSize As Integer, ByRef axisWidth As Integer, ByRef gridColour As Integer, ByRef thirdAxisOffset As Integer)

        If Not printingGraph Then
            backgroundColour = m_backgroundColour
            faceColour = m_faceColour
            powerUnit = m_powerUnitDisplay
            torqueUnit = m_torqueUnitDisplay
            labelFontSize = 10
            axisFontSize = 9
            axisWidth = 2
            gridColour = CInt(&HCCCCCC)
            XchartPadding = 70
            YchartPadding = 42
            XchartTopCorner = 55
            thirdAxisOffset = 70
        Else
            backgroundColour = CInt(&HFFFFFF)
            faceColour = CInt(&HFFFFFF)
            powerUnit = m_powerUnitPrint
            torqueUnit = m_torqueUnitPrint
            labelFontSize = 16
            axisFontSize = 13
            axisWidth = 3
            gridColour = CInt(&H6C6C6C)
            XchartPadding = 85
            YchartPadding = 60
            XchartTopCorner = 65
            thirdAxisOffset = 100
        End If
        ' The time layout needs room for the extra speed axis. Right padding grows by 60 pixels on
        ' screen and 100 in print, so the screen padding becomes 130.
        If m_timeMode Then
            Dim extraGraphSpace As Integer = CInt(IIf(printingGraph, 100, TimeGraphMinDuration))
            XchartPadding += extraGraphSpace
        End If

    End Sub

#Region "Scale setting"


    ''' <summary>
    ''' Replaces the stored maxima rather than merging them, recomputes the minimum index, then sets
    ''' the displayed scale to exactly that minimum. Loading a small test after a large one
    ''' therefore shrinks the axes.
    ''' </summary>
    Friend Sub ResetPowerTorqueScale(ByVal maxPowerkW As Single, ByVal maxTorqueNm As Single)
        m_maxPowerKw = maxPowerkW
        m_maxTorqueNm = maxTorqueNm
        RescalePowerTorque()
        GraphPowerTorqueScale = GraphPowerTorqueMinScale
    End Sub
    ''' <summary>
    ''' When either maximum is exceeded, each stored maximum keeps the larger of its value and this point's.
    ''' </summary>
    Private Function RescalePowerTorque(ByVal maxPowerkW As Single, ByVal maxTorqueNm As Single) As Boolean
        RescalePowerTorque = False
        If m_maxPowerKw < maxPowerkW OrElse m_maxTorqueNm < maxTorqueNm Then
            m_maxPowerKw = Math.Max(m_maxPowerKw, maxPowerkW)
            m_maxTorqueNm = Math.Max(m_maxTorqueNm, maxTorqueNm)
            ' Returns True only when the minimum index changes, even if the maxima grew.
            RescalePowerTorque = RescalePowerTorque()
        End If
    End Function
    ''' <summary>
    ''' Recomputes the minimum index from the maxima in the current unit and reports whether it
    ''' changed. A larger minimum also raises the displayed scale.
    ''' </summary>
    Private Function RescalePowerTorque() As Boolean
        RescalePowerTorque = False
        Dim scaleNewMinScale As Integer = GetScaleNo(m_maxPowerKw, m_maxTorqueNm, m_unit.ConvertPower, m_unit.ConvertTorque)

        If scaleNewMinScale <> CInt(m_powerTorqueMinScale) Then
            SetPowerTorqueMinScale(CType(scaleNewMinScale, PowerTorqueScale))
            RescalePowerTorque = True
        End If
    End Function


    ''' <summary>
    ''' Returns the first index where both table maxima strictly exceed the converted maxima. With
    ''' 100 kW, 1500 Nm and factors of 1, it returns 2 (160 and 3200). When nothing fits it returns
    ''' one past the last index.
    ''' </summary>
    Private Function GetScaleNo(ByVal maxPowerkW As Single, ByVal maxTorqueNm As Single, ByVal convertPower As Single, ByVal convertTorque As Single) As Integer
        Dim scaleIndex As Integer
        Dim scaleMaxIndex As Integer = Math.Min(UBound(PowerScale), UBound(TorqueScale))
        For scaleIndex = 0 To scaleMaxIndex
            If PowerScale(scaleIndex).MaxValue > maxPowerkW * convertPower AndAlso TorqueScale(scaleIndex).MaxValue > maxTorqueNm * convertTorque Then
                Exit For
            End If
        Next
        GetScaleNo = scaleIndex
    End Function

    ''' <summary>
    ''' The displayed scale is raised to a larger minimum but never lowered here.
    ''' </summary>
    Private Sub SetPowerTorqueMinScale(ByVal powerTorqueMinScale As PowerTorqueScale)

        m_powerTorqueMinScale = powerTorqueMinScale
        If m_powerTorqueMinScale > m_powerTorqueScale Then
            GraphPowerTorqueScale = m_powerTorqueMinScale
        End If
    End Sub

    ''' <summary>
    ''' Lightens each channel below 0xE1. Channels above 0x82 become 0xE1, the rest gain 0x5F, and
    ''' none exceed 0xE1, so the byte never overflows. Red 0x40 becomes 0x9F and 0xA0 becomes 0xE1.
    ''' ByteManip.ByteConvert then combines the bytes into one integer colour.
    ''' </summary>
    Private Function CompareColour(ByVal baseColour As Color) As Integer
        Dim r As Byte = baseColour.R
        Dim g As Byte = baseColour.G
        Dim b As Byte = baseColour.B
        If r < &HE1 Then
            If r > &H82 Then
                r = &HE1
            Else
                r += &H5F
            End If
        End If
        If g < &HE1 Then
            If g > &H82 Then
                g = &HE1
            Else
                g += &H5F
            End If
        End If
        If b < &HE1 Then
            If b > &H82 Then
                b = &HE1
            Else
                b += &H5F
            End If
        End If
        Dim components() As Byte = {64, r, g, b}

        Return CInt(ByteManip.ByteConvert.GetValue(New ByteManip.ByteConvert.ByteValueStruct(0, 0, 32, True, ""), components))
    End Function

#End Region

#Region "DefaultValues"

    ''' <summary>
    ''' Face and background follow the system window and control colours. The modes and scale go
    ''' through their property setters, which assign the dependent scale fields only when the value
    ''' differs from the field's current one.
    ''' </summary>
    Private Sub DefaultValues()
        m_faceColour = CInt(Chart.CColor(SystemColors.Window))
        m_backgroundColour = CInt(Chart.CColor(SystemColors.Control))
        m_speedColour = 0

        GraphDisplayMode = DisplayMode.Normal
        GraphSpeedMode = DynoState.ConnectionType.Pto1000
        GraphPowerTorqueScale = PowerTorqueScale.Five

    End Sub

#End Region

End Class

' Fills the lvwCompare list view with a side-by-side comparison of two tests: a label in the first
' column, pclsMain's values in the second and pclsCompare's in the third. LoadCompareGrid works
' through fixed sections (results, test conditions, tractor, customer). It builds each row's text
' from the tests' details and from the form's view model, then hands the row to AddCompareRow.
' AddCompareRow places a ListViewItem into a preallocated array at a shared running index and
' advances that index. Only after every row is built is the array trimmed to the used length and
' swapped into the list view in one AddRange call.
Imports System.Windows.Forms.OpenFileDialog
Imports System.Windows.Forms.SaveFileDialog
Imports System.Windows.Forms
Imports System
Imports System.Drawing
Imports Microsoft.VisualBasic
Imports CommBaseCAN
Imports ChartDirector
Imports CommonVB.clsGEN
Imports System.ComponentModel
Imports CalleVik
Imports System.Math
Imports DynaTest.Controls
Imports DynaTest.Views
Imports ByteManip
Imports DynaTest.DataAccess
Imports CalleVik.DomainObjects
Imports CommonVB.Extensions
Imports CalleVik.ViewModels

Partial Public Class DynaTestMain

    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

#End Region

    ''' <summary>
    ''' The two tests are passed ByRef but only read here. The order of the AddCompareRow calls is
    ''' the order of rows on screen. Many rows are optional: such a row appears when at least one
    ''' test has the value, and the test lacking it gets Nothing in its column. View-model
    ''' properties named Current fill the main column, and those named Alternate fill the compare
    ''' column.
    ''' </summary>
    Private Sub LoadCompareGrid(ByRef pclsMain As clsInfoTest, ByRef pclsCompare As clsInfoTest)
        ' Holds 46 rows, indices 0 to 45. Counting every branch, the longest path adds 43 rows.
        ' The shortest path adds 16, the rows added unconditionally. Any new row must keep the
        ' maximum within 46, or this bound must grow.
        Dim lvwCompareRow(45) As ListViewItem
        Dim lvwColumn(2) As System.Windows.Forms.ColumnHeader
        ' Columns.Item(1) is the second column, which holds the main test's values, so its header
        ' shows the main test's ID. The list view must already have at least two columns when this
        ' runs.
        Dim ctlColumn As System.Windows.Forms.ColumnHeader = Me.lvwCompare.Columns.Item(1)
        With pclsMain
            '2.3.5.2 Add for show dynotest generated test ID
            ctlColumn.Text = CStr(.TestDetail.iTestID)
        End With
        ' Next free slot in lvwCompareRow. AddCompareRow advances it through its ByRef parameter,
        ' so at the end it equals the number of rows built.
        Dim iLineCount As Integer = 0
        '    ' Load test details
        Dim clrbackcolor As Color = Me.lvwCompare.BackColor
        ' Each side joins its test's start date and start time, in the current culture's short
        ' formats, with a single space.
        AddCompareRow(lvwCompareRow, iLineCount, clrbackcolor, mresStrings.GetString("iStartDate"), _
                        pclsMain.TestDetail.dStartDate.ToShortDateString & " " & pclsMain.TestDetail.dStartDate.ToShortTimeString, _
                        pclsCompare.TestDetail.dStartDate.ToShortDateString & " " & pclsCompare.TestDetail.dStartDate.ToShortTimeString)
        '2.5.1.0  Add case is "PTO"
        '2.5.2.1 Add case "Tractor & Engine"
        If Me._viewModel.TestType.IsEngineTestType() OrElse Me._viewModel.TractorTestModeActive.IsTractorPTOMode() Then
            ' Header rows pass no cell text and use SystemColors.Control as back colour, which
            ' sets them apart from data rows drawn in the list view's own BackColor. An engine
            ' test type or tractor PTO mode takes the iResults title; every other case takes
            ' iResultsTractorEngine.
            AddCompareRow(lvwCompareRow, iLineCount, SystemColors.Control, mresStrings.GetString("iResults"))
        Else
            AddCompareRow(lvwCompareRow, iLineCount, SystemColors.Control, mresStrings.GetString("iResultsTractorEngine"))
        End If
        ' Each power-at-speed cell uses {0}{1,-3}{2,5}{3}: the value, its unit padded on the right
        ' to three characters, the speed right-aligned in five characters, then the speed unit.
        ' For example, 75, kW, 2200 and rpm give "75kW  2200rpm". That padding, together with the
        ' monospace font set in AddCompareRow, keeps the rows lined up.
        AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, _
            mresStrings.GetString("iHighIdle"), _
            String.Format("{0}{1, -3}{2,5}{3}", Me._viewModel.CurrentTestHighIdlePowerInDisplayUnitsRoundedDisplay, Me._viewModel.PowerUnitDescription, Me._viewModel.CurrentTestHighIdleSpeedInDisplayUnitsRoundedDisplay, Me._viewModel.SpeedUnitDescription), _
            String.Format("{0}{1, -3}{2,5}{3}", Me._viewModel.AlternateTestHighIdlePowerInDisplayUnitsRoundedDisplay, Me._viewModel.PowerUnitDescription, Me._viewModel.AlternateTestHighIdleSpeedInDisplayUnitsRoundedDisplay, Me._viewModel.SpeedUnitDescription))
        Dim sMainText As String
        Dim sCompareText As String
        ' The PTO speed row depends on uPTOSpeed. The null test reads the test details while the
        ' text comes from the view model, so a column stays empty when that test has no PTO speed.
        If Not pclsMain.TestDetail.uPTOSpeed.IsNull OrElse Not pclsCompare.TestDetail.uPTOSpeed.IsNull Then
            '2.3.12.0 Add
            If Not pclsMain.TestDetail.uPTOSpeed.IsNull Then
                ' Power and speed come from the view model's rounded display strings. The unit
                ' descriptions are shared by both columns.
                sMainText = String.Format("{0}{1, -3}{2,5}{3}", Me._viewModel.CurrentTestPTOSpeedPowerInDisplayUnitsRoundedDisplay, Me._viewModel.PowerUnitDescription, Me._viewModel.CurrentTestPTOSpeedPowerSpeedInDisplayUnitsRoundedDisplay, Me._viewModel.SpeedUnitDescription)
            Else
                sMainText = Nothing
            End If
            If Not pclsCompare.TestDetail.uPTOSpeed.IsNull Then
                sCompareText = String.Format("{0}{1, -3}{2,5}{3}", Me._viewModel.AlternateTestPTOSpeedPowerInDisplayUnitsRoundedDisplay, Me._viewModel.PowerUnitDescription, Me._viewModel.AlternateTestPTOSpeedPowerSpeedInDisplayUnitsRoundedDisplay, Me._viewModel.SpeedUnitDescription)
            Else
                sCompareText = Nothing
            End If
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iPTOSpeed"), sMainText, sCompareText)

        End If
        ' Rated figures are shown only when at least one tractor has a rated PTO speed.
        If Not pclsMain.TestDetail.uTractor.uPTORatedSpeed.IsNull OrElse Not pclsCompare.TestDetail.uTractor.uPTORatedSpeed.IsNull Then
            ' Rated Figures
            If Not pclsMain.TestDetail.uTractor.uPTORatedSpeed.IsNull Then
                ' sCompareText holds the main test's rated torque here, not the compare test's
                ' value.
                sMainText = String.Format("{0}{1, -3}{2,5}{3}", Me._viewModel.CurrentTestRatedPowerInDisplayUnitsRoundedDisplay, Me._viewModel.PowerUnitDescription, Me._viewModel.CurrentTestRatedPowerSpeedInDisplayUnitsRoundedDisplay, Me._viewModel.SpeedUnitDescription)
                sCompareText = String.Format("{0}{1, -3}{2,5}{3}", Me._viewModel.CurrentTestRatedTorqueInDisplayUnitsRoundedDisplay, Me._viewModel.TorqueUnitDescription, Me._viewModel.CurrentTestRatedTorqueSpeedInDisplayUnitsRoundedDisplay, Me._viewModel.SpeedUnitDescription)
            Else
                sMainText = Nothing
                sCompareText = Nothing
            End If
            Dim sAltText As String
            Dim sAltExtra As String
            If Not pclsCompare.TestDetail.uTractor.uPTORatedSpeed.IsNull Then
                ' sAltText and sAltExtra hold the compare test's rated power and rated torque.
                sAltText = String.Format("{0}{1, -3}{2,5}{3}", Me._viewModel.AlternateTestRatedPowerInDisplayUnitsRoundedDisplay, Me._viewModel.PowerUnitDescription, Me._viewModel.AlternateTestRatedPowerSpeedInDisplayUnitsRoundedDisplay, Me._viewModel.SpeedUnitDescription)
                sAltExtra = String.Format("{0}{1, -3}{2,5}{3}", Me._viewModel.AlternateTestRatedTorqueInDisplayUnitsRoundedDisplay, Me._viewModel.TorqueUnitDescription, Me._viewModel.AlternateTestRatedTorqueSpeedInDisplayUnitsRoundedDisplay, Me._viewModel.SpeedUnitDescription)
            Else
                sAltText = Nothing
                sAltExtra = Nothing
            End If
            ' The power row pairs sMainText with sAltText, and the torque row pairs sCompareText
            ' with sAltExtra, so each row shows the same figure for both tests.
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iRatedPower"), sMainText, sAltText)
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iRatedTorque"), sCompareText, sAltExtra)
        End If
        ' Max figures
        AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, _
            mresStrings.GetString("iMaxPower"), _
            String.Format("{0}{1, -3}{2,5}{3}", Me._viewModel.CurrentTestMaxPowerInDisplayUnitsRoundedDisplay, Me._viewModel.PowerUnitDescription, Me._viewModel.CurrentTestMaxPowerSpeedInDisplayUnitsRoundedDisplay, Me._viewModel.SpeedUnitDescription), _
            String.Format("{0}{1, -3}{2,5}{3}", Me._viewModel.AlternateTestMaxPowerInDisplayUnitsRoundedDisplay, Me._viewModel.PowerUnitDescription, Me._viewModel.AlternateTestMaxPowerSpeedInDisplayUnitsRoundedDisplay, Me._viewModel.SpeedUnitDescription))
        AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, _
            mresStrings.GetString("iMaxTorque"), _
            String.Format("{0}{1, -3}{2,5}{3}", Me._viewModel.CurrentTestMaxTorqueInDisplayUnitsRoundedDisplay, Me._viewModel.TorqueUnitDescription, Me._viewModel.CurrentTestMaxTorqueSpeedInDisplayUnitsRoundedDisplay, Me._viewModel.SpeedUnitDescription), _
            String.Format("{0}{1, -3}{2,5}{3}", Me._viewModel.AlternateTestMaxTorqueInDisplayUnitsRoundedDisplay, Me._viewModel.TorqueUnitDescription, Me._viewModel.AlternateTestMaxTorqueSpeedInDisplayUnitsRoundedDisplay, Me._viewModel.SpeedUnitDescription))
        ' 2.3.8.2  Add IF condition.

        Dim tempstring As String
        ' A single shared row is used when both tests have a rated PTO speed or both lack one.
        ' When only one test has it, the else branch adds two rows instead: each carries one
        ' test's torque reserve, with the other column empty.
        If ((Not pclsMain.TestDetail.uTractor.uPTORatedSpeed.IsNull) _
            AndAlso (Not pclsCompare.TestDetail.uTractor.uPTORatedSpeed.IsNull)) _
            OrElse ((pclsMain.TestDetail.uTractor.uPTORatedSpeed.IsNull) _
            AndAlso (pclsCompare.TestDetail.uTractor.uPTORatedSpeed.IsNull)) _
            Then

            If Not pclsMain.TestDetail.uTractor.uPTORatedSpeed.IsNull Then
                tempstring = "iTorqueReserve"
            Else

                tempstring = "iTorqueBackup"
            End If
            tempstring = "iTorqueReserve"
            ' sTorqueReserve is converted with CStr, and a percent sign is appended only when the
            ' text is non-empty. For example, 12.5 becomes 12.5%, while an empty value stays empty
            ' instead of showing a lone %.
            sMainText = CStr(pclsMain.TestDetail.sTorqueReserve)
            sCompareText = CStr(pclsCompare.TestDetail.sTorqueReserve)
            If Len(sMainText) > 0 Then sMainText = sMainText & "%"
            If Len(sCompareText) > 0 Then sCompareText = sCompareText & "%"
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString(tempstring), sMainText, sCompareText)

        Else
            ' 2.3.8.2 Start	Modify this is add in up case

            If (pclsMain.TestDetail.uTractor.uPTORatedSpeed.IsNull) Then
                tempstring = "iTorqueBackup"
            Else

                tempstring = "iTorqueReserve"
            End If
            tempstring = "iTorqueReserve"
            '2.3.8.2 End

            sMainText = CStr(pclsMain.TestDetail.sTorqueReserve)
            sCompareText = Nothing
            If Len(sMainText) > 0 Then sMainText = sMainText & "%"
            ' First of the two rows: only the main column has text.
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString(tempstring), sMainText, sCompareText)

            If (pclsCompare.TestDetail.uTractor.uPTORatedSpeed.IsNull) Then
                tempstring = "iTorqueBackup"
            Else

                tempstring = "iTorqueReserve"
            End If
            tempstring = "iTorqueReserve"

            sMainText = Nothing
            sCompareText = CStr(pclsCompare.TestDetail.sTorqueReserve)
            If Len(sCompareText) > 0 Then sCompareText = sCompareText & "%"
            ' Second row: only the compare column has text.
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString(tempstring), sMainText, sCompareText)


        End If

        '    ' Load test conditions
        AddCompareRow(lvwCompareRow, iLineCount, SystemColors.Control, mresStrings.GetString("iTestConditions"))
        ' PTO shaft speed is printed from the raw uPTOSpeed value with csValueUnitFormat and the
        ' graph view model's speed unit. This differs from the rounded display strings used in the
        ' results section.
        If Not pclsMain.TestDetail.uPTOSpeed.IsNull OrElse Not pclsCompare.TestDetail.uPTOSpeed.IsNull Then
            If Not pclsMain.TestDetail.uPTOSpeed.IsNull Then
                sMainText = String.Format(csValueUnitFormat, pclsMain.TestDetail.uPTOSpeed.iValue, Me._viewModel.GraphViewModel.SpeedUnitDescription)
            Else
                sMainText = Nothing
            End If
            If Not pclsCompare.TestDetail.uPTOSpeed.IsNull Then
                sCompareText = String.Format(csValueUnitFormat, pclsCompare.TestDetail.uPTOSpeed.iValue, Me._viewModel.GraphViewModel.SpeedUnitDescription)
            Else
                sCompareText = Nothing
            End If
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iPTOShaft"), sMainText, sCompareText)

        End If

        ' Only the compare test's gearbox mode selects the branch. When it equals GearBoxMode(1),
        ' up to three rows are offered: PTO rated speed, engine rated speed and engine PTO loss.
        ' Otherwise a single engine rated speed row is built from the tractor details. Each of
        ' these rows is kept only if at least one side produced text.
        If pclsCompare.TestDetail.sGearBoxMode = clsInfoTest.GearBoxMode(1) Then

            ' Both texts are reset before each optional row, so a value built for the previous row
            ' cannot carry into this one.
            sMainText = Nothing
            sCompareText = Nothing

            If Not pclsMain.TestDetail.uTractor.uPTORatedSpeed.IsNull Then
                sMainText = String.Format(csValueUnitFormat, pclsMain.TestDetail.uTractor.uPTORatedSpeed.iValue, Me._viewModel.GraphViewModel.SpeedUnitDescription)
            End If

            If Not pclsCompare.TestDetail.uTractor.uPTORatedSpeed.IsNull Then
                sCompareText = String.Format(csValueUnitFormat, pclsCompare.TestDetail.uTractor.uPTORatedSpeed.iValue, Me._viewModel.GraphViewModel.SpeedUnitDescription)
            End If

            ' Len of Nothing is 0, so a side left at Nothing counts as empty. Either side having
            ' text is enough to add the row.
            If Len(sMainText) > 0 OrElse Len(sCompareText) > 0 Then
                AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iPTORatedSpeed"), sMainText, sCompareText)
            End If

            sMainText = Nothing
            sCompareText = Nothing

            ' Engine rated speed here comes from the view model's rounded display strings, so an
            ' empty or Nothing string means the test has no value. It is formatted with
            ' csValueUnitDisplayFormat rather than csValueUnitFormat.
            If Not String.IsNullOrEmpty(Me._viewModel.CurrentTestEngineRatedSpeedInDisplayUnitsRoundedDisplay) Then
                sMainText = String.Format(csValueUnitDisplayFormat, Me._viewModel.CurrentTestEngineRatedSpeedInDisplayUnitsRoundedDisplay, Me._viewModel.GraphViewModel.SpeedUnitDescription)
            End If

            If Not String.IsNullOrEmpty(Me._viewModel.AlternateTestEngineRatedSpeedInDisplayUnitsRoundedDisplay) Then
                sCompareText = String.Format(csValueUnitDisplayFormat, Me._viewModel.AlternateTestEngineRatedSpeedInDisplayUnitsRoundedDisplay, Me._viewModel.GraphViewModel.SpeedUnitDescription)
            End If

            If Len(sMainText) > 0 OrElse Len(sCompareText) > 0 Then
                AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iEngineRatedSpeed"), sMainText, sCompareText)
            End If

            '2.3.13.0 Remove display engine Ptooss if not show
            sMainText = Nothing
            sCompareText = Nothing

            ' The PTO loss percentages are nullable, and HasValue decides whether a side gets
            ' text. The % sign is passed as the unit argument of csPercentUnitFormat.
            If Me._viewModel.CurrentTestEnginePTOLossPercent.HasValue Then
                sMainText = String.Format(csPercentUnitFormat, Me._viewModel.CurrentTestEnginePTOLossPercent, "%")
            End If

            If Me._viewModel.AlternateTestEnginePTOLossPercent.HasValue Then
                sCompareText = String.Format(csPercentUnitFormat, Me._viewModel.AlternateTestEnginePTOLossPercent, "%")
            End If

            If Len(sMainText) > 0 OrElse Len(sCompareText) > 0 Then
                AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iEnginePTOLoss"), sMainText, sCompareText)
            End If

        Else
            sMainText = Nothing
            sCompareText = Nothing

            ' In the other gearbox modes, each tractor's raw engine rated speed is shown under the
            ' iRatedSpeed label.
            If Not pclsMain.TestDetail.uTractor.uEngineRatedSpeed.IsNull Then
                sMainText = String.Format(csValueUnitFormat, pclsMain.TestDetail.uTractor.uEngineRatedSpeed.iValue, Me._viewModel.GraphViewModel.SpeedUnitDescription)
            End If

            If Not pclsCompare.TestDetail.uTractor.uEngineRatedSpeed.IsNull Then
                sCompareText = String.Format(csValueUnitFormat, pclsCompare.TestDetail.uTractor.uEngineRatedSpeed.iValue, Me._viewModel.GraphViewModel.SpeedUnitDescription)
            End If

            If Len(sMainText) > 0 OrElse Len(sCompareText) > 0 Then
                AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iRatedSpeed"), sMainText, sCompareText)
            End If
        End If

        ' AndAlso binds tighter than OrElse, so this reads as (main fuel type present and
        ' non-empty) OrElse (compare fuel type present and non-empty). The raw strings are passed
        ' on, so a missing side stays Nothing.
        If Not (IsNothing(pclsMain.TestDetail.sFuelType)) AndAlso (pclsMain.TestDetail.sFuelType.Length > 0) OrElse Not (IsNothing(pclsCompare.TestDetail.sFuelType)) AndAlso (pclsCompare.TestDetail.sFuelType.Length > 0) Then
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iFuelType"), pclsMain.TestDetail.sFuelType, pclsCompare.TestDetail.sFuelType)
        End If
        ' Fuel temperature uses the same iTemperatureUnit resource as the ambient temperature row
        ' further down.
        If Not pclsMain.TestDetail.uFuelTemperature.IsNull OrElse Not pclsCompare.TestDetail.uFuelTemperature.IsNull Then
            If Not pclsMain.TestDetail.uFuelTemperature.IsNull Then
                sMainText = String.Format(csValueUnitFormat, pclsMain.TestDetail.uFuelTemperature.iValue, mresStrings.GetString("iTemperatureUnit"))
            Else
                sMainText = Nothing
            End If
            If Not pclsCompare.TestDetail.uFuelTemperature.IsNull Then
                sCompareText = String.Format(csValueUnitFormat, pclsCompare.TestDetail.uFuelTemperature.iValue, mresStrings.GetString("iTemperatureUnit"))
            Else
                sCompareText = Nothing
            End If
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iFuelTemperature"), sMainText, sCompareText)
        End If

        If Not pclsMain.TestDetail.uFuelDensity.IsNull OrElse Not pclsCompare.TestDetail.uFuelDensity.IsNull Then
            If Not pclsMain.TestDetail.uFuelDensity.IsNull Then
                ' The density value comes from clsInfoTest's default property indexed by Me.Unit.
                ' Its unit label comes from the resource named by Me.Unit.FuelDensityUnitResource,
                ' so both follow the form's Unit. Only the null test reads uFuelDensity.
                sMainText = String.Format(csValueUnitFormat, pclsMain(Me.Unit), mresStrings.GetString(Me.Unit.FuelDensityUnitResource))
            Else
                sMainText = Nothing
            End If
            If Not pclsCompare.TestDetail.uFuelDensity.IsNull Then
                sCompareText = String.Format(csValueUnitFormat, pclsCompare(Me.Unit), mresStrings.GetString(Me.Unit.FuelDensityUnitResource))
            Else
                sCompareText = Nothing
            End If
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iFuelDensity"), sMainText, sCompareText)
        End If
        If Not pclsMain.TestDetail.uFuelFlow.IsNull OrElse Not pclsCompare.TestDetail.uFuelFlow.IsNull Then
            If Not pclsMain.TestDetail.uFuelFlow.IsNull Then
                ' Fuel flow likewise takes its value from FuelFlow(Me.Unit) and its unit label
                ' from Me.Unit.FuelFlowUnitResource.
                sMainText = String.Format(csValueUnitFormat, pclsMain.FuelFlow(Me.Unit), mresStrings.GetString(Me.Unit.FuelFlowUnitResource))
            Else
                sMainText = Nothing
            End If
            If Not pclsCompare.TestDetail.uFuelFlow.IsNull Then
                sCompareText = String.Format(csValueUnitFormat, pclsCompare.FuelFlow(Me.Unit), mresStrings.GetString(Me.Unit.FuelFlowUnitResource))
            Else
                sCompareText = Nothing
            End If
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iFuelFlow"), sMainText, sCompareText)
            ' Nested inside the fuel-flow block, so a consumption row can appear only when a
            ' fuel-flow row does. The condition is true unless both FuelConsumption(Me.Unit)
            ' results are Nothing. Each side calls FuelConsumption again to build its text.
            If Not (IsNothing(pclsMain.FuelConsumption(Me.Unit)) AndAlso (IsNothing(pclsCompare.FuelConsumption(Me.Unit)))) Then
                If Not IsNothing(pclsMain.FuelConsumption(Me.Unit)) Then
                    sMainText = String.Format(csValueUnitFormat, pclsMain.FuelConsumption(Me.Unit), mresStrings.GetString(Me.Unit.ComsumptionUnitResource))
                Else
                    sMainText = Nothing
                End If
                If Not IsNothing(pclsCompare.FuelConsumption(Me.Unit)) Then
                    sCompareText = String.Format(csValueUnitFormat, pclsCompare.FuelConsumption(Me.Unit), mresStrings.GetString(Me.Unit.ComsumptionUnitResource))
                Else
                    sCompareText = Nothing
                End If
                AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iFuelConsumption"), sMainText, sCompareText)
            End If
        End If
        ' Altitude, barometric pressure, temperature and relative humidity follow the same
        ' pattern. A row is added only when one test has the reading, the value comes from iValue,
        ' and the unit comes from a resource string or the literal %.
        If Not pclsMain.TestDetail.uAltitude.IsNull OrElse Not pclsCompare.TestDetail.uAltitude.IsNull Then
            If Not pclsMain.TestDetail.uAltitude.IsNull Then
                sMainText = String.Format(csValueUnitFormat, pclsMain.TestDetail.uAltitude.iValue, mresStrings.GetString("iAltitudeUnit"))
            Else
                sMainText = Nothing
            End If
            If Not pclsCompare.TestDetail.uAltitude.IsNull Then
                sCompareText = String.Format(csValueUnitFormat, pclsCompare.TestDetail.uAltitude.iValue, mresStrings.GetString("iAltitudeUnit"))
            Else
                sCompareText = Nothing
            End If
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iAltitude"), sMainText, sCompareText)
        End If
        If Not pclsMain.TestDetail.uBarometricPressure.IsNull OrElse Not pclsCompare.TestDetail.uBarometricPressure.IsNull Then
            If Not pclsMain.TestDetail.uBarometricPressure.IsNull Then
                sMainText = String.Format(csValueUnitFormat, pclsMain.TestDetail.uBarometricPressure.iValue, mresStrings.GetString("iPressureUnit"))
            Else
                sMainText = Nothing
            End If
            If Not pclsCompare.TestDetail.uBarometricPressure.IsNull Then
                sCompareText = String.Format(csValueUnitFormat, pclsCompare.TestDetail.uBarometricPressure.iValue, mresStrings.GetString("iPressureUnit"))
            Else
                sCompareText = Nothing
            End If
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iBarometricPressure"), sMainText, sCompareText)
        End If
        If Not pclsMain.TestDetail.uTemperature.IsNull OrElse Not pclsCompare.TestDetail.uTemperature.IsNull Then
            If Not pclsMain.TestDetail.uTemperature.IsNull Then
                sMainText = String.Format(csValueUnitFormat, pclsMain.TestDetail.uTemperature.iValue, mresStrings.GetString("iTemperatureUnit"))
            Else
                sMainText = Nothing
            End If
            If Not pclsCompare.TestDetail.uTemperature.IsNull Then
                sCompareText = String.Format(csValueUnitFormat, pclsCompare.TestDetail.uTemperature.iValue, mresStrings.GetString("iTemperatureUnit"))
            Else
                sCompareText = Nothing
            End If
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iTemperature"), sMainText, sCompareText)
        End If
        If Not pclsMain.TestDetail.uRelativeHumidity.IsNull OrElse Not pclsCompare.TestDetail.uRelativeHumidity.IsNull Then
            If Not pclsMain.TestDetail.uRelativeHumidity.IsNull Then
                sMainText = String.Format(csValueUnitFormat, pclsMain.TestDetail.uRelativeHumidity.iValue, "%")
            Else
                sMainText = Nothing
            End If
            If Not pclsCompare.TestDetail.uRelativeHumidity.IsNull Then
                sCompareText = String.Format(csValueUnitFormat, pclsCompare.TestDetail.uRelativeHumidity.iValue, "%")
            Else
                sCompareText = Nothing
            End If
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iRelativeHumidity"), sMainText, sCompareText)
        End If
        ' Each test's stored sTestMode is used as a resource key, so the row shows the text looked
        ' up from mresStrings rather than the stored value itself.
        AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iTestMode"), mresStrings.GetString(pclsMain.TestDetail.sTestMode), mresStrings.GetString(pclsCompare.TestDetail.sTestMode))
        ' Each test's stored software version is formatted by gclsLog.VersionString in the
        ' iVersionBrief style.
        AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iSoftVer"), gclsLog.VersionString(pclsMain.TestDetail.sWinSoftwareVer, "iVersionBrief"), gclsLog.VersionString(pclsCompare.TestDetail.sWinSoftwareVer, "iVersionBrief"))
        ' Load tractor details
        AddCompareRow(lvwCompareRow, iLineCount, SystemColors.Control, mresStrings.GetString("iTractor"))
        ' Registration, serial number, make, model and customer name rows are added
        ' unconditionally, even when both sides are empty, unlike the optional rows around them.
        AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iRegistration"), pclsMain.TestDetail.uCustTractor.sRegistration, pclsCompare.TestDetail.uCustTractor.sRegistration)
        AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iSerialNo"), pclsMain.TestDetail.uCustTractor.sSerialNo, pclsCompare.TestDetail.uCustTractor.sSerialNo)

        ' Tractor year is shown as a bare number with no unit.
        If Not pclsMain.TestDetail.uCustTractor.uTractorYear.IsNull OrElse Not pclsCompare.TestDetail.uCustTractor.uTractorYear.IsNull Then
            If Not pclsMain.TestDetail.uCustTractor.uTractorYear.IsNull Then
                sMainText = CStr(pclsMain.TestDetail.uCustTractor.uTractorYear.iValue)
            Else
                sMainText = Nothing
            End If
            If Not pclsCompare.TestDetail.uCustTractor.uTractorYear.IsNull Then
                sCompareText = CStr(pclsCompare.TestDetail.uCustTractor.uTractorYear.iValue)
            Else
                sCompareText = Nothing
            End If
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iTractorYear"), sMainText, sCompareText)
        End If

        AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iMake"), pclsMain.TestDetail.uTractor.sMake, pclsCompare.TestDetail.uTractor.sMake)
        AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iModel"), pclsMain.TestDetail.uTractor.sModel, pclsCompare.TestDetail.uTractor.sModel)

        ' Len returns 0 for Nothing as well as for an empty string. These text checks therefore
        ' add the row when either test has a non-empty value, without a separate null test.
        If Len(pclsMain.TestDetail.uTractor.sEngineType) > 0 OrElse Len(pclsCompare.TestDetail.uTractor.sEngineType) > 0 Then
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iEngineType"), pclsMain.TestDetail.uTractor.sEngineType, pclsCompare.TestDetail.uTractor.sEngineType)
        End If


        ' Cubic capacity and hours run use the same per-side null test, with units from the
        ' iCapacityUnit and iTimeHours resources.
        If Not pclsMain.TestDetail.uTractor.uCubicCapacity.IsNull OrElse Not pclsCompare.TestDetail.uTractor.uCubicCapacity.IsNull Then
            If Not pclsMain.TestDetail.uTractor.uCubicCapacity.IsNull Then
                sMainText = String.Format(csValueUnitFormat, pclsMain.TestDetail.uTractor.uCubicCapacity.iValue, mresStrings.GetString("iCapacityUnit"))
            Else
                sMainText = Nothing
            End If
            If Not pclsCompare.TestDetail.uTractor.uCubicCapacity.IsNull Then
                sCompareText = String.Format(csValueUnitFormat, pclsCompare.TestDetail.uTractor.uCubicCapacity.iValue, mresStrings.GetString("iCapacityUnit"))
            Else
                sCompareText = Nothing
            End If
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iCubicCapacity"), sMainText, sCompareText)
        End If

        If Not pclsMain.TestDetail.uTractorHoursRun.IsNull OrElse Not pclsCompare.TestDetail.uTractorHoursRun.IsNull Then
            If Not pclsMain.TestDetail.uTractorHoursRun.IsNull Then
                sMainText = String.Format(csValueUnitFormat, pclsMain.TestDetail.uTractorHoursRun.iValue, mresStrings.GetString("iTimeHours"))
            Else
                sMainText = Nothing
            End If
            If Not pclsCompare.TestDetail.uTractorHoursRun.IsNull Then
                sCompareText = String.Format(csValueUnitFormat, pclsCompare.TestDetail.uTractorHoursRun.iValue, mresStrings.GetString("iTimeHours"))
            Else
                sCompareText = Nothing
            End If
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iTractorHoursRun"), sMainText, sCompareText)
        End If

        ' Load customer details
        AddCompareRow(lvwCompareRow, iLineCount, SystemColors.Control, mresStrings.GetString("iCustomer"))
        AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iCustomerName"), pclsMain.TestDetail.uCustomer.sCustomerName, pclsCompare.TestDetail.uCustomer.sCustomerName)
        ' Each contact field below is shown only if either customer has it, using the same Len
        ' test, so empty contact details take no rows.
        If Len(pclsMain.TestDetail.uCustomer.sContactName) > 0 OrElse Len(pclsCompare.TestDetail.uCustomer.sContactName) > 0 Then
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iContactName"), pclsMain.TestDetail.uCustomer.sContactName, pclsCompare.TestDetail.uCustomer.sContactName)
        End If
        If Len(pclsMain.TestDetail.uCustomer.sPostCode) > 0 OrElse Len(pclsCompare.TestDetail.uCustomer.sPostCode) > 0 Then
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iPostCode"), pclsMain.TestDetail.uCustomer.sPostCode, pclsCompare.TestDetail.uCustomer.sPostCode)
        End If
        If Len(pclsMain.TestDetail.uCustomer.sContactTelNo) > 0 OrElse Len(pclsCompare.TestDetail.uCustomer.sContactTelNo) > 0 Then
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iContactTelNo"), pclsMain.TestDetail.uCustomer.sContactTelNo, pclsCompare.TestDetail.uCustomer.sContactTelNo)
        End If
        If Len(pclsMain.TestDetail.uCustomer.sContactMobNo) > 0 OrElse Len(pclsCompare.TestDetail.uCustomer.sContactMobNo) > 0 Then
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iContactMobNo"), pclsMain.TestDetail.uCustomer.sContactMobNo, pclsCompare.TestDetail.uCustomer.sContactMobNo)
        End If
        If Len(pclsMain.TestDetail.uCustomer.sContactFaxNo) > 0 OrElse Len(pclsCompare.TestDetail.uCustomer.sContactFaxNo) > 0 Then
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iContactFaxNo"), pclsMain.TestDetail.uCustomer.sContactFaxNo, pclsCompare.TestDetail.uCustomer.sContactFaxNo)
        End If
        If Len(pclsMain.TestDetail.uCustomer.sContactEmail) > 0 OrElse Len(pclsCompare.TestDetail.uCustomer.sContactEmail) > 0 Then
            AddCompareRow(lvwCompareRow, iLineCount, Me.lvwCompare.BackColor, mresStrings.GetString("iContactEmail"), pclsMain.TestDetail.uCustomer.sContactEmail, pclsCompare.TestDetail.uCustomer.sContactEmail)
        End If

        '    ' Get rid of any unused rows from the array
        ReDim Preserve lvwCompareRow(iLineCount - 1)

        ' Display the list of differences between clsMain and clsCompare
        If Me.lvwCompare.Items.Count > 0 Then Me.lvwCompare.Items.Clear()
        ' The old items are cleared only after every row is built and the array is trimmed to
        ' iLineCount entries. The new rows then go in with a single AddRange call, replacing the
        ' previous comparison in one step.
        Me.lvwCompare.Items.AddRange(lvwCompareRow)
    End Sub

    ''' <summary>
    ''' Builds one three-cell row (label, main, compare) in the slot at piLineCount, then increments
    ''' piLineCount. Because piLineCount is ByRef, the caller's counter moves on. The slot at
    ''' piLineCount must already exist in plvwCompareRow. Called with only a label and a back
    ''' colour, it makes a header row whose two value cells are Nothing.
    ''' </summary>
    Private Sub AddCompareRow(ByRef plvwCompareRow() As ListViewItem, ByRef piLineCount As Integer, ByVal clrBack As Color, Optional ByVal sLabel As String = Nothing, Optional ByVal sMainText As String = Nothing, Optional ByVal sCompareText As String = Nothing)
        Dim lvwCompareSubItems(2) As String
        lvwCompareSubItems(0) = sLabel
        lvwCompareSubItems(1) = sMainText
        lvwCompareSubItems(2) = sCompareText
        ' The row uses image index 0, the list view's ForeColor and the given back colour. Each
        ' row gets its own 8.25-point monospace Font, so the padded text built with String.Format
        ' lines up character for character across rows.
        plvwCompareRow(piLineCount) = New ListViewItem(lvwCompareSubItems, 0, Me.lvwCompare.ForeColor, clrBack, _
        New Font(System.Drawing.FontFamily.GenericMonospace, 8.25!))
        piLineCount = piLineCount + 1
    End Sub

End Class

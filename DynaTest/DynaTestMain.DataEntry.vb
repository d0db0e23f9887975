Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports System.Globalization
Imports CalleVik.Commands
Imports CalleVik.DomainObjects
Imports CalleVik.ViewModels

''' <summary>
''' The main form's data entry and display handlers: the test detail fields, the rated speeds and
''' the engine to PTO ratio, the units, the tractor test mode and the graph time scale.
''' </summary>
Partial Public Class DynaTestMain
    Inherits System.Windows.Forms.Form

#Region " Test details "

    ''' <summary>
    ''' An edit marks the shown test changed, so CheckSave and clsInfoTest.Save look at it; filling
    ''' the fields from a loaded test does not.
    ''' </summary>
    Private Sub TestDetail_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _
            txtCustomerName.TextChanged, txtContactName.TextChanged, txtAddress.TextChanged, txtPostCode.TextChanged,
            txtContactTelNo.TextChanged, txtContactMobNo.TextChanged, txtContactFaxNo.TextChanged, txtContactEmail.TextChanged,
            txtModel.TextChanged, txtEngineType.TextChanged, txtNotes.TextChanged, txtCubicCapacity.TextChanged,
            txtEngineCylinders.TextChanged, txtRegistration.TextChanged, txtSerialNo.TextChanged, txtTractorYear.TextChanged,
            txtComments.TextChanged, txtTestedBy.TextChanged, txtFuelType.TextChanged, txtAltitude.TextChanged,
            txtBarometricPressure.TextChanged, txtRelativeHumidity.TextChanged, txtTemperature.TextChanged,
            txtTractorHoursRun.TextChanged, txtFuelTemperature.TextChanged, txtFuelDensity.TextChanged, txtFuelFlow.TextChanged
        If Not mbLoadingData AndAlso mclsTestInfoMain IsNot Nothing Then
            mclsTestInfoMain.Changed = True
        End If
    End Sub

    ''' <summary>
    ''' Whole numbers from 0 up: digits and editing keys only.
    ''' </summary>
    Private Sub PositiveInteger_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles _
            txtEngineRatedSpeed.KeyPress, txtPTORatedSpeed.KeyPress, txtCubicCapacity.KeyPress, txtEngineCylinders.KeyPress,
            txtTractorYear.KeyPress, txtTractorHoursRun.KeyPress, txtBarometricPressure.KeyPress, txtRelativeHumidity.KeyPress
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Whole numbers that may be below zero (altitude, temperatures): digits and a minus sign.
    ''' </summary>
    Private Sub SignedInteger_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles _
            txtAltitude.KeyPress, txtTemperature.KeyPress, txtFuelTemperature.KeyPress
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) AndAlso e.KeyChar <> "-"c Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' Fuel density and flow are decimals in the display units: digits and the culture's decimal
    ''' separator.
    ''' </summary>
    Private Sub Decimal_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles _
            txtFuelDensity.KeyPress, txtFuelFlow.KeyPress
        If Not Char.IsDigit(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) AndAlso
                e.KeyChar.ToString() <> CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' A range field that was left is checked with the others (DataValidCheck marks each one out
    ''' of range), and Save and Print follow the result.
    ''' </summary>
    Private Sub RangeField_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles _
            txtEngineRatedSpeed.Validated, txtPTORatedSpeed.Validated, txtEngineCylinders.Validated, txtTractorYear.Validated,
            txtAltitude.Validated, txtBarometricPressure.Validated, txtRelativeHumidity.Validated, txtTemperature.Validated,
            txtFuelTemperature.Validated, txtCubicCapacity.Validated, txtFuelDensity.Validated, txtFuelFlow.Validated
        DataValidCheck()
        AccessControls()
    End Sub

    Private Sub txtModel_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtModel.LostFocus
        lblModel.Text = txtModel.Text
    End Sub

    ''' <summary>
    ''' The heading shows the serial number of an engine and the registration of a tractor.
    ''' </summary>
    Private Sub txtRegistration_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtRegistration.LostFocus, txtSerialNo.LostFocus
        lblRegistration.Text = If(_viewModel.TestType.IsEngineTestType(), txtSerialNo.Text, txtRegistration.Text)
    End Sub

#End Region

#Region " Rated speeds and the engine to PTO ratio "

    ''' <summary>
    ''' The rated speeds give the view model its engine to PTO ratio (shown in
    ''' lblEnginePTORatedSpeedRatio) as they are typed.
    ''' </summary>
    Private Sub txtRatedSpeed_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtEngineRatedSpeed.TextChanged, txtPTORatedSpeed.TextChanged
        TestDetail_TextChanged(sender, e)
        If mbLoadingData OrElse _viewModel Is Nothing Then Return

        Dim iSpeed As Integer
        Dim iRatedSpeed As Integer? = If(Integer.TryParse(DirectCast(sender, TextBox).Text, iSpeed), iSpeed, CType(Nothing, Integer?))
        If sender Is txtEngineRatedSpeed Then
            _viewModel.CurrentTestEngineRatedSpeedRpm = iRatedSpeed
        Else
            _viewModel.CurrentTestPTORatedSpeedRpm = iRatedSpeed
        End If
        lblEnginePTORatedSpeedRatio_Validated(lblEnginePTORatedSpeedRatio, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' Leaving a rated speed recalculates the rated results (RatedPowerProcess, SetRatedSpeed) from
    ''' the speed of the connection in use, the PTO's when the PTO is used and the engine's
    ''' otherwise; the other speed is kept, and with the PTO the engine ratio follows both.
    ''' </summary>
    Private Sub txtRatedSpeed_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtEngineRatedSpeed.LostFocus, txtPTORatedSpeed.LostFocus
        Dim uEngine As OleDatabase.DBinteger
        Dim uPTO As OleDatabase.DBinteger
        OleDatabase.GetFormValue(uEngine, txtEngineRatedSpeed.Text)
        OleDatabase.GetFormValue(uPTO, txtPTORatedSpeed.Text)

        If PTOUsed Then
            RatedSpeedPTO = RatedPowerProcess(txtPTORatedSpeed, RatedSpeedPTO)
            RatedSpeedEngine = uEngine
            If uEngine.IsNull OrElse uPTO.IsNull OrElse uPTO.iValue = 0 Then
                EngineRatio = 0.0
            Else
                EngineRatio = CSng(uEngine.iValue) / CSng(uPTO.iValue)
            End If
        Else
            RatedSpeedEngine = RatedPowerProcess(txtEngineRatedSpeed, RatedSpeedEngine)
            RatedSpeedPTO = uPTO
        End If
    End Sub

    ''' <summary>
    ''' The engine figures of a tractor need the ratio while the engine mode is wanted; the view
    ''' model gives the message (IDataErrorInfo).
    ''' </summary>
    Private Sub lblEnginePTORatedSpeedRatio_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles lblEnginePTORatedSpeedRatio.Validated
        meprDyno.SetError(lblEnginePTORatedSpeedRatio, DirectCast(_viewModel, IDataErrorInfo)("CurrentTestEnginePTORatedSpeedRatio"))
    End Sub

    ''' <summary>
    ''' The engine to PTO loss in percent (one decimal place), below 100; the view model keeps it
    ''' with the test.
    ''' </summary>
    Private Sub txtEnginePTOLoss_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles txtEnginePTOLoss.Validated
        Dim dLoss As Decimal
        If txtEnginePTOLoss.Text.Length = 0 Then
            meprDyno.SetError(txtEnginePTOLoss, Nothing)
            _viewModel.CurrentTestEnginePTOLossPercent = Nothing
        ElseIf Decimal.TryParse(txtEnginePTOLoss.Text, dLoss) AndAlso dLoss >= 0 AndAlso dLoss < 100 Then
            meprDyno.SetError(txtEnginePTOLoss, Nothing)
            _viewModel.CurrentTestEnginePTOLossPercent = dLoss
        Else
            meprDyno.SetError(txtEnginePTOLoss, String.Format(mresStrings.GetString("eOutOfRange"), 0, 99.9))
        End If
    End Sub

#End Region

#Region " Display "

    ''' <summary>
    ''' The units chosen in the tool bar or the View menu go to the view model (Units); its
    ''' change reaches the screen through OnViewModelPropertyChanged. Fields shown again in the
    ''' new units do not mark the test changed.
    ''' </summary>
    Private Sub cboUnits_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboUnits.SelectedIndexChanged,
            mnuSI.Click, mnuMetric.Click, mnuImperial.Click, mnuMixed.Click
        Dim mnuUnits() As ToolStripMenuItem = {mnuSI, mnuMetric, mnuImperial, mnuMixed}
        Dim iUnit As Integer = If(sender Is cboUnits, cboUnits.SelectedIndex, Array.IndexOf(mnuUnits, sender))
        If iUnit < 0 OrElse _viewModel Is Nothing Then Return
        Dim bLoadingData As Boolean = mbLoadingData
        Try
            mbLoadingData = True
            If iUnit <> CInt(Units) Then Units = CType(iUnit, clsUnit.Units)
            For iItem As Integer = 0 To mnuUnits.Length - 1
                mnuUnits(iItem).Checked = (iItem = CInt(Units))
            Next
        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, mresStrings.GetString("eMenuFail"), mresStrings.GetString("tError"), False)
        Finally
            mbLoadingData = bLoadingData
        End Try
    End Sub

    Private Sub mnuTractorTestMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTractorTestModeEngine.Click,
            mnuTractorTestModeEngineCtx.Click, mnuTractorTestModePTO.Click, mnuTractorTestModePTOCtx.Click
        Try
            If sender Is mnuTractorTestModeEngine OrElse sender Is mnuTractorTestModeEngineCtx Then
                _viewModel.TractorTestEngineModeSetCommand.Execute(sender, New ExecuteCommandEventArgs())
            Else
                _viewModel.TractorTestPTOModeSetCommand.Execute(sender, New ExecuteCommandEventArgs())
            End If
            lblEnginePTORatedSpeedRatio_Validated(lblEnginePTORatedSpeedRatio, EventArgs.Empty)
        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Information, ex.Message, mresStrings.GetString("tError"), False)
        End Try
    End Sub

    ''' <summary>
    ''' The display mode chosen in the tool bar (a TaggedItem of _viewModel.DisplayModes) sets the
    ''' tractor test mode as the menu does; a mode that can't be set now puts the choice back.
    ''' </summary>
    Private Sub cboTractorTestMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboTractorTestMode.SelectedIndexChanged
        If _viewModel Is Nothing OrElse cboTractorTestMode.SelectedIndex = _viewModel.DisplayModesSelectedIndex Then Return
        Dim item As TaggedItem = TryCast(cboTractorTestMode.SelectedItem, TaggedItem)
        If item Is Nothing OrElse Not TypeOf item.Tag Is TractorTestMode Then Return

        If DirectCast(item.Tag, TractorTestMode) = TractorTestMode.TractorEngine Then
            mnuTractorTestMode_Click(mnuTractorTestModeEngine, e)
        Else
            mnuTractorTestMode_Click(mnuTractorTestModePTO, e)
        End If
        If cboTractorTestMode.SelectedIndex <> _viewModel.DisplayModesSelectedIndex Then
            cboTractorTestMode.SelectedIndex = _viewModel.DisplayModesSelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' Each time scale item carries its DynaGraph.TimeScale (seconds, 0 for the test duration) in
    ''' Tag; the graph takes it, the TimeScaleMode setting keeps it and both menus tick it.
    ''' </summary>
    Private Sub mnuTimeScale_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuTimeScale2.Click, mnuTimeScale5.Click,
            mnuTimeScale10.Click, mnuTimeScale20.Click, mnuTimeScale40.Click, mnuTimeScaleDuration.Click, mnuTimeScaleCtx2.Click,
            mnuTimeScaleCtx5.Click, mnuTimeScaleCtx10.Click, mnuTimeScaleCtx20.Click, mnuTimeScaleCtx40.Click, mnuTimeScaleCtxDuration.Click
        Try
            Dim eTimeScale As DynaGraph.TimeScale = DirectCast(DirectCast(sender, ToolStripMenuItem).Tag, DynaGraph.TimeScale)
            _viewModel.GraphTimeScaleSetCommand.Execute(sender, New ExecuteCommandEventArgs(CInt(eTimeScale)))
            My.Settings.TimeScaleMode = CInt(eTimeScale)
            For Each mnuScales As ToolStripMenuItem In {mnuTimeScales, mnuTimeScalesCtx}
                For Each item As ToolStripMenuItem In mnuScales.DropDownItems
                    item.Checked = eTimeScale.Equals(item.Tag)
                Next
            Next
        Catch ex As Exception
            ApplicationErrorDisplay(ex, MsgBoxStyle.Information, ex.Message, mresStrings.GetString("tError"), False)
        End Try
    End Sub

#End Region

End Class

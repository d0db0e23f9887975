Imports System.Resources
Imports CalleVik.DomainObjects

''' <summary>
''' Settings of the automatic tests: the warm-up period (My.Settings.AutoWarmUp, 0 for none up to
''' 5 for the longest, as SetAutoLabel reads it), the minimum speed that ends an automatic test
''' (My.Settings.UseMinRPM and MinRPM), and the eight power and eight speed bed-in steps with their
''' repeat flags (My.Settings.AutoBedIn, the XML of an AutoBedIn). OK saves them all.
''' </summary>
Public Class frmAutoTestSetup
    ''' <summary>
    ''' Sizes the six control arrays, the rows AddStepRows builds and the least length of the
    ''' AutoBedIn step arrays. Stored steps past the eighth are neither shown nor changed here.
    ''' </summary>
    Private Const ciSteps As Integer = 8

    Private mresStrings As New ResourceManager("DynaTest.Dyno", GetType(frmAutoTestSetup).Module.Assembly)
    ''' <summary>
    ''' Filled by SetControlValues and written back in place by btnOK_Click. btnOK_Click relies on
    ''' its Power and Speed arrays having at least ciSteps entries.
    ''' </summary>
    Private mclsBedIn As AutoBedIn
    Private meTestType As DynoState.AutoTestType
    ''' <summary>
    ''' Index 0 is step 1. AddStepRows fills these arrays; SetControlValues and btnOK_Click read
    ''' them by the same index.
    ''' </summary>
    Private mchkPower(ciSteps - 1) As CheckBox
    Private mnudPower(ciSteps - 1) As NumericUpDown
    Private mdtpPower(ciSteps - 1) As DateTimePicker
    Private mchkSpeed(ciSteps - 1) As CheckBox
    Private mnudSpeed(ciSteps - 1) As NumericUpDown
    Private mdtpSpeed(ciSteps - 1) As DateTimePicker

    ''' <summary>
    ''' uTest is the automatic test now chosen on the main form; its settings get the focus.
    ''' </summary>
    Public Sub New(ByVal clsUnits As clsUnit, ByVal uTest As DynoState.AutoTestInfo)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Kept only for the Load handler, which uses it to choose the focused control.
        meTestType = uTest.Value
        ' Any failure in building or filling the form shows a message, without logging, and leaves
        ' the form as far as it got.
        Try
            ' Power steps are a percentage of the peak power, speed steps of the high-idle speed.
            AddStepRows(grpPower, mchkPower, mnudPower, mdtpPower, My.Settings.BedInPowerLow, My.Settings.BedInPowerHigh)
            ' These two settings become the Minimum and Maximum of every percentage box in the
            ' group.
            AddStepRows(grpSpeed, mchkSpeed, mnudSpeed, mdtpSpeed, My.Settings.BedInSpeedLow, My.Settings.BedInSpeedHigh)
            ' Order matters: the rows must exist, and cboWarmUp must be filled, before
            ' SetControlValues sets their values and clamps the warm-up index to Items.Count.
            SetControlText(clsUnits)
            SetControlValues()
        Catch ex As Exception
            DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, _
                    mresStrings.GetString("eScreenLoad"), mresStrings.GetString("tError"), False)
        End Try
    End Sub

    Private Sub SetControlText(ByVal clsUnits As clsUnit)
        Me.Text = mresStrings.GetString("tAutoSetup")
        lblWarmUp.Text = mresStrings.GetString("iAutoWarmUp")
        chkMinRpm.Text = mresStrings.GetString("tMinimumSpeed")
        lblMinRpmUnit.Text = mresStrings.GetString(clsUnits.SpeedUnitResource)
        grpPower.Text = mresStrings.GetString("iAutoBedInPower")
        grpSpeed.Text = mresStrings.GetString("iAutoBedInSpeed")
        lblPowerStep.Text = mresStrings.GetString("iAutoStep")
        lblSpeedStep.Text = lblPowerStep.Text
        lblPowerValue.Text = mresStrings.GetString("iPower") & " %"
        lblSpeedValue.Text = mresStrings.GetString("iSpeed") & " %"
        lblPowerDuration.Text = mresStrings.GetString("iDuration")
        lblSpeedDuration.Text = lblPowerDuration.Text
        chkRepeatPower.Text = mresStrings.GetString("iAutoRepeat")
        chkRepeatSpeed.Text = chkRepeatPower.Text
        btnOK.Text = mresStrings.GetString("iOK")
        btnCancel.Text = mresStrings.GetString("iCancel")

        ' The list index is the AutoWarmUp setting.
        For Each sKey As String In New String() {"iAutoNoWarmUp", "iAutoWarmUp5", "iAutoWarmUp10", "iAutoWarmUp15", "iAutoWarmUp20", "iAutoWarmUp30"}
            cboWarmUp.Items.Add(mresStrings.GetString(sKey))
        Next
    End Sub

    ''' <summary>
    ''' One row per step: the step check box (which enables its row), the percentage and the
    ''' duration (hours, minutes and seconds).
    ''' </summary>
    Private Sub AddStepRows(ByVal grp As GroupBox, ByVal chks() As CheckBox, ByVal nuds() As NumericUpDown, _
                            ByVal dtps() As DateTimePicker, ByVal iMin As Integer, ByVal iMax As Integer)
        ' Row i sits at y = 40 + 24 * i, so step 8 (i = 7) is at 208. The check box is at x 12,
        ' the percentage at 60 and the duration at 128.
        For i As Integer = 0 To ciSteps - 1
            nuds(i) = New NumericUpDown With {.Minimum = iMin, .Maximum = iMax, _
                .Location = New Point(60, 40 + i * 24), .Size = New Size(60, 20)}
            ' The duration is a DateTime whose time of day is shown and edited, hours without a
            ' leading zero.
            dtps(i) = New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "H:mm:ss", _
                .ShowUpDown = True, .Location = New Point(128, 40 + i * 24), .Size = New Size(84, 20)}
            ' Tag holds the row's percentage and duration controls. chkStep_CheckedChanged enables
            ' them from it, so any check box given to that handler needs such a Tag.
            chks(i) = New CheckBox With {.Text = CStr(i + 1), .Location = New Point(12, 40 + i * 24), _
                .Size = New Size(44, 20), .Tag = New Control() {nuds(i), dtps(i)}}
            AddHandler chks(i).CheckedChanged, AddressOf chkStep_CheckedChanged
            grp.Controls.AddRange(New Control() {chks(i), nuds(i), dtps(i)})
        Next
    End Sub

    Private Sub SetControlValues()
        Dim sAutoBedIn As String = My.Settings.AutoBedIn
        Dim iWarmUp As Integer = My.Settings.AutoWarmUp

        Try
            ' Only InvalidOperationException is caught here; any other error goes to the
            ' constructor's handler.
            mclsBedIn = AutoBedIn.Deserialize(sAutoBedIn)
        Catch ex As InvalidOperationException
            ' Not valid AutoBedIn XML: start from empty steps.
            mclsBedIn = New AutoBedIn
        End Try
        ' ReDim Preserve grows a missing or short array to eight entries, keeping the stored steps
        ' at their index.
        If mclsBedIn.Power Is Nothing OrElse mclsBedIn.Power.Length < ciSteps Then ReDim Preserve mclsBedIn.Power(ciSteps - 1)
        If mclsBedIn.Speed Is Nothing OrElse mclsBedIn.Speed.Length < ciSteps Then ReDim Preserve mclsBedIn.Speed(ciSteps - 1)

        For i As Integer = 0 To ciSteps - 1
            ' Setting a NumericUpDown Value outside its range throws, so stored values are clamped
            ' first. With bounds 50 to 100, a stored 120 shows as 100.
            mnudPower(i).Value = InRange(mnudPower(i), CDec(mclsBedIn.Power(i).PowerPercent))
            mdtpPower(i).Value = mclsBedIn.Power(i).Duration
            mchkPower(i).Checked = mclsBedIn.Power(i).Active
            ' Setting Checked to the value it already holds raises no CheckedChanged, so the
            ' handler is called directly to give every row its enabled state.
            chkStep_CheckedChanged(mchkPower(i), EventArgs.Empty)
            mnudSpeed(i).Value = InRange(mnudSpeed(i), mclsBedIn.Speed(i).Speed)
            mdtpSpeed(i).Value = mclsBedIn.Speed(i).Duration
            mchkSpeed(i).Checked = mclsBedIn.Speed(i).Active
            chkStep_CheckedChanged(mchkSpeed(i), EventArgs.Empty)
        Next
        chkRepeatPower.Checked = mclsBedIn.RepeatPowerBedIn
        chkRepeatSpeed.Checked = mclsBedIn.RepeatSpeedBedIn

        ' SetAutoLabel takes any value outside 0 to 4 as the longest warm-up.
        If iWarmUp < 0 OrElse iWarmUp >= cboWarmUp.Items.Count Then iWarmUp = cboWarmUp.Items.Count - 1
        cboWarmUp.SelectedIndex = iWarmUp
        chkMinRpm.Checked = My.Settings.UseMinRPM
        txtMinRpm.Text = My.Settings.MinRPM.ToString()
        txtMinRpm.Enabled = chkMinRpm.Checked
    End Sub

    Private Shared Function InRange(ByVal nud As NumericUpDown, ByVal dValue As Decimal) As Decimal
        ' Example: Minimum 50, Maximum 100, value 30 gives Max(50, Min(100, 30)) = 50.
        Return Math.Max(nud.Minimum, Math.Min(nud.Maximum, dValue))
    End Function

    Private Sub frmAutoTestSetup_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Select Case meTestType
            Case DynoState.AutoTestType.BedInByPower
                Me.ActiveControl = mchkPower(0)
            Case DynoState.AutoTestType.BedInBySpeed
                Me.ActiveControl = mchkSpeed(0)
            Case Else
                Me.ActiveControl = cboWarmUp
        End Select
    End Sub

    Private Sub chkStep_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim chk As CheckBox = CType(sender, CheckBox)

        ' The two controls stored in Tag by AddStepRows.
        For Each ctrl As Control In CType(chk.Tag, Control())
            ctrl.Enabled = chk.Checked
        Next
    End Sub

    Private Sub chkMinRpm_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMinRpm.CheckedChanged
        txtMinRpm.Enabled = chkMinRpm.Checked
    End Sub

    Private Sub txtMinRpm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMinRpm.KeyPress
        ' Only digits and control keys such as Backspace get through. Pasted text is not filtered,
        ' which is why btnOK_Click reads the box with Val.
        If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    ''' <summary>
    ''' btnOK has DialogResult OK, so the dialog closes after the settings are saved.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Val reads the leading number and gives 0 for empty text: "1200" gives 1200, "12ab" gives
        ' 12, "" gives 0.
        Dim iMinRpm As Integer = CInt(Val(txtMinRpm.Text))

        Try
            ' Only the first ciSteps entries of the object read at load change.
            For i As Integer = 0 To ciSteps - 1
                mclsBedIn.Power(i).Active = mchkPower(i).Checked
                mclsBedIn.Power(i).PowerPercent = CSng(mnudPower(i).Value)
                mclsBedIn.Power(i).Duration = mdtpPower(i).Value
                mclsBedIn.Speed(i).Active = mchkSpeed(i).Checked
                mclsBedIn.Speed(i).Speed = CInt(mnudSpeed(i).Value)
                mclsBedIn.Speed(i).Duration = mdtpSpeed(i).Value
            Next
            mclsBedIn.RepeatPowerBedIn = chkRepeatPower.Checked
            mclsBedIn.RepeatSpeedBedIn = chkRepeatSpeed.Checked
            ' The minimum-speed choice is stored both inside the AutoBedIn XML and in its own two
            ' settings below.
            mclsBedIn.UseMinRpm = chkMinRpm.Checked
            mclsBedIn.MinRpm = iMinRpm

            My.Settings.AutoBedIn = mclsBedIn.Serialize()
            ' 0 to 5, the list order that SetControlText builds.
            My.Settings.AutoWarmUp = cboWarmUp.SelectedIndex
            My.Settings.UseMinRPM = chkMinRpm.Checked
            My.Settings.MinRPM = iMinRpm
            My.Settings.Save()
        Catch ex As Exception
            ' The dialog still closes with OK. Settings assigned before the failure stay changed
            ' in memory, but are not saved.
            DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, _
                    mresStrings.GetString("eRegSave"), mresStrings.GetString("tError"), False)
        End Try
    End Sub

End Class

' A Windows Forms dialog for editing a speed program of twelve steps held in a clsSpeedProgram.
' Controls in pnlSpeedProgram are matched to steps by the digits in their names: a check box marks
' a step active, a date-time picker holds its duration and a numeric spinner holds its speed. The
' constructor fixes captions and spinner ranges, and Load then copies the program into the
' controls. OK and Save copy the controls back into m_details, while Open fills the controls from
' a deserialized program. Checking a step enables its picker and spinner, and leaving a picker
' caps its duration at MAXDURATION.
Option Strict On
Public Class frmSpeedProgram
  ''' <summary>
  ''' Connection type that SetControlRanges uses to choose the speed range for every spinner.
  ''' </summary>
  Private m_speedMode As DynoState.ConnectionType
  ''' <summary>
  ''' Supplies every caption and error text on this form, looked up in the assembly that contains
  ''' frmDBAdmin.
  ''' </summary>
  Private m_resStrings As System.Resources.ResourceManager = _
     New System.Resources.ResourceManager("DynaTest.Dyno", GetType(frmDBAdmin).Module.Assembly)
  ''' <summary>
  ''' Program shown on the form; OK and Save write the control values into this object, and Open
  ''' reads from it without replacing it.
  ''' </summary>
  Private m_details As clsSpeedProgram
  ''' <summary>
  ''' Speed at the time the form was opened. It picks the Pto540 range and, in SetSpeedtoCurrent,
  ''' seeds all steps when none is active.
  ''' </summary>
  Private m_currentspeed As Single
  ''' <summary>
  ''' 5400 seconds is 1:30:00, the same text that dtpSpeed_ValueChanged restores when a picker
  ''' exceeds it.
  ''' </summary>
  Private Const MAXDURATION As Integer = 5400 ' Seconds =1 Hour 30 minutes

  ''' <summary>
  ''' The fields are stored before SetupScreen because SetControlRanges reads m_speedMode and
  ''' m_currentspeed. Control values are not loaded here; that happens in Load.
  ''' </summary>
  Public Sub New(ByVal speedMode As DynoState.ConnectionType, ByVal details As clsSpeedProgram, ByVal currentspeed As Single)

    m_speedMode = speedMode
    m_details = details
    m_currentspeed = currentspeed

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.
    SetupScreen()

  End Sub

  ''' <summary>
  ''' Any exception while setting captions or ranges is reported under "eScreenLoad" rather than
  ''' thrown, so construction still completes.
  ''' </summary>
  Private Sub SetupScreen()
    Try

      SetControlText()
      SetControlRanges()

    Catch ex As Exception
      DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, m_resStrings.GetString("eScreenLoad"), m_resStrings.GetString("tError"), False)
    End Try
  End Sub

  Private Sub SetControlText()
    Me.Text = m_resStrings.GetString("tSpeedProgram")

    Me.btnOk.Text = m_resStrings.GetString("iOK")
    Me.btnCancel.Text = m_resStrings.GetString("iCancel")
    Me.btnOk.Text = m_resStrings.GetString("iOK")
    Me.btnCancel.Text = m_resStrings.GetString("iCancel")
    Me.btnOpen.Text = m_resStrings.GetString("iOpen")
    Me.btnSave.Text = m_resStrings.GetString("iSave")
    Me.lblSpeedLabel.Text = m_resStrings.GetString("iSpeed")
    Me.lblSpeedUnits.Text = m_resStrings.GetString("iSpeedUnit") '- Is "rpm"
    Me.lblSpeedStep.Text = m_resStrings.GetString("iAutoStep")  '-is "Step"
    Me.lblSpeedDuration.Text = m_resStrings.GetString("iDuration")
    ' The unit label is a fixed literal and is not looked up in the resources; it matches the
    ' "H:mm:ss" text written to the pickers.
    Dim timeDuration As String = "H:MM:SS"
    Me.lblSpeedDurationUnits.Text = timeDuration

  End Sub

  ''' <summary>
  ''' Gives all twelve spinners one range. Direct or Engine gives 500 to 3000 and Pto1000 gives 300
  ''' to 1300. For Pto540, a current speed of 650 gives 200 to 700, while 800 gives 300 to 1300. Any
  ''' other connection type leaves both bounds at 0.
  ''' </summary>
  Private Sub SetControlRanges()
    Dim speedMax As Integer
    Dim speedMin As Integer
    If Me.m_speedMode = DynoState.ConnectionType.Direct Or Me.m_speedMode = DynoState.ConnectionType.Engine Then
      speedMax = 3000
      speedMin = 500
    ElseIf Me.m_speedMode = DynoState.ConnectionType.Pto1000 Then
      speedMax = 1300
      speedMin = 300
    ElseIf Me.m_speedMode = DynoState.ConnectionType.Pto540 Then
      If m_currentspeed <= 700 Then
        speedMax = 700
        speedMin = 200
      Else
        speedMax = 1300
        speedMin = 300
      End If
    End If

    Me.spnSpeedStep1.Maximum = speedMax
    Me.spnSpeedStep2.Maximum = speedMax
    Me.spnSpeedStep3.Maximum = speedMax
    Me.spnSpeedStep4.Maximum = speedMax
    Me.spnSpeedStep5.Maximum = speedMax
    Me.spnSpeedStep6.Maximum = speedMax
    Me.spnSpeedStep7.Maximum = speedMax
    Me.spnSpeedStep8.Maximum = speedMax
    Me.spnSpeedStep9.Maximum = speedMax
    Me.spnSpeedStep10.Maximum = speedMax
    Me.spnSpeedStep11.Maximum = speedMax
    Me.spnSpeedStep12.Maximum = speedMax

    Me.spnSpeedStep1.Minimum = speedMin
    Me.spnSpeedStep2.Minimum = speedMin
    Me.spnSpeedStep3.Minimum = speedMin
    Me.spnSpeedStep4.Minimum = speedMin
    Me.spnSpeedStep5.Minimum = speedMin
    Me.spnSpeedStep6.Minimum = speedMin
    Me.spnSpeedStep7.Minimum = speedMin
    Me.spnSpeedStep8.Minimum = speedMin
    Me.spnSpeedStep9.Minimum = speedMin
    Me.spnSpeedStep10.Minimum = speedMin
    Me.spnSpeedStep11.Minimum = speedMin
    Me.spnSpeedStep12.Minimum = speedMin
  End Sub


  ''' <summary>
  ''' When no step is checked and the current speed is above the range minimum, sets every step's
  ''' speed to the current speed. Example: Pto1000 at 1450 rpm raises each Maximum from 1300 to
  ''' 1450, then sets each Value to 1450.
  ''' </summary>
  Private Sub SetSpeedtoCurrent()
    Try
      ' Step 1's minimum stands for all twelve, since SetControlRanges gave them the same bounds.
      ' A current speed at or below it leaves the spinners untouched.
      If m_currentspeed > CSng(Me.spnSpeedStep1.Minimum) Then

        '***Check first if any check box is active in speed program
        'If NO Active speed step then do the calcs
        Dim ctrl As Control
        Dim chkBox As CheckBox
        ' Stays True only when no check box in the panel is checked, so despite its name it means
        ' that no step is active.
        Dim isActive As Boolean = True
        For Each ctrl In Me.pnlSpeedProgram.Controls
          If TypeOf ctrl Is CheckBox Then
            chkBox = CType(ctrl, CheckBox)
            If chkBox.Checked Then
              isActive = False
            End If
          End If
        Next

        If isActive Then
          'if current speed> settings
          'then settings= current speed + 1
          If CSng(Me.spnSpeedStep1.Maximum) < m_currentspeed Then
            'Change the maximum setting
            Me.spnSpeedStep1.Maximum = CInt(m_currentspeed)
            Me.spnSpeedStep2.Maximum = CInt(m_currentspeed)
            Me.spnSpeedStep3.Maximum = CInt(m_currentspeed)
            Me.spnSpeedStep4.Maximum = CInt(m_currentspeed)
            Me.spnSpeedStep5.Maximum = CInt(m_currentspeed)
            Me.spnSpeedStep6.Maximum = CInt(m_currentspeed)
            Me.spnSpeedStep7.Maximum = CInt(m_currentspeed)
            Me.spnSpeedStep8.Maximum = CInt(m_currentspeed)
            Me.spnSpeedStep9.Maximum = CInt(m_currentspeed)
            Me.spnSpeedStep10.Maximum = CInt(m_currentspeed)
            Me.spnSpeedStep11.Maximum = CInt(m_currentspeed)
            Me.spnSpeedStep12.Maximum = CInt(m_currentspeed)
          End If

          ' CInt rounds the Single to the nearest integer, so 812.6 becomes 813.
          Me.spnSpeedStep1.Value = CInt(m_currentspeed)
          Me.spnSpeedStep2.Value = CInt(m_currentspeed)
          Me.spnSpeedStep3.Value = CInt(m_currentspeed)
          Me.spnSpeedStep4.Value = CInt(m_currentspeed)
          Me.spnSpeedStep5.Value = CInt(m_currentspeed)
          Me.spnSpeedStep6.Value = CInt(m_currentspeed)
          Me.spnSpeedStep7.Value = CInt(m_currentspeed)
          Me.spnSpeedStep8.Value = CInt(m_currentspeed)
          Me.spnSpeedStep9.Value = CInt(m_currentspeed)
          Me.spnSpeedStep10.Value = CInt(m_currentspeed)
          Me.spnSpeedStep11.Value = CInt(m_currentspeed)
          Me.spnSpeedStep12.Value = CInt(m_currentspeed)
        End If
      End If

    Catch ex As Exception
      DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, m_resStrings.GetString("eScreenLoad"), m_resStrings.GetString("tError"), False)
    End Try

  End Sub
  ''' <summary>
  ''' Values are applied here, after the constructor has set the ranges, so the clamping in
  ''' GetSetSpeedProgramLoop sees the final bounds.
  ''' </summary>
  Private Sub frmSpeedProgram_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Try

      SetControlValues()

      Me.CenterToParent()

    Catch ex As Exception
      DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, m_resStrings.GetString("eScreenLoad"), m_resStrings.GetString("tError"), False)
    End Try
  End Sub

  Private Sub frmAutoTestSetup_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing

    Try
      If Me.DialogResult = Windows.Forms.DialogResult.OK Then
      End If


    Catch ex As Exception

      DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, m_resStrings.GetString("eRegSave"), m_resStrings.GetString("tError"), False)
    End Try
  End Sub
  Private Sub txtMinRpm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

    ' Only digits and control keys such as Backspace get through; setting Handled discards any
    ' other key.
    If Not Char.IsDigit(e.KeyChar) And Not Char.IsControl(e.KeyChar) Then
      e.Handled = True
    End If

  End Sub

  ''' <summary>
  ''' Controls are copied into m_details first so that the serialized program matches the screen.
  ''' </summary>
  Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

    GetSetSpeedProgramValues(False, m_details)
    'Save the settings before moving on
    m_details.Serialize()
  End Sub
  ''' <summary>
  ''' The deserialized program only fills the controls, and m_details stays unchanged until OK or
  ''' Save copies them back. Loading also runs SetSpeedtoCurrent, so a loaded program with no active
  ''' step has its speeds replaced by the current speed.
  ''' </summary>
  Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
    Dim speedProgramOut As New clsSpeedProgram
    Try
      speedProgramOut = m_details.Deserialize()
      If speedProgramOut IsNot Nothing Then

        GetSetSpeedProgramValues(True, speedProgramOut)
      End If

    Catch ex As Exception

      ' Any failure in reading or applying the file is reported as an invalid speed program file.
      DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, m_resStrings.GetString("eNotValidFileSpeedProgram"), m_resStrings.GetString("tError"), False)
      Exit Sub
    End Try
  End Sub

  ''' <summary>
  ''' Copies the screen into m_details without calling Serialize; only Save does that.
  ''' </summary>
  Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
    GetSetSpeedProgramValues(False, m_details)

  End Sub

  ''' <summary>
  ''' Runs when any duration picker loses focus. Only the picker's time of day counts. Example:
  ''' 1:45:00 is 6300 seconds, which is over 5400, so the text is reset to 1:30:00; exactly 1:30:00
  ''' is kept.
  ''' </summary>
  Private Sub dtpSpeed_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles _
        dtpSpeed1.LostFocus, dtpSpeed2.LostFocus, dtpSpeed3.LostFocus, _
        dtpSpeed4.LostFocus, dtpSpeed5.LostFocus, dtpSpeed6.LostFocus, dtpSpeed7.LostFocus, dtpSpeed8.LostFocus, _
        dtpSpeed9.LostFocus, dtpSpeed10.LostFocus, dtpSpeed11.LostFocus, dtpSpeed12.LostFocus

    Dim timeDuration As String = "1:30:00"
    Dim secondsDuration As Integer = 0
    Select Case True
      Case sender Is dtpSpeed1
        secondsDuration = (CalcSecondsFromDate(dtpSpeed1.Value))
        If secondsDuration > MAXDURATION Then
          dtpSpeed1.Text = timeDuration
          Exit Select
        End If
      Case sender Is dtpSpeed2
        secondsDuration = (CalcSecondsFromDate(dtpSpeed2.Value))
        If secondsDuration > MAXDURATION Then
          dtpSpeed2.Text = timeDuration
          Exit Select
        End If
      Case sender Is dtpSpeed3
        secondsDuration = (CalcSecondsFromDate(dtpSpeed3.Value))
        If secondsDuration > MAXDURATION Then
          dtpSpeed3.Text = timeDuration
          Exit Select
        End If
      Case sender Is dtpSpeed4
        secondsDuration = (CalcSecondsFromDate(dtpSpeed4.Value))
        If secondsDuration > MAXDURATION Then
          dtpSpeed4.Text = timeDuration
          Exit Select
        End If
      Case sender Is dtpSpeed5
        secondsDuration = (CalcSecondsFromDate(dtpSpeed5.Value))
        If secondsDuration > MAXDURATION Then
          dtpSpeed5.Text = timeDuration
          Exit Select
        End If
      Case sender Is dtpSpeed6
        secondsDuration = (CalcSecondsFromDate(dtpSpeed6.Value))
        If secondsDuration > MAXDURATION Then
          dtpSpeed6.Text = timeDuration
          Exit Select
        End If
      Case sender Is dtpSpeed7
        secondsDuration = (CalcSecondsFromDate(dtpSpeed7.Value))
        If secondsDuration > MAXDURATION Then
          dtpSpeed7.Text = timeDuration
          Exit Select
        End If
      Case sender Is dtpSpeed8
        secondsDuration = (CalcSecondsFromDate(dtpSpeed8.Value))
        If secondsDuration > MAXDURATION Then
          dtpSpeed8.Text = timeDuration
          Exit Select
        End If
      Case sender Is dtpSpeed9
        secondsDuration = (CalcSecondsFromDate(dtpSpeed9.Value))
        If secondsDuration > MAXDURATION Then
          dtpSpeed9.Text = timeDuration
          Exit Select
        End If
      Case sender Is dtpSpeed10
        secondsDuration = (CalcSecondsFromDate(dtpSpeed10.Value))
        If secondsDuration > MAXDURATION Then
          dtpSpeed10.Text = timeDuration
          Exit Select
        End If
      Case sender Is dtpSpeed11
        secondsDuration = (CalcSecondsFromDate(dtpSpeed11.Value))
        If secondsDuration > MAXDURATION Then
          dtpSpeed11.Text = timeDuration
          Exit Select
        End If
      Case sender Is dtpSpeed12
        secondsDuration = (CalcSecondsFromDate(dtpSpeed12.Value))
        If secondsDuration > MAXDURATION Then
          dtpSpeed12.Text = timeDuration
          Exit Select
        End If
    End Select

  End Sub

  ''' <summary>
  ''' Enables or disables the picker and spinner that share the changed check box's step number, by
  ''' offering each panel control to SetActive.
  ''' </summary>
  Private Sub chkSpeedStep_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
 Handles chkSpeedStep1.CheckedChanged, chkSpeedStep2.CheckedChanged, chkSpeedStep3.CheckedChanged, _
 chkSpeedStep4.CheckedChanged, _
 chkSpeedStep5.CheckedChanged, _
 chkSpeedStep6.CheckedChanged, _
 chkSpeedStep7.CheckedChanged, _
 chkSpeedStep8.CheckedChanged, _
 chkSpeedStep9.CheckedChanged, _
 chkSpeedStep10.CheckedChanged, _
 chkSpeedStep11.CheckedChanged, _
 chkSpeedStep12.CheckedChanged

    Dim chk As CheckBox
    Dim ctrl As Control

    If TypeOf sender Is CheckBox Then
      chk = CType(sender, CheckBox)
      For Each ctrl In Me.pnlSpeedProgram.Controls
        SetActive(chk, ctrl)
      Next
    End If

  End Sub

  Private Sub SetControlValues()
    GetSetSpeedProgramValues(True, m_details)
  End Sub

  ''' <summary>
  ''' With setValues True, copies the program into the controls and then applies SetSpeedtoCurrent.
  ''' With False, copies the controls into the program and leaves the current speed out.
  ''' </summary>
  Private Sub GetSetSpeedProgramValues(ByRef setValues As Boolean, ByVal speedprogram As clsSpeedProgram)
    Dim ctrl As Control
    For Each ctrl In Me.pnlSpeedProgram.Controls
      GetSetSpeedProgramLoop(ctrl, setValues, speedprogram)
    Next

    If setValues Then
      SetSpeedtoCurrent()
    End If
  End Sub

  ''' <summary>
  ''' Handles one panel control: it finds the step from the digits in the control's name, then
  ''' either writes the control from that step or reads the control into it.
  ''' </summary>
  Private Sub GetSetSpeedProgramLoop(ByVal ctrl As Control, ByRef setValues As Boolean, ByVal speedprogram As clsSpeedProgram)
    Try

      If TypeOf ctrl Is CheckBox Then
        Dim chk As CheckBox = CType(ctrl, CheckBox)
        Dim intstr() As Char = chk.Name.ToCharArray()
        Dim indexSection As Integer
        ' Every digit in the name is kept and joined, so chkSpeedStep7 gives 7 and chkSpeedStep12
        ' gives 12. A name with no digits gives 0 and is skipped.
        indexSection = CInt(Val(New System.Text.StringBuilder(New String(intstr.Where( _
                                                                         Function(ch As Char) IsNumeric(ch)).ToArray())).ToString()))
        If indexSection > 0 Then
          ' Names count steps from 1, while SpeedProgram is indexed from 0, so step 12 is entry
          ' 11.
          indexSection = indexSection - 1
          If setValues Then
            ' Check boxes are not filtered by a name prefix, so any numbered check box in the
            ' panel is mapped to a step.
            chk.Checked = CType(speedprogram.SpeedProgram(indexSection).Active, Boolean)
          Else
            speedprogram.SpeedProgram(indexSection).Active = chk.Checked
          End If
        End If
      ElseIf TypeOf ctrl Is DateTimePicker AndAlso ctrl.Name.Substring(0, 3) = "dtp" Then
        Dim dtp As DateTimePicker = CType(ctrl, DateTimePicker)
        Dim intstr() As Char = dtp.Name.ToCharArray()
        Dim indexSection As Integer
        indexSection = CInt(Val(New System.Text.StringBuilder(New String(intstr.Where( _
                                                                         Function(ch As Char) IsNumeric(ch)).ToArray())).ToString()))
        If indexSection > 0 Then
          indexSection = indexSection - 1
          If setValues Then
            ' The duration is shown as hours, minutes and seconds, for example 0:05:30. An
            ' inactive step's picker is disabled.
            dtp.Text = speedprogram.SpeedProgram(indexSection).Duration.ToString("H:mm:ss")
            dtp.Enabled = speedprogram.SpeedProgram(indexSection).Active

          Else
            ' The whole DateTime is stored, but CalcSecondsFromDate reads only its time of day.
            speedprogram.SpeedProgram(indexSection).Duration = CDate(dtp.Value)
          End If
        End If

      ElseIf TypeOf ctrl Is NumericUpDown AndAlso ctrl.Name.Substring(0, 3) = "spn" Then
        Dim spn As NumericUpDown = CType(ctrl, NumericUpDown)
        Dim intstr() As Char = spn.Name.ToCharArray()
        Dim indexSection As Integer
        indexSection = CInt(Val(New System.Text.StringBuilder(New String(intstr.Where( _
                                                                         Function(ch As Char) IsNumeric(ch)).ToArray())).ToString()))

        If indexSection > 0 Then
          indexSection = indexSection - 1
          If setValues Then
            ' Value, kept in range as a typed Text would be: under Mono a Text set here may not reach Value.
            spn.Value = Math.Min(Math.Max(speedprogram.SpeedProgram(indexSection).Speed, spn.Minimum), spn.Maximum)
            spn.Enabled = speedprogram.SpeedProgram(indexSection).Active
          Else
            ' CInt rounds the Decimal value to the nearest integer.
            speedprogram.SpeedProgram(indexSection).Speed = CInt(spn.Value)
          End If
        End If
      End If

    Catch ex As Exception
      ' The error is caught per control, so GetSetSpeedProgramValues carries on with the next
      ' control, and each failing control shows its own message.
      DynoMain.ApplicationErrorDisplay(ex, MsgBoxStyle.Exclamation, m_resStrings.GetString("eScreenLoad"), m_resStrings.GetString("tError"), False)
      Exit Sub
    End Try

  End Sub

  ''' <summary>
  ''' Sets ctrl's Enabled to chk's Checked state only when ctrl is a dtp picker or spn spinner whose
  ''' name digits equal the check box's. Any other control is left alone.
  ''' </summary>
  Private Sub SetActive(ByVal chk As CheckBox, ByVal ctrl As Control)
    Dim intstr() As Char = chk.Name.ToCharArray()
    Dim indexSection As Integer
    indexSection = CInt(Val(New System.Text.StringBuilder(New String(intstr.Where( _
                                                                     Function(ch As Char) IsNumeric(ch)).ToArray())).ToString()))

    If indexSection > 0 Then
      If TypeOf ctrl Is DateTimePicker AndAlso ctrl.Name.Substring(0, 3) = "dtp" Then
        Dim dtp As DateTimePicker = CType(ctrl, DateTimePicker)
        Dim intstr2() As Char = dtp.Name.ToCharArray()
        Dim indexSection2 As Integer
        indexSection2 = CInt(Val(New System.Text.StringBuilder(New String(intstr2.Where( _
                                                                         Function(ch As Char) IsNumeric(ch)).ToArray())).ToString()))
        If indexSection2 > 0 AndAlso indexSection2 = indexSection Then
          dtp.Enabled = chk.Checked
          Exit Sub
        End If
      ElseIf TypeOf ctrl Is NumericUpDown AndAlso ctrl.Name.Substring(0, 3) = "spn" Then
        Dim spn As NumericUpDown = CType(ctrl, NumericUpDown)
        Dim intstr2() As Char = spn.Name.ToCharArray()
        Dim indexSection2 As Integer
        indexSection2 = CInt(Val(New System.Text.StringBuilder(New String(intstr2.Where( _
                                                                         Function(ch As Char) IsNumeric(ch)).ToArray())).ToString()))

        If indexSection2 > 0 AndAlso indexSection2 = indexSection Then
          spn.Enabled = chk.Checked
        End If
      End If
    End If
  End Sub

  ''' <summary>
  ''' Returns the time of day in seconds and ignores the date; for example, 1:30:00 gives 3600 +
  ''' 1800 = 5400.
  ''' </summary>
  Private Function CalcSecondsFromDate(ByRef usedate As DateTime) As Integer
    Return (usedate.Hour * 60 * 60) + (usedate.Minute * 60) + usedate.Second
  End Function

End Class
